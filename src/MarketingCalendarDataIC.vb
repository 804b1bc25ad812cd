' Carries the fields of one calendar item: ids, type description, start and end dates, subject,
' all-day flag, colour text and an attachments value.
Imports System

Public Class MarketingCalendarDataIC
    Public Property ItemId As Integer
    Public Property TypeId As Integer
    Public Property EventTypeDescription As String
    Public Property StartDate As Date
    Public Property EndDate As Date
    Public Property Subject As String
    Public Property AllDayEvent As Boolean
    Public Property CalendarColour As String
    Public Property HasAttachments As Integer
End Class
