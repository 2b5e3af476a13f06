Imports AdvantageCommonCode
Imports Newtonsoft.Json.Linq

''' <summary>
''' Shows one of the maker's background services (or a message about one): its name and texts,
''' whether it runs, and, when licensed, a button that sends it its command. In Standard mode it
''' lists the service's properties, read from the maker's server, for editing, and saves them there.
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
    Friend WithEvents PropertiesGrid As New DataGridView With {.Location = New Point(12, 12), .Size = New Size(496, 110), .Visible = False}

    Private serviceName As String = String.Empty
    Private serviceMode As ServiceStatusMode
    Private saveCommand As String = String.Empty
    Private saveRefusedMessage As String = String.Empty

    Public Sub New()
        Me.ClientSize = New Size(520, 170)
        Me.Controls.AddRange(New Control() {DetailsLabel, StatusLabel, CommandButton, CloseButton, PropertiesGrid})
        PropertiesGrid.Columns.Add("Property", "Property")
        PropertiesGrid.Columns.Add("Value", "Value")
        Me.CancelButton = CloseButton
    End Sub

    ''' <summary>Sets the dialog up for the service (or message) before it is shown.</summary>
    Friend Sub initialise(ByVal name As String, ByVal description As String, ByVal status As String, ByVal detail As String, ByVal config As String,
                          ByVal silent As Boolean, ByVal owner As Object, ByVal mode As ServiceStatusMode, ByVal allowClosing As Boolean, ByVal licensed As Boolean)
        serviceName = name
        serviceMode = mode
        If mode = ServiceStatusMode.Standard Then
            ' Here name and description are the commands that read and save the properties, status
            ' and detail the messages for a refused read and a refused save.
            ShowProperties(name, description, status, detail)
            CommandButton.Enabled = licensed
            Return
        End If
        Me.Text = name
        DetailsLabel.Text = String.Join(vbNewLine, {description, status, detail, config}.Where(Function(line) Not String.IsNullOrEmpty(line)))
        If mode <> ServiceStatusMode.Error Then
            StatusLabel.Text = If(BackgroundServiceClient.IsBackgroundServiceRunning(name), "Running", "Not running")
        End If
        CommandButton.Visible = mode <> ServiceStatusMode.Error
        CommandButton.Enabled = licensed
        CloseButton.Enabled = allowClosing OrElse mode <> ServiceStatusMode.MailMerge
    End Sub

    ''' <summary>Reads the service's properties from the maker's server and lists them for editing; a refusal is said.</summary>
    Private Sub ShowProperties(ByVal readCommand As String, ByVal saveCommand As String, ByVal readRefusedMessage As String, ByVal saveRefusedMessage As String)
        Me.saveCommand = saveCommand
        Me.saveRefusedMessage = saveRefusedMessage
        Me.Text = AppEnvironment.DefaultCaption
        DetailsLabel.Visible = False
        PropertiesGrid.Visible = True
        CommandButton.Text = "Save"
        Dim reply = New ServerCommunication.ServerMessage(Of JObject)(New JObject From {{"command", readCommand}}).sendWithErrorHandler(True)
        If Not reply.Value(Of Boolean)("operationSucceeded") Then
            MessageBox.Show(readRefusedMessage & " " & reply.Value(Of String)("errorMessage"), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
        For Each serviceProperty In reply.Properties().Where(Function(p) p.Name <> "operationSucceeded" AndAlso p.Name <> "errorMessage")
            PropertiesGrid.Rows.Add(serviceProperty.Name, CStr(serviceProperty.Value))
        Next
    End Sub

    ''' <summary>Saves the listed properties on the maker's server and closes; a refusal is said and the dialog stays.</summary>
    Private Sub SaveProperties()
        Dim request As New JObject From {{"command", saveCommand}}
        For Each row As DataGridViewRow In PropertiesGrid.Rows
            If Not row.IsNewRow Then request(CStr(row.Cells(0).Value)) = If(CStr(row.Cells(1).Value), String.Empty)
        Next
        Dim reply = New ServerCommunication.ServerMessage(Of JObject)(request).sendWithErrorHandler(True)
        If reply.Value(Of Boolean)("operationSucceeded") Then
            DialogResult = DialogResult.OK
        Else
            MessageBox.Show(saveRefusedMessage & " " & reply.Value(Of String)("errorMessage"), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub CommandButton_Click(sender As Object, e As EventArgs) Handles CommandButton.Click
        If serviceMode = ServiceStatusMode.Standard Then
            SaveProperties()
            Return
        End If
        BackgroundServiceClient.SendServiceCommand(serviceName)
        StatusLabel.Text = If(BackgroundServiceClient.IsBackgroundServiceRunning(serviceName), "Running", "Not running")
    End Sub

End Class
