''' <summary>
''' Windows form that lists fixed assets in a grid and opens modal dialogs to add, edit, view
''' details of, annotate or delete them. Each action reads the Id and Reference cells of the chosen
''' row and hands them to a dialog through its properties. It then waits on ShowDialog and asks
''' FixedAssetsLoader.PopulateAssetGrid to refill the grid, passing a row index or -1.
''' SelectedRowIndex carries the row from the click handlers to that reload and is reset to -1 for
''' adds and deletes.
''' </summary>
Public Class FrmFixedAssets

    ''' <summary>
    ''' Row last opened for editing, passed to the grid reload after the dialog closes; -1 when no
    ''' existing row applies, as after an add or delete.
    ''' </summary>
    Friend SelectedRowIndex As Integer = -1

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub FrmFixedAssets_Load() Handles MyBase.Load
        ' Columns 2 through 5 are addressed by position, so reordering grid columns changes which
        ' headers become right-aligned.
        AssetsGrid.Columns(2).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        AssetsGrid.Columns(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        AssetsGrid.Columns(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        AssetsGrid.Columns(5).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' With nothing selected on open, the edit, delete and details buttons show their prompts
        ' until the user picks a row.
        AssetsGrid.ClearSelection()
    End Sub

    Private Sub AssetsGrid_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles AssetsGrid.CellMouseDoubleClick
        ' A negative index means a header cell was double-clicked, so such clicks open nothing.
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            Dim AssetId As Integer = Convert.ToInt32(AssetsGrid.Rows(e.RowIndex).Cells("IdColumn").Value.ToString)
            Dim AssetStatus As String = AssetsGrid.Rows(e.RowIndex).Cells("ReferenceColumn").Value.ToString
            SelectedRowIndex = e.RowIndex
            OperatingCodeLoaded(AssetId, AssetStatus)
        End If
    End Sub

    Private Sub SageEdit(sender As System.Object, e As System.EventArgs) Handles SelectButton.Click
        If AssetsGrid.SelectedRows.Count > 0 Then
            ' The row comes from CurrentCell rather than SelectedRows; the check above only
            ' ensures that some row is selected.
            Dim CurrentRowIndex As Integer = AssetsGrid.CurrentCell.RowIndex
            Dim OperatingCodeId As Integer = Convert.ToInt32(AssetsGrid.Rows(CurrentRowIndex).Cells("IdColumn").Value.ToString)
            Dim AssetStatus As String = AssetsGrid.Rows(CurrentRowIndex).Cells("ReferenceColumn").Value.ToString
            SelectedRowIndex = CurrentRowIndex
            OperatingCodeLoaded(OperatingCodeId, AssetStatus)
        Else
            MessageBox.Show("Please select a fixed asset to edit.", "Edit")
        End If
    End Sub

    Private Sub SageNewOperatingCode(sender As System.Object, e As System.EventArgs) Handles AddButton.Click
        SelectedRowIndex = -1
        ' Id 0 and an empty status are passed because a new asset has no row to read them from.
        OperatingCodeLoaded(0, String.Empty)
    End Sub

    Private Sub SagedeleteOperatingCode(sender As System.Object, e As System.EventArgs) Handles DeleteButton.Click
        If AssetsGrid.SelectedRows.Count > 0 Then
            If MessageBox.Show("Are you sure you want to delete this asset?", "Delete asset", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                Dim CurrentRowIndex As Integer = AssetsGrid.CurrentCell.RowIndex
                Dim AssetId As Integer = Convert.ToInt32(AssetsGrid.Rows(CurrentRowIndex).Cells("IdColumn").Value.ToString)
                Dim deprnum As String = AssetsGrid.Rows(CurrentRowIndex).Cells("ReferenceColumn").Value.ToString
                ' The deletion is keyed by the Reference cell value, not by the Id read just
                ' above.
                CodeData.DeleteFixedAsset(deprnum)
                SelectedRowIndex = -1
                FixedAssetsLoader.PopulateAssetGrid(Me, -1)
            End If
        Else
            MessageBox.Show("Please select a fixed asset to delete.", "Delete")
        End If
    End Sub

    Private Sub EditFixedAssetInfo(sender As System.Object, e As System.EventArgs) Handles EditButton.Click
        If AssetsGrid.SelectedRows.Count > 0 Then
            Dim CurrentRowIndex As Integer = AssetsGrid.CurrentCell.RowIndex
            Dim OperatingCodeId As Integer = Convert.ToInt32(AssetsGrid.Rows(CurrentRowIndex).Cells("IdColumn").Value.ToString)
            Dim TaxYear As String = AssetsGrid.Rows(CurrentRowIndex).Cells("ReferenceColumn").Value.ToString
            DetailedAssetInfo.DetailedFixedAssetsForms.SageOperatingCodeId = OperatingCodeId
            DetailedAssetInfo.DetailedFixedAssetsForms.SageYear = TaxYear
            DetailedAssetInfo.DetailedFixedAssetsForms.ShowDialog()
            ' The reload gets the index of the first selected row, read after the details dialog
            ' closes.
            FixedAssetsLoader.PopulateAssetGrid(Me, AssetsGrid.SelectedRows(0).Index)
        Else
            MessageBox.Show("Please select a fixed asset to show detailed view.", "Details")
        End If
    End Sub

    Private Sub SageNewOperation() Handles NotesButton.Click
        ' Both values are blanked first so that, with no row selected, the notes dialog does not
        ' keep values from an earlier call.
        FixedAssetSageNotes.OperatingCodeId = String.Empty
        FixedAssetSageNotes.TaxYear = String.Empty
        If AssetsGrid.SelectedRows.Count > 0 Then
            FixedAssetSageNotes.OperatingCodeId = AssetsGrid.Rows(AssetsGrid.CurrentCell.RowIndex).Cells("ReferenceColumn").Value.ToString
            ' The tax year is read from column 1 by position, while the other value is read by
            ' column name.
            FixedAssetSageNotes.TaxYear = AssetsGrid.Rows(AssetsGrid.CurrentCell.RowIndex).Cells(1).Value.ToString
        End If
        FixedAssetSageNotes.ShowDialog()
    End Sub

    Private Sub btnRefresh_Click() Handles RefreshPictureBox.Click
        FixedAssetsLoader.PopulateAssetGrid(Me, -1)
    End Sub

    Private Sub SageClearSelection() Handles ClearSelectionLabel.Click
        AssetsGrid.ClearSelection()
    End Sub

#Region "Functions"
    ''' <summary>
    ''' Shared path for add, edit and double-click. It sets the dialog's inputs, blocks on
    ''' ShowDialog, then reloads the grid with SelectedRowIndex, so callers must set that field
    ''' before calling.
    ''' </summary>
    Private Sub OperatingCodeLoaded(ByVal OperatingCodeId As Integer, ByVal AssetStatus As String)
        FixedAssetInformation.OperatingCodeId = OperatingCodeId
        FixedAssetInformation.AssetStatus = AssetStatus
        FixedAssetInformation.ShowDialog()
        FixedAssetsLoader.PopulateAssetGrid(Me, SelectedRowIndex)
    End Sub
#End Region

End Class
