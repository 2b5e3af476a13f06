' Shows a modal service status form in one of two set-ups. ShowStatusDialog uses the Accounts mode
' and the offline-data queue licence; ShowAlternateStatusDialog uses the Address mode, the
' offline-address queue licence and a configuration name. Both register the form as the main form
' while it is shown and release it in Finally, even when initialisation or the dialog fails. A
' RecoverableException is swallowed, so the steps after the Try still run; any other exception
' skips them.
Imports AdvantageCommonCode
Imports AdvantageCommonCode.Licencing

Friend Module ServiceStatusDialog

    Friend Sub ShowStatusDialog()
        Dim statusForm As New TALLEREX.FrmServiceStatus()
        Dim serviceName As String = StringTable.Lookup(-1251506597)
        Dim serviceDescription As String = StringTable.Lookup(-1251506652)
        Dim soundFile As String = StringTable.Lookup(-1251506675)
        Dim executableName As String = StringTable.Lookup(-1251506874)
        ' The licence check runs before the form is initialised, and its result is the last
        ' initialise argument.
        Dim queueOperationLicensed As Boolean = Licence.getLicence().isOperationLicensed(Operation.getOperationById(OperationId.QUEUE_OFFLINE_DATA))

        Try
            statusForm.initialise(serviceName, serviceDescription, soundFile, executableName, Nothing, False, Nothing, TALLEREX.FrmServiceStatus.ServiceStatusMode.Accounts, False, queueOperationLicensed)
            AppEnvironment.MainForm = statusForm
            statusForm.ShowDialog()
        Catch ex As RecoverableException
        Finally
            AppEnvironment.ReleaseMainForm(statusForm)
        End Try
        Dim progress As Integer = 0
        Dim text As String = String.Empty
        Dim progressBar As ProgressBar = Nothing
        Dim statusLabel As Label = Nothing
        ' Runs once the dialog has closed, with progress 0, empty text and no progress bar or
        ' label, before server communication is closed.
        ProgressReporter.ReportProgress(progress, text, progressBar, statusLabel, Nothing)
        AppEnvironment.CommonLibrary.closeServerCommunication()
    End Sub

End Module

Friend Module AlternateStatusDialog

    Friend Sub ShowAlternateStatusDialog()
        Dim statusForm As New TALLEREX.FrmServiceStatus()
        Dim serviceName As String = StringTable.Lookup(-1251788944)
        Dim serviceDescription As String = StringTable.Lookup(-1251788979)
        Dim soundFile As String = StringTable.Lookup(-1251789031)
        Dim executableName As String = StringTable.Lookup(-1251789150)
        ' Passed as the fifth initialise argument, where ShowStatusDialog passes Nothing.
        Dim configName As String = StringTable.Lookup(-1251480705)
        Dim queueOperationLicensed As Boolean = Licence.getLicence().isOperationLicensed(Operation.getOperationById(OperationId.QUEUE_OFFLINE_ADDRESS))

        Try
            statusForm.initialise(serviceName, serviceDescription, soundFile, executableName, configName, False, Nothing, TALLEREX.FrmServiceStatus.ServiceStatusMode.Address, False, queueOperationLicensed)
            AppEnvironment.MainForm = statusForm
            statusForm.ShowDialog()
        Catch ex As RecoverableException
        Finally
            AppEnvironment.ReleaseMainForm(statusForm)
        End Try
        Dim progress As Integer = 0
        Dim text As String = String.Empty
        Dim progressBar As ProgressBar = Nothing
        Dim statusLabel As Label = Nothing
        ProgressReporter.ReportProgress(progress, text, progressBar, statusLabel, Nothing)
        AppEnvironment.CommonLibrary.closeServerCommunication()
    End Sub

End Module
