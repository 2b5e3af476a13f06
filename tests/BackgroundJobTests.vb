Imports System.Windows.Forms

''' <summary>
''' The background jobs and service dialogs: the auto-backup monitor's settings kept on the maker's
''' server, and the service-status dialogs.
''' </summary>
Public Class BackgroundJobTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' xUnit creates a new instance for each test, so this initializer opens a main window per
    ''' test, while the MainWindowFixture is shared across the class.
    ''' </summary>
    Private ReadOnly window As FrmMain = StartMainWindow()

    <Fact>
    Public Sub AutoBackupMonitorShowsTheSettingsTheServerKeeps()
        ' This sends a user with id -1, the flag True and a MOVE action to "/backups" with a limit
        ' of 50 MB. The assertions below expect that folder, and the size as the text "50", to be
        ' in Settings once the monitor has run.
        AutoBackupMonitor.SendMonitorRequest(New List(Of AutoBackupFunctions.UserToBeNotified) From {New AutoBackupFunctions.UserToBeNotified With {.userId = -1}}, True,
                                             New AutoBackupFunctions.PostBackupActions With {.actionToTake = "MOVE", .moveBackupsToFolder = "/backups", .maximumBackupFolderSizeMb = 50})
        Dim opened = DialogsOpenedBy(Sub()
                                         OperationMenu.ShowOperation(Operation.getOperationById(OperationId.BackupService), window)
                                     End Sub)
        ' whether or not the server holds the users, the monitor opens
        Assert.Contains(opened, Function(d) d.StartsWith("FrmAutoBackupMonitor:"))
        Assert.Equal("/backups", Settings.getValue(AutoBackupMonitor.REGISTRY_TO_SAVE_AUTO_BACKUP_ACTION_MOVE_TO_FOLDER_KEY))
        Assert.Equal("50", Settings.getValue(AutoBackupMonitor.REGISTRY_TO_SAVE_AUTO_BACKUP_ACTION_MAXIMUM_FOLDER_SIZE_MB))
    End Sub

    <Fact>
    Public Sub AutoBackupMonitorStopsWhenTheServerHasNoSettings()
        ' With the server's data file deleted, the test expects FrmAutoBackupMonitor not to open.
        ' It asserts nothing about which other dialogs do open.
        File.Delete(ServerCommunication.MakerServer.DataFile)
        Dim opened = DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(OperationId.BackupService), window))
        Assert.DoesNotContain(opened, Function(d) d.StartsWith("FrmAutoBackupMonitor:"))
    End Sub

    <Fact>
    Public Sub ServiceStatusDialogsOpenFromTheirOperations()
        ' Each of the five operations must open FrmServiceStatus. Each one gets its own
        ' DialogsOpenedBy call, so one operation's dialogs never count for another.
        For Each id In {OperationId.BackupServiceStatus, OperationId.CrmServiceStatus, OperationId.PackageServiceStatus, OperationId.WorkflowServiceStatus, OperationId.ServiceStatusViewer}
            Dim opened = DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(id), window))
            Assert.Contains(opened, Function(d) d.StartsWith("FrmServiceStatus:"))
        Next
    End Sub

    <Fact>
    Public Sub BackupServiceStatusSavesTheEditedPropertiesOnTheServer()
        ' The request is wrapped in a ServerMessage and sent with the error handler. The reply is
        ' read as a JObject, as the folder lookup at the end of the test shows.
        Dim send = Function(request As Newtonsoft.Json.Linq.JObject) New ServerCommunication.ServerMessage(Of Newtonsoft.Json.Linq.JObject)(request).sendWithErrorHandler(True)
        ' The folder is seeded on the server first, so that the dialog has a property to show and
        ' edit.
        send(New Newtonsoft.Json.Linq.JObject From {{"command", "*set_backup_service_properties*"}, {"folder", "/backups"}})
        Dim opened As New List(Of String)
        WhenOpened(Sub() OperationMenu.ShowOperation(Operation.getOperationById(OperationId.BackupServiceStatus), window),
                   Sub(f)
                       opened.Add(f.GetType().Name)
                       Dim status = TryCast(f, FrmServiceStatus)
                       ' Any other form is recorded and closed, so an unexpected message cannot
                       ' block the test, and it still fails the assertion on the opened list.
                       If status Is Nothing Then f.Close() : Return
                       ' The first row's second cell is treated as the value of the seeded folder
                       ' property. Clicking the command button then saves it.
                       status.PropertiesGrid.Rows(0).Cells(1).Value = "/archive"
                       status.CommandButton.PerformClick()
                   End Sub)
        ' read, edited and saved with no message
        Assert.Equal({"FrmServiceStatus"}, opened)
        ' Reading the folder back from the server proves that the edit made in the grid was saved,
        ' not just shown.
        Assert.Equal("/archive", send(New Newtonsoft.Json.Linq.JObject From {{"command", "*get_backup_service_properties*"}}).Value(Of String)("folder"))
    End Sub

End Class
