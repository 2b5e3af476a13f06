Imports System.Windows.Forms
Imports Newtonsoft.Json.Linq
Imports TALLEREX.BulkInvoicingFunctions

''' <summary>
''' Invoicing: bulk bin-collection invoicing over the maker's server stand-in, consolidated billing,
''' invoice file import, the sales-invoice CSV export and the online-invoicing integration.
''' </summary>
Public Class InvoicingTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' Each test instance starts its own main window reference.
    ''' </summary>
    Private ReadOnly window As FrmMain = StartMainWindow()

    ''' <summary>Runs the step, answering OK in the first dialog of that type it opens.</summary>
    Private Shared Sub AnswerOk(Of T As Form)(ByVal stepToRun As Action)
        ' This is the Windows Forms timer, so its ticks run on the UI thread inside the modal loop
        ' of the dialog the step opens. Every 50 ms it sets OK on each open form of type T, which
        ' closes a modal form. Leaving the Using block stops and disposes the timer.
        Using answerer As New Timer With {.Interval = 50}
            AddHandler answerer.Tick, Sub()
                                          ' ToList copies the open forms first, because setting
                                          ' DialogResult closes forms and so changes
                                          ' Application.OpenForms.
                                          For Each dialog In Application.OpenForms.OfType(Of T)().ToList()
                                              dialog.DialogResult = DialogResult.OK
                                          Next
                                      End Sub
            answerer.Start()
            stepToRun()
        End Using
    End Sub

    ''' <summary>A route with two sites billed to one customer, and a month of collections on it.</summary>
    Private Shared Function SetUpRoute(ByVal actualBins As Integer) As Route
        ' The server data file is reset to an empty JSON object, so earlier tests' routes, sites
        ' and invoices are gone.
        File.WriteAllText(ServerCommunication.MakerServer.DataFile, "{}")
        CustomerFunctions.Customer.setCustomers(New List(Of CustomerFunctions.Customer) From {New CustomerFunctions.Customer With {.ACCOUNT_REF = "ACME", .NAME = "Acme Ltd", .DEF_NOM_CODE = "4000"}}, True, False)
        ProductFunctions.ProductCode.setProductCodes(New List(Of ProductFunctions.ProductCode) From {New ProductFunctions.ProductCode With {.STOCK_CODE = "BIN", .DESCRIPTION = "Bin lift"}}, True)
        BulkInvoicingClient.SaveRoute(New Route With {.name = "North", .active = True}, False)
        For Each ref In {"S1", "S2"}
            ' Both sites bill ACME for BIN at 12.50 a bin, which gives the invoice totals checked
            ' below.
            BulkInvoicingClient.SaveBinSite(New BinSite With {.ref = ref, .accountRef = "ACME", .name = "Depot " & ref, .products = New List(Of ProductPrice) From {New ProductPrice With {.productCode = "BIN", .price = 12.5D}}}, False)
        Next
        ' Routes and sites are loaded back so that getRoutes and getSites return the saved records
        ' with their ids, which the collections refer to by siteId.
        BulkInvoicingClient.LoadRoutes()
        BulkInvoicingClient.LoadBinSites()
        Dim route = BulkInvoicingFunctions.Route.getRoutes()(0)
        ' Each site gets two November 2026 visits: day 3 with the given actual bins and day 10
        ' with one. With actualBins 2, a site bills (2 + 1) × 12.50 = 37.50; -1 is the value the
        ' tests use for a visit without actuals.
        BulkInvoicingClient.SaveBinCollections(route, 2026, 11, BinSite.getSites().Select(Function(s) New BinCollection With {.siteId = s.id, .productCode = "BIN", .siteCollections = New List(Of CollectionSite) From {
            New CollectionSite With {.day = 3, .plannedBins = 2, .actualBins = actualBins, .actualWeight = 80},
            New CollectionSite With {.day = 10, .plannedBins = 1, .actualBins = 1, .actualWeight = 40}}}).ToList())
        Return route
    End Function

    Private Shared Function ServerData() As JObject
        ' The file is read fresh on each call, so the asserts see what the code under test wrote.
        Return JObject.Parse(File.ReadAllText(ServerCommunication.MakerServer.DataFile))
    End Function

    <Fact>
    Public Sub BulkInvoicingInDemoModeShowsOnlyTheWarning()
        SetUpRoute(2)
        Dim data = ServerData()
        ' The answers for loading all customers and products are stored under their request names,
        ' so missing data cannot hold the operation and only the demo check is left.
        data("LOAD_ALL_CUSTOMERS") = "{customers:[{ACCOUNT_REF:'ACME', NAME:'Acme Ltd'}]}"
        data("LOAD_ALL_PRODUCT_CODES") = "{products:[{STOCK_CODE:'BIN'}]}"
        File.WriteAllText(ServerCommunication.MakerServer.DataFile, data.ToString())
        Dim opened = DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(OperationId.BulkInvoicing), window))
        Assert.Equal({"MessageBoxForm::WARNING!"}, opened)
    End Sub

    <Fact>
    Public Sub BulkInvoicingCreatesTheMonthsInvoicesAndMarksTheCollections()
        Dim route = SetUpRoute(2)
        ' The form is opened directly rather than through the operation, with the summary tab and
        ' all of November chosen.
        Using form As New FrmBulkInvoicing
            form.Show()
            form.MainTabControl.SelectedTab = form.SummaryTab
            form.StartDatePicker.Value = New Date(2026, 11, 1)
            form.EndDatePicker.Value = New Date(2026, 11, 30)
            ' With the summary tab selected, this button runs invoice creation for the chosen
            ' dates.
            DialogsOpenedBy(Sub() form.EditSiteButton.PerformClick())
        End Using
        Dim invoices = CType(ServerData()("bulkInvoicing.invoices"), JArray)
        ' There is one invoice per site, named after the site. The first holds the two visits as
        ' two lines totalling 37.50 net, and every collection of the month is then marked as
        ' invoiced.
        Assert.Equal(2, invoices.Count)
        Assert.Equal("Depot S1", CStr(invoices(0)("DELIVERY_NAME")))
        Assert.Equal(2, invoices(0)("lineItems").Count())
        Assert.Equal(37.5, CDbl(invoices(0)("ITEMS_NET")))
        Assert.All(BulkInvoicingClient.LoadBinCollections(route, 2026, 11), Sub(c) Assert.True(c.invoicesCreated))
    End Sub

    <Fact>
    Public Sub BulkInvoicingStopsWhileAVisitHasNoActuals()
        Dim route = SetUpRoute(-1)
        Using form As New FrmBulkInvoicing
            form.Show()
            form.MainTabControl.SelectedTab = form.SummaryTab
            form.StartDatePicker.Value = New Date(2026, 11, 1)
            Dim opened = DialogsOpenedBy(Sub() form.EditSiteButton.PerformClick())
            ' A single dialog appears, and nothing is written or marked, so the check for missing
            ' actuals comes before any invoice is created.
            Assert.Single(opened)
        End Using
        Assert.Null(ServerData()("bulkInvoicing.invoices"))
        Assert.All(BulkInvoicingClient.LoadBinCollections(route, 2026, 11), Sub(c) Assert.False(c.invoicesCreated))
    End Sub

    <Fact>
    Public Sub AddingADayToACollectionKeepsTheDaysThere()
        Dim route = SetUpRoute(2)
        Using form As New FrmBulkInvoicing
            form.Show()
            ' The date and the route choose which month's collections the preview grid shows.
            form.DatePicker.Value = New Date(2026, 11, 1)
            form.RouteFilterBox.Items.Add(route)
            form.RouteFilterBox.SelectedItem = route
            ' OnCellDoubleClick is the grid's protected handler, so it is called by reflection to
            ' raise a double-click on a cell.
            Dim doubleClick = GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' Double-clicking column 5 of row 0 opens the collection editor, which AnswerOk closes
            ' with OK.
            AnswerOk(Of FrmEditCollectionSite)(Sub() doubleClick.Invoke(form.PreviewGrid, {New DataGridViewCellEventArgs(5, 0)}))
            Dim collection = CType(form.PreviewGrid.Rows(0).Tag, BinCollection)
            ' The new day 5 is added after days 3 and 10 rather than sorted in, and the existing
            ' days stay.
            Assert.Equal({3, 10, 5}, collection.siteCollections.Select(Function(v) v.day).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub TheCollectionsGridShowsItsStopsAsMessagesAndKeepsTheMonthOfUnsavedEdits()
        Dim route = SetUpRoute(-1)
        ' Every collection of the month is marked invoiced and saved, so the form loads them as
        ' already invoiced.
        Dim invoiced = BulkInvoicingClient.LoadBinCollections(route, 2026, 11)
        invoiced.ForEach(Sub(c) c.invoicesCreated = True)
        BulkInvoicingClient.SaveBinCollections(route, 2026, 11, invoiced)
        ' Looks up the form's private instance handlers by name, so they can be called as the
        ' form's events would call them.
        Dim handler = Function(name As String) GetType(FrmBulkInvoicing).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Using form As New FrmBulkInvoicing
            form.Show()
            form.MainTabControl.SelectedTab = form.ReviewTab
            form.RouteFilterBox.Items.Add(route)
            form.RouteFilterBox.SelectedItem = route
            form.DatePicker.Value = New Date(2026, 11, 1)
            ' a click on the route grid's column header, as .NET raises it (Mono's grid raises none)
            handler("OnRouteCellClick").Invoke(form, {form.LineItemGrid, New DataGridViewCellEventArgs(0, -1)})
            ' generating all again while a visit has no actuals: the confirmation, then the stop
            Assert.Equal(2, DialogsOpenedBy(Sub() handler("OnGenerateAllClick").Invoke(form, {Nothing, EventArgs.Empty})).Count)
            ' Reset clears the invoiced marks in the form without saving, which leaves unsaved
            ' edits.
            handler("OnResetInvoicesClick").Invoke(form, {Nothing, EventArgs.Empty})
            ' With every site's product prices cleared, the double-click cannot open the editor
            ' and shows a message box instead.
            BinSite.getSites().ForEach(Sub(s) s.products.Clear())
            Dim opened = DialogsOpenedBy(Sub() GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.PreviewGrid, {New DataGridViewCellEventArgs(0, 0)}))
            ' Only the dialog's type is compared, not its text.
            Assert.Equal({"MessageBoxForm"}, opened.Select(Function(w) w.Split(":"c)(0)))
            ' the reset left unsaved edits: answering No to a new month keeps the edits' month
            WhenOpened(Sub() form.DatePicker.Value = New Date(2026, 12, 1), Sub(w) AllControls(w).OfType(Of Button)().First(Function(b) b.Text = "No").PerformClick())
            Assert.Equal(11, form.DatePicker.Value.Month)
        End Using
    End Sub

    <Fact>
    Public Sub TheServerRefusesToDeleteASiteThatHasCollections()
        SetUpRoute(2)
        ' The first site has collections, so the server's answer reports failure.
        Dim response = BulkInvoicingClient.FetchBinSiteResponse(BinSite.getSites()(0))
        Assert.False(response.operationSucceeded)
    End Sub

    <Fact>
    Public Sub SalesInvoiceExportStopsAtTheAccountsSession()
        ' The export folder setting points at a folder that does not exist yet.
        Dim folder = Path.Combine(DataFolder, "invoice-export")
        Settings.setValue(StringTable.Lookup(-1251776207), folder)
        Dim opened = DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(OperationId.SalesInvoiceExport), window))
        ' The run stops at the accounts session having created the folder, and writes no file.
        Assert.NotEmpty(opened)
        Assert.True(Directory.Exists(folder))
        Assert.Empty(Directory.GetFiles(folder))
    End Sub

    <Fact>
    Public Sub AnExportedInvoiceHasItsLinesAndATotalPerTaxRate()
        Dim folder = Path.Combine(DataFolder, "invoice-export-lines")
        Directory.CreateDirectory(folder)
        Settings.setValue(StringTable.Lookup(-1251776207), folder)
        ' Invoice 42 is written as 42.csv in the export folder.
        Dim invoice As New SalesInvoiceExport.ExportInvoice(42, New Date(2026, 11, 30))
        ' The comma in the customer's name makes its CSV field quoted.
        invoice.addCustomerDetails(New CustomerFunctions.Customer With {.ACCOUNT_REF = "ACME", .NAME = "Acme, Ltd"})
        ' The arguments read as line number, code, quantity, net, tax, unit price, order reference
        ' and tax rate. Two bins at 12.50 give 25 net and 5 tax at 20%.
        invoice.addLineItem(New SalesInvoiceExport.ExportLine(1, "BIN", 2, 25, 5, 12.5, "PO1", 20))
        invoice.addLineItem(New SalesInvoiceExport.ExportLine(2, "FEE", 1, 10, 0, 10, "PO1", 0))
        invoice.addLineItem(New SalesInvoiceExport.ExportLine(3, "BIN", 1, 12.5, 2.5, 12.5, "PO1", 20))
        invoice.CreateCSVFileExport()
        Dim lines = File.ReadAllLines(Path.Combine(folder, "42.csv"))
        Assert.Contains(",ACME,""Acme, Ltd"",", lines(0))
        ' The written line puts the same values in this order: number, code, quantity, unit price,
        ' net, rate, tax and order reference, with every amount to two decimals.
        Assert.Equal("3,BIN,1,12.50,12.50,20.00,2.50,PO1", lines(3))
        ' After the header and three lines come totals per tax rate, in first-seen order. The 20%
        ' rate has 25 + 12.50 = 37.50 net and 5 + 2.50 = 7.50 tax, the 0% rate has 10 and 0, and
        ' the grand total is 37.50 + 7.50 + 10 = 55.00.
        Assert.Equal({"20.00,37.50,7.50", "0.00,10.00,0.00", "55.00"}, lines.Skip(4).ToArray())
    End Sub

    <Fact>
    Public Sub ConsolidatedBillingStopsAtTheAccountsSessionAndItsRunAtTheDemoGate()
        Dim opened = DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(OperationId.Consolidated_Billing), window))
        Assert.NotEmpty(opened)
        ' The operation shows its stop without ever showing the billing form.
        Assert.DoesNotContain(opened, Function(d) d.StartsWith("FrmConsolidatedBilling:"))
        ' Calling the run directly meets the demo gate as a single dialog.
        opened = DialogsOpenedBy(Sub() ConsolidatedBilling.ProcessSelectedInvoices(ConsolidatedBilling.SelectionMode2.processAllInvoicesToShow))
        Assert.Single(opened)
    End Sub

    ''' <summary>An invoice page of the fixed-column invoice file: header fields on lines 10 to 17, items from line 22 to the *** line, then carriage.</summary>
    Private Shared Function InvoicePage(ByVal ParamArray items As String()) As InvoiceImporter
        Dim page As New InvoiceImporter
        ' Each line is fed to the importer in order, as a reader of the file would.
        InvoicePageLines(items).ForEach(Sub(l) page.AddLine(l))
        Return page
    End Function

    ''' <summary>The lines of an invoice page; its blank lines hold a space, as an empty line ends a page in the file.</summary>
    Private Shared Function InvoicePageLines(ByVal ParamArray items As String()) As List(Of String)
        ' Indexes are zero-based, so lines(10) is the page's eleventh line.
        Dim lines = Enumerable.Repeat(" ", 22).ToList()
        lines(10) = "      Acme Ltd"
        ' The account reference starts at column 57 after the padded address. The invoice number
        ' and date start at column 61, and the SI marker at column 71; the importer reads each
        ' from these fixed positions.
        lines(11) = "      1 High Street".PadRight(57) & "ACME"
        lines(12) = String.Empty.PadRight(61) & "1042"
        lines(13) = String.Empty.PadRight(61) & "2026-11-30"
        lines(17) = String.Empty.PadRight(71) & "SI 1"
        lines.AddRange(items)
        ' Items run from index 22 up to the " ***" line. The carriage line puts the word CARRIAGE
        ' at column 60 and its amount at column 70.
        lines.AddRange({" ***", String.Empty.PadRight(60) & "CARRIAGE".PadRight(10) & "7.50"})
        Return lines
    End Function

    Private Shared Function InvoiceItem(ByVal code As String, ByVal qty As Integer, ByVal volume As Integer, ByVal total As String) As String
        ' Field widths of 6, 29, 18, 5, 5 and 7 put the code at column 53, the quantity at 58, the
        ' volume at 63 and the line total at 70.
        Return "A1".PadRight(6) & "Skip hire".PadRight(29) & "JOB-7".PadRight(18) & code.PadRight(5) & qty.ToString().PadRight(5) & volume.ToString().PadRight(7) & total
    End Function

    <Fact>
    Public Sub InvoiceFileImportRunFirstListsTheFilesInvoicesForConfirmation()
        ' No server data file and no product codes exist, so the run works from the page alone up
        ' to the confirmation.
        File.Delete(ServerCommunication.MakerServer.DataFile)
        ProductFunctions.ProductCode.setProductCodes(New List(Of ProductFunctions.ProductCode), True)
        Dim invoiceFile = Path.Combine(DataFolder, "invoices.txt")
        File.WriteAllLines(invoiceFile, InvoicePageLines(InvoiceItem("SKIP", 2, 6, "90.00")))
        Dim listed As New List(Of String)
        ' Any window other than the confirmation is answered as a file dialog with the invoice
        ' file. The confirmation's first-column values are collected and the form is closed.
        WhenOpened(Sub() OperationMenu.ShowOperation(Operation.getOperationById(OperationId.InvoiceFileImport), window),
                   Sub(w)
                       Dim confirmation = TryCast(w, FrmImportInvoicesSettings)
                       If confirmation IsNot Nothing Then
                           listed.AddRange(confirmation.InvoicesGrid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)))
                           confirmation.Close()
                           Return
                       End If
                       AnswerFileDialog(w, invoiceFile, "Open")
                   End Sub)
        Assert.Equal({"Acme Builders"}, listed)
    End Sub

    <Fact>
    Public Sub AContinuationPageAtTheEndOfTheFileJoinsThePreviousInvoice()
        Dim invoiceFile = Path.Combine(DataFolder, "continued.txt")
        Dim continuation = InvoicePageLines(InvoiceItem("SKIP", 1, 3, "45.00"))
        ' The second page is marked SI 2 and follows the first after an empty line, which ends a
        ' page.
        continuation(17) = String.Empty.PadRight(71) & "SI 2"
        File.WriteAllLines(invoiceFile, InvoicePageLines(InvoiceItem("SKIP", 2, 6, "90.00")).Concat({""}).Concat(continuation))
        Dim read = CType(GetType(InvoiceImporter).Assembly.GetType("TALLEREX.InvoiceImportFunctions").GetMethod("readInvoiceFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, {invoiceFile}), List(Of InvoiceImporter))
        ' readInvoiceFile returns one importer for both pages, so an SI 2 page at the end of the
        ' file is joined to the page before it.
        Assert.Single(read)
    End Sub

    <Fact>
    Public Sub AnUnreadablePageInTheMiddleStopsTheFileWithItsMessage()
        Dim invoiceFile = Path.Combine(DataFolder, "unreadable.txt")
        Dim unreadable = InvoicePageLines(InvoiceItem("SKIP", 1, 3, "45.00"))
        ' The middle page's marker cannot be read, so the file cannot be read as a whole.
        unreadable(17) = String.Empty.PadRight(71) & "SI X"
        File.WriteAllLines(invoiceFile, InvoicePageLines(InvoiceItem("SKIP", 2, 6, "90.00")).Concat({""}).Concat(unreadable).Concat({""}).Concat(InvoicePageLines(InvoiceItem("SKIP", 1, 3, "45.00"))))
        Dim read = GetType(InvoiceImporter).Assembly.GetType("TALLEREX.InvoiceImportFunctions").GetMethod("readInvoiceFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        ' Invoke wraps the thrown exception in a TargetInvocationException; the inner exception is
        ' the RecoverableException the reader threw.
        Dim failure = Assert.Throws(Of Reflection.TargetInvocationException)(Function() read.Invoke(Nothing, {invoiceFile}))
        Assert.IsType(Of RecoverableException)(failure.InnerException)
    End Sub

    <Fact>
    Public Sub AnInvoicePageBecomesAnInvoiceWithItsItemsAndCarriage()
        ProductFunctions.ProductCode.setProductCodes(New List(Of ProductFunctions.ProductCode) From {New ProductFunctions.ProductCode With {.STOCK_CODE = "SKP"}}, True)
        Dim invoice = CType(InvoicePage(InvoiceItem("SKP", 2, 6, "90.00"), InvoiceItem("SKP", 1, 3, "45.00")).BuildInvoice(), SalesInvoiceFunctions.Invoice)
        Assert.Equal("ACME", invoice.ACCOUNT_REF)
        Assert.Equal(1042, invoice.INVOICE_NUMBER_FOR_INVOICES)
        Assert.Equal(New Date(2026, 11, 30), invoice.INVOICE_DATE)
        ' The unit price is the line total over the quantity: 90 / 2 = 45 and 45 / 1 = 45. The
        ' items net is 90 + 45 = 135, and carriage comes from the carriage line.
        Assert.Equal({45.0, 45.0}, invoice.lineItems.Select(Function(l) l.UNIT_PRICE).ToArray())
        Assert.Equal(135D, invoice.ITEMS_NET)
        Assert.Equal(7.5D, invoice.CARR_NET)
    End Sub

    <Fact>
    Public Sub AnInvoiceItemOfAnUnknownProductStopsAtCreatingIt()
        ProductFunctions.ProductCode.setProductCodes(New List(Of ProductFunctions.ProductCode), True)
        ' NEW is not in the empty product list, so building the invoice throws with the code in
        ' brackets.
        Dim failure = Assert.Throws(Of RecoverableException)(Sub() InvoicePage(InvoiceItem("NEW", 1, 3, "45.00")).BuildInvoice())
        Assert.Contains("[NEW]", failure.Message)
    End Sub

    ''' <summary>The online-invoicing service stand-in on a free port of this machine, with two clients and three invoices, and the settings pointing at it.</summary>
    Private Shared Function StartInvoicingService(ByVal token As String) As Invoicing.InvoicingService
        ' Binding to port 0 makes the system choose a free port, which is read and then released
        ' for the service to take.
        Dim port = New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        port.Start()
        Dim address = "http://127.0.0.1:" & CType(port.LocalEndpoint, Net.IPEndPoint).Port & "/api"
        port.Stop()
        Dim dataFile = Path.Combine(DataFolder, "invoicing-service.json")
        ' Client 7 has UCN ACME and client 8 has none. Invoices 1 and 2 fall in November 2026 and
        ' invoice 3 in December, which the date filters below rely on.
        File.WriteAllText(dataFile, "{token:'secret', clients:[{client_id:7, name:'Acme Ltd', currency:'GBP', custom_fields:{UCN:'ACME'}}, {client_id:8, name:'Bolt plc', currency:'GBP'}]," &
            "invoices:[{invoice_id:1, client_id:7, number:'INV:-101', date:'2026-11-03', items:[{name:'Hire', unit_cost:'£50.00', quantity:2, tax1_name:'VAT', tax1_percent:20}]}," &
            "{invoice_id:2, client_id:8, number:'INV:-102', date:'2026-11-20', items:[]}, {invoice_id:3, client_id:7, number:'INV:-103', date:'2026-12-02', items:[]}]}")
        ' The settings point the integration at the service's address with the token to send; the
        ' service accepts only the token in its data file.
        Settings.setValue(Constants.INVOICERA_SERVICE_URL, address)
        Settings.setValue(Constants.INVOICERA_SECRET_ACCESS_TOKEN, token)
        Return New Invoicing.InvoicingService(address, dataFile)
    End Function

    Private Shared Function CallPrivate(ByVal name As String, ByVal ParamArray arguments As Object()) As Object
        ' The integration's private Shared methods are called by reflection.
        Dim method = GetType(OpInvoiceraIntegration).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Try
            Return method.Invoke(Nothing, arguments)
        Catch ex As Reflection.TargetInvocationException
            ' The inner exception is rethrown, so Assert.Throws sees its real type rather than the
            ' reflection wrapper.
            Throw ex.InnerException
        End Try
    End Function

    <Fact>
    Public Sub OnlineInvoicingOpensAndItsRunStopsAtTheAccountsSession()
        ' Showing the operation opens the integration form, which the test closes at the end.
        OperationMenu.ShowOperation(Operation.getOperationById(OperationId.OnlineInvoicing), window)
        Dim integrationForm = Application.OpenForms.OfType(Of FrmInvoiceraIntegration)().Single()
        Using service = StartInvoicingService("secret")
            ' The November run fetches from the service and then stops at the accounts session
            ' with one dialog.
            Dim opened = DialogsOpenedBy(Sub() OpInvoiceraIntegration.RunImport(New Date(2026, 11, 1), New Date(2026, 11, 30)))
            Assert.Single(opened)
        End Using
        integrationForm.Close()
    End Sub

    <Fact>
    Public Sub TheServiceGivesTheInvoicesOfTheDatesWithTheirClients()
        ' The form is shown first, as it is when the run starts from the menu.
        OpInvoiceraIntegration.ShowForm()
        Using service = StartInvoicingService("secret")
            Dim invoices = CType(CallPrivate("getAllInvoicesFromService", New Date(2026, 11, 1), New Date(2026, 11, 30)), List(Of OpInvoiceraIntegration.InvoiceraInvoice))
            ' Only the November invoices come back, numbered from their "INV:-" numbers, and
            ' invoice 2 carries client 8 found by its client id.
            Assert.Equal({101, 102}, invoices.Select(Function(i) i.getInvoiceNumber()).ToArray())
            Assert.Equal("Bolt plc", invoices(1).client.name)
            ' The unit cost stays a string with its currency sign, which is trimmed off here
            ' before comparing.
            Assert.Equal("50.00", invoices(0).items.items(0).unit_cost_string.TrimStart("£"c))
        End Using
        Application.OpenForms.OfType(Of FrmInvoiceraIntegration)().ToList().ForEach(Sub(f) f.Close())
    End Sub

    <Fact>
    Public Sub AWrongAccessTokenStopsTheRun()
        OpInvoiceraIntegration.ShowForm()
        Using service = StartInvoicingService("wrong")
            ' The service refuses the wrong token, and the failure arrives as a FatalException
            ' carrying the service's message.
            Dim failure = Assert.Throws(Of FatalException)(Sub() CallPrivate("getAllInvoicesFromService", New Date(2026, 11, 1), New Date(2026, 11, 30)))
            Assert.Contains("Invalid api token", failure.Message)
        End Using
        Application.OpenForms.OfType(Of FrmInvoiceraIntegration)().ToList().ForEach(Sub(f) f.Close())
    End Sub

    <Fact>
    Public Sub AClientsNewAccountIsWrittenBackToTheService()
        Using service = StartInvoicingService("secret")
            Dim client As New OpInvoiceraIntegration.InvoiceraClient With {.client_id = 8, .name = "Bolt & Sons plc"}
            client.setExtraField(OpInvoiceraIntegration.InvoiceraCustomField.INVOICERA_EXTRA_FIELD_UCN, "B-OLTPLC")
            CallPrivate("updateClientOnline", client)
        End Using
        ' The file is read after the service is disposed. The UCN is saved under the VAT key, and
        ' the name keeps its ampersand as given.
        Dim saved = File.ReadAllText(Path.Combine(DataFolder, "invoicing-service.json"))
        Assert.Contains("""VAT"": ""B-OLTPLC""", saved)
        Assert.Contains("""name"": ""Bolt & Sons plc""", saved)
    End Sub

    <Fact>
    Public Sub AClientWhoseLongNameWasCutForItsCustomerKeepsItsAccount()
        Dim longName = "Bolt and Sons Plant, Tool and Scaffold Hire of the North Riding"
        ' The customer's name is the client's long name cut to 57 characters with "..." added.
        CustomerFunctions.Customer.setCustomers(New List(Of CustomerFunctions.Customer) From {New CustomerFunctions.Customer With {.ACCOUNT_REF = "B-OLTAND", .NAME = longName.Substring(0, 57) & "..."}}, True, False)
        Dim client As New OpInvoiceraIntegration.InvoiceraClient With {.client_id = 8, .name = longName}
        client.setExtraField(OpInvoiceraIntegration.InvoiceraCustomField.INVOICERA_EXTRA_FIELD_UCN, "B-OLTAND")
        Using service = StartInvoicingService("secret")
            ' MakeSureClientExists returns what it could not match; an empty result means the
            ' client was matched to the existing customer despite the cut name.
            Dim missing = CType(CallPrivate("MakeSureClientExists", New List(Of OpInvoiceraIntegration.InvoiceraInvoice) From {New OpInvoiceraIntegration.InvoiceraInvoice With {.number = "INV:-102", .client = client}}), Dictionary(Of Integer, List(Of String)))
            Assert.Empty(missing)
        End Using
        ' The client keeps the existing account reference as its UCN.
        Assert.Equal("B-OLTAND", client.getExtraField(OpInvoiceraIntegration.InvoiceraCustomField.INVOICERA_EXTRA_FIELD_UCN))
    End Sub

End Class
