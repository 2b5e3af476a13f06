' Fills a grid with one row per account object, reading each account's number and name through
' property lookups taken from the first entry. When a row is double-clicked, it opens that
' account's invoices. ShowAccounts clears the count label and then hands the data to LoadAccounts.
' Each row stores its source object in Tag, which the double-click handler casts back.
Imports AdvantageCommonCode

Public Class FrmListAccounts

    Friend Sub ShowAccounts(data As IEnumerable(Of SageDataObject))
        CountLabel.Text = String.Empty
        LoadAccounts(data)
    End Sub

    Friend Sub LoadAccounts(data As IEnumerable(Of SageDataObject))

        GridHelper.StyleGrid(AccountsGrid, False)

        ' Picks the plural suffix, so one entry gives "1 account loaded" while zero or three give
        ' "0 accounts loaded" or "3 accounts loaded".
        Dim accountText = "s"
        If data.Count = 1 Then accountText = String.Empty
        CountLabel.Text = data.Count & " account" & accountText & " loaded"

        ' With no entries the method stops here, so no rows are added and the grid's visibility is
        ' not changed.
        If (data.Count = 0) Then Exit Sub

        ' Only the first entry is inspected, so the other entries are read with the same property
        ' lookups.
        Dim accountPropertyNumber = CommonUtilities.FindProperty(data.First, AcuSageMappingObject.Account_Number.ToString)
        Dim accountPropertyDescription = CommonUtilities.FindProperty(data.First, AcuSageMappingObject.Account_Name.ToString)

        ' A missing number or name property throws before any row is added.
        If accountPropertyNumber Is Nothing Or accountPropertyDescription Is Nothing Then
            Throw New FatalException("Could not get Account Property Info from an Account Entry.")
        End If

        If data IsNot Nothing Then
            For Each _dataEntry In data
                Dim _row = New DataGridViewRow()
                _row.Cells.Add(GridHelper.CreateTextCell(accountPropertyNumber.GetValue(_dataEntry, Nothing)))
                _row.Cells.Add(GridHelper.CreateTextCell(accountPropertyDescription.GetValue(_dataEntry, Nothing)))
                _row.Tag = _dataEntry
                AccountsGrid.Rows.Add(_row)
            Next
        End If
        AccountsGrid.Visible = True

    End Sub

    Private Sub AccountsGrid_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles AccountsGrid.RowsAdded
        ' Adding or removing rows refits the grid's height to its contents.
        GridHelper.FitGridHeight(sender, 0)
    End Sub

    Private Sub AccountsGrid_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles AccountsGrid.RowsRemoved
        GridHelper.FitGridHeight(sender, 0)
    End Sub

    Private Sub AccountsGrid_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles AccountsGrid.CellMouseDoubleClick
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            ' Cell 0 holds the account number, which is passed along with the object stored in the
            ' row's Tag.
            ShowHelpers.ShowInvoices(CType(AccountsGrid.Rows(e.RowIndex).Tag, SageDataObject), CStr(AccountsGrid.Rows(e.RowIndex).Cells(0).Value))
        End If
    End Sub
End Class
