Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports DataChartGap.DataGridVerticalGridlines
Imports Infragistics.Portable.Components.UI
Imports Infragistics.Win.DataVisualization
Imports Infragistics.Win.UltraWinSchedule
Imports Xunit

Public Class ContactVEventsChartTests

    Private Shared Function Chart(form As Form1) As UltraDataChart
        ' Looks the chart up by its control name, so renaming the control breaks every test that
        ' uses this helper; a control of another type would make CType throw.
        Return CType(form.Controls("ContactsVEventsUltraDataChart"), UltraDataChart)
    End Function

    <Fact>
    Public Sub StartBuildsTheChart()
        Using form As New Form1
            form.Show()
            Dim dataChart = Chart(form)
            ' The series must appear in this order: the two contact series first, then one series
            ' per marketing event.
            Assert.Equal({"Contacts Added", "Contacts Deleted", "Advert", "Share Sale"}, dataChart.Series.Select(Function(s) s.Title))
            Dim yAxis = dataChart.Axes.OfType(Of NumericYAxis).First
            Assert.Equal(-2.0, yAxis.MinimumValue)
            Assert.Equal(9.0, yAxis.MaximumValue)
            ' The default date range starts ten days before today and ends five days before today;
            ' only the date part is compared, so the time of day does not matter.
            Assert.Equal(Today.AddDays(-10), CDate(CType(form.Controls("ContactsVEventsFromUltraCalendarCombo"), UltraCalendarCombo).Value).Date)
            Assert.Equal(Today.AddDays(-5), CDate(CType(form.Controls("ContactsVEventsToUltraCalendarCombo"), UltraCalendarCombo).Value).Date)
        End Using
    End Sub

    <Fact>
    Public Sub DateChangeReloadsWithOneLabelPerTenthOfTheRange()
        Using form As New Form1
            form.Show()
            Dim fromDate = CType(form.Controls("ContactsVEventsFromUltraCalendarCombo"), UltraCalendarCombo)
            Dim toDate = CType(form.Controls("ContactsVEventsToUltraCalendarCombo"), UltraCalendarCombo)

            ' A 25-day span is expected to give a 3-day label interval.
            fromDate.Value = CDate(toDate.Value).AddDays(-25)
            Assert.Equal(TimeSpan.FromDays(3), Chart(form).Axes.OfType(Of CategoryDateTimeXAxis).Single.Interval)

            ' Here To lies 4 days before From, and the expected interval is 1 day.
            toDate.Value = CDate(fromDate.Value).AddDays(-4)
            Assert.Equal(TimeSpan.FromDays(1), Chart(form).Axes.OfType(Of CategoryDateTimeXAxis).Single.Interval)

            ' Each reload keeps one marker line per marketing event, not the lines of earlier loads.
            Dim chartBuilder = GetType(Form1).GetField("_contactsVEventsChart", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
            ' Reads private fields by name through reflection, so renaming _contactsVEventsChart
            ' or lines fails this test only at run time.
            Dim markerLines = CType(GetType(ContactVEventsChart).GetField("lines", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(chartBuilder), List(Of DataChartLine))
            ' Two lines remain, one for each event series (Advert and Share Sale).
            Assert.Equal(2, markerLines.Count)
        End Using
    End Sub

    <Fact>
    Public Sub MarkerLinesSitOnTheirEventDays()
        Using form As New Form1
            form.Show()
            Dim dataChart = Chart(form)
            ' Refresh and DoEvents let pending window messages run before the points are read.
            dataChart.Refresh()
            Application.DoEvents()
            For Each expected In {("Advert", 0.2), ("Share Sale", 0.8)}
                Dim series = dataChart.Series.OfType(Of ScatterLineSeries).Single(Function(s) s.Title = expected.Item1)
                ' Both ends of each line must share one X, to 6 decimal places, so the line stands
                ' vertical.
                For Each point As AnnotationPoint In series.DataSource
                    Assert.Equal(expected.Item2, point.X, 6)
                Next
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SecondLineWithTheSameTitleIsLeftOutOfTheLegend()
        Using dataChart As New UltraDataChart
            Dim first As New DataChartLine(dataChart, 1, "Advert", Color.Orange)
            Dim second As New DataChartLine(dataChart, 4, "Advert", Color.Orange)
            Assert.Equal(Visibility.Visible, dataChart.Series(0).LegendItemVisibility)
            ' Only the first line with a given title shows in the legend.
            Assert.Equal(Visibility.Collapsed, dataChart.Series(1).LegendItemVisibility)
        End Using
    End Sub
End Class
