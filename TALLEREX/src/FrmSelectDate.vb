''' <summary>
''' Asks for one date on a calendar. Cancelled stays True unless the user confirms with OK.
''' </summary>
Public Class FrmSelectDate
    Inherits AdvantageControls.FrmAdvantageBaseForm

    ''' <summary>
    ''' The constructor sizes the form and places both buttons from this calendar's Width, Height
    ''' and Bottom, so moving or resizing it moves the buttons too.
    ''' </summary>
    Friend WithEvents MonthCalendar1 As New MonthCalendar With {.Location = New Point(12, 12)}
    ''' <summary>
    ''' A click sets the modal dialog's result to OK and closes it, and OkButton_Click runs before
    ''' the close, clearing Cancelled.
    ''' </summary>
    Friend WithEvents OkButton As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Friend WithEvents CancelDateButton As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Friend Cancelled As Boolean = True

    Public Sub New()
        Me.Text = "Select Date"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ClientSize = New Size(MonthCalendar1.Width + 24, MonthCalendar1.Height + 60)
        OkButton.Location = New Point(12, MonthCalendar1.Bottom + 12)
        CancelDateButton.Location = New Point(OkButton.Right + 8, OkButton.Top)
        Me.Controls.AddRange(New Control() {MonthCalendar1, OkButton, CancelDateButton})
        ' Enter presses OkButton and Escape presses CancelDateButton, so keyboard choices set
        ' Cancelled the same way clicks do.
        Me.AcceptButton = OkButton
        Me.CancelButton = CancelDateButton
    End Sub

    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        Cancelled = False
    End Sub

End Class
