<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DateButton1 As Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton = New Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton()
        Dim DateButton2 As Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton = New Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton()
        Me.ContactsVEventsUltraDataChart = New Infragistics.Win.DataVisualization.UltraDataChart()
        Me.ContactVEventsUltraLegend = New Infragistics.Win.DataVisualization.UltraLegend()
        Me.ContactsVEventsToUltraCalendarCombo = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.ContactsVEventsFromUltraCalendarCombo = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        CType(Me.ContactsVEventsUltraDataChart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ContactsVEventsToUltraCalendarCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ContactsVEventsFromUltraCalendarCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ContactsVEventsUltraDataChart
        '
        Me.ContactsVEventsUltraDataChart.BackColor = System.Drawing.Color.White
        Me.ContactsVEventsUltraDataChart.CrosshairPoint = New Infragistics.Win.DataVisualization.Point(System.Double.NaN, System.Double.NaN)
        Me.ContactsVEventsUltraDataChart.Location = New System.Drawing.Point(13, 22)
        Me.ContactsVEventsUltraDataChart.Name = "ContactsVEventsUltraDataChart"
        Me.ContactsVEventsUltraDataChart.PreviewRect = New Infragistics.Win.DataVisualization.Rectangle(System.Double.PositiveInfinity, System.Double.PositiveInfinity, System.Double.NegativeInfinity, System.Double.NegativeInfinity)
        Me.ContactsVEventsUltraDataChart.Size = New System.Drawing.Size(518, 290)
        Me.ContactsVEventsUltraDataChart.TabIndex = 0
        Me.ContactsVEventsUltraDataChart.Text = "UltraDataChart1"
        Me.ContactsVEventsUltraDataChart.TitleFontSize = 12.0R
        '
        'ContactVEventsUltraLegend
        '
        Me.ContactVEventsUltraLegend.AutoScroll = True
        Me.ContactVEventsUltraLegend.AutoSize = True
        Me.ContactVEventsUltraLegend.Location = New System.Drawing.Point(549, 22)
        Me.ContactVEventsUltraLegend.Name = "ContactVEventsUltraLegend"
        Me.ContactVEventsUltraLegend.Size = New System.Drawing.Size(183, 285)
        Me.ContactVEventsUltraLegend.TabIndex = 14
        '
        'ContactsVEventsToUltraCalendarCombo
        '
        Me.ContactsVEventsToUltraCalendarCombo.DateButtons.Add(DateButton1)
        Me.ContactsVEventsToUltraCalendarCombo.Location = New System.Drawing.Point(151, 318)
        Me.ContactsVEventsToUltraCalendarCombo.Name = "ContactsVEventsToUltraCalendarCombo"
        Me.ContactsVEventsToUltraCalendarCombo.NonAutoSizeHeight = 21
        Me.ContactsVEventsToUltraCalendarCombo.Size = New System.Drawing.Size(90, 21)
        Me.ContactsVEventsToUltraCalendarCombo.TabIndex = 16
        '
        'ContactsVEventsFromUltraCalendarCombo
        '
        Me.ContactsVEventsFromUltraCalendarCombo.DateButtons.Add(DateButton2)
        Me.ContactsVEventsFromUltraCalendarCombo.Location = New System.Drawing.Point(12, 318)
        Me.ContactsVEventsFromUltraCalendarCombo.Name = "ContactsVEventsFromUltraCalendarCombo"
        Me.ContactsVEventsFromUltraCalendarCombo.NonAutoSizeHeight = 21
        Me.ContactsVEventsFromUltraCalendarCombo.Size = New System.Drawing.Size(90, 21)
        Me.ContactsVEventsFromUltraCalendarCombo.TabIndex = 15
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(744, 346)
        Me.Controls.Add(Me.ContactsVEventsToUltraCalendarCombo)
        Me.Controls.Add(Me.ContactsVEventsFromUltraCalendarCombo)
        Me.Controls.Add(Me.ContactVEventsUltraLegend)
        Me.Controls.Add(Me.ContactsVEventsUltraDataChart)
        Me.Name = "Form1"
        Me.Text = "Form1"
        CType(Me.ContactsVEventsUltraDataChart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ContactsVEventsToUltraCalendarCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ContactsVEventsFromUltraCalendarCombo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ContactsVEventsUltraDataChart As Infragistics.Win.DataVisualization.UltraDataChart
    Friend WithEvents ContactVEventsUltraLegend As Infragistics.Win.DataVisualization.UltraLegend
    Friend WithEvents ContactsVEventsToUltraCalendarCombo As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents ContactsVEventsFromUltraCalendarCombo As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo

End Class
