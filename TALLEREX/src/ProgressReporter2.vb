Friend Module ProgressReporter2

    Friend ProgressForm As Form = Nothing
    Friend StatusProgressBar As ProgressBar = Nothing
    Friend StatusLabel As ToolStripStatusLabel = Nothing

    ''' <summary>
    ''' Explicit controls are used only when all three are given. Otherwise the module-level form is
    ''' used, and if it is not set nothing is shown.
    ''' </summary>
    Friend Sub ReportProgress(ByVal c As Integer, ByVal d As String, Optional ByRef e As ProgressBar = Nothing, Optional ByRef m As Label = Nothing, Optional ByVal n As Form = Nothing)
        If Not (e Is Nothing Or m Is Nothing Or n Is Nothing) Then
            e.Value = c
            m.Text = d
            n.Refresh()
        ElseIf Not ProgressForm Is Nothing Then
            StatusProgressBar.Value = c
            StatusLabel.Text = d
            ProgressForm.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' c is only the name shown to the user. A start failure is reported in a message box and not
    ''' rethrown.
    ''' </summary>
    Friend Sub StartProcessOrWarn(ByVal c As String, ByVal d As String, ByVal e As String)
        Try
            Process.Start(d, e)
        Catch ex As Exception
            MessageBox.Show("Unable to run " & c & " due to error - " & ex.Message & vbNewLine & vbNewLine & _
                            "Please report this problem to TALLEREX", "Run " & c, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

End Module
