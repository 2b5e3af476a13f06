Imports System.Windows.Forms

''' <summary>
''' The stock-order Excel export: joined to its operation, it stops at the accounts session (there is
''' no accounts package here); the order files it writes.
''' </summary>
Public Class PurchaseOrderSpreadsheetTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' Each test instance starts the main window that owns the operations it opens.
    ''' </summary>
    Private ReadOnly window As FrmMain = StartMainWindow()

    <Fact>
    Public Sub StockOrderExportMakesItsFolderAndStopsAtTheAccountsSession()
        ' The folder lies under the data folder and is not created here; the export has to create
        ' it itself.
        Dim folder = Path.Combine(Settings.DataFolder, "stock-orders")
        Settings.setValue("ORDERS_FOLDER", folder)
        ' The only window expected is one message shown under the operation's name.
        Dim opened = DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(OperationId.StockOrderExport), window))
        ' the accounts session cannot open: its message is shown under the operation's name
        Assert.Equal({"MessageBoxForm::StockOrderExport"}, opened)
        ' The folder exists even though the export stopped at the accounts session.
        Assert.True(Directory.Exists(folder))
        ' No order was generated, so the counter stays at 0.
        Assert.Equal(0D, Settings.getNumericValue("LAST_ORDER_GENERATED"))
    End Sub

    <Fact>
    Public Sub EachOrderIsWrittenToAnExcelFileOfItsOwn()
        Dim folder = Path.Combine(Settings.DataFolder, "stock-orders-files")
        ' Created here because the writer is called directly, not through the operation that makes
        ' the folder.
        Directory.CreateDirectory(folder)
        Settings.setValue("ORDERS_FOLDER", folder)
        ' The same supplier twice still gives two files, so one order never overwrites the other.
        For Each supplier In {"Bolt Co", "Bolt Co"}
            Dim order As New OrderExporter.ExportOrder("Main account", supplier, "1 High St", "Town", "AB1 2CD")
            order.lineItems.Add(New OrderExporter.ExportLine("TOOLS", "C1", "Tools", "HAND", "SPANNER", "S1", "Spanners", 3, 36))
            order.writeOrderToExcel()
        Next
        Dim files = Directory.GetFiles(folder, "*.xlsx")
        Assert.Equal(2, files.Length)
        ' The first file's selected worksheet is read back through the program's Excel service.
        Dim sheet = AppEnvironment.ExcelService.getExcelFileContents(files(0)).getSelectedWorksheet()
        ' The row and cell indices are zero-based: row 3, cell 0 holds the supplier name.
        Assert.Equal("Bolt Co", sheet.spreadsheetRows(3).cells(0).cellValue)
        ' Row 11, cell 4 holds the stock code of the first line item.
        Assert.Equal("SPANNER", CStr(sheet.spreadsheetRows(11).cells(4).cellValue))
    End Sub

    ''' <summary>A sheet whose headings are the import's column headings, and rows of (account, net, quantity).</summary>
    Private Shared Function Sheet(ParamArray rows As Object()()) As ExcelWorksheet
        ' The header row's three cells come from the string table, so they match whatever headings
        ' the import compares against. One row follows per array, with its cells in the order
        ' given.
        Dim worksheet As New ExcelWorksheet("Orders")
        Dim headings As New SpreadsheetRow
        For Each heading In {-1251480173, -1251483294, -1251611800}
            headings.cells.Add(New SpreadsheetCell(StringTable.Lookup(heading)))
        Next
        worksheet.spreadsheetRows.Add(headings)
        For Each values In rows
            Dim row As New SpreadsheetRow
            For Each value In values
                row.cells.Add(New SpreadsheetCell(value))
            Next
            worksheet.spreadsheetRows.Add(row)
        Next
        Return worksheet
    End Function

    ''' <summary>Reads the sheet into orders on the import tab, as the import's own steps do after the file is chosen.</summary>
    Private Shared Function ImportSheet(worksheet As ExcelWorksheet) As FrmPurchaseOrderControl
        ' the import runs on the control screen, which has loaded the user's rights
        PurchaseOrderModule.SetUserRights(New PurchaseOrderFunctions.PurchaseOrderUserRights With {.emailAddress = "buyer@example.com", .name = "Buyer", .userRightsSet = True})
        ' These two settings are read by the import; their keys also come from the string table.
        Settings.setValue(StringTable.Lookup(-1251778875), "True")
        Settings.setValue(StringTable.Lookup(-1251778844), "1")
        ' The form is never shown; the import writes into the grids of the module's current form.
        Dim form As New FrmPurchaseOrderControl
        PurchaseOrderModule.PurchaseOrderForm = form
        ' After ResetImport, reflection replaces the three private static collections with empty
        ' ones, so ImportRows starts with no imported orders and no orders already known.
        PurchaseOrderImport.ResetImport()
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        Dim import = GetType(PurchaseOrderImport)
        import.GetField("importedOrders", flags).SetValue(Nothing, New List(Of PurchaseOrderFunctions.PurchaseOrder))
        import.GetField("ordersById", flags).SetValue(Nothing, New Dictionary(Of Integer, PurchaseOrderFunctions.PurchaseOrder))
        import.GetField("existingOrders", flags).SetValue(Nothing, New Dictionary(Of Integer, Boolean))
        ' ImportRows is private, so it is invoked by reflection with the worksheet as its only
        ' argument.
        import.GetMethod("ImportRows", flags).Invoke(Nothing, {worksheet})
        ' Moves the imported orders onto the form's grids.
        PurchaseOrderImport.ShowPurchaseOrderRows()
        Return form
    End Function

    <Fact>
    Public Sub ImportedRowsAreGroupedIntoOrdersAndPostedToTheServer()
        ' SeedServer gives the teams with no orders or rights; ImportSheet sets the user's rights
        ' itself.
        PurchaseOrderControlTests.SeedServer()
        Licence.getUser().emailAddress = "buyer@example.com"
        ' Four rows: two for SUP01 (100 and 50), one for SUP02 at 30, and one for SUP02 whose
        ' quantity is the text "many".
        Dim form = ImportSheet(Sheet(New Object() {"SUP01", 100, 2}, New Object() {"SUP01", 50, 1}, New Object() {"SUP02", 30, 3}, New Object() {"SUP02", 5, "many"}))
        Assert.Equal(2, form.GetMatchGrid().Rows.Count)
        ' The two SUP01 rows form one order, so column 3 shows 100 + 50 = 150.
        Assert.Equal("150", CStr(form.GetMatchGrid().Rows(0).Cells(3).Value))
        ' Only one row reaches the receipts grid.
        Assert.Single(form.GetReceiptsGrid().Rows.Cast(Of DataGridViewRow))
        For Each row As DataGridViewRow In form.GetMatchGrid().Rows
            ' Ticking cell 0 of each row selects every order for posting.
            row.Cells(0).Value = True
        Next
        ' A successful post shows exactly one message.
        Dim opened = DialogsOpenedBy(Sub() PurchaseOrderImport.RunPostSelectedOrders())
        Assert.Single(opened)
        Dim posted = PurchaseOrderModule.SearchPurchaseOrders(Constants.AllowedUsers.everyUser, String.Empty, Constants.AllowedUsers.everyUser, 0, 0, String.Empty, String.Empty, String.Empty, String.Empty).poList
        Assert.Equal({"SUP01", "SUP02"}, posted.OrderBy(Function(o) o.ACCOUNT_REF).Select(Function(o) o.ACCOUNT_REF))
        ' Every posted order is stored as Open.
        Assert.All(posted, Sub(o) Assert.Equal("Open", o.poStatus))
        ' After a successful post the import is no longer loaded.
        Assert.False(PurchaseOrderImport.ImportLoaded)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub RefusedPostIsReportedAndTheOrdersStay()
        PurchaseOrderControlTests.SeedServer()
        Licence.getUser().emailAddress = "buyer@example.com"
        ' The supplier codes are set again before the import runs.
        SupplierFunctions.SupplierCode.setSupplierCodes(Nothing, True)
        ' NOSUCH is not one of the server's suppliers.
        Dim form = ImportSheet(Sheet(New Object() {"NOSUCH", 100, 2}))
        form.GetMatchGrid().Rows(0).Cells(0).Value = True
        Dim opened = DialogsOpenedBy(Sub() PurchaseOrderImport.RunPostSelectedOrders())
        ' the server's refusal, then the import's own failure message (not its success)
        Assert.Equal(2, opened.Count)
        ' The second message carries the import's failure text, looked up from the string table.
        Assert.Equal("MessageBoxForm::" & StringTable.Lookup(-1251782176), opened(1))
        ' The refused order remains on the match grid, so it can be posted again.
        Assert.Equal(1, form.GetMatchGrid().Rows.Count)
        form.Dispose()
    End Sub

End Class
