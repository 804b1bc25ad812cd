' Draws a vertical line across an UltraDataChart at an adjustable horizontal position. The
' constructor gives the line its own invisible numeric X and Y axes fixed to 0–1, and a
' ScatterLineSeries bound to a collection of two points. UpdateLine then places both points at the
' same X, one at each end of the Y range. The two point fields are the same objects the series
' reads through its data source, so moving them is how the line is repositioned.
Imports System.Windows.Forms
Imports System.Collections.ObjectModel
Imports Infragistics.Win.DataVisualization
Imports Infragistics.Portable.Components.UI

Imports System.Drawing

Public Class DataChartLine

    Private annotationCollection As ObservableCollection(Of DataGridVerticalGridlines.AnnotationPoint)
    Private _targetValue As Double

    Private P0 As DataGridVerticalGridlines.AnnotationPoint
    Private P1 As DataGridVerticalGridlines.AnnotationPoint

    ''' <summary>
    ''' Set once from the constructor; UpdateLine takes its position as an argument and does not
    ''' read this value.
    ''' </summary>
    ReadOnly Property TargetValue As Double
        Get
            Return _targetValue
        End Get
    End Property

    ''' <summary>
    ''' Starts at -1, so a first UpdateLine call with -1 is skipped and leaves both points unset.
    ''' </summary>
    Private lastAxisValue As Double = -1
    Public Sub New(chart As UltraDataChart, targetVal As Double, ByVal title As String, color As Color)

        ' Both axes span 0 to 1, so X and Y are fractions of the plot width and height rather than
        ' data values.
        Dim yAxis As New NumericYAxis
        yAxis.MinimumValue = 0
        yAxis.MaximumValue = 1
        yAxis.LabelsVisible = False
        yAxis.MajorStroke = Brushes.Transparent
        yAxis.MinorStroke = Brushes.Transparent
        yAxis.Stroke = Brushes.Transparent

        Dim xAxis As NumericXAxis
        xAxis = New NumericXAxis
        xAxis.MinimumValue = 0
        xAxis.MaximumValue = 1
        xAxis.LabelsVisible = False
        xAxis.LabelExtent = 0
        xAxis.MajorStroke = Brushes.Transparent
        xAxis.MinorStroke = Brushes.Transparent
        xAxis.Stroke = Brushes.Transparent

        chart.Axes.Add(xAxis)
        chart.Axes.Add(yAxis)

        Dim series = New ScatterLineSeries
        series.Brush = New SolidColorBrush(color)
        series.Thickness = 2
        series.XAxis = xAxis
        series.YAxis = yAxis

        annotationCollection = New ObservableCollection(Of DataGridVerticalGridlines.AnnotationPoint)
        P0 = New DataGridVerticalGridlines.AnnotationPoint
        P1 = New DataGridVerticalGridlines.AnnotationPoint
        annotationCollection.Add(P0)
        annotationCollection.Add(P1)

        series.Title = title
        _targetValue = targetVal

        series.DataSource = annotationCollection
        series.XMemberPath = "X"
        series.YMemberPath = "Y"

        ' Runs before the new series is added, so only the first ScatterLineSeries with a given
        ' title keeps its legend entry; later ones with the same title are hidden from the legend.
        For Each s In chart.Series
            If TypeOf s Is ScatterLineSeries Then
                If title = s.Title Then
                    series.LegendItemVisibility = Visibility.Collapsed
                    Exit For
                End If
            End If
        Next

        chart.Series.Add(series)


    End Sub

    Public Sub UpdateLine(axisValue As Double)

        ' Only writes the points when the position changes; repeating the same value does nothing.
        If Not axisValue = lastAxisValue Then

            lastAxisValue = axisValue
            ' Sync up annotation X-axis value with our annotation manager
            P0.X = axisValue
            P1.X = axisValue
            ' Y of 0 and 1 are the axis limits, so the line runs the full height; e.g.
            ' UpdateLine(0.25) draws it a quarter of the way across.
            P0.Y = 0
            P1.Y = 1

        End If
    End Sub

End Class
