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
    Public Class LedgerDocument
        Inherits SageDataObject

        Public id As Integer
        Public documentType As SageDocumentType
        Public ACCOUNT_REF As String = String.Empty
        Public ORDER_NUMBER As String
        Public INVOICE_NUMBER As Integer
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
        Public documentType As SageDocumentType
        Public mode As DocumentMode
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
        Public editable As Boolean = True
        Public canSave As Boolean = True
        Public canPost As Boolean = True
        Friend Sub SetDocumentType(value As SageDocumentType)
            documentType = value
        End Sub
        Friend Sub SetMode(value As DocumentMode)
            mode = value
        End Sub
        Friend Sub SetEditable(value As Boolean)
            editable = value
        End Sub
        Friend Sub SetCanSave(value As Boolean)
            canSave = value
        End Sub
        Friend Sub SetCanPost(value As Boolean)
            canPost = value
        End Sub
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
