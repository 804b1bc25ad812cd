' Hosts a ContactVEventsChart on the form. On load it builds the chart object around the form's
' data chart, legend and two calendar combos, has it load data, then sets the combos to 10 and 5
' days before now.
Imports System
Imports System.Data.SqlClient
Imports System.Windows.Forms

Imports Infragistics.Win.DataVisualization
Imports System.Drawing.Drawing2D

Public Class Form1

    Private _contactsVEventsChart As ContactVEventsChart

    Private Sub SetupContactsVEventsChart()

        ' Created only once; later calls reuse the existing object and just reload its data.
        If _contactsVEventsChart Is Nothing Then
            _contactsVEventsChart = New ContactVEventsChart(ContactsVEventsUltraDataChart, _
                                                            ContactVEventsUltraLegend, _
                                                            ContactsVEventsFromUltraCalendarCombo, _
                                                            ContactsVEventsToUltraCalendarCombo)
        End If
        LoadContactVEventData()
    End Sub

    Private Sub LoadContactVEventData()
        ' Does nothing until SetupContactsVEventsChart has created the chart.
        If Not _contactsVEventsChart Is Nothing Then
            _contactsVEventsChart.LoadData()
        End If
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetupContactsVEventsChart()

        ' These values are set after the first load, so that load runs with whatever the combos
        ' held beforehand.
        ContactsVEventsFromUltraCalendarCombo.Value = Now.AddDays(-10)
        ContactsVEventsToUltraCalendarCombo.Value = Now.AddDays(-5)
    End Sub
End Class
