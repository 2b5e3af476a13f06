Imports AdvantageCommonCode

''' <summary>
''' Chooses who is told of automatic backups and whether they are told; Save sends the choice,
''' with the post-backup actions kept in the settings, to the maker's server.
''' </summary>
Public Class FrmAutoBackupMonitor
    Inherits AdvantageControls.FrmAdvantageBaseForm

    Friend WithEvents dgvUsersToBeNotified As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False}
    Friend WithEvents SendNotificationsCheckBox As New CheckBox With {.Text = "Send notifications", .Dock = DockStyle.Top}
    Friend WithEvents SaveButton As New Button With {.Text = "Save"}
    Friend WithEvents RefreshButton As New Button With {.Text = "Refresh users"}
    Friend WithEvents CloseButton As New Button With {.Text = "Close", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.ClientSize = New Size(560, 380)
        Me.Text = "Auto backup monitor"
        ' Column 0 holds the tick that SaveButton_Click reads. Each row's Tag is expected to carry
        ' the user's id, because Save converts it with CInt.
        dgvUsersToBeNotified.Columns.Add(New DataGridViewCheckBoxColumn With {.HeaderText = "Notify"})
        dgvUsersToBeNotified.Columns.Add("Name", "Name")
        dgvUsersToBeNotified.Columns.Add("Email", "Email")
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 40}
        buttons.Controls.AddRange(New Control() {SaveButton, RefreshButton, CloseButton})
        Me.Controls.Add(dgvUsersToBeNotified)
        Me.Controls.Add(SendNotificationsCheckBox)
        Me.Controls.Add(buttons)
        Me.CancelButton = CloseButton
    End Sub

    Friend Sub setSendNotifications(ByVal value As Boolean)
        SendNotificationsCheckBox.Checked = value
    End Sub

    Private Sub RefreshButton_Click(sender As Object, e As EventArgs) Handles RefreshButton.Click
        ' Rows are cleared before RefreshMonitorData(True) is asked for fresh data.
        dgvUsersToBeNotified.Rows.Clear()
        AutoBackupMonitor.RefreshMonitorData(True)
    End Sub

    Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        ' Only ticked rows become UserToBeNotified entries. CBool treats a cell holding Nothing as
        ' unticked, CInt turns an empty Tag into 0, and a non-numeric Tag throws before anything
        ' is sent.
        Dim users = dgvUsersToBeNotified.Rows.Cast(Of DataGridViewRow)().Where(Function(r) CBool(r.Cells(0).Value)).Select(Function(r) New AutoBackupFunctions.UserToBeNotified With {.userId = CInt(r.Tag)}).ToList()
        ' The post-backup actions are not edited on this form. They are read back from the
        ' settings so the request carries their stored values.
        Dim actions As New AutoBackupFunctions.PostBackupActions With {
            .actionToTake = Settings.getValue(AutoBackupMonitor.REGISTRY_TO_SAVE_AUTO_BACKUP_ACTION_TO_TAKE_KEY),
            .moveBackupsToFolder = Settings.getValue(AutoBackupMonitor.REGISTRY_TO_SAVE_AUTO_BACKUP_ACTION_MOVE_TO_FOLDER_KEY),
            .maintainMaximumBackupFolderSize = Settings.getBooleanValue(AutoBackupMonitor.REGISTRY_TO_SAVE_AUTO_BACKUP_ACTION_MAINTAIN_MAX_FOLDER_SIZE),
            .maximumBackupFolderSizeMb = CInt(Settings.getNumericValue(AutoBackupMonitor.REGISTRY_TO_SAVE_AUTO_BACKUP_ACTION_MAXIMUM_FOLDER_SIZE_MB))}
        ' Only a RecoverableException is caught and shown, leaving the form open for another try.
        ' Any other exception propagates out of the click handler.
        Try
            AutoBackupMonitor.SendMonitorRequest(users, SendNotificationsCheckBox.Checked, actions)
            Me.DialogResult = DialogResult.OK
        Catch ex As RecoverableException
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

End Class
