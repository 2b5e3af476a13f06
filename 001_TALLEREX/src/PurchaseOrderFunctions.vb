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

    End Class

End Module
