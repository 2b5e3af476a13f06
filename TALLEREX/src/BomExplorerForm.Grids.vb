' Builds and drives the two grids of a bill-of-materials browser and the detail pane beside them.
' PopulateGrids fills the left grid with each BOM product followed by its hidden component rows,
' and the right grid with products that sit on BOMs followed by hidden rows for those BOMs. Both
' passes record row positions in _bomRowMap and _productIdLookup, which ShowProduct and the click
' handler consult to tell master rows apart. A row click resolves the row's Tag to a ProductCode
' and fills the detail labels, while ClearDetails and ResetForm put labels and edit controls back
' to empty. ResetForm must run before a repeat PopulateGrids, because both maps use Add and throw
' on a product already present.
Imports TALLEREX.ProductFunctions

Partial Friend NotInheritable Class BomExplorerForm
    Inherits AdvantageControls.FrmAdvantageBaseForm

#Region "controls"
    ''' <summary>
    ''' Control fields declared WithEvents so handlers in this class can attach to them through
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents ActionPanel As Panel
    Friend WithEvents PrintButton As Button
    Friend WithEvents CancelButton2 As Button
    Friend WithEvents RowsCaption As Label
    Friend WithEvents EditButton As Button
    Friend WithEvents BrowseFolderButton As Button
    Friend WithEvents QuantityBox As AdvantageControls.NumericTextbox
    Friend WithEvents CodeColumn As DataGridViewTextBoxColumn
    Friend WithEvents DescriptionColumn As DataGridViewTextBoxColumn
    Friend WithEvents PriceColumn As DataGridViewTextBoxColumn
    Friend WithEvents SalesColumn As DataGridViewTextBoxColumn
    Friend WithEvents StockColumn As DataGridViewTextBoxColumn
    Friend WithEvents AllocatedColumn As DataGridViewTextBoxColumn
    Friend WithEvents OnOrderColumn As DataGridViewTextBoxColumn
    Friend WithEvents LevelColumn As DataGridViewTextBoxColumn
    Friend WithEvents DeleteButton2 As Button
    Friend WithEvents BomQtyColumn As DataGridViewTextBoxColumn
    Friend WithEvents BomCodeColumn As DataGridViewTextBoxColumn
    Friend WithEvents BomDescriptionColumn As DataGridViewTextBoxColumn
    Friend WithEvents BomStockColumn As DataGridViewTextBoxColumn
    Friend WithEvents BomAllocColumn As DataGridViewTextBoxColumn
#End Region

