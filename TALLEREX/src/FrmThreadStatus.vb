''' <summary>
''' Shows whether the background file import runs, and starts or stops it.
''' </summary>
Public Class FrmThreadStatus
    Inherits AdvantageControls.FrmAdvantageBaseForm

    Friend WithEvents lblTitle As New Label With {.AutoSize = True, .Location = New Point(12, 12)}
    Friend WithEvents lblStatus As New Label With {.AutoSize = True, .Location = New Point(12, 40)}
    Friend WithEvents btnRun As New Button With {.Text = "Run", .Location = New Point(12, 70)}
    Friend WithEvents btnStop As New Button With {.Text = "Stop", .Location = New Point(100, 70)}

    ''' <summary>
    ''' The controls are built by the field initializers, which run before this body, so AddRange
    ''' only places them on the form. Nothing here sets the title or status text.
    ''' </summary>
    Public Sub New()
        Me.ClientSize = New Size(300, 110)
        Me.Controls.AddRange(New Control() {lblTitle, lblStatus, btnRun, btnStop})
    End Sub

    Private Sub btnRun_Click(sender As Object, e As EventArgs) Handles btnRun.Click
        BackgroundFileImporter.StartBackgroundThread()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Stop, like Run, hands the work to BackgroundFileImporter and then closes the form at once,
    ''' so the form never shows the outcome of the call.
    ''' </summary>
    Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click
        BackgroundFileImporter.StopBackgroundThread()
        Me.Close()
    End Sub

End Class
