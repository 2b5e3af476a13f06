''' <summary>
''' Records the installer-options program's warnings on standard error.
''' </summary>
Friend Module DiagnosticLog
    Friend Enum LogLevel
        LogWarning
    End Enum

    Friend Sub WriteEntry(level As LogLevel, message As String)
        Console.Error.WriteLine(level.ToString() & ": " & message)
    End Sub
End Module
