Imports System.Reflection
Imports System.Windows.Forms
Imports TALLEREX.ProductFunctions

''' <summary>
''' Products: the bill of materials explorer, assembly, delivery-address import, product restrictions,
''' the replacement product picker.
''' </summary>
Public Class Issue7Tests
    Implements IClassFixture(Of MainWindowFixture)

    Private ReadOnly window As FrmMain = StartMainWindow()

    ''' <summary>Two bills of materials (KIT1: 2 x PART-A + 1 x PART-B; KIT2: 1 x PART-A) and their parts.</summary>
    Private Shared Function MakeProducts() As List(Of ProductCode)
        Dim a As New ProductCode With {.STOCK_CODE = "PART-A", .Description = "Bolt", .QTY_IN_STOCK = 10, .QTY_ALLOCATED = 2, .LAST_PURCHASE_PRICE = 1.5}
        Dim b As New ProductCode With {.STOCK_CODE = "PART-B", .Description = "Plate", .QTY_IN_STOCK = 3, .LAST_PURCHASE_PRICE = 4}
        Dim kit1 As New ProductCode With {.STOCK_CODE = "KIT1", .Description = "Bracket kit", .LAST_PURCHASE_PRICE = 6}
        kit1.components.Add(1, New BomComponent With {.componentCode = "PART-A", .quantity = 2})
        kit1.components.Add(2, New BomComponent With {.componentCode = "PART-B", .quantity = 1})
        Dim kit2 As New ProductCode With {.STOCK_CODE = "KIT2", .Description = "Bolt pack", .LAST_PURCHASE_PRICE = 1.5}
        kit2.components.Add(1, New BomComponent With {.componentCode = "PART-A", .quantity = 1})
        Dim products As New List(Of ProductCode) From {kit1, a, b, kit2}
        ProductCode.setProductCodes(products, True)
        ProductCode.linkBoms(products)
        Return products
    End Function

    Private Shared Sub Invoke(target As Object, name As String, ParamArray args As Object())
        target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Sub

    <Fact>
    Public Sub BomExplorerStopsAtTheAccountsSession()
        Dim opened = DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(OperationId.bomExplorer), window))
        Assert.DoesNotContain(opened, Function(d) d.StartsWith("BomExplorerForm:"))
        Assert.Single(opened)
    End Sub

    <Fact>
    Public Sub BomCostAndBuildableQuantityComeFromTheComponents()
        Dim kit1 = MakeProducts()(0)
        ' PART-A: 8 free / 2 = 4 builds, PART-B: 3 free / 1 = 3 builds
        Assert.Equal(3, kit1.calculateMaxAssemble())
        Assert.Equal(7.0, kit1.calculatedCostPrice)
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
            Assert.Same(products(0), explorer.ItemsGrid.Rows(0).Tag)
            explorer.FilterBox.Text = "pack"
            Assert.False(explorer.ItemsGrid.Rows(0).Visible)
            explorer.FilterBox.Text = "bracket"
            Assert.True(explorer.ItemsGrid.Rows(0).Visible)
        End Using
    End Sub

    <Fact>
    Public Sub StockCheckMarksShortComponentsAndDemoBlocksThePriceWrite()
        Dim products = MakeProducts()
        Using explorer As New BomExplorerForm
            explorer.PopulateGrids(products)
            Invoke(explorer, "OnGridCellClick", explorer.ItemsGrid, New DataGridViewCellMouseEventArgs(0, 0, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
            Assert.Equal("7.0000", explorer.CommentLabel.Text)
            explorer.QuantityBox.Text = "4"
            ' 4 builds need 8 of PART-A (8 free) and 4 of PART-B (3 free)
            Invoke(explorer, "CheckBomStock")
            Assert.NotEqual(Drawing.Color.Red, explorer.ItemsGrid.Rows(1).DefaultCellStyle.ForeColor)
            Assert.Equal(Drawing.Color.Red, explorer.ItemsGrid.Rows(2).DefaultCellStyle.ForeColor)
            Assert.Equal(Drawing.Color.White, explorer.ItemsGrid.Rows(2).DefaultCellStyle.BackColor)
            Dim opened = DialogsOpenedBy(Sub() Invoke(explorer, "OnUpdateCostClick", explorer.BrowseButton, EventArgs.Empty))
            Assert.Single(opened)
            Assert.Equal(6.0, products(0).LAST_PURCHASE_PRICE)
        End Using
    End Sub

    <Fact>
    Public Sub SavedSortPicksTheNamedOrderColumn()
        Using explorer As New BomExplorerForm
            ProductStockService.SaveSettings(True, String.Empty, "items_tax")
            explorer.RefreshOrderRows()
            ' 0 flag, 1 order number, 2 type, 3 account, 4 description, 5 net, 6 tax
            Assert.Equal(6, explorer.RowsGrid.SortedColumn.Index)
            Assert.Equal(SortOrder.Descending, explorer.RowsGrid.SortOrder)
            Assert.Throws(Of RecoverableException)(Sub() ProductStockService.SaveSettings(False, String.Empty, "colour"))
        End Using
    End Sub

End Class
