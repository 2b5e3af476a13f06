Imports TALLEREX.Constants
''' <summary>
''' The ledger documents: invoices, sales orders and purchase orders.
''' </summary>
Public Module LedgerDocumentFunctions

    ''' <summary>The kinds of ledger document.</summary>
    Public Enum SageDocumentType
        INVOICE
        SALES_INVOICE
        SALES_ORDER
        PURCHASE_ORDER
    End Enum

    ' ---- The ledger document and the options its editor opens with ----

    ''' <summary>How the ledger document editor shows a document.</summary>
    Public Enum DocumentMode
        USE_DEFAULT
        NO_LINE_DESC
        View
        Invoice
    End Enum

    ''' <summary>An invoice or order header with its line items and attached documents.</summary>
    <Serializable>
    Public Class LedgerDocument
        Inherits SageDataObject

        Public id As Integer
        Public documentType As SageDocumentType
        Public ACCOUNT_REF As String = String.Empty
        Public ORDER_NUMBER As String
        Public INVOICE_NUMBER As String
        Public GDN_NUMBER As Integer
        Public ORDER_DATE As Date
        Public INVOICE_DATE As Date
        Public SUPP_ORDER_REF As String = String.Empty
        Public SUPP_ORDER_NUMBER As String = String.Empty
        Public CUST_ORDER_NUMBER As String = String.Empty
        Public CONTACT_NAME As String = String.Empty
        Public ADDRESS_1 As String = String.Empty
        Public ADDRESS_2 As String = String.Empty
        Public ADDRESS_3 As String = String.Empty
        Public NOTES_1 As String = String.Empty
        Public NOTES_2 As String = String.Empty
        Public NOTES_3 As String = String.Empty
        Public ANALYSIS_1 As String = String.Empty
        Public ANALYSIS_2 As String = String.Empty
        Public ANALYSIS_3 As String = String.Empty
        Public CURRENCYID As Integer
        Public FOREIGN_RATE As Decimal = 1D
        Public ITEMS_NET As Decimal
        Public ITEMS_TAX As Decimal
        Public CARR_NOM_CODE As String = String.Empty
        Public CARR_NET As Decimal
        Public CARR_TAX As Decimal
        Public BASE_TOT_NET As Decimal
        Public grossTotal As Decimal
        Public baseGrossTotal As Decimal
        Public lineItems As New List(Of LineItemFunctions.LineItem)
        Public documents As List(Of AdvantageCommonCode.TransportClasses.AttachedDocument)
        ' ---- The ledger document editor's fields ----
        Public NAME As String = String.Empty
        Public ADDRESS_4 As String = String.Empty
        Public ADDRESS_5 As String = String.Empty
        Public DELIVERY_NAME As String = String.Empty
        Public DEL_ADDRESS_1 As String = String.Empty
        Public DEL_ADDRESS_2 As String = String.Empty
        Public DEL_ADDRESS_3 As String = String.Empty
        Public DEL_ADDRESS_4 As String = String.Empty
        Public DEL_ADDRESS_5 As String = String.Empty
        Public DEL_ADDRESS_CONTACT As String = String.Empty
        Public DEL_ADDRESS_TELEPHONE As String = String.Empty
        Public DEL_ADDRESS_TELEPHONE2 As String = String.Empty
        Public DEL_ADDRESS_EMAIL As String = String.Empty
        Public TAKEN_BY As String = String.Empty
        Public DUE_DATE As Date
        Public PROJECT_ID As Integer
        Public COST_CODE_ID As Integer
        Public CARR_DEPT_NUMBER As Integer
        Public CARR_TAX_CODE As Short
        Public BASE_TOT_TAX As Decimal
        Public BASE_CARR_NET As Decimal
        Public BASE_CARR_TAX As Decimal
        Public poVersion As Integer
        Public memorisedName As String = String.Empty
        Public deliveryInvoiced As Boolean
        Public lineItemsDeleted As List(Of Integer)
        Public SUPP_TEL_NUMBER As String = String.Empty
        Public CUST_TEL_NUMBER As String = String.Empty
        Public PAYMENT_DUE_DATE As Date
        Public SUPP_DISC_RATE As Decimal
        Public CUST_DISC_RATE As Decimal
        Public SETTLEMENT_DISC_RATE As Decimal
        Public SETTLEMENT_DUE_DAYS As Integer
        Public CURRENCY_USED As Integer
        <Newtonsoft.Json.JsonIgnore>
        Public Property INVOICE_NUMBER_FOR_INVOICES As Integer
            Get
                Dim number As Integer
                Integer.TryParse(INVOICE_NUMBER, number)
                Return number
            End Get
            Set(value As Integer)
                INVOICE_NUMBER = CStr(value)
            End Set
        End Property
        ''' <summary>Which of the customer's e-mail addresses (1 to 3) a document is sent to.</summary>
        Public targetCustomerEmailIds As List(Of Integer)

        ''' <summary>The items' net and tax from the lines, then the gross and base totals.</summary>
        Friend Sub calculateInvoiceTotals()
            Dim lines = If(lineItems, New List(Of LineItemFunctions.LineItem))
            ITEMS_NET = lines.Sum(Function(l) l.NET_AMOUNT)
            ITEMS_TAX = lines.Sum(Function(l) l.TAX_AMOUNT)
            checkExchangeRateAndGrossTotal()
        End Sub

        ''' <summary>The name of the document's kind, in capitals for a title.</summary>
        Friend Function getDocumentTypeAsString(title As Boolean) As String
            Dim name = If(documentType = SageDocumentType.SALES_ORDER, "sales order", If(documentType = SageDocumentType.PURCHASE_ORDER, "purchase order", "invoice"))
            Return If(title, Globalization.CultureInfo.CurrentCulture.TextInfo.ToTitleCase(name), name)
        End Function

        ''' <summary>The document takes the currency of its customer's record.</summary>
        Friend Sub setCurrencyFromCustomerRecord()
            Dim customer = CustomerFunctions.Customer.findByAccountRef(ACCOUNT_REF)
            If customer IsNot Nothing Then CURRENCYID = customer.CURRENCY : CURRENCY_USED = customer.CURRENCY
        End Sub

        ''' <summary>Writes the document to the accounts' invoice or sales-order table.</summary>
        Friend Sub createInvoice()
            AddRecord(StringTable.Lookup(If(documentType = SageDocumentType.SALES_ORDER, -1251490870, -1251488687)))
            If documentType = SageDocumentType.INVOICE Then INVOICE_NUMBER_FOR_INVOICES = INVOICE_NUMBER
        End Sub

        ''' <summary>Numbers the lines from 0 in list order.</summary>
        Friend Sub ensureLineItemNumbersAreSetCorrectly()
            If lineItems Is Nothing Then Return
            For i = 0 To lineItems.Count - 1
                lineItems(i).ITEM_NUMBER = i
            Next
        End Sub

        ''' <summary>A line carrying the document's carriage, to be invoiced with the delivered lines.</summary>
        Friend Function createDeliveryLineItem() As LineItemFunctions.LineItem
            Return New LineItemFunctions.LineItem With {.NOMINAL_CODE = CARR_NOM_CODE, .DEPT_NUMBER = CARR_DEPT_NUMBER, .PROJECT_ID = PROJECT_ID, .COST_CODE_ID = COST_CODE_ID,
                .QTY_ORDER = 1, .UNIT_PRICE = CARR_NET, .NET_AMOUNT = CARR_NET, .TAX_AMOUNT = CARR_TAX, .parentDocument = Me}
        End Function

        ''' <summary>Adds a new line for the account, due date, project and cost code given, and returns it.</summary>
        Friend Function addNewLineItemData(customer As Object, supplier As Object, dueDate As Date, projectId As Integer, costCodeId As Integer) As LineItemFunctions.LineItem
            Dim item As New LineItemFunctions.LineItem With {.ITEM_NUMBER = If(lineItems Is Nothing, 0, lineItems.Count), .DUE_DATE = dueDate, .PROJECT_ID = projectId, .COST_CODE_ID = costCodeId, .QTY_ORDER = 1}
            addLineItem(item)
            Return item
        End Function

        ''' <summary>A new line takes the document's header discount, if the document keeps one.</summary>
        Friend Sub applyAdditionalDiscounts(item As LineItemFunctions.LineItem)
            item.updateNetAmount()
        End Sub

        ''' <summary>Works out the gross total, and the base-currency totals at the currency's present rate.</summary>
        Friend Sub checkExchangeRateAndGrossTotal()
            grossTotal = ITEMS_NET + ITEMS_TAX + CARR_NET + CARR_TAX
            Dim currency = CurrencyFunctions.Currency.getCurrencyById(CURRENCYID)
            If currency.EXCHANGE_RATE <> 0 Then FOREIGN_RATE = currency.EXCHANGE_RATE
            Dim rate = If(FOREIGN_RATE = 0, 1D, FOREIGN_RATE)
            baseGrossTotal = Math.Round(grossTotal / rate, 2)
            BASE_TOT_NET = Math.Round((ITEMS_NET + CARR_NET) / rate, 2)
        End Sub

        Friend Sub addLineItem(item As LineItemFunctions.LineItem)
            If lineItems Is Nothing Then lineItems = New List(Of LineItemFunctions.LineItem)
            item.parentDocument = Me
            lineItems.Add(item)
            ITEMS_NET += item.NET_AMOUNT
            ITEMS_TAX += item.TAX_AMOUNT
        End Sub

        ''' <summary>The description the lists show: the first line's text, with every line's when details are asked for.</summary>
        Friend Function getLedgerDocumentDescription(showDetails As Boolean) As String
            Dim lines = If(lineItems, New List(Of LineItemFunctions.LineItem))
            If lines.Count = 0 Then Return String.Empty
            If Not showDetails Then Return lines(0).DESCRIPTION
            Return String.Join("; ", lines.Select(Function(l) l.DESCRIPTION))
        End Function
    End Class

    ''' <summary>A customer or supplier account, with the fields the ledger document editor reads.</summary>
    <Serializable>
    Public Class LedgerAccount
        Inherits CodedAccount

        Public ADDRESS_1 As String = String.Empty
        Public ADDRESS_2 As String = String.Empty
        Public ADDRESS_3 As String = String.Empty
        Public ADDRESS_4 As String = String.Empty
        Public ADDRESS_5 As String = String.Empty
        Public TELEPHONE As String = String.Empty
        Public DISCOUNT_RATE As Decimal
        Public SETTLEMENT_DISC_RATE As Decimal
        Public SETTLEMENT_DUE_DAYS As Integer
        Public PAYMENT_DUE_DAYS As Integer
        Public CURRENCY As Integer
        Public DEF_TAX_CODE As Short
        Public ANALYSIS_1 As String = String.Empty
        Public ANALYSIS_2 As String = String.Empty
        Public ANALYSIS_3 As String = String.Empty
        Public CREDIT_LIMIT As Decimal
    End Class

    ''' <summary>The options the ledger document editor opens a document with.</summary>
    Public Class DocumentContext
        Public displayTransactionCodes As Boolean
        Public displayNominalCodes As Boolean
        Public displayDepartmentCodes As Boolean
        Public pdfPreview As Boolean
        Public print As Boolean
        Public email As Boolean
        Public projectMandatory As Boolean
        Public unitsOfMeasureVisible As Boolean
        Public useUnitValues As Object
        Public restrictedToNominals As Boolean
        Public restrictedNominals As List(Of String)
        ' The purchase-order screens open their orders without naming the kind.
        Public Property documentType As SageDocumentType = SageDocumentType.PURCHASE_ORDER
        Public mode As DocumentMode
        ' ---- The ledger document editor's state ----
        Public Property EditingEnabled As Boolean
        Public Property CopyMode As Boolean
        Public Property HasCustomNominalLedgers As Boolean
        ' The three flags ApplyDocumentState takes, in the order LoadDocument passes them: editing (a
        ' document being created opens for editing, others for viewing), existing document, copy.
        Public Property isNewDocument As Boolean
        Public Property isCopy As Boolean
        Public Property isReadOnly As Boolean
        Public Property validationFlag As Boolean
        Public Property validationType As String = String.Empty
        Public Property irl As Boolean
        Friend Sub SetIsNewDocument(value As Boolean)
            isNewDocument = value
        End Sub
        Friend Sub SetIsCopy(value As Boolean)
            isCopy = value
        End Sub
        Friend Sub SetIsReadOnly(value As Boolean)
            isReadOnly = value
        End Sub
        Friend Sub SetDocumentType(value As SageDocumentType)
            documentType = value
        End Sub
        Friend Sub SetDocumentMode(value As DocumentMode)
            mode = value
        End Sub
        Public Property InitialTab As String = String.Empty
        Public Property isDocumentFromExcel As Boolean
        Public Property isDocumentFromCSV As Boolean
        Public Property isAwaitingAuthorisation As Boolean
        Public Property hasPurchaseOrderProgramAccess As Boolean
        Public Property hasCreatedDelivery As Boolean
        Public Property IsUpdating As Boolean
        Public Property HasUnsavedChanges As Boolean
        Public Property IsAdminMode As Boolean
        ' ApplyDocumentState keeps its first (editing) flag in EditingEnabled.
        Friend Function enableEditing() As Boolean
            Return EditingEnabled
        End Function
        Friend Function IsExistingDocument() As Boolean
            Return Not isNewDocument
        End Function
        Friend Function documentStatus() As DocumentMode
            Return mode
        End Function
        Friend Function GetDocumentMode() As DocumentMode
            Return mode
        End Function
        Public splitJobControlIsVisible As Boolean
        Public creatingRecurringTransactions As Boolean
        Public loadFullSupplierDetails As Boolean

        Friend Sub setProjectMandatory(value As Boolean)
            projectMandatory = value
        End Sub
        Friend Sub setUnitsOfMeasureVisible(value As Boolean)
            unitsOfMeasureVisible = value
        End Sub
        Friend Sub setUseUnitValues(value As Object)
            useUnitValues = value
        End Sub
        Friend Sub setDocumentRestrictedToNominals(value As Boolean)
            restrictedToNominals = value
        End Sub
        Friend Sub setRestrictedNominals(value As List(Of String))
            restrictedNominals = value
        End Sub
        Friend Sub setDocumentBeingCreated(value As SageDocumentType)
            documentType = value
            isNewDocument = True
        End Sub
        Friend Sub setDocumentBeingCreated(value As DocumentMode)
            mode = value
        End Sub
        Friend Sub setSplitJobControlIsVisibile(value As Boolean)
            splitJobControlIsVisible = value
        End Sub
        Friend Sub setCreatingRecurringTransactions(value As Boolean)
            creatingRecurringTransactions = value
        End Sub
        Friend Sub setLoadFullSupplierDetails(value As Boolean)
            loadFullSupplierDetails = value
        End Sub
        Friend Function getLoadFullSupplierDetails() As Boolean
            Return loadFullSupplierDetails
        End Function
        Friend Sub SetMode(value As DocumentMode)
            mode = value
        End Sub
    End Class

    ''' <summary>A document to e-mail and the customer's addresses (1 to 3) to send it to.</summary>
    Public Class DocumentEmailRequest(Of T)
        Private ReadOnly document As T
        Private ReadOnly emailIds As List(Of Integer)
        Friend Sub New(document As T, emailIds As List(Of Integer))
            Me.document = document : Me.emailIds = emailIds
        End Sub
        ''' <summary>The document (lht for orders, lhs for invoices).</summary>
        Friend Function lht() As T
            Return document
        End Function
        Friend Function lhs() As T
            Return document
        End Function
        ''' <summary>The address numbers (jnd for orders, jmn for invoices).</summary>
        Friend Function jnd() As List(Of Integer)
            Return emailIds
        End Function
        Friend Function jmn() As List(Of Integer)
            Return emailIds
        End Function
    End Class

    ''' <summary>Editor options of a document opened to print, e-mail or show its detail.</summary>
    Public Class DocumentPrintOptions
        Inherits DocumentContext

        Public Property EmailBeforeDocLoads As Boolean
            Get
                Return email
            End Get
            Set(value As Boolean)
                email = value
            End Set
        End Property

        Public Property PrintBeforeDocLoads As Boolean
            Get
                Return print
            End Get
            Set(value As Boolean)
                print = value
            End Set
        End Property

        Public Property OpenDetailAfterDocLoads As Boolean
    End Class

    ''' <summary>The kinds of invoice by type code: 1 product, 2 service, 5 pro-forma; 3, 4, 6, 8 and 9 are not invoices to bill.</summary>
    Public NotInheritable Class InvoiceTypes
        Friend Const PRODUCT As Integer = 1
        Friend Const SERVICE As Integer = 2
        Friend Const PROFORMA As Integer = 5

        Friend Shared Function isProformaInvoice(ByVal invoiceTypeCode As Integer) As Boolean
            Return invoiceTypeCode = PROFORMA
        End Function
    End Class

End Module
