' Runs one named action and brackets it with log lines. It first makes sure the configured
' software folder exists, then dispatches on the option string, and shows any failure other than
' RecoverableException in a message box. Only "BACKGROUND" is handled; it opens the background
' thread status dialog.
Imports AdvantageCommonCode

Friend Module ImportRunner

#Region "Subs"

    Friend Sub RunImport(ByVal [option] As String)

        Logger.WriteLog(Logger.LogLevel.NONE, "Beginning Action", 0, 0, 0)

        Logger.WriteLog(Logger.LogLevel.INFO, "Performing action """ & [option] & """ at " & Now.ToString("yyyy-MM-dd hh.mm.ss"), 0, 0, 0)

        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)

        'Check/create the software directory
        Try

            ' If creating the folder raises an IOException, a message is shown and the run ends
            ' before the dispatch and the closing log lines.
            If (Not System.IO.Directory.Exists(Settings.getValue("SoftwarePath"))) Then
                System.IO.Directory.CreateDirectory(Settings.getValue("SoftwarePath"))
            End If

        Catch ioEx As System.IO.IOException
            MessageBox.Show("An Exception occured trying to create the folder, " & Settings.getValue("SoftwarePath") & ".  Please specify a proper value for this directory and try again.", "Error!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

        Try
            ' Any other option matches no case, so only the log lines are written.
            Select Case ([option])

                Case "BACKGROUND"
                    BackgroundFileImporter.ShowThreadStatus()

            End Select

        Catch rex As RecoverableException

            'For now just skip over this then

        Catch icEx As InvalidCastException

            MessageBox.Show("An InvalidCastException occured: " & icEx.Message)

        Catch ex As Exception

            MessageBox.Show("A general Exception occured: " & ex.Message)

        End Try

        ' These closing lines are still reached when the action throws, because the catch blocks
        ' above handle every exception type.
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)

        Logger.WriteLog(Logger.LogLevel.INFO, "Performing action """ & [option] & """ at " & Now.ToString("yyyy-MM-dd hh.mm.ss"), 0, 0, 0)

        Logger.WriteLog(Logger.LogLevel.NONE, "Beginning Action", 0, 0, 0)

        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)

    End Sub

#End Region

End Module