#Region "--Private Routines--"


    ''' <summary>
    ''' Returns the form to its pre-load state: empties both grids, forgets the selected and active
    ''' product using -1 as the "no row" index, and replaces both row maps with new empty
    ''' dictionaries so the next PopulateGrids can Add the same products again without a
    ''' duplicate-key exception.
    ''' </summary>
    Friend Sub ResetForm()
        Logger.WriteLog(Logger.LogLevel.TRACE, "clear form", 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251583246), 0, 0, 0)
        'datagrid clean up
        dgOnboard.Rows.Clear()
        detailsGrid.Rows.Clear()
        Logger.WriteLog(Logger.LogLevel.TRACE, "Clear out sel products", 0, 0, 0)
        _selectedProduct = Nothing
        _currentRowIndex = -1
        _activeProduct = Nothing
        _activeProductId = -1
        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251583282), 0, 0, 0)
        _bomRowMap = New Dictionary(Of ProductCode, Integer)()
        _productIdLookup = New Dictionary(Of ProductCode, Integer)()
        Logger.WriteLog(Logger.LogLevel.TRACE, "reset the onboard form", 0, 0, 0)
        ' Blanks every detail label and hides the BOM editing controls.
        ClearDetails()
        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251583359), 0, 0, 0)
        'reset stock code dialogue
        filterBox.Text = String.Empty
        SearchBox.Text = String.Empty
        Logger.WriteLog(Logger.LogLevel.TRACE, "make edit button invisible", 0, 0, 0)
        ' Keeps the footer visible; ShowProduct hides it while a product is on display.
        footerPanel.Visible = True
    End Sub


    ''' <summary>
    ''' Runs on form load: the hint and warning labels appear only in demo mode, and the refresh
    ''' button is hidden for any role other than full access or administrator.
    ''' </summary>
    Private Sub OnFormShown(sender As Object, e As EventArgs) Handles MyBase.Load
        If OperationMenu.IsInDemoMode() Then
            hintLabel.Visible = True
            warningLabel.Visible = True
        Else
            hintLabel.Visible = False
            warningLabel.Visible = False
        End If
        ' CallByName reads the role property by late binding at run time, so the property named by
        ' the string table must exist on the returned accounts object or the call raises an
        ' exception; the value is then cast to ValidationFlags.
        Dim role As TALLEREX.Constants.ValidationFlags = CType(CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251583396), CallType.Get), TALLEREX.Constants.ValidationFlags)
        ' Uses the non-short-circuit And, but both sides are plain comparisons, so the outcome is
        ' the same as AndAlso.
        If role <> TALLEREX.Constants.ValidationFlags.FULL_ACCESS And role <> TALLEREX.Constants.ValidationFlags.ADMINISTRATOR Then
            refreshButton.Visible = False
        End If
        ' The detail pane starts empty until a row is clicked.
        ClearDetails()
    End Sub

    ''' <summary>
    ''' Fills both grids from the product list in one of two ways: demo mode adds rows straight to
    ''' the grids for the first BOM only, while normal mode builds rows off-grid for every product
    ''' and adds them in one AddRange per grid.
    ''' </summary>
    Friend Sub PopulateGrids(products As List(Of ProductCode))
        Logger.WriteLog(Logger.LogLevel.TRACE, "create the bom details view", 0, 0, 0)
        ReportProgress(0, StringTable.Lookup(-1251583443))
        ' A 30-pixel left indent marks child rows (components or parent BOMs) under the row they
        ' belong to.
        Dim bomLevelPadding As New Padding(30, 0, 0, 0)
        ' Auto-sizing is turned off first so adding many rows does not make the grid re-measure
        ' its columns on each add.
        For Each column As DataGridViewColumn In dgOnboard.Columns
            column.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        Next

        For Each column As DataGridViewColumn In detailsGrid.Columns
            column.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        Next

        ' Layout is suspended while rows are added and resumed at the end of the normal-mode
        ' branch.
        dgOnboard.SuspendLayout()
        detailsGrid.SuspendLayout()

        dgOnboard.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgOnboard.RowHeadersVisible = False
        detailsGrid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        detailsGrid.RowHeadersVisible = False
        'create the bom master list with the first product of the bom 
        If OperationMenu.IsInDemoMode() Then
            ' Demo mode shows only the first BOM in the list, with its components in the left grid
            ' and their breakdown in the right grid.
            Logger.WriteLog(Logger.LogLevel.TRACE, "tablet form", 0, 0, 0)
            Dim bomMasterList As ProductCode = Nothing
            For Each product In products
                If product.isBom Then
                    Logger.WriteLog(Logger.LogLevel.TRACE, "tablet form searching for boms products", 0, 0, 0)
                    'add the master product to the datagridview
                    Dim rc As Integer = dgOnboard.Rows.Add(product.STOCK_CODE, product.DESCRIPTION, String.Empty)

                    ' On a master row the first cell holds the stock code, right-aligned; on
                    ' component rows the same column holds the quantity.
                    dgOnboard.Rows(rc).Cells(0).Style.Alignment = DataGridViewContentAlignment.MiddleRight

                    dgOnboard.Rows(rc).Tag = product
                    ' Maps the master product to its grid row; later code calls ContainsValue on
                    ' this map to decide whether a clicked row is a master row.
                    _bomRowMap.Add(product, rc)
                    Logger.WriteLog(Logger.LogLevel.TRACE, "tablet form add bom master products components", 0, 0, 0)
                    ' Component rows follow their master in quantity, code, description order,
                    ' start hidden and indented, and carry the BomComponent itself as Tag, which
                    ' the click handler turns back into a ProductCode.
                    For Each component In product.components.Values
                        Dim bomProduct = ProductCode.getProductInfoFromList(component.componentCode)
                        rc = dgOnboard.Rows.Add(component.quantity, component.componentCode, bomProduct.DESCRIPTION)

                        dgOnboard.Rows(rc).DefaultCellStyle.Padding = New Padding(30, 0, 0, 0)
                        dgOnboard.Rows(rc).Visible = False
                        dgOnboard.Rows(rc).Tag = component
                    Next

                    'found the bom master break out.
                    bomMasterList = product

                    ' Stopping at the first BOM leaves bomMasterList holding that product; if none
                    ' is found it stays Nothing.
                    Exit For
                End If
            Next
            'now add the breakdown of the componenets from the bom master product.
            Logger.WriteLog(Logger.LogLevel.TRACE, CommonUtilities.GetTimeStamp() & "tablet form add product codes for boms from bom master component", 0, 0, 0)
            ' With no BOM among the products there is no breakdown to add.
            For Each component In If(bomMasterList, New ProductCode).components.Values
                ' Each component of the master gets a row in the details grid, followed by hidden,
                ' indented rows for every BOM that component belongs to.
                Dim product As ProductCode = ProductCode.getProductInfoFromList(component.componentCode)
                Dim r As Integer = detailsGrid.Rows.Add(product.STOCK_CODE, product.DESCRIPTION)

                detailsGrid.Rows(r).Cells(0).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                detailsGrid.Rows(r).Cells(1).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                detailsGrid.Rows(r).Tag = component
                ' Dictionary.Add throws if the same key is already present, so two components
                ' resolving to an equal product would stop the load here.
                _productIdLookup.Add(product, r)

                'add the bill of materials that this product are found on to the bom details list.
                If Not IsNothing(product.bomsBelongingTo) Then
                    For Each parentBom In product.bomsBelongingTo
                        Dim r_ As Integer = detailsGrid.Rows.Add(parentBom.STOCK_CODE, parentBom.DESCRIPTION)

                        detailsGrid.Rows(r_).DefaultCellStyle.Padding = bomLevelPadding
                        detailsGrid.Rows(r_).Cells(0).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        detailsGrid.Rows(r_).Cells(1).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        detailsGrid.Rows(r_).Visible = False
                        detailsGrid.Rows(r_).Tag = parentBom
                    Next


                End If
            Next
        Else
            ' Normal mode: rows are built into _originalRows and _filteredRows first, so each grid
            ' receives all its rows in a single AddRange call.
            Dim bp As Integer = 0
            Dim cost As Double = 0
            ' Progress runs from 5 towards 100 across the products; with 190 products each step is
            ' 0.5, so after 100 products cost is 50 and the reported value is Floor(5 + 50) = 55.
            Dim step_size As Double = 95 / products.Count
            _originalRows = New List(Of DataGridViewRow)
            _filteredRows = New List(Of DataGridViewRow)

            'create a row for the datagridview
            For Each product In products
                ' Progress is reported on the first product and then every 100th, which limits UI
                ' updates on long lists.
                If bp Mod 100 = 0 Then
                    ReportProgress(CInt(Math.Floor(5 + cost)), StringTable.Lookup(-1251583615) & product.STOCK_CODE)
                End If
                If product.isBom Then
                    Dim r As New DataGridViewRow
                    r.Cells.Add(GridHelper.CreateTextCell(product.STOCK_CODE))
                    r.Cells.Add(GridHelper.CreateTextCell(product.DESCRIPTION))
                    r.Cells.Add(GridHelper.CreateTextCell(String.Empty))
                    r.Tag = product
                    ' The count before the Add is the index the row will have once AddRange
                    ' appends the list to a grid with no earlier rows, so the map value matches
                    ' the grid row.
                    Dim rowIndex As Integer = _originalRows.Count
                    _originalRows.Add(r)
                    _bomRowMap.Add(product, rowIndex)

                    For Each component In product.components.Values
                        Dim componentProduct As ProductCode = ProductCode.getProductInfoFromList(component.componentCode)
                        Dim componentRow As New DataGridViewRow
                        ' Component rows use the same quantity, code, description layout as in
                        ' demo mode.
                        componentRow.Cells.Add(GridHelper.CreateTextCell(component.quantity))
                        componentRow.Cells.Add(GridHelper.CreateTextCell(componentProduct.STOCK_CODE))
                        componentRow.Cells.Add(GridHelper.CreateTextCell(componentProduct.DESCRIPTION))
                        componentRow.Visible = False
                        componentRow.DefaultCellStyle.Padding = bomLevelPadding
                        componentRow.Tag = component
                        _originalRows.Add(componentRow)
                    Next
                End If
                ' Called for every product, BOM or not, so any product that belongs to a BOM gets
                ' its own block in the details list.
                AddBomChildRows(product, bomLevelPadding)
                cost += step_size
                bp += 1
            Next

            'add the rows to the actual gridview.

            dgOnboard.Rows.AddRange(_originalRows.ToArray())
            ' Each grid receives its prepared rows in a single AddRange call.
            detailsGrid.Rows.AddRange(_filteredRows.ToArray())

            For Each column As DataGridViewColumn In dgOnboard.Columns
            Next
            For Each column As DataGridViewColumn In detailsGrid.Columns
            Next


            ' Layout resumes only after all rows are in, then a refresh repaints the left grid.
            dgOnboard.ResumeLayout()
            detailsGrid.ResumeLayout()
            dgOnboard.Refresh()
            ' Progress back to 0 with empty text clears the progress display.
            ReportProgress(0, String.Empty)
            Logger.WriteLog(Logger.LogLevel.TRACE, "end create the bom details view", 0, 0, 0)
        End If

    End Sub

    ''' <summary>
    ''' Adds one row for a product that belongs to at least one BOM, then one hidden, indented row
    ''' per parent BOM; a null or empty bomsBelongingTo adds nothing. The lookup value is the
    ''' product row's position in _filteredRows: after two products with three parents each, the
    ''' third product gets index 8.
    ''' </summary>
    Private Sub AddBomChildRows(ByRef ProductCode As ProductCode, ByVal padding As Padding)
        If Not IsNothing(ProductCode.bomsBelongingTo) AndAlso ProductCode.bomsBelongingTo.Count > 0 Then
            Dim r As DataGridViewRow = New DataGridViewRow
            r.Cells.Add(GridHelper.CreateTextCell(ProductCode.STOCK_CODE))
            r.Cells.Add(GridHelper.CreateTextCell(ProductCode.DESCRIPTION))

            'align the whole code to the left.
            r.Cells(0).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            r.Cells(1).Style.Alignment = DataGridViewContentAlignment.MiddleLeft

            r.Tag = ProductCode
            Dim rowIndex As Integer = _filteredRows.Count
            _filteredRows.Add(r)
            _productIdLookup.Add(ProductCode, rowIndex)

            'now add all the boms that this particular product was located on originally.
            For Each parent As ProductCode In ProductCode.bomsBelongingTo
                Dim r_ As DataGridViewRow = New DataGridViewRow
                r_.Cells.Add(GridHelper.CreateTextCell(parent.STOCK_CODE))
                r_.Cells.Add(GridHelper.CreateTextCell(parent.DESCRIPTION))

                r_.Visible = False

                'align the whole code to the left.
                r_.Cells(0).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                r_.Cells(1).Style.Alignment = DataGridViewContentAlignment.MiddleLeft

                r_.DefaultCellStyle.Padding = padding

                r_.Tag = parent
                _filteredRows.Add(r_)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds a one-entry change log from the old to the new purchase price, hands it with the
    ''' stock code to SageDataSync.LoadRecordsByMode, then updates the in-memory product.
    ''' </summary>
    Private Sub SavePurchasePrice(ByRef Code As ProductCode, newPrice As Decimal)
        Logger.WriteLog(Logger.LogLevel.TRACE, "update local cost price from product code: " & Code.STOCK_CODE, 0, 0, 0)
        Dim updates As New List(Of ParameterModels.ChangeLogEntry)
        ' The old value is read here, before the assignment below overwrites it, so the change log
        ' holds both prices.
        updates.Add(New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251527229),
                                                  CStr(Code.LAST_PURCHASE_PRICE),
                                                  CStr(newPrice)))
        SageDataSync.LoadRecordsByMode(StringTable.Lookup(-1251480705), StringTable.Lookup(-1251491708), StringTable.Lookup(-1251491708), Code.STOCK_CODE, TALLEREX.Constants.MessageKind.none, updates, Nothing)

        ' The local price changes only after the sync call returns; if that call throws, the
        ' product keeps its old price.
        Code.LAST_PURCHASE_PRICE = newPrice
        Logger.WriteLog(Logger.LogLevel.TRACE, "end update local cost price from product code", 0, 0, 0)
    End Sub

    ''' <summary>
    ''' Shows the footer, blanks the value labels and hides the BOM-only controls (quantity box,
    ''' save, cancel, browse).
    ''' </summary>
    Private Sub ClearDetails()
        Logger.WriteLog(Logger.LogLevel.TRACE, "reset the onboard form", 0, 0, 0)
        footerPanel.Visible = True

        commentLabel.Text = String.Empty
        pathLabel.Text = String.Empty
        titleLabel.Text = String.Empty
        subtitleLabel.Text = String.Empty
        createdLabel.Text = String.Empty
        TypeValueLabel.Text = String.Empty
        locationLabel.Text = String.Empty
        versionLabel.Text = String.Empty

        nameLabel.Visible = False
        dateLabel.Visible = False
        SaveButton.Visible = False
        cancelButton.Visible = False
        QuantityBox.Visible = False
        browseButton.Visible = False

        ' Colours are reset because ShowProduct turns these labels red on a cost mismatch.
        commentLabel.ForeColor = System.Drawing.Color.Black
        titleLabel.ForeColor = System.Drawing.Color.Black
    End Sub

    ''' <summary>
    ''' Fills the detail pane from a product and enables BOM editing only when the product is a BOM
    ''' and rowIndex is one of its master rows.
    ''' </summary>
    Private Sub ShowProduct(Code As ProductCode, rowIndex As Integer)
        Logger.WriteLog(Logger.LogLevel.TRACE, "selected code: " & Code.STOCK_CODE, 0, 0, 0)
        footerPanel.Visible = False

        commentLabel.Text = Code.calculateBomCostPrice()
        pathLabel.Text = Code.STOCK_CODE
        ' Prices are shown to four decimals, e.g. 12.5 displays as 12.5000.
        titleLabel.Text = Code.LAST_PURCHASE_PRICE.ToString("0.0000")

        subtitleLabel.Text = Code.DESCRIPTION

        locationLabel.Text = Code.SALES_PRICE.ToString("0.0000")

        versionLabel.Text = Code.QTY_IN_STOCK
        emptyLabel.Text = Code.QTY_ALLOCATED
        TypeValueLabel.Text = Code.QTY_ON_ORDER

        ' ContainsValue scans every map value, so a BOM reached through a component row or the
        ' details grid gets the read-only layout.
        If (Code.isBom) AndAlso (_bomRowMap.ContainsValue(rowIndex)) Then
            nameLabel.Visible = True
            dateLabel.Visible = True
            SaveButton.Visible = True
            cancelButton.Visible = True
            QuantityBox.Visible = True
            createdLabel.Text = Code.calculateMaxAssemble()
            'If the code in question is a BOM, check weather the cost price calculated by one level up sub-assemble price equals the cost price that we already have listed.
            If Code.calculatedCostPrice <> Code.LAST_PURCHASE_PRICE Then
                browseButton.Visible = True
                commentLabel.ForeColor = System.Drawing.Color.Red
                titleLabel.ForeColor = System.Drawing.Color.Red
            Else
                browseButton.Visible = False
                commentLabel.ForeColor = System.Drawing.Color.Black
                titleLabel.ForeColor = System.Drawing.Color.Black
            End If

        Else
            nameLabel.Visible = False
            dateLabel.Visible = False
            SaveButton.Visible = False
            cancelButton.Visible = False
            QuantityBox.Visible = False
            browseButton.Visible = False
            createdLabel.Text = String.Empty
            ' Non-master rows show no calculated cost.
            commentLabel.Text = String.Empty
            titleLabel.ForeColor = System.Drawing.Color.Black
        End If

        ' The row index is kept on pathLabel.Tag for handlers that act on the displayed product.
        pathLabel.Tag = rowIndex
    End Sub

#End Region


    ''' <summary>
    ''' Ignores clicks on the header row (index below 0), resolves the row's Tag to a ProductCode,
    ''' and updates selection and the detail pane.
    ''' </summary>
    Private Sub OnGridCellClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles ItemsGrid.CellMouseClick
        Dim grid As DataGridView = CType(sender, DataGridView)
        Dim rowIndex = e.RowIndex
        If rowIndex < 0 Then Exit Sub
        Dim value As Object = grid.Rows(rowIndex).Tag

        'check if value is returned as expected.'
        Dim productSelected As ProductCode = Nothing
        ' Exact type comparison: any Tag that is not exactly ProductCode is cast to BomComponent
        ' and looked up by its component code.
        If value.GetType() = GetType(ProductCode) Then
            productSelected = CType(value, ProductCode)
        Else
            'must be of type bomComponent
            'convert it to its pc equivalent
            productSelected = ProductCode.getProductInfoFromList(CType(value, BomComponent).componentCode)
        End If

        ' Selection highlighting applies only to master rows recorded in _bomRowMap.
        If _bomRowMap.ContainsValue(rowIndex) Then
            UpdateSelection(productSelected, rowIndex)
        End If
        SetCurrentProduct(productSelected, e.RowIndex)
        ShowProductRow(productSelected, rowIndex)
    End Sub

    ''' <summary>
    ''' Compares by reference with the current selection: a different product gets the normal
    ''' highlight, the already selected one gets the selected highlight.
    ''' </summary>
    Private Sub UpdateSelection(Code As ProductCode, rowIndex As Integer)
        If _selectedProduct IsNot Code Then
            ApplyBomRowVisibility(rowIndex, RowHighlight.normal, False)
        Else
            ApplyBomRowVisibility(rowIndex, RowHighlight.selected, False)
        End If
    End Sub
End Class
