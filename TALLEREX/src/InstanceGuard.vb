''' <summary>
''' Keeps a single running instance with a named mutex built from the assembly GUID plus the program
''' name.
''' </summary>
Friend NotInheritable Class InstanceGuard
    ''' <summary>
    ''' The GUID identifier for the application.
    ''' </summary>
    Private Shared mstrGUID As String = Nothing

#Region "Public Methods"


    ''' <summary>
    ''' The key is computed once and then cached. The assembly must carry a GuidAttribute, otherwise
    ''' the (0) index throws. pMethod is used only for logging.
    ''' </summary>
    Friend Shared Function GetInstanceKey(ByVal pMethod As Integer) As String
        ' First time in we can load the GUID from the Assembly.
        If mstrGUID Is Nothing Then

            mstrGUID = CType(Reflection.Assembly.GetExecutingAssembly().GetCustomAttributes(GetType(System.Runtime.InteropServices.GuidAttribute), True)(0), System.Runtime.InteropServices.GuidAttribute).Value

            ' Add some non-unique information to avoid coincidental matches with other applications.
            mstrGUID += CompanyKeySuffix.GetLettersOnly(AppEnvironment.Company.GetProgramName())

            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251923582) & mstrGUID, 56000, 56, pMethod)

        End If

        ' Return the cached GUID.
        Return mstrGUID

    End Function


    '''<summary>
    ''' Creates a named mutex so we only load a single instance of the app.
    '''</summary>
    ''' <returns>This function returns the mutex required to prevent reentry.</returns>
    Friend Shared Function AcquireInstanceMutex(ByVal pMethod As Integer) As Threading.Mutex

        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251923608), 56001, 56, pMethod)

        Dim pIOException As System.IO.IOException
        Dim pAbMutex As System.Threading.AbandonedMutexException
        Dim pMutex As System.Threading.Mutex
        Dim pGUID As String
        Dim pMutexName As String

        pGUID = GetInstanceKey(pMethod)

        ' An empty key would give every program the same mutex name, so it is treated as fatal.
        If pGUID = String.Empty Then
            Throw New AdvantageCommonCode.FatalException(StringTable.Lookup(-1251880623))
        End If

        pMutexName = StringTable.Lookup(-1251880688) & pGUID

        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251880698) & pMutexName, 56002, 56, pMethod)

        pMutex = Nothing

        Try
            ' Created without initial ownership; ownership is taken by the wait below.
            pMutex = New Threading.Mutex(False, pMutexName)
        Catch pIOException
            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251880731) + pIOException.ToString, 56003, 56, pMethod)
            Throw New AdvantageCommonCode.FatalException(StringTable.Lookup(-1251880764))
        End Try

        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251880802), 56004, 56, pMethod)

        ' Now get the mutex.
        Try
            Const maxMutexTries As Integer = 5

            ' Waits one time, up to 5000 ms, and treats a timeout as another instance running.
            If Not pMutex.WaitOne(5000, False) Then
                pMutex.Close()
                Throw New AdvantageCommonCode.FatalException(StringTable.Lookup(-1251923650) & CStr(maxMutexTries) & StringTable.Lookup(-1251880907))
            End If
        Catch pAbMutex

            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251880902) & pAbMutex.Message & pAbMutex.StackTrace, 0, 0, 0)

        End Try

        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251880934), 56005, 56, pMethod)

        ' Now force a garbage collection to avoid leaks.
        GC.Collect()

        Return pMutex

    End Function

#End Region


End Class
