''' <summary>Where the online-invoicing service is: the address the setting names (this machine by default).</summary>
Partial Module OpInvoiceraIntegration

    Friend Const DEFAULT_INVOICING_SERVICE_URL As String = "http://127.0.0.1:8765/api"

    Private Function invoicingServiceUrl(ByVal query As String) As String
        Dim serviceUrl As String = AdvantageCommonCode.Settings.getValue(INVOICERA_SERVICE_URL)
        If String.IsNullOrEmpty(serviceUrl) Then serviceUrl = DEFAULT_INVOICING_SERVICE_URL
        Return serviceUrl.TrimEnd("/"c) & "/" & query
    End Function

End Module

''' <summary>The ledger transaction type codes.</summary>
Friend NotInheritable Class LedgerTransactionTypes
    Friend Const SI As String = "SI"
End Class

''' <summary>The prices and tax rates the program loads.</summary>
Friend Module PriceFunctions

    Friend NotInheritable Class PriceLoader
        ''' <summary>Reads the tax codes and their rates into the held list.</summary>
        Friend Shared Function getListOfTaxRates() As List(Of TaxFunctions.TaxCode)
            Return TaxFunctions.TaxCode.getTaxCodes(TALLEREX.Constants.AccountFilter.None, False)
        End Function
    End Class

End Module
