''' <summary>
''' Asks for a date range with two calendars. Closing the window other than with OK marks the form
''' as closed because of an exception, which the caller turns into a cancelled run.
''' </summary>
Public Class FrmSelectDateRange
    Inherits Form

    Private ReadOnly calendarFrom As New MonthCalendar
    Private ReadOnly calendarTo As New MonthCalendar With {.Left = 240}
    Private WithEvents OkButton As New Button With {.Text = "OK", .Top = 180}
    Friend formClosedBecauseOfException As Boolean = True

    Public Sub New()
        Text = "Select date range"
        Size = New Drawing.Size(500, 260)
        Controls.AddRange(New Control() {calendarFrom, calendarTo, OkButton})
        AcceptButton = OkButton
    End Sub

    Friend Function getMonthCalendarFrom() As MonthCalendar
        Return calendarFrom
    End Function

    Friend Function getMonthCalendarTo() As MonthCalendar
        Return calendarTo
    End Function

    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        formClosedBecauseOfException = False
        DialogResult = DialogResult.OK
        Close()
    End Sub

End Class
