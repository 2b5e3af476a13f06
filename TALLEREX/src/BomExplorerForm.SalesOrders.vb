' Fills RowsGrid with one row per sales order whose account reference matches the search box,
' restores the saved sort order once, and refits the grid's height whenever rows are added or
' removed. Each row's Tag holds its SalesOrder, so click handling can redraw that row's flag cell
' without rebuilding the grid. The form's buttons either copy the active product's transaction
' data to a file named after today's date or, after the user confirms, save detected
' purchase-price changes. SelectProductRow switches to the first tab and selects a product's row
' in ItemsGrid through _bomRowMap.
Imports System.ComponentModel
Imports System.IO
Imports AdvantageCommonCode
Imports TALLEREX.ProductFunctions
Imports TALLEREX.SalesOrderFunctions

Partial Friend Class BomExplorerForm
    Inherits AdvantageControls.FrmAdvantageBaseForm

#Region "Private Methods"

    ''' <summary>
    ''' Rebuilds the order list from _salesOrders. StyleGrid ends by clearing every row, so each
    ''' call starts from an empty grid rather than adding to the old rows.
    ''' </summary>
    Friend Sub RefreshOrderRows()
        Dim selectedAccountsRef As String = SearchInput.Text

        'Initialise the datagridview
        GridHelper.StyleGrid(RowsGrid, False)

        ' When _salesOrders is Nothing no rows are added, but the grid is still sorted and made
        ' visible.
        If _salesOrders IsNot Nothing Then
            ' A blank or whitespace search keeps every order. Otherwise String.Contains does a
            ' case-sensitive substring test, so the search "AB" keeps "CAB01" but not "ab01".
            For Each ts As SalesOrder In _salesOrders

                'is the current account reference one of the ones were searching for? if not
                'then stop processing it
                If selectedAccountsRef.isNullEmptyOrWhiteSpace = True OrElse ts.ACCOUNT_REF.Contains(selectedAccountsRef) = True Then

                    Dim typeText As String = Nothing

                    ' Any order type other than the three listed gets the Case Else text.
                    Select Case ts.ORDER_TYPE
                        Case LEDGER_TYPE.PURCHASEORDER
                            typeText = StringTable.Lookup(-1251585388)
                        Case LEDGER_TYPE.TIMESHEET
                            typeText = "Timesheet"
                        Case LEDGER_TYPE.WORKORDER
                            typeText = StringTable.Lookup(-1251585396)
                        Case Else
                            typeText = StringTable.Lookup(-1251483312)
                    End Select

                    ' The flag cell holds a one-character marker when the order has any flagged
                    ' line items and is empty otherwise. RefreshOrderRow applies the same rule, so
                    ' the two must stay in step.
                    Dim localAnyFlaggedItems As Boolean = ts.hasAnyFlaggedLineItems
                    Dim localFlagText As String = Nothing
                    If localAnyFlaggedItems = True Then
                        localFlagText = Chr(115)
                    Else
                        localFlagText = String.Empty
                    End If

                    ' The eight cells are added in this order: flag, order number, type, account,
                    ' description, net, tax, gross. This order has to match the grid's columns,
                    ' because RefreshOrderRow writes to cell 0 and ApplySavedSort assumes the flag
                    ' column comes first.
                    Dim dgr As New DataGridViewRow()
                    dgr.Cells.Add(GridHelper.CreateTextCell(localFlagText))
                    dgr.Cells.Add(GridHelper.CreateTextCell(ts.ORDER_NUMBER))
                    dgr.Cells.Add(GridHelper.CreateTextCell(typeText))
                    dgr.Cells.Add(GridHelper.CreateTextCell(ts.ACCOUNT_REF))
                    dgr.Cells.Add(GridHelper.CreateTextCell(ts.getLedgerDocumentDescription(False)))
                    dgr.Cells.Add(GridHelper.CreateTextCell(ts.ITEMS_NET))
                    dgr.Cells.Add(GridHelper.CreateTextCell(ts.ITEMS_TAX))
                    dgr.Cells.Add(GridHelper.CreateTextCell(ts.grossTotal))

                    'Add the sales order to the tag property so the row can be identified later
                    dgr.Tag = ts

                    'Add the new row to the grid
                    RowsGrid.Rows.Add(dgr)

                End If

            Next
        End If

        ' The sort runs after every row is in place, and it only takes effect while _allowSave is
        ' True.
        ApplySavedSort()
        RowsCaption.Visible = True
        RowsGrid.Visible = True

    End Sub

    ''' <summary>
    ''' Reapplies the sort column and direction stored in settings, then clears _allowSave. Later
    ''' refreshes therefore do not re-sort until something sets _allowSave to True again.
    ''' </summary>
    Private Sub ApplySavedSort()
        If _allowSave = True Then
            Dim localColumnIndex As Integer = 0

            Dim localSortOrder As System.ComponentModel.ListSortDirection
            Dim localSortColumn As String = AdvantageCommonCode.Settings.getValue("LastTimesheetSortColumn")

            Select Case localSortColumn
                Case "ORDER_NUMBER"
                    localColumnIndex = 0 'Column(0) is the flagged column, Column(1) is the Order Number column
                Case "DOCUMENT_TYPE"
                    localColumnIndex = 1
                Case "ACCOUNT_REF"
                    localColumnIndex = 2
                Case "ORDER_DATE"
                    localColumnIndex = 2
                Case "LEDGER_CODE"
                    localColumnIndex = 3
                Case "ITEMS_NET"
                    localColumnIndex = 4
                Case "ITEMS_TAX"
                    localColumnIndex = 5
            End Select

            Dim localColumnHeaderString As String = AdvantageCommonCode.Settings.getValue("LastTimesheetSortDirection")

            ' Any stored direction other than exactly "Descending", including an empty value,
            ' sorts ascending.
            localSortOrder = ListSortDirection.Ascending
            If localColumnHeaderString = "Descending" Then
                localSortOrder = ListSortDirection.Descending
            End If

            ' The +1 skips the flag column. A column name that matches no Case leaves the index at
            ' 0, so the Order Number column is sorted.
            RowsGrid.Sort(RowsGrid.Columns(localColumnIndex + 1), localSortOrder)
            _allowSave = False
        End If
    End Sub

    ''' <summary>
    ''' Every add or remove refits the grid to its rows. A maxHeight of 0 means FitGridHeight never
    ''' caps the height.
    ''' </summary>
    Private Sub GridRowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles RowsGrid.RowsAdded
        Dim dgv As DataGridView = CType(sender, DataGridView)
        GridHelper.FitGridHeight(dgv, 0)
        sender = dgv
    End Sub

    Private Sub GridRowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles RowsGrid.RowsRemoved
        Dim dgv As DataGridView = CType(sender, DataGridView)
        GridHelper.FitGridHeight(dgv, 0)
        sender = dgv
    End Sub

    Private Sub OnCellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles RowsGrid.CellMouseClick
        ' Clicks on a header give a row or column index of -1 and are ignored.
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            'A cell has been clicked on in a row - get the sales order object
            Dim ts As SalesOrder = CType(RowsGrid.Rows(e.RowIndex).Tag, SalesOrder)

            ' The progress indicator stays open only while the row is being refreshed and is
            ' closed straight after.
            Dim objProgress As ProductStockService.ProductSelection = ProductStockService.ShowFetchingProgress(ts)

            RefreshOrderRow(ts, e.RowIndex)

            ProductStockService.CloseFetchingProgress(objProgress)

        End If
    End Sub

    ''' <summary>
    ''' Recomputes only the flag cell (column 0) from the order's line items and re-tags the row.
    ''' All other cells keep the values they had.
    ''' </summary>
    Friend Sub RefreshOrderRow(ts As SalesOrder, rowIndex As Integer)

        Dim localFlagText As String = Nothing

        Dim localAnyFlaggedItems As Boolean = ts.hasAnyFlaggedLineItems

        If localAnyFlaggedItems = True Then
            localFlagText = Chr(115)
        Else
            localFlagText = String.Empty
        End If

        RowsGrid.Rows(rowIndex).Cells(0).Value = localFlagText

        'Redraw the row in the datagridview with the updated datasource object
        RowsGrid.Rows(rowIndex).Tag = ts
    End Sub

    ''' <summary>
    ''' The object passed in must resolve to a ProductCode that has an entry in _bomRowMap, which
    ''' maps products to their ItemsGrid row indexes.
    ''' </summary>
    Friend Function SelectProductRow(obj As ProductStockService.ProductSelection) As Integer

        'Select the first tab
        MainTabControl.SelectedIndex = 0

        'First get the product code object from the object passed in
        Dim pc As ProductCode = ProductCode.getProductInfoFromList(obj.GetItems())

        'Get the index of the product code in the datagridview
        Dim index As Integer = _bomRowMap(pc)
        ItemsGrid.Rows(index).Selected = True
        ' Scrolls the grid so the first selected row is at the top of the visible area.
        ItemsGrid.FirstDisplayedScrollingRowIndex = ItemsGrid.SelectedRows(0).Index

        'refresh the control information and the lower datagridview
        UpdateSelection(pc, index)
        ' The product and its row index are passed, in this order, to UpdateSelection,
        ' SetCurrentProduct and ShowProductRow.
        SetCurrentProduct(pc, index)
        ShowProductRow(pc, index)

        'Just return the index here in case the calling routine needs it
        Return index

    End Function

