''' <summary>
''' Shows progress either on controls the caller passes or on the shared status bar held in this
''' module's fields, and starts external programs, reporting a failed start in a message box instead
''' of throwing it.
''' </summary>
Friend Module ProgressReporter

    ''' <summary>
    ''' When set, StatusProgressBar and StatusLabel must be set too, since ReportProgress then uses
    ''' them unchecked.
    ''' </summary>
    Friend ProgressForm As Form = Nothing
    Friend StatusProgressBar As ProgressBar = Nothing
    Friend StatusLabel As ToolStripStatusLabel = Nothing

    Friend Sub ReportProgress(ByVal percent As Integer, ByVal message As String, Optional ByRef progressBar As ProgressBar = Nothing, Optional ByRef label As Label = Nothing, Optional ByVal form As Form = Nothing)
        ' The caller's controls are used only when all three are given; otherwise the shared
        ' fields are used, and nothing happens if ProgressForm is Nothing.
        If Not (progressBar Is Nothing Or label Is Nothing Or form Is Nothing) Then
            ' A percent outside the bar's Minimum to Maximum range throws.
            progressBar.Value = percent
            label.Text = message
            form.Refresh()
        ElseIf Not ProgressForm Is Nothing Then
            StatusProgressBar.Value = percent
            StatusLabel.Text = message
            ProgressForm.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' displayName is only the name shown to the user. A start failure is reported in a message box and not
    ''' rethrown.
    ''' </summary>
    Friend Sub StartProcessOrWarn(ByVal displayName As String, ByVal fileName As String, ByVal arguments As String)
        ' The process is started without waiting for it to finish.
        Try
            Process.Start(fileName, arguments)
        Catch ex As Exception
            MessageBox.Show("Unable to run " & displayName & " due to error - " & ex.Message & vbNewLine & vbNewLine & _
                            "Please report this problem to TALLEREX", "Run " & displayName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

End Module
