Imports AdvantageCommonCode
Imports AdvantageCommonCode.Licencing

''' <summary>
''' Shows the service status form in normal mode for one fixed service, with its executable,
''' registry log key and configuration file paths, then clears progress and closes server
''' communication once the modal form returns.
''' </summary>
Module ServiceStatusViewer

    Friend Sub ShowServiceStatus()
        Dim frm As New FrmServiceStatus

        Dim service_name As String = "SageCRMSynchroniserService$RenveRen"
        Dim service_file_path As String = "C:\Program Files (x86)\Example Software\TALLEREX\SageCRMSynchroniserService.exe"
        Dim registry_log_path As String = "SOFTWARE\WOW6432Node\DradaTec\Winline\ServiceLog"
        Dim config_path As String = "C:\Program Files (x86)\Example Software\TALLEREX\SageCRMSynchroniserService.exe.config"
        ' The stop and start buttons appear only when operation 84 is licensed.
        Dim showStopStartButtons As Boolean = Licence.getLicence.isOperationLicensed(Operation.getOperationById(CType(84, OperationId)))

        ' A RecoverableException is swallowed, and the progress reset and server disconnect still
        ' run. Any other exception skips both.
        Try
            frm.initialise(service_name, _
                             service_file_path, _
                             registry_log_path, _
                             config_path, _
                             Nothing, False, _
                             Nothing, FrmServiceStatus.ServiceStatusMode.Normal, False, showStopStartButtons)
            ' MainForm refers to the form only while it is shown modally, and a normal return sets
            ' it back to Nothing.
            AppEnvironment.MainForm = frm
            frm.ShowDialog()
            AppEnvironment.MainForm = Nothing
        Catch ex As RecoverableException

        Finally
            ' Disposed whether the dialog returned or threw, since ShowDialog does not dispose a
            ' modal form.
            frm.Dispose()
        End Try

        ' Zero with empty text clears the status display after the form closes.
        ReportProgress(0, String.Empty)
        AppEnvironment.CommonLibrary.closeServerCommunication()
    End Sub
End Module
