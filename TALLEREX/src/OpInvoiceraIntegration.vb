' Pulls the invoices for a date range from the invoicing web service and makes sure each invoice's
' client has a matching customer account in the accounts system. It then turns the invoices into
' sales invoice transactions, which the user ticks in a grid and posts. ShowForm must run first,
' because every other routine works on the form it creates. RunImport fetches pages of invoices,
' attaches the full client record to each one, and resolves or creates account references; it then
' fills either the error table or the pending grid. ImportSelectedTransactions copies the ticked
' boxes back into the module-level list allDetails by row index and posts those lines. Service
' replies are XML, read by XmlSerializer into the nested classes at the end of the module; those
' classes also convert themselves into customer, header and split records.
Imports TALLEREX.OpInvoiceraIntegration
Imports TALLEREX.Constants
Imports AdvantageCommonCode
Imports Settings = AdvantageCommonCode.Settings
Public Module OpInvoiceraIntegration
    Dim baseAppUrl As String = "aHR0cHM6Ly9hcG1xYS5hcHBsaWNhbnRwcm9fdGVzdC5jb20vYXBpL2Jvb2tfaXQ="
    ''' <summary>
    ''' The form that ShowForm creates. Every other routine reads and writes its controls, so none
    ''' of them may run before ShowForm, and each ShowForm call replaces it.
    ''' </summary>
    Dim integrationFrm As FrmInvoiceraIntegration = Nothing
    Dim refreshingInvoiceraInvoices As Boolean = False
    ''' <summary>
    ''' Transactions built by the last successful RunImport, in the same order as the rows of
    ''' InvoiceGrid. postTransactions relies on that order to match check boxes to entries. Set to
    ''' Nothing after a posting run and by ResetState.
    ''' </summary>
    Dim allDetails As List(Of HeaderData) = Nothing
    ''' <summary>
    ''' Set once the lookup lists have been loaded and never cleared, not even by ResetState, so the
    ''' loading happens at most once per run of the program.
    ''' </summary>
    Dim clientsInitialised As Boolean = False

    ''' <summary>
    ''' Opens a fresh integration form with the date range preset to the whole of the previous
    ''' calendar month. AddMonths(-1) carries the year back, so in January the range covers December
    ''' of the prior year. DaysInMonth gives the last day, which is 28 or 29 for February.
    ''' </summary>
    Friend Sub ShowForm()
        integrationFrm = New FrmInvoiceraIntegration
        resetIntegrationForm()
        Dim lastMonth As DateTime = Today.AddMonths(-1)
        integrationFrm.StartDatePicker.Value = New Date(lastMonth.Year, lastMonth.Month, 1)
        integrationFrm.EndDatePicker.Value = New Date(lastMonth.Year, lastMonth.Month, Date.DaysInMonth(lastMonth.Year, lastMonth.Month))
        integrationFrm.Show()
    End Sub

    ''' <summary>
    ''' Puts the form back in its first step: date pickers shown, both grids and the Sync and Reset
    ''' buttons hidden, and error rows cleared. Only SummaryGrid rows are cleared here; InvoiceGrid
    ''' rows are cleared by PopulatePendingGrid.
    ''' </summary>
    Private Sub resetIntegrationForm()
        GridHelper.StyleGrid(integrationFrm.SummaryGrid, False)
        GridHelper.StyleGrid(integrationFrm.InvoiceGrid, False)
        integrationFrm.SummaryGrid.Rows.Clear()
        integrationFrm.SummaryGrid.Hide()
        integrationFrm.InvoiceGrid.Visible = False
        integrationFrm.StartDatePanel.Visible = True
        integrationFrm.EndDatePanel.Visible = True
        integrationFrm.SyncButton.Visible = False
        integrationFrm.ResetButton.Visible = False
        integrationFrm.StartDateLabel.Visible = True
        integrationFrm.StartDatePicker.Visible = True
        integrationFrm.EndDateLabel.Visible = True
        integrationFrm.EndDatePicker.Visible = True
    End Sub

    ''' <summary>
    ''' Fetches the invoices between the two dates, checks every client against the customer
    ''' accounts, and shows either the problems or the pending transactions. The session is opened
    ''' before any lookup and closed in Finally whatever the outcome. Progress reaches 5, 10, 30,
    ''' 50, 70 and 80 percent at fixed steps, then drops back to 0 as the panel is hidden.
    ''' </summary>
    Friend Sub RunImport(startDate As Date, endDate As Date)
        Cursor.Current = Cursors.WaitCursor
        GridHelper.StyleGrid(integrationFrm.SummaryGrid, False)
        GridHelper.StyleGrid(integrationFrm.InvoiceGrid, False)
        integrationFrm.SummaryGrid.Visible = False
        refreshingInvoiceraInvoices = True
        integrationFrm.ProgressPanel.Show()

        Try
            ProgressReporter.ReportProgress(5, "Initialising Invoicera Integration...", integrationFrm.ProgressIndicator, integrationFrm.ProgressLabel, integrationFrm)
            SageAccountsSession.OpenSession(AccountFilter.InvoiceraIntegration, False, 0, 0, False, False)

            getInitialInvoiceraIntegrationData()
            ProgressReporter.ReportProgress(30, "Retrieving Invoicera Client details...", integrationFrm.ProgressIndicator, integrationFrm.ProgressLabel, integrationFrm)
            Dim allInvoices As List(Of InvoiceraInvoice) = getAllInvoicesFromService(startDate, endDate)
            ProgressReporter.ReportProgress(50, "Making sure all clients exist...", integrationFrm.ProgressIndicator, integrationFrm.ProgressLabel, integrationFrm)
            Dim customersMissingAccountRef As Dictionary(Of Integer, List(Of String)) = MakeSureClientExists(allInvoices)
            ' Any client problem stops the run before transactions are built, so the user sees
            ' only the error table and no pending grid.
            If customersMissingAccountRef.Count > 0 Then
                populateErrorTable(customersMissingAccountRef)
            Else
                ProgressReporter.ReportProgress(80, "Populating details for next step...", integrationFrm.ProgressIndicator, integrationFrm.ProgressLabel, integrationFrm)
                ' all customers were found, we can start building our transactions
                allDetails = translateInvoiceraIntoSageTransactions(allInvoices)
                PopulatePendingGrid()
            End If
        Catch ex As SageAccountsExclusiveModeException
            MessageBox.Show("Sage Accounts is running in exclusive mode. Please try again later.", "Sage Accounts is unavailable", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As RecoverableException
            ' An empty message means the thrower has already told the user or recorded the
            ' problem, so nothing further is shown.
            If Not ex.Message = String.Empty Then
                MessageBox.Show(ex.Message, "Integration Issue", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Logger.WriteLog(Logger.LogLevel.INFO, ex.Message, 0, 0, 0)
            End If
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            MessageBox.Show(ex.Message, "Integration Issue", MessageBoxButtons.OK, MessageBoxIcon.Error)
            refreshingInvoiceraInvoices = False
        Finally
            Cursor.Current = Cursors.Arrow
            ProgressReporter.ReportProgress(0, String.Empty, integrationFrm.ProgressIndicator, integrationFrm.ProgressLabel, integrationFrm)
            integrationFrm.ProgressPanel.Hide()
            SageAccountsSession.CloseSession(False, True, False)
        End Try

    End Sub

    ''' <summary>
    ''' Calls each list loader once, guarded by clientsInitialised, before any customer is looked up
    ''' or created.
    ''' </summary>
    Private Sub getInitialInvoiceraIntegrationData()
        If Not clientsInitialised Then
            ' Initialise Currencies, Tax Codes, Accounts, Product Codes, Departments and Customers accounts. 
            ' This is so that customers created during this sync will be immediately available.
            CustomErrors.AccountsLists.getCurrencyList()
            PriceFunctions.PriceLoader.getListOfTaxRates()

            ProgressReporter.ReportProgress(10, "Initialising User Settings Data...", integrationFrm.ProgressIndicator, integrationFrm.ProgressLabel, integrationFrm)
            CustomerFunctions.Customer.getCustomers(AccountFilter.None, False, True, OpenStatus.Open, Nothing)
            DepartmentFunctions.DepartmentCode.getDepartmentCodes(AccountFilter.None, False, False, False, Nothing)
            NominalFunctions.NominalCode.getNominalCodes(AccountFilter.None, False, False, Nothing)
            ProductFunctions.ProductCode.getProductCodes(AccountFilter.None, False, False, OpenStatus.Open, True, False, Nothing)
            TaxFunctions.TaxCode.getTaxCodes(AccountFilter.None, False)
            CharityFundFunctions.CharityFund.getCharityFunds(AccountFilter.None, False, False, False, Nothing)
            CountryFunctions.Country.getCountries(AccountFilter.None, False)

            clientsInitialised = True
        End If
    End Sub

    ''' <summary>
    ''' Returns the messages for invoices whose client could not be tied to a customer account,
    ''' keyed by invoice number; an empty result means every invoice has associatedCustomer set. For
    ''' each invoice it reads the client's UCN field and generates a new one when the field is
    ''' missing, or when the matching customer's name no longer agrees. It then looks up the
    ''' customer, and creates it if the lookup raises BillingFailureException.
    ''' getAllInvoicesFromService gives all invoices of one client the same client object, so a UCN
    ''' written for the first invoice is already there for the next.
    ''' </summary>
    Private Function MakeSureClientExists(ByRef allInvoices As List(Of InvoiceraInvoice)) As Dictionary(Of Integer, List(Of String))
        Dim clientsMissingUcn As New Dictionary(Of Integer, List(Of String))

        For Each invoice As InvoiceraInvoice In allInvoices
            Dim theUcn As String = Nothing
            Try
                ' getExtraField throws when the custom field is absent; that case is treated the
                ' same as an empty value.
                theUcn = invoice.client.getExtraField(InvoiceraCustomField.INVOICERA_EXTRA_FIELD_UCN)
            Catch ex As RecoverableException
                theUcn = Nothing
            End Try

            If theUcn Is Nothing OrElse theUcn = String.Empty Then
                Try
                    ' When the online update fails, createUcnForClient has already recorded the
                    ' message under this invoice number and rethrows, so the invoice is skipped.
                    createUcnForClient(invoice, theUcn, clientsMissingUcn)
                Catch ex As RecoverableException
                    Continue For
                End Try
            Else
                ' Only references longer than two characters whose second character is
                ' ACCOUNT_CHAR_INVOICERA are checked against the existing customer's name. Other
                ' non-empty values are used as they are.
                If theUcn.Length > 2 AndAlso theUcn.Substring(1, 1) = ACCOUNT_CHAR_INVOICERA Then
                    Try
                        Dim theCustomer As CustomerFunctions.Customer = CustomerFunctions.Customer.findByAccountRef(theUcn)
                        ' When the names differ, a new reference is generated and replaces the
                        ' existing UCN on the client. The client's name is cut as toCustomer cuts
                        ' it when it creates the customer.
                        If If(Len(invoice.client.name) > 60, invoice.client.name.Substring(0, 57) + "...", invoice.client.name) <> theCustomer.NAME Then
                            Try
                                createUcnForClient(invoice, theUcn, clientsMissingUcn)
                            Catch ex As RecoverableException
                                Continue For
                            End Try
                        End If
                    Catch ex As BillingFailureException
                    End Try
                End If
            End If
            ' Looks the customer up by the UCN now on the client, which may have just been
            ' generated above.
            Try
                invoice.client.associatedCustomer = CustomerFunctions.Customer.findByAccountRef(invoice.client.getExtraField(InvoiceraCustomField.INVOICERA_EXTRA_FIELD_UCN))
            Catch ex As RecoverableException
                ' Reached when the UCN field still cannot be read. Dictionary.Add throws on a key
                ' that is already present, so one invoice number can hold only one entry.
                Dim newLine As New List(Of String)
                newLine.Add("Customer " + invoice.client.name + " is missing UCN in Invoicera.")
                clientsMissingUcn.Add(invoice.getInvoiceNumber, newLine)
            Catch ex As BillingFailureException
                ' A BillingFailureException from the lookup leads to a new sales record built from
                ' the client by toCustomer, with the UCN as its account reference. Any failure
                ' there, including an unknown currency or country, becomes the invoice's error
                ' entry.
                Try
                    invoice.client.toCustomer.createSalesRecord()
                Catch exx As Exception
                    Try
                        Dim newLine As New List(Of String)
                        newLine.Add(exx.Message)
                        clientsMissingUcn.Add(invoice.getInvoiceNumber, newLine)
                    Catch addEx As Exception
                        ' Add itself fails when this invoice number already has an entry; that
                        ' case is only logged.
                        Logger.WriteLog(Logger.LogLevel.ERROR, "Unexpected error when updating integration error table - " + exx.Message, 0, 0, 0)
                    End Try
                End Try
            End Try
        Next
        Return clientsMissingUcn
    End Function

    ''' <summary>
    ''' Generates an account reference from the client name and writes it into the client's UCN
    ''' custom field. Unless the read-only setting is on, it then sends the client back to the
    ''' service. theUcn is ByRef, so the caller's variable holds the new reference afterwards. In
    ''' read-only mode the reference lives only in the downloaded client object for this run.
    ''' </summary>
    Private Sub createUcnForClient(ByRef invoice As InvoiceraInvoice, ByRef theUcn As String, ByRef clientsMissingUcn As Dictionary(Of Integer, List(Of String)))
        theUcn = CustomerFunctions.Customer.generateUniqueAccountRefFromNameInvoicera(invoice.client.name)
        invoice.client.setExtraField(InvoiceraCustomField.INVOICERA_EXTRA_FIELD_UCN, theUcn)
        If Not Settings.getBooleanValue(ENABLE_INVOICERA_INTEGRATION_FOR_READ_ONLY) Then
            Try
                updateClientOnline(invoice.client)
            Catch ex As RecoverableException
                Try
                    clientsMissingUcn.Add(invoice.getInvoiceNumber, New List(Of String) From {ex.Message})
                Catch exx As Exception
                    Logger.WriteLog(Logger.LogLevel.ERROR, "Unexpected error when updating integration error table - " + exx.Message, 0, 0, 0)
                End Try
                ' Thrown without a message because the error is already in clientsMissingUcn; the
                ' caller catches it and moves on to the next invoice.
                Throw New RecoverableException
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Downloads every page of invoices in the range, then replaces each invoice's client with the
    ''' full client record. The loop always requests page 1 and continues while the page number is
    ''' below total_pages from the latest reply. With total_pages 3 it requests pages 1, 2 and 3;
    ''' with 0 or 1 it stops after page 1.
    ''' </summary>
    Private Function getAllInvoicesFromService(startDate As Date, endDate As Date) As List(Of InvoiceraInvoice)
        Dim allInvoices As New List(Of InvoiceraInvoice)
        Dim pageNo As Integer = 0
        Dim invoiceRaResponse As InvoiceraResponse
        Dim count As Integer = 0
        Do
            pageNo += 1
            invoiceRaResponse = retrieveServiceData(retrieveExternalApiData(invoicingServiceUrl(getInvoiceRaFilterForDateRange(startDate, endDate, pageNo)), String.Empty, Settings.getValue(INVOICERA_SECRET_ACCESS_TOKEN)))
            ' Any status other than "success" ends the import; innerText carries the text content
            ' of the response element.
            If invoiceRaResponse.status <> "success" Then
                Throw New FatalException("Unable to connect to the Invoicera service. The returned error is " + invoiceRaResponse.innerText)
            End If

            count = invoiceRaResponse.invoiceList.total_pages
            Dim pagedInvoices As List(Of InvoiceraInvoice) = invoiceRaResponse.invoiceList.invoices

            allInvoices.AddRange(pagedInvoices)
        Loop While pageNo < count

        ProgressReporter.ReportProgress(70, "Retrieving Billing Customer Account data...", integrationFrm.ProgressIndicator, integrationFrm.ProgressLabel, integrationFrm)

        ' Caches one client per client_id, so each client is fetched once however many invoices it
        ' has. All those invoices then share the same client object.
        Dim invoiceRaClientsArray As New Dictionary(Of Integer, InvoiceraClient)
        For Each invoice In allInvoices
            If Not invoiceRaClientsArray.ContainsKey(invoice.client.client_id) Then
                Dim getClient As InvoiceraClient
                Try
                    getClient = (getClientFromService(invoice.client.client_id))
                    invoiceRaClientsArray.Add(invoice.client.client_id, getClient)
                Catch ex As Exception
                    ' A failure fetching any single client aborts the whole download, and no
                    ' invoices are returned.
                    Throw New FatalException("Unable to find the data for Invoicera client number " & invoice.client.client_id & ". Please contact Sage software suppport")
                End Try
            End If
            invoice.client = invoiceRaClientsArray.Item(invoice.client.client_id)
        Next
        Return allInvoices
    End Function

    ''' <summary>
    ''' Requests one client by id and returns the client element of the reply.
    ''' </summary>
    Private Function getClientFromService(customer_id As Integer) As InvoiceraClient
        Return retrieveServiceData(retrieveExternalApiData(invoicingServiceUrl(getInvoiceRaFilterForClient(customer_id)), String.Empty, Settings.getValue(INVOICERA_SECRET_ACCESS_TOKEN))).client
    End Function

    ''' <summary>
    ''' For example, id 42 gives "clients?filters[id]=42", which is then passed to
    ''' invoicingServiceUrl.
    ''' </summary>
    Private Function getInvoiceRaFilterForClient(id As Integer) As String
        Return "clients?filters[id]=" & id
    End Function

    ''' <summary>
    ''' Builds the invoice query with yyyy-MM-dd dates and 100 records per page; page 2 ends with
    ''' "&amp;filters[page]=2&amp;filters[per_page_record]=100".
    ''' </summary>
    Private Function getInvoiceRaFilterForDateRange(startDate As Date, endDate As Date, pageNo As Integer) As String
        Return "invoices?filters[start_date]=" + Format(startDate, "yyyy-MM-dd") + "&filters[end_date]=" + Format(endDate, "yyyy-MM-dd") + "&filters[page]=" & pageNo & "&filters[per_page_record]=100"
    End Function

    ''' <summary>
    ''' Takes the reply body returned by retrieveExternalApiData, passed in as url, and parses it as
    ''' a response element.
    ''' </summary>
    Private Function retrieveServiceData(url As String) As InvoiceraResponse
        Dim convertedXml As String
        Dim responseBody As InvoiceraResponse = Nothing

        ' Removes every CR LF pair and then any lone CR, so "<a>CR LF<b/>" becomes "<a><b/>". Bare
        ' LF characters are kept.
        convertedXml = url.Replace(Chr(13) + Chr(10), String.Empty)
        convertedXml = convertedXml.Replace(Chr(13), String.Empty)

        If Not Right(convertedXml, 1) = Chr(10) Then
            ' INVOICERA Service requires trailing line feed. This only happens if the last line of the XML
            ' file is an element.
            convertedXml = convertedXml + Chr(10)
        End If
        ' Any parsing failure is logged, with the raw reply at trace level, and rethrown as
        ' FatalException, which ends the current import.
        Dim xmlSerialiser As New Xml.Serialization.XmlSerializer(GetType(InvoiceraResponse))

        Try
            ' The text is turned back into UTF-8 bytes and read through a StreamReader, so the
            ' serialiser reads from a stream.
            Using payloadString As New IO.StreamReader(New IO.MemoryStream(CommonUtilities.Utf8ToBytes(convertedXml)))
                responseBody = xmlSerialiser.Deserialize(payloadString)
            End Using
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, "The returned result is not valid XML. The error was is: " + ex.Message, 0, 0, 0)
            Logger.WriteLog(Logger.LogLevel.TRACE, "The Invoicera response recieved was " + url, 0, 0, 0)

            Throw New FatalException("The returned result is not valid XML. The error was is: " + ex.Message + ". See the log file for the service output data.")
        End Try

        Return responseBody
    End Function

    ''' <summary>
    ''' Sends the client, with its new UCN, to the service and raises RecoverableException when the
    ''' reply status is not "success". createUcnForClient turns that exception into an error entry
    ''' for the invoice.
    ''' </summary>
    Private Sub updateClientOnline(client As OpInvoiceraIntegration.InvoiceraClient)
        Dim response As InvoiceraResponse = retrieveServiceData(retrieveExternalApiData(invoicingServiceUrl(getInvoiceRaPayloadForClient(client)), String.Empty, Settings.getValue(INVOICERA_SECRET_ACCESS_TOKEN)))
        If Not response.status = "success" Then
            Throw New RecoverableException("Unable to update the Invoicera client " & client.client_id & " " + client.name + " with the UCN " + client.getExtraField(InvoiceraCustomField.INVOICERA_EXTRA_FIELD_UCN) + ".")
        End If
    End Sub

    ''' <summary>
    ''' The UCN travels in the VAT parameter, and patch=true ends every payload. For example, a
    ''' client named A &amp; B is sent as name=A+%26+B.
    ''' </summary>
    Private Function getInvoiceRaPayloadForClient(theClient As InvoiceraClient) As String
        ' CR LF pairs are stripped from each value so that multi-line fields such as address keep
        ' their lines joined, and each value is encoded so that an ampersand or equals sign in it
        ' cannot split the query.
        Dim encode = Function(value As String) System.Web.HttpUtility.UrlEncode(If(value, String.Empty).Replace(Chr(13) + Chr(10), String.Empty))
        Return "clients?client_id=" + CStr(theClient.client_id) + "&name=" + encode(theClient.name) + "&organization=" + encode(theClient.organization) + "&email=" + encode(theClient.email) + "&address=" + encode(theClient.address) + "&country=" + encode(theClient.country) + "&currency=" + encode(theClient.currency) + "&VAT=" + encode(theClient.getExtraField(InvoiceraCustomField.INVOICERA_EXTRA_FIELD_UCN)) + "&patch=true"
    End Function

    ''' <summary>
    ''' Builds one HeaderData per invoice, in input order, which becomes the row order of
    ''' InvoiceGrid. An exception from any invoice, such as a first-line credit, ends the whole
    ''' conversion.
    ''' </summary>
    Private Function translateInvoiceraIntoSageTransactions(items As List(Of InvoiceraInvoice)) As List(Of HeaderData)
        Dim allRecords As New List(Of HeaderData)
        For Each item As OpInvoiceraIntegration.InvoiceraInvoice In items
            allRecords.Add(item.toSageTransaction())
        Next
        Return allRecords
    End Function

    ''' <summary>
    ''' Turns the per-invoice messages into rows of SummaryGrid, building the list with
    ''' ImportDialogs.CollectMessages and the arguments 100 and "Customer". Rows are appended to any
    ''' already present.
    ''' </summary>
    Private Sub populateErrorTable(ByRef errorDictionary As Dictionary(Of Integer, List(Of String)))
        If errorDictionary.Count > 0 Then
            Dim combinedErrors As List(Of String) = ImportDialogs.CollectMessages(errorDictionary, 100, "Customer")
            For Each lineItem As String In combinedErrors
                Dim newRow As New DataGridViewRow()
                newRow.Cells.Add(GridHelper.CreateTextCell(lineItem))
                integrationFrm.SummaryGrid.Rows.Add(newRow)
            Next
        End If

        ' The grid is shown with a red header only when it holds rows; otherwise it is hidden with
        ' zero height.
        If integrationFrm.SummaryGrid.Rows.Count = 0 Then
            integrationFrm.SummaryGrid.Hide()
            integrationFrm.SummaryGrid.Height = 0
        Else
            integrationFrm.SummaryGrid.Show()
            integrationFrm.SummaryGrid.ColumnHeadersDefaultCellStyle.BackColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds InvoiceGrid from allDetails, one row per transaction in list order: tick box,
    ''' account of the first split, reference, net, tax and their sum. Column 0 must stay the check
    ''' box, because postTransactions reads it by position. Every entry needs at least one split for
    ''' splits(0).
    ''' </summary>
    Friend Sub PopulatePendingGrid()
        integrationFrm.InvoiceGrid.Rows.Clear()
        If Not allDetails Is Nothing Then
            For Each line In allDetails
                Dim newRow As New DataGridViewRow()
                newRow.Cells.Add(GridHelper.CreateCheckBoxCell(line.selected))
                newRow.Cells.Add(GridHelper.CreateTextCell(line.splits(0).ACCOUNT_REF))
                newRow.Cells.Add(GridHelper.CreateTextCell(line.ref))
                newRow.Cells.Add(GridHelper.CreateTextCell(line.getNetAmount))
                newRow.Cells.Add(GridHelper.CreateTextCell(line.getTaxAmount))
                ' Example: a net of 90 and tax of 18 show a total of 108.
                newRow.Cells.Add(GridHelper.CreateTextCell(CDbl(line.getNetAmount) + line.getTaxAmount))

                integrationFrm.InvoiceGrid.Rows.Add(newRow)

            Next
        End If

        integrationFrm.InvoiceGrid.Visible = True
        integrationFrm.SyncButton.Visible = True
        integrationFrm.ResetButton.Visible = True
    End Sub

    ''' <summary>
    ''' Callers pass the service address with the query path, an empty account name and the access
    ''' token, which goes as api_token.
    ''' </summary>
    Private Function retrieveExternalApiData(ByVal theUrl As String, ByVal userName As String, ByVal password As String) As String
        ' Sends a POST with api_token and account_name form fields and returns the body decoded as
        ' UTF-8. A failed attempt is retried after 100 ms. The eleventh failure is logged and
        ' turned into a RecoverableException, so a call makes at most 11 attempts with about one
        ' second of waiting in total.
        Dim maxAttempts As Integer = 0

        While True
            Try
                maxAttempts += 1
                Using oClient As New Net.WebClient() ' Make web client
                    oClient.Encoding = System.Text.Encoding.UTF8
                    ' The network credential uses the account name with an empty password; the
                    ' token travels only as a form field.
                    oClient.Credentials = New Net.NetworkCredential(userName, String.Empty)
                    Dim data As New Collections.Specialized.NameValueCollection()
                    data.Add("api_token", password) ' Add any parameters
                    data.Add("account_name", userName) ' Add any parameters
                    Dim response As Byte() = oClient.UploadValues(theUrl, "POST", data) ' Send request
                    Return System.Text.Encoding.UTF8.GetString(response)
                End Using
            Catch ex As Exception
                If maxAttempts > 10 Then
                    Dim exString As String = ex.ToString()
                    Logger.WriteLog(Logger.LogLevel.ERROR, "Unable to connect to the Aqilla service. The error is " + exString, 0, 0, 0)
                    Throw New RecoverableException("Unable to connect to the Aqilla service. Please check the access credentials in the settings menu")
                Else
                    System.Threading.Thread.Sleep(100)
                End If
            End Try
        End While
    End Function

    ''' <summary>
    ''' Posts the ticked transactions inside an open session, then clears the built list and resets
    ''' the form. The reset also happens after some lines failed, because postTransactions handles
    ''' that case itself without rethrowing. When nothing is ticked, postTransactions throws an
    ''' empty RecoverableException, so the reset is skipped and the user's choices stay on screen.
    ''' </summary>
    Friend Sub ImportSelectedTransactions()
        Cursor.Current = Cursors.WaitCursor
        integrationFrm.ProgressPanel.Show()

        Try
            SageAccountsSession.OpenSession(AccountFilter.InvoiceraIntegration, False, 0, 0, False, False)
            postTransactions()
            refreshingInvoiceraInvoices = False
            allDetails = Nothing
            resetIntegrationForm()
        Catch ex As SageAccountsExclusiveModeException
            MessageBox.Show("Sage Accounts is running in exclusive mode. Please try again later.", "Sage Accounts is unavailable", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As RecoverableException
            If Not ex.Message = String.Empty Then
                MessageBox.Show(ex.Message, "Integration Issue", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Logger.WriteLog(Logger.LogLevel.INFO, ex.Message, 0, 0, 0)
            End If
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            MessageBox.Show(ex.Message, "Integration Issue", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor.Current = Cursors.Arrow
            ProgressReporter.ReportProgress(0, String.Empty, integrationFrm.ProgressIndicator, integrationFrm.ProgressLabel, integrationFrm)
            integrationFrm.ProgressPanel.Hide()
            SageAccountsSession.CloseSession(False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Copies each check box into the matching allDetails entry by row index, so grid row i must
    ''' still describe allDetails(i). The cell value is converted to Boolean on assignment. On full
    ''' success it reports completion and closes the form. When PostSelectedTransactions signals
    ''' failures, it shows a warning instead of rethrowing.
    ''' </summary>
    Private Sub postTransactions()
        Dim atLeastOneLineSelectedToPost As Boolean = False
        Dim rowCounter As Integer = 0

        Dim loopthrough As DataGridViewCheckBoxCell = Nothing
        For Each row In allDetails
            loopthrough = Nothing
            loopthrough = DirectCast(integrationFrm.InvoiceGrid.Item(0, rowCounter), DataGridViewCheckBoxCell)
            row.selected = loopthrough.Value
            If row.selected Then
                atLeastOneLineSelectedToPost = True
            End If
            rowCounter += 1
        Next

        If Not atLeastOneLineSelectedToPost Then
            MessageBox.Show("You have not selected any transaction to post. Please select at least one transaction or cancel.", "No transactions have been selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Thrown with an empty message so ImportSelectedTransactions shows no second dialog;
            ' the notice was given just above.
            Throw New RecoverableException
        End If

        Logger.WriteLog(Logger.LogLevel.INFO, "User clicked post", 0, 0, 0)

        Try
            PostSelectedTransactions()
            ProgressReporter.ReportProgress(100, "Process complete :-)", integrationFrm.ProgressIndicator, integrationFrm.ProgressLabel, integrationFrm)
            MessageBox.Show("All selected lines have been successfully posted.", "Process complete :-)", MessageBoxButtons.OK, MessageBoxIcon.Information)
            integrationFrm.Close()

        Catch ex As RecoverableException
            ProgressReporter.ReportProgress(100, "Process complete with errors :-(", integrationFrm.ProgressIndicator, integrationFrm.ProgressLabel, integrationFrm)
            MessageBox.Show("Some lines did not successfully post. Please see the logged errors for details.", "Some posts failed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Friend Sub PostSelectedTransactions()
        Dim postErrors As Boolean = False

        Dim lineCounter As Integer = 0
        For Each line In allDetails
            lineCounter += 1
            ProgressReporter.ReportProgress(CInt((lineCounter * 100) / allDetails.Count), "Posting Invoice... ", integrationFrm.ProgressIndicator, integrationFrm.ProgressLabel, integrationFrm)
            If line.selected Then
                ' An exchange rate of exactly 1 is replaced by the currency's current rate before
                ' posting; any other rate is kept.
                If line.exchangeRate = 1 Then
                    line.exchangeRate = CurrencyFunctions.Currency.getCurrencyById(line.currencyId).EXCHANGE_RATE
                End If
                Try
                    line.createTransactionPost(AccountFilter.None, False)
                Catch ex As RecoverableException
                    Logger.WriteLog(Logger.LogLevel.ERROR, "The following errors occurred when posting the line.", 0, 0, 0)
                    postErrors = True
                Catch ex As FatalException
                    Logger.WriteLog(Logger.LogLevel.ERROR, "Fatal exception calling createPostTransaction. The exception is: " + ex.Message, 0, 0, 0)
                    MessageBox.Show("Invoicera integration was not completed. " + ex.Message, "Invoicera integration error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    postErrors = True
                End Try

                If postErrors And Settings.getBooleanValue(HALT_INTEGRATION_WHEN_ERROR) Then
                    Exit For
                End If
            End If
        Next
        If postErrors Then
            ProgressReporter.ReportProgress(100, "Process stopped due to errors.", integrationFrm.ProgressIndicator, integrationFrm.ProgressLabel, integrationFrm)
            Throw New RecoverableException
        Else
            ProgressReporter.ReportProgress(100, "Process complete.", integrationFrm.ProgressIndicator, integrationFrm.ProgressLabel, integrationFrm)
        End If
    End Sub

    ''' <summary>
    ''' Drops the built transactions and returns the form to its first step. The loaded lookup lists
    ''' stay, because clientsInitialised is not cleared.
    ''' </summary>
    Friend Sub ResetState()
        refreshingInvoiceraInvoices = False
        allDetails = Nothing
        resetIntegrationForm()
    End Sub

    ''' <summary>
    ''' Holds a client as read from a client element of a service reply. It has helpers to read and
    ''' write its custom fields and to build a customer account from it.
    ''' </summary>
    <System.Reflection.Obfuscation([Exclude]:=True, ApplyToMembers:=True, Feature:="renaming", StripAfterObfuscation:=False)>
    <System.SerializableAttribute>
    Public Class InvoiceraClient

        <System.Xml.Serialization.XmlElementAttribute("client_id")>
        Public Property client_id As Integer
        <System.Xml.Serialization.XmlElementAttribute("name")>
        Public Property name As String
        <System.Xml.Serialization.XmlElementAttribute("organization")>
        Public Property organization As String
        <System.Xml.Serialization.XmlElementAttribute("address")>
        Public Property address As String
        <System.Xml.Serialization.XmlElementAttribute("email")>
        Public Property email As String
        <System.Xml.Serialization.XmlElementAttribute("work_phone")>
        Public Property work_phone As String

        <System.Xml.Serialization.XmlElementAttribute("currency")>
        Public Property currency As String
        <System.Xml.Serialization.XmlElementAttribute("country")>
        Public Property country As String
        <System.Xml.Serialization.XmlElementAttribute("billing")>
        Public Property billing As InvoiceraBilling
        <System.Xml.Serialization.XmlElementAttribute("custom_fields")>
        Public Property custom_fields As InvoiceraCustomFieldsList

        ''' <summary>
        ''' Returns the value of the first custom field whose label equals extraFieldName, which may
        ''' be empty. Throws RecoverableException when there are no custom fields or none matches;
        ''' callers rely on this to detect a missing UCN or VAT field.
        ''' </summary>
        Friend Function getExtraField(extraFieldName As String) As String
            If Not custom_fields Is Nothing Then
                For Each item As InvoiceraCustomField In custom_fields.items
                    If item.label = extraFieldName Then
                        Return item.value
                    End If
                Next
            End If

            Throw New RecoverableException(extraFieldName + " is missing from customer " + name + ". Please open your Invoicera account and add it to the custom fields for this customer.")
        End Function

        ''' <summary>
        ''' Overwrites the first field with the given label, or appends a new one, creating the list
        ''' and its container when absent. After the call, getExtraField(extraFieldName) returns
        ''' theUcn.
        ''' </summary>
        Friend Sub setExtraField(extraFieldName As String, theUcn As String)

            If custom_fields Is Nothing Then
                custom_fields = New InvoiceraCustomFieldsList
            End If

            If custom_fields.items Is Nothing Then
                custom_fields.items = New List(Of InvoiceraCustomField)
            End If

            Dim ucnFieldPresent As Boolean = False

            For Each item As InvoiceraCustomField In custom_fields.items
                If item.label = extraFieldName Then
                    item.value = theUcn
                    ucnFieldPresent = True
                    Exit For
                End If
            Next
            If Not ucnFieldPresent Then
                Dim newField As New InvoiceraCustomField
                newField.label = extraFieldName
                newField.value = theUcn
                custom_fields.items.Add(newField)
            End If
        End Sub

        ''' <summary>
        ''' Set by MakeSureClientExists once the customer with the client's UCN has been found.
        ''' </summary>
        Friend Property associatedCustomer As CustomerFunctions.Customer = Nothing

        ''' <summary>
        ''' Builds an unsaved customer whose account reference is the UCN, so the UCN must be set
        ''' first or getExtraField throws. Names over 60 characters are cut to 57 plus "...", giving
        ''' exactly 60.
        ''' </summary>
        Friend Function toCustomer() As CustomerFunctions.Customer

            Dim newCustomer As New CustomerFunctions.Customer
            newCustomer.ACCOUNT_REF = getExtraField(InvoiceraCustomField.INVOICERA_EXTRA_FIELD_UCN)
            newCustomer.NAME = name

            If newCustomer.NAME.Length > 60 Then
                newCustomer.NAME = newCustomer.NAME.Substring(0, 57) + "..."
            End If
            Try
                ' Address lines are split on LF and copied into up to five fields, and lines past
                ' the fifth are dropped. With fewer lines, the index error ends the block after
                ' the lines that exist, leaving the remaining fields unset. A Nothing address also
                ' lands in the empty Catch.
                Dim addresses() As String = address.Split(vbLf)
                newCustomer.ADDRESS_1 = addresses(0)
                newCustomer.ADDRESS_2 = addresses(1)
                newCustomer.ADDRESS_3 = addresses(2)
                newCustomer.ADDRESS_4 = addresses(3)
                newCustomer.ADDRESS_5 = addresses(4)
            Catch
            End Try

            newCustomer.ANALYSIS_1 = client_id
            newCustomer.ANALYSIS_2 = organization
            newCustomer.E_MAIL = email
            newCustomer.TELEPHONE = work_phone

            ' The VAT custom field is optional; when it is missing, the number is left unset.
            Try
                newCustomer.VAT_REG_NUMBER = Me.getExtraField(InvoiceraCustomField.INVOICERA_EXTRA_FIELD_VAT)
            Catch ex As RecoverableException
            End Try

            ' Currency and country must both be known locally. Otherwise the customer is not
            ' built, and the RecoverableException names the value that was not found.
            Try
                newCustomer.CURRENCY = CurrencyFunctions.Currency.getCurrencyFromList(Me.currency).id
            Catch
                Throw New RecoverableException("The currency " + Me.currency + " was not found on this system.")
            End Try

            Try
                newCustomer.COUNTRY_CODE = CountryFunctions.Country.getCountryFromList(Me.country).COUNTRY_CODE
            Catch ex As Exception
                Throw New RecoverableException("The country " + Me.country + " was not found on this system. The error message is: " + ex.Message + ".")
            End Try

            Return newCustomer
        End Function

    End Class

    ''' <summary>
    ''' Holds the billing contact details nested in a client element.
    ''' </summary>
    <System.Reflection.Obfuscation([Exclude]:=True, ApplyToMembers:=True, Feature:="renaming", StripAfterObfuscation:=False)>
    <System.SerializableAttribute>
    Public Class InvoiceraBilling

        <System.Xml.Serialization.XmlElementAttribute("address")>
        Public Property address As String
        <System.Xml.Serialization.XmlElementAttribute("city")>
        Public Property city As String
        <System.Xml.Serialization.XmlElementAttribute("state")>
        Public Property state As String
        <System.Xml.Serialization.XmlElementAttribute("zip")>
        Public Property zip As String
        <System.Xml.Serialization.XmlElementAttribute("mobile")>
        Public Property mobile As String
        <System.Xml.Serialization.XmlElementAttribute("fax")>
        Public Property fax As String
    End Class

    ''' <summary>
    ''' Holds an invoice as read from an invoice element, and converts it into a sales invoice
    ''' header with one split per item.
    ''' </summary>
    <System.Reflection.Obfuscation([Exclude]:=True, ApplyToMembers:=True, Feature:="renaming", StripAfterObfuscation:=False)>
    <System.SerializableAttribute()>
    Public Class InvoiceraInvoice

        <System.Xml.Serialization.XmlElementAttribute("invoice_id")>
        Public Property invoice_id As Integer

        <System.Xml.Serialization.XmlElementAttribute("client")>
        Public Property client As InvoiceraClient

        <System.Xml.Serialization.XmlElementAttribute("invoice_status")>
        Public Property invoice_status As String

        <System.Xml.Serialization.XmlElementAttribute("invoice_title")>
        Public Property invoice_title As String

        ''' <summary>
        ''' Text of the form "INV:-" followed by digits, as getInvoiceNumber expects.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("number")>
        Public Property number As String

        ''' <summary>
        ''' Strips the "INV:-" prefix and parses the rest, so "INV:-1005" yields 1005. Any other
        ''' text left over makes Integer.Parse throw. The result keys the client error table.
        ''' </summary>
        Friend Function getInvoiceNumber() As Integer

            'Invoice INV:-1005
            Return Integer.Parse(number.Replace("INV:-", String.Empty))

        End Function

        ''' <summary>
        ''' Text form of the invoice date; toHeaderData parses it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("date")>
        Public Property date_string As String
        <System.Xml.Serialization.XmlElementAttribute("status")>
        Public Property status As String
        <System.Xml.Serialization.XmlElementAttribute("po_number")>
        Public Property po_number As String
        <System.Xml.Serialization.XmlElementAttribute("total_discount")>
        Public Property total_discount As Decimal
        <System.Xml.Serialization.XmlElementAttribute("notes")>
        Public Property notes As String
        <System.Xml.Serialization.XmlElementAttribute("terms")>
        Public Property terms As String
        <System.Xml.Serialization.XmlElementAttribute("items")>
        Public Property items As InvoiceraItemList
        <System.Xml.Serialization.XmlElementAttribute("additional_charges")>
        Public Property additional_charges As InvoiceraAdditionalChargesList

        ''' <summary>
        ''' Builds the header, then adds one split per item; a negative item is a credit and is
        ''' folded into the previous split instead of becoming its own. For example, items of 100
        ''' and -20 net give one split of 80. Only items become splits; additional_charges and
        ''' total_discount are not read here. Validation runs last and adds problems to lineErrors
        ''' instead of throwing.
        ''' </summary>
        Friend Function toSageTransaction() As HeaderData

            Dim item As HeaderData = toHeaderData()
            For Each iraItem As InvoiceraInvoiceItem In items.items

                Dim lineDetails As SplitData = iraItem.toSplitData(item, client.getExtraField(InvoiceraCustomField.INVOICERA_EXTRA_FIELD_UCN))

                If lineDetails.netAmount < 0 Then
                    ' This is a credit line, so combine it into the last other line.
                    If item.splits.Count > 0 Then
                        item.splits.Last.netAmount += lineDetails.netAmount
                        item.splits.Last.taxAmount += lineDetails.taxAmount
                    Else
                        ' Thrown when the very first item is negative, since there is no earlier
                        ' split to absorb it; this ends the conversion of every invoice in the
                        ' run.
                        Throw New FatalException("A first line credit on Invoicera has been found on invoice number not allowed. The Invoicera invoice number is " + number)
                    End If
                Else
                    ' This is a non-credit line. add to the sage line.
                    item.splits.Add(lineDetails)
                End If

            Next


            checkTransactionForErrors(item)

            Return item
        End Function

        ''' <summary>
        ''' Builds a sales invoice header whose date is parsed from date_string with the current
        ''' culture. The currency code comes from the client, and its id and exchange rate from the
        ''' local currency list. The row starts ticked.
        ''' </summary>
        Private Function toHeaderData() As HeaderData
            Dim item As New HeaderData
            item.type = LedgerTransactionTypes.SI
            item.typeAsSdoInteger = 1
            item.DATE = Date.Parse(date_string)
            item.currencyCode = client.currency
            item.currencyId = CurrencyFunctions.Currency.getCurrencyFromList(client.currency).id
            item.exchangeRate = CurrencyFunctions.Currency.getCurrencyById(item.currencyId).EXCHANGE_RATE
            item.ref = number
            item.selected = True

            Return item
        End Function

        ''' <summary>
        ''' Gathers the required-information and account checks into lineErrors. Only when both pass
        ''' does it trim the fields: the first split's details to 60 characters, its extra reference
        ''' and the header reference to 30. Each cut sets its flag, and Nothing becomes an empty
        ''' string. For example, a 45-character reference keeps its first 30 characters and sets
        ''' refTruncated.
        ''' </summary>
        Private Sub checkTransactionForErrors(ByRef line As HeaderData)
            line.lineErrors.AddRange(line.checkAllRequiredInformationIsPresent(HeaderData.ValidationLevel.Integration))
            line.lineErrors.AddRange(line.verifyAccountsExist)

            If line.lineErrors.Count = 0 Then
                If line.splits(0).details Is Nothing Then
                    line.splits(0).details = String.Empty
                ElseIf line.splits(0).details.Length > 60 Then
                    line.splits(0).details = line.splits(0).details.Substring(0, 60)
                    line.detailsTruncated = True
                End If

                If line.splits(0).extraRef Is Nothing Then
                    line.splits(0).extraRef = String.Empty
                ElseIf line.splits(0).extraRef.Length > 30 Then
                    line.splits(0).extraRef = line.splits(0).extraRef.Substring(0, 30)
                    line.extraRefTruncated = True
                End If

                If line.ref Is Nothing Then
                    line.ref = String.Empty
                ElseIf line.ref.Length > 30 Then
                    line.ref = line.ref.Substring(0, 30)
                    line.refTruncated = True
                End If
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Wrapper for the additional_charge elements of an invoice.
    ''' </summary>
    <System.Reflection.Obfuscation([Exclude]:=True, ApplyToMembers:=True, Feature:="renaming", StripAfterObfuscation:=False)>
    <System.SerializableAttribute>
    Public Class InvoiceraAdditionalChargesList
        <System.Xml.Serialization.XmlElementAttribute("additional_charge")>
        Public Property additional_charges As List(Of InvoiceraAdditionalCharge)
    End Class

    ''' <summary>
    ''' Wrapper for the item elements of an invoice; toSageTransaction walks its list.
    ''' </summary>
    <System.Reflection.Obfuscation([Exclude]:=True, ApplyToMembers:=True, Feature:="renaming", StripAfterObfuscation:=False)>
    <System.SerializableAttribute>
    Public Class InvoiceraItemList
        <System.Xml.Serialization.XmlElementAttribute("item")>
        Public Property items As List(Of InvoiceraInvoiceItem)
    End Class


    ''' <summary>
    ''' One invoice line. unit_cost is filled from the text of the unit_cost element only when
    ''' toSplitData runs.
    ''' </summary>
    <System.Reflection.Obfuscation([Exclude]:=True, ApplyToMembers:=True, Feature:="renaming", StripAfterObfuscation:=False)>
    <System.SerializableAttribute()>
    Public Class InvoiceraInvoiceItem
        <System.Xml.Serialization.XmlElementAttribute("item_id")>
        Public Property item_id As Integer

        <System.Xml.Serialization.XmlElementAttribute("name")>
        Public Property name As String
        <System.Xml.Serialization.XmlElementAttribute("type")>
        Public Property type As String

        <System.Xml.Serialization.XmlElementAttribute("description")>
        Public Property description As String

        <System.Xml.Serialization.XmlElementAttribute("unit_cost")>
        Public Property unit_cost_string As String


        ''' <summary>
        ''' Not mapped to XML; holds the parsed value of unit_cost_string.
        ''' </summary>
        Friend Property unit_cost As Decimal

        <System.Xml.Serialization.XmlElementAttribute("quantity")>
        Public Property quantity As Decimal

        <System.Xml.Serialization.XmlElementAttribute("discount")>
        Public Property discount As Decimal

        <System.Xml.Serialization.XmlElementAttribute("discount_type")>
        Public Property discount_type As String

        <System.Xml.Serialization.XmlElementAttribute("tax1_name")>
        Public Property tax1_name As String

        <System.Xml.Serialization.XmlElementAttribute("tax1_percent")>
        Public Property tax1_percent As Decimal

        <System.Xml.Serialization.XmlElementAttribute("tax1_type")>
        Public Property tax1_type As String

        <System.Xml.Serialization.XmlElementAttribute("tax2_name")>
        Public Property tax2_name As String

        <System.Xml.Serialization.XmlElementAttribute("tax2_percent")>
        Public Property tax2_percent As Decimal

        <System.Xml.Serialization.XmlElementAttribute("tax2_type")>
        Public Property tax2_type As String

        ''' <summary>
        ''' Builds one split for a line and also sets the parent header's account reference, which
        ''' every item sets to the same value. The nominal code starts at the default setting. For n
        ''' from 1 to 6, it is replaced by setting DEFAULT_NOMINAL_CODE followed by n whenever
        ''' setting DEFAULT_NOMINAL_CODE_WITH_ITEM_NAME followed by n is non-empty and equals the
        ''' item name. A later n wins over an earlier one.
        ''' </summary>
        Friend Function toSplitData(ByRef parentHeaderData As HeaderData, accountRef As String) As SplitData

            ' Removes the pound sign before parsing with the current culture.
            unit_cost = Decimal.Parse(unit_cost_string.Replace("£", String.Empty))
            Dim item As New SplitData
            item.nominalCode = Settings.getValue(DEFAULT_NOMINAL_CODE)

            Dim fieldCounter As Integer = 1
            Dim x As String
            Do
                x = Settings.getValue(DEFAULT_NOMINAL_CODE_WITH_ITEM_NAME & fieldCounter)
                If Not x = String.Empty And name = x Then
                    item.nominalCode = Settings.getValue(DEFAULT_NOMINAL_CODE & fieldCounter)
                End If
                fieldCounter += 1
            Loop While fieldCounter <= 6

            item.departmentCode = 0
            item.ACCOUNT_REF = accountRef
            ' PART ONE - Add the Account Ref to the account ref location
            parentHeaderData.ACCOUNT_REF = accountRef
            item.details = description
            item.extraRef = name

            ' The discount is applied as a percentage. For example, quantity 2, unit cost 50 and
            ' discount 10 give (100 × 90) / 100 = 90.
            item.netAmount = ((quantity * unit_cost) * (100 - discount)) / 100
            item.taxAmount = 0
            ' Only the first tax is used. VAT at 20 percent on a net of 90 gives tax code 1 and
            ' tax of 18. The ECZ1 name gets code 22, and the ES1 name or any other name gets code
            ' 9; none of these carries tax.
            Select Case tax1_name
                Case "VAT"
                    item.taxCode = 1
                    item.taxAmount = (item.netAmount * tax1_percent) / 100
                Case "Zero-rated acquisitions from the EC (ECZ1)"
                    item.taxCode = 22
                Case "Exempt purchases and supplies (ES1)"
                    item.taxCode = 9
                Case Else
                    item.taxCode = 9
            End Select

            item.projectRef = String.Empty
            item.costCodeRef = String.Empty

            Return item
        End Function
    End Class

    ''' <summary>
    ''' Root response element: a status attribute, then an invoices block for invoice queries or a
    ''' client element for client queries. innerText captures the element's own text, which becomes
    ''' the error shown when status is not "success".
    ''' </summary>
    <System.Reflection.Obfuscation([Exclude]:=True, ApplyToMembers:=True, Feature:="renaming", StripAfterObfuscation:=False)>
    <System.SerializableAttribute>
    <System.Xml.Serialization.XmlRoot("response")>
    Public Class InvoiceraResponse

        ''' <summary>
        ''' "success" is the only value the callers accept.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("status")>
        Public Property status As String

        <System.Xml.Serialization.XmlElementAttribute("invoices")>
        Public Property invoiceList As InvoiceraInvoices

        <System.Xml.Serialization.XmlElementAttribute("client")>
        Public Property client() As InvoiceraClient

        <System.Xml.Serialization.XmlTextAttribute()>
        Public Property innerText() As String

    End Class

    ''' <summary>
    ''' Paging block of an invoice reply; total_pages decides how many pages
    ''' getAllInvoicesFromService requests.
    ''' </summary>
    <System.Reflection.Obfuscation([Exclude]:=True, ApplyToMembers:=True, Feature:="renaming", StripAfterObfuscation:=False)>
    <System.SerializableAttribute>
    Public Class InvoiceraInvoices
        <System.Xml.Serialization.XmlAttributeAttribute("page")>
        Public Property page As Integer

        <System.Xml.Serialization.XmlAttributeAttribute("per_page_record")>
        Public Property per_page_record As Integer

        <System.Xml.Serialization.XmlAttributeAttribute("total_pages")>
        Public Property total_pages As Integer

        <System.Xml.Serialization.XmlAttributeAttribute("total_records")>
        Public Property total_records As Integer

        <System.Xml.Serialization.XmlElementAttribute("invoice")>
        Public Property invoices As List(Of InvoiceraInvoice)
    End Class

    ''' <summary>
    ''' One additional charge on an invoice, read from the reply and kept on the invoice.
    ''' </summary>
    <System.Reflection.Obfuscation([Exclude]:=True, ApplyToMembers:=True, Feature:="renaming", StripAfterObfuscation:=False)>
    <System.SerializableAttribute>
    Public Class InvoiceraAdditionalCharge
        <System.Xml.Serialization.XmlElement("name")>
        Public Property name As String

        <System.Xml.Serialization.XmlElement("type")>
        Public Property type As String

        <System.Xml.Serialization.XmlElement("amount")>
        Public Property amount As Decimal
    End Class

    ''' <summary>
    ''' Wrapper for the custom_field elements of a client.
    ''' </summary>
    <System.Reflection.Obfuscation([Exclude]:=True, ApplyToMembers:=True, Feature:="renaming", StripAfterObfuscation:=False)>
    <System.SerializableAttribute>
    Public Class InvoiceraCustomFieldsList
        <System.Xml.Serialization.XmlElementAttribute("custom_field")>
        Public Property items As List(Of InvoiceraCustomField)
    End Class

    ''' <summary>
    ''' A label and value pair from a client's custom fields. The UCN and VAT labels below are the
    ''' ones passed to getExtraField and setExtraField, matched against label exactly as written.
    ''' </summary>
    <System.Reflection.Obfuscation([Exclude]:=True, ApplyToMembers:=True, Feature:="renaming", StripAfterObfuscation:=False)>
    <System.SerializableAttribute>
    Public Class InvoiceraCustomField
        Friend Const INVOICERA_EXTRA_FIELD_UCN = "UCN"
        Friend Const INVOICERA_EXTRA_FIELD_VAT = "VAT"

        <System.Xml.Serialization.XmlElementAttribute("label")>
        Public Property label As String

        <System.Xml.Serialization.XmlElementAttribute("value")>
        Public Property value As String
    End Class

End Module
