Imports TALLEREX.Constants

''' <summary>
''' The sales orders.
''' </summary>
Public Module SalesOrderFunctions

    ''' <summary>A sales order.</summary>
    Public Class SalesOrder
        Inherits SageDataObject

        ' ---- Orders looked up by number (consolidated billing) ----
        Public ORDER_NUMBER As Integer
        Public ORDER_DATE As Date
        Public CUST_ORDER_NUMBER As String = String.Empty
        ''' <summary>Whether the order's full record has been read.</summary>
        Friend fullyLoaded As Boolean

        ''' <summary>The sales order with that number; a number not held raises a RecoverableException.</summary>
        Friend Shared Function getSalesOrderByOrderNumber(ByVal orderNumber As Object) As SalesOrder
            Dim found = getSalesOrders(AccountFilter.None, False, OpenStatus.All).FirstOrDefault(Function(o) CStr(o.ORDER_NUMBER) = CStr(orderNumber))
            If found Is Nothing Then Throw New AdvantageCommonCode.RecoverableException("No sales order " & CStr(orderNumber))
            Return found
        End Function

        ''' <summary>Reads the order's full record again from the accounts.</summary>
        Friend Sub loadFullData(ByVal filter As AccountFilter)
            Dim full = ReadTable(Of SalesOrder)(StringTable.Lookup(-1251490870)).FirstOrDefault(Function(o) o.ORDER_NUMBER = ORDER_NUMBER)
            If full IsNot Nothing Then
                ORDER_DATE = full.ORDER_DATE
                CUST_ORDER_NUMBER = full.CUST_ORDER_NUMBER
            End If
            fullyLoaded = True
        End Sub
        ' ---- end ----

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

    End Class

    ''' <summary>A page of sales orders, and whether more follow.</summary>
    Public Class SalesOrderList
        Public salesOrderList As List(Of SalesOrder)
        Public moreDataAvailable As Boolean
    End Class

End Module
