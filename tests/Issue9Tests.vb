Imports System.Windows.Forms

''' <summary>
''' The stock-order Excel export: joined to its operation, it stops at the accounts session (there is
''' no accounts package here); the order files it writes.
''' </summary>
Public Class Issue9Tests
    Implements IClassFixture(Of MainWindowFixture)

    Private ReadOnly window As FrmMain = StartMainWindow()

    <Fact>
    Public Sub StockOrderExportMakesItsFolderAndStopsAtTheAccountsSession()
        Dim folder = Path.Combine(Settings.DataFolder, "stock-orders")
        Settings.setValue("ORDERS_FOLDER", folder)
        Dim opened = DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(OperationId.StockOrderExport), window))
        ' the accounts session cannot open: its message is shown under the operation's name
        Assert.Equal({"MessageBoxForm::StockOrderExport"}, opened)
        Assert.True(Directory.Exists(folder))
        Assert.Equal(0D, Settings.getNumericValue("LAST_ORDER_GENERATED"))
    End Sub

    <Fact>
    Public Sub EachOrderIsWrittenToAnExcelFileOfItsOwn()
        Dim folder = Path.Combine(Settings.DataFolder, "stock-orders-files")
        Directory.CreateDirectory(folder)
        Settings.setValue("ORDERS_FOLDER", folder)
        For Each supplier In {"Bolt Co", "Bolt Co"}
            Dim order As New OrderExporter.ExportOrder("Main account", supplier, "1 High St", "Town", "AB1 2CD")
            order.lineItems.Add(New OrderExporter.ExportLine("TOOLS", "C1", "Tools", "HAND", "SPANNER", "S1", "Spanners", 3, 36))
            order.writeOrderToExcel()
        Next
        Dim files = Directory.GetFiles(folder, "*.xlsx")
        Assert.Equal(2, files.Length)
        Dim sheet = AppEnvironment.ExcelService.getExcelFileContents(files(0)).getSelectedWorksheet()
        Assert.Equal("Bolt Co", sheet.spreadsheetRows(3).cells(0).cellValue)
        Assert.Equal("SPANNER", CStr(sheet.spreadsheetRows(11).cells(4).cellValue))
    End Sub

End Class
