' Builds a zoomable line chart on an Infragistics data chart, with contacts added plotted above a
' zero line and contacts deleted below it, and one DataChartLine per marketing calendar event.
' LoadData rebuilds everything each time it runs. It clears the old axes, series and markers, then
' fetches the two contact lists and the events. It sizes the value axis from the counts and adds a
' date x axis, a category axis, a numeric y axis and two line series. It then creates one marker
' per event at the index of the added point on the same day. A text change in either date combo
' reruns LoadData, and every chart refresh repositions the markers from the axis scales.
Imports Infragistics.Win
Imports Infragistics.Win.DataVisualization
Imports Infragistics.Win.UltraWinSchedule
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Linq
Public Class ContactVEventsChart

    Private WithEvents _ultraDataChart As UltraDataChart
    Private _ultraLegend As UltraLegend
    Private WithEvents _fromDate As UltraCalendarCombo
    Private WithEvents _toDate As UltraCalendarCombo

    ''' <summary>
    ''' Holds the marker lines for the current events. LoadData empties and refills this list, and
    ''' the RefreshCompleted handler walks it to reposition each line.
    ''' </summary>
    Private lines As New List(Of DataChartLine)

    ''' <summary>
    ''' Only stores the controls, so nothing is drawn until LoadData runs or a combo's text changes.
    ''' The WithEvents fields are what bind the Handles clauses below to these instances.
    ''' </summary>
    Public Sub New(ultraDataChart As UltraDataChart, ultraLegend As UltraLegend, fromDate As UltraCalendarCombo, toDate As UltraCalendarCombo)
        _ultraDataChart = ultraDataChart
        _ultraLegend = ultraLegend
        _fromDate = fromDate
        _toDate = toDate
    End Sub



    Public Sub LoadData()
        ' LoadData runs on every date change, so the old axes, series and marker lines are removed
        ' first or they would pile up.
        _ultraDataChart.Axes.Clear()
        _ultraDataChart.Series.Clear()
        lines.Clear()
        Dim fromDate As Date = _fromDate.Value
        Dim toDate As Date = _toDate.Value
        ' dayRange counts the whole days between the two combo values and is negative when the to
        ' date is earlier. It only feeds the label interval.
        Dim ts As TimeSpan = toDate.Subtract(fromDate)
        Dim dayRange As Integer = ts.Days

        Dim ContactStatsAdded As List(Of DashboardContactsVEventsContactDataIC) 'Positive
        Dim ContactStatsDeleted As List(Of DashboardContactsVEventsContactDataIC) 'Negative

        Dim dateAxis As Infragistics.Win.DataVisualization.CategoryDateTimeXAxis
        Dim categoryAxis As Infragistics.Win.DataVisualization.CategoryXAxis


        Dim valueAxis As Infragistics.Win.DataVisualization.NumericYAxis
        Dim upperRange As Integer
        Dim lowerRange As Integer

        ' Aims for about ten date labels across the range. For example, 25 days gives 2.5, which
        ' rounds away from zero to 3 days per label.
        Dim interval As Integer = Math.Round(dayRange / 10, MidpointRounding.AwayFromZero)

        ContactStatsAdded = GetPositiveContactsList()
        ContactStatsDeleted = GetNegativeContactsList()

        ' Calculate the Max and Min Upper and Lower Bounds for the chart, based on the data being displayed.
        'ContactStatsDeleted is negative
        If ContactStatsAdded.Count > 0 Then
            ' The tallest added count sets the top of the value axis, which is 9 for the sample
            ' data. An empty list falls back to 5.
            upperRange = ContactStatsAdded.Max(Function(s) s.ContactCount)
        Else
            upperRange = 5
        End If
        If ContactStatsDeleted.Count > 0 Then
            ' Deleted counts are zero or negative, so the minimum is the deepest dip, which is -2
            ' for the sample data. An empty list falls back to -2.
            lowerRange = ContactStatsDeleted.Min(Function(s) s.ContactCount)
        Else
            lowerRange = -2
        End If

        ' Setup the X (Category based) Axis.
        dateAxis = New CategoryDateTimeXAxis
        dateAxis.DateTimeMemberPath = "ActivityDate"
        dateAxis.DisplayType = TimeAxisDisplayType.Auto
        dateAxis.LabelExtent = 50
        dateAxis.LabelsVisible = True
        dateAxis.LabelTextColor = Color.Gray
        dateAxis.LabelTextStyle = FontStyle.Regular 'drawing fonts
        dateAxis.LabelFontFamily = "Arial"
        dateAxis.LabelFontSize = 9
        dateAxis.LabelLocation = AxisLabelsLocation.OutsideBottom

        ' Ranges under five days round to 0 and reversed ranges go negative. Math.Max keeps the
        ' label step at one day or more.
        dateAxis.Interval = New TimeSpan(Math.Max(interval, 1), 0, 0, 0)

        dateAxis.Label = "ActivityDate"
        ' The date axis takes its dates from the added list alone. series2 also uses this axis, so
        ' its points are placed by position against these dates. The two sample lists cover the
        ' same six days in the same order.
        dateAxis.DataSource = ContactStatsAdded

        'Set Upper and lower bound maxs having two ranges with zero as third crossing point is the most reliable way of achieving this.
        'ideally we would want to base the bounds on a percentage of the max value.
        dateAxis.MajorStroke = Brushes.Transparent
        dateAxis.MinorStroke = Brushes.Transparent
        dateAxis.Stroke = Brushes.Gray
        dateAxis.StrokeThickness = 2


        ' Setup the X (TestData based) Axis
        categoryAxis = New Infragistics.Win.DataVisualization.CategoryXAxis
        ' Math.Max stops the count argument from going negative on an empty list, because
        ' Enumerable.Range throws on a negative count. With no points the count is Max(0,1)-1 = 0,
        ' giving an empty list. With six points the indices run 0 to 4.
        Dim indices As List(Of Integer) = Enumerable.Range(0, Math.Max(ContactStatsAdded.Count, 1) - 1).ToList()
        categoryAxis.DataSource = indices

        ' Setup the Y (Value based) Axis
        valueAxis = New Infragistics.Win.DataVisualization.NumericYAxis
        ' These floors keep a visible span even when the data is flat. With the sample data the
        ' axis runs from -2 to 9, and with no data it runs from -2 to 5.
        valueAxis.MaximumValue = System.Math.Max(upperRange, 5)
        valueAxis.MinimumValue = System.Math.Min(lowerRange, -2)
        valueAxis.MajorStroke = Brushes.Transparent 'set to transparent in comparison to the 'StrokeLineCap ="Round"'
        valueAxis.MinorStroke = Brushes.Transparent
        valueAxis.Stroke = Brushes.Black
        valueAxis.StrokeThickness = 2


        dateAxis.CrossingAxis = valueAxis ' IMPORTANT, for the scaling to work correctly on the X Axis, this must be set to the Numeric axis!
        ' Crossing at 0 draws the date axis along the zero line, so added counts rise above it and
        ' deleted counts fall below it.
        dateAxis.CrossingValue = 0


        dateAxis.Title = "Date"
        valueAxis.LabelExtent = 60
        valueAxis.LabelFontSize = 10
        valueAxis.LabelFontFamily = "Arial"
        ' Add the Axes to the chart
        _ultraDataChart.Axes.Add(dateAxis)
        _ultraDataChart.Axes.Add(categoryAxis)
        _ultraDataChart.Axes.Add(valueAxis)

        ' Both series read ContactCount and share the date and value axes. Only their data source,
        ' title and colour differ.
        Dim series1 = New LineSeries
        series1.Title = "Contacts Added"
        series1.XAxis = dateAxis
        series1.YAxis = valueAxis
        series1.ValueMemberPath = "ContactCount"
        series1.DataSource = ContactStatsAdded
        series1.Thickness = 1.5
        series1.Brush = New SolidColorBrush(Color.LimeGreen)

        Dim series2 = New LineSeries
        series2.Title = "Contacts Deleted"
        series2.XAxis = dateAxis
        series2.YAxis = valueAxis
        series2.ValueMemberPath = "ContactCount"
        series2.DataSource = ContactStatsDeleted
        series2.Thickness = 1.5
        series2.Brush = New SolidColorBrush(Color.Red)

        ' Set the data source and add the Series to the chart
        _ultraDataChart.Series.Add(series1)
        _ultraDataChart.Series.Add(series2)
        _ultraDataChart.HorizontalZoomable = True
        _ultraDataChart.VerticalZoomable = True

        _ultraDataChart.Show()
        Me._ultraDataChart.Legend = _ultraLegend
        ' Each event is matched to the added point on the same calendar day. The advert nine days
        ' back gets index 1 and the share sale six days back gets index 4. That index goes to
        ' DataChartLine along with the description and the colour resolved from its name.
        Dim marketingData As List(Of MarketingCalendarDataIC) = Me.GetMarketingCalendarData
        For Each marketingItem As MarketingCalendarDataIC In marketingData
            lines.Add(New DataChartLine(Me._ultraDataChart, Me.GetPositionInListBasedOnDate(ContactStatsAdded, marketingItem.StartDate.Date), marketingItem.EventTypeDescription, Drawing.Color.FromName(marketingItem.CalendarColour)))
        Next

        ' Must run after the axes are added, because the handler attaches to whichever date axis
        ' GetDateAxis finds in the chart.
        SetAxisHandler()
    End Sub

    ''' <summary>
    ''' Detaches the label formatter from the chart's current date axis. Removing a handler that was
    ''' never attached does nothing, so this is harmless on a fresh axis. It also keeps repeated
    ''' SetAxisHandler calls from stacking subscriptions on the same axis.
    ''' </summary>
    Private Sub ClearAxisHandlers()
        'Set the handlers
        Dim aDate As CategoryDateTimeXAxis = GetDateAxis()
        If aDate IsNot Nothing Then
            RemoveHandler aDate.FormatLabel, AddressOf OnAxisXFormatLabel
        End If
    End Sub

    ''' <summary>
    ''' Returns the first CategoryDateTimeXAxis in the chart, or Nothing when none has been added
    ''' yet, as before the first LoadData.
    ''' </summary>
    Private Function GetDateAxis() As CategoryDateTimeXAxis
        Return _ultraDataChart.Axes.OfType(Of CategoryDateTimeXAxis).FirstOrDefault
    End Function

    Private Sub SetAxisHandler()
        ClearAxisHandlers()
        'Set the handlers
        Dim aDate As CategoryDateTimeXAxis = GetDateAxis()
        If aDate IsNot Nothing Then
            AddHandler aDate.FormatLabel, AddressOf OnAxisXFormatLabel
        End If
    End Sub

    ''' <summary>
    ''' Returns the zero-based index of the point on startDate's day. If no point matches, pnt is
    ''' Nothing and IndexOf returns -1, since the list holds no Nothing entries. LoadData passes
    ''' StartDate.Date, so the comparison is between two midnight values.
    ''' </summary>
    Private Function GetPositionInListBasedOnDate(contactStats As List(Of DashboardContactsVEventsContactDataIC), startDate As DateTime) As Integer
        ' Compares the point's day with the start date, so the time of day is left out. More than
        ' one match makes SingleOrDefault throw.
        Dim pnt As DashboardContactsVEventsContactDataIC = contactStats.SingleOrDefault(Function(c) c.ActivityDate.Date.CompareTo(startDate) = 0)
        Return contactStats.IndexOf(pnt)
    End Function


