' Hands out a named Windows mutex that callers hold to serialize work across processes and logon
' sessions. GetMutexName lazily fills two shared names, a primary one and one with a "system"
' suffix. AcquireMutex picks one of them, prefixes it with the Global namespace, opens or creates
' the mutex and blocks up to 30 seconds to own it. The caller receives the owned mutex and must
' release and close it.
Imports System.Threading
Imports AdvantageCommonCode

Friend NotInheritable Class MutexFactory
    ''' <summary>
    ''' Set on the first GetMutexName call and reused afterwards; Nothing means the names have not
    ''' been built yet.
    ''' </summary>
    Private Shared primaryMutexObjectName As String = Nothing
    Private Shared systemMutexObjectName As String = Nothing

    ''' <summary>
    ''' Returns the system name when systemSingleton is True, else the primary name; writeMode and
    ''' threadId only route the trace lines written on first initialization.
    ''' </summary>
    Friend Shared Function GetMutexName(ByVal writeMode As Integer, ByVal threadId As Integer, ByVal systemSingleton As Boolean) As String
        'New System-wide Singleton Mutex
        If primaryMutexObjectName Is Nothing Then
            primaryMutexObjectName = "ProductivitySuite"
            systemMutexObjectName = primaryMutexObjectName & "system"
            Logger.WriteLog(Logger.LogLevel.TRACE, "Using Mutex BaseName: " & primaryMutexObjectName, 3, writeMode, threadId)
            Logger.WriteLog(Logger.LogLevel.TRACE, "Using Mutex BaseName: " & systemMutexObjectName, 3, writeMode, threadId)
        End If

        If systemSingleton Then
            Return systemMutexObjectName
        Else
            Return primaryMutexObjectName
        End If
    End Function

    ''' <summary>
    ''' Returns a mutex already owned by the calling thread; an IOException during creation becomes
    ''' FatalException, and a timeout becomes MutexNotObtainedException.
    ''' </summary>
    Friend Shared Function AcquireMutex(ByVal writeMode As Short, ByVal threadId As Integer, ByVal systemSingleton As Boolean) As Mutex
        Logger.WriteLog(Logger.LogLevel.TRACE, "Attempting to create Mutex", 3, writeMode, threadId)
        Dim primaryMutexObjectName As String = GetMutexName(writeMode, threadId, systemSingleton)
        If primaryMutexObjectName = String.Empty Then
            Throw New FatalException("BaseMutexObjectName was not initialized")
        Else
            ' The Global prefix places the name in the machine-wide kernel namespace, so processes
            ' in different sessions share one mutex, e.g. Global\ProductivitySuitesystem for the
            ' system singleton.
            Const fullLogonMutexName As String = "Global\"
            Dim mutexObjectName = fullLogonMutexName & primaryMutexObjectName
            Logger.WriteLog(Logger.LogLevel.TRACE, "Using Mutex Global Name: " & mutexObjectName, 17011, writeMode, threadId)
            Dim newMutex As Mutex = Nothing

            Try
                ' Created without initial ownership; if another process already made this name,
                ' the same mutex is opened, and ownership comes only from WaitOne below.
                newMutex = New Mutex(False, mutexObjectName)
            Catch ex As System.IO.IOException
                Logger.WriteLog(Logger.LogLevel.ERROR, "IO Error obtaining mutex: " + ex.ToString, 17014, writeMode, threadId)
                Throw New FatalException("Could not create Mutex")
            End Try

            Logger.WriteLog(Logger.LogLevel.TRACE, "Calling Mutex.WaitOne", 17012, writeMode, threadId)
            Try
                ' Waits at most 30000 ms; on False the handle is closed before throwing so it is
                ' not left open.
                If Not newMutex.WaitOne(30000, False) Then
                    newMutex.Close()
                    Throw New MutexNotObtainedException("Error timeout (" & 30 & "s) encountered waiting for a backup Mutex for read-only")
                End If
            Catch ex As AbandonedMutexException
                ' An abandoned mutex still hands ownership to this thread, so the exception is
                ' only logged and the mutex is returned as owned.
                Logger.WriteLog(Logger.LogLevel.ERROR, "Debugging" & ex.Message & ex.StackTrace, 0, 0, 0)
            End Try

            Logger.WriteLog(Logger.LogLevel.TRACE, "Mutex.WaitOne responded", 17013, writeMode, threadId)
            System.GC.Collect()

            Return newMutex
        End If

    End Function
End Class
