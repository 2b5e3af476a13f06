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

    ''' <summary>A row of pending order lines; for imported invoices its volume is what a customer's lines carry.</summary>
    Public Class PendingOrderRow
        Friend Property volume As Double

        Friend Function getVolume() As Double
            Return volume
        End Function
    End Class

    ''' <summary>The order lines are sorted in.</summary>
    Public Enum SortOrder
        None = 0
        Ascending = 1
        Descending = 2
        ASC = Ascending
        DESC = Descending
    End Enum

    ''' <summary>A line item of a ledger document.</summary>
    Public Class LineItem
        Inherits SageDataObject

        ' ---- Sales order lines read by the BOM explorer ----
        Public ORDER_NUMBER As Integer
        Public QTY_DESPATCH As Decimal
        ' ---- end ----
        ' The line of a purchase order, as the purchase-order server keeps it.
        Public ITEM_NUMBER As Integer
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
                Return DESCRIPTION
            End Get
            Set(value As String)
                DESCRIPTION = value
            End Set
        End Property

        ''' <summary>The line's product, or a blank one for a code not held.</summary>
        Friend ReadOnly Property lineProduct As ProductFunctions.ProductCode
            Get
                Try
                    Return ProductFunctions.ProductCode.getProductInfoFromList(STOCK_CODE)
                Catch ex As BillingFailureException
                    Return New ProductFunctions.ProductCode With {.STOCK_CODE = STOCK_CODE}
                End Try
            End Get
        End Property
        ' ---- end ----


        Public Sub New()
        End Sub

        Friend Sub New(ByVal parentDocument As Object)
            Me.parentDocument = parentDocument
        End Sub

        ' ---- end ----


        Private Shared ReadOnly itemTables As New Dictionary(Of LedgerDocumentFunctions.SageDocumentType, Integer) From {
            {LedgerDocumentFunctions.SageDocumentType.INVOICE, -1251516291},
            {LedgerDocumentFunctions.SageDocumentType.SALES_ORDER, -1251515879},
            {LedgerDocumentFunctions.SageDocumentType.PURCHASE_ORDER, -1251516099}}

        ''' <summary>The line items of one kind of document, read from the accounts.</summary>
        Friend Shared Function getLineItems(ByVal documentType As LedgerDocumentFunctions.SageDocumentType, ByVal filter As AccountFilter, ByVal reload As Boolean) As List(Of LineItem)
            Return ReadTable(Of LineItem)(StringTable.Lookup(itemTables(documentType)))
        End Function

        ''' <summary>The line items of one kind of document from record number start on.</summary>
        Friend Shared Function loadBatchFromSageFile(ByVal start As Integer, ByVal documentType As LedgerDocumentFunctions.SageDocumentType) As SageDataBatch
            Return ReadBatch(Of LineItem)(StringTable.Lookup(itemTables(documentType)), start)
        End Function


        Public INVOICE_NUMBER As Integer
        Public FULL_NET_AMOUNT As Decimal
        Public BASE_NET As Decimal
        Public BASE_FULL_NET As Decimal
        Public BASE_TAX As Decimal
        Public DELIVERY_DATE As Date

        ''' <summary>Writes the line back to the item table of its kind of document.</summary>
        Friend Sub updateLineItem(ByVal documentType As LedgerDocumentFunctions.SageDocumentType)
            UpdateRecord(StringTable.Lookup(itemTables(documentType)))
        End Sub

        ''' <summary>The line's full and base amounts are set again from its net and tax amounts.</summary>
        Friend Sub updateNetAmount()
            NET_AMOUNT = Math.Round(QTY_ORDER * UNIT_PRICE, 2)
            TAX_AMOUNT = Math.Round(NET_AMOUNT * TAX_RATE / 100, 2)
            FULL_NET_AMOUNT = NET_AMOUNT
            BASE_NET = NET_AMOUNT
            BASE_FULL_NET = NET_AMOUNT
            BASE_TAX = TAX_AMOUNT
        End Sub

        ''' <summary>The line takes its product's default purchase nominal code, when the product has one.</summary>
        Friend Sub setNominalToDefaultPurchaseNominalForProduct()
            Dim product = ProductFunctions.ProductCode.getProductCodes(AccountFilter.None, False, True, OpenStatus.All, True, True, Nothing).FirstOrDefault(Function(p) p.STOCK_CODE = STOCK_CODE)
            If product IsNot Nothing AndAlso product.PURCHASE_NOMINAL_CODE <> String.Empty Then NOMINAL_CODE = product.PURCHASE_NOMINAL_CODE
        End Sub

    End Class

End Module
