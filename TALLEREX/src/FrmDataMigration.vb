''' <summary>
''' The CRM data migration wizard's dialog: the kind of migration (agency approvals import,
''' opportunity import, export to the CRM database, the same export joining existing companies
''' only), the data file and the field-mapping file. OK closes it with both paths chosen.
''' </summary>
Friend Class FrmDataMigration
    Inherits Form

    ''' <summary>
    ''' Index 0 is preselected, and the items keep the order in which they are added in New.
    ''' </summary>
    Friend WithEvents DropdownImportType As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Left = 130, .Top = 12, .Width = 330, .Name = "DropdownImportType"}
    Friend WithEvents txtDataFile As New TextBox With {.Left = 130, .Top = 44, .Width = 250, .Name = "txtDataFile"}
    Friend WithEvents txtMappingFile As New TextBox With {.Left = 130, .Top = 76, .Width = 250, .Name = "txtMappingFile"}
    Friend WithEvents btnDataFile As New Button With {.Text = "...", .Left = 390, .Top = 43, .Width = 70, .Name = "btnDataFile"}
    Friend WithEvents btnMappingFile As New Button With {.Text = "...", .Left = 390, .Top = 75, .Width = 70, .Name = "btnMappingFile"}
    ''' <summary>
    ''' The OK button's DialogResult closes the form on click with whatever paths are typed; neither
    ''' path is checked here.
    ''' </summary>
    Friend WithEvents btnOK As New Button With {.Text = "OK", .Left = 300, .Top = 116, .Width = 75, .DialogResult = DialogResult.OK, .Name = "btnOK"}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .Left = 385, .Top = 116, .Width = 75, .DialogResult = DialogResult.Cancel, .Name = "btnCancel"}

    Public Sub New()
        ' The caption comes from the string table.
        Text = StringTable.Lookup(-1251712354)
        Name = "FrmDataMigration"
        ClientSize = New Size(475, 152)
        ' The dialog cannot be resized, and it is centered over its owner when shown with
        ' ShowDialog(owner).
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        DropdownImportType.Items.AddRange(New Object() {"Agency approvals", "Opportunities", "Export to CRM database", "Export to CRM database (join only)", "None"})
        DropdownImportType.SelectedIndex = 0
        Controls.Add(New Label With {.Text = "Migration", .Left = 12, .Top = 15, .AutoSize = True})
        Controls.Add(New Label With {.Text = "Data file", .Left = 12, .Top = 47, .AutoSize = True})
        Controls.Add(New Label With {.Text = "Mapping file", .Left = 12, .Top = 79, .AutoSize = True})
        Controls.AddRange(New Control() {DropdownImportType, txtDataFile, txtMappingFile, btnDataFile, btnMappingFile, btnOK, btnCancel})
        ' Escape cancels the dialog; no AcceptButton is set.
        CancelButton = btnCancel
    End Sub

    Friend ReadOnly Property DataFilePath As String
        Get
            ' Returns the text as typed or picked, which may be empty or name a file that does not
            ' exist.
            Return txtDataFile.Text
        End Get
    End Property

    Friend ReadOnly Property MappingFilePath As String
        Get
            ' Same as DataFilePath, for the mapping file box.
            Return txtMappingFile.Text
        End Get
    End Property

    Private Sub btnDataFile_Click(sender As Object, e As EventArgs) Handles btnDataFile.Click
        PickFile(txtDataFile)
    End Sub

    Private Sub btnMappingFile_Click(sender As Object, e As EventArgs) Handles btnMappingFile.Click
        PickFile(txtMappingFile)
    End Sub

    Private Sub PickFile(ByVal target As TextBox)
        ' The dialog opens with the box's current text as its file name, and Using disposes it
        ' afterwards.
        Using dialog As New OpenFileDialog With {.FileName = target.Text}
            ' Cancelling the dialog leaves the box unchanged.
            If dialog.ShowDialog(Me) = DialogResult.OK Then target.Text = dialog.FileName
        End Using
    End Sub

End Class