#End Region

#Region "Event Handlers - Common Controls"

    Private Sub OnCopyTransactionFileClick(sender As Object, e As EventArgs) Handles EditButton.Click

        ' The path is the sage50path setting, then lookup-string separators, then the year, month
        ' and day, then "-STS.dta". Month and day are padded to two digits, so 5 March gives "03"
        ' and "05".
        Dim localFilename As String = AdvantageCommonCode.Settings.getValue("sage50path") & StringTable.Lookup(-1251483547) &
                                      Today.Year & StringTable.Lookup(-1251537714) & CStr(Today.Month).PadLeft(2, "0"c) &
                                      StringTable.Lookup(-1251537714) & CStr(Today.Day).PadLeft(2, "0"c) & "-STS.dta"

        Cursor.Current = Cursors.WaitCursor
        ' Both checks run before the Try block, so each one restores the arrow cursor itself
        ' before exiting.
        If _activeProduct Is Nothing = True Then
            Cursor.Current = Cursors.Arrow
            MessageBox.Show("No PCTRNPIX Ledger File was found - unable to create copy of transaction file", "Create Copy Of Transaction Data File", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' The active product id must appear among the values of _productIdLookup, not among its
        ' keys.
        If _productIdLookup.ContainsValue(_activeProductId) = False Then
            Cursor.Current = Cursors.Arrow
            MessageBox.Show("The current company code has not been selected." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Price Rule processing cannot continue if the company code has not been selected", "Create Copy Of Transaction Data File", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Only IOException is caught and reported. Other exceptions propagate, but the Finally
        ' block still restores the cursor.
        Try
            ProductStockService.SaveTransactionCopy(_activeProduct, localFilename)
        Catch ex As IOException
            MessageBox.Show("The file " & localFilename & " could not be created:" & Chr(13) & Chr(10) & ex.Message & String.Empty, StringTable.Lookup(-1251585862), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            Cursor.Current = Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' Saves changed purchase prices after the user confirms. In demo mode it saves nothing. The
    ''' label texts and the row index stored in PathLabel's Tag are read up front.
    ''' </summary>
    Private Sub OnUpdateStockClick(sender As Object, e As EventArgs) Handles CheckButton.Click
        Dim localSearch1 As String = PathLabel.Text
        Dim localSearch2 As String = SubtitleLabel.Text
        Dim localSearch4 As String = TitleLabel.Text
        Dim localSearch5 As String = CommentLabel.Text

        'Grab the selected index from the label's tag
        Dim index As Integer = CType(PathLabel.Tag, Integer)

        'No changes are saved while running in demo mode
        Dim localStringResult As Boolean = OperationMenu.IsInDemoMode()

        If localStringResult = True Then
            MessageBox.Show("The companynumber.sts file has previously been read at the current point in time - no changes are being saved", StringTable.Lookup(-1251581515), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Cursor.Current = Cursors.WaitCursor

            ' Stock Code Prcing Dictionary
            Dim localDictionary As Dictionary(Of ProductCode, Decimal) = ProductStockService.CheckForChanges()

            Cursor.Current = Cursors.Arrow

            ' An empty change dictionary means nothing to save, so the handler exits after the
            ' message.
            If localDictionary.Count = 0 Then
                MessageBox.Show("The prices for selected part codes have not changed", "Save Changes To Products", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
                ' Only a Yes answer saves. Any other answer leaves every price unchanged.
                If MessageBox.Show("Changes have been detected for the price of " & localDictionary.Count & " stock item(s)" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Are you sure you wish to save these changes into Sage?", String.Empty, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Cursor.Current = Cursors.WaitCursor

                    For Each localKeyPair As KeyValuePair(Of ProductCode, Decimal) In localDictionary
                        Dim lesspairkey As ProductCode = CType(localKeyPair.Key, ProductCode)
                        ' Each changed product is saved with its new price, in the dictionary's
                        ' enumeration order.
                        SavePurchasePrice(lesspairkey, localKeyPair.Value)
                        If _selectedProduct Is Nothing = False Then
                            ' When the saved product is the one currently shown, ShowProduct
                            ' redraws it at the index taken from PathLabel's Tag, so the display
                            ' reflects the new price.
                            If localKeyPair.Key.STOCK_CODE = _selectedProduct.STOCK_CODE Then
                                ShowProduct(_selectedProduct, index)
                            End If
                        End If
                    Next

                    Cursor.Current = Cursors.Arrow

                    MessageBox.Show("The Timesheeta file has been updated with information from SPS", "Save Timesheets Changes", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        End If

    End Sub

#End Region

End Class
