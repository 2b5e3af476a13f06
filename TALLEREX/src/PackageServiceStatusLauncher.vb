''' <summary>
''' Shows the service status form modally, passing empty text fields and whether the licence permits
''' one named operation. The form is registered as the main form only while open and released in
''' Finally, even after a recoverable exception, which is swallowed. Afterwards progress is reset to
''' zero and server communication is closed.
''' </summary>
Friend Module PackageServiceStatusLauncher
    Friend Sub ShowServiceStatus()

        Dim ss As New TALLEREX.FrmServiceStatus

        Dim functionalityText = ""
        Dim packageWords = ""
        Dim developerText = ""
        Dim supportText = ""

        Dim testingLicence = AdvantageCommonCode.Licencing.Licence.getLicence.isOperationLicensed(AdvantageCommonCode.Licencing.Operation.getOperationById(AdvantageCommonCode.Licencing.OperationId.PrestaShopAPI))

        Try
            Call ss.initialise(functionalityText, packageWords, developerText, supportText, Nothing, False, Nothing, TALLEREX.FrmServiceStatus.ServiceStatusMode.Normal, False, testingLicence)
            ss.Width = 850
            AppEnvironment.MainForm = ss
            ss.ShowDialog()
        Catch ex As AdvantageCommonCode.RecoverableException
            'user alerted, do nothing more
        Finally
            AppEnvironment.ReleaseMainForm(ss)
        End Try

        ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)

        'now close the server
        AppEnvironment.CommonLibrary.closeServerCommunication()

    End Sub
End Module
