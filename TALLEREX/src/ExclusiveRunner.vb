' Runs a piece of work either at once on the calling thread or on a new background thread that
' retries it. ExecuteExclusive takes a process mutex and an exclusive accounts session.
' ExecuteWithSettingsLock takes an instance mutex and a database connection built from per-company
' settings. When the immediate attempt fails, both usually pass the same arguments to
' StartInBackground or StartInBackgroundWithRetry. Those store the arguments in the fields of a
' private instance and start a thread running RunWithMutexRetries or RunWithSettingRetries, which
' loop with sleeps between passes and report a timeout when their attempt limit is reached.
Imports AdvantageCommonCode
Imports TALLEREX.Constants

''' <summary>
''' Each instance carries the arguments of one background run from the static entry points to the
''' worker thread, because the thread's lambda can only reach them through Me.
''' </summary>
Friend NotInheritable Class ExclusiveRunner
    ''' <summary>
    ''' The work to run, invoked once per pass on the worker thread until a pass succeeds.
    ''' </summary>
    Private mCallback As WorkDelegate
    ''' <summary>
    ''' Passed to MainController.LogEvent on success and on timeout.
    ''' </summary>
    Private mProcess As ProcessMapping.ProcessArea
    ''' <summary>
    ''' Used both as the worker thread's Name and inside the trace messages of each pass.
    ''' </summary>
    Private mBackgroundProcessKey As String
    ''' <summary>
    ''' Passed to LogEvent only when a background pass succeeds.
    ''' </summary>
    Private mSageCompanyId As String
    ''' <summary>
    ''' Appended to the timeout log entry and the timeout event once the attempt limit is reached.
    ''' </summary>
    Private mTimeoutError As String
    ''' <summary>
    ''' The caller's process number, reused as the mutex and session identifier and as the log
    ''' context of the background run.
    ''' </summary>
    Private mThreadID As Integer
    ''' <summary>
    ''' Applied to the worker thread as its current company context before the first pass.
    ''' </summary>
    Private mCompanyContext As PurchaseOrderUtilities.ValueHolder

    ''' <summary>
    ''' Being private, instances can only be made by StartInBackground and
    ''' StartInBackgroundWithRetry, whose object initializers overwrite every field set here.
    ''' </summary>
    Private Sub New() 'disallow default construction
        mCallback = Nothing
        mProcess = ProcessMapping.ProcessArea.PURCHASE_ORDER_PROCESSING
        mBackgroundProcessKey = Nothing
        mSageCompanyId = Nothing
        mTimeoutError = Nothing
        mThreadID = -1
    End Sub

    ''' <summary>
    ''' Returns an OptionState whose flag is set only when the callback ran and the session closed
    ''' on this thread; every other outcome sets a label and hands the work to a background thread.
    ''' </summary>
    Friend Shared Function ExecuteExclusive(ByVal callback As WorkDelegate, ByVal process As ProcessMapping.ProcessArea, ByVal threadName As String, ByVal sageCompanyId As String, ByVal timeoutError As String, ByVal processNumber As Integer, ByVal companyContext As PurchaseOrderUtilities.ValueHolder, ByVal forceKill As Boolean) As OptionState

        Dim retVal As New OptionState
        ' Without forceKill nothing is tried on this thread: the work goes straight to the
        ' background and the label only changes if that thread could not be started.
        If Not forceKill Then
            If Not StartInBackground(callback, process, threadName, sageCompanyId, timeoutError, processNumber, companyContext) Then
                retVal.SetLabel(retVal.GetLabel() & " " & "Process failed.")
            End If
            Return retVal
        End If

        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251540215) & threadName & StringTable.Lookup(-1251540248), 30018, 30, processNumber)

        Try
            ' A MutexNotObtainedException from this call skips the inner Try entirely and is
            ' handled by the outer Catch at the end.
            Using exclusiveMutex As System.Threading.Mutex = MutexFactory.AcquireMutex(2, processNumber, False)

                Try
                    Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251540259) & threadName & StringTable.Lookup(-1251540248), 30000, 30, processNumber)
                    SageAccountsSession.OpenSession(AccountFilter.EXCLUSIVE_ACCESS, True, 2, processNumber, False, False)

                    ' Runs synchronously on the caller's thread while both the mutex and the
                    ' exclusive session are held.
                    callback.Invoke()

                    Try
                        ' A failure to close is rethrown as RecoverableException, so it is handled
                        ' by the RecoverableException Catch below rather than leaving this method.
                        SageAccountsSession.CloseSession(False, True, False)
                        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251540315), 30004, 30, processNumber)
                    Catch ex As Exception
                        Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251540340) & ex.Message, 30005, 30, processNumber)
                        Throw New RecoverableException(StringTable.Lookup(-1251540415))
                    End Try
                    retVal.SetFlag(True)

                Catch ex As SageAccountsExclusiveModeException
                    retVal.SetLabel(StringTable.Lookup(-1251540458))
                    Logger.WriteLog(Logger.LogLevel.INFO, retVal.GetLabel(), 30001, 30, processNumber)
                    If Not StartInBackground(callback, process, threadName, sageCompanyId, timeoutError, processNumber, companyContext) Then
                        retVal.SetLabel(retVal.GetLabel() & " " & "Process failed.")
                    End If
                    Return retVal
                Catch ex As SageAccountsAlreadyLoggedInException
                    retVal.SetLabel(StringTable.Lookup(-1251540548))
                    Logger.WriteLog(Logger.LogLevel.INFO, retVal.GetLabel(), 30002, 30, processNumber)
                    If Not StartInBackground(callback, process, threadName, sageCompanyId, timeoutError, processNumber, companyContext) Then
                        retVal.SetLabel(retVal.GetLabel() & " " & "Process failed.")
                    End If
                    Return retVal
                Catch ex As RecoverableException
                    retVal.SetLabel(StringTable.Lookup(-1251540647))
                    Logger.WriteLog(Logger.LogLevel.INFO, retVal.GetLabel(), 30011, 30, processNumber)
                    If Not StartInBackground(callback, process, threadName, sageCompanyId, timeoutError, processNumber, companyContext) Then
                        retVal.SetLabel(retVal.GetLabel() & " " & "Process failed.")
                    End If
                    Return retVal
                Catch ex As Exception
                    ' Only this branch puts the full exception text, including its stack trace,
                    ' into the label; the others use fixed text.
                    retVal.SetLabel(StringTable.Lookup(-1251540742) & ex.ToString() & StringTable.Lookup(-1251540806))
                    Logger.WriteLog(Logger.LogLevel.ERROR, retVal.GetLabel(), 30003, 30, processNumber)
                    If Not StartInBackground(callback, process, threadName, sageCompanyId, timeoutError, processNumber, companyContext) Then
                        retVal.SetLabel(retVal.GetLabel() & " " & "Process failed.")
                    End If
                    Return retVal
                Finally
                    ' Because this Finally sits inside the Using block, the release happens on
                    ' every exit path before the mutex is disposed.
                    exclusiveMutex.ReleaseMutex()
                End Try
            End Using
        Catch ex As MutexNotObtainedException
            retVal.SetLabel(StringTable.Lookup(-1251540890))
            Logger.WriteLog(Logger.LogLevel.WARNING, retVal.GetLabel(), 30002, 30, processNumber)
            If Not StartInBackground(callback, process, threadName, sageCompanyId, timeoutError, processNumber, companyContext) Then
                retVal.SetLabel(retVal.GetLabel() & " " & "Process failed.")
            End If
            Return retVal
        End Try
        Return retVal

    End Function

    ''' <summary>
    ''' True means only that the worker thread was started, not that the work succeeded; the outcome
    ''' is known only inside RunWithMutexRetries.
    ''' </summary>
    Friend Shared Function StartInBackground(ByVal callback As WorkDelegate, ByVal process As ProcessMapping.ProcessArea, ByVal threadName As String, ByVal sageCompanyId As String, ByVal timeoutError As String, ByVal threadID As Integer, ByVal companyContext As PurchaseOrderUtilities.ValueHolder) As Boolean
        Return (New ExclusiveRunner With {.mCallback = callback,
        .mProcess = process,
        .mBackgroundProcessKey = threadName,
        .mSageCompanyId = sageCompanyId,
        .mTimeoutError = timeoutError,
        .mThreadID = threadID,
        .mCompanyContext = companyContext}).run()
    End Function

    Private Function run() As Boolean
        Try
            ' The thread is not set as a background thread, so it runs to the end of its retry
            ' loop independently of the caller.
            Dim t As New System.Threading.Thread _
                (Sub()
                     Me.RunWithMutexRetries()
                 End Sub)
            t.Name = mBackgroundProcessKey
            t.Start()
        Catch ex As Threading.ThreadStateException
            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251538950) & ex.Message, 30015, 30, mThreadID)
            Return False
        Catch ex As OutOfMemoryException
            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251539013) & ex.Message, 30016, 30, mThreadID)
            Return False
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251539080) & ex.ToString, 30017, 30, mThreadID)
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' A loop that counts attempts only for RecoverableException and other general failures. An
    ''' exclusive-mode failure waits MaxWaitSeconds and tries again without counting, so that case
    ''' alone never ends the loop. For example, with a limit of 3 and a RecoverableException on
    ''' every pass, attempts goes 1, 2, 3 with a WarningThresholdSeconds sleep after each, and the
    ''' timeout report then runs.
    ''' </summary>
    Friend Function RunWithMutexRetries() As Boolean
        ' Applies the caller's company context on this new thread before any pass runs.
        PurchaseOrderUtilities.CompanyContext.SetCurrent(mCompanyContext)
        Dim succeeded As Boolean = False
        Dim attempts As Integer = 0
        Dim waitSeconds As Integer = 0
        ' The attempt limit is read from SageAccountsSession.PollIntervalMs as it stands.
        While attempts < SageAccountsSession.PollIntervalMs
            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251540215) & mBackgroundProcessKey & StringTable.Lookup(-1251539133), 30006, 30, mThreadID)
            Try
                Using processMutex As System.Threading.Mutex = MutexFactory.AcquireMutex(2, mThreadID, False)
                    Try
                        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251540259) & mBackgroundProcessKey & StringTable.Lookup(-1251539133), 30007, 30, mThreadID)
                        SageAccountsSession.OpenSession(AccountFilter.EXCLUSIVE_ACCESS, True, 2, mThreadID, False, False)
                        mCallback.Invoke()
                        succeeded = True
                        AppEnvironment.MainController.LogEvent(Logger.LogLevel.INFO, mProcess, mSageCompanyId, mThreadID)
                        Try
                            SageAccountsSession.CloseSession(False, True, False)
                            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251540315), 30008, 30, mThreadID)
                        Catch ex As Exception
                            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251540340) & ex.Message, 30009, 30, mThreadID)
                        End Try
                        ' Exit While skips the sleep at the bottom, but the Finally blocks still
                        ' run, so the mutex is released here too.
                        Exit While
                    Catch ex As SageAccountsExclusiveModeException
                        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251539141) & SageAccountsSession.MaxWaitSeconds & StringTable.Lookup(-1251539212), 30014, 30, mThreadID)
                        ' The attempts counter is not increased here, so this outcome never uses
                        ' up the attempt limit.
                        waitSeconds = SageAccountsSession.MaxWaitSeconds
                    Catch ex As RecoverableException
                        waitSeconds = SageAccountsSession.WarningThresholdSeconds
                        attempts += 1
                    Catch ex As Exception
                        Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251540742) & ex.ToString(), 30013, 30, mThreadID)
                        waitSeconds = SageAccountsSession.WarningThresholdSeconds
                        attempts += 1
                    Finally
                        processMutex.ReleaseMutex()
                        ' A failed pass closes the session it may have opened, so the next pass
                        ' can open it again.
                        If Not succeeded Then SageAccountsSession.CloseSession(False, True, False)
                    End Try
                End Using
            Catch ex As MutexNotObtainedException
                ' If the mutex cannot be obtained, retrying stops at once. Because attempts is
                ' then below the limit, no timeout is reported and False is returned quietly.
                Logger.WriteLog(Logger.LogLevel.WARNING, StringTable.Lookup(-1251539248), 30040, 0, 0)
                Exit While
            End Try
            ' waitSeconds keeps the value set by the most recent failed pass; it starts at zero.
            System.Threading.Thread.Sleep(waitSeconds * 1000)
        End While
        ' This holds only when every counted attempt failed. A success or a
        ' MutexNotObtainedException leaves the loop with attempts still below the limit.
        If attempts = SageAccountsSession.PollIntervalMs Then
            succeeded = False
            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251539284) & mTimeoutError, 30010, 30, mThreadID)
            AppEnvironment.MainController.LogEvent(Logger.LogLevel.ERROR, mProcess, mTimeoutError & StringTable.Lookup(-1251539320), mThreadID)
            TALLEREX.Notifications.LogNotification(StringTable.Lookup(-1251539396), mThreadID, 0, StringTable.Lookup(-1251539428))
        End If
        Return succeeded
    End Function

    ''' <summary>
    ''' Unlike ExecuteExclusive, this is not gated by a flag. A RecoverableException is rethrown to
    ''' the caller, a ThreadAbortException just returns a label, and any other failure is retried in
    ''' the background.
    ''' </summary>
    Friend Shared Function ExecuteWithSettingsLock(ByVal callback As WorkDelegate, ByVal process As ProcessMapping.ProcessArea, ByVal threadName As String, ByVal sageCompanyId As String, ByVal timeoutError As String, ByVal processNumber As Integer, ByVal companyContext As PurchaseOrderUtilities.ValueHolder) As OptionState
        Dim retVal As New OptionState
        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251540215) & threadName & StringTable.Lookup(-1251540248), 30019, 30, processNumber)
        ' This becomes True only after AcquireInstanceMutex returns, so the Finally never releases
        ' a mutex that was not obtained.
        Dim mutexHeld As Boolean = False
        Using instanceMutex As System.Threading.Mutex = InstanceGuard.AcquireInstanceMutex(0)
            mutexHeld = True
            ' These three settings share the same company suffix and differ only in the key
            ' prefix; all three are read before the connection attempt.
            Dim dataPath As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251539496) & CompanyKeySuffix.ForCompany(AppEnvironment.Company.GetId()))
            Dim userName As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251539552) & CompanyKeySuffix.ForCompany(AppEnvironment.Company.GetId()))
            Dim userPassword As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251539582) & CompanyKeySuffix.ForCompany(AppEnvironment.Company.GetId()))
            Try
                DatabaseConnector.Connect(dataPath, userName, userPassword)
                Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251539604), 30036, 30, processNumber)
                callback.Invoke()
                Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251539636), 30037, 30, processNumber)
                retVal.SetFlag(True)
            Catch ex As RecoverableException
                ' This is rethrown without scheduling a retry, after the Finally has disconnected
                ' and released the mutex.
                Throw
            Catch ex As System.Threading.ThreadAbortException
                retVal.SetLabel(StringTable.Lookup(-1251539668))
                Logger.WriteLog(Logger.LogLevel.INFO, retVal.GetLabel(), 30023, 30, processNumber)
                Return retVal
            Catch ex As Exception
                retVal.SetLabel(StringTable.Lookup(-1251539775))
                Logger.WriteLog(Logger.LogLevel.INFO, retVal.GetLabel(), 30024, 30, processNumber)
                If Not StartInBackgroundWithRetry(callback, process, threadName, sageCompanyId, timeoutError, processNumber, companyContext) Then
                    retVal.SetLabel(retVal.GetLabel() & " " & "Process failed.")
                End If
                Return retVal
            Finally
                ' Disconnects whether the callback succeeded, was aborted or failed, before the
                ' mutex is released.
                DatabaseConnector.Disconnect()
                Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251539878) & Now.ToString(StringTable.Lookup(-1251539933)), 30022, 30, 0)
                If mutexHeld Then
                    instanceMutex.ReleaseMutex()
                End If
            End Try
        End Using
        Return retVal
    End Function

    ''' <summary>
    ''' Same as StartInBackground, except that the worker thread runs RunWithSettingRetries, the
    ''' database-connection retry loop.
    ''' </summary>
    Friend Shared Function StartInBackgroundWithRetry(ByVal callback As WorkDelegate, ByVal process As ProcessMapping.ProcessArea, ByVal threadName As String, ByVal sageCompanyId As String, ByVal timeoutError As String, ByVal threadID As Integer, ByVal companyContext As PurchaseOrderUtilities.ValueHolder) As Boolean
        Return (New ExclusiveRunner With {.mCallback = callback,
        .mProcess = process,
        .mBackgroundProcessKey = threadName,
        .mSageCompanyId = sageCompanyId,
        .mTimeoutError = timeoutError,
        .mThreadID = threadID,
        .mCompanyContext = companyContext}).runWithRetry()
    End Function

    ''' <summary>
    ''' Mirrors run, but logs under its own event numbers.
    ''' </summary>
    Private Function runWithRetry() As Boolean
        Try
            Dim t As New System.Threading.Thread _
                (Sub()
                     RunWithSettingRetries()
                 End Sub)
            t.Name = mBackgroundProcessKey
            t.Start()
        Catch ex As Threading.ThreadStateException
            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251538950) & ex.Message, 30025, 30, mThreadID)
            Return False
        Catch ex As OutOfMemoryException
            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251539013) & ex.Message, 30026, 30, mThreadID)
            Return False
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251539080) & ex.ToString, 30027, 30, mThreadID)
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Each pass takes the instance mutex, rereads the three settings, connects and runs the
    ''' callback, so changed settings are picked up on the next pass. Unlike RunWithMutexRetries,
    ''' every failure caught inside the pass counts as an attempt and waits RetryDelaySeconds.
    ''' </summary>
    Friend Function RunWithSettingRetries() As Boolean
        PurchaseOrderUtilities.CompanyContext.SetCurrent(mCompanyContext)
        Dim attempts As Integer
        Dim succeeded As Boolean = False
        attempts = 0
        Dim waitSeconds As Integer = 0
        While attempts < DatabaseConnector.MaxAttempts
            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251540215) & mBackgroundProcessKey & StringTable.Lookup(-1251539133), 30028, 30, mThreadID)
            Try
                Dim mutexHeld As Boolean = False
                Using instanceMutex As System.Threading.Mutex = InstanceGuard.AcquireInstanceMutex(0)
                    mutexHeld = True
                    Dim dataPath As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251539496) & CompanyKeySuffix.ForCompany(AppEnvironment.Company.GetId()))
                    Dim userName As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251539552) & CompanyKeySuffix.ForCompany(AppEnvironment.Company.GetId()))
                    Dim userPassword As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251539582) & CompanyKeySuffix.ForCompany(AppEnvironment.Company.GetId()))
                    Try
                        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251539963) & mBackgroundProcessKey & StringTable.Lookup(-1251539133), 30029, 30, mThreadID)
                        DatabaseConnector.Connect(dataPath, userName, userPassword)
                        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251539604), 30038, 30, mThreadID)
                        mCallback.Invoke()
                        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251539604), 30039, 30, mThreadID)
                        succeeded = True
                        AppEnvironment.MainController.LogEvent(Logger.LogLevel.INFO, mProcess, mSageCompanyId, mThreadID)
                        ' Leaving the loop here still runs the Finally, which disconnects and
                        ' releases the mutex before the method returns True.
                        Exit While
                    Catch ex As RecoverableException
                        waitSeconds = DatabaseConnector.RetryDelaySeconds
                        attempts += 1
                    Catch ex As Exception
                        Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251533854) & ex.Message, 30032, 30, mThreadID)
                        waitSeconds = DatabaseConnector.RetryDelaySeconds
                        attempts += 1
                    Finally
                        DatabaseConnector.Disconnect()
                        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251539878) & Now.ToString(StringTable.Lookup(-1251539933)), 30034, 30, 0)
                        If mutexHeld Then
                            instanceMutex.ReleaseMutex()
                        End If
                    End Try
                End Using
            Catch ex As FatalException
                ' A FatalException that reaches this handler ends retrying at once. The timeout
                ' report below runs only if attempts has already reached MaxAttempts.
                Logger.WriteLog(Logger.LogLevel.WARNING, StringTable.Lookup(-1251533917), 30035, 30, mThreadID)
                Exit While
            End Try
            System.Threading.Thread.Sleep(waitSeconds * 1000)
        End While
        ' For example, with MaxAttempts of 2 and two failed passes, attempts becomes 2, the loop
        ' condition fails, and the timeout is logged, raised as an event and sent as a
        ' notification.
        If attempts = DatabaseConnector.MaxAttempts Then
            succeeded = False
            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251539284) & mTimeoutError, 30033, 30, mThreadID)
            AppEnvironment.MainController.LogEvent(Logger.LogLevel.ERROR, mProcess, mTimeoutError & StringTable.Lookup(-1251539320), mThreadID)
            TALLEREX.Notifications.LogNotification(StringTable.Lookup(-1251534040), mThreadID, 0, StringTable.Lookup(-1251534071))
        End If
        Return succeeded
    End Function

    ''' <summary>
    ''' This is the shape of the work taken by both entry points. It is invoked on the caller's
    ''' thread by ExecuteExclusive and ExecuteWithSettingsLock, and on a worker thread by the retry
    ''' loops.
    ''' </summary>
    Friend Delegate Sub WorkDelegate()
End Class
