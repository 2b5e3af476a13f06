Imports AdvantageCommonCode

''' <summary>
''' The invoice file import from the menu: loads the customers and products, reads the chosen invoice file, warns of invoices whose
''' account is not a customer, has the user confirm each customer's volume, logs the statistics of
''' the invoices taken and creates them in the accounts.
''' </summary>
Friend Module InvoiceFileImport

    Friend Sub RunImport()
        DataLoader.LoadCustomers()
        DataLoader.LoadProductCodes()
        Dim documents As List(Of LedgerDocumentFunctions.LedgerDocument) = InvoiceImportFunctions.importInvoices()
        If documents.Count = 0 Then Return
        Dim invoices = documents.Cast(Of SalesInvoiceFunctions.Invoice)().ToList()
        Dim volumes As New Dictionary(Of CustomerFunctions.Customer, List(Of LineItemFunctions.PendingOrderRow))
        Dim warnings As New Dictionary(Of Integer, List(Of String))
        For Each invoice In invoices
            Dim customer As CustomerFunctions.Customer
            Try
                customer = CustomerFunctions.Customer.findByAccountRef(invoice.ACCOUNT_REF)
            Catch ex As BillingFailureException
                warnings(invoice.INVOICE_NUMBER) = New List(Of String) From {ex.Message}
                Continue For
            End Try
            If Not volumes.ContainsKey(customer) Then volumes.Add(customer, New List(Of LineItemFunctions.PendingOrderRow))
            volumes(customer).AddRange(invoice.lineItems.Select(Function(l) New LineItemFunctions.PendingOrderRow With {.volume = Val(l.COMMENT_2)}))
            invoice.Selected = True
        Next
        If warnings.Count > 0 AndAlso ImportDialogs.ShowWarnings(warnings) <> DialogResult.OK Then Return
        Dim confirmation As New FrmImportInvoicesSettings
        confirmation.PopulateGrid(volumes)
        If confirmation.ShowDialog() <> DialogResult.OK Then Return
        InvoiceImportFunctions.logImportStatistics(documents)
        SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.Sales, False, 0, 0, False, False)
        Try
            For Each invoice In invoices.Where(Function(i) i.Selected)
                invoice.createInvoice()
            Next
        Finally
            SageAccountsSession.CloseSession(False, True, False)
        End Try
    End Sub

End Module
