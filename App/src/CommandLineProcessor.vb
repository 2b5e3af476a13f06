''' <summary>
''' Reads the program's /Name=value command-line arguments, keeps the seven options it recognizes,
''' and writes a settings entry only when all seven are present. ProcessCommandLine collects the
''' options and passes them to AddSettingsEntry. AddSettingsEntry joins the values into one
''' pipe-separated line and stores it, through EntryFileEditor.UpsertEntry, in the InstallOptions
''' section of an .reg text file under the common application data folder. RemoveSettingsEntry and
''' RemoveLegacyEntry reach the same file and section through EntryFileEditor's removal routines.
''' Missing options, unknown options and any exception in ProcessCommandLine are logged as warnings
''' through DiagnosticLog and are never raised, so a bad command line writes nothing.
''' </summary>
Public Module CommandLineProcessor

    ''' <summary>
    ''' Checked only against the value of /Associations; the check is an exact, case-sensitive
    ''' match, so /Associations=/Options is accepted while /Associations=/options is logged as
    ''' invalid and leaves the option unset.
    ''' </summary>
    Private allowedOptionCodes As String() = {"/Register", "/Silent", "/Types", "/Packages", "/ChangeLogs",
                                              "/Mozilla", "/AutoFillProfile", "/EmailProfile", "/ToolBarIcon",
                                              "/Associations", "/Options", String.Empty}

    Friend Sub ProcessCommandLine()
        Try
            Dim parameter As String
            Dim ValueParam As String

            ' Each option has a value slot and a separate seen flag, because a value may be empty
            ' and so cannot signal presence by itself; a repeated option overwrites its earlier
            ' value.
            Dim RegisterParamValue As String = String.Empty
            Dim SilentParamValue As String = String.Empty
            Dim TypeParamValue As String = String.Empty
            Dim PackageParamValue As String = String.Empty
            Dim ChangeLogParamValue As String = String.Empty
            Dim MozillaParamValue As String = String.Empty
            Dim AssociationParamValue As String = String.Empty

            Dim RegisterParam As Boolean = False
            Dim SilentParam As Boolean = False
            Dim TypeParam As Boolean = False
            Dim PackageParam As Boolean = False
            Dim ChangeLogParam As Boolean = False
            Dim MozillaParam As Boolean = False
            Dim AssociationParam As Boolean = False

            'Read and load all the parameters to the respective variables.
            For Each argument As String In My.Application.CommandLineArgs
                ' The name is everything before the first equals sign; for /Types=a=b the name is
                ' /Types, and because Substring starts one past the name, the value keeps the
                ' later equals sign as a=b.
                parameter = argument.Split("="c)(0)
                ' An argument with no equals sign makes Substring start past the end of the string
                ' and throw, which the outer Catch logs; all remaining arguments are then skipped
                ' and nothing is written.
                ValueParam = argument.Substring(parameter.Length + 1)
                ' Names match case-insensitively through ToLower, but values are kept exactly as
                ' typed.
                Select Case parameter.ToLower()
                    Case "/register"
                        RegisterParamValue = ValueParam
                        RegisterParam = True
                    Case "/silent"
                        SilentParamValue = ValueParam
                        SilentParam = True
                    Case "/types"
                        TypeParamValue = ValueParam
                        TypeParam = True
                    Case "/packages"
                        PackageParamValue = ValueParam
                        PackageParam = True
                    Case "/changelogs"
                        ChangeLogParamValue = ValueParam
                        ChangeLogParam = True
                    Case "/mozilla"
                        MozillaParamValue = ValueParam
                        MozillaParam = True
                    Case "/associations"
                        If allowedOptionCodes.Contains(ValueParam) Then
                            AssociationParamValue = ValueParam
                            AssociationParam = True
                        Else
                            DiagnosticLog.WriteEntry(DiagnosticLog.LogLevel.LogWarning, "Invalid Command Line: " & ValueParam & " passed; please refer to the valid command line options: " & String.Join(", ", allowedOptionCodes))
                        End If
                    ' Unmatched names, including /AutoFillProfile, /EmailProfile, /ToolBarIcon and
                    ' /Options, which appear in allowedOptionCodes but have no case here, are only
                    ' logged.
                    Case Else
                        DiagnosticLog.WriteEntry(DiagnosticLog.LogLevel.LogWarning, "Invalid Command Line option: " & parameter & " passed.")
                End Select
            Next

            ' Each absent option gets its own warning, so one run can log several of them before
            ' deciding not to write.
            If Not RegisterParam Then
                DiagnosticLog.WriteEntry(DiagnosticLog.LogLevel.LogWarning, "No Register option command line value was passed.")
            End If
            If Not SilentParam Then
                DiagnosticLog.WriteEntry(DiagnosticLog.LogLevel.LogWarning, "No Silent option command line value was passed.")
            End If
            If Not TypeParam Then
                DiagnosticLog.WriteEntry(DiagnosticLog.LogLevel.LogWarning, "No Types option command line value was passed.")
            End If
            If Not PackageParam Then
                DiagnosticLog.WriteEntry(DiagnosticLog.LogLevel.LogWarning, "No Packages option command line value was passed.")
            End If
            If Not ChangeLogParam Then
                DiagnosticLog.WriteEntry(DiagnosticLog.LogLevel.LogWarning, "No ChangeLogs option command line value was passed.")
            End If
            If Not MozillaParam Then
                DiagnosticLog.WriteEntry(DiagnosticLog.LogLevel.LogWarning, "No Mozilla option command line value was passed.")
            End If
            If Not AssociationParam Then
                DiagnosticLog.WriteEntry(DiagnosticLog.LogLevel.LogWarning, "No Association option command line value was passed.")
            End If
            'If All the Parameter Set Call the Helper Function
            If RegisterParam _
                And SilentParam _
                And TypeParam _
                And PackageParam _
                And ChangeLogParam _
                And MozillaParam _
                And AssociationParam Then
                ' Reached only when all seven flags are set; the arguments follow
                ' AddSettingsEntry's parameter order, which differs from the order in which that
                ' method joins them.
                AddSettingsEntry(SilentParamValue, TypeParamValue, PackageParamValue, ChangeLogParamValue, MozillaParamValue, AssociationParamValue, RegisterParamValue)

            End If
        Catch ex As Exception
            ' Any failure, including a missing or unreadable options file reported from
            ' EntryFileEditor, becomes one warning carrying only the exception message.
            DiagnosticLog.WriteEntry(DiagnosticLog.LogLevel.LogWarning, "ProcessCommandLine: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Joins the values in the order
    ''' Silent|Types|Packages|Mozilla|Register|Associations|ChangeLogs; for silent 1, types A,
    ''' packages P, mozilla M, register R, associations /Options and changelogs C, the stored value
    ''' is 1|A|P|M|R|/Options|C.
    ''' </summary>
    Friend Sub AddSettingsEntry(ByVal pSilentValue As String, ByVal pTypeValue As String, ByVal pPackageValue As String,
                                ByVal pChangeLogValue As String, ByVal pMozillaValue As String,
                                ByVal pAssociationValue As String, ByVal RegisterValue As String)
        ' The path names a text file that is edited line by line, not the live registry.
        Dim registryKeyPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\IconInstaller\InstallOptions.reg"
        Dim registrySubKeyPath As String = "SOFTWARE\IconInstaller\InstallOptions"
        Dim registryValueName As String = String.Empty
        Dim registryValue As String = pSilentValue _
            + "|" + pTypeValue _
            + "|" + pPackageValue _
            + "|" + pMozillaValue _
            + "|" + RegisterValue _
            + "|" + pAssociationValue _
            + "|" + pChangeLogValue

        ' With clearSubKey True, UpsertEntry gives the entry name a number and skips the write
        ' when an identical value already sits in the section, so repeated runs with the same
        ' options add no duplicate line.
        EntryFileEditor.UpsertEntry(registryKeyPath, registrySubKeyPath, registryValueName, registryValue, True)
    End Sub

    ''' <summary>
    ''' Rebuilds the same pipe-joined line that AddSettingsEntry stores, in the same field order, so
    ''' that RemoveEntry can find it by its value text; if either method's field order changes, the
    ''' rebuilt line no longer matches.
    ''' </summary>
    Friend Sub RemoveSettingsEntry(ByVal pSilentValue As String, ByVal pTypeValue As String, ByVal pPackageValue As String,
                                   ByVal pChangeLogValue As String, ByVal pMozillaValue As String,
                                   ByVal pAssociationValue As String, ByVal RegisterValue As String)
        Dim registryKeyPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\IconInstaller\InstallOptions.reg"
        Dim registrySubKeyPath As String = "SOFTWARE\IconInstaller\InstallOptions"
        Dim registryValue As String = pSilentValue _
            + "|" + pTypeValue _
            + "|" + pPackageValue _
            + "|" + pMozillaValue _
            + "|" + RegisterValue _
            + "|" + pAssociationValue _
            + "|" + pChangeLogValue

        ' RemoveEntry deletes only the first line whose value matches, and it throws if the
        ' section header is absent from the file.
        EntryFileEditor.RemoveEntry(registryKeyPath, registrySubKeyPath, registryValue)
    End Sub

    ''' <summary>
    ''' Deletes every line in the section whose value contains the given text, ignoring case, so one
    ''' fragment can remove several stored entries at once.
    ''' </summary>
    Friend Sub RemoveLegacyEntry(value As String)
        EntryFileEditor.RemoveEntriesByValue(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\IconInstaller\InstallOptions.reg", "SOFTWARE\IconInstaller\InstallOptions", value)
    End Sub

End Module
