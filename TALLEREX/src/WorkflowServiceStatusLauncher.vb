' Shows the workflow service status form modally. The form gets names from the string table and a
' stop option that depends on whether the licence covers cancelling the service. Afterwards the
' progress display is reset and server communication is closed.
Option Explicit On
Option Infer Off

Friend Module WorkflowServiceStatusLauncher

    Friend Sub ShowServiceStatus()
        Dim serviceStatus As New FrmServiceStatus
        Dim workflowName As String = StringTable.Lookup(-1251788729)
        Dim logFileNameRoot As String = StringTable.Lookup(-1251788753)
        Dim statusMessage As String = StringTable.Lookup(-1251786756)
        Dim logFileExtension As String = StringTable.Lookup(-1251786879)

        ' This licence check runs before the Try, so an exception here skips the Finally and the
        ' cleanup below.
        Dim licensedForStop As Boolean = AdvantageCommonCode.Licencing.Licence.getLicence().isOperationLicensed(AdvantageCommonCode.Licencing.Operation.getOperationById(AdvantageCommonCode.Licencing.OperationId.map_cancel_service))

        Try
            serviceStatus.initialise(workflowName, logFileNameRoot, statusMessage, logFileExtension, Nothing, False, Nothing, FrmServiceStatus.ServiceStatusMode.Normal, False, licensedForStop)

            AppEnvironment.MainForm = serviceStatus
            serviceStatus.ShowDialog()
        Catch ex As AdvantageCommonCode.RecoverableException

        Finally
            ' Releases the main form whether the dialog closed normally or a RecoverableException
            ' was swallowed.
            AppEnvironment.ReleaseMainForm(serviceStatus)
        End Try

        ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)
        AppEnvironment.CommonLibrary.closeServerCommunication()

    End Sub

End Module
