Imports TALLEREX.Constants

''' <summary>
''' The sales invoices.
''' </summary>
Public Module SalesInvoiceFunctions

    ''' <summary>A sales invoice.</summary>
    Public Class Invoice
        Inherits SageDataObject

        ' ---- Invoice header and lines (invoicing) ----
        Public INVOICE_NUMBER As Integer
        Public INVOICE_DATE As Date
        Public ACCOUNT_REF As String = String.Empty
        Public NAME As String = String.Empty
        Public ADDRESS_1 As String = String.Empty
        Public ADDRESS_2 As String = String.Empty
        Public ADDRESS_3 As String = String.Empty
        Public ADDRESS_4 As String = String.Empty
        Public ADDRESS_5 As String = String.Empty
        Public DELIVERY_NAME As String = String.Empty
        Public DEL_ADDRESS_1 As String = String.Empty
        Public DEL_ADDRESS_2 As String = String.Empty
        Public DEL_ADDRESS_3 As String = String.Empty
        Public DEL_ADDRESS_4 As String = String.Empty
        Public DEL_ADDRESS_5 As String = String.Empty
        Public CUST_ORDER_NUMBER As String = String.Empty
        Public ITEMS_NET As Double
        Public ITEMS_TAX As Double
        Public lineItems As New List(Of LineItemFunctions.LineItem)

        ''' <summary>The invoice's number, as its invoices' numbering gives it.</summary>
        Friend ReadOnly Property INVOICE_NUMBER_FOR_INVOICES As Integer
            Get
                Return INVOICE_NUMBER
            End Get
        End Property

        ''' <summary>The items' net and tax totals are the sums of the lines'.</summary>
        Friend Sub calculateInvoiceTotals()
            ITEMS_NET = lineItems.Sum(Function(l) l.NET_AMOUNT)
            ITEMS_TAX = lineItems.Sum(Function(l) l.TAX_AMOUNT)
        End Sub
        ' ---- end ----

        Private Shared invoiceRecords As New List(Of Invoice)

        ''' <summary>The invoices, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getInvoices(ByVal filter As AccountFilter, ByVal reload As Boolean, ByVal accountNumber As Integer) As List(Of Invoice)
            If reload OrElse invoiceRecords.Count = 0 Then invoiceRecords = ReadTable(Of Invoice)(StringTable.Lookup(-1251488687))
            Return invoiceRecords
        End Function

        ''' <summary>The Invoice records from record number start on.</summary>
        Friend Shared Function loadBatchFromSageFile(ByVal start As Integer) As SageDataBatch
            Return ReadBatch(Of Invoice)(StringTable.Lookup(-1251488687), start)
        End Function

        ''' <summary>Keeps the list the server handed over in place of the one held.</summary>
        Friend Shared Sub setInvoices(ByVal list As List(Of Invoice))
            invoiceRecords = If(list, New List(Of Invoice))
        End Sub

    End Class

    ''' <summary>A page of invoices, and whether more follow.</summary>
    Public Class InvoiceList
        Public invoiceList As List(Of Invoice)
        Public moreDataAvailable As Boolean
    End Class

End Module
