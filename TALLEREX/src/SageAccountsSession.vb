' Opens, checks and closes one shared, late-bound COM session to an accounts data application,
' with credentials and data paths taken from Settings. OpenSession picks the data path and the
' user and password keys, then OpenSessionWithPaths runs these steps in order: PrepareApplication
' creates the COM object, whose ProgID depends on the version byte in a marker file;
' InitialiseAccounts checks the licence and fetches the accounts object; a late-bound call logs
' in; then the merge and product-version checks run. OpenSession sorts the failures: a service
' retries once after deleting its own entry from the queue file, some errors become exclusive-mode
' exceptions, and the rest go through RaiseLoginError, which always throws. All state lives in
' shared fields and the single s_Instance. Primary and secondary logins keep separate accounts
' objects and connected flags but share one application and one workspaces object.
Imports System.IO
Imports System.Threading
Imports AdvantageCommonCode
Imports AdvantageCommonCode.Licencing

''' <summary>
''' Holds the single session with the Sage Accounts data objects and brokers the requests to it.
''' </summary>
Public NotInheritable Class SageAccountsSession

    Friend Shared SessionTimeout As TimeSpan = New TimeSpan(0, 0, 60)
    ''' <summary>
    ''' Queue-entry type codes that IsBlockingQueueType treats as blocking. CheckCompanyLock throws
    ''' an exclusive-mode exception at the first queue record whose type is in this list.
    ''' </summary>
    Private Shared s_BlockingQueueTypes As List(Of Short) = New List(Of Short) From {1, 2, 3, 8, 14, 15, 16, 35, 37, 43, 45, 46, 47, 49, 50, 56, 58}
    ''' <summary>
    ''' Codes that stop blocking once the company version is 26 or higher. Each one is also in the
    ''' list above, so from version 26 the blocking set is 1, 2, 3, 8, 35, 37, 43, 45, 49, 50, 56
    ''' and 58.
    ''' </summary>
    Private Shared s_NonBlockingQueueTypesFromV26 As List(Of Short) = New List(Of Short) From {14, 15, 16, 46, 47}
    Friend Shared PollIntervalMs As Integer = 100
    Friend Shared WarningThresholdSeconds As Integer = 30
    Friend Shared MaxWaitSeconds As Integer = 120
    ''' <summary>
    ''' When set, OpenSession refuses any company version that is not in s_AllowedVersions, so that
    ''' list must be assigned before OpenSession runs in this mode.
    ''' </summary>
    Private Shared s_ExclusiveMode As Boolean
    Private Shared s_AllowedVersions As List(Of Integer)
    ''' <summary>
    ''' Gates ValidateProductVersion. While this is False, the product-version check is skipped
    ''' entirely.
    ''' </summary>
    Private Shared s_Loaded As Boolean
    ''' <summary>
    ''' Despite the name, ValidateProductVersion fails when the product code read from the accounts
    ''' object is NOT in this list, and the error message lists its entries.
    ''' </summary>
    Private Shared s_UnsupportedVersionCodes As List(Of Integer)
    Private m_ProductType As TALLEREX.Constants.AccountFilter
    ''' <summary>
    ''' Holds whatever OpenCompanyPath receives. OpenSessionWithPaths stores the login user name
    ''' here, and OpenSession later passes it to RaiseLoginError as the user name.
    ''' </summary>
    Private Shared s_ActiveLogin As String
    ''' <summary>
    ''' The one session. OpenSession or OpenSessionWithPaths creates it on first use. Many shared
    ''' members dereference it without a check, so one of those two must run first.
    ''' </summary>
    Private Shared s_Instance As SageAccountsSession
    ''' <summary>
    ''' Created by CreateApplicationObject and reused by later logins until ReleaseAccounts sets it
    ''' to Nothing. ValidateLicence also clears it when registration is declined.
    ''' </summary>
    Private m_Application As Object
    ''' <summary>
    ''' Fetched once from the application object. The primary and secondary accounts objects are
    ''' both taken from it.
    ''' </summary>
    Private m_Workspaces As Object
    Private m_Accounts As Object
    Private m_SecondaryAccounts As Object
    ''' <summary>
    ''' PrepareApplication sets the flag for the requested side to False before each login, and
    ''' OpenSessionWithPaths then sets it to the Boolean result of the login call.
    ''' </summary>
    Private m_Connected As Boolean
    Private m_SecondaryConnected As Boolean
    ''' <summary>
    ''' The first byte of the marker file, read in CreateApplicationObject. It stays 0 until that
    ''' runs, and it is not re-read while the application object exists.
    ''' </summary>
    Private m_CompanyVersion As Integer

    ''' <summary>
    ''' Resets the shared switches and clears the login name and the instance. The allowed-version
    ''' and code lists remain Nothing until they are set from outside.
    ''' </summary>
    Shared Sub New()
        SetExclusiveMode(False)
        SetLoaded(False)
        SetCompanyPath(Nothing)
        s_Instance = Nothing
    End Sub

    ''' <summary>
    ''' Starts as the Standard product with no COM objects and both sides disconnected. The version
    ''' is filled in later by CreateApplicationObject.
    ''' </summary>
    Public Sub New()
        SetProductType(TALLEREX.Constants.AccountFilter.Standard)
        m_Application = Nothing
        m_Workspaces = Nothing
        m_Accounts = Nothing
        m_SecondaryAccounts = Nothing
        m_Connected = False
        m_SecondaryConnected = False
        m_CompanyVersion = 0
    End Sub

    Friend Shared Function IsExclusiveMode() As Boolean
        Return s_ExclusiveMode
    End Function

    Friend Shared Sub SetExclusiveMode(ByVal value As Boolean)
        s_ExclusiveMode = value
    End Sub

    Friend Shared Function GetAllowedVersions() As List(Of Integer)
        Return s_AllowedVersions
    End Function

    Friend Shared Sub SetAllowedVersions(ByVal value As List(Of Integer))
        s_AllowedVersions = value
    End Sub

    Friend Shared Function IsLoaded() As Boolean
        Return s_Loaded
    End Function

    Friend Shared Sub SetLoaded(ByVal value As Boolean)
        s_Loaded = value
    End Sub

    Friend Shared Function GetUnsupportedVersionCodes() As List(Of Integer)
        Return s_UnsupportedVersionCodes
    End Function

    Friend Shared Sub SetUnsupportedVersionCodes(ByVal value As List(Of Integer))
        s_UnsupportedVersionCodes = value
    End Sub

    Friend Function GetProductType() As TALLEREX.Constants.AccountFilter
        Return m_ProductType
    End Function

    Friend Sub SetProductType(ByVal value As TALLEREX.Constants.AccountFilter)
        m_ProductType = value
    End Sub

    Private Shared Function GetCompanyPath() As String
        Return s_ActiveLogin
    End Function

    Private Shared Sub SetCompanyPath(ByVal value As String)
        s_ActiveLogin = value
    End Sub

    Friend Shared Sub OpenCompanyPath(ByVal value As String)
        SetCompanyPath(value)
    End Sub

    Friend Shared Function GetActiveCompanyPath() As String
        Return GetCompanyPath()
    End Function

    ''' <summary>
    ''' The secondary argument selects which of the two flags is written. Every other caller in this
    ''' class passes its own secondary argument straight through.
    ''' </summary>
    Private Sub SetConnected(ByVal secondary As Boolean, ByVal value As Boolean)
        If secondary Then
            m_SecondaryConnected = value
            Return
        End If
        m_Connected = value
    End Sub

    Private Function IsConnected(ByVal secondary As Boolean) As Boolean
        Dim connected As Boolean
        If secondary Then
            connected = m_SecondaryConnected
        Else
            connected = m_Connected
        End If
        Return connected
    End Function

    ''' <summary>
    ''' Returns the primary or secondary accounts object only while that side is connected. Passing
    ''' force as True returns the field during setup, before login, even if it is still Nothing.
    ''' With no instance, or when the side is disconnected and force is False, it throws
    ''' ExportException.
    ''' </summary>
    Friend Shared Function GetAccountsObject(ByVal secondary As Boolean, ByVal force As Boolean) As Object
        If secondary Then
            If s_Instance IsNot Nothing AndAlso (s_Instance.m_SecondaryConnected Or force) Then
                Return s_Instance.m_SecondaryAccounts
            End If
        ElseIf s_Instance IsNot Nothing AndAlso (s_Instance.m_Connected Or force) Then
            Return s_Instance.m_Accounts
        End If
        Throw New ExportException(StringTable.Lookup(-1251881072))
    End Function

    Friend Shared Function GetApplicationObject() As Object
        Return s_Instance.m_Application
    End Function

    ''' <summary>
    ''' With an instance, returns the cached version. Without one, it reads the marker byte from the
    ''' company-specific data-path setting, and falls back to the general setting if that lookup
    ''' throws FatalException. ReadFileMarker returns a decimal string, so a marker byte of 26
    ''' yields 26.
    ''' </summary>
    Friend Shared Function GetCompanyVersion() As Integer
        Dim version As Integer
        If s_Instance IsNot Nothing Then
            version = s_Instance.m_CompanyVersion
        Else
            Try
                version = CInt(ReadFileMarker(Settings.getValue(StringTable.Lookup(-1251503794) & CompanyKeySuffix.GetSuffix(AppEnvironment.Company.GetId()))))
            Catch ex As FatalException
                version = CInt(ReadFileMarker(Settings.getValue(StringTable.Lookup(-1251483457))))
            End Try
        End If
        Return version
    End Function

    ''' <summary>
    ''' Versions 22 to 31 get the prefix label followed by the number, so 24 gives the prefix plus
    ''' "24". Version 21, and any version outside 22 to 31, keeps the default label.
    ''' </summary>
    Friend Shared Function GetVersionLabel() As String
        Dim label As String = StringTable.Lookup(-1251881166)
        Dim version As Integer = GetCompanyVersion()
        Select Case version
            Case 21
            Case 22 To 31
                label = StringTable.Lookup(-1251881197) & CStr(version)
        End Select
        Return label
    End Function

    ''' <summary>
    ''' A company id of -1 reads the general key directly. Any other id reads the key with that
    ''' company's suffix, and falls back to the general key on FatalException.
    ''' </summary>
    Friend Shared Function ReadConfiguredCompanyPath() As String
        Dim path As String = Nothing
        Try
            If AppEnvironment.Company.GetId() = -1 Then
                path = Settings.getValue(StringTable.Lookup(-1251483457))
            Else
                path = Settings.getValue(StringTable.Lookup(-1251503794) & CompanyKeySuffix.GetSuffix(AppEnvironment.Company.GetId()))
            End If
        Catch ex As FatalException
            path = Settings.getValue(StringTable.Lookup(-1251483457))
        End Try
        Return path
    End Function

    ''' <summary>
    ''' Reads the same company-suffixed setting that OpenSession uses as the user key for
    ''' CurrentCompany, and on FatalException the setting OpenSession uses as the user key for other
    ''' products.
    ''' </summary>
    Friend Shared Function ReadCompanyFolder() As String
        Dim folder As String = Nothing
        Try
            folder = Settings.getValue(StringTable.Lookup(-1251881230) & CompanyKeySuffix.GetSuffix(AppEnvironment.Company.GetId()))
        Catch ex As FatalException
            folder = Settings.getValue(StringTable.Lookup(-1251485344))
        End Try
        Return folder
    End Function

    ''' <summary>
    ''' Reads the settings that OpenSession uses as the password keys, following the same
    ''' company-suffixed-then-general fallback as ReadCompanyFolder.
    ''' </summary>
    Friend Shared Function ReadCompanyFolderAlternate() As String
        Dim folder As String = Nothing
        Try
            folder = Settings.getValue(StringTable.Lookup(-1251881249) & CompanyKeySuffix.GetSuffix(AppEnvironment.Company.GetId()))
        Catch ex As FatalException
            folder = Settings.getValue(StringTable.Lookup(-1251881288))
        End Try
        Return folder
    End Function

    ''' <summary>
    ''' Chooses the data path and credential keys for the product and caller, then delegates the
    ''' login to OpenSessionWithPaths. Errors other than the rethrown kinds are classified, and at
    ''' most one stale-login retry is made. The method returns normally only when the requested side
    ''' ends up connected, or when the product is Offline.
    ''' </summary>
    Friend Shared Sub OpenSession(ByVal productType As TALLEREX.Constants.AccountFilter, ByVal isService As Boolean, ByVal taskId As Short, ByVal scheduleId As Integer, ByVal secondary As Boolean, ByVal silent As Boolean)
        If s_Instance Is Nothing Then
            s_Instance = New SageAccountsSession()
        End If
        s_Instance.SetProductType(productType)
        Dim dataPath As String = Nothing
        ' A service needs the company-suffixed Boolean setting, or, after settings are reloaded,
        ' the general one. Without either it logs a warning and throws RecoverableException before
        ' any COM work.
        If isService Then
            If Not Settings.getBooleanValue(StringTable.Lookup(-1251881313) & CompanyKeySuffix.GetSuffix(AppEnvironment.Company.GetId())) Then
                Settings.updateSettings(Nothing)
                If Not Settings.getBooleanValue(StringTable.Lookup(-1251881313)) Then
                    Logger.WriteLog(Logger.LogLevel.WARNING, StringTable.Lookup(-1251881371), 4, taskId, scheduleId)
                    Throw New RecoverableException(StringTable.Lookup(-1251881428))
                End If
            End If
            dataPath = Settings.getValue(StringTable.Lookup(-1251503794) & CompanyKeySuffix.GetSuffix(AppEnvironment.Company.GetId()))
        ElseIf productType = TALLEREX.Constants.AccountFilter.CurrentCompany Or productType = TALLEREX.Constants.AccountFilter.AlternateCompany Then
            dataPath = AppEnvironment.Company.GetDataPath()
        Else
            dataPath = Settings.getValue(StringTable.Lookup(-1251483457))
        End If
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251513038), 5, taskId, scheduleId)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251881492) & dataPath, 6, taskId, scheduleId)
        ' Creates the application object here so the company version is known for logging and for
        ' the exclusive-mode check. OpenSessionWithPaths calls this again, and that second call
        ' only clears the connected flag.
        PrepareApplication(dataPath, secondary)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251881512) & CStr(GetCompanyVersion()), 7, taskId, scheduleId)
        ' In exclusive mode, any company version outside the allowed list stops the session before
        ' login.
        If IsExclusiveMode() Then
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251881541), 17031, taskId, scheduleId)
            If Not GetAllowedVersions().Contains(GetCompanyVersion()) Then
                Throw New RecoverableException(StringTable.Lookup(-1251881571) & CStr(GetCompanyVersion()) & StringTable.Lookup(-1251881657))
            End If
        End If
        ' An Offline product skips the login entirely. CreateApplicationObject also skips COM
        ' creation for Offline, so such a session has a version but no application object.
        If s_Instance.GetProductType() <> TALLEREX.Constants.AccountFilter.Offline Then
            Dim userKey As String
            Dim passwordKey As String
            Dim userName As String
            Dim errorReported As Boolean
            Dim staleLoginRemoved As Boolean = False
            ' The loop body runs once. Its only repeat is the single Continue Do after a service
            ' removes its stale queue entry, which staleLoginRemoved limits to one retry.
            Do
                userName = Nothing
                errorReported = False
                Try
                    userKey = Nothing
                    passwordKey = Nothing
                    ' A secondary service login and AlternateCompany use one key pair, and a
                    ' primary service login and CurrentCompany use another. All other products use
                    ' the unsuffixed keys.
                    If isService Then
                        If secondary Then
                            userKey = StringTable.Lookup(-1251881861) & CompanyKeySuffix.GetSuffix(AppEnvironment.Company.GetId())
                            passwordKey = StringTable.Lookup(-1251881913) & CompanyKeySuffix.GetSuffix(AppEnvironment.Company.GetId())
                        Else
                            userKey = StringTable.Lookup(-1251881230) & CompanyKeySuffix.GetSuffix(AppEnvironment.Company.GetId())
                            passwordKey = StringTable.Lookup(-1251881249) & CompanyKeySuffix.GetSuffix(AppEnvironment.Company.GetId())
                        End If
                    ElseIf productType = TALLEREX.Constants.AccountFilter.CurrentCompany Then
                        userKey = StringTable.Lookup(-1251881230) & CompanyKeySuffix.GetSuffix(AppEnvironment.Company.GetId())
                        passwordKey = StringTable.Lookup(-1251881249) & CompanyKeySuffix.GetSuffix(AppEnvironment.Company.GetId())
                    ElseIf productType = TALLEREX.Constants.AccountFilter.AlternateCompany Then
                        userKey = StringTable.Lookup(-1251881861) & CompanyKeySuffix.GetSuffix(AppEnvironment.Company.GetId())
                        passwordKey = StringTable.Lookup(-1251881913) & CompanyKeySuffix.GetSuffix(AppEnvironment.Company.GetId())
                    Else
                        userKey = StringTable.Lookup(-1251485344)
                        passwordKey = StringTable.Lookup(-1251881288)
                    End If
                    userName = Settings.getValue(userKey)
                    Dim password As String = Settings.getValue(passwordKey)
                    OpenSessionWithPaths(productType, dataPath, userName, password, isService, taskId, scheduleId, secondary)
                Catch ex As ThreadAbortException
                    Throw
                Catch ex As MergeOperationException
                    Throw
                Catch ex As RecoverableException
                    Throw
                Catch ex As Exception
                    ' For the two company-specific products, any other exception is rethrown as
                    ' is, with no retry or reporting.
                    If productType = TALLEREX.Constants.AccountFilter.CurrentCompany Or productType = TALLEREX.Constants.AccountFilter.AlternateCompany Then
                        Throw
                    End If
                    ' Settings are reloaded before the message checks and before any retry
                    ' re-reads the credentials.
                    Settings.updateSettings(Nothing)
                    ' Only a service clears its own stale login and retries, once. An interactive
                    ' session with the same error falls through to the checks below.
                    If isService AndAlso Not staleLoginRemoved AndAlso (ex.GetType().ToString() = StringTable.Lookup(-1251881949) And ex.Message = StringTable.Lookup(-1251884035)) Then
                        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251884068) & userName & StringTable.Lookup(-1251884088), 17019, taskId, 0)
                        staleLoginRemoved = True
                        RemoveUserLogin(dataPath, userName, taskId)
                        Continue Do
                    End If
                    ' A matching exception type with either of these two messages becomes an
                    ' exclusive-mode exception, for both services and interactive sessions.
                    If ex.GetType().ToString() = StringTable.Lookup(-1251881949) And (ex.Message = StringTable.Lookup(-1251884166) Or ex.Message = StringTable.Lookup(-1251884227)) Then
                        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251884291), 17020, taskId, 0)
                        Throw New SageAccountsExclusiveModeException()
                    End If
                    ' Any remaining error is logged and handed to RaiseLoginError. That method
                    ' throws on each path shown, so this Catch never reaches Exit Do. A
                    ' RecoverableException from it passes through, and anything else is wrapped
                    ' with its type and message.
                    Logger.WriteLog(Logger.LogLevel.WARNING, StringTable.Lookup(-1251884411) & ex.GetType().ToString() & StringTable.Lookup(-1251484354) & ex.Message & StringTable.Lookup(-1251884418), 17004, taskId, scheduleId)
                    SageDataSync.NoOpPlaceholder(scheduleId, 17004, ex.ToString())
                    Try
                        errorReported = True
                        s_Instance.RaiseLoginError(taskId, GetActiveCompanyPath(), scheduleId)
                    Catch innerEx As RecoverableException
                        Throw
                    Catch innerEx As Exception
                        Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251884623) & innerEx.GetType().ToString() & StringTable.Lookup(-1251484354) & innerEx.Message, 17010, taskId, scheduleId)
                        Throw New RecoverableException(StringTable.Lookup(-1251884623) & innerEx.GetType().ToString() & StringTable.Lookup(-1251484354) & innerEx.Message)
                    End Try
                End Try
                ' Reached only when OpenSessionWithPaths completed without throwing.
                Exit Do
            Loop
            ' A login call that returned False leaves the flag unset without throwing. The error
            ' is then read from the application through RaiseLoginError, its exception is logged
            ' and swallowed, and a generic RecoverableException is thrown instead.
            If s_Instance Is Nothing OrElse Not s_Instance.IsConnected(secondary) Then
                Try
                    If Not errorReported Then
                        If s_Instance Is Nothing Then
                            Throw New RecoverableException(StringTable.Lookup(-1251884750))
                        End If
                        s_Instance.RaiseLoginError(taskId, GetActiveCompanyPath(), scheduleId)
                    End If
                Catch ex As Exception
                    Dim message As String = ex.Message
                    Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251884832) & message, 17030, taskId, scheduleId)
                End Try
                Throw New RecoverableException(StringTable.Lookup(-1251884910))
            End If
            ' GetActiveCompanyPath returns the login name that OpenSessionWithPaths stored.
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251884957) & GetActiveCompanyPath(), 9, taskId, scheduleId)
        End If
    End Sub

    ''' <summary>
    ''' The order matters. PrepareApplication clears the flag and ensures the application object
    ''' exists, InitialiseAccounts checks the licence and fetches the accounts object, and only then
    ''' does the login run. A False login result does not throw here; OpenSession checks the flag
    ''' afterwards.
    ''' </summary>
    Friend Shared Sub OpenSessionWithPaths(ByVal productType As TALLEREX.Constants.AccountFilter, ByVal dataPath As String, ByVal userName As String, ByVal password As String, ByVal isService As Boolean, ByVal taskId As Short, ByVal scheduleId As Integer, ByVal secondary As Boolean)
        If s_Instance Is Nothing Then
            s_Instance = New SageAccountsSession()
        End If
        PrepareApplication(dataPath, secondary)
        InitialiseAccounts(isService, taskId, scheduleId, secondary)
        Dim machineName As String = SageDataSync.GetMachineName(userName)
        OpenCompanyPath(userName)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251884968) & dataPath & StringTable.Lookup(-1251884994) & userName & StringTable.Lookup(-1251574260), 8, taskId, scheduleId)
        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251885022), 17027, taskId, scheduleId)
        GetAccountsObject(secondary, True)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251885051) & userName & StringTable.Lookup(-1251883051) & dataPath, 17001, taskId, scheduleId)
        ' Late-bound property get on the accounts object with the data path, user, password and
        ' machine name. Its result, coerced to Boolean, becomes the connected flag for this side.
        s_Instance.SetConnected(secondary, CBool(CallByName(GetAccountsObject(secondary, True), StringTable.Lookup(-1251883070), CallType.Get, dataPath, userName, password, machineName)))
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251883081) & s_Instance.IsConnected(secondary).ToString() & StringTable.Lookup(-1251883130), 17002, taskId, scheduleId)
        ' Runs after login so that, for a busy merge, CloseSession has a connected accounts object
        ' to release.
        CheckMergeAllowed(productType)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251883168), 17003, taskId, scheduleId)
        Try
            ' The check reads the accounts object without force, so it needs the connection just
            ' made. Any failure inside it is logged in full and replaced by a RecoverableException
            ' with a fixed message.
            ValidateProductVersion(secondary)
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251883216) & ex.ToString(), 17029, taskId, scheduleId)
            Throw New RecoverableException(StringTable.Lookup(-1251883259))
        End Try
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251883334), 17032, taskId, scheduleId)
    End Sub

    ''' <summary>
    ''' The application object is created only once. Later sessions reuse it, together with its
    ''' cached version, until ReleaseAccounts drops it.
    ''' </summary>
    Private Shared Sub PrepareApplication(ByVal dataPath As String, ByVal secondary As Boolean)
        s_Instance.SetConnected(secondary, False)
        If s_Instance.m_Application Is Nothing Then
            s_Instance.CreateApplicationObject(dataPath)
        End If
    End Sub

    ''' <summary>
    ''' The licence check comes first because it can clear m_Application. The workspaces object is
    ''' fetched once, and the accounts object for the requested side is fetched on every call
    ''' through a named member with a fixed argument.
    ''' </summary>
    Private Shared Sub InitialiseAccounts(ByVal isService As Boolean, ByVal taskId As Short, ByVal scheduleId As Integer, ByVal secondary As Boolean)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251883367), 17005, taskId, scheduleId)
        s_Instance.ValidateLicence(isService, taskId, scheduleId)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251883411), 17006, taskId, scheduleId)
        If s_Instance.m_Workspaces Is Nothing Then
            s_Instance.m_Workspaces = CallByName(s_Instance.m_Application, StringTable.Lookup(-1251883451), CallType.Get)
        End If
        If secondary Then
            s_Instance.m_SecondaryAccounts = CallByName(s_Instance.m_Workspaces, StringTable.Lookup(-1251883442), CallType.Get, StringTable.Lookup(-1251883469))
        Else
            s_Instance.m_Accounts = CallByName(s_Instance.m_Workspaces, StringTable.Lookup(-1251883473), CallType.Get, StringTable.Lookup(-1251883504))
        End If
        ' Sets a property on the newly fetched accounts object to False. Force is needed because
        ' the side is not yet connected.
        CallByName(GetAccountsObject(secondary, True), StringTable.Lookup(-1251883520), CallType.Let, False)
        If isService Then
            CallByName(GetAccountsObject(secondary, True), StringTable.Lookup(-1251883520), CallType.Let, False)
        End If
    End Sub

    ''' <summary>
    ''' When the application reports False for the checked property, the stored serial and
    ''' activation key are tried. A service then fails outright, while an interactive caller is
    ''' shown registration, and declining it drops the application object so the next
    ''' PrepareApplication recreates it.
    ''' </summary>
    Private Sub ValidateLicence(ByVal isService As Boolean, ByVal taskId As Short, ByVal scheduleId As Integer)
        Try
            If Not CallByName(m_Application, StringTable.Lookup(-1251883509), CallType.Get) Then
                Logger.WriteLog(Logger.LogLevel.WARNING, StringTable.Lookup(-1251883524), 17021, taskId, scheduleId)
                If Not IsLicenceValid() Then
                    If isService Then
                        Throw New SageLicenceException(StringTable.Lookup(-1251883568))
                    End If
                    If Not UpdateRunner.ShowSdoRegistration() Then
                        m_Application = Nothing
                        Throw New SageLicenceException(StringTable.Lookup(-1251883568))
                    End If
                End If
            End If
        Catch ex As MissingMemberException
            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251883691), 17022, taskId, scheduleId)
            Throw New SageLicenceException(StringTable.Lookup(-1251883741))
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251883846) & ex.ToString(), 17023, taskId, scheduleId)
            Throw New SageLicenceException(StringTable.Lookup(-1251883932))
        End Try
    End Sub

    ''' <summary>
    ''' Applies only to the three merge products. While the helper reports busy, everything is
    ''' released and MergeOperationException is thrown, which OpenSession rethrows unchanged.
    ''' </summary>
    Private Shared Sub CheckMergeAllowed(ByVal productType As TALLEREX.Constants.AccountFilter)
        If (productType = TALLEREX.Constants.AccountFilter.MergeAccounts Or productType = TALLEREX.Constants.AccountFilter.MergeProducts Or productType = TALLEREX.Constants.AccountFilter.MergeTransactions) AndAlso LateBindingHelper.IsBusy() Then
            CloseSession(False, True, False)
            Throw New MergeOperationException()
        End If
    End Sub

    ''' <summary>
    ''' Runs only when loaded. It reads the product code from the connected accounts object, and if
    ''' that code is not in the list, it throws a RecoverableException naming the edition and the
    ''' listed codes.
    ''' </summary>
    Private Shared Sub ValidateProductVersion(ByVal secondary As Boolean)
        If IsLoaded() Then
            Dim message As String
            Dim index As Integer
            Dim versionName As String
            Dim versionList As String
            Dim productVersion As TALLEREX.Constants.ValidationFlags = CType(CInt(CallByName(GetAccountsObject(secondary, False), StringTable.Lookup(-1251884020), CallType.Get)), TALLEREX.Constants.ValidationFlags)
            If Not GetUnsupportedVersionCodes().Contains(CInt(productVersion)) Then
                message = StringTable.Lookup(-1251877903)
                ' Four editions append a name, while Plus, and any code not matched here, leaves
                ' the message prefix alone.
                Select Case productVersion
                    Case TALLEREX.Constants.ValidationFlags.Professional
                        message &= StringTable.Lookup(-1251877941)
                    Case TALLEREX.Constants.ValidationFlags.Standard
                        message &= StringTable.Lookup(-1251877957)
                    Case TALLEREX.Constants.ValidationFlags.Essentials
                        message &= StringTable.Lookup(-1251877969)
                    Case TALLEREX.Constants.ValidationFlags.Accountant
                        message &= StringTable.Lookup(-1251877989)
                    Case TALLEREX.Constants.ValidationFlags.Plus
                End Select
                versionList = String.Empty
                For index = 0 To GetUnsupportedVersionCodes().Count - 1
                    versionName = String.Empty
                    ' Codes 4, 2, 1 and 128 map to names. Code 3, and any code not listed,
                    ' contributes an empty name but still gets separators.
                    Select Case GetUnsupportedVersionCodes()(index)
                        Case 4
                            versionName = StringTable.Lookup(-1251606939)
                        Case 2
                            versionName = StringTable.Lookup(-1251878031)
                        Case 1
                            versionName = StringTable.Lookup(-1251878022)
                        Case 128
                            versionName = StringTable.Lookup(-1251878057)
                        Case 3
                    End Select
                    ' The separators depend on position. For the list {1, 2, 4}, entries 0 and 1
                    ' use the ordinary prefix and separator, and entry 2 uses the final prefix and
                    ' closing text. A single-entry list uses the ordinary prefix with the closing
                    ' text.
                    If index = GetUnsupportedVersionCodes().Count - 1 AndAlso index > 0 Then
                        versionList = versionList & StringTable.Lookup(-1251830027) & versionName & StringTable.Lookup(-1251481268)
                    ElseIf index = GetUnsupportedVersionCodes().Count - 1 Then
                        versionList = versionList & StringTable.Lookup(-1251479249) & versionName & StringTable.Lookup(-1251481268)
                    Else
                        versionList = versionList & StringTable.Lookup(-1251479249) & versionName & StringTable.Lookup(-1251533556)
                    End If
                Next
                message = message & StringTable.Lookup(-1251878078) & versionList
                Throw New RecoverableException(message)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The marker byte is read even for Offline, so the version is always known. The COM object
    ''' itself is created only for other products.
    ''' </summary>
    Private Sub CreateApplicationObject(ByVal dataPath As String)
        Dim progId As String = StringTable.Lookup(-1251878117)
        m_CompanyVersion = CInt(ReadFileMarker(dataPath))
        If s_Instance.GetProductType() <> TALLEREX.Constants.AccountFilter.Offline Then
            Dim version As String = GetCompanyVersion().ToString()
            ' The ProgID is a fixed base with the version number appended, so version 27 gives the
            ' base plus "27". A creation failure clears the application object and throws
            ' BillingException carrying that version.
            progId &= version
            Try
                m_Application = Interaction.CreateObject(progId, String.Empty)
            Catch ex As Exception
                m_Application = Nothing
                Throw New BillingException(StringTable.Lookup(-1251878134) & progId & StringTable.Lookup(-1251878179) & version & StringTable.Lookup(-1251878430) & ex.ToString(), version)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds the file name from the data path and a fixed suffix. A missing file throws at once,
    ''' with no retry.
    ''' </summary>
    Friend Shared Function ReadFileMarker(ByVal dataPath As String) As String
        Dim fileName As String = dataPath & StringTable.Lookup(-1251878460)
        Dim stream As FileStream = Nothing
        Dim buffer(0) As Byte
        If Not File.Exists(fileName) Then
            Throw New RecoverableException(StringTable.Lookup(-1251878473) & fileName & StringTable.Lookup(-1251878537))
        End If
        Dim attempts As Integer = 0
        ' Opening is retried while the file is in use. After 19 failed attempts with a 100 ms
        ' sleep each (about 1.9 seconds), the 20th failure throws. Finally closes the stream on
        ' every attempt.
        Do
            Try
                stream = New FileStream(fileName, FileMode.Open)
                stream.Read(buffer, 0, buffer.Length)
                Exit Do
            Catch ex As Exception
                attempts += 1
                If attempts >= 20 Then
                    Throw New RecoverableException(StringTable.Lookup(-1251878473) & fileName & StringTable.Lookup(-1251878576) & CStr(20) & StringTable.Lookup(-1251878591) & ex.Message)
                End If
                Thread.Sleep(100)
            Finally
                If stream IsNot Nothing Then
                    stream.Close()
                    stream = Nothing
                End If
            End Try
        Loop
        ' Returns the first byte as a decimal string, so byte 0x1A returns "26". An empty file
        ' leaves the buffer at zero and returns "0".
        Return CStr(buffer(0))
    End Function

    ''' <summary>
    ''' Same file and retry rules as ReadFileMarker. With no existence check, a missing file also
    ''' uses all 20 attempts before it throws.
    ''' </summary>
    Friend Shared Function ReadFileHeader(ByVal dataPath As String) As String
        Dim fileName As String = dataPath & StringTable.Lookup(-1251878460)
        Dim stream As FileStream = Nothing
        Dim buffer(59) As Byte
        Dim attempts As Integer = 0
        Do
            Try
                stream = New FileStream(fileName, FileMode.Open)
                ' The first Read consumes up to three bytes that the second Read then overwrites,
                ' so the returned field comes from the up to 60 bytes that follow them.
                stream.Read(buffer, 0, 3)
                stream.Read(buffer, 0, 60)
                Exit Do
            Catch ex As Exception
                attempts += 1
                If attempts >= 20 Then
                    Throw New RecoverableException(StringTable.Lookup(-1251878473) & fileName & StringTable.Lookup(-1251878576) & CStr(20) & StringTable.Lookup(-1251878591) & ex.Message)
                End If
                Thread.Sleep(100)
            Finally
                If stream IsNot Nothing Then
                    stream.Close()
                    stream = Nothing
                End If
            End Try
        Loop
        Return DtaFileHelper.ReadField(buffer, 0, 60).Trim()
    End Function

    ''' <summary>
    ''' Opens the queue file with its fixed record length. If it cannot be read, the method throws
    ''' exclusive-mode, which ends OpenSession's retry. Otherwise it removes the first record whose
    ''' name field, at offset 2 and 32 bytes long, trimmed and with one string removed, equals
    ''' userName.
    ''' </summary>
    Private Shared Sub RemoveUserLogin(ByVal dataPath As String, ByVal userName As String, ByVal taskId As Short)
        Dim index As Integer
        Dim queueFile As DataFile
        Dim records As List(Of Byte())
        Dim blankIndex As Integer
        Dim blank As Byte()
        Dim queuePath As String = dataPath & StringTable.Lookup(-1251878844)
        queueFile = Nothing
        records = Nothing
        Try
            queueFile = New DataFile(queuePath, DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.QUEUE))
            records = queueFile.ReadRecords(-1, -1)
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.WARNING, StringTable.Lookup(-1251878857) & userName & StringTable.Lookup(-1251491372) & ex.Message, 17015, taskId, 0)
            Throw New SageAccountsExclusiveModeException()
        End Try
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251878889), 17016, taskId, 0)
        For index = 0 To records.Count - 1
            Try
                If DtaFileHelper.ReadField(records(index), 2, 32).Trim().Replace(StringTable.Lookup(-1251533177), String.Empty) = userName Then
                    ' A lone record is overwritten with 0xFF bytes instead of being deleted, so
                    ' the file keeps one record. Record numbers passed to DataFile are 1-based,
                    ' hence index + 1.
                    If records.Count = 1 Then
                        blank = New Byte(DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.QUEUE) - 1) {}
                        For blankIndex = 0 To DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.QUEUE) - 1
                            blank(blankIndex) = 255
                        Next
                        queueFile.WriteRecord(blank, index + 1, DataFile.WriteMode.Overwrite)
                    Else
                        queueFile.DeleteRecord(index + 1)
                    End If
                    Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251876871) & userName, 17017, taskId, 0)
                    Exit For
                End If
            Catch ex As Exception
                Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251878857) & userName & StringTable.Lookup(-1251491372) & ex.ToString(), 17018, taskId, 0)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Reads every queue record and throws exclusive-mode at the first record whose entry-type byte
    ''' is blocking. A file that cannot be read, or a record that fails to read, also throws
    ''' exclusive-mode.
    ''' </summary>
    Friend Shared Sub CheckCompanyLock(ByVal dataPath As String, ByVal taskId As Short)
        Dim index As Integer
        Dim records As List(Of Byte())
        Dim queuePath As String = dataPath & StringTable.Lookup(-1251878844)
        records = Nothing
        Try
            Dim queueFile As New DataFile(queuePath, DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.QUEUE))
            records = queueFile.ReadRecords(-1, -1)
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.WARNING, StringTable.Lookup(-1251876906) & ex.Message, 17024, taskId, 0)
            Throw New SageAccountsExclusiveModeException()
        End Try
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251876965), 17025, taskId, 0)
        For index = 0 To records.Count - 1
            Try
                If IsBlockingQueueType(records(index)(DtaFileHelper.GetFieldOffset(DtaFileHelper.RecordField.QueueEntryType))) Then
                    Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251877051), 17027, taskId, 0)
                    Throw New SageAccountsExclusiveModeException()
                End If
            Catch ex As Exception
                Logger.WriteLog(Logger.LogLevel.WARNING, StringTable.Lookup(-1251876906) & ex.ToString(), 17026, taskId, 0)
                Throw New SageAccountsExclusiveModeException()
            End Try
        Next
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251877112), 17028, taskId, 0)
    End Sub

    ''' <summary>
    ''' Type 14 blocks at version 25 but not at 26 or later, while type 1 blocks at any version. The
    ''' version comes from GetCompanyVersion, which reads the marker file when there is no instance.
    ''' </summary>
    Private Shared Function IsBlockingQueueType(ByVal queueType As Short) As Boolean
        Dim blocking As Boolean = s_BlockingQueueTypes.Contains(queueType)
        If blocking AndAlso GetCompanyVersion() >= 26 AndAlso s_NonBlockingQueueTypesFromV26.Contains(queueType) Then
            blocking = False
        End If
        Return blocking
    End Function

    ''' <summary>
    ''' Looks up the serial number and activation key stored for the current company version, then
    ''' checks them against the application object.
    ''' </summary>
    Friend Shared Function IsLicenceValid() As Boolean
        Dim version As String = CStr(GetCompanyVersion())
        Dim serialNumber As String = Licence.getSerialNumber(CInt(version))
        Dim activationKey As String = Licence.getActivationKey(CInt(version))
        Return CheckLicence(serialNumber, activationKey)
    End Function

    ''' <summary>
    ''' Late-bound call on the application object with the serial, key, two fixed strings and 11. It
    ''' needs s_Instance and its application object to exist.
    ''' </summary>
    Friend Shared Function CheckLicence(ByVal serialNumber As String, ByVal activationKey As String) As Boolean
        Return CBool(CallByName(s_Instance.m_Application, StringTable.Lookup(-1251877163), CallType.Get, serialNumber, activationKey, StringTable.Lookup(-1251645357), StringTable.Lookup(-1251877154), 11))
    End Function

    ''' <summary>
    ''' The version is read before anything is released, so the retry-dialog check still sees it.
    ''' The accounts object is released only if that side is connected, and releaseAll passes
    ''' through to ReleaseAccounts as its releaseApplication flag.
    ''' </summary>
    Friend Shared Sub CloseSession(ByVal secondary As Boolean, ByVal releaseAll As Boolean, ByVal showRetry As Boolean)
        Dim version As Integer = GetCompanyVersion()
        If s_Instance IsNot Nothing AndAlso s_Instance.IsConnected(secondary) Then
            s_Instance.ReleaseAccounts(releaseAll, secondary)
        End If
        If releaseAll Then
            CommonUtilities.ReleaseComObject(s_Instance)
            CommonUtilities.CollectGarbage()
        End If
        ' The retry dialog appears only when requested and only for company version 21 or later.
        If showRetry AndAlso version >= 21 Then
            SageDataSync.ShowRetryDialog()
        End If
    End Sub

    ''' <summary>
    ''' Called only for a connected side, because GetAccountsObject without force would otherwise
    ''' throw. An error from the closing call is ignored so the COM release still happens.
    ''' </summary>
    Private Sub ReleaseAccounts(ByVal releaseApplication As Boolean, ByVal secondary As Boolean)
        If GetAccountsObject(secondary, False) IsNot Nothing Then
            Try
                CallByName(GetAccountsObject(secondary, False), StringTable.Lookup(-1251877199), CallType.Method)
            Catch ex As Exception
            End Try
            CommonUtilities.ReleaseComObject(GetAccountsObject(secondary, False))
        End If
        ' Releasing the application also sets its field to Nothing, so the next PrepareApplication
        ' creates a new object and re-reads the version.
        If releaseApplication Then
            CommonUtilities.ReleaseComObject(m_Workspaces)
            CommonUtilities.ReleaseComObject(m_Application)
            m_Application = Nothing
        End If
        CommonUtilities.CollectGarbage()
    End Sub

    ''' <summary>
    ''' Each step swallows RecoverableException, so the lists are reset even when closing the
    ''' session fails.
    ''' </summary>
    Friend Shared Sub ResetSession()
        Try
            CloseSession(False, True, False)
        Catch ex As RecoverableException
        End Try
        Try
            CustomErrors.AccountsLists.Reset()
        Catch ex As RecoverableException
        End Try
    End Sub

    ''' <summary>
    ''' Requires s_Instance to exist, because the instance method is called on it directly.
    ''' </summary>
    Friend Shared Sub ReportSessionError(ByVal taskId As Short, ByVal userName As String, ByVal scheduleId As Integer)
        s_Instance.RaiseLoginError(taskId, userName, scheduleId)
    End Sub

    ''' <summary>
    ''' Always throws. The first three branches cover a missing instance, a missing application
    ''' object, and a missing error object on the application. Otherwise the numeric error code
    ''' chooses the outcome: 23 means already logged in (named with userName), 24 means exclusive
    ''' mode, 26 gives a fixed message, and 22, 25 or 31 build a message from values read off the
    ''' application.
    ''' </summary>
    Private Sub RaiseLoginError(ByVal taskId As Short, ByVal userName As String, ByVal scheduleId As Integer)
        Dim message As String
        If s_Instance Is Nothing Then
            message = StringTable.Lookup(-1251884750)
        ElseIf s_Instance.m_Application Is Nothing Then
            message = StringTable.Lookup(-1251877190)
        ElseIf CallByName(s_Instance.m_Application, StringTable.Lookup(-1251877306), CallType.Get) Is Nothing Then
            message = StringTable.Lookup(-1251877301)
        Else
            Dim errorCode As Object = CallByName(CallByName(s_Instance.m_Application, StringTable.Lookup(-1251877415), CallType.Get), StringTable.Lookup(-1251877438), CallType.Get)
            If errorCode = 23 Then
                Throw New SageAccountsAlreadyLoggedInException(StringTable.Lookup(-1251877449) & userName & StringTable.Lookup(-1251877605))
            End If
            If errorCode = 24 Then
                Throw New SageAccountsExclusiveModeException()
            End If
            If errorCode = 26 Then
                message = StringTable.Lookup(-1251877724)
            ElseIf errorCode = 31 OrElse errorCode = 22 OrElse errorCode = 25 Then
                message = CStr(StringTable.Lookup(-1251880059) & CallByName(CallByName(s_Instance.m_Application, StringTable.Lookup(-1251880109), CallType.Get), StringTable.Lookup(-1251702526), CallType.Get) & StringTable.Lookup(-1251533523) & CallByName(CallByName(s_Instance.m_Application, StringTable.Lookup(-1251880124), CallType.Get), StringTable.Lookup(-1251877438), CallType.Get) & StringTable.Lookup(-1251489823) & ControlChars.Lf & ControlChars.Lf & StringTable.Lookup(-1251880119) & StringTable.Lookup(-1251643447) & StringTable.Lookup(-1251880208))
            Else
                ' Any other code is put into a message, with the application's detail text
                ' appended when it is not empty.
                message = CStr(StringTable.Lookup(-1251880214) & CallByName(CallByName(s_Instance.m_Application, StringTable.Lookup(-1251880416), CallType.Get), StringTable.Lookup(-1251877438), CallType.Get) & StringTable.Lookup(-1251481268))
                Dim detail As String = CStr(CallByName(CallByName(m_Application, StringTable.Lookup(-1251880427), CallType.Get), StringTable.Lookup(-1251702526), CallType.Get))
                If detail <> String.Empty Then
                    message = message & StringTable.Lookup(-1251880418) & detail
                End If
            End If
        End If
        ' Every message-producing branch ends here, so the message is logged as a warning before
        ' the RecoverableException is thrown.
        Logger.WriteLog(Logger.LogLevel.WARNING, message, 17033, taskId, scheduleId)
        Throw New RecoverableException(message)
    End Sub

End Class
