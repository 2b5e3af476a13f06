''' <summary>
''' Sets up the application environment at start-up. It picks the data folder and creates it if
''' needed, then opens a log file stamped with this run's start time. Inside one Try it then creates
''' the shared library object and creates, registers and loads settings. It applies the licence and
''' checks it again, restores the log and task lists from settings, and starts three service stages.
''' Finally it saves settings, creates the company object and points progress reporting at the main
''' form. Global parameters are read only after loadSettings has run.
''' </summary>
Module AppInitializer

    Friend Sub InitializeApplication()
        'this dermines where and what objects need to be setup for the program in the personal data folder
        If IO.File.Exists(AppEnvironment.AssemblyFolder & StringTable.Lookup(-1251967923)) Then
            ' Environment.GetFolderPath returns an empty string when the folder cannot be
            ' resolved, which is the case this test catches.
            If Environment.GetFolderPath(Environment.SpecialFolder.Personal) = String.Empty Then
                AppEnvironment.IsInitialized = False
            Else
                AppEnvironment.IsInitialized = True
                AppEnvironment.CommonDataFolder = AppEnvironment.PersonalFolder
            End If
        Else
            AppEnvironment.IsInitialized = False
        End If

        ' Only an IOException is turned into a FatalException naming the folder. Any other
        ' exception from CreateDirectory, such as an access failure, propagates unchanged.
        If Not IO.Directory.Exists(AppEnvironment.CommonDataFolder) Then
            Try
                IO.Directory.CreateDirectory(AppEnvironment.CommonDataFolder)
            Catch ex As IO.IOException
                Throw New AdvantageCommonCode.FatalException(StringTable.Lookup(-1251967962) & AppEnvironment.CommonDataFolder & StringTable.Lookup(-1251967997))
            End Try
        End If

        'this sets up the logging for this run of the program, any errors after this time will be logged and saved
        Dim clLogFilePath As String = AppEnvironment.CommonDataFolder & "\TALLEREXLogFile" & DateAndTime.Now.ToString("yyyy_MM_dd_HH_mm_ss") & ".txt"

        ' The file name ends with the start time to the second, so each run normally gets its own
        ' log. The settings, licence and icon steps below receive this same path.
        Call Logger.WriteToFile(clLogFilePath, Logger.LogLevel.TRACE, "Setting up program default log file location" & ": " & clLogFilePath, False)
        Call Logger.WriteToFile(clLogFilePath, Logger.LogLevel.TRACE, "" & ": " & AppEnvironment.IsInitialized, False)
        Call Logger.WriteToFile(clLogFilePath, Logger.LogLevel.TRACE, "CommonDataFolder set to folder location" & ": " & AppEnvironment.CommonDataFolder, False)
        Call Logger.WriteToFile(clLogFilePath, Logger.LogLevel.TRACE, "AssemblyFolder set to folder location" & ": " & AppEnvironment.AssemblyFolder, False)
        Call Logger.WriteToFile(clLogFilePath, Logger.LogLevel.TRACE, "PersonalFolder set to folder location" & ": " & AppEnvironment.PersonalFolder, False)
        Call Logger.WriteToFile(clLogFilePath, Logger.LogLevel.TRACE, """", False)

        Try

            Call Logger.WriteToFile(clLogFilePath, Logger.LogLevel.TRACE, "Getting assembly version: ", False)

            AppEnvironment.CommonLibrary = New AdvantageCommonCode.AdvantageCommonCodeLibrary(StringTable.Lookup(-1251623395))

            Call Logger.WriteToFile(clLogFilePath, Logger.LogLevel.TRACE, "Beginning 0 load from settings file ", False)

            'THIS NO LONGER DETERMINES WHETHER AND WHERE TO CREATE THE FILES
            'since we getting this path from our personal data folder,
            Call AdvantageCommonCode.Settings.createEmptySettingsInstance(AppEnvironment.CommonDataFolder, AppEnvironment.DefaultMessage, StringTable.Lookup(-1251970463), StringTable.Lookup(-1251623395))

            'load base level resources for localisation
            Call SettingsRegistrar.RegisterAll()

            Call Logger.WriteToFile(clLogFilePath, Logger.LogLevel.TRACE, "Beginning settings load..", False)
            Call AdvantageCommonCode.Settings.loadSettings(clLogFilePath)

            Call Logger.WriteToFile(clLogFilePath, Logger.LogLevel.TRACE, "Checking Licence.", False)

            Call AdvantageCommonCode.Licencing.Licence.setupLicence(LicenceKeyReader.ReadLicenceKey(AdvantageCommonCode.Settings.getGlobalParameter(StringTable.Lookup(-1251646933)), False, True), AppEnvironment.DefaultCaption, False, Nothing, False)

            ' Icons are refreshed here from the licence read from settings, and again after the
            ' online download and check below.
            Call LicenceIconUpdater.UpdateIconsForLicence(clLogFilePath)

            Call Logger.WriteToFile(clLogFilePath, Logger.LogLevel.TRACE, "Recursing through log file directory based on loaded settings: ", False)

            Call AdvantageCommonCode.CommonCodeLoggingUI.setupRegisteredLogFileList(AdvantageCommonCode.Settings.getGlobalParameter(StringTable.Lookup(-1251970533)))

            Call Logger.WriteToFile(clLogFilePath, Logger.LogLevel.TRACE, "Retrieving location of the company to be called: ", False)

            Call BackgroundTaskRegistry.RestoreTaskNames(AdvantageCommonCode.Settings.getGlobalParameter(AdvantageCommonCode.Settings.AdvantageParameterName.AutomationTasks))

            Call Logger.WriteToFile(clLogFilePath, Logger.LogLevel.TRACE, "Setting up data objects...", False)

            Call ServiceStarter.StartFirstStage()
            Call ServiceStarter.StartSecondStage()
            Call ServiceStarter.StartThirdStage()

            Call Logger.WriteToFile(clLogFilePath, Logger.LogLevel.TRACE, "Checking for licence updates...", False)

            Try
                AdvantageCommonCode.Licencing.Licence.downloadLatestLicence(AdvantageCommonCode.Licencing.Licence.getUser().emailAddress, AdvantageCommonCode.Licencing.Licence.getUser().password, clLogFilePath, AppEnvironment.DefaultCaption, False, False)
            Catch ex As Exception
                'remains silent on any failures
            End Try

            ' checkLicence runs whether or not the download above succeeded.
            AdvantageCommonCode.Licencing.Licence.checkLicence(clLogFilePath, AppEnvironment.DefaultCaption)

            Call LicenceIconUpdater.UpdateIconsForLicence(clLogFilePath)

            AdvantageCommonCode.Settings.saveSettings()

            AppEnvironment.Company = New TALLEREX.Company

            ProgressReporter.ProgressForm = My.Forms.FrmMain
            ProgressReporter.StatusProgressBar = My.Forms.FrmMain.ProgressBar.ProgressBar
            ProgressReporter.StatusLabel = My.Forms.FrmMain.StatusText


        Catch ex As Exception
            ' Any exception from the steps above, including a FatalException raised inside them,
            ' is rethrown as a new FatalException. Its message is the setup text followed by the
            ' original message.
            Throw New AdvantageCommonCode.FatalException("There was an error during setup" & " " & ex.Message)
        End Try

    End Sub


End Module
