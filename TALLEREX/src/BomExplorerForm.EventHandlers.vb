' Handles the events of a bill-of-materials explorer form with two grids. ItemsGrid lists BOM
' header rows, tagged with a ProductCode and indexed by _bomRowMap, each followed by component
' rows tagged with a BomComponent. DetailsGrid lists stock rows, and its header rows are the
' values of _productIdLookup. Clicks, double-clicks and filter text expand, collapse, hide or jump
' between these rows; the stock check colours short components of the current BOM. Loading runs on
' first show: sales orders are fetched and then RunRefreshSequence rebuilds the order rows.
Imports AdvantageCommonCode
Imports AdvantageCommonCode.Licencing
Imports AdvantageControls
Imports TALLEREX.ProductFunctions
Imports TALLEREX.SalesOrderFunctions
Imports System.ComponentModel

Partial Friend NotInheritable Class BomExplorerForm
    Inherits FrmAdvantageBaseForm

    ''' <summary>
    ''' Stores the selection that CheckBomStock reads: _currentRowIndex is the header row it scans
    ''' down from, and _selectedProduct is the BOM each component must belong to.
    ''' </summary>
    Private Sub SetCurrentProduct(product As ProductCode, rowIndex As Integer)
        _selectedProduct = product
        _currentRowIndex = rowIndex
    End Sub

    Private Sub ShowProductRow(product As ProductCode, rowIndex As Integer)
        ' Clears the details first so nothing from the previously shown product remains beside the
        ' new one.
        ClearDetails()
        ShowProduct(product, rowIndex)
    End Sub

    ''' <summary>
    ''' Runs on a double-click in ItemsGrid. A BOM jumps to its own header row in ItemsGrid; any
    ''' other product is found in DetailsGrid and the components tab is opened.
    ''' </summary>
    Private Sub SelectProductRow(sender As Object, e As DataGridViewCellMouseEventArgs) Handles ItemsGrid.CellMouseDoubleClick
        Dim selectedItem As Object
        selectedItem = CType(sender, DataGridView).Rows(e.RowIndex).Tag

        Dim selectedProduct As ProductCode
        selectedProduct = Nothing
        ' A BomComponent tag is resolved through the product list by its component code, so both
        ' row kinds end up as a ProductCode.
        If selectedItem.GetType = GetType(ProductCode) Then
            selectedProduct = CType(selectedItem, ProductCode)
        Else
            'then we've selected a BOM component product and shouldn't really have happened...
            'but that doesn't matter, let's just handle it anyway
            selectedProduct = ProductCode.getProductInfoFromList(CType(selectedItem, BomComponent).componentCode)
        End If

        If selectedProduct.isBom Then
            'Set selected BOM and scroll to row in BOM Grid with same code
            Dim rowToSelect As Integer = _bomRowMap(selectedProduct)
            Me.ItemsGrid.ClearSelection()
            Me.ItemsGrid.Rows(rowToSelect).Selected = True
            'If this product has been filtered out then reset the filter
            If Me.ItemsGrid.Rows(rowToSelect).Visible = False Then
                ' Clearing the text also raises OnFilterTextChanged, so the filter is applied
                ' twice. The row must be visible before it is scrolled to below.
                CType(Me.FilterBox, TextBox).Text = String.Empty
                ApplyBomFilter()
            End If
            Me.ItemsGrid.FirstDisplayedScrollingRowIndex = rowToSelect

            ' Passes a synthetic left-button double-click on the header row, so the same handler
            ' as a real click selects the BOM.
            OnGridCellClick(ItemsGrid, New DataGridViewCellMouseEventArgs(0, rowToSelect, 0, 0, New DataGridViewCellMouseEventArgs(0, rowToSelect, 0, 0, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))))
        Else
            'Set selected component and scroll to row in components DGV with same code
            Dim rowToSelect As Integer = 0
            ' Rows are matched by reference to the ProductCode in their Tag. If no row matches,
            ' rowToSelect stays 0 and the first row is selected.
            For index = 0 To DetailsGrid.Rows.Count - 1
                If DetailsGrid.Rows(index).Tag Is selectedProduct Then
                    rowToSelect = index
                    Exit For
                End If
            Next

            Try
                Me.DetailsGrid.ClearSelection()
                Me.DetailsGrid.Rows(rowToSelect).Selected = True
                Me.DetailsGrid.FirstDisplayedScrollingRowIndex = rowToSelect

                'change to the components tab
                Me.MainTabControl.SelectedIndex = 1

                'show the components of the selected product
                OnStockRowClick(DetailsGrid, New DataGridViewCellMouseEventArgs(0, rowToSelect, 0, 0, New DataGridViewCellMouseEventArgs(0, rowToSelect, 0, 0, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))))
            Catch e1 As InvalidOperationException
                ' An InvalidOperationException, for example from scrolling to a row the grid
                ' cannot display, is shown as a warning that names the stock code. Any other
                ' exception is rethrown.
                MessageBox.Show(StringTable.Lookup(-1251583775) + selectedProduct.STOCK_CODE + StringTable.Lookup(-1251583778), StringTable.Lookup(-1251583848), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Catch
                Throw
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Expands, collapses or toggles the component rows under the ItemsGrid header at rowIndex.
    ''' Whether the row directly below is visible is taken as the BOM's current expanded state.
    ''' skipRefresh suppresses the repaint after each changed row, for callers that change many rows
    ''' at once.
    ''' </summary>
    Private Sub ApplyBomRowVisibility(rowIndex As Integer, mode As RowHighlight, skipRefresh As Boolean)
        Dim index As Integer
        Dim componentIndex As Integer
        Dim showRows As Boolean = False
        Dim bomProduct As ProductCode = Nothing

        ' An index past the last row raises a RecoverableException instead of an index error.
        If ItemsGrid.Rows.Count <= rowIndex Then
            Throw New RecoverableException(StringTable.Lookup(-1251583879))
        End If

        ' When rowIndex is the last row there is nothing below it to show or hide, so nothing
        ' happens.
        If ItemsGrid.Rows.Count <> rowIndex + 1 Then
            Try
                bomProduct = CType(ItemsGrid.Rows(rowIndex).Tag, ProductCode)
            Catch
                ' A component row's tag cannot be cast to ProductCode, so calling this on a
                ' component row quietly does nothing.
                Exit Sub
            End Try

            If bomProduct.isBom Then
                Dim nextRowVisible As Boolean = ItemsGrid.Rows(rowIndex + 1).Visible
                Dim component As ProductCode

                ' Collapse on an already collapsed BOM and Expand on an already expanded one
                ' return at once. Toggle flips the state, for example rows below hidden means
                ' show.
                Select Case mode
                    Case RowHighlight.Collapse
                        If Not nextRowVisible Then
                            Exit Sub
                        End If
                        showRows = False
                    Case RowHighlight.Toggle
                        showRows = Not nextRowVisible
                    Case RowHighlight.Expand
                        If nextRowVisible Then
                            Exit Sub
                        End If
                        showRows = True
                End Select

                If showRows Then
                    ' Rows are shown until the first row that is already visible or is another BOM
                    ' header. Example: header at 3, components at 4–6, header at 7: rows 4, 5 and
                    ' 6 are shown and the loop stops at 7.
                    For index = rowIndex + 1 To ItemsGrid.Rows.Count - 1
                        If ItemsGrid.Rows(index).Visible OrElse _bomRowMap.ContainsValue(index) Then
                            Exit Sub
                        End If
                        ItemsGrid.Rows(index).Visible = True
                        If Not skipRefresh Then
                            ItemsGrid.Refresh()
                        End If
                    Next
                    Exit Sub
                End If

                ' Rows are hidden only while they are component rows whose product lists this BOM
                ' in bomsBelongingTo. The first header row, or a component of another BOM, ends
                ' the run.
                For componentIndex = rowIndex + 1 To ItemsGrid.Rows.Count - 1
                    If ItemsGrid.Rows(componentIndex).Tag.GetType = GetType(ProductCode) Then
                        Exit For
                    End If
                    component = ProductCode.getProductInfoFromList(CType(ItemsGrid.Rows(componentIndex).Tag, BomComponent).componentCode)
                    If component.bomsBelongingTo Is Nothing OrElse Not component.bomsBelongingTo.Contains(bomProduct) Then
                        Exit For
                    End If
                    ItemsGrid.Rows(componentIndex).Visible = False
                    If Not skipRefresh Then
                        ItemsGrid.Refresh()
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does the same as ApplyBomRowVisibility for DetailsGrid. Here a row is treated as a header
    ''' only by being a value in _productIdLookup, and tags are not inspected.
    ''' </summary>
    Private Sub ApplyStockRowVisibility(rowIndex As Integer, mode As RowHighlight, skipRefresh As Boolean)
        Dim index As Integer
        Dim childIndex As Integer
        Dim showRows As Boolean = False

        If DetailsGrid.Rows.Count <= rowIndex Then
            Throw New RecoverableException(StringTable.Lookup(-1251583879))
        End If

        If DetailsGrid.Rows.Count <> rowIndex + 1 Then
            Dim nextRowVisible As Boolean = DetailsGrid.Rows(rowIndex + 1).Visible

            Select Case mode
                Case RowHighlight.Collapse
                    If Not nextRowVisible Then
                        Exit Sub
                    End If
                    showRows = False
                Case RowHighlight.Toggle
                    showRows = Not nextRowVisible
                Case RowHighlight.Expand
                    If nextRowVisible Then
                        Exit Sub
                    End If
                    showRows = True
            End Select

            If showRows Then
                For index = rowIndex + 1 To DetailsGrid.Rows.Count - 1
                    If DetailsGrid.Rows(index).Visible OrElse _productIdLookup.ContainsValue(index) Then
                        Exit Sub
                    End If
                    DetailsGrid.Rows(index).Visible = True
                    If Not skipRefresh Then
                        DetailsGrid.Refresh()
                    End If
                Next
                Exit Sub
            End If

            ' Every row up to the next header is hidden, whatever its tag holds.
            For childIndex = rowIndex + 1 To DetailsGrid.Rows.Count - 1
                If _productIdLookup.ContainsValue(childIndex) Then
                    Exit For
                End If
                DetailsGrid.Rows(childIndex).Visible = False
                If Not skipRefresh Then
                    DetailsGrid.Refresh()
                End If
            Next
        End If
    End Sub

    Private Sub SetRowColors(ByRef grid As DataGridView, rowIndex As Integer, backColor As Color, foreColor As Color)
        grid.Rows(rowIndex).DefaultCellStyle.BackColor = backColor
        grid.Rows(rowIndex).DefaultCellStyle.ForeColor = foreColor
    End Sub

    Private Sub OnQuantityKeyPress(sender As Object, _
                                   e As KeyPressEventArgs) Handles QuantityBox.KeyPress
        'If we pressed enter key, then run stock check again
        If e.KeyChar = ChrW(Keys.Enter) Then
            Me.CheckBomStock()
        End If
    End Sub

    Private Sub OnQuantityChanged(sender As Object, _
                                  e As EventArgs) Handles CancelButton.Click
        Me.CheckBomStock()
    End Sub

    ''' <summary>
    ''' Checks whether the entered quantity of the current BOM can be built from stock. Each short
    ''' component row is coloured red and its index is kept in _lineIndexes, so the next check can
    ''' reset it.
    ''' </summary>
    Private Sub CheckBomStock()

        Dim selectedComponent As ProductCode
        Dim index As Integer
        Dim rowObject As Object
        Dim componentItem As BomComponent

        Dim qty As Integer = 1
        Try
            ' Text that does not convert to an integer shows a warning with the entered text, and
            ' the check is abandoned before any colours change.
            qty = CInt(CType(Me.QuantityBox, TextBox).Text)
        Catch
            MessageBox.Show(StringTable.Lookup(-1251583932) + CType(Me.QuantityBox, TextBox).Text + StringTable.Lookup(-1251583980), StringTable.Lookup(-1251583990), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End Try

        Dim allInStock As Boolean = True
        'Reset font color for components previously out of stock
        For Each rowIndex As Integer In _lineIndexes
            ' Rows marked red by the previous check go back to white and black before the new
            ' results are applied.
            SetRowColors(Me.ItemsGrid, rowIndex, Color.White, Color.Black)
        Next
        _lineIndexes.Clear()

        'let's cycle through all rows in the selected assembly
        ApplyBomRowVisibility(Me._currentRowIndex, RowHighlight.Expand, False)

        For index = Me._currentRowIndex + 1 To Me.ItemsGrid.Rows.Count - 1
            rowObject = Me.ItemsGrid.Rows(index).Tag
            'if we've reached another bom, then return from this process
            If rowObject.GetType = GetType(ProductCode) Then
                ' The scan stops at the next header row. Components of the current BOM are assumed
                ' to sit directly under its header.
                Exit For
            End If

            componentItem = CType(rowObject, BomComponent)
            selectedComponent = ProductCode.getProductInfoFromList(componentItem.componentCode)

            ' Service products are not checked for stock and never turn a row red.
            If selectedComponent.isServiceProduct Then
                Continue For
            End If

            ' A component that does not list the selected BOM in bomsBelongingTo marks the end of
            ' this BOM's rows, so the scan stops there.
            If selectedComponent.bomsBelongingTo Is Nothing Then
                Exit For
            Else
                If Not selectedComponent.bomsBelongingTo.Contains(Me._selectedProduct) Then
                    Exit For
                End If
            End If

            If componentItem IsNot Nothing Then
                ' Example: 10 in stock and 4 allocated gives 6 available. If the component is
                ' itself a BOM, the number of it that can still be assembled is added on top.
                Dim quantityAvailable As Decimal = selectedComponent.QTY_IN_STOCK - selectedComponent.QTY_ALLOCATED
                If selectedComponent.isBom Then
                    'if product is a BOM, add number of BOMs that can be assembled
                    quantityAvailable += selectedComponent.calculateMaxAssemble
                End If

                ' Example: 2 per BOM and quantity 4 need 8, and 8 is more than 6 available, so the
                ' row turns red and the BOM is not fully in stock.
                If quantityAvailable < componentItem.quantity * qty Then
                    'let's style a row in a format that we desire
                    SetRowColors(Me.ItemsGrid, index, Color.White, Color.Red)
                    allInStock = False
                    Me._lineIndexes.Add(index)
                End If
            End If

        Next

        ' A message appears only when everything is in stock. Shortages are reported solely by the
        ' red rows.
        If allInStock Then
            MessageBox.Show(StringTable.Lookup(-1251581981) + Me._selectedProduct.STOCK_CODE + StringTable.Lookup(-1251484354) + Me._selectedProduct.DESCRIPTION + StringTable.Lookup(-1251582015), StringTable.Lookup(-1251582019), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Private Sub OnEditBomClick(sender As Object, _
                               e As EventArgs) Handles SaveButton.Click
        ' The edit dialog opens only for a BOM. The integer stored in PathLabel.Tag is passed
        ' through as the id used when the product is shown again.
        If Me._selectedProduct.isBom Then
            Me.ShowBomEditDialog(DirectCast(Me.PathLabel.Tag, Integer))
        Else
            MessageBox.Show(StringTable.Lookup(-1251582062), String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Friend Sub ShowBomEditDialog(inId As Integer)
        Dim bomForm = New AssembleProductForm(Me._selectedProduct)
        ' The product is reloaded only when the dialog returns Yes. Any other result leaves the
        ' current display as it is.
        If (bomForm.ShowDialog() = DialogResult.Yes) Then
            Me.ShowProduct(Me._selectedProduct, inId)
        End If
    End Sub

    Private Sub OnUpdateCostClick(sender As Object, _
                                  e As EventArgs) Handles BrowseButton.Click

        ' The four label texts are placed into the confirmation message exactly as displayed, so
        ' the user confirms the figures currently on screen.
        Dim minCodePrice As String = Me.PathLabel.Text
        Dim maxCodePrice As String = Me.SubtitleLabel.Text
        Dim minPriceToUse As String = Me.TitleLabel.Text
        Dim maxPriceToUse As String = Me.CommentLabel.Text

        Dim bomId As Integer = CInt(Me.PathLabel.Tag)

        ' In demo mode an information message is shown instead, and nothing is saved.
        If OperationMenu.IsInDemoMode() Then
            MessageBox.Show(StringTable.Lookup(-1251582083), StringTable.Lookup(-1251581515), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Dim confirmationString As String = _
            StringTable.Lookup(-1251582246) + minCodePrice + _
            StringTable.Lookup(-1251479249) + maxCodePrice + _
            StringTable.Lookup(-1251582293) + minPriceToUse + _
            StringTable.Lookup(-1251582327) + maxPriceToUse + _
            StringTable.Lookup(-1251582379)

        If MessageBox.Show(confirmationString, String.Empty, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ' On Yes, the product's calculatedCostPrice is saved as its purchase price. The
            ' product is then shown again so the display reflects the saved value.
            SavePurchasePrice(Me._selectedProduct, CDec(Me._selectedProduct.calculatedCostPrice))
            ShowProduct(Me._selectedProduct, bomId)
        End If
    End Sub

    Private Sub OnRecalculateClick(sender As Object, _
                                   e As EventArgs) Handles CancelButton2.Click
        ' Without a selected product there is nothing to act on, so an exclamation message is
        ' shown.
        If Me._selectedProduct Is Nothing Then
            MessageBox.Show(StringTable.Lookup(-1251582477), StringTable.Lookup(-1251582520), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim bomId As Integer
        Try
            ProductStockService.CreateNewComponent(Me._selectedProduct)
        Catch ex As RecoverableException
            ' A RecoverableException is reported as information only. The product is still
            ' reloaded afterwards, whether or not the call succeeded.
            MessageBox.Show(ex.Message, StringTable.Lookup(-1251582558), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
        bomId = CInt(Me.PathLabel.Tag)
        ShowProduct(Me._selectedProduct, bomId)
    End Sub

    Private Sub OnIgnoredClick(sender As Object, e As EventArgs) Handles ApplyButton.Click

    End Sub

    Private Sub OnFilterKeyPress(sender As Object, e As KeyPressEventArgs) Handles FilterBox.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            ApplyBomFilter()
        End If
    End Sub

    Private Sub OnFilterTextChanged(sender As Object, e As EventArgs) Handles FilterBox.TextChanged
        ApplyBomFilter()
    End Sub

    ''' <summary>
    ''' Filters ItemsGrid header rows by a case-insensitive substring of stock code or description.
    ''' For example, "ab" matches a code of "XAB-1". Layout is suspended while many rows change
    ''' visibility.
    ''' </summary>
    Private Sub ApplyBomFilter()

        Dim rowIndex As Integer
        Dim visibleIndex As Integer
        Dim bomToCheck As ProductCode

        Dim filterString As String = CType(FilterBox, TextBox).Text.ToLower
        Me.SuspendLayout()

        ' A blank or whitespace-only filter makes every header row visible again. Component rows
        ' keep whatever expanded or collapsed state they had.
        If Trim(filterString) = String.Empty Then
            For visibleIndex = 0 To ItemsGrid.Rows.Count - 1
                If Me._bomRowMap.ContainsValue(visibleIndex) Then
                    ItemsGrid.Rows(visibleIndex).Visible = True
                End If
            Next
        Else
            For rowIndex = 0 To ItemsGrid.Rows.Count - 1
                bomToCheck = Nothing
                If Me._bomRowMap.ContainsValue(rowIndex) Then
                    ' The tag type is checked so a BomComponent tag can still be resolved to its
                    ' product.
                    If ItemsGrid.Rows(rowIndex).Tag.GetType Is GetType(ProductCode) Then
                        bomToCheck = CType(ItemsGrid.Rows(rowIndex).Tag, ProductCode)
                    Else
                        bomToCheck = ProductCode.getProductInfoFromList(CType(ItemsGrid.Rows(rowIndex).Tag, BomComponent).componentCode)
                    End If
                    ' Or evaluates both Contains calls, so STOCK_CODE and DESCRIPTION must both be
                    ' non-null on every header product.
                    If bomToCheck.STOCK_CODE.ToLower.Contains(filterString) Or _
                            bomToCheck.DESCRIPTION.ToLower.Contains(filterString) Then
                        ItemsGrid.Rows(rowIndex).Visible = True
                    Else
                        ' A header that no longer matches is collapsed before it is hidden, so its
                        ' component rows do not stay visible under an invisible header.
                        ' skipRefresh avoids a repaint for every row.
                        ApplyBomRowVisibility(rowIndex, RowHighlight.Collapse, True)
                        ItemsGrid.Rows(rowIndex).Visible = False
                    End If
                End If
            Next
        End If

        Me.ResumeLayout()

    End Sub

    Private Sub OnRefreshFormClick(sender As Object, e As EventArgs) Handles RefreshButton.Click
        Dim panel As BomExplorerForm = Me
        ' Passes the form itself, so the service can refresh this instance.
        ProductStockService.RefreshForm(panel)
    End Sub

    Private Sub OnExportClick(sender As Object, e As EventArgs) Handles PrintButton.Click, DeleteButton.Click
        ProductStockService.ExportData()
    End Sub

    ''' <summary>
    ''' A single click on a DetailsGrid header row expands it if it differs from the last clicked
    ''' product, or toggles it if it is the same. So a second click on the same header collapses it.
    ''' </summary>
    Private Sub OnStockRowClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DetailsGrid.CellMouseClick
        Dim grid As DataGridView = CType(sender, DataGridView)
        Dim rowIndex As Integer = e.RowIndex
        ' A negative row index comes from the column header, which has no tag.
        If rowIndex < 0 Then Exit Sub
        Dim rowObject As Object = grid.Rows(rowIndex).Tag
        Dim clickedProduct As ProductCode = Nothing
        If rowObject.GetType = GetType(ProductCode) Then
            clickedProduct = CType(rowObject, ProductCode)
        Else
            clickedProduct = ProductCode.getProductInfoFromList(CType(rowObject, BomComponent).componentCode)
        End If

        If _productIdLookup.ContainsValue(rowIndex) Then
            If _activeProduct IsNot clickedProduct Then
                ApplyStockRowVisibility(rowIndex, RowHighlight.Expand, False)
            Else
                ApplyStockRowVisibility(rowIndex, RowHighlight.Toggle, False)
            End If
        End If

        ' Every click, including one on a component row, updates the remembered product.
        ' EditButton is shown only while a header row is the active row.
        _activeProduct = clickedProduct
        _activeProductId = e.RowIndex
        EditButton.Visible = _productIdLookup.ContainsValue(_activeProductId)
    End Sub

    ''' <summary>
    ''' Double-clicking a DetailsGrid component row jumps to that product's own BOM in ItemsGrid and
    ''' expands it there. The row's tag is cast directly to ProductCode.
    ''' </summary>
    Private Sub OnBomRowDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DetailsGrid.CellMouseDoubleClick
        Dim grid As DataGridView = CType(sender, DataGridView)
        Dim rowIndex As Integer = e.RowIndex
        Dim selectedComponent As ProductCode = CType(grid.Rows(rowIndex).Tag, ProductCode)

        Try
            If Not Me._productIdLookup.ContainsValue(rowIndex) Then
                ' Looking up a product that has no BOM header raises KeyNotFoundException, which
                ' is handled below.
                Dim bomRow As Integer = Me._bomRowMap(selectedComponent)
                Me.ItemsGrid.ClearSelection()
                Me.ItemsGrid.Rows(bomRow).Selected = True
                Me.ItemsGrid.FirstDisplayedScrollingRowIndex = bomRow
                MainTabControl.SelectedIndex = 0
                ' Switching to the first tab and simulating a double-click selects the BOM as a
                ' real click would. It is then expanded explicitly.
                OnGridCellClick(ItemsGrid, New DataGridViewCellMouseEventArgs(0, bomRow, 0, 0, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)))
                ApplyBomRowVisibility(bomRow, RowHighlight.Expand, False)
            End If
        Catch e1 As Generic.KeyNotFoundException
            'Catch situation where the selected stock item is not a BOM
            If OperationMenu.IsInDemoMode() Then
                ' Double-clicking a product that is not a BOM shows a message only in demo mode.
                ' Otherwise nothing visible happens.
                MessageBox.Show(StringTable.Lookup(-1251581902) + selectedComponent.STOCK_CODE + StringTable.Lookup(-1251582592), StringTable.Lookup(-1251581515), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch e2 As InvalidOperationException
            MessageBox.Show(StringTable.Lookup(-1251583775) + selectedComponent.STOCK_CODE + StringTable.Lookup(-1251583778), StringTable.Lookup(-1251583848), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch
            Throw
        End Try

    End Sub

    Private Sub OnIgnoredChange(sender As Object, e As EventArgs) Handles SortCombo.SelectedIndexChanged

    End Sub

    Private Sub OnStockFilterKeyPress(sender As Object, e As KeyPressEventArgs) Handles SearchBox.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            ApplyStockFilter()
        End If
    End Sub

    Private Sub OnStockFilterTextChanged(sender As Object, e As EventArgs) Handles SearchBox.TextChanged
        ApplyStockFilter()
    End Sub

    ''' <summary>
    ''' Performs the DetailsGrid counterpart of ApplyBomFilter, matching header rows by stock code
    ''' or description. Unlike ApplyBomFilter it does not suspend layout, and header tags are cast
    ''' straight to ProductCode.
    ''' </summary>
    Private Sub ApplyStockFilter()

        Dim rowIndex As Integer
        Dim visibleIndex As Integer
        Dim filterString As String = CType(SearchBox, TextBox).Text.ToLower
        Dim componentToCheck As ProductCode

        If Trim(filterString) = String.Empty Then
            For visibleIndex = 0 To DetailsGrid.Rows.Count - 1
                If Me._productIdLookup.ContainsValue(visibleIndex) Then
                    DetailsGrid.Rows(visibleIndex).Visible = True
                End If
            Next
        Else
            For rowIndex = 0 To DetailsGrid.Rows.Count - 1
                If Me._productIdLookup.ContainsValue(rowIndex) Then
                    componentToCheck = CType(DetailsGrid.Rows(rowIndex).Tag, ProductCode)
                    If componentToCheck.STOCK_CODE.ToLower.Contains(filterString) Or _
                            componentToCheck.DESCRIPTION.ToLower.Contains(filterString) Then
                        DetailsGrid.Rows(rowIndex).Visible = True
                    Else
                        ' Non-matching headers are collapsed without a repaint per row, then
                        ' hidden.
                        ApplyStockRowVisibility(rowIndex, RowHighlight.Collapse, True)
                        DetailsGrid.Rows(rowIndex).Visible = False
                    End If
                End If
            Next
        End If

    End Sub

    Private Sub OnTabIndexChanged(sender As Object, e As EventArgs) Handles MainTabControl.SelectedIndexChanged
        Dim selectionMade As Integer = MainTabControl.SelectedIndex
    End Sub

    Private Sub ReportProgress(inPercentage As Integer, inText As String)
        ' While the form is hidden, progress goes to ProgressReporter instead of the status bar.
        If (Me.Visible) Then
            Me.ProgressBar.Value = inPercentage
            Me.StatusText.Text = inText
            ' Refresh repaints the status bar at once, so the new value shows before the current
            ' work ends.
            Me.StatusBar.Refresh()
        Else
            ' The three Nothing arguments are passed through unchanged to ProgressReporter.
            ProgressReporter.ReportProgress(inPercentage, inText, Nothing, Nothing, Nothing)
        End If
    End Sub

    Private Sub OnModeCheckedChanged(sender As Object, e As EventArgs) Handles SortDescRadio.CheckedChanged
        ' When checked, the path and name inputs are shown, the count caption is hidden and
        ' CloseButton gets one caption. When unchecked, the reverse applies and CloseButton gets
        ' another caption.
        If SortDescRadio.Checked Then
            CountCaption.Visible = False
            NameCaption.Visible = True
            PathBox.Visible = True
            PathCaption.Visible = True
            NameBox.Visible = True
            CloseButton.Text = StringTable.Lookup(-1251588504)
        Else
            CountCaption.Visible = True
            NameCaption.Visible = False
            PathBox.Visible = False
            PathCaption.Visible = False
            NameBox.Visible = False
            CloseButton.Text = StringTable.Lookup(-1251582609)
        End If
    End Sub

    Private Sub OnSaveClick(sender As Object, e As EventArgs) Handles CloseButton.Click
        Dim pathText As String = PathBox.Text
        Dim nameText As String = NameBox.Text
        Dim useDescending As Boolean = SortDescRadio.Checked
        Try
            ' The radio state and the two texts are saved together. Both boxes are cleared only
            ' after the save and its confirmation succeed.
            ProductStockService.SaveSettings(useDescending, pathText, nameText)
            MessageBox.Show(StringTable.Lookup(-1251582654), StringTable.Lookup(-1251582704), MessageBoxButtons.OK, MessageBoxIcon.Information)
            PathBox.Text = String.Empty
            NameBox.Text = String.Empty
        Catch ex As RecoverableException
            ' A RecoverableException with an empty message is swallowed without any notice.
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, StringTable.Lookup(-1251582721), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End Try
    End Sub

    Private Sub OnSettingsClick(sender As Object, e As EventArgs) Handles LogoPicture.Click
        AppEnvironment.CommonLibrary.showSettingsForm(Settings.SettingsSection.Products, ProgramTab.Main, Operation.getOperationById(OperationId.bomExplorer))
    End Sub

    Private Sub OnTabSelecting(tabs As TabControl, e As CancelEventArgs) Handles MainTabControl.Selecting
        ' Moving to the log tab or the filters tab is cancelled when the matching operation is not
        ' licensed. The two checks are independent, and each shows its own message.
        If tabs.SelectedTab.Name = LogTab.Name AndAlso Not Licence.getLicence().isOperationLicensed(Operation.getOperationById(OperationId.viewLog)) Then
            MessageBox.Show(StringTable.Lookup(-1251582759), StringTable.Lookup(-1251582943), MessageBoxButtons.OK, MessageBoxIcon.Information)
            e.Cancel = True
        End If
        If tabs.SelectedTab.Name = FiltersTab.Name AndAlso Not Licence.getLicence().isOperationLicensed(Operation.getOperationById(OperationId.productFilters)) Then
            MessageBox.Show(StringTable.Lookup(-1251582949), StringTable.Lookup(-1251582943), MessageBoxButtons.OK, MessageBoxIcon.Information)
            e.Cancel = True
        End If
    End Sub

    Private Sub OnFirstShown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' _isLoaded makes the load run once, even if Shown is raised again. SortCombo is set to
        ' its first entry only after loading has finished.
        If Not _isLoaded Then
            BeginLoad()

            Me.SortCombo.SelectedIndex = 0

            _isLoaded = True
        End If
    End Sub

    Private Sub BeginLoad()
        ' The wait cursor and progress at 20 stay in place until RunRefreshSequence sets progress
        ' to 0 and restores the arrow cursor.
        Cursor.Current = Cursors.WaitCursor

        'setup progress tracking components
        ProgressBar.Value = 20
        StatusText.Text = StringTable.Lookup(-1251585218)

        ' Sales orders must be loaded before the refresh, which rebuilds the rows from them.
        LoadSalesOrders()
        RunRefreshSequence()
    End Sub

    Friend Sub LoadSalesOrders()

        'get sales orders from enabled years
        Dim enabledYears As Boolean = Settings.getBooleanValue(StringTable.Lookup(-1251585252))
        ' The setting is negated, so when it is false only back orders are fetched.
        Dim showBackOrdersOnly As Boolean = Not Settings.getBooleanValue(StringTable.Lookup(-1251585307))

        _salesOrders = SalesOrder.findSalesOrders(enabledYears, showBackOrdersOnly, Nothing)
    End Sub

    Private Sub OnSearchClick(sender As Object, e As EventArgs) Handles DeleteButton2.Click
        ShowSearchBar()
    End Sub

    Private Sub OnSearchKeyDown(sender As Object, e As KeyEventArgs) Handles SearchInput.KeyDown
        If e.KeyCode = Keys.Enter Then
            ShowSearchBar()
        End If
        If e.KeyCode = Keys.Escape Then
            HideSearchBar()
        End If
    End Sub

    Private Sub ShowSearchBar()
        ' A blank search does nothing. Otherwise the search button is highlighted, the cancel
        ' button appears and the rows are rebuilt.
        If Not SearchInput.Text.isNullEmptyOrWhiteSpace Then
            DeleteButton2.BackColor = Color.LightGreen
            BrowseFolderButton.Visible = True
            RunRefreshSequence()
        End If
    End Sub

    Private Sub OnSearchCancelClick(sender As Object, e As EventArgs) Handles BrowseFolderButton.Click
        HideSearchBar()
    End Sub

    Private Sub HideSearchBar()
        DeleteButton2.BackColor = Color.Transparent
        BrowseFolderButton.Visible = False
        ' The text is cleared before the refresh, so the rows are rebuilt without any search term.
        SearchInput.Clear()
        RunRefreshSequence()
    End Sub

    ''' <summary>This will reapply any search term to the main components list</summary>
    Private Sub RunRefreshSequence()
        ' Progress is set to 70 and the status text is shown while RefreshOrderRows runs.
        ' Afterwards both are reset and the cursor is restored, which ends what BeginLoad began.
        ProgressBar.Value = 70
        StatusText.Text = StringTable.Lookup(-1251585335)
        RefreshOrderRows()
        ProgressBar.Value = 0
        StatusText.Text = String.Empty
        Cursor.Current = Cursors.Arrow
    End Sub

    Private Sub OnReloadClick(sender As Object, e As EventArgs) Handles ResetButton.Click
        ' Runs the whole load again, fetching sales orders afresh before rebuilding the rows.
        BeginLoad()
    End Sub

End Class
