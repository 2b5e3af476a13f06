' Drives the auto backup monitor dialog and the backup service status dialog. ShowMonitor creates
' the monitor form and passes two callbacks to ServerConnectionModule.ConnectToServer:
' setUpAutoBackupMonitorConfiguration fills the form through RefreshMonitorData, and
' postInitialisationAutoBackupMonitor shows it modally. RefreshMonitorData combines a user list,
' cached as JSON in Settings after the first successful server fetch, with the notification
' settings the server returns, then copies the post-backup actions into Settings.
' SendMonitorRequest sends edited settings back with the matching set command. Every step that
' touches the form uses the shared field, so ShowMonitor must run before RefreshMonitorData.
Imports AdvantageCommonCode
Imports AdvantageCommonCode.Licencing
Imports Newtonsoft.Json

Module AutoBackupMonitor
    ''' <summary>
    ''' Set only by ShowMonitor; RefreshMonitorData dereferences it without a check, so calling it
    ''' before ShowMonitor fails on Nothing.
    ''' </summary>
    Private theAutoBackupMonitorForm As FrmAutoBackupMonitor = Nothing

    ''' <summary>
    ''' Launches the front end for the AutoBackup monitor service
    ''' </summary>
    Sub ShowMonitor()
        ' Each call builds a fresh form and replaces the previous reference, so the grid starts
        ' empty for every launch.
        theAutoBackupMonitorForm = New FrmAutoBackupMonitor
        ServerConnectionModule.ConnectToServer(theAutoBackupMonitorForm, New ServerConnectionModule.WorkCallback(AddressOf setUpAutoBackupMonitorConfiguration), New ServerConnectionModule.CompletionCallback(AddressOf postInitialisationAutoBackupMonitor), 18)
        ' Form is opened in post initialisation call back.
    End Sub


    ''' <summary>
    ''' Sets up the ui elements
    ''' </summary>
    Private Sub setUpAutoBackupMonitorConfiguration()
        ' Passing False lets the cached user list be used when an earlier fetch succeeded,
        ' avoiding a server call for users.
        ProgressReporter.ReportProgress(35, "Configuring users that receive notification of automatic backup events.", Nothing, Nothing, Nothing)
        RefreshMonitorData(False)
    End Sub


    ''' <summary>
    ''' Users are fetched before the server settings; if the settings request fails its
    ''' RecoverableException propagates from here, after the users fetch but before any setting or
    ''' grid row is written. Rows are appended to the grid's current rows.
    ''' </summary>
    Sub RefreshMonitorData(ByVal forceRetrieveUsersToBeNotifiedFromTheServer As Boolean)
        Dim usersToBeNotified As List(Of User) = retrieveUsersToBeNotified(forceRetrieveUsersToBeNotifiedFromTheServer)
        Dim infosFromServer As MonitorData = RetrieveAutoBackupMonitorInfosFromServer()
        ' Settings.setValue takes strings, hence CStr on the Boolean and numeric fields;
        ' saveSettings is not called in this method.
        theAutoBackupMonitorForm.setSendNotifications(infosFromServer.SendNotifications)
        Settings.setValue(REGISTRY_TO_SAVE_AUTO_BACKUP_ACTION_TO_TAKE_KEY, infosFromServer.PostBackupActions.actionToTake)
        Settings.setValue(REGISTRY_TO_SAVE_AUTO_BACKUP_ACTION_MOVE_TO_FOLDER_KEY, infosFromServer.PostBackupActions.moveBackupsToFolder)
        Settings.setValue(REGISTRY_TO_SAVE_AUTO_BACKUP_ACTION_MAINTAIN_MAX_FOLDER_SIZE, CStr(infosFromServer.PostBackupActions.maintainMaximumBackupFolderSize))
        Settings.setValue(REGISTRY_TO_SAVE_AUTO_BACKUP_ACTION_MAXIMUM_FOLDER_SIZE_MB, CStr(infosFromServer.PostBackupActions.maximumBackupFolderSizeMb))

        Dim usersToBeNotifiedFromServer As List(Of AutoBackupFunctions.UserToBeNotified) = infosFromServer.UsersToBeNotified
        GridHelper.StyleGrid(theAutoBackupMonitorForm.dgvUsersToBeNotified, False)
        For Each aUser As User In usersToBeNotified
            ' A row is ticked when the server's notification list holds that user's id. Example:
            ' server ids {3, -1} and local users 3 and 5 give user 3 ticked, user 5 unticked, and
            ' the Customer Manager row ticked.
            Dim notified As Boolean = AutoBackupFunctions.UserToBeNotified.notificationListContainsUserId(usersToBeNotifiedFromServer, aUser.id)
            Dim aDataGridViewRow As New DataGridViewRow
            aDataGridViewRow.Cells.Add(GridHelper.CreateCheckBoxCell(notified))
            aDataGridViewRow.Cells.Add(GridHelper.CreateTextCell(aUser.name))
            aDataGridViewRow.Cells.Add(GridHelper.CreateTextCell(aUser.emailAddress))
            ' The cells show only name and email, so the Tag is what ties a row to its user id.
            aDataGridViewRow.Tag = aUser.id
            theAutoBackupMonitorForm.dgvUsersToBeNotified.Rows.Add(aDataGridViewRow)
        Next

        'the customer manager should always be listed despite the fact that he/she isn't necessaryly in the user list.
        Dim notifiedCustomerManager = AutoBackupFunctions.UserToBeNotified.notificationListContainsUserId(usersToBeNotifiedFromServer, -1)
        ' Id -1 is reserved for the customer manager; this row is always added last, with fixed
        ' text and "n/a" as its email.
        Dim rowForCustomerManager As New DataGridViewRow
        rowForCustomerManager.Cells.Add(GridHelper.CreateCheckBoxCell(notifiedCustomerManager))
        rowForCustomerManager.Cells.Add(GridHelper.CreateTextCell("Customer Manager"))
        rowForCustomerManager.Cells.Add(GridHelper.CreateTextCell("n/a"))
        rowForCustomerManager.Tag = -1
        theAutoBackupMonitorForm.dgvUsersToBeNotified.Rows.Add(rowForCustomerManager)
    End Sub


    ''' <summary>
    ''' This function returns a list of users to be notified.
    ''' </summary>
    Private Function retrieveUsersToBeNotified(ByVal forceRetrieveUsersFromServer As Boolean) As List(Of User)
        ' Reads the cached JSON list when the retrieved flag is set and no refresh is forced;
        ' otherwise fetches from the server, lowercases emails, and stores both the list and the
        ' flag. A failed fetch leaves the flag unchanged, so the next call tries the server again.
        Dim usersToBeNotified As List(Of User) = Nothing
        'We read the actual list only if the previous attempt failed or if it's the first time the list is needed.
        If Settings.getBooleanValue(REGISTRY_TO_SAVE_AUTO_BACKUP_USERS_RETRIEVED_FROM_SERVER) And Not forceRetrieveUsersFromServer Then
            ' Otherwise the user list is retrieved from the settings
            Dim mySerializer As Newtonsoft.Json.Linq.JArray = CType(Newtonsoft.Json.JsonConvert.DeserializeObject(Settings.getValue(REGISTRY_TO_SAVE_AUTO_BACKUP_USERS_RETRIEVED_FROM_SERVER_LIST), AppEnvironment.JsonSettings), Newtonsoft.Json.Linq.JArray)
            ' A stored value that deserializes to Nothing falls through to an empty list instead
            ' of Nothing.
            If Not IsNothing(mySerializer) Then
                usersToBeNotified = mySerializer.ToObject(Of List(Of User))()
            End If
            If IsNothing(usersToBeNotified) Then
                usersToBeNotified = New List(Of User)
            End If
        Else
            Try
                usersToBeNotified = JsonManipulation.getUsers()
                For Each aUser As User In usersToBeNotified
                    ' Emails are lowercased before caching, so both the stored copy and the grid
                    ' show lowercase addresses.
                    aUser.emailAddress = aUser.emailAddress.ToLower()
                Next
                Settings.setValue(REGISTRY_TO_SAVE_AUTO_BACKUP_USERS_RETRIEVED_FROM_SERVER_LIST, JsonConvert.SerializeObject(usersToBeNotified, AppEnvironment.JsonSettings))
                ' The flag is written after the list, so it becomes True only once the list itself
                ' has been stored.
                Settings.setValue(REGISTRY_TO_SAVE_AUTO_BACKUP_USERS_RETRIEVED_FROM_SERVER, CStr(True))
                Settings.saveSettings()

            Catch ex As RecoverableException
                MessageBox.Show("Data from the server could not be retrieved.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' getUsers may have succeeded before a later settings call threw, so an already
                ' retrieved list is kept and an empty one is made only when nothing came back.
                If IsNothing(usersToBeNotified) Then
                    usersToBeNotified = New List(Of User)
                End If
            End Try
        End If
        Return usersToBeNotified
    End Function

    ''' <summary>
    ''' Launches the front end service for the auto backup monitor component
    ''' </summary>
    Private Sub postInitialisationAutoBackupMonitor()
        ' ShowDialog blocks until the form closes. A RecoverableException has already told the
        ' user, so only other exceptions are logged.
        Try
            theAutoBackupMonitorForm.ShowDialog()
        Catch ex As RecoverableException
            'already handled.
        Catch ex As Exception
            ' The cursor is reset because the failure may have happened while a request had set
            ' the wait cursor.
            Cursor.Current = Cursors.Arrow
            ' Writes an error line, a blank line, a support notice stamped with the current time,
            ' and another blank line.
            Logger.WriteLog(Logger.LogLevel.ERROR, ERROR_MESSAGE & ex.Message, 0, 0, 0)
            Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
            Logger.WriteLog(Logger.LogLevel.WARNING, CUSTOMER_SUPPORT_NOTIFICATION_MESSAGE & Now.ToString(TIME_DISPLAY_FORMAT), 0, 0, 0)
            Logger.WriteLog(Logger.LogLevel.NONE, "", 0, 0, 0)

            MessageBox.Show("The auto backup monitor encountered a problem." _
               & vbNewLine & "Error message:" & ex.Message _
               & vbNewLine & "Please send the log file to the support if the problem persists.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Retrieve the auto backup monitor infos from the server.
    ''' </summary>
    Private Function RetrieveAutoBackupMonitorInfosFromServer() As MonitorData
        Dim sendMessage = New AutoBackupFunctions.AutoBackupMonitorRequestMessage With {.command = "*retrieve_auto_backup_monitor_infos*"}
        ' The wait cursor covers only the blocking send; it is set back to the arrow before the
        ' response is checked.
        Cursor.Current = Cursors.WaitCursor
        Dim response As AutoBackupFunctions.AutoBackupMonitorMessage = New ServerCommunication.ServerMessage(Of AutoBackupFunctions.AutoBackupMonitorMessage)(sendMessage).sendWithErrorHandler(True)
        Cursor.Current = Cursors.Arrow
        ' A failed response becomes a RecoverableException carrying the server's error text, which
        ' callers treat as already reported.
        If Not response.operationSucceeded Then
            Throw New RecoverableException("The settings for the auto backup monitor service could not be retrived." & response.errorMessage)
        End If
        ' Copies the three response fields into one object so RefreshMonitorData needs a single
        ' call.
        Dim infosFromServer As New MonitorData()
        infosFromServer.UsersToBeNotified = response.usersToBeNotified
        infosFromServer.SendNotifications = response.sendNotifications
        infosFromServer.PostBackupActions = response.thePostBackupActions
        Return infosFromServer
    End Function

    Partial Friend NotInheritable Class MonitorData
        ''' <summary>
        ''' Starts with no user list, notifications off and no post-backup actions;
        ''' RetrieveAutoBackupMonitorInfosFromServer overwrites all three.
        ''' </summary>
        Public Sub New()
            Me.UsersToBeNotified = Nothing
            Me.SendNotifications = False
            Me.PostBackupActions = Nothing
        End Sub
        Private usersToBeNotifiedValue As List(Of AutoBackupFunctions.UserToBeNotified)
        Private sendNotificationsValue As Boolean
        Private postBackupActionsValue As AutoBackupFunctions.PostBackupActions
    End Class

    ''' <summary>
    ''' Sends the full set of monitor values in one request; on a failed response it throws
    ''' RecoverableException, which the caller must catch.
    ''' </summary>
    Friend Sub SendMonitorRequest(ByVal usersToBeNotified As List(Of AutoBackupFunctions.UserToBeNotified), ByVal sendNotifications As Boolean, ByVal postBackupAction As AutoBackupFunctions.PostBackupActions)
        Dim sendMessage = New AutoBackupFunctions.AutoBackupMonitorRequestMessage With {.command = "*set_auto_backup_monitor_infos*", .usersToBeNotified = usersToBeNotified, .sendNotifications = sendNotifications, .thePostBackupActions = postBackupAction}
        Cursor.Current = Cursors.WaitCursor
        Dim response As AutoBackupFunctions.AutoBackupMonitorMessage = New ServerCommunication.ServerMessage(Of AutoBackupFunctions.AutoBackupMonitorMessage)(sendMessage).sendWithErrorHandler(True)
        Cursor.Current = Cursors.Arrow
        If Not response.operationSucceeded Then
            Throw New RecoverableException("The settings for the auto backup monitor service could not be retrived." & response.errorMessage)
        End If
    End Sub

    ''' <summary>
    ''' Launches the front end to configure the backup service
    ''' </summary>
    Sub ShowServiceStatus()
        Dim serviceStatusForm As New FrmServiceStatus()
        Const SENT_COMMAND As String = "*get_backup_service_properties*", SAVE_COMMAND As String = "*set_backup_service_properties*"
        Const ACCESS_DENIED_MESSAGE As String = "Access to the clientServer.ini file denied."
        Const SERVICE_DISABLED_MESSAGE As String = "Access to the file denied."
        ' The licence result is passed to the form's initialise call and does not stop the form
        ' from opening.
        Dim isLicensed As Boolean = Licence.getLicence().isOperationLicensed(Operation.getOperationById(OperationId.BackupService))
        Try
            serviceStatusForm.initialise(SENT_COMMAND, SAVE_COMMAND, SERVICE_DISABLED_MESSAGE, ACCESS_DENIED_MESSAGE, Nothing, False, Nothing, FrmServiceStatus.ServiceStatusMode.Standard, True, isLicensed)
            ' The service form is registered as the main form only while it is open; the Finally
            ' block releases it even when initialise or ShowDialog throws.
            AppEnvironment.MainForm = serviceStatusForm
            serviceStatusForm.ShowDialog()
        Catch ex As RecoverableException
            'already handled.
        Finally
            AppEnvironment.ReleaseMainForm(serviceStatusForm)
        End Try
        ' Clears the progress display after the dialog closes; an exception other than
        ' RecoverableException leaves this method before reaching it.
        ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)
    End Sub


End Module
