Imports TALLEREX.Constants

''' <summary>
''' The sales invoices.
''' </summary>
Public Module SalesInvoiceFunctions

    ''' <summary>A sales invoice.</summary>
    <Serializable>
    Public Class Invoice
        Inherits LedgerDocumentFunctions.LedgerDocument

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
