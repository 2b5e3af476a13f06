' Imports Sage address-book entries into the program. The form's OK button imports customers and
' its Cancel button imports suppliers, and both go through one shared helper that runs the import
' and reports the result in a message box. A third button opens the settings form on its
' popular-settings section.
Imports AdvantageCommonCode
Imports AdvantageCommonCode.Licencing

Public Class FrmImportAddresses


    Private Sub btnImportCustoemrs_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        btnImport(AddressFunctions.SageAddressTypes.CUSTOMER)
    End Sub

    Private Sub btnImportSuppliers_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        btnImport(AddressFunctions.SageAddressTypes.SUPPLIER)
    End Sub

    ''' <summary>
    ''' The cursor is reset to an arrow before each message box. A RecoverableException with an
    ''' empty message shows nothing and leaves the cursor as it is. Any other exception shows a
    ''' generic error.
    ''' </summary>
    Private Sub btnImport(addressType As AddressFunctions.SageAddressTypes)
        Try
            Call AddressImportModule.ImportAddresses(addressType)
            Cursor.Current = Cursors.Arrow
            MessageBox.Show(SharedString.addressBookSuccessfullyImported, "Information", MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
        Catch ex As RecoverableException
            If ex.Message <> String.Empty Then
                Cursor.Current = Cursors.Arrow
                MessageBox.Show(ex.Message, SharedString.addressBookFormTitle, MessageBoxButtons.OK,
                                MessageBoxIcon.Information)
            End If
        Catch
            Cursor.Current = Cursors.Arrow
            MessageBox.Show("An unexpected error occured. Please review your settings", "Something went wrong", MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnSettings_Click(sender As Object, e As EventArgs) Handles SettingsButton.Click
        AppEnvironment.CommonLibrary.showSettingsForm(Settings.SettingsSection.PopularSettings, Licencing.ProgramTab.None,
                         Licencing.Operation.getOperationById(OperationId.FileConversion_SageAccountsData))
    End Sub
End Class
