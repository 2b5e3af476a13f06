' Stand-in for the maker's log-file register (not served): the list of log files the Logs
' dialog and log viewer show, kept as a "|"-separated global parameter.
Namespace AdvantageCommonCode

    Public NotInheritable Class CommonCodeLoggingUI

        Public Shared ReadOnly logFiles As New List(Of String)

        Public Shared Sub setupRegisteredLogFileList(saved As String)
            logFiles.Clear()
            For Each file In If(saved, String.Empty).Split("|"c)
                If file <> String.Empty AndAlso Not logFiles.Contains(file) Then logFiles.Add(file)
            Next
        End Sub

        Public Shared Sub registerLogFile(file As String)
            If Not logFiles.Contains(file) Then logFiles.Add(file)
        End Sub

        Public Shared Sub unregisterLogFile(file As String)
            logFiles.Remove(file)
        End Sub

    End Class

End Namespace
