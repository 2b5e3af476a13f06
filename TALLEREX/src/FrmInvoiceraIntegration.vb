''' <summary>
''' A form whose buttons call into OpInvoiceraIntegration, where the import, sync and reset work
''' happens. The form keeps no state of its own. Whenever SummaryGrid gains or loses rows, the form
''' passes the grid and 200 to GridHelper.FitGridHeight.
''' </summary>
Public Class FrmInvoiceraIntegration
    ''' <summary>
    ''' The overload below handles row removal, so the height is refit whenever the row count
    ''' changes.
    ''' </summary>
    Private Sub AutoResizeGrids(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles SummaryGrid.RowsAdded
        Dim gvw As DataGridView = DirectCast(sender, DataGridView)
        GridHelper.FitGridHeight(gvw, 200)
        sender = gvw
    End Sub
    Private Sub AutoResizeGrids(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles SummaryGrid.RowsRemoved
        Dim gvw As DataGridView = DirectCast(sender, DataGridView)
        GridHelper.FitGridHeight(gvw, 200)
        sender = gvw
    End Sub
    ''' <summary>
    ''' Wired to SyncButton. No arguments are passed, so the selection is read outside this form.
    ''' </summary>
    Private Sub PostedInvoices_Click(sender As Object, e As EventArgs) Handles SyncButton.Click
        OpInvoiceraIntegration.ImportSelectedTransactions()

    End Sub

    Private Sub AccountUpdate_Click(sender As Object, e As EventArgs) Handles RunButton.Click
        ' The picker values go through unchecked as the start and end of the import range.
        OpInvoiceraIntegration.RunImport(StartDatePicker.Value, EndDatePicker.Value)

    End Sub

    Private Sub btn_Settings_Click(sender As Object, e As EventArgs) Handles SettingsButton.Click
        ' This operation is passed to the settings form along with the General section and no
        ' program tab.
        Dim settingsOperation = AdvantageCommonCode.Licencing.Operation.getOperationById(AdvantageCommonCode.Licencing.OperationId.__InvoiceraIntegrationBypassSwitch)
        AppEnvironment.CommonLibrary.showSettingsForm(AdvantageCommonCode.Settings.SettingsSection.__General, AdvantageCommonCode.Licencing.ProgramTab.__None, settingsOperation)

    End Sub

    ''' <summary>
    ''' Wired to ResetButton, and it only calls ResetState.
    ''' </summary>
    Private Sub btn_SaveAccountAsCSV_Click(sender As Object, e As EventArgs) Handles ResetButton.Click
        OpInvoiceraIntegration.ResetState()

    End Sub
End Class
