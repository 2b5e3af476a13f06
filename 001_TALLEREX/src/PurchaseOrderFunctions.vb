Imports TALLEREX.Constants

''' <summary>
''' The purchase orders.
''' </summary>
Public Module PurchaseOrderFunctions

    ''' <summary>What happened to a purchase order document.</summary>
    Public Enum PurchaseOrderDocumentType
        NEW_PO
        UPDATED
        CANCELLED
    End Enum

    ''' <summary>A purchase order.</summary>
    Public Class PurchaseOrder
        Inherits SageDataObject

        Private Shared purchaseOrderRecords As New List(Of PurchaseOrder)

        ''' <summary>The purchase orders, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getPurchaseOrders(ByVal filter As AccountFilter, ByVal reload As Boolean, ByVal status As OpenStatus) As List(Of PurchaseOrder)
            If reload OrElse purchaseOrderRecords.Count = 0 Then purchaseOrderRecords = ReadTable(Of PurchaseOrder)(StringTable.Lookup(-1251488727))
            Return purchaseOrderRecords
        End Function

        ''' <summary>The PurchaseOrder records from record number start on.</summary>
        Friend Shared Function loadBatchFromSageFile(ByVal start As Integer) As SageDataBatch
            Return ReadBatch(Of PurchaseOrder)(StringTable.Lookup(-1251488727), start)
        End Function


        Public ORDER_NUMBER As Integer
        Public ACCOUNT_REF As String = String.Empty
        Public INVOICE_NUMBER As String = String.Empty
        Public POSTED_CODE As Integer
        Public ORDER_DATE As Date
        Public DELIVERY_DATE As Date
        Public DUE_DATE As Date
        Public lineItems As New List(Of LineItemFunctions.LineItem)

        ''' <summary>The purchase orders from record number start on, each with its line items.</summary>
        Friend Shared Function loadPurchaseOrders(ByVal start As Integer) As List(Of PurchaseOrder)
            Dim orders = getPurchaseOrders(AccountFilter.None, True, OpenStatus.All).Where(Function(o) o.recordNumber >= start).ToList()
            Dim items = LineItemFunctions.LineItem.getLineItems(LedgerDocumentFunctions.SageDocumentType.PURCHASE_ORDER, AccountFilter.None, True)
            For Each order In orders
                order.lineItems = items.Where(Function(i) i.ORDER_NUMBER = order.ORDER_NUMBER).ToList()
            Next
            Return orders
        End Function

        Friend Shared Function getPurchaseOrderByOrderNumber(ByVal orderNumber As Integer) As PurchaseOrder
            Return getPurchaseOrders(AccountFilter.None, False, OpenStatus.All).FirstOrDefault(Function(o) o.ORDER_NUMBER = orderNumber)
        End Function

        ''' <summary>Writes the order back to the accounts (every field, whatever the mode).</summary>
        Friend Sub update(ByVal mode As UpdateMode)
            UpdateRecord(StringTable.Lookup(-1251488727))
        End Sub

        ''' <summary>Writes the order and its line items back to the accounts.</summary>
        Friend Sub insertOrUpdatePo()
            update(UpdateMode.Full)
            For Each item In lineItems
                item.updateLineItem(LedgerDocumentFunctions.SageDocumentType.PURCHASE_ORDER)
            Next
        End Sub

    End Class


    ''' <summary>How much of an order an update writes.</summary>
    Public Enum UpdateMode
        Full
        HeaderOnly
    End Enum

End Module
