''' <summary>
''' Shows a modal service-status form in error mode, built from looked-up text and from whether the
''' CRM start-up operation is licensed, and registers it as the main form while it is open. A
''' RecoverableException raised while the form is set up or shown is swallowed. The Finally block
''' releases the form whether or not that exception occurs. After that, progress is reset to zero
''' and server communication is closed, so callers cannot expect a live server connection once this
''' returns.
''' </summary>
Module CrmServiceStatusLauncher
    Friend Sub ShowServiceStatus()
        Dim serviceForm As New FrmServiceStatus()
        Dim message As String = StringTable.Lookup(-1251789575)
        Dim informativeMessage As String = StringTable.Lookup(-1251789605)
        Dim caption As String = StringTable.Lookup(-1251789653)
        Dim furtherDetails As String = StringTable.Lookup(-1251789786)
        Dim isStartCrmOperationLicensed As Boolean = AdvantageCommonCode.Licencing.Licence.getLicence().isOperationLicensed(AdvantageCommonCode.Licencing.Operation.getOperationById(AdvantageCommonCode.Licencing.OperationId.CRMSTARTUP))
        Try
            serviceForm.initialise(
                message,
                informativeMessage,
                caption,
                furtherDetails,
                Nothing,
                False,
                Nothing,
                FrmServiceStatus.ServiceStatusMode.Error,
                False,
                isStartCrmOperationLicensed
            )

            AppEnvironment.MainForm = serviceForm
            serviceForm.ShowDialog()
        Catch ex As AdvantageCommonCode.RecoverableException
            'User may cancel this from changing which operation is about to occur.

        Finally
            AppEnvironment.ReleaseMainForm(serviceForm)
        End Try

        ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)

        AppEnvironment.CommonLibrary.closeServerCommunication()
    End Sub
End Module
