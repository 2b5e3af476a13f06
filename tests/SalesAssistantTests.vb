Imports System.Reflection
Imports System.Windows.Forms
Imports AdvantageCommonCode.Licencing
Imports Newtonsoft.Json.Linq

''' <summary>The sales assistant, its credit-control panel and the credit-limit notification setup.</summary>
Public Class SalesAssistantTests
    Implements IClassFixture(Of MainWindowFixture)

    Private ReadOnly window As FrmMain = StartMainWindow()

    ''' <summary>Two unpaid invoices kept by the maker's server (its stand-in) for the sales reps.</summary>
    Private Shared Sub ServerHoldsTwoInvoices()
        Dim invoices As New JArray From {
            New JObject From {{"INVOICE_NUMBER", 101}, {"ACCOUNT_REF", "CUST1"}, {"ITEMS_NET", 100}, {"ITEMS_TAX", 20}},
            New JObject From {{"INVOICE_NUMBER", 102}, {"ACCOUNT_REF", "CUST2"}, {"ITEMS_NET", 50}, {"ITEMS_TAX", 10}}}
        AdvantageCommonCode.ServerCommunication.MakerServer.Answer(New JObject From {{"command", "*set_LOAD_UNPAID_INVOICES_FOR_YOUR_REPS*"}, {"invoices", invoices}, {"moreDataAvailable", False}})
    End Sub

    <Fact>
    Public Sub TheInvoicesOperationOpensTheSalesAssistantOnTheUnpaidInvoices()
        ServerHoldsTwoInvoices()
        AdvantageCommonCode.ServerCommunication.MakerServer.Answer(New JObject From {{"command", "*set_DC_LIST_REMINDER_PATTERNS*"}, {"dcReminderPatterns", New JArray From {New JObject From {{"id", 1}, {"name", "Standard"}}, New JObject From {{"id", 2}, {"name", "Strict"}}}}})
        CurrencyFunctions.Currency.setCurrencies(New List(Of CurrencyFunctions.Currency) From {New CurrencyFunctions.Currency With {.NUMBER = 0, .EXCHANGE_RATE = 1, .CODE = "GBP"}})
        OperationMenu.ShowOperation(Operation.getOperationById(OperationId.SALES_ASSISTANT_INVOICES), window)
        Dim assistant = DataService.salesAssistantForm
        Try
            Assert.True(assistant.Visible)
            Assert.Same(assistant.HistoryTab, assistant.MainTabControl.SelectedTab)
            Assert.Equal(2, assistant.HistoryGrid.Rows.Count)
            Assert.Equal("Strict", CreditControllerFunctions.ReminderPattern.getReminderPatternById(2, True).name)
        Finally
            assistant.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TheAssistantOpensOnAServerHoldingNoInvoices()
        File.WriteAllText(AdvantageCommonCode.ServerCommunication.MakerServer.DataFile, "{}")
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
        Dim orders As New JArray From {New JObject From {{"ORDER_NUMBER", 5}, {"ACCOUNT_REF", "CUST1"}}, New JObject From {{"ORDER_NUMBER", 6}, {"ACCOUNT_REF", "CUST2"}}}
        AdvantageCommonCode.ServerCommunication.MakerServer.Answer(New JObject From {{"command", "*set_LOAD_SALES_ORDERS_FOR_YOUR_REPS*"}, {"salesOrders", orders}, {"moreDataAvailable", False}})
        CurrencyFunctions.Currency.setCurrencies(New List(Of CurrencyFunctions.Currency) From {New CurrencyFunctions.Currency With {.NUMBER = 0, .EXCHANGE_RATE = 1, .CODE = "GBP"}})
        OperationMenu.ShowOperation(Operation.getOperationById(OperationId.SALES_ASSISTANT_SALES_ORDERS), window)
        Dim assistant = DataService.salesAssistantForm
        Try
            Assert.Equal(2, assistant.PaymentsGrid.Rows.Count)
        Finally
            assistant.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CreditLimitNotificationSetupShowsTheServersConsultants()
        Dim consultants As New JArray From {New JObject From {{"name", "Ann"}, {"creditLimitThresholdPercent", 80}}, New JObject From {{"name", "Bob"}, {"creditLimitThresholdPercent", 90}}}
        AdvantageCommonCode.ServerCommunication.MakerServer.Answer(New JObject From {{"command", "*set_getSalesConsultantData*"}, {"salesConsultants", consultants}})
        Dim opened = DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(OperationId.CreditLimitNotifications), window))
        Assert.Contains(opened, Function(w) w.StartsWith("FrmConfigureCreditLimitThresholdNotifications"))
    End Sub

    <Fact>
    Public Sub AThresholdOutsideNoughtToAHundredIsRefused()
        Dim dialog As New FrmConfigureCreditLimitThresholdNotifications
        dialog.setList(New List(Of SalesConsultant) From {New SalesConsultant With {.name = "Ann", .creditLimitThresholdPercent = 80}, New SalesConsultant With {.name = "Bob", .creditLimitThresholdPercent = 120}})
        Assert.Throws(Of FormatException)(Sub() dialog.getList())
    End Sub

    <Fact>
    Public Sub TheInvoiceListSortsInTheOrderItsArrowShows()
        Dim assistant As New FrmSalesAssistant
        Dim sortText = GetType(FrmSalesAssistant).GetMethod("GetSortOrderText", BindingFlags.NonPublic Or BindingFlags.Instance)
        Assert.Equal("DESC", sortText.Invoke(assistant, New Object() {SortOrder.Descending}))
        Assert.Equal("ASC", sortText.Invoke(assistant, New Object() {SortOrder.Ascending}))
        Dim sortKey = GetType(FrmSalesAssistant).GetMethod("GetSortColumnKey", BindingFlags.NonPublic Or BindingFlags.Instance)
        Assert.Equal("ACCOUNT_REF", sortKey.Invoke(assistant, New Object() {assistant.HistoryGrid.Columns(2)}))
    End Sub

End Class
