Imports TALLEREX.Constants

''' <summary>
''' The line items of ledger documents and where imported ones come from.
''' </summary>
Public Module LineItemFunctions

    ''' <summary>Where imported line items come from; each origin keeps its own import settings.</summary>
    Public Enum ImportOrigin
        Standard
        Integration
        LineItems
        EST_FULL
    End Enum

    ''' <summary>The order lines are sorted in.</summary>
    Public Enum SortOrder
        None = 0
        Ascending = 1
        Descending = 2
        ASC = Ascending
        DESC = Descending
    End Enum

    ''' <summary>A line item of a ledger document.</summary>
    <Serializable>
    Public Class LineItem
        Inherits SageDataObject

        ' ---- Sales order lines read by the BOM explorer ----
        Public ORDER_NUMBER As Integer
        Public QTY_DESPATCH As Decimal
        ' ---- end ----
        ''' <summary>
        ''' The lines of one spreadsheet row: one per column set (the first set and each numbered extra
        ''' set) whose net amount or quantity is filled, with its description, product, quantity, net,
        ''' tax, nominal, department and project; the unit price is the net over the quantity. A cell
        ''' that is not a number throws CellValidationException.
        ''' </summary>
        Friend Shared Function importLineItems(worksheet As AdvantageCommonCode.ExcelWorksheet, rowIndex As Integer, document As LedgerDocumentFunctions.LedgerDocument, settingsPrefix As String,
                                               origin As ImportOrigin, sourceType As LedgerDocumentFunctions.SageDocumentType, createDocumentsBasedOn As String, ByRef errorMessage As String) As List(Of LineItem)
            ' ITEM_NUMBER is taken from lines.Count + 1, so numbering follows the lines actually
            ' added and skips empty sets. For example, if sets 1 and 3 are filled and set 2 is
            ' empty, the lines are numbered 1 and 2.
            Dim lines As New List(Of LineItem)
            ' The number of column sets comes from a numeric setting named by the prefix plus a
            ' looked-up key. CInt rounds that value, and Math.Max keeps at least one set when the
            ' setting reads 0 or less. For example, a setting of 3 reads sets 1 to 3.
            Dim sets = Math.Max(1, CInt(AdvantageCommonCode.Settings.getNumericValue(settingsPrefix & StringTable.Lookup(-1251703510))))
            For setIndex = 1 To sets
                ' Each extra set's field ids sit 1000 above the first set's. Set 1 uses the ids as
                ' they are, set 2 adds 1000 and set 3 adds 2000, so NetAmount in set 3 is looked
                ' up as NetAmount + 2000.
                Dim offset = 1000 * (setIndex - 1)
                ' The lambda shifts a base field by this set's offset before asking the worksheet
                ' for its matched column. Every per-set cell below goes through it.
                Dim column = Function(field As AdvantageCommonCode.SpreadsheetImportFields) worksheet.getMatchedColumn(CType(offset + field, AdvantageCommonCode.SpreadsheetImportFields))
                Dim net = worksheet.getCellValueDecimal(rowIndex, column(AdvantageCommonCode.SpreadsheetImportFields.NetAmount), False)
                Dim quantity = worksheet.getCellValueDecimal(rowIndex, column(AdvantageCommonCode.SpreadsheetImportFields.Quantity), False)
                ' A set whose net and quantity both read 0 produces no line at all.
                If net = 0 AndAlso quantity = 0 Then Continue For
                ' A net with no quantity counts as one unit. This also keeps the division below
                ' from dividing by zero: net 50 with a blank quantity gives quantity 1 and unit
                ' price 50.
                If quantity = 0 Then quantity = 1
                ' The unit price is rounded to four places, so net 10 over quantity 3 gives
                ' 3.3333. The description is read from the unshifted description column, so every
                ' line of the row gets the same description. Text cells that come back as Nothing
                ' are stored as empty strings.
                Dim item As New LineItem With {
                    .ITEM_NUMBER = lines.Count + 1,
                    .STOCK_CODE = If(worksheet.getCellValueString(rowIndex, column(AdvantageCommonCode.SpreadsheetImportFields.AnalysisLineCode)), String.Empty),
                    .DESCRIPTION = If(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(AdvantageCommonCode.SpreadsheetImportFields.lineItemDescription)), String.Empty),
                    .QTY_ORDER = quantity,
                    .NET_AMOUNT = net,
                    .UNIT_PRICE = Math.Round(net / quantity, 4),
                    .TAX_AMOUNT = worksheet.getCellValueDecimal(rowIndex, column(AdvantageCommonCode.SpreadsheetImportFields.VATAmount), False),
                    .NOMINAL_CODE = If(worksheet.getCellValueString(rowIndex, column(AdvantageCommonCode.SpreadsheetImportFields.Nominal)), String.Empty),
                    .DEPT_NUMBER = worksheet.getCellValueInteger(rowIndex, column(AdvantageCommonCode.SpreadsheetImportFields.Department), False),
                    .parentDocument = document}
                ' A blank project cell leaves PROJECT_ID at its default of 0. Otherwise the
                ' reference is looked up in the project list and that project's id is stored.
                Dim projectRef = worksheet.getCellValueString(rowIndex, column(AdvantageCommonCode.SpreadsheetImportFields.Project))
                If Not String.IsNullOrEmpty(projectRef) Then item.PROJECT_ID = ProjectFunctions.Project.getProjectFromListByReference(projectRef).PROJECT_ID
                lines.Add(item)
            Next
            ' The list is empty when every set on the row had neither a net nor a quantity.
            Return lines
        End Function


        ' The line of a purchase order, as the purchase-order server keeps it.
        Public ITEM_NUMBER As Integer
        ''' <summary>
        ''' The text fields start as empty strings rather than Nothing, so a new line compares equal
        ''' to String.Empty.
        ''' </summary>
        Public STOCK_CODE As String = String.Empty
        Public DESCRIPTION As String = String.Empty
        Public NOMINAL_CODE As String = String.Empty
        Public DEPT_NUMBER As Integer
        Public PROJECT_ID As Integer
        Public COST_CODE_ID As Integer
        Public QTY_ORDER As Decimal
        Public QTY_DELIVERED As Decimal
        Public QTY_INVOICED As Decimal
        Public UNIT_PRICE As Decimal
        Public NET_AMOUNT As Decimal
        Public TAX_AMOUNT As Decimal
        ''' <summary>
        ''' An unset date field holds the Date type's default, the first day of year 1.
        ''' </summary>
        Public DUE_DATE As Date
        Public isPrepayItem As Boolean
        ''' <summary>The document the line belongs to; not sent with it.</summary>
        <Newtonsoft.Json.JsonIgnore>
        Public parentDocument As LedgerDocumentFunctions.LedgerDocument
        ' ---- Invoice lines (invoicing) ----
        Public TAX_RATE As Double
        Public TAX_CODE As Integer
        Public COMMENT_1 As String = String.Empty
        Public COMMENT_2 As String = String.Empty

        ' ---- Consolidated billing ----
        Public SERVICE_FLAG As Integer
        Public JOB_REFERENCE As String = String.Empty
        Public QTY_ALLOCATED As Double
        Public QTY_INTRASTAT_CONFIRMED As Double
        Friend taxCodeIsOverridden As Boolean

        ''' <summary>A service line's text is its description.</summary>
        Friend Property serviceItemText As String
            Get
                ' The property has no storage of its own, so reading or setting it reads or
                ' replaces DESCRIPTION.
                Return DESCRIPTION
            End Get
            Set(value As String)
                DESCRIPTION = value
            End Set
        End Property

        ''' <summary>The line's product, or a blank one for a code not held.</summary>
        Friend ReadOnly Property lineProduct As ProductFunctions.ProductCode
            Get
                ' The product is looked up by STOCK_CODE on every read. The result is not stored
                ' in the line.
                Try
                    Return ProductFunctions.ProductCode.getProductInfoFromList(STOCK_CODE)
                Catch ex As BillingFailureException
                    ' Only BillingFailureException is turned into a fallback; any other exception
                    ' reaches the caller. The fallback is a new object carrying just the stock
                    ' code, so changes made to it are lost on the next read.
                    Return New ProductFunctions.ProductCode With {.STOCK_CODE = STOCK_CODE}
                End Try
            End Get
        End Property
        ' ---- end ----


        Public Sub New()
        End Sub

        ''' <summary>
        ''' The argument is typed Object and converted to LedgerDocument when assigned. A value of
        ''' another type fails at run time with an invalid cast.
        ''' </summary>
        Friend Sub New(ByVal parentDocument As Object)
            ' Me is needed because the parameter has the same name as the field it sets.
            Me.parentDocument = parentDocument
        End Sub

        ' ---- end ----


        Private Shared ReadOnly itemTables As New Dictionary(Of LedgerDocumentFunctions.SageDocumentType, Integer) From {
            {LedgerDocumentFunctions.SageDocumentType.INVOICE, -1251516291},
            {LedgerDocumentFunctions.SageDocumentType.SALES_ORDER, -1251515879},
            {LedgerDocumentFunctions.SageDocumentType.PURCHASE_ORDER, -1251516099}}

        ''' <summary>The line items of one kind of document, read from the accounts.</summary>
        Friend Shared Function getLineItems(ByVal documentType As LedgerDocumentFunctions.SageDocumentType, ByVal filter As AccountFilter, ByVal reload As Boolean) As List(Of LineItem)
            ' The table name comes from itemTables, which holds only invoice, sales order and
            ' purchase order. Any other document type makes the dictionary indexer throw
            ' KeyNotFoundException. Every call reads the whole table.
            Return ReadTable(Of LineItem)(StringTable.Lookup(itemTables(documentType)))
        End Function

        ''' <summary>The line items of one kind of document from record number start on.</summary>
        Friend Shared Function loadBatchFromSageFile(ByVal start As Integer, ByVal documentType As LedgerDocumentFunctions.SageDocumentType) As SageDataBatch
            ' This uses the same table mapping and the same rule for other document types as
            ' getLineItems, but reads one batch beginning at record number start.
            Return ReadBatch(Of LineItem)(StringTable.Lookup(itemTables(documentType)), start)
        End Function


        Public INVOICE_NUMBER As Integer
        ''' <summary>
        ''' These amounts are set only by updateNetAmount, which copies the net and tax into them.
        ''' </summary>
        Public FULL_NET_AMOUNT As Decimal
        Public BASE_NET As Decimal
        Public BASE_FULL_NET As Decimal
        Public BASE_TAX As Decimal
        Public DELIVERY_DATE As Date

        ''' <summary>Writes the line back to the item table of its kind of document.</summary>
        Friend Sub updateLineItem(ByVal documentType As LedgerDocumentFunctions.SageDocumentType)
            ' The record is written to the table mapped for documentType, so the line must be
            ' written under the same kind of document it was read from.
            UpdateRecord(StringTable.Lookup(itemTables(documentType)))
        End Sub

        ''' <summary>The line's full and base amounts are set again from its net and tax amounts.</summary>
        Friend Sub updateNetAmount()
            ' The net is recomputed from the quantity and the unit price, so any net set earlier
            ' is replaced. Math.Round on a Decimal rounds halves to even: 3 × 3.3333 = 9.9999
            ' gives 10.00, and 2.345 gives 2.34.
            NET_AMOUNT = Math.Round(QTY_ORDER * UNIT_PRICE, 2)
            ' The tax uses the net just rounded, so the net must be computed first. Because
            ' TAX_RATE is a Double, this product is computed as a Double and converted back to
            ' Decimal: a net of 10.00 at rate 20 gives 2.00.
            TAX_AMOUNT = Math.Round(NET_AMOUNT * TAX_RATE / 100, 2)
            ' The full and base amounts simply mirror the net and tax, with no exchange rate
            ' applied.
            FULL_NET_AMOUNT = NET_AMOUNT
            BASE_NET = NET_AMOUNT
            BASE_FULL_NET = NET_AMOUNT
            BASE_TAX = TAX_AMOUNT
        End Sub

        ''' <summary>The line takes its product's default purchase nominal code, when the product has one.</summary>
        Friend Sub setNominalToDefaultPurchaseNominalForProduct()
            ' The full product list is fetched on each call, and the first product whose
            ' STOCK_CODE equals the line's code is taken.
            Dim product = ProductFunctions.ProductCode.getProductCodes(AccountFilter.None, False, True, OpenStatus.All, True, True, Nothing).FirstOrDefault(Function(p) p.STOCK_CODE = STOCK_CODE)
            ' The nominal code changes only when a product was found and its purchase nominal is
            ' filled. In VB string comparison Nothing equals String.Empty, so a Nothing code also
            ' leaves NOMINAL_CODE as it was.
            If product IsNot Nothing AndAlso product.PURCHASE_NOMINAL_CODE <> String.Empty Then NOMINAL_CODE = product.PURCHASE_NOMINAL_CODE
        End Sub

    End Class

    ''' <summary>One spreadsheet row of an order import: the order fields read from it, its lines and what is wrong with it.</summary>
    Public Class PendingOrderRow
        ''' <summary>
        ''' getVolume returns the same value as the volume property.
        ''' </summary>
        Friend Property volume As Double
        Friend Function getVolume() As Double
            Return volume
        End Function

        ''' <summary>
        ''' The list object is fixed, and GetErrors hands out this same list rather than a copy.
        ''' Adding to what GetErrors returns therefore changes the row's errors.
        ''' </summary>
        Private ReadOnly errors As New List(Of String)
        Private documentType As LedgerDocumentFunctions.SageDocumentType
        Private rowNumber As Integer
        Private accountRef, project, vatRateText, reference, ledgerCode, supplierOrderNumber, deliveryName, groupingValue, contactName As String
        Private notes1, notes2, notes3, headerAnalysis1, headerAnalysis2, headerAnalysis3 As String
        ''' <summary>
        ''' A VB array bound of 5 gives six slots, 0 to 5. SetAnalysis1 to SetAnalysis6 fill them in
        ''' that order.
        ''' </summary>
        Private ReadOnly analysis(5) As String
        ''' <summary>
        ''' As with analysis, SetLineDescription1 to SetLineDescription6 fill slots 0 to 5.
        ''' </summary>
        Private ReadOnly lineDescriptions(5) As String
        Private lineCode, taxCode, departmentNumber As Short
        Private orderDate As Date
        Private orderId As Integer
        Private amount As Decimal
        Private lineItems As List(Of LineItem)
        Private worksheet As AdvantageCommonCode.ExcelWorksheet

        Friend Function GetErrors() As List(Of String)
            Return errors
        End Function
        Friend Sub SetDocumentType(value As LedgerDocumentFunctions.SageDocumentType)
            documentType = value
        End Sub
        Friend Function GetDocumentType() As LedgerDocumentFunctions.SageDocumentType
            Return documentType
        End Function
        ''' <summary>
        ''' The source type is the same stored value that GetDocumentType returns.
        ''' </summary>
        Friend Function GetSourceDocumentType() As LedgerDocumentFunctions.SageDocumentType
            Return documentType
        End Function
        Friend Sub SetRowNumber(value As Integer)
            rowNumber = value
        End Sub
        Friend Function GetRowNumber() As Integer
            Return rowNumber
        End Function
        Friend Sub SetAccountRef(value As String)
            accountRef = value
        End Sub
        ''' <summary>
        ''' Unlike the notes, contact, grouping and header analysis getters, this returns Nothing
        ''' when no account was set.
        ''' </summary>
        Friend Function GetAccountRef() As String
            Return accountRef
        End Function
        Friend Sub SetProject(value As String)
            project = value
        End Sub
        Friend Function GetProject() As String
            Return project
        End Function
        Friend Sub SetAnalysis1(value As String)
            analysis(0) = value
        End Sub
        Friend Sub SetAnalysis2(value As String)
            analysis(1) = value
        End Sub
        Friend Sub SetAnalysis3(value As String)
            analysis(2) = value
        End Sub
        Friend Sub SetAnalysis4(value As String)
            analysis(3) = value
        End Sub
        Friend Sub SetAnalysis5(value As String)
            analysis(4) = value
        End Sub
        Friend Sub SetAnalysis6(value As String)
            analysis(5) = value
        End Sub
        Friend Sub SetVatRateText(value As String)
            vatRateText = value
        End Sub
        Friend Sub SetLineDescription1(value As String)
            lineDescriptions(0) = value
        End Sub
        Friend Sub SetLineDescription2(value As String)
            lineDescriptions(1) = value
        End Sub
        Friend Sub SetLineDescription3(value As String)
            lineDescriptions(2) = value
        End Sub
        Friend Sub SetLineDescription4(value As String)
            lineDescriptions(3) = value
        End Sub
        Friend Sub SetLineDescription5(value As String)
            lineDescriptions(4) = value
        End Sub
        Friend Sub SetLineDescription6(value As String)
            lineDescriptions(5) = value
        End Sub
        Friend Sub SetLineCode(value As Short)
            lineCode = value
        End Sub
        Friend Sub SetOrderDate(value As Date)
            orderDate = value
        End Sub
        Friend Function GetOrderDate() As Date
            Return orderDate
        End Function
        Friend Sub SetOrderId(value As Integer)
            orderId = value
        End Sub
        Friend Function GetOrderId() As Integer
            Return orderId
        End Function
        Friend Sub SetReference(value As String)
            reference = value
        End Sub
        Friend Sub SetAmount(value As Decimal)
            amount = value
        End Sub
        Friend Sub SetTaxCode(value As Short)
            taxCode = value
        End Sub
        Friend Sub SetLedgerCode(value As String)
            ledgerCode = value
        End Sub
        Friend Function GetLedgerCode() As String
            Return ledgerCode
        End Function
        Friend Sub SetDepartmentNumber(value As Short)
            departmentNumber = value
        End Sub
        Friend Sub SetSupplierOrderNumber(value As String)
            supplierOrderNumber = value
        End Sub
        Friend Function GetSupplierOrderNumber() As String
            Return supplierOrderNumber
        End Function
        ''' <summary>A purchase order row has no customer order number.</summary>
        Friend Function GetCustomerOrderNumber() As String
            Return String.Empty
        End Function
        Friend Sub SetDeliveryName(value As String)
            deliveryName = value
        End Sub
        Friend Sub SetGroupingValue(value As String)
            groupingValue = value
        End Sub
        Friend Function GetGroupingValue() As String
            ' An unset grouping value reads as an empty string, so rows without one group together
            ' under the empty value.
            Return If(groupingValue, String.Empty)
        End Function
        Friend Sub SetContactName(value As String)
            contactName = value
        End Sub
        Friend Function GetContactName() As String
            Return If(contactName, String.Empty)
        End Function
        Friend Sub SetNotes1(value As String)
            notes1 = value
        End Sub
        Friend Function GetNotes1() As String
            Return If(notes1, String.Empty)
        End Function
        Friend Sub SetNotes2(value As String)
            notes2 = value
        End Sub
        Friend Function GetNotes2() As String
            Return If(notes2, String.Empty)
        End Function
        Friend Sub SetNotes3(value As String)
            notes3 = value
        End Sub
        Friend Function GetNotes3() As String
            Return If(notes3, String.Empty)
        End Function
        Friend Sub SetHeaderAnalysis1(value As String)
            headerAnalysis1 = value
        End Sub
        Friend Function GetHeaderAnalysis1() As String
            Return If(headerAnalysis1, String.Empty)
        End Function
        Friend Sub SetHeaderAnalysis2(value As String)
            headerAnalysis2 = value
        End Sub
        Friend Function GetHeaderAnalysis2() As String
            Return If(headerAnalysis2, String.Empty)
        End Function
        Friend Sub SetHeaderAnalysis3(value As String)
            headerAnalysis3 = value
        End Sub
        Friend Function GetHeaderAnalysis3() As String
            Return If(headerAnalysis3, String.Empty)
        End Function
        Friend Sub SetLineItems(value As List(Of LineItem))
            lineItems = value
        End Sub
        Friend Function GetLineItems() As List(Of LineItem)
            ' This returns Nothing until SetLineItems is called.
            Return lineItems
        End Function
        Friend Sub SetWorksheet(value As AdvantageCommonCode.ExcelWorksheet)
            worksheet = value
        End Sub
        ''' <summary>The order is in the base currency at rate 1.</summary>
        Friend Function GetCurrencyId() As Integer
            ' The currency id 0 and the rate of 1 are fixed, and GetLedgerDocument copies both
            ' into the order.
            Return 0
        End Function
        Friend Function GetForeignRate() As Decimal
            Return 1D
        End Function
        ''' <summary>The row carries no carriage.</summary>
        Friend Function GetCarriageNet() As Decimal
            ' Carriage net and tax are always zero for this row type.
            Return 0D
        End Function
        Friend Function GetCarriageTax() As Decimal
            Return 0D
        End Function

        ''' <summary>The row's account must be a supplier held (when suppliers are held).</summary>
        Friend Function GetFieldErrors() As List(Of String)
            Dim found As New List(Of String)
            ' When no supplier codes are held, the check is skipped and no error is reported.
            Dim suppliers = SupplierFunctions.SupplierCode.getHeldSupplierCodes()
            ' The account is matched ignoring case, so "abc01" matches "ABC01". An account that
            ' was never set matches no supplier.
            If suppliers.Count > 0 AndAlso Not suppliers.Any(Function(s) String.Equals(s.ACCOUNT_REF, accountRef, StringComparison.OrdinalIgnoreCase)) Then
                ' A failed match gives a message such as "Row 4: there is no supplier XYZ."
                found.Add("Row " & rowNumber & ": there is no supplier " & accountRef & ".")
            End If
            Return found
        End Function

        ''' <summary>Each line needs a quantity above nought.</summary>
        Friend Function GetLineItemErrors() As List(Of String)
            Return If(lineItems, New List(Of LineItem)).Where(Function(l) l.QTY_ORDER <= 0).Select(Function(l) "Row " & rowNumber & ": line " & l.ITEM_NUMBER & " has no quantity.").ToList()
        End Function

        ''' <summary>A new order of the row's supplier, order number, date and supplier reference (its lines are added by the import).</summary>
        Friend Function GetLedgerDocument() As PurchaseOrderFunctions.PurchaseOrder
            ' A new order is built on each call and carries no lines. SUPP_ORDER_REF is taken from
            ' reference, with Nothing stored as an empty string, and the currency and rate come
            ' from the fixed getters above.
            Return New PurchaseOrderFunctions.PurchaseOrder With {.id = orderId, .ACCOUNT_REF = accountRef, .ORDER_DATE = orderDate, .documentType = documentType,
                                                                  .SUPP_ORDER_REF = If(reference, String.Empty), .CURRENCYID = GetCurrencyId(), .FOREIGN_RATE = GetForeignRate()}
        End Function
    End Class
End Module
