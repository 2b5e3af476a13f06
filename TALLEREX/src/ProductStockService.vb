Imports AdvantageCommonCode
Imports TALLEREX.ProductFunctions
Imports TALLEREX.SalesOrderFunctions

''' <summary>How a row group of the BOM explorer's grids is drawn or opened.</summary>
Friend Enum RowHighlight
    normal
    selected
    Collapse
    Toggle
    Expand
End Enum

''' <summary>
''' The bill of materials explorer's work on the accounts: opening it, loading the products and their
''' bills of materials, recalculated costs, saved sort and the copies it writes.
''' </summary>
Friend Module ProductStockService

    ''' <summary>The order a row of the explorer's order list stands for, while its lines are fetched.</summary>
    Friend Class ProductSelection
        Friend ReadOnly order As SalesOrder
        Friend ReadOnly previousCursor As Cursor

        Friend Sub New(order As SalesOrder, previousCursor As Cursor)
            Me.order = order
            Me.previousCursor = previousCursor
        End Sub

        ''' <summary>The stock code of the order's first line that is a bill of materials, else of its first line.</summary>
        Friend Function GetItems() As String
            Dim lines = LineItemFunctions.LineItem.getLineItems(LedgerDocumentFunctions.SageDocumentType.SALES_ORDER, Constants.AccountFilter.none, False).Where(Function(l) l.ORDER_NUMBER = order.ORDER_NUMBER).ToList()
            Dim bomLine = lines.FirstOrDefault(Function(l)
                                                   Dim p = ProductCode.getProductInfoFromList(l.STOCK_CODE)
                                                   Return p IsNot Nothing AndAlso p.isBom
                                               End Function)
            If bomLine IsNot Nothing Then Return bomLine.STOCK_CODE
            Return If(lines.Count > 0, lines(0).STOCK_CODE, String.Empty)
        End Function
    End Class

    ''' <summary>Opens the explorer on the accounts' products (the session is opened first).</summary>
    Friend Sub ShowBomExplorer()
        SageAccountsSession.OpenSession(Constants.AccountFilter.None, False, 0, 0, False, False)
        Dim explorer As New BomExplorerForm
        RefreshForm(explorer)
        explorer.Show()
    End Sub

    ''' <summary>Reads the products again and rebuilds both grids of the explorer.</summary>
    Friend Sub RefreshForm(panel As BomExplorerForm)
        Dim products As List(Of ProductCode) = ProductCode.getProductCodes(Constants.AccountFilter.__MainProducts, True, True, Constants.OpenStatus.All, False, False, Nothing)
        ProductCode.linkBoms(products)
        panel.ResetForm()
        panel.PopulateGrids(products)
    End Sub

    ''' <summary>Reads the product's stock figures and prices again from the accounts.</summary>
    Friend Sub CreateNewComponent(product As ProductCode)
        Dim code As String = product.STOCK_CODE
        Dim held As List(Of ProductCode) = ProductCode.getProductCodes(Constants.AccountFilter.__MainProducts, False, True, Constants.OpenStatus.All, False, False, Nothing)
        Dim fresh As ProductCode = ProductCode.getProductCodes(Constants.AccountFilter.__MainProducts, True, True, Constants.OpenStatus.All, False, False, Nothing).FirstOrDefault(Function(p) p.STOCK_CODE = code)
        ' The list read again replaces the one held; the explorer keeps its own objects, so they are kept in it.
        ProductCode.setProductCodes(held, True)
        If fresh Is Nothing Then Throw New RecoverableException(code)
        product.QTY_IN_STOCK = fresh.QTY_IN_STOCK
        product.QTY_ALLOCATED = fresh.QTY_ALLOCATED
        product.QTY_ON_ORDER = fresh.QTY_ON_ORDER
        product.LAST_PURCHASE_PRICE = fresh.LAST_PURCHASE_PRICE
        product.SALES_PRICE = fresh.SALES_PRICE
    End Sub

    ''' <summary>Every bill of materials whose calculated cost differs from its purchase price, with the calculated cost.</summary>
    Friend Function CheckForChanges() As Dictionary(Of ProductCode, Decimal)
        Dim changes As New Dictionary(Of ProductCode, Decimal)
        For Each product In ProductCode.getProductCodes(Constants.AccountFilter.__MainProducts, False, True, Constants.OpenStatus.All, False, False, Nothing)
            If product.isBom AndAlso product.calculatedCostPrice <> product.LAST_PURCHASE_PRICE Then
                changes.Add(product, CDec(product.calculatedCostPrice))
            End If
        Next
        Return changes
    End Function

    ''' <summary>Saves the sort of the order list: descending or ascending, and on which column.</summary>
    Friend Sub SaveSettings(useDescending As Boolean, pathText As String, nameText As String)
        Dim column As String = If(String.IsNullOrWhiteSpace(nameText), pathText, nameText)
        If Not String.IsNullOrWhiteSpace(column) Then
            column = column.Trim().ToUpper()
            If Not SortColumns.Contains(column) Then Throw New RecoverableException(column & ": " & String.Join(", ", SortColumns))
            Settings.setValue("LastTimesheetSortColumn", column)
        End If
        Settings.setValue("LastTimesheetSortDirection", If(useDescending, "Descending", "Ascending"))
        Settings.saveSettings()
    End Sub

    ''' <summary>The column names the saved sort knows.</summary>
    Private ReadOnly SortColumns As String() = {"ORDER_NUMBER", "DOCUMENT_TYPE", "ACCOUNT_REF", "ORDER_DATE", "LEDGER_CODE", "ITEMS_NET", "ITEMS_TAX"}

    ''' <summary>Writes the product's stock transactions to the file, one line each.</summary>
    Friend Sub SaveTransactionCopy(product As ProductCode, fileName As String)
        Dim lines = StockUpdateFunctions.StockTransaction.getStockTransactions(Constants.AccountFilter.none, True).
            Where(Function(t) t.STOCK_CODE = product.STOCK_CODE).
            Select(Function(t) String.Join(vbTab, t.STOCK_CODE, t.DATE.ToString("yyyy-MM-dd"), t.TYPE, t.QUANTITY, t.COST_PRICE, t.REFERENCE, t.DETAILS))
        IO.File.WriteAllLines(fileName, lines)
    End Sub

    ''' <summary>Saves every bill of materials with its components (code, quantity, description) to a CSV file the user names.</summary>
    Friend Sub ExportData()
        Using dialog As New SaveFileDialog With {.Filter = "CSV (*.csv)|*.csv", .FileName = "bom.csv"}
            If dialog.ShowDialog() <> DialogResult.OK Then Exit Sub
            Dim lines As New List(Of String)
            For Each bom In ProductCode.getProductCodes(Constants.AccountFilter.__MainProducts, False, True, Constants.OpenStatus.All, False, False, Nothing).Where(Function(p) p.isBom)
                For Each component In bom.components.Values
                    Dim part = ProductCode.getProductInfoFromList(component.componentCode)
                    lines.Add(String.Join(",", CsvField(bom.STOCK_CODE), CsvField(component.componentCode), component.quantity, CsvField(If(part Is Nothing, String.Empty, part.Description))))
                Next
            Next
            IO.File.WriteAllLines(dialog.FileName, lines)
        End Using
    End Sub

    Private Function CsvField(text As String) As String
        Return """" & If(text, String.Empty).Replace("""", """""") & """"
    End Function

    ''' <summary>Shows the wait cursor while the order's lines are fetched.</summary>
    Friend Function ShowFetchingProgress(order As SalesOrder) As ProductSelection
        Dim selection As New ProductSelection(order, Cursor.Current)
        Cursor.Current = Cursors.WaitCursor
        Return selection
    End Function

    Friend Sub CloseFetchingProgress(selection As ProductSelection)
        Cursor.Current = If(selection.previousCursor, Cursors.Default)
    End Sub

End Module
