Imports TALLEREX.Constants

''' <summary>
''' The sales orders.
''' </summary>
Public Module SalesOrderFunctions

    ''' <summary>A sales order.</summary>
    Public Class SalesOrder
        Inherits SageDataObject

        Private Shared salesOrderRecords As New List(Of SalesOrder)

        ''' <summary>The sales orders, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getSalesOrders(ByVal filter As AccountFilter, ByVal reload As Boolean, ByVal status As OpenStatus) As List(Of SalesOrder)
            If reload OrElse salesOrderRecords.Count = 0 Then salesOrderRecords = ReadTable(Of SalesOrder)(StringTable.Lookup(-1251490870))
            Return salesOrderRecords
        End Function

        ''' <summary>The SalesOrder records from record number start on.</summary>
        Friend Shared Function loadBatchFromSageFile(ByVal start As Integer) As SageDataBatch
            Return ReadBatch(Of SalesOrder)(StringTable.Lookup(-1251490870), start)
        End Function

        ''' <summary>Keeps the list the server handed over in place of the one held.</summary>
        Friend Shared Sub setSalesOrders(ByVal list As List(Of SalesOrder), ByVal replace As Boolean)
            salesOrderRecords = If(list, New List(Of SalesOrder))
        End Sub


        Public ORDER_NUMBER As Integer
        Public ORDER_DATE As Date
        Public DESPATCH_DATE As Date
        Public DELIVERY_DATE As Date
        Public DUE_DATE As Date

        Friend Shared Function getSalesOrderByOrderNumber(ByVal orderNumber As Integer) As SalesOrder
            Return getSalesOrders(AccountFilter.None, False, OpenStatus.All).FirstOrDefault(Function(o) o.ORDER_NUMBER = orderNumber)
        End Function

        ''' <summary>Writes the order back to the accounts.</summary>
        Friend Sub update()
            UpdateRecord(StringTable.Lookup(-1251490870))
        End Sub

    End Class

    ''' <summary>A page of sales orders, and whether more follow.</summary>
    Public Class SalesOrderList
        Public salesOrderList As List(Of SalesOrder)
        Public moreDataAvailable As Boolean
    End Class

End Module
