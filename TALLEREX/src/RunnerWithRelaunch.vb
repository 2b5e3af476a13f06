' Calls Initialize repeatedly until IsLoaded becomes true, then starts FullPath. After each
' failure the user chooses whether to retry, give up or skip the launch.
Imports AdvantageCommonCode

Friend NotInheritable Class RunnerWithRelaunch
    Inherits ResourceFile

    Private Sub New()
    End Sub

    Protected Friend Sub New(ByVal data As Byte())
        MyBase.New(data)
    End Sub

    Friend Sub RunAndRelaunch()
        While Not IsLoaded
            Try
                Initialize()
            Catch ex As Exception
                ' Abort throws RecoverableException; Ignore returns without launching; Retry
                ' continues the loop.
                Dim result As DialogResult = MessageBox.Show("" & ex.Message & "", "", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Question)
                If result = DialogResult.Abort Then
                    Throw New RecoverableException()
                End If
                If result = DialogResult.Ignore Then
                    Return
                End If
            End Try
        End While
        Process.Start(FullPath)
    End Sub
End Class