#Region "Data Functions"

    ''' <summary>
    ''' A plain row shape with a label, a count and a date. GetContactData turns a list of these
    ''' into table rows.
    ''' </summary>
    Private Class ContactVEventsContactChartData
        Public Property [Label] As String
        Public Property Count As Integer
        Public Property ActivityDate As Date
    End Class

    ''' <summary>
    ''' Builds a three-column table with one row per item, in list order. An empty list yields the
    ''' columns and no rows.
    ''' </summary>
    Private Shared Function GetContactData(items As List(Of ContactVEventsContactChartData)) As DataTable
        Dim dt As DataTable = New DataTable()
        dt.Columns.Add("Label", GetType(String))
        dt.Columns.Add("Count", GetType(Integer))
        dt.Columns.Add("ActivityDate", GetType(Date))
        For Each item As ContactVEventsContactChartData In items
            dt.Rows.Add(item.Label, item.Count, item.ActivityDate)
        Next
        Return dt
    End Function

    ''' <summary>
    ''' Returns a fixed five-row table with one label column and two numeric columns.
    ''' </summary>
    Private Shared Function GetData() As DataTable
        Dim dt As New DataTable()
        dt.Columns.Add("Label Column", GetType(String))
        dt.Columns.Add("Value Column", GetType(Double))
        dt.Columns.Add("Another Value Column", GetType(Double))
        dt.Rows.Add("Point A", 1.0, 3.0)
        dt.Rows.Add("Point B", 2.0, 2.0)
        dt.Rows.Add("Point C", 3.0, 1.0)
        dt.Rows.Add("Point D", 4.0, 2.0)
        dt.Rows.Add("Point E", 5.0, 3.0)
        Return dt
    End Function

    ''' <summary>
    ''' The loop adds eleven values, because 0 To 10 is inclusive, each drawn uniformly from zero up
    ''' to but excluding scaleFactor. The Random is Shared, so instances created in quick succession
    ''' still get different values.
    ''' </summary>
    Public Class TestData
        Inherits ObservableCollection(Of Double)
        Private Shared _rand As New Random()
        Public Sub New(scaleFactor As Double)
            For x As Integer = 0 To 10
                Add(_rand.NextDouble() * scaleFactor)
            Next
        End Sub
    End Class

