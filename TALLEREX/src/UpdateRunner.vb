' Wraps account-session and database operations with user confirmation, cursor resets and error
' reporting. The update and restore runners ask first, show RecoverableException messages and
' other failures in message boxes, and on success show a message before closing what they opened.
' TryRunOperation turns session failures into a False result, shown to the user only for the None
' filter and otherwise logged. TryRunExclusiveOperation calls PauseBackgroundService, then opens
' the session and converts known failures into a new RecoverableException after showing a message.
' Its result says whether the background service was running.
Imports AdvantageCommonCode

Friend Module UpdateRunner

    Friend Sub RunUpdateWithConfirmation()
        ' Only Cancel stops here; OK proceeds to open the session.
        If MessageBox.Show("" & Settings.getValue("") & "" & Settings.getValue("") & "", "", MessageBoxButtons.OKCancel, MessageBoxIcon.Asterisk) <> DialogResult.Cancel Then
            Try
                SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.Standard, False, 0, 0, False, False)
            Catch ex As RecoverableException
                Cursor.Current = Cursors.Arrow
                If ex.Message <> String.Empty Then
                    MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                Return
            Catch ex As Exception
                Cursor.Current = Cursors.Arrow
                MessageBox.Show("" & ex.GetType().Name & "" & ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End Try
            Cursor.Current = Cursors.Arrow
            MessageBox.Show("", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            ' The session is closed only on this success path, because each failure branch returns
            ' earlier.
            SageAccountsSession.CloseSession(False, True, False)
        End If
    End Sub

    Friend Sub RunRestoreWithConfirmation()
        If MessageBox.Show("" & Settings.getValue("") & "" & Settings.getValue("") & "", "", MessageBoxButtons.OKCancel, MessageBoxIcon.Asterisk) <> DialogResult.Cancel Then
            ' Server, database and user names come from settings keys built with the current
            ' company's suffix, so each company keeps its own connection details.
            Dim serverName As String = Settings.getValue("" & CompanyKeySuffix.ForCompany(AppEnvironment.Company.GetCompanyCode()))
            Dim databaseName As String = Settings.getValue("" & CompanyKeySuffix.ForCompany(AppEnvironment.Company.GetCompanyCode()))
            Dim userName As String = Settings.getValue("" & CompanyKeySuffix.ForCompany(AppEnvironment.Company.GetCompanyCode()))
            Try
                DatabaseConnector.Restore(serverName, databaseName, userName)
            Catch ex As RecoverableException
                Cursor.Current = Cursors.Arrow
                If ex.Message <> String.Empty Then
                    MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                Return
            Catch ex As Exception
                Cursor.Current = Cursors.Arrow
                MessageBox.Show("" & ex.GetType().Name & "" & ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End Try
            Cursor.Current = Cursors.Arrow
            MessageBox.Show("", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            DatabaseConnector.Disconnect()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when OpenSession completes; any exception gives False.
    ''' </summary>
    Friend Function TryRunOperation(filter As TALLEREX.Constants.AccountFilter) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            SageAccountsSession.OpenSession(filter, False, 0, 0, False, False)
            Cursor.Current = Cursors.Arrow
        Catch ex As RecoverableException
            Cursor.Current = Cursors.Arrow
            ' With the None filter the failure is shown to the user; other filters only write two
            ' log lines.
            If filter = TALLEREX.Constants.AccountFilter.None Then
                MessageBox.Show("" & ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                Logger.WriteLog(Logger.LogLevel.ERROR, "", 0, 0, 0)
                Logger.WriteLog(Logger.LogLevel.ERROR, "" & ex.Message, 0, 0, 0)
            End If
            Return False
        Catch ex As Exception
            Cursor.Current = Cursors.Arrow
            If filter = TALLEREX.Constants.AccountFilter.None Then
                MessageBox.Show("" & ex.GetType().Name & "" & ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                Logger.WriteLog(Logger.LogLevel.SEVERE, "", 0, 0, 0)
                Logger.WriteLog(Logger.LogLevel.SEVERE, "" & ex.GetType().Name & "" & ex.Message, 0, 0, 0)
            End If
            Return False
        End Try
        Return True
    End Function

    Friend Function TryRunExclusiveOperation(filter As TALLEREX.Constants.AccountFilter) As Boolean
        ' Runs before the session opens, even when the open later fails. The flag is returned only
        ' on success, since every failure leaves by an exception.
        Dim serviceWasRunning As Boolean = PauseBackgroundService()
        Try
            ' Only Merge asks for confirmation. A No there throws RecoverableException, which the
            ' last catch handles like any other.
            If filter = TALLEREX.Constants.AccountFilter.Merge Then
                ConfirmOrCancel()
            End If
            SageAccountsSession.OpenSession(filter, False, 0, 0, False, False)
        Catch ex As MergeOperationException
            ' Each catch shows a message and then throws a new RecoverableException, so callers
            ' see one exception type.
            MessageBox.Show("", "", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Throw New RecoverableException
        Catch ex As SageAccountsExclusiveModeException
            MessageBox.Show("", "", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Throw New RecoverableException
        Catch ex As RecoverableException
            If ex.Message <> String.Empty Then
                MessageBox.Show("" & ex.Message & "", "", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            End If
            Throw New RecoverableException
        End Try
        Return serviceWasRunning
    End Function

    Public Sub ConfirmOrCancel()
        If MessageBox.Show("", "", MessageBoxButtons.YesNo, MessageBoxIcon.Hand) <> DialogResult.Yes Then
            Throw New RecoverableException
        End If
    End Sub

    ''' <summary>
    ''' Returns False without checking the service when communication cannot be set up. A
    ''' RecoverableException from the status check counts as not running, and Finally closes
    ''' communication even if sending fails.
    ''' </summary>
    Private Function PauseBackgroundService() As Boolean
        Try
            AppEnvironment.CommonLibrary.establishServerCommunication(True, AppEnvironment.DefaultCaption, AppEnvironment.DefaultTitle, 0, Application.ProductVersion.ToString(), Nothing, Nothing, Nothing)
        Catch ex As RecoverableException
            Return False
        Catch ex As Exception
            Return False
        End Try
        Dim isRunning As Boolean = False
        Try
            Try
                isRunning = BackgroundServiceClient.IsBackgroundServiceRunning("")
            Catch ex As RecoverableException
                isRunning = False
            End Try
            If isRunning Then
                BackgroundServiceClient.SendUserToBackgroundService("")
            End If
        Finally
            AppEnvironment.CommonLibrary.closeServerCommunication()
        End Try
        Return isRunning
    End Function

    ''' <summary>
    ''' Uses the same connect, send and close pattern as PauseBackgroundService, but a failure to
    ''' connect just returns without any message.
    ''' </summary>
    Friend Sub RegisterWithServer()
        Try
            AppEnvironment.CommonLibrary.establishServerCommunication(True, AppEnvironment.DefaultCaption, AppEnvironment.DefaultTitle, 0, Application.ProductVersion.ToString(), Nothing, Nothing, Nothing)
        Catch ex As RecoverableException
            Return
        Catch ex As Exception
            Return
        End Try
        Try
            BackgroundServiceClient.SendServiceCommand("")
        Finally
            AppEnvironment.CommonLibrary.closeServerCommunication()
        End Try
    End Sub

#Region "Register SDO"
    ''' <summary>
    ''' Register the Sage 50 Accounts Version
    ''' </summary>
    ''' <remarks></remarks>
    Friend Function ShowSdoRegistration() As Boolean
        ' The dialog result is ignored; the returned value is saveData's result converted with
        ' CBool.
        Using frmRegister As New FrmRegisterSdo
            frmRegister.ShowDialog()
        End Using
        'Have to call the argument-less saveData() function here
        Return CBool(SageAccountsSession.GetApplicationObject().saveData())
    End Function
#End Region
End Module
