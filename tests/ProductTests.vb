Imports System.Reflection
Imports System.Windows.Forms
Imports TALLEREX.ProductFunctions

''' <summary>
''' Products: the bill of materials explorer, assembly, delivery-address import, product restrictions,
''' the replacement product picker.
''' </summary>
Public Class ProductTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' Each test instance gets the main window from StartMainWindow; the menu operations below are
    ''' opened against it as their owner.
    ''' </summary>
    Private ReadOnly window As FrmMain = StartMainWindow()

    ''' <summary>Two bills of materials (KIT1: 2 x PART-A + 1 x PART-B; KIT2: 1 x PART-A) and their parts.</summary>
    Private Shared Function MakeProducts() As List(Of ProductCode)
        ' PART-A has 10 in stock and 2 allocated, so 8 are free for building; the later stock and
        ' build checks rely on that 8.
        Dim a As New ProductCode With {.STOCK_CODE = "PART-A", .Description = "Bolt", .QTY_IN_STOCK = 10, .QTY_ALLOCATED = 2, .LAST_PURCHASE_PRICE = 1.5}
        Dim b As New ProductCode With {.STOCK_CODE = "PART-B", .Description = "Plate", .QTY_IN_STOCK = 3, .LAST_PURCHASE_PRICE = 4}
        ' The stored price of 6 differs from the cost worked out from the components (2 x 1.5 + 1
        ' x 4 = 7), so tests can tell the two apart.
        Dim kit1 As New ProductCode With {.STOCK_CODE = "KIT1", .Description = "Bracket kit", .LAST_PURCHASE_PRICE = 6}
        ' Components are keyed by line number, 1 and 2, in the order the kit lists them.
        kit1.components.Add(1, New BomComponent With {.componentCode = "PART-A", .quantity = 2})
        kit1.components.Add(2, New BomComponent With {.componentCode = "PART-B", .quantity = 1})
        Dim kit2 As New ProductCode With {.STOCK_CODE = "KIT2", .Description = "Bolt pack", .LAST_PURCHASE_PRICE = 1.5}
        kit2.components.Add(1, New BomComponent With {.componentCode = "PART-A", .quantity = 1})
        ' The order matters: index 0 is KIT1, 1 is PART-A, 2 is PART-B and 3 is KIT2. Tests pick
        ' products by index, and GetRange(1, 2) takes just the two plain parts.
        Dim products As New List(Of ProductCode) From {kit1, a, b, kit2}
        ' Registers the list as the loaded products so lookups by code find them. linkBoms then
        ' joins each component code to its product; the bomsBelongingTo check in the cost test
        ' reads that link.
        ProductCode.setProductCodes(products, True)
        ProductCode.linkBoms(products)
        Return products
    End Function

    Private Shared Sub Invoke(target As Object, name As String, ParamArray args As Object())
        ' Event handlers are private, so they are found by name through reflection. An unknown
        ' name leaves GetMethod returning Nothing and fails here, and anything the handler throws
        ' comes back wrapped in TargetInvocationException.
        target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Sub

    ''' <summary>An explorer listing the products, with the first BOM clicked.</summary>
    Private Shared Function ExplorerOnFirstBom(products As List(Of ProductCode)) As BomExplorerForm
        ' Populating the grids first is required, since the click below reads ItemsGrid row 0,
        ' which the demo-mode test shows to be KIT1.
        Dim explorer As New BomExplorerForm
        explorer.PopulateGrids(products)
        ' A single left click on row 0, column 0 selects KIT1 the way a user would; the stock
        ' check and the cost buttons then act on it.
        Invoke(explorer, "OnGridCellClick", explorer.ItemsGrid, New DataGridViewCellMouseEventArgs(0, 0, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
        Return explorer
    End Function

    <Fact>
    Public Sub ProductJobsStopAtTheAccountsSession()
        ' Each operation goes through the menu as a user would start it, and one dialog per
        ' operation is expected.
        For Each id In {OperationId.bomExplorer, OperationId.RestrictProducts, OperationId.ReplaceProductCode}
            Dim opened = DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(id), window))
            ' only the session's message, shown under the operation's name
            Assert.Equal({"MessageBoxForm::" & id.ToString()}, opened)
        Next
    End Sub

    <Fact>
    Public Sub BomCostAndBuildableQuantityComeFromTheComponents()
        ' Index 0 is KIT1.
        Dim kit1 = MakeProducts()(0)
        ' PART-A: 8 free / 2 = 4 builds, PART-B: 3 free / 1 = 3 builds
        Assert.Equal(3, kit1.calculateMaxAssemble())
        ' 2 x 1.5 for PART-A plus 1 x 4 for PART-B gives 7, not the stored 6.
        Assert.Equal(7.0, kit1.calculatedCostPrice)
        ' PART-A sits in both kits, and the kits come back in list order.
        Assert.Equal({"KIT1", "KIT2"}, ProductCode.getProductInfoFromList("PART-A").bomsBelongingTo.Select(Function(p) p.STOCK_CODE))
        Assert.Equal(1, ProductStockService.CheckForChanges().Count)
    End Sub

    <Fact>
    Public Sub DemoModeListsTheFirstBomOnlyAndTheFilterHidesIt()
        Dim products = MakeProducts()
        Using explorer As New BomExplorerForm
            explorer.PopulateGrids(products)
            ' KIT1 and its two components; KIT2 is not listed in demo mode
            Assert.Equal(3, explorer.ItemsGrid.Rows.Count)
            ' The row's Tag holds the ProductCode instance itself, not a copy of its values.
            Assert.Same(products(0), explorer.ItemsGrid.Rows(0).Tag)
            ' Only KIT2's description contains "pack", so KIT1's row hides. "bracket" in lower
            ' case then matches "Bracket kit", so the filter ignores case.
            explorer.FilterBox.Text = "pack"
            Assert.False(explorer.ItemsGrid.Rows(0).Visible)
            explorer.FilterBox.Text = "bracket"
            Assert.True(explorer.ItemsGrid.Rows(0).Visible)
            ' a click on either grid's column header chooses nothing
            Invoke(explorer, "OnGridCellClick", explorer.ItemsGrid, New DataGridViewCellMouseEventArgs(0, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
            ' Row index -1 is the header row; these calls only need to finish without throwing.
            Invoke(explorer, "OnStockRowClick", explorer.DetailsGrid, New DataGridViewCellMouseEventArgs(0, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
        End Using
        ' a product list holding no BOM lists nothing
        Using explorer As New BomExplorerForm
            ' GetRange(1, 2) holds PART-A and PART-B, neither with components.
            explorer.PopulateGrids(products.GetRange(1, 2))
            Assert.Equal(0, explorer.ItemsGrid.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub StockCheckMarksShortComponentsAndDemoBlocksThePriceWrite()
        Dim products = MakeProducts()
        Using explorer As BomExplorerForm = ExplorerOnFirstBom(products)
            ' The label shows KIT1's component cost of 7 to four decimal places.
            Assert.Equal("7.0000", explorer.CommentLabel.Text)
            ' A quantity of 4 is more than the 3 builds the stock allows.
            explorer.QuantityBox.Text = "4"
            ' 4 builds need 8 of PART-A (8 free) and 4 of PART-B (3 free)
            Invoke(explorer, "CheckBomStock")
            ' Row 1 is PART-A: 8 needed and 8 free, so it is not short. Row 2 is PART-B: 4 needed
            ' against 3 free, so it is marked in red text on white.
            Assert.NotEqual(Drawing.Color.Red, explorer.ItemsGrid.Rows(1).DefaultCellStyle.ForeColor)
            Assert.Equal(Drawing.Color.Red, explorer.ItemsGrid.Rows(2).DefaultCellStyle.ForeColor)
            Assert.Equal(Drawing.Color.White, explorer.ItemsGrid.Rows(2).DefaultCellStyle.BackColor)
            ' The update-cost click opens exactly one dialog, and the stored price stays at 6
            ' rather than taking the calculated 7.
            Dim opened = DialogsOpenedBy(Sub() Invoke(explorer, "OnUpdateCostClick", explorer.BrowseButton, EventArgs.Empty))
            Assert.Single(opened)
            Assert.Equal(6.0, products(0).LAST_PURCHASE_PRICE)
        End Using
    End Sub

    <Fact>
    Public Sub SavedSortPicksTheNamedOrderColumn()
        Using explorer As New BomExplorerForm
            ' The sort is saved by column name; RefreshOrderRows must run afterwards for the grid
            ' to apply it.
            ProductStockService.SaveSettings(True, String.Empty, "items_tax")
            explorer.RefreshOrderRows()
            ' 0 flag, 1 order number, 2 type, 3 account, 4 description, 5 net, 6 tax
            Assert.Equal(6, explorer.RowsGrid.SortedColumn.Index)
            Assert.Equal(SortOrder.Descending, explorer.RowsGrid.SortOrder)
            ' An unknown column name is rejected when the settings are saved, not later when they
            ' are applied.
            Assert.Throws(Of RecoverableException)(Sub() ProductStockService.SaveSettings(False, String.Empty, "colour"))
        End Using
    End Sub

    <Fact>
    Public Sub AssemblyOpensFromTheExplorerAndDemoModeQueuesNoStockChange()
        Dim products = MakeProducts()
        Using explorer As BomExplorerForm = ExplorerOnFirstBom(products)
            ' Edit BOM on the selected KIT1 opens the assembly form among any other dialogs.
            Dim opened = DialogsOpenedBy(Sub() Invoke(explorer, "OnEditBomClick", explorer.SaveButton, EventArgs.Empty))
            Assert.Contains(opened, Function(d) d.StartsWith("AssembleProductForm:"))
        End Using
        Using assembly As New AssembleProductForm(products(0))
            ' With a quantity of 0, Assemble shows the CONVERT_TO_STOCK message. With 2, the
            ' components button shows ACCESS_DENIED.
            assembly.QuantityUpDown.Value = 0
            Assert.Equal({"MessageBoxForm::CONVERT_TO_STOCK"}, DialogsOpenedBy(Sub() Invoke(assembly, "AssembleButton_Click", assembly, EventArgs.Empty)))
            assembly.QuantityUpDown.Value = 2
            Assert.Equal({"MessageBoxForm::ACCESS_DENIED"}, DialogsOpenedBy(Sub() Invoke(assembly, "ComponentsButton_Click", assembly, EventArgs.Empty)))
        End Using
        ' PART-A's stock is still 10 after both forms, so no stock change was written.
        Assert.Equal(10.0, products(1).QTY_IN_STOCK)
    End Sub

    Private Shared Function AddressRow(ParamArray values As String()) As SpreadsheetRow
        Dim row As New SpreadsheetRow
        ' Every row gets exactly 15 cells, with Nothing past the values given, so AddressRow()
        ' makes a row with all 15 cells empty.
        For column = 0 To 14
            row.cells.Add(New SpreadsheetCell(If(column < values.Length, values(column), Nothing)))
        Next
        Return row
    End Function

    <Fact>
    Public Sub AddressImportOpensAndReadsOneAddressPerRow()
        ' Opening the import must show exactly one FrmImportAddresses; Single fails otherwise. It
        ' is closed at once so the reader can be called directly.
        OperationMenu.ShowOperation(Operation.getOperationById(OperationId.ImportDeliveryAddresses), window)
        Application.OpenForms.OfType(Of FrmImportAddresses)().Single().Close()
        ' Name and country in the imported addresses come from these customer records, not from
        ' the sheet.
        CustomerFunctions.Customer.setCustomers(New List(Of CustomerFunctions.Customer) From {
            New CustomerFunctions.Customer With {.ACCOUNT_REF = "C1", .NAME = "Acme", .COUNTRY_CODE = "GB"},
            New CustomerFunctions.Customer With {.ACCOUNT_REF = "C2", .NAME = "Brill", .COUNTRY_CODE = "IE"}}, True, False)
        Dim sheet As New ExcelWorksheet("Addresses")
        sheet.spreadsheetRows.Add(AddressRow("c1", "Depot", "Gate 2", "0101", "1 Road"))
        sheet.spreadsheetRows.Add(AddressRow("C2", "Yard"))
        sheet.spreadsheetRows.Add(AddressRow())
        ' ReadAddresses is private and Shared, so it is reached through reflection with no target
        ' object.
        Dim read = GetType(TALLEREX.AddressImportModule).GetMethod("ReadAddresses", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim addresses = CType(read.Invoke(Nothing, {AddressFunctions.SageAddressTypes.CUSTOMER, sheet}), List(Of AddressFunctions.SageAddress))
        Assert.Equal({"C1", "C2"}, addresses.Select(Function(a) a.customer))
        Assert.Equal({"GB", "Acme", "Depot", "Gate 2", "1 Road"}, {addresses(0).country, addresses(0).name, addresses(0).description, addresses(0).notes, addresses(0).addressLine1})
        ' an account the accounts do not hold stops the read
        sheet.spreadsheetRows.Insert(0, AddressRow("C9", "Nowhere"))
        ' Reflection wraps what ReadAddresses throws, so the RecoverableException is found as the
        ' inner exception.
        Dim failure = Assert.Throws(Of TargetInvocationException)(Sub() read.Invoke(Nothing, {AddressFunctions.SageAddressTypes.CUSTOMER, sheet}))
        Assert.IsType(Of RecoverableException)(failure.InnerException)
    End Sub

    <Fact>
    Public Sub SuppliersAreLoadedForTheirImportAfterACustomerImport()
        Dim load = GetType(TALLEREX.AddressImportModule).GetMethod("LoadAccounts", BindingFlags.NonPublic Or BindingFlags.Static)
        ' accountsLoaded is shared static state recording which address types already have their
        ' accounts loaded.
        Dim loaded = CType(GetType(TALLEREX.AddressImportModule).GetField("accountsLoaded", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), List(Of AddressFunctions.SageAddressTypes))
        loaded.Add(AddressFunctions.SageAddressTypes.CUSTOMER)
        ' With CUSTOMER already recorded, LoadAccounts returns without reading the accounts, so
        ' this call does not throw.
        load.Invoke(Nothing, {AddressFunctions.SageAddressTypes.CUSTOMER})
        ' the suppliers are still read from the accounts, which stops at the missing session
        Assert.Throws(Of TargetInvocationException)(Sub() load.Invoke(Nothing, {AddressFunctions.SageAddressTypes.SUPPLIER}))
        ' Clears the shared list so later tests start with nothing marked as loaded.
        loaded.Clear()
    End Sub

    <Fact>
    Public Sub ProductRestrictionsLoadFromTheServerAndSaveKeepsOtherCustomers()
        ' Only the registration of the products matters here; the returned list is not kept.
        MakeProducts()
        CustomerFunctions.Customer.setCustomers(New List(Of CustomerFunctions.Customer) From {
            New CustomerFunctions.Customer With {.ACCOUNT_REF = "C1"}, New CustomerFunctions.Customer With {.ACCOUNT_REF = "C2"}}, True, False)
        ' Stored restrictions: C1 may not have PART-B and C2 may not have KIT2.
        DataLoader.SaveProductRestrictions(New TransportClasses.TransportProductRestrictions With {.restrictions = New Dictionary(Of String, List(Of String)) From {
            {"C1", New List(Of String) From {"PART-B"}}, {"C2", New List(Of String) From {"KIT2"}}}})
        Dim restrictions As New FrmRestrictProduct
        restrictions.Show()
        Dim grid = CType(restrictions.Controls.Find("dgvObjectsToRestrict", True).FirstOrDefault(), DataGridView)
        ' When no control has that name, the grid is read from the private field of the
        ' FrmAccountRestriction base class.
        grid = If(grid, CType(GetType(FrmAccountRestriction).GetField("_dgvObjectsToRestrict", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(restrictions), DataGridView))
        ' Maps each product code (column 1) to its tick (column 0). The form shows C1, so PART-B,
        ' restricted for C1, is the one left unticked.
        Dim ticks = grid.Rows.Cast(Of DataGridViewRow).ToDictionary(Function(r) CStr(r.Cells(1).Value), Function(r) CBool(r.Cells(0).Value))
        Assert.False(ticks("PART-B"))
        Assert.True(ticks("PART-A"))
        ' Unticking KIT1 for C1 adds it to C1's restrictions when saving.
        grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(1).Value) = "KIT1").Cells(0).Value = False
        Invoke(restrictions, "btnSave_Click", restrictions, EventArgs.Empty)
        Dim saved = DataLoader.LoadProductRestrictions().restrictions
        ' C1 now holds KIT1 as well as PART-B, while C2's list stays as saved.
        Assert.Equal({"KIT1", "PART-B"}, saved("C1").OrderBy(Function(c) c))
        Assert.Equal({"KIT2"}, saved("C2"))
        ' saving closed the form; Deselect All on a new one restricts every product of the grid
        restrictions = New FrmRestrictProduct
        restrictions.Show()
        ' Deselect All unticks every row, so saving restricts, for C1, every code that the first
        ' grid listed.
        Invoke(restrictions, "btnDeselect_Click", restrictions, EventArgs.Empty)
        Invoke(restrictions, "btnSave_Click", restrictions, EventArgs.Empty)
        Assert.Equal(ticks.Keys.OrderBy(Function(c) c), DataLoader.LoadProductRestrictions().restrictions("C1").OrderBy(Function(c) c))
        ' Disposed by hand because this form was not created in a Using block.
        restrictions.Dispose()
    End Sub

    <Fact>
    Public Sub ReplacementPickerHandsBackTheChosenCode()
        Dim products = MakeProducts().ToDictionary(Function(p) p.STOCK_CODE)
        Using picker As New FrmReplaceProductCode
            ' Two codes are offered under "PART", so the grid shows two rows.
            picker.ShowProductsFor("PART", New List(Of String) From {"PART-A", "PART-B"}, products)
            Assert.Equal(2, picker.ProductGrid.Rows.Count)
            Assert.Equal({"MessageBoxForm::No Product Code selected"}, DialogsOpenedBy(Sub()
                                                                                         picker.ProductGrid.ClearSelection()
                                                                                         ' With no row selected, OK shows a message instead
                                                                                         ' of returning a code.
                                                                                         Invoke(picker, "BtnOk_Click", picker, EventArgs.Empty)
                                                                                     End Sub))
            ' A double click (click count 2) on row 1 chooses PART-B.
            Invoke(picker, "DGProducts_CellMouseDoubleClick", picker.ProductGrid, New DataGridViewCellMouseEventArgs(0, 1, 0, 0, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)))
            Assert.Equal("PART-B", picker.GetSelectedProductCode())
        End Using
    End Sub

    <Fact>
    Public Sub CrmBulkChangeOfAFileThatDoesNotExistStopsWithAMessage()
        Dim opened As New List(Of String)
        ' WhenOpened passes each window the operation opens to the handler. Windows other than the
        ' bulk-change form are closed. That form gets a path to a file that is not there and is
        ' confirmed, and the only thing expected to follow is a message box.
        WhenOpened(Sub() OperationMenu.ShowOperation(Operation.getOperationById(OperationId.CrmBulkCodeChange), window),
                   Sub(w)
                       opened.Add(w.GetType().Name)
                       Dim asked = TryCast(w, FrmBulkChangeCRM)
                       If asked Is Nothing Then w.Close() : Return
                       asked.FileBox.Text = Path.Combine(DataFolder, "no-such-codes.xlsx")
                       asked.OkButton.PerformClick()
                   End Sub)
        Assert.Equal({"FrmBulkChangeCRM", "MessageBoxForm"}, opened)
    End Sub

End Class
