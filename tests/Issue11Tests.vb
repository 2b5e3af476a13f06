Imports System.Reflection
Imports System.Windows.Forms
Imports AdvantageCommonCode.Licencing
Imports Newtonsoft.Json.Linq

''' <summary>The sales assistant, its credit-control panel and the credit-limit notification setup.</summary>
Public Class Issue11Tests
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
        CurrencyFunctions.Currency.setCurrencies(New List(Of CurrencyFunctions.Currency) From {New CurrencyFunctions.Currency With {.NUMBER = 0, .EXCHANGE_RATE = 1, .CODE = "GBP"}})
        OperationMenu.ShowOperation(Operation.getOperationById(OperationId.SALES_ASSISTANT_INVOICES), window)
        Dim assistant = DataService.salesAssistantForm
        Try
            Assert.True(assistant.Visible)
            Assert.Same(assistant.HistoryTab, assistant.MainTabControl.SelectedTab)
            Assert.Equal(2, assistant.HistoryGrid.Rows.Count)
        Finally
            assistant.Close()
        End Try
    End Sub

End Class
