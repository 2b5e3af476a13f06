Partial Public Module CustomErrors

    Partial Friend NotInheritable Class AccountsLists

        ''' <summary>Clears the marker after the accounts session is reset; the marker holds no state of its own.</summary>
        Friend Shared Sub Reset()
        End Sub

        ''' <summary>Called before the report data is read again; the marker holds nothing to clear.</summary>
        Friend Shared Sub cleanCache()
            Reset()
        End Sub

        ''' <summary>Makes sure the open session holds the accounts' data objects; with none connected this refuses.</summary>
        Friend Shared Sub getAllSdoObjects()
            SageAccountsSession.GetAccountsObject(False, False)
        End Sub

        ''' <summary>Reads the products into the held list (the accounts' own, special products included).</summary>
        Friend Shared Function getProductCodeList() As List(Of ProductFunctions.ProductCode)
            Return ProductFunctions.ProductCode.getProductCodes(TALLEREX.Constants.AccountFilter.None, False, True, TALLEREX.Constants.OpenStatus.All, True, True, Nothing)
        End Function

        ''' <summary>Reads the currencies into the held list.</summary>
        Friend Shared Function getCurrencyList() As List(Of CurrencyFunctions.Currency)
            Return CurrencyFunctions.Currency.getCurrencies(TALLEREX.Constants.AccountFilter.None, False)
        End Function

    End Class

End Module
