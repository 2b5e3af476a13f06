Imports TALLEREX.Constants

''' <summary>
''' The sales orders.
''' </summary>
Public Module SalesOrderFunctions

    ''' <summary>A sales order.</summary>
    <Serializable>
    Partial Public Class SalesOrder
        Inherits LedgerDocumentFunctions.LedgerDocument

        Public Sub New()
            documentType = LedgerDocumentFunctions.SageDocumentType.SALES_ORDER
        End Sub

        ' ---- Orders looked up by number (consolidated billing) ----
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

    ''' <summary>A sales order to e-mail and the customer's addresses (1 to 3) to send it to.</summary>
    Public Class OrderEmailRequest
        Inherits LedgerDocumentFunctions.DocumentEmailRequest(Of SalesOrder)
        Friend Sub New(order As SalesOrder, emailIds As List(Of Integer))
            MyBase.New(order, emailIds)
        End Sub
    End Class

    Partial Public Class SalesOrder
        ' ---- Sales order list of the BOM explorer ----
        Public ORDER_TYPE As Integer

        Friend ReadOnly Property grossTotal As Double
            Get
                Return ITEMS_NET + ITEMS_TAX
            End Get
        End Property

        ''' <summary>The order's own lines among the sales order lines.</summary>
        Private Function orderLines() As IEnumerable(Of LineItemFunctions.LineItem)
            Return LineItemFunctions.LineItem.getLineItems(LedgerDocumentFunctions.SageDocumentType.SALES_ORDER, AccountFilter.none, False).Where(Function(l) l.ORDER_NUMBER = ORDER_NUMBER)
        End Function

        ''' <summary>Whether a line of the order is a bill of materials, which has to be built before it ships.</summary>
        Friend ReadOnly Property hasAnyFlaggedLineItems As Boolean
            Get
                Return orderLines().Any(Function(l)
                                            Dim p = ProductFunctions.ProductCode.getProductInfoFromList(l.STOCK_CODE)
                                            Return p IsNot Nothing AndAlso p.isBom
                                        End Function)
            End Get
        End Property

        ''' <summary>The customer's name on the order, or the account when there is none.</summary>
        Friend Function getLedgerDocumentDescription(ByVal withAccount As Boolean) As String
            If withAccount OrElse String.IsNullOrEmpty(NAME) Then Return ACCOUNT_REF & If(String.IsNullOrEmpty(NAME), String.Empty, " - " & NAME)
            Return NAME
        End Function

        ''' <summary>The sales orders (only those with a line still to despatch when backOrdersOnly), of one account when given.</summary>
        Friend Shared Function findSalesOrders(ByVal enabledYears As Boolean, ByVal backOrdersOnly As Boolean, ByVal accountRef As String) As List(Of SalesOrder)
            Dim orders = getSalesOrders(AccountFilter.none, True, OpenStatus.All)
            Return orders.Where(Function(o) (accountRef Is Nothing OrElse o.ACCOUNT_REF = accountRef) AndAlso
                                    (Not backOrdersOnly OrElse o.orderLines().Any(Function(l) l.QTY_DESPATCH < l.QTY_ORDER))).ToList()
        End Function
        ' ---- end sales order list ----

        Public DESPATCH_DATE As Date
        Public DELIVERY_DATE As Date

        Friend Shared Function getSalesOrderByOrderNumber(ByVal orderNumber As Integer) As SalesOrder
            Return getSalesOrders(AccountFilter.None, False, OpenStatus.All).FirstOrDefault(Function(o) o.ORDER_NUMBER = orderNumber)
        End Function

        ''' <summary>Writes the order back to the accounts.</summary>
        Friend Sub update()
            UpdateRecord(StringTable.Lookup(-1251490870))
        End Sub

    End Class

    ''' <summary>The kinds of ledger document an order can be.</summary>
    Public Enum LEDGER_TYPE
        SALESORDER
        PURCHASEORDER
        TIMESHEET
        WORKORDER
    End Enum

    ''' <summary>A page of sales orders, and whether more follow.</summary>
    Public Class SalesOrderList
        Public salesOrderList As List(Of SalesOrder)
        Public moreDataAvailable As Boolean
    End Class

End Module
