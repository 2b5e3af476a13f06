' Writes timestamped, level-tagged lines to a text file named for the current day, under a folder
' read from settings. WriteLog rebuilds the daily name on every call, stores it in CurrentLogPath
' and passes it to WriteToFile. WriteToFile drops messages below MinimumLevel, writes a header
' block when the file is new, or appends otherwise. Each call opens and closes the file. I/O
' errors are ignored silently, while access denial is shown to the user.
Imports AdvantageCommonCode
Imports AdvantageCommonCode.Licencing

Module Logger

    ''' <summary>
    ''' Declaration order sets severity for the comparison in WriteToFile: TRACE is lowest and NONE
    ''' highest, so setting MinimumLevel to NONE still lets NONE-level messages through.
    ''' </summary>
    Friend Enum LogLevel
        TRACE
        [INFO]
        WARNING
        [ERROR]
        SEVERE
        NONE
    End Enum


    Friend CurrentLogPath As String = String.Empty
    Friend MinimumLevel As LogLevel = LogLevel.TRACE

    Private Function GetLogLevelStr(ByVal eLogLevel As LogLevel)
        Select Case eLogLevel
            Case LogLevel.TRACE : Return "TRACE: "
            Case LogLevel.INFO : Return "INFO: "
            Case LogLevel.WARNING : Return "WARNING: "
            Case LogLevel.ERROR : Return "ERROR: "
            Case LogLevel.SEVERE : Return "SEVERE: "
            ' NONE writes the message with no prefix; Case Else covers integer values outside the
            ' enum.
            Case LogLevel.NONE : Return String.Empty
            Case Else : Return "INFO: "
        End Select
    End Function


    Friend Sub WriteLog(ByVal eLogLevel As LogLevel, ByVal sLogMessage As String, ByVal nLineNo As UShort, ByVal x As Integer, ByVal y As Integer)
        ' The name embeds today's yyyy_MM_dd, so a call after midnight starts a new file and
        ' updates CurrentLogPath.
        CurrentLogPath = BuildLogFileName()
        WriteToFile(CurrentLogPath, eLogLevel, sLogMessage, True)
    End Sub

    Friend Function BuildLogFileName() As String
        Return Settings.getValue("CommentPath") & "\ProductivitySuite\Logs\Productivity_Suite_Log_" & Now.ToString("yyyy_MM_dd") & ".txt"
    End Function


    Friend Sub WriteToFile(ByVal sLogFile As String, ByVal eLogLevel As LogLevel, ByVal sLogMessage As String, ByVal bRegisterLogFile As Boolean)
        ' Nothing aborts the write silently, while an empty string falls back to the same daily
        ' path BuildLogFileName produces.
        If sLogFile Is Nothing Then
            Exit Sub
        ElseIf sLogFile = String.Empty Then
            sLogFile = Settings.getValue("CommentPath") & "\ProductivitySuite\Logs\Productivity_Suite_Log_" & Now.ToString("yyyy_MM_dd") & ".txt"
        End If

        If eLogLevel < MinimumLevel Then Exit Sub

        Dim logStream As IO.StreamWriter = Nothing
        Try
            ' CreateDirectory is needed because File.Create fails when the folder is missing.
            If Not IO.File.Exists(sLogFile) Then
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(sLogFile))
                logStream = New IO.StreamWriter(IO.File.Create(sLogFile))
                logStream.WriteLine("Version Opened: " & DateAndTime.Now.ToString("dd-MMM-yyyy HH:mm:ss"))
                logStream.WriteLine("========================================================================")
                logStream.WriteLine("Version: " & Application.ProductVersion)
                ' Company and user lines are written only when the licence objects exist; the
                ' address is added in angle brackets only if it is non-empty.
                If Not Licence.getLicence() Is Nothing Then logStream.WriteLine("Company: " & Licence.getLicence().company)
                If Not Licence.getUser() Is Nothing Then
                    Dim userLine As String = Licence.getUser().name
                    If Licence.getUser().emailAddress <> String.Empty Then userLine &= " <" & Licence.getUser().emailAddress & ">"
                    logStream.WriteLine("User: " & userLine)
                End If
                logStream.WriteLine("Log Opened: " & DateAndTime.Now.ToString("dd-MMM-yyyy HH:mm:ss"))
                logStream.WriteLine("========================================================================")
                logStream.WriteLine() 'blank line
            Else
                logStream = IO.File.AppendText(sLogFile)
            End If

            If (bRegisterLogFile) Then CommonCodeLoggingUI.registerLogFile(sLogFile)

            ' An entry looks like "dd-MMM-yyyy HH:mm:ss - WARNING: text".
            Dim sLine As String = DateAndTime.Now.ToString("dd-MMM-yyyy HH:mm:ss") & " - "
            logStream.WriteLine(sLine & GetLogLevelStr(eLogLevel) & sLogMessage)
            logStream.Flush()
        Catch exIO As IO.IOException
            ' Swallow I/O errors
        Catch exUnAuth As UnauthorizedAccessException
            MessageBox.Show("Cannot write to log file. " & exUnAuth.Message, "Unauthorised Access", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            ' Runs on success and on every exception, so the file is released before any other
            ' exception type propagates.
            If logStream IsNot Nothing Then
                logStream.Close()
                logStream = Nothing
            End If
        End Try
    End Sub
End Module
