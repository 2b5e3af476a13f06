''' <summary>
''' Asks the bulk change of CRM codes for its spreadsheet (codes in column A) and for which column of
''' the CRM's addresses the codes are found in.
''' </summary>
Friend Class FrmBulkChangeCRM
    Inherits AdvantageControls.FrmAdvantageBaseForm

    ''' <summary>Whether the spreadsheet holds the codes to be changed (C_REFERENCE) or the CRM codes (c_custom1s).</summary>
    Friend Enum CrmCodeType
        OldCodes
        CrmCodes
    End Enum

    Friend WithEvents FileBox As New TextBox With {.Location = New Point(12, 12), .Width = 300}
    Friend WithEvents BrowseButton As New Button With {.Text = "...", .Location = New Point(318, 10), .Width = 30}
    Friend WithEvents OldCodesRadio As New RadioButton With {.Text = CrmCodeType.OldCodes.ToString(), .Location = New Point(12, 44), .Checked = True, .AutoSize = True}
    Friend WithEvents CrmCodesRadio As New RadioButton With {.Text = CrmCodeType.CrmCodes.ToString(), .Location = New Point(160, 44), .AutoSize = True}
    Friend WithEvents OkButton As New Button With {.Text = "OK", .Location = New Point(192, 80), .DialogResult = DialogResult.OK}
    Friend WithEvents CancelButton2 As New Button With {.Text = "Cancel", .Location = New Point(273, 80), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        ClientSize = New Size(360, 115)
        Controls.AddRange(New Control() {FileBox, BrowseButton, OldCodesRadio, CrmCodesRadio, OkButton, CancelButton2})
        AcceptButton = OkButton
        CancelButton = CancelButton2
    End Sub

    Private Sub BrowseButton_Click(sender As Object, e As EventArgs) Handles BrowseButton.Click
        Using dialog As New OpenFileDialog With {.Filter = "Excel (*.xlsx;*.xls;*.csv)|*.xlsx;*.xls;*.csv"}
            If dialog.ShowDialog(Me) = DialogResult.OK Then FileBox.Text = dialog.FileName
        End Using
    End Sub

    Friend Function getResultFilePath() As String
        Return FileBox.Text
    End Function

    Friend Function getCRMCodeType() As CrmCodeType
        Return If(OldCodesRadio.Checked, CrmCodeType.OldCodes, CrmCodeType.CrmCodes)
    End Function

End Class
