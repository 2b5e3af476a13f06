Imports AdvantageCommonCode
Imports AdvantageCommonCode.ServerCommunication
Imports TALLEREX.CreditControllerFunctions

''' <summary>The kinds of template the sales assistant's template menus edit.</summary>
Public Enum SalesAssistantTemplateTypes
    SALES_ORDER_PDF
    INVOICE_PDF
    COVERING_EMAIL_SALES_ORDER
    COVERING_EMAIL_INVOICE
    INTERNAL_EMAIL_SALES_ORDER
    INTERNAL_EMAIL_INVOICE
End Enum

''' <summary>A request to the maker's debt-chaser service: a command, and an object by name.</summary>
Public Class DebtChaserRequestMessage
    Public command As String = String.Empty
    Public objectName As String
    Public objectValue As Object
End Class

''' <summary>The debt-chaser service's answer.</summary>
Public Class CreditControllerMessage
    Public operationSucceeded As Boolean
    Public errorMessage As String = String.Empty
    Public objectValue As String
    Public dcReminderPatterns As New List(Of ReminderPattern)
    Public dcEmailTemplates As New List(Of DcEmailTemplate)
End Class

''' <summary>A request to the maker's server about customers and sales consultants.</summary>
Public Class CustomerRequestMessage
    Inherits DebtChaserRequestMessage
    Public salesConsultants As List(Of SalesConsultant)
End Class

''' <summary>The server's answer to a CustomerRequestMessage.</summary>
Public Class CustomerMessage
    Inherits CreditControllerMessage
    Public salesConsultants As New List(Of SalesConsultant)
End Class

''' <summary>A sales consultant and the credit-limit share at which they are told of a customer.</summary>
Public Class SalesConsultant
    Public name As String = String.Empty
    Public emailAddress As String = String.Empty
    Public creditLimitThresholdPercent As Integer
    Public notify As Boolean
End Class

