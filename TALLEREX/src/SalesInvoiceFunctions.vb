Imports TALLEREX.Constants

''' <summary>
''' The sales invoices.
''' </summary>
Public Module SalesInvoiceFunctions

    ''' <summary>A sales invoice.</summary>
    <Serializable>
    Public Class Invoice
        Inherits LedgerDocumentFunctions.LedgerDocument

        ' ---- Invoice header and lines (invoicing) ----


        ' ---- Imported invoices: telephone, carriage and e-mail flag ----
        Public CARR_TAX_CODE As Integer
        Public EMAILED As Integer
        ' ---- end ----

        ' ---- Consolidated billing ----
        Public INVOICE_TYPE_CODE As Integer
        Public POSTED_CODE As Integer
        ''' <summary>The type the invoice is created as.</summary>
        Friend theInvoiceType As Integer

        Friend ReadOnly Property grossTotal As Double
            Get
                Return ITEMS_NET + ITEMS_TAX
            End Get
        End Property

        ''' <summary>The invoice's description: the account and name, with the delivery name when asked for.</summary>
        Friend Function getLedgerDocumentDescription(ByVal withDelivery As Boolean) As String
            Return NAME & If(withDelivery AndAlso DELIVERY_NAME <> String.Empty, " / " & DELIVERY_NAME, String.Empty)
        End Function

        ''' <summary>Adds the line (first when asked) and makes the invoice its document.</summary>
        Friend Sub addLineItem(ByVal item As LineItemFunctions.LineItem, ByVal first As Boolean)
            item.parentDocument = Me
            If first Then lineItems.Insert(0, item) Else lineItems.Add(item)
        End Sub

        ''' <summary>Sorts the lines by stock code.</summary>
        Friend Sub sortLineItems(ByVal order As LineItemFunctions.SortOrder)
            lineItems.Sort(Function(a, b) If(order = LineItemFunctions.SortOrder.DESC, -1, 1) * String.Compare(a.STOCK_CODE, b.STOCK_CODE, StringComparison.OrdinalIgnoreCase))
        End Sub

        ''' <summary>A service invoice that takes product lines becomes a product invoice.</summary>
        Friend Sub switchServiceInvoiceToProductInvoice(ByVal isProductInvoice As Boolean)
            If isProductInvoice Then theInvoiceType = LedgerDocumentFunctions.InvoiceTypes.PRODUCT
        End Sub

        ''' <summary>Creates the invoice, with its totals, in the accounts.</summary>
        Friend Sub createInvoice()
            calculateInvoiceTotals()
            INVOICE_TYPE_CODE = If(theInvoiceType = 0, INVOICE_TYPE_CODE, theInvoiceType)
            AddRecord(StringTable.Lookup(-1251488687))
        End Sub

        ''' <summary>Deletes the invoice from the accounts.</summary>
        Friend Sub delete()
            Dim records As Object = SageAccountsSession.GetAccountsObject(False, False).CreateObject(StringTable.Lookup(-1251488687))
            If records.Edit(recordNumber) Then records.Delete()
        End Sub
        ' ---- end ----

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



        ''' <summary>The invoice of that number; none gives InvoiceLookupException.</summary>
        Friend Shared Function getInvoiceByInvRef(ByVal invoiceNumber As Integer) As Invoice
            Dim found = getInvoices(AccountFilter.None, False, 0).FirstOrDefault(Function(i) i.INVOICE_NUMBER = invoiceNumber)
            If found Is Nothing Then Throw New InvoiceLookupException("No invoice " & invoiceNumber & ".")
            Return found
        End Function

        ''' <summary>Writes the invoice back to the accounts.</summary>
        Friend Sub update(ByVal withItems As Boolean)
            UpdateRecord(StringTable.Lookup(-1251488687))
        End Sub

    End Class

    ''' <summary>A page of invoices, and whether more follow.</summary>
    ''' <summary>An invoice to e-mail and the customer's addresses (1 to 3) to send it to.</summary>
    Public Class InvoiceEmailRequest
        Inherits LedgerDocumentFunctions.DocumentEmailRequest(Of Invoice)
        Friend Sub New(invoice As Invoice, emailIds As List(Of Integer))
            MyBase.New(invoice, emailIds)
        End Sub
    End Class

    Public Class InvoiceList
        Public invoiceList As List(Of Invoice)
        Public moreDataAvailable As Boolean
    End Class


    ''' <summary>No invoice has the number looked up.</summary>
    Public Class InvoiceLookupException
        Inherits Exception
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

End Module
