' Shows the mail merge synchronisation status window as a modal dialog, passing fixed name,
' description, starting status and version text plus a flag from the licence check. The form is
' registered as the application's main form only while the dialog is open.
Imports AdvantageCommonCode
Imports AdvantageCommonCode.Licencing

Module MailMergeServiceStatusLauncher
    Friend Sub ShowServiceStatus(ByVal allowClosing As Boolean)

        Dim form As New TALLEREX.FrmServiceStatus
        Dim processName As String = "Mail Merge Synchronisation"
        Dim processDescription As String = "Manages the syncronisation to Mail Merge"
        Dim initialStatus As String = "Ready"
        Dim productVersion As String = "1.1"

        ' True when any of four operation ids is licensed; because Or is used rather than OrElse,
        ' all four licence lookups always run.
        Dim may_apply_internet_time_limit As Boolean = Licence.getLicence().isOperationLicensed(Operation.getOperationById(CType(34, OperationId))) Or _
                                                        Licence.getLicence().isOperationLicensed(Operation.getOperationById(CType(23, OperationId))) Or _
                                                        Licence.getLicence().isOperationLicensed(Operation.getOperationById(CType(42, OperationId))) Or _
                                                        Licence.getLicence().isOperationLicensed(Operation.getOperationById(CType(51, OperationId)))

        Try
            form.initialise(processName, processDescription, initialStatus, productVersion, Nothing, False, Nothing, TALLEREX.FrmServiceStatus.ServiceStatusMode.MailMerge, allowClosing, may_apply_internet_time_limit)
            AppEnvironment.MainForm = form
            form.ShowDialog()
        Catch ex As RecoverableException
            'exception already displayed to the user
        Finally
            ' Runs even when initialise or ShowDialog throws, so the main form reference is
            ' released on every path out of the Try.
            AppEnvironment.ReleaseMainForm(form)
        End Try

        ProgressReporter.ReportProgress(0, "", Nothing, Nothing, Nothing)
    End Sub
End Module
