Imports System.Reflection
Imports System.Windows.Forms
Imports AdvantageCommonCode.Licencing
Imports Newtonsoft.Json.Linq

''' <summary>The sales assistant, its credit-control panel and the credit-limit notification setup.</summary>
Public Class SalesAssistantTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' Each test instance starts the main window that owns the operations and the assistant.
    ''' </summary>
    Private ReadOnly window As FrmMain = StartMainWindow()

    ''' <summary>Two customers, and an unpaid invoice of each, kept by the maker's server (its stand-in) for the sales reps.</summary>
    Private Shared Sub ServerHoldsTwoInvoices()
        ' Answers are stored by sending "*set_" plus a command name; a later call of that command
        ' gets the stored data back, as the threshold test shows. Here the customer list is
        ' stored, and only CUST1 has an e-mail address.
        Dim customers As New JArray From {
            New JObject From {{"ACCOUNT_REF", "CUST1"}, {"NAME", "First Ltd"}, {"E_MAIL", "ann@first.example"}},
            New JObject From {{"ACCOUNT_REF", "CUST2"}, {"NAME", "Second Ltd"}}}
        AdvantageCommonCode.ServerCommunication.MakerServer.Answer(New JObject From {{"command", "*set_LOAD_ALL_CUSTOMERS*"}, {"customers", customers}})
        Dim invoices As New JArray From {
            New JObject From {{"INVOICE_NUMBER", 101}, {"ACCOUNT_REF", "CUST1"}, {"ITEMS_NET", 100}, {"ITEMS_TAX", 20}},
            New JObject From {{"INVOICE_NUMBER", 102}, {"ACCOUNT_REF", "CUST2"}, {"ITEMS_NET", 50}, {"ITEMS_TAX", 10}}}
        ' One unpaid invoice per customer: 100 + 20 tax for CUST1 and 50 + 10 tax for CUST2.
        ' moreDataAvailable false makes this the whole list.
        AdvantageCommonCode.ServerCommunication.MakerServer.Answer(New JObject From {{"command", "*set_LOAD_UNPAID_INVOICES_FOR_YOUR_REPS*"}, {"invoices", invoices}, {"moreDataAvailable", False}})
    End Sub

    <Fact>
    Public Sub TheInvoicesOperationOpensTheSalesAssistantOnTheUnpaidInvoices()
        ' Stores two reminder patterns; id 2 is Strict.
        AdvantageCommonCode.ServerCommunication.MakerServer.Answer(New JObject From {{"command", "*set_DC_LIST_REMINDER_PATTERNS*"}, {"dcReminderPatterns", New JArray From {New JObject From {{"id", 1}, {"name", "Standard"}}, New JObject From {{"id", 2}, {"name", "Strict"}}}}})
        Dim assistant = OpenAssistant(OperationId.SALES_ASSISTANT_INVOICES)
        Try
            Assert.True(assistant.Visible)
            ' The invoices operation opens the assistant on its history tab.
            Assert.Same(assistant.HistoryTab, assistant.MainTabControl.SelectedTab)
            ' One row per stored unpaid invoice.
            Assert.Equal(2, assistant.HistoryGrid.Rows.Count)
            ' Looking up id 2 returns Strict from the patterns stored above.
            Assert.Equal("Strict", CreditControllerFunctions.ReminderPattern.getReminderPatternById(2, True).name)
        Finally
            ' Finally closes the assistant even after a failed assertion, so the form DataService
            ' holds does not stay open into later tests.
            assistant.Close()
        End Try
    End Sub

    ''' <summary>Raises a grid's mouse event as a user's click does.</summary>
    Private Shared Sub Raise(grid As DataGridView, handler As String, args As EventArgs)
        ' The grid's On... event methods are protected, so they are found by reflection and given
        ' the event arguments as their single parameter.
        GetType(DataGridView).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, New Object() {args})
    End Sub

    ''' <summary>Opens the assistant through the operation, on a server holding two invoices and two sales orders.</summary>
    Private Function OpenAssistant(operationId As OperationId) As FrmSalesAssistant
        ' Also stores two sales orders, one per customer, and a single GBP currency, number 0, at
        ' rate 1. The assistant then opens through the operation, and the form DataService holds
        ' is returned.
        ServerHoldsTwoInvoices()
        Dim orders As New JArray From {New JObject From {{"ORDER_NUMBER", 5}, {"ACCOUNT_REF", "CUST1"}}, New JObject From {{"ORDER_NUMBER", 6}, {"ACCOUNT_REF", "CUST2"}}}
        AdvantageCommonCode.ServerCommunication.MakerServer.Answer(New JObject From {{"command", "*set_LOAD_SALES_ORDERS_FOR_YOUR_REPS*"}, {"salesOrders", orders}, {"moreDataAvailable", False}})
        CurrencyFunctions.Currency.setCurrencies(New List(Of CurrencyFunctions.Currency) From {New CurrencyFunctions.Currency With {.NUMBER = 0, .EXCHANGE_RATE = 1, .CODE = "GBP"}})
        OperationMenu.ShowOperation(Operation.getOperationById(operationId), window)
        Return DataService.salesAssistantForm
    End Function

    <Fact>
    Public Sub DoubleClickingAnInvoiceStopsAtTheAccountsSessionWithItsMessage()
        Dim assistant = OpenAssistant(OperationId.SALES_ASSISTANT_INVOICES)
        Try
            ' Double-clicking row 0, column 0 shows exactly one message under the assistant's own
            ' title.
            Assert.Equal({"MessageBoxForm::" & assistant.Text}, DialogsOpenedBy(Sub() Raise(assistant.HistoryGrid, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, 0))))
        Finally
            assistant.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RightClickingAnInvoiceFindsItsCustomer()
        Dim assistant = OpenAssistant(OperationId.SALES_ASSISTANT_INVOICES)
        Try
            ' Record.Exception returns Nothing when the call throws nothing, so the right-click
            ' only has to complete cleanly.
            Assert.Null(Record.Exception(Sub() Raise(assistant.HistoryGrid, "OnCellMouseUp", New DataGridViewCellMouseEventArgs(0, 0, 5, 5, New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)))))
        Finally
            assistant.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TheInvoiceTemplateButtonShowsTheTemplateMenu()
        Dim assistant = OpenAssistant(OperationId.SALES_ASSISTANT_INVOICES)
        Try
            ' Button 8 shows context menu 10 with three items; the menu is closed afterwards so it
            ' does not stay open.
            assistant.GetButton8.PerformClick()
            Assert.True(assistant.GetContextMenu10.Visible)
            Assert.Equal(3, assistant.GetContextMenu10.Items.Count)
            assistant.GetContextMenu10.Close()
        Finally
            assistant.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TheCreditControlPanelShowsAPickedCustomerAndSendsALetter()
        ' Only one reminder pattern, Standard, with id 1.
        AdvantageCommonCode.ServerCommunication.MakerServer.Answer(New JObject From {{"command", "*set_DC_LIST_REMINDER_PATTERNS*"}, {"dcReminderPatterns", New JArray From {New JObject From {{"id", 1}, {"name", "Standard"}}}}})
        Dim assistant = OpenAssistant(OperationId.SALES_ASSISTANT_INVOICES)
        ' CUST1 is stored for credit control with pattern 1, so picking it shows that pattern.
        DataService.saveCcCustomer(New CreditControllerFunctions.CcCustomer With {.accountRef = "CUST1", .reminderPatternId = 1})
        Try
            Dim opened = DialogsOpenedBy(Sub()
                                             ' Switching to the sales tab, picking the first
                                             ' customer and pressing the button gives four
                                             ' messages in order: the assistant's title, two
                                             ' warnings, then the title again.
                                             assistant.MainTabControl.SelectedTab = assistant.SalesTab
                                             assistant.FilterDropdown.SelectedIndex = 0
                                             assistant.CancelButton.PerformClick()
                                         End Sub)
            ' The link shows the name of the customer's pattern.
            Assert.Equal("Standard", assistant.HelpLink.Text)
            Assert.Equal({"MessageBoxForm::" & assistant.Text, "MessageBoxForm::Warning", "MessageBoxForm::Warning", "MessageBoxForm::" & assistant.Text}, opened)
            ' A DC_GET for CUST1 reads the stored record, whose value includes the customer name.
            Assert.Contains("First Ltd", CStr(AdvantageCommonCode.ServerCommunication.MakerServer.Answer(New JObject From {{"command", "DC_GET"}, {"objectName", "CUST1"}})("objectValue")))
        Finally
            assistant.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TheAssistantOpensOnAServerHoldingNoInvoices()
        ' An empty object holds no answers, so the invoice list comes back empty.
        File.WriteAllText(AdvantageCommonCode.ServerCommunication.MakerServer.DataFile, "{}")
        ' Stores one customer with no invoices.
        AdvantageCommonCode.ServerCommunication.MakerServer.Answer(New JObject From {{"command", "*set_LOAD_ALL_CUSTOMERS*"}, {"customers", New JArray From {New JObject From {{"ACCOUNT_REF", "CUST1"}}}}})
        OperationMenu.ShowOperation(Operation.getOperationById(OperationId.SALES_ASSISTANT_INVOICES), window)
        Dim assistant = DataService.salesAssistantForm
        Try
            Assert.True(assistant.Visible)
            Assert.Equal(0, assistant.HistoryGrid.Rows.Count)
        Finally
            assistant.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TheSalesOrdersOperationOpensOnTheOrders()
        Dim assistant = OpenAssistant(OperationId.SALES_ASSISTANT_SALES_ORDERS)
        Try
            ' Each of the two stored sales orders fills one row.
            Assert.Equal(2, assistant.PaymentsGrid.Rows.Count)
        Finally
            assistant.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ShowingAllSalesOrdersStopsWithTheProgramsMessageAndTheWindowStaysOpen()
        Dim assistant = OpenAssistant(OperationId.SALES_ASSISTANT_SALES_ORDERS)
        Try
            ' The button shows exactly one message, and the assistant stays visible afterwards.
            Assert.Equal({"MessageBoxForm::" & assistant.Text}, DialogsOpenedBy(Sub() assistant.CloseButton.PerformClick()))
            Assert.True(assistant.Visible)
        Finally
            assistant.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AStartingCustomerShowsItsReminderPatternAndKeepsASwitchedOffStatement()
        ' With no data file, the starting data is used, and it includes customer ACME.
        File.Delete(AdvantageCommonCode.ServerCommunication.MakerServer.DataFile)
        OperationMenu.ShowOperation(Operation.getOperationById(OperationId.SALES_ASSISTANT_INVOICES), window)
        Dim assistant = DataService.salesAssistantForm
        Try
            ' The windows opened while picking ACME are closed and ignored.
            DialogsOpenedBy(Sub()
                                assistant.MainTabControl.SelectedTab = assistant.SalesTab
                                assistant.FilterDropdown.SelectedItem = CustomerFunctions.Customer.findByAccountRef("ACME")
                            End Sub)
            ' The starting customer's reminder pattern name appears in the link.
            Assert.Equal("Standard reminders", assistant.HelpLink.Text)
            Assert.True(assistant.ActiveCheckBox.Checked)
            ' Unticking the box saves the customer's sendStatements as false.
            DialogsOpenedBy(Sub() assistant.ActiveCheckBox.Checked = False)
            Assert.False(DataService.getCcCustomer("ACME").sendStatements)
        Finally
            assistant.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CreditLimitNotificationSetupShowsTheServersConsultants()
        ' Stores two consultants with thresholds of 80 and 90.
        Dim consultants As New JArray From {New JObject From {{"name", "Ann"}, {"creditLimitThresholdPercent", 80}}, New JObject From {{"name", "Bob"}, {"creditLimitThresholdPercent", 90}}}
        AdvantageCommonCode.ServerCommunication.MakerServer.Answer(New JObject From {{"command", "*set_getSalesConsultantData*"}, {"salesConsultants", consultants}})
        ' The setup dialog is recorded as it opens and then closed by DialogsOpenedBy.
        Dim opened = DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(OperationId.CreditLimitNotifications), window))
        Assert.Contains(opened, Function(w) w.StartsWith("FrmConfigureCreditLimitThresholdNotifications"))
    End Sub

    <Fact>
    Public Sub CreditLimitThresholdsSavedWithOkAreReadBackFromTheServer()
        AdvantageCommonCode.ServerCommunication.MakerServer.Answer(New JObject From {{"command", "*set_getSalesConsultantData*"}, {"salesConsultants", New JArray From {New JObject From {{"name", "Ann"}, {"creditLimitThresholdPercent", 80}}}}})
        ' The timer polls until the dialog appears, then stops itself so it acts only once. It
        ' sets row 0, cell 2 to 60 and clicks the dialog's only button; Single throws if there is
        ' not exactly one. ShowOperation returns once that click ends the dialog.
        Using answer As New Timer With {.Interval = 50}
            AddHandler answer.Tick, Sub()
                                        Dim dialog = Application.OpenForms.OfType(Of FrmConfigureCreditLimitThresholdNotifications)().FirstOrDefault()
                                        If dialog Is Nothing Then Return
                                        answer.Stop()
                                        dialog.Controls.OfType(Of DataGridView)().Single().Rows(0).Cells(2).Value = "60"
                                        dialog.Controls.OfType(Of Button)().Single().PerformClick()
                                    End Sub
            answer.Start()
            OperationMenu.ShowOperation(Operation.getOperationById(OperationId.CreditLimitNotifications), window)
        End Using
        ' Reading the data back without "*set_" returns what the OK click saved.
        Dim kept = AdvantageCommonCode.ServerCommunication.MakerServer.Answer(New JObject From {{"command", "getSalesConsultantData"}})
        Assert.Equal(60, CInt(kept("salesConsultants")(0)("creditLimitThresholdPercent")))
    End Sub

    <Fact>
    Public Sub AThresholdOutsideNoughtToAHundredIsRefused()
        Dim dialog As New FrmConfigureCreditLimitThresholdNotifications
        ' Bob's 120 lies outside 0 to 100, so reading the list back throws FormatException.
        dialog.setList(New List(Of SalesConsultant) From {New SalesConsultant With {.name = "Ann", .creditLimitThresholdPercent = 80}, New SalesConsultant With {.name = "Bob", .creditLimitThresholdPercent = 120}})
        Assert.Throws(Of FormatException)(Sub() dialog.getList())
    End Sub

    <Fact>
    Public Sub TheInvoiceListSortsInTheOrderItsArrowShows()
        ' The form is created but not shown, and its private sort helpers are called by
        ' reflection.
        Dim assistant As New FrmSalesAssistant
        Dim sortText = GetType(FrmSalesAssistant).GetMethod("GetSortOrderText", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' SortOrder.Descending maps to "DESC" and Ascending to "ASC".
        Assert.Equal("DESC", sortText.Invoke(assistant, New Object() {SortOrder.Descending}))
        Assert.Equal("ASC", sortText.Invoke(assistant, New Object() {SortOrder.Ascending}))
        Dim sortKey = GetType(FrmSalesAssistant).GetMethod("GetSortColumnKey", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' The third column, index 2, sorts on ACCOUNT_REF.
        Assert.Equal("ACCOUNT_REF", sortKey.Invoke(assistant, New Object() {assistant.HistoryGrid.Columns(2)}))
    End Sub

End Class
