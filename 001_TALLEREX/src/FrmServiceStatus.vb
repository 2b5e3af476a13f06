''' <summary>
''' Shows one of the maker's background services (or a message about one): its name and texts,
''' whether it runs, and, when licensed, a button that sends it its command.
''' </summary>
Public Class FrmServiceStatus
    Inherits AdvantageControls.FrmAdvantageBaseForm

    Friend Enum ServiceStatusMode
        Normal
        Standard
        Accounts
        Address
        MailMerge
        [Error]
    End Enum

    Friend WithEvents DetailsLabel As New Label With {.AutoSize = True, .Location = New Point(12, 12)}
    Friend WithEvents StatusLabel As New Label With {.AutoSize = True, .Location = New Point(12, 100)}
    Friend WithEvents CommandButton As New Button With {.Text = "Send command", .Location = New Point(12, 130), .AutoSize = True}
    Friend WithEvents CloseButton As New Button With {.Text = "Close", .Location = New Point(160, 130), .DialogResult = DialogResult.Cancel}

    Private serviceName As String = String.Empty

    Public Sub New()
        Me.ClientSize = New Size(520, 170)
        Me.Controls.AddRange(New Control() {DetailsLabel, StatusLabel, CommandButton, CloseButton})
        Me.CancelButton = CloseButton
    End Sub

    ''' <summary>Sets the dialog up for the service (or message) before it is shown.</summary>
    Friend Sub initialise(ByVal name As String, ByVal description As String, ByVal status As String, ByVal detail As String, ByVal config As String,
                          ByVal silent As Boolean, ByVal owner As Object, ByVal mode As ServiceStatusMode, ByVal allowClosing As Boolean, ByVal licensed As Boolean)
        serviceName = name
        Me.Text = name
        DetailsLabel.Text = String.Join(vbNewLine, {description, status, detail, config}.Where(Function(line) Not String.IsNullOrEmpty(line)))
        If mode <> ServiceStatusMode.Error Then
            StatusLabel.Text = If(BackgroundServiceClient.IsBackgroundServiceRunning(name), "Running", "Not running")
        End If
        CommandButton.Visible = mode <> ServiceStatusMode.Error
        CommandButton.Enabled = licensed
        CloseButton.Enabled = allowClosing OrElse mode <> ServiceStatusMode.MailMerge
    End Sub

    Private Sub CommandButton_Click(sender As Object, e As EventArgs) Handles CommandButton.Click
        BackgroundServiceClient.SendServiceCommand(serviceName)
        StatusLabel.Text = If(BackgroundServiceClient.IsBackgroundServiceRunning(serviceName), "Running", "Not running")
    End Sub

End Class
