' Builds one spreadsheet order per qualifying purchase order. It loads purchase orders numbered
' after a stored watermark and keeps only suppliers and line items in the department named in the
' settings. Each product line becomes an ExportLine whose stock category is split into three
' parts, and the lines are grouped into an ExportOrder. RunExport opens the supplier accounts
' session, and generateStockPurchaseReportProgress closes it once loading is done. The Finally
' block closes it again on every path. After the files are written, the highest loaded order
' number becomes the new watermark, so the next run starts after it.
Imports AdvantageCommonCode
Imports TALLEREX.DepartmentFunctions
Imports TALLEREX.LineItemFunctions
Imports TALLEREX.ProductFunctions
Imports TALLEREX.PurchaseOrderFunctions
Imports TALLEREX.SupplierFunctions

Partial Module OrderExporter

    ''' <summary>
    ''' Checks the output folder before any session is opened. If that check fails, the method
    ''' returns at once, leaving the cursor and progress untouched. The cursor and progress reset at
    ''' the end are reached only when the export does not throw.
    ''' </summary>
    Friend Sub RunExport()

        Try
            ' A RecoverableException here is shown as a warning, and the export is abandoned
            ' before any accounts data is touched.
            CommonUtilities.EnsureDirectory(Settings.getValue(ORDERS_FOLDER))
        Catch ex2 As RecoverableException
            MessageBox.Show(ex2.Message, ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End Try
        Cursor.Current = Cursors.WaitCursor

        ' Progress values rise from 20 to 100 through the run and are set back to 0 once it
        ' finishes.
        ProgressReporter.ReportProgress(20, "Setting Up Stock Ordering Module", Nothing, Nothing, Nothing)

        ' Opens the session filtered to supplier accounts. It must stay open until the purchase
        ' orders and line items have been loaded.
        SageAccountsSession.OpenSession(AccountFilter.Suppliers, False, 0, 0, False, False)
        Try
            generateStockPurchaseReportProgress()
        Catch ex As Exception
            ' The error is logged, then rethrown with Throw so the original stack is kept. The
            ' Finally block still closes the session.
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            Throw
        Finally
            SageAccountsSession.CloseSession(False, True, False)
        End Try

        ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)


        Cursor.Current = Cursors.Arrow

    End Sub

    ''' <summary>
    ''' Resets the ProductCode and DepartmentCode lists before any lookups in this run. It then
    ''' resolves the department, loads orders after the watermark, filters them, writes the files
    ''' and advances the watermark. An early return leaves the watermark unchanged.
    ''' </summary>
    Private Sub generateStockPurchaseReportProgress()
        ProductCode.resetList()
        DepartmentCode.resetList()

        ProgressReporter.ReportProgress(30, "Preparing to Generate the Reports", Nothing, Nothing, Nothing)

        Dim ordersDepartmentName As String = Settings.getValue(ORDERS_DEPARTMENT_NAME)
        Dim ordersDepartmentCode As Integer = 0

        Dim depMatch As Boolean = False

        ' Linear search in which the first department whose NAME equals the configured name wins,
        ' so any later department with the same name is ignored.
        For Each dep As DepartmentCode In DepartmentCode.getDepartmentCodes(AccountFilter.All, False, False, False, Nothing)
            If dep.NAME = ordersDepartmentName Then
                ordersDepartmentCode = dep.DEPT_REF
                depMatch = True
                Exit For
            End If
        Next

        ' With no matching department, nothing is loaded or written and LAST_ORDER_GENERATED is
        ' left as it was.
        If Not depMatch Then
            MessageBox.Show("There is no Department with a code that matches the name of the Department you wish to place orders in (looking for the department named '" + ordersDepartmentName + "').  Please check the settings and try again.", ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' The watermark handed to loadPurchaseOrders. It is replaced further down by the highest
        ' order number in the batch just loaded.
        Dim previousOrderNumber As Integer = Settings.getNumericValue(LAST_ORDER_GENERATED)


        ProgressReporter.ReportProgress(40, "Loading past 14 days of Purchase Orders", Nothing, Nothing, Nothing)

        Dim unprocessedPurchaseOrders As List(Of PurchaseOrder) = PurchaseOrder.loadPurchaseOrders(previousOrderNumber)

        ProgressReporter.ReportProgress(50, "Finding Orders in Supplier", Nothing, Nothing, Nothing)
        ProgressReporter.ReportProgress(60, "Loading Order Line Items", Nothing, Nothing, Nothing)

        ' Returns one ExportOrder for each purchase order that survives the supplier, line-item
        ' and address checks.
        Dim stockOrders As List(Of ExportOrder) = loadUnreceivedOrderLineItems(unprocessedPurchaseOrders, ordersDepartmentCode)

        ProgressReporter.ReportProgress(80, "Loaded past purchase orders into Sage Pastel", Nothing, Nothing, Nothing)
        ' The session is closed once all data is in memory, because writing the spreadsheets needs
        ' only the built ExportOrder objects.
        SageAccountsSession.CloseSession(False, True, False)

        If stockOrders.Count > 0 Then
            ProgressReporter.ReportProgress(90, "Generating Excel Reports", Nothing, Nothing, Nothing)
            Logger.WriteLog(Logger.LogLevel.INFO, "Writing Excel file for supplier " + Settings.getValue(ORDERS_FOLDER), 0, 0, 0)

            ' Each order is written on its own. The demo-mode check after each write stops the
            ' loop after the first order.
            For Each stockOrder As ExportOrder In stockOrders

                stockOrder.writeOrderToExcel()
                Logger.WriteLog(Logger.LogLevel.INFO, "Generated Order for supplier " + stockOrder.supplierName, 0, 0, 0)


                If OperationMenu.IsInDemoMode() Then
                    MessageBox.Show("Cancellation was requested, excel Reports may not have been generated for all Product Codes", ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit For
                End If

            Next

            ProgressReporter.ReportProgress(100, "Excel Reports Created Successfully", Nothing, Nothing, Nothing)

            ' The watermark advances only outside demo mode. It is taken from every loaded order,
            ' including ones dropped by the department filter, so those are not reconsidered on
            ' the next run.
            If Not OperationMenu.IsInDemoMode() Then
                Dim maxOrderGenerated As Integer = getMaxOrderNumber(unprocessedPurchaseOrders)

                Settings.setValue(LAST_ORDER_GENERATED, CStr(maxOrderGenerated))
                Settings.saveSettings()
                Settings.refreshRequired()

            End If

            ' Opens the orders folder and the current log file with the shell's default handlers
            ' so the results can be inspected.
            System.Diagnostics.Process.Start(Settings.getValue(ORDERS_FOLDER))
            System.Diagnostics.Process.Start(Logger.BuildLogFileName())
            Exit Sub
        Else

            ' When nothing qualifies, the watermark is not updated, so the same purchase orders
            ' are examined again next time.
            ProgressReporter.ReportProgress(100, "Excel Reports Created Successfully", Nothing, Nothing, Nothing)
            MessageBox.Show("There are no unreceived orders in Suppler " + CStr(previousOrderNumber) + " that match the description '" + Settings.getValue(ORDERS_DEPARTMENT_NAME) + "', so no orders were generated",
                            ProgramTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

    End Sub

    ''' <summary>
    ''' Returns the highest ORDER_NUMBER, starting from 0. An empty list gives 0, and orders 101,
    ''' 105 and 103 give 105.
    ''' </summary>
    Private Function getMaxOrderNumber(unprocessedPurchaseOrders As List(Of PurchaseOrder)) As Integer

        Dim maxOrderNumber As Integer = 0

        For Each purchaseOrder As PurchaseOrder In unprocessedPurchaseOrders

            If purchaseOrder.ORDER_NUMBER > maxOrderNumber Then
                maxOrderNumber = purchaseOrder.ORDER_NUMBER
            End If
        Next

        Return maxOrderNumber

    End Function

    ''' <summary>
    ''' Filters purchase orders in two stages. The supplier's department must equal
    ''' departmentNumber, and then each line item is checked on its own. Each purchase order yields
    ''' at most one ExportOrder.
    ''' </summary>
    Private Function loadUnreceivedOrderLineItems(unprocessedPurchaseOrders As List(Of PurchaseOrder), departmentNumber As Integer) As List(Of ExportOrder)

        Dim stockOrders As List(Of ExportOrder) = New List(Of ExportOrder)()

        For Each purchaseOrder As PurchaseOrder In unprocessedPurchaseOrders

            Dim supplierAccountRef As String = purchaseOrder.ACCOUNT_REF

            Try
                ' A supplier whose department differs, or whose lookup throws AppException, causes
                ' the whole purchase order to be skipped without logging.
                If SupplierCode.findByAccountRef(supplierAccountRef).DEPT_NUMBER <> departmentNumber Then
                    Continue For
                End If
            Catch ex2 As CustomErrors.AppException
                Continue For
            End Try

            Dim supplierAddress As String = purchaseOrder.ADDRESS_1
            Dim shortSupplierName As String = Nothing
            Dim readableSupplierAddress As String = Nothing
            Dim hasException As Boolean = False
            Try
                ' ADDRESS_1 is expected to hold the address followed by a carriage return and the
                ' short supplier name. For example, "12 High St" & vbCr & "Supplier A" gives
                ' address "12 High St" and name "Supplier A". With no vbCr, LastIndexOf returns -1
                ' and Substring(0, -1) throws. A Nothing value also throws. Either way
                ' hasException is set, and the order is later logged and dropped.
                Dim nameStartIndex As Integer = supplierAddress.LastIndexOf(vbCr)
                readableSupplierAddress = supplierAddress.Substring(0, nameStartIndex)
                shortSupplierName = supplierAddress.Substring(nameStartIndex + 1)
            Catch e As Exception
                hasException = True
            End Try

            Dim supplierAddressPart2 As String = purchaseOrder.ADDRESS_2
            Dim supplierAddressPart3 As String = purchaseOrder.ADDRESS_3

            ' The account name comes from the SUPPLIER_NAME setting rather than from the purchase
            ' order. The parsed short name and address lines are passed as they are, including
            ' Nothing after a parse failure.
            Dim stockOrder As ExportOrder = New ExportOrder(Settings.getValue(SUPPLIER_NAME), shortSupplierName, readableSupplierAddress, supplierAddressPart2, supplierAddressPart3)

            Dim hasLineItems As Boolean = False

            ' Replaces the constructor's default of today's date with the purchase order's own
            ' date, and uses the same string for both date members.
            stockOrder.purchaseOrderDate = purchaseOrder.ORDER_DATE.ToString("dd/MM/yyyy")
            stockOrder.orderDate = stockOrder.purchaseOrderDate

            For Each purchaseOrderLineItem As LineItem In purchaseOrder.lineItems
                ' The department is checked again for each line, because an order from a matching
                ' supplier can still contain lines for other departments.
                If (purchaseOrderLineItem.DEPT_NUMBER = departmentNumber) Then

                    ' Skips non-product lines: SPARE, FREIGHT and the discount and rounding stock
                    ' codes.
                    If Not (purchaseOrderLineItem.STOCK_CODE = "SPARE" Or purchaseOrderLineItem.STOCK_CODE = DISCOUNT_LINE_ITEM Or purchaseOrderLineItem.STOCK_CODE = "FREIGHT" Or purchaseOrderLineItem.STOCK_CODE = ROUNDING_LINE_ITEM) Then

                        Dim product As ProductCode = Nothing

                        Try
                            ' An unknown stock code is logged and drops only this line, not the
                            ' whole order.
                            product = ProductCode.getProductInfoFromList(purchaseOrderLineItem.STOCK_CODE)
                        Catch ex2 As CustomErrors.AppException
                            Logger.WriteLog(Logger.LogLevel.INFO, "Purchase order " + purchaseOrder.ORDER_NUMBER + " has a line item at position " + CStr(purchaseOrderLineItem.ITEM_NUMBER) + " with product code " + purchaseOrderLineItem.STOCK_CODE + " which didn't appear to exist", 0, 0, 0)
                            Continue For
                        End Try


                        Dim category As String = Nothing
                        Try
                            ' Only IndexOutOfRangeException is treated as a category that is not
                            ' Trading Goods. Any other exception propagates out of the export.
                            category = StockCategory.getStockCategory(product.STOCK_CAT).categoryDescription
                        Catch ex2 As System.IndexOutOfRangeException
                            Logger.WriteLog(Logger.LogLevel.INFO, "Purchase order " + purchaseOrder.ORDER_NUMBER + " has a line item at position " + CStr(purchaseOrderLineItem.ITEM_NUMBER) + " with Stock Category " + CStr(product.STOCK_CAT) + " which isn't a Trading Goods Category", 0, 0, 0)
                            Continue For
                        End Try


                        ' The category description must have exactly three hyphen-separated parts.
                        ' For example, "Food-Dry-Rice" gives major "Food", minor "Dry" and detail
                        ' "Rice". "Food-Dry" is rejected, and so is any text containing a third
                        ' hyphen.
                        Dim splitCategory() As String = category.Split("-"c)

                        If splitCategory.Length <> 3 Then
                            Logger.WriteLog(Logger.LogLevel.INFO, "Purchase order " + purchaseOrder.ORDER_NUMBER + " has a line item at position " + CStr(purchaseOrderLineItem.ITEM_NUMBER) + " which has STOCKCAT " + category + " which is not in the expected format", 0, 0, 0)
                            Continue For
                        End If

                        ' Set only after every check has passed, so an order whose lines are all
                        ' skipped produces no ExportOrder.
                        hasLineItems = True

                        Dim categoryMajor As String = splitCategory(0)

                        ' The three category parts are mixed with the supplier category and
                        ' subcategory settings. The amount is net plus tax, so net 100 with tax 15
                        ' gives 115.
                        Dim currentLineItem As ExportLine = New ExportLine(
                                categoryMajor,
                                Settings.getValue(SUPPLIER_CATEGORY_CODE),
                                Settings.getValue(SUPPLIER_CATEGORY_NAME),
                                splitCategory(1),
                                splitCategory(2),
                                Settings.getValue(SUPPLIER_SUBCATEGORY_CODE),
                                Settings.getValue(SUPPLIER_SUBCATEGORY_NAME),
                                CDbl(purchaseOrderLineItem.QTY_ORDER),
                                CDbl(purchaseOrderLineItem.NET_AMOUNT + purchaseOrderLineItem.TAX_AMOUNT)
                                )

                        stockOrder.lineItems.Add(currentLineItem)

                    End If

                End If

            Next

            ' An order is kept only if it has at least one valid line and its address parsed. If
            ' the address did not parse, it is logged instead of added.
            If hasLineItems Then
                If hasException Then
                    Logger.WriteLog(Logger.LogLevel.INFO, "Purchase order " + purchaseOrder.ORDER_NUMBER + " has address " + purchaseOrder.ADDRESS_1 + " which isn't a Trading Goods Category", 0, 0, 0)
                Else
                    Logger.WriteLog(Logger.LogLevel.INFO, "Purchase order " + purchaseOrder.ORDER_NUMBER + " contains line items which will be added to the report", 0, 0, 0)
                    stockOrders.Add(stockOrder)
                End If
            End If

        Next

        Return stockOrders

    End Function

    Partial Friend NotInheritable Class ExportLine
        ''' <summary>
        ''' Holds one output row. The constructor assigns these fields through the same-named
        ''' members without the m_ prefix, and comment is the only one not taken from an argument.
        ''' </summary>
        Private m_categoryMajor As String
        Private m_supplierCategoryCode As String
        Private m_supplierCategoryName As String
        Private m_categoryMinor As String
        Private m_categoryDetail As String
        Private m_supplierSubcategoryCode As String
        Private m_supplierSubcategoryName As String
        Private m_quantity As Double
        Private m_amount As Double
        Private m_comment As String

        Friend Sub New(categoryMajor As String, supplierCategoryCode As String, supplierCategoryName As String, categoryMinor As String, categoryDetail As String, supplierSubcategoryCode As String, supplierSubcategoryName As String, quantity As Double, amount As Double)
            comment = ""
            Me.categoryMajor = categoryMajor
            Me.supplierCategoryCode = supplierCategoryCode
            Me.supplierCategoryName = supplierCategoryName
            Me.categoryMinor = categoryMinor
            Me.categoryDetail = categoryDetail
            Me.supplierSubcategoryCode = supplierSubcategoryCode
            Me.supplierSubcategoryName = supplierSubcategoryName
            Me.quantity = quantity
            Me.amount = amount
        End Sub

        ''' <summary>
        ''' Outside demo mode, joins every field in constructor order with the comment last, passing
        ''' quantity and amount through Format. In demo mode, it returns fixed text instead of the
        ''' row.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim lineText As String = Nothing
            If OperationMenu.IsInDemoMode() Then
                lineText = ""
            Else
                lineText = categoryMajor + "" + supplierCategoryCode + "" + supplierCategoryName + "" + categoryMinor + "" + categoryDetail + "" + supplierSubcategoryCode + "" + supplierSubcategoryName + "" + Format(quantity, "") + "" + Format(amount, "") + "" + comment
            End If
            Return lineText
        End Function
    End Class

    Partial Friend NotInheritable Class ExportOrder
        ''' <summary>
        ''' Holds one supplier order for export. The constructor creates the line list, so callers
        ''' can Add to lineItems straight away.
        ''' </summary>
        Private m_orderTitle As String
        Private m_orderReference As String
        Private m_accountName As String
        Private m_shortSupplierName As String
        Private m_supplierAddress As String
        Private m_orderStatus As String
        Private m_supplierAddress2 As String
        Private m_purchaseOrderDate As String
        Private m_supplierAddress3 As String
        Private m_orderNotes As String
        Private m_orderDate As String
        Private m_lineItems As List(Of ExportLine)
        Private m_supplierName As String

        ''' <summary>
        ''' Defaults both dates to today in dd/MM/yyyy form and builds the order reference around
        ''' today's date. supplierName is left as Nothing, and loadUnreceivedOrderLineItems
        ''' overwrites both dates with the purchase order's date.
        ''' </summary>
        Friend Sub New(accountName As String, shortSupplierName As String, supplierAddress As String, supplierAddress2 As String, supplierAddress3 As String)
            orderTitle = ""
            orderReference = "" + Now.ToString("dd/MM/yyyy") + ""
            orderStatus = ""
            purchaseOrderDate = Now.ToString("dd/MM/yyyy")
            orderNotes = ""
            orderDate = Now.ToString("dd/MM/yyyy")
            supplierName = Nothing
            Me.accountName = accountName
            Me.shortSupplierName = shortSupplierName
            Me.supplierAddress = supplierAddress
            Me.supplierAddress2 = supplierAddress2
            Me.supplierAddress3 = supplierAddress3
            lineItems = New List(Of ExportLine)()
        End Sub
    End Class

End Module