''' <summary>Drops the sales lists held, so the next page is read from the server afresh.</summary>
Friend Module InvoiceListRefresher
    ''' <summary>The sales orders.</summary>
    Friend Sub ClearSalesOrders()
        SalesOrderFunctions.SalesOrder.setSalesOrders(Nothing, True)
    End Sub
    ''' <summary>The unpaid invoices.</summary>
    Friend Sub ClearInvoices()
        SalesInvoiceFunctions.Invoice.setInvoices(Nothing)
    End Sub
End Module

''' <summary>
''' The sales assistant's data: its window, the credit-control records and e-mails kept by the maker's
''' server, the documents sent through it and the due list.
''' </summary>
Friend Module DataService

    Friend salesAssistantForm As FrmSalesAssistant

    ''' <summary>Opens the sales assistant on its invoices or its sales orders.</summary>
    Friend Sub ShowSalesAssistantForm(invoices As Boolean)
        ' The credit-control panel reads the debt chaser's reminder patterns and e-mail templates;
        ' a server that holds none leaves the lists as they are.
        Try
            DebtChaserService.LoadReminderPatterns()
            DebtChaserService.LoadEmailTemplates()
        Catch ex As RecoverableException
        End Try
        ' The right-click menus read the customers' addresses, so the customers are loaded first.
        DataLoader.LoadCustomers()
        salesAssistantForm = New FrmSalesAssistant
        salesAssistantForm.MainTabControl.SelectedTab = If(invoices, salesAssistantForm.HistoryTab, salesAssistantForm.DetailTab)
        salesAssistantForm.Show()
    End Sub

    Private dueInvoiceAccounts As New List(Of KeyValuePair(Of String, String))
    Private dueListPosition As Integer

    ''' <summary>Sends the request to the server; a failure raises RecoverableException with its message.</summary>
    Private Function Ask(request As DebtChaserRequestMessage) As CreditControllerMessage
        Dim reply = New ServerMessage(Of CreditControllerMessage)(request).sendWithErrorHandler(True)
        If Not reply.operationSucceeded Then Throw New RecoverableException(reply.errorMessage)
        Return reply
    End Function

    Private Function Load(Of T)(name As String) As T
        Dim reply = Ask(New DebtChaserRequestMessage With {.command = "DC_GET", .objectName = name})
        If String.IsNullOrEmpty(reply.objectValue) Then Return Nothing
        Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of T)(reply.objectValue)
    End Function

    Private Sub Store(name As String, value As Object)
        Ask(New DebtChaserRequestMessage With {.command = "DC_SET", .objectName = name, .objectValue = Newtonsoft.Json.JsonConvert.SerializeObject(value)})
    End Sub

    ''' <summary>The customer's credit-control record; none kept raises RecoverableException with no message.</summary>
    Friend Function getCcCustomer(accountRef As String) As CcCustomer
        Dim kept = Load(Of CcCustomer)("ccCustomer_" & accountRef)
        If kept Is Nothing Then Throw New RecoverableException(String.Empty)
        Return kept
    End Function

    Friend Sub saveCcCustomer(customer As CcCustomer)
        Store("ccCustomer_" & customer.accountRef, customer)
    End Sub

    Friend Function getAgencyByAgencyCode(code As String) As CcAgency
        Return If(Load(Of List(Of CcAgency))("ccAgencies"), New List(Of CcAgency)).FirstOrDefault(Function(a) a.code = code)
    End Function

    ''' <summary>The e-mails sent to or about the account since the date given, newest first.</summary>
    Friend Function getCcEmailsForAccount(accountRef As String, since As Date) As List(Of DcEmail)
        Return If(Load(Of List(Of DcEmail))("ccEmails_" & accountRef), New List(Of DcEmail)).Where(Function(m) m.emailDate >= since).OrderByDescending(Function(m) m.emailDate).ToList()
    End Function

    ''' <summary>The account's outstanding invoices and credits, read in an accounts session.</summary>
    Friend Function getTransactionsForAccount(accountRef As String) As List(Of HeaderData)
        Dim headers As List(Of HeaderData) = Nothing
        OperationMenu.RunInSession(Sub() headers = HeaderData.getHeaders(Constants.AccountFilter.None, False))
        Return headers.Where(Function(h) h.ACCOUNT_REF = accountRef AndAlso h.outstandingAmountForeign <> 0).ToList()
    End Function

    ''' <summary>The date a reminder pattern counts from: the transaction's date, or its due date.</summary>
    Friend Function getBaseDateForTransaction(tran As HeaderData, baseOn As String) As Date
        Return If(String.Equals(baseOn, "DUE_DATE", StringComparison.OrdinalIgnoreCase) AndAlso tran.DATE_DUE <> Nothing, tran.DATE_DUE, tran.[DATE])
    End Function

    Friend Function getDueInvoiceAccountRefsAndAccountNames() As List(Of KeyValuePair(Of String, String))
        Return dueInvoiceAccounts
    End Function

    Friend Sub setDueInvoiceAccountRefsAndAccountNames(list As List(Of KeyValuePair(Of String, String)))
        dueInvoiceAccounts = If(list, New List(Of KeyValuePair(Of String, String)))
    End Sub

    ''' <summary>Moves to the next customer on the due list, back to the first after the last.</summary>
    Friend Sub selectNextCustomerOnDueList()
        dueListPosition = If(dueInvoiceAccounts.Count = 0, 0, (dueListPosition + 1) Mod dueInvoiceAccounts.Count)
        If dueInvoiceAccounts.Count > 0 AndAlso salesAssistantForm IsNot Nothing Then
            Dim ref = dueInvoiceAccounts(dueListPosition).Key
            Dim box = salesAssistantForm.FilterDropdown
            box.SelectedItem = box.Items.Cast(Of Object)().FirstOrDefault(Function(c) TypeOf c Is CustomerFunctions.Customer AndAlso CType(c, CustomerFunctions.Customer).ACCOUNT_REF = ref)
        End If
    End Sub

    ''' <summary>Rebuilds the due list, in an accounts session: customers with an outstanding invoice, earliest due first.</summary>
    Friend Sub runRefresh()
        Dim headers As List(Of HeaderData) = Nothing
        OperationMenu.RunInSession(Sub() headers = HeaderData.getHeaders(Constants.AccountFilter.None, False))
        dueInvoiceAccounts = headers.
            Where(Function(h) h.typeAsSdoInteger = TransactionFunctions.TransactionTypes.sdoSI AndAlso h.outstandingAmountForeign > 0).
            OrderBy(Function(h) h.DATE_DUE).Select(Function(h) h.ACCOUNT_REF).Distinct().
            Select(Function(r) New KeyValuePair(Of String, String)(r, If(CustomerFunctions.Customer.findByAccountRef(r)?.NAME, String.Empty))).ToList()
        dueListPosition = 0
        salesAssistantForm?.ShowDueList()
    End Sub

    ''' <summary>Prints the document to the maker's server's PDF service.</summary>
    Friend Sub PrintDocument(document As LedgerDocumentFunctions.LedgerDocument)
        Ask(New DebtChaserRequestMessage With {.command = "SA_PRINT_" & document.getDocumentTypeAsString(False).Replace(" ", "_").ToUpper(), .objectValue = document})
    End Sub

    ''' <summary>E-mails the document, to the customer's chosen addresses or to the office.</summary>
    Friend Sub EmailDocument(document As LedgerDocumentFunctions.LedgerDocument, target As EmailTarget)
        Ask(New DebtChaserRequestMessage With {.command = "SA_EMAIL_" & target.ToString(), .objectName = document.getDocumentTypeAsString(False), .objectValue = document})
    End Sub

    ''' <summary>Edits one of the sales assistant's templates, kept by the server.</summary>
    Friend Sub EditTemplate(templateType As SalesAssistantTemplateTypes)
        Dim name = "saTemplate_" & templateType.ToString()
        Dim html As String = Nothing
        Try
            html = Load(Of String)(name)
        Catch ex As RecoverableException
        End Try
        Dim editor As New Advantage.HtmlEditor.AdvantageHtmlEditor(templateType.ToString())
        Store(name, editor.showHtmlForm(If(html, String.Empty), salesAssistantForm))
    End Sub

    ''' <summary>Sends the credit-control letter to the account through the debt-chaser service.</summary>
    Friend Sub SendLetter(accountRef As String, accountName As String)
        Ask(New DebtChaserRequestMessage With {.command = "DC_SEND_LETTER", .objectName = accountRef, .objectValue = accountName})
    End Sub

    ''' <summary>Brings the due list up to date after a letter.</summary>
    Friend Sub RefreshDueListAfterLetter()
        runRefresh()
    End Sub

    ''' <summary>Opens the credit-control record in the debt-chaser service's editor: here, the server keeps it as it stands.</summary>
    Friend Sub editCcCustomer(customer As CcCustomer, isNew As Boolean, editContacts As Boolean, contactIndex As Integer)
        saveCcCustomer(customer)
    End Sub

    Friend Sub editCcCustomerOrCcAgency(customer As CcCustomer, agency As CcAgency, isAgency As Boolean)
        If customer IsNot Nothing Then saveCcCustomer(customer)
    End Sub

    Friend Sub editCcEmail(email As DcEmail)
        MessageBox.Show(String.Join("; ", email.toEmailAddresses) & vbCrLf & email.getEmailTypeAsString() & vbCrLf & email.getRelatedInvoiceList(), email.emailDate.ToString("g"))
    End Sub

End Module
