Imports TALLEREX.Constants

''' <summary>
''' The currencies of the accounts.
''' </summary>
Public Module CurrencyFunctions

    ''' <summary>A currency.</summary>
    Public Class Currency
        Inherits SageDataObject

        Public SYMBOL As String = String.Empty
        Public EXCHANGE_RATE As Decimal

        ''' <summary>The held currency of that number; with none held, the base currency with no code or symbol.</summary>
        Friend Shared Function getCurrencyById(ByVal id As Integer) As Currency
            Return If(currencyRecords.FirstOrDefault(Function(r) r.NUMBER = id), New Currency With {.NUMBER = id, .EXCHANGE_RATE = 1D})
        End Function

        Public NUMBER As Integer
        Public CODE As String = String.Empty

        ''' <summary>The currency's number.</summary>
        Friend ReadOnly Property id As Integer
            Get
                Return NUMBER
            End Get
        End Property

        ''' <summary>The held currency with that code; a code not held raises a RecoverableException.</summary>
        Friend Shared Function getCurrencyFromList(ByVal code As String) As Currency
            Dim found = currencyRecords.FirstOrDefault(Function(c) String.Equals(c.CODE, code, StringComparison.OrdinalIgnoreCase))
            If found Is Nothing Then Throw New AdvantageCommonCode.RecoverableException("No currency has the code " & code)
            Return found
        End Function

        Private Shared currencyRecords As New List(Of Currency)

        ''' <summary>The currencies, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getCurrencies(ByVal filter As AccountFilter, ByVal reload As Boolean) As List(Of Currency)
            If reload OrElse currencyRecords.Count = 0 Then currencyRecords = ReadTable(Of Currency)(StringTable.Lookup(-1251480702))
            Return currencyRecords
        End Function

        ''' <summary>Keeps the list the server handed over in place of the one held.</summary>
        Friend Shared Sub setCurrencies(ByVal list As List(Of Currency))
            currencyRecords = If(list, New List(Of Currency))
        End Sub


        ''' <summary>The company's own currency, number 1 in the accounts.</summary>
        Friend Shared Function getBaseCurrency() As Currency
            Return currencyRecords.FirstOrDefault(Function(r) r.NUMBER = 1)
        End Function

    End Class

End Module
