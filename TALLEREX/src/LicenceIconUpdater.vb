Imports AdvantageCommonCode

''' <summary>
''' Reconciles the program's shortcut icons with the current licence. UpdateIconsForLicence first
''' clears existing references to the program name, then walks the licensed modules and installs one
''' or two icons for each recognised module id, recording each handled id in a list. When the
''' application environment is not yet initialized, that list drives a second pass that uninstalls
''' the icons of every recognised id the licence did not cover. Progress is traced to the given log
''' file, and an unguarded failure ends the run, is logged as an error and may set a tracking flag
''' in Settings.
''' </summary>
Friend Module LicenceIconUpdater

    ''' <summary>
    ''' Takes only the log file path; everything else comes from the licence, the string table and
    ''' AppEnvironment. Each uninstall call in the second pass mirrors an install call in the first,
    ''' argument for argument, so the two passes stay paired by these seven values.
    ''' </summary>
    Friend Sub UpdateIconsForLicence(ByVal logPath As String)
        ' Ids whose icons were installed in this run; later code only tests membership with
        ' Contains, so ids added twice (22 and 129) do no harm.
        Dim opids As New List(Of Licencing.OperationId)

        ' Any exception not caught by an inner Try lands in the outer Catch, which skips every
        ' remaining step, including the removal pass and the closing trace entry.
        Try
            ' Opening trace entry; its closing counterpart is written only when the whole run
            ' finishes without reaching the outer Catch.
            Logger.WriteToFile(logPath, Logger.LogLevel.TRACE, StringTable.Lookup(-1251700847), False)
            ' Program name passed to the reference clean-up below; it is looked up once and used
            ' only there.
            Dim progName As String = StringTable.Lookup(-1251700873)


            ' Only ApplicationException is swallowed here; any other exception from the clean-up
            ' goes to the outer Catch, so no icon is installed or removed in that run.
            Try
                SageIconInstaller.InstallIcon.removeReferencesToProgramName(progName)
            Catch e As ApplicationException
                'do nothing on this error
            End Try

            ' With no licence the loop is skipped and opids stays empty, so if the environment is
            ' not initialized the removal pass uninstalls the icons of all thirteen recognised
            ' ids.
            If Licencing.Licence.getLicence() IsNot Nothing Then

                ' getLicence is called again here rather than reused from the test above; each
                ' module id is matched against a fixed set of integer ids, and unmatched ids are
                ' ignored.
                For Each lm As Licencing.LicencedModule In Licencing.Licence.getLicence().licencedModules
                    Select Case lm.id
                        ' This id gets two icons that differ only in the sixth argument; the
                        ' removal pass below uninstalls both variants.
                        Case 22
                            'if composer icons required, reinsert it
                            SageIconInstaller.InstallIcon.installIcon(StringTable.Lookup(-1251700921), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251700977), StringTable.Lookup(-1251646596))
                            ' installIcon has no guard of its own, so a failure aborts the loop
                            ' and the removal pass; the id is recorded only after the call
                            ' returns.
                            opids.Add(lm.id)


                            'if composer icons required, reinsert it
                            SageIconInstaller.InstallIcon.installIcon(StringTable.Lookup(-1251700921), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251477144), StringTable.Lookup(-1251646596))
                            opids.Add(lm.id)

                        ' Ids 17, 26, 46 and 47 share the sixth argument but differ in the first
                        ' and seventh, so each still installs its own icon.
                        Case 17
                            'if composer icons required, reinsert it
                            SageIconInstaller.InstallIcon.installIcon(StringTable.Lookup(-1251700995), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251701013), StringTable.Lookup(-1251646634))
                            opids.Add(lm.id)

                        ' Ids 38 and 44 share the sixth argument; their first and seventh
                        ' arguments keep the two icons apart.
                        Case 38
                            'if composer icons required, reinsert it
                            SageIconInstaller.InstallIcon.installIcon(StringTable.Lookup(-1251701031), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251701069), StringTable.Lookup(-1251646644))
                            opids.Add(lm.id)

                        Case 16
                            'if composer icons required, reinsert it
                            SageIconInstaller.InstallIcon.installIcon(StringTable.Lookup(-1251701083), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251701097), StringTable.Lookup(-1251646681))
                            opids.Add(lm.id)

                        ' Ids 23 and 25 share the sixth argument but have different first and
                        ' seventh arguments.
                        Case 23
                            'if composer icons required, reinsert it
                            SageIconInstaller.InstallIcon.installIcon(StringTable.Lookup(-1251649227), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251701115), StringTable.Lookup(-1251646703))
                            opids.Add(lm.id)

                        Case 25
                            'if composer icons required, reinsert it
                            SageIconInstaller.InstallIcon.installIcon(StringTable.Lookup(-1251701105), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251701115), StringTable.Lookup(-1251646705))
                            opids.Add(lm.id)

                        Case 26
                            'if composer icons required, reinsert it
                            SageIconInstaller.InstallIcon.installIcon(StringTable.Lookup(-1251701125), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251701013), StringTable.Lookup(-1251646751))
                            opids.Add(lm.id)

                        Case 46
                            'if composer icons required, reinsert it
                            SageIconInstaller.InstallIcon.installIcon(StringTable.Lookup(-1251701164), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251701013), StringTable.Lookup(-1251646760))
                            opids.Add(lm.id)

                        Case 47
                            'if composer icons required, reinsert it
                            SageIconInstaller.InstallIcon.installIcon(StringTable.Lookup(-1251633559), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251701013), StringTable.Lookup(-1251646787))
                            opids.Add(lm.id)

                        Case 44
                            'if composer icons required, reinsert it
                            SageIconInstaller.InstallIcon.installIcon(StringTable.Lookup(-1251701175), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251701069), StringTable.Lookup(-1251646831))
                            opids.Add(lm.id)

                        ' Ids 116 and 117 use the same first argument and differ in the sixth and
                        ' seventh, so their icons are installed and removed independently.
                        Case 116
                            'if composer icons required, reinsert it
                            SageIconInstaller.InstallIcon.installIcon(StringTable.Lookup(-1251701213), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251512628), StringTable.Lookup(-1251646876))
                            opids.Add(lm.id)

                        Case 117
                            'if composer icons required, reinsert it
                            SageIconInstaller.InstallIcon.installIcon(StringTable.Lookup(-1251701213), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251701230), StringTable.Lookup(-1251646895))
                            opids.Add(lm.id)

                        ' Like id 22, this id gets two icons using the same pair of sixth
                        ' arguments, combined with its own first and seventh arguments.
                        Case 129
                            'if composer icons required, reinsert it
                            SageIconInstaller.InstallIcon.installIcon(StringTable.Lookup(-1251701245), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251700977), StringTable.Lookup(-1251646910))
                            opids.Add(lm.id)

                            'if composer icons required, reinsert it
                            SageIconInstaller.InstallIcon.installIcon(StringTable.Lookup(-1251701245), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251477144), StringTable.Lookup(-1251646910))
                            opids.Add(lm.id)

                    End Select

                Next

            End If


            'removes any icons on fall through
            If Not AppEnvironment.IsInitialized Then
                ' Runs only while AppEnvironment.IsInitialized is false. Each recognised id
                ' missing from opids triggers its uninstall. Example: a licence with only modules
                ' 17 and 38 leaves eleven ids, so eleven blocks fire and thirteen uninstall calls
                ' are made, because 22 and 129 each remove two icons.
                If Not opids.Contains(CType(22, Licencing.OperationId)) Then
                    ' Each uninstall has its own Try, so a failure for one icon does not stop the
                    ' rest; unlike the earlier clean-up, every exception type is swallowed.
                    Try
                        SageIconInstaller.InstallIcon.unInstallIcon(StringTable.Lookup(-1251700921), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251700977), StringTable.Lookup(-1251646596))
                    Catch e As Exception
                        'do nothing here
                    End Try

                    ' Second variant for id 22, mirroring the second install call above, guarded
                    ' separately so it still runs if the first removal throws.
                    Try
                        SageIconInstaller.InstallIcon.unInstallIcon(StringTable.Lookup(-1251700921), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251477144), StringTable.Lookup(-1251646596))
                    Catch e As Exception
                        'do nothing here
                    End Try
                End If

                ' CType turns the integer literal into an OperationId, so Contains compares values
                ' of the same type the list holds.
                If Not opids.Contains(CType(17, Licencing.OperationId)) Then
                    Try
                        SageIconInstaller.InstallIcon.unInstallIcon(StringTable.Lookup(-1251700995), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251701013), StringTable.Lookup(-1251646634))
                    Catch e As Exception
                        'do nothing here
                    End Try
                End If

                ' A failure here is swallowed without any note, just as in the other blocks that
                ' follow.
                If Not opids.Contains(CType(38, Licencing.OperationId)) Then
                    Try
                        SageIconInstaller.InstallIcon.unInstallIcon(StringTable.Lookup(-1251701031), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251701069), StringTable.Lookup(-1251646644))
                    Catch e As Exception
                    End Try
                End If

                ' The arguments match those of the id 16 install call exactly; changing one side
                ' without the other would leave that icon behind.
                If Not opids.Contains(CType(16, Licencing.OperationId)) Then
                    Try
                        SageIconInstaller.InstallIcon.unInstallIcon(StringTable.Lookup(-1251701083), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251701097), StringTable.Lookup(-1251646681))
                    Catch e As Exception
                    End Try
                End If

                ' The first argument here differs from the one used for id 25, although the two
                ' ids share the sixth.
                If Not opids.Contains(CType(23, Licencing.OperationId)) Then
                    Try
                        SageIconInstaller.InstallIcon.unInstallIcon(StringTable.Lookup(-1251649227), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251701115), StringTable.Lookup(-1251646703))
                    Catch e As Exception
                    End Try
                End If

                If Not opids.Contains(CType(25, Licencing.OperationId)) Then
                    Try
                        SageIconInstaller.InstallIcon.unInstallIcon(StringTable.Lookup(-1251701105), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251701115), StringTable.Lookup(-1251646705))
                    Catch e As Exception
                    End Try
                End If

                If Not opids.Contains(CType(26, Licencing.OperationId)) Then
                    Try
                        SageIconInstaller.InstallIcon.unInstallIcon(StringTable.Lookup(-1251701125), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251701013), StringTable.Lookup(-1251646751))
                    Catch e As Exception
                    End Try
                End If

                If Not opids.Contains(CType(46, Licencing.OperationId)) Then
                    Try
                        SageIconInstaller.InstallIcon.unInstallIcon(StringTable.Lookup(-1251701164), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251701013), StringTable.Lookup(-1251646760))
                    Catch e As Exception
                    End Try
                End If

                If Not opids.Contains(CType(47, Licencing.OperationId)) Then
                    Try
                        SageIconInstaller.InstallIcon.unInstallIcon(StringTable.Lookup(-1251633559), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251701013), StringTable.Lookup(-1251646787))
                    Catch e As Exception
                    End Try
                End If

                If Not opids.Contains(CType(44, Licencing.OperationId)) Then
                    Try
                        SageIconInstaller.InstallIcon.unInstallIcon(StringTable.Lookup(-1251701175), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251701069), StringTable.Lookup(-1251646831))
                    Catch e As Exception
                    End Try
                End If

                ' Ids 116 and 117 are checked separately, so a licence holding only one of them
                ' removes just the other icon.
                If Not opids.Contains(CType(116, Licencing.OperationId)) Then
                    Try
                        SageIconInstaller.InstallIcon.unInstallIcon(StringTable.Lookup(-1251701213), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251512628), StringTable.Lookup(-1251646876))
                    Catch e As Exception
                    End Try
                End If

                If Not opids.Contains(CType(117, Licencing.OperationId)) Then
                    Try
                        SageIconInstaller.InstallIcon.unInstallIcon(StringTable.Lookup(-1251701213), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251701230), StringTable.Lookup(-1251646895))
                    Catch e As Exception
                    End Try
                End If

                ' Both variants for id 129 are removed in separate Try blocks, so the second
                ' removal still runs if the first throws.
                If Not opids.Contains(CType(129, Licencing.OperationId)) Then
                    Try
                        SageIconInstaller.InstallIcon.unInstallIcon(StringTable.Lookup(-1251701245), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251700977), StringTable.Lookup(-1251646910))
                    Catch e As Exception
                    End Try

                    ' Same sixth argument as the second variant for id 22, paired with id 129's
                    ' own first and seventh arguments.
                    Try
                        SageIconInstaller.InstallIcon.unInstallIcon(StringTable.Lookup(-1251701245), AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251700935), StringTable.Lookup(-1251700975), AppEnvironment.ExecutableFileName, StringTable.Lookup(-1251477144), StringTable.Lookup(-1251646910))
                    Catch e As Exception
                    End Try
                End If

            End If

            ' Reached only when nothing escaped to the outer Catch, so its presence in the log
            ' marks a completed run.
            Logger.WriteToFile(logPath, Logger.LogLevel.TRACE, StringTable.Lookup(-1251701262), False)

        Catch ex As Exception
            ' Only the message is logged, not the stack trace, and the exception is not rethrown,
            ' so the Sub returns normally to its caller after a failure.
            Logger.WriteToFile(logPath, Logger.LogLevel.ERROR, ex.Message, False)


            ' The setting is written only when it currently reads false, and only on this error
            ' path; a successful run leaves it untouched.
            If Not Settings.getBooleanValue(StringTable.Lookup(-1251701285)) Then
                Settings.setValue(StringTable.Lookup(-1251701285), StringTable.Lookup(-1251701331)) ' make sure already tracked is set so we do not duplicate icons for possibly 2 installers running at once.
            End If

        End Try

    End Sub

End Module
