''' <summary>
''' Holds one data point: a date and the number of contacts counted for it.
''' </summary>
Public Class DashboardContactsVEventsContactDataIC
    Public Property ActivityDate As Date
    Public Property ContactCount As Integer
End Class