#End Region

    ''' <summary>
    ''' Pixel positions depend on the current zoom and size, so markers are repositioned after every
    ''' redraw. TargetValue is scaled on the CategoryXAxis to a pixel position. That position is
    ''' shifted by half a category width when a column-style series is present, so the line sits at
    ''' the column centre. It is then unscaled through the NumericXAxis into the value given to
    ''' UpdateLine. The loop runs only when both axis types are present.
    ''' </summary>
    Private Sub _ultraDataChart_RefreshCompleted(sender As Object, e As EventArgs) Handles _ultraDataChart.RefreshCompleted
        Dim xAxis As CategoryXAxis = _ultraDataChart.Axes.OfType(Of CategoryXAxis).FirstOrDefault
        Dim lineXAxis As NumericXAxis = _ultraDataChart.Axes.OfType(Of NumericXAxis).FirstOrDefault
        If xAxis IsNot Nothing AndAlso lineXAxis IsNot Nothing Then
            For Each line As DataChartLine In lines
                Dim pos As Double = xAxis.ScaleValue(line.TargetValue)
                Dim addForColumn As Boolean = False
                If _ultraDataChart.Series.Where(Function(s) TypeOf (s) Is ColumnSeries OrElse TypeOf (s) Is WaterfallSeries OrElse TypeOf (s) Is RangeColumnSeries).Any Then
                    addForColumn = True
                End If
                If (addForColumn) Then
                    pos += _ultraDataChart.Series.OfType(Of CategorySeries).First.GetCategoryWidth() / 2
                End If
                Dim drawValue As Double = lineXAxis.UnscaleValue(pos)
                line.UpdateLine(drawValue)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Every text change in either combo, keystrokes included, rebuilds the whole chart through
    ''' LoadData.
    ''' </summary>
    Private Sub _fromDate_TextChanged(sender As Object, e As EventArgs) Handles _fromDate.TextChanged
        LoadData()
    End Sub

    Private Sub _toDate_TextChanged(sender As Object, e As EventArgs) Handles _toDate.TextChanged
        LoadData()
    End Sub

    ''' <summary>
    ''' Replaces the axis's automatic labels with a two-digit day, then a two-digit month, then a
    ''' four-digit year.
    ''' </summary>
    Private Function OnAxisXFormatLabel(info As Infragistics.Win.DataVisualization.AxisLabelInfo) As String
        Return CType(info.DateValue, Date).ToString("dd/MM/yyyy")
    End Function


    ''' <summary>
    ''' Builds six fixed sample points, one per day from ten to five days before now, with counts of
    ''' zero or more. Each ActivityDate keeps the current time of day, which is why the matching
    ''' code compares by day.
    ''' </summary>
    Private Function GetPositiveContactsList() As List(Of DashboardContactsVEventsContactDataIC)


        Dim ContactList As New List(Of DashboardContactsVEventsContactDataIC)

        ContactList.Add(New DashboardContactsVEventsContactDataIC With {
                        .ActivityDate = Now.AddDays(-10),
                        .ContactCount = 5})

        ContactList.Add(New DashboardContactsVEventsContactDataIC With {
                        .ActivityDate = Now.AddDays(-9),
                        .ContactCount = 0})

        ContactList.Add(New DashboardContactsVEventsContactDataIC With {
                        .ActivityDate = Now.AddDays(-8),
                        .ContactCount = 1})

        ContactList.Add(New DashboardContactsVEventsContactDataIC With {
                        .ActivityDate = Now.AddDays(-7),
                        .ContactCount = 6})

        ContactList.Add(New DashboardContactsVEventsContactDataIC With {
                        .ActivityDate = Now.AddDays(-6),
                        .ContactCount = 0})


        ContactList.Add(New DashboardContactsVEventsContactDataIC With {
                        .ActivityDate = Now.AddDays(-5),
                        .ContactCount = 9})

        Return ContactList


    End Function


    ''' <summary>
    ''' Builds points for the same six days as the added list, with counts of zero or less, so this
    ''' line stays at or below the zero crossing.
    ''' </summary>
    Private Function GetNegativeContactsList() As List(Of DashboardContactsVEventsContactDataIC)


        Dim ContactList As New List(Of DashboardContactsVEventsContactDataIC)

        ContactList.Add(New DashboardContactsVEventsContactDataIC With {
                        .ActivityDate = Now.AddDays(-10),
                        .ContactCount = 0})

        ContactList.Add(New DashboardContactsVEventsContactDataIC With {
                        .ActivityDate = Now.AddDays(-9),
                        .ContactCount = -1})

        ContactList.Add(New DashboardContactsVEventsContactDataIC With {
                        .ActivityDate = Now.AddDays(-8),
                        .ContactCount = 0})

        ContactList.Add(New DashboardContactsVEventsContactDataIC With {
                        .ActivityDate = Now.AddDays(-7),
                        .ContactCount = 0})

        ContactList.Add(New DashboardContactsVEventsContactDataIC With {
                        .ActivityDate = Now.AddDays(-6),
                        .ContactCount = -2})

        ContactList.Add(New DashboardContactsVEventsContactDataIC With {
                        .ActivityDate = Now.AddDays(-5),
                        .ContactCount = -1})

        Return ContactList


    End Function

    ''' <summary>
    ''' Builds two sample events, nine and six days back, that both use ItemId 1. CalendarColour
    ''' holds a colour name that LoadData turns into a colour with Color.FromName.
    ''' </summary>
    Private Function GetMarketingCalendarData() As List(Of MarketingCalendarDataIC)

        Dim marketingCalendarData As New List(Of MarketingCalendarDataIC)
        marketingCalendarData.Add(New MarketingCalendarDataIC() With {
                                                                             .ItemId = 1,
                                                                             .TypeId = 1,
                                                                             .EventTypeDescription = "Advert",
                                                                             .StartDate = Now.AddDays(-9),
                                                                             .EndDate = Now.AddDays(-9),
                                                                             .AllDayEvent = False,
                                                                             .HasAttachments = 0,
                                                                             .CalendarColour = "Orange"
                                                                             })
        marketingCalendarData.Add(New MarketingCalendarDataIC() With {
                                                                             .ItemId = 1,
                                                                             .TypeId = 2,
                                                                             .EventTypeDescription = "Share Sale",
                                                                             .StartDate = Now.AddDays(-6),
                                                                             .EndDate = Now.AddDays(-6),
                                                                             .AllDayEvent = False,
                                                                             .HasAttachments = 0,
                                                                             .CalendarColour = "Blue"
                                                                             })


        Return marketingCalendarData
    End Function
End Class
