Imports AdvantageCommonCode

''' <summary>
''' Asks the update server, set by the UpdateCheckAddress setting (this machine unless set), for
''' the latest version on a background thread. The answer is the version number as text; a newer
''' one is announced. No answer means no update, and nothing is shown.
''' </summary>
Friend Module VersionChecking

    Friend Const UpdateCheckAddress As String = "UpdateCheckAddress"
    Private Const LocalUpdateServer As String = "http://localhost/tallerex/version"

    Friend Sub autoCheckForUpdate(ByVal caption As String, ByVal currentVersion As String, ByVal isInitialized As Boolean)
        Dim address As String = Settings.getValue(UpdateCheckAddress)
        If address = String.Empty Then address = LocalUpdateServer
        Dim check As New Threading.Thread(
            Sub()
                Try
                    Dim latest As Version = Nothing
                    Using client As New Net.WebClient
                        If Version.TryParse(client.DownloadString(address).Trim(), latest) AndAlso latest > New Version(currentVersion) Then
                            MessageBox.Show("Version " & latest.ToString() & " is available.", caption, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End Using
                Catch ex As Exception
                    'no answer means no update
                End Try
            End Sub) With {.IsBackground = True}
        check.Start()
    End Sub

End Module
