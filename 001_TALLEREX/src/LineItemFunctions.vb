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

    ''' <summary>A line item of a ledger document.</summary>
    <Serializable>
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
        Public QTY_ALLOCATED As Decimal
        Public QTY_INTRASTAT_CONFIRMED As Decimal

        ''' <summary>Writes the line back to the item table of its kind of document.</summary>
        Friend Sub updateLineItem(ByVal documentType As LedgerDocumentFunctions.SageDocumentType)
            UpdateRecord(StringTable.Lookup(itemTables(documentType)))
        End Sub

        ''' <summary>The line's full and base amounts are set again from its net and tax amounts.</summary>
        Friend Sub updateNetAmount()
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
