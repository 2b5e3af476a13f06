Imports TALLEREX.Constants

''' <summary>
''' The countries of the accounts.
''' </summary>
Public Module CountryFunctions

    ''' <summary>A country.</summary>
    Public Class Country
        Inherits SageDataObject

        Public COUNTRY_CODE As String = String.Empty
        Public NAME As String = String.Empty

        Private Shared countryRecords As New List(Of Country)

        ''' <summary>The held country with that name or code; one not held raises a RecoverableException.</summary>
        Friend Shared Function getCountryFromList(ByVal nameOrCode As String) As Country
            Dim found = countryRecords.FirstOrDefault(Function(c) String.Equals(c.NAME, nameOrCode, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(c.COUNTRY_CODE, nameOrCode, StringComparison.OrdinalIgnoreCase))
            If found Is Nothing Then Throw New AdvantageCommonCode.RecoverableException("No country is called " & nameOrCode)
            Return found
        End Function

        ''' <summary>Keeps the list given in place of the one held.</summary>
        Friend Shared Sub setCountries(ByVal list As List(Of Country))
            countryRecords = If(list, New List(Of Country))
        End Sub

        ''' <summary>The countries, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getCountries(ByVal filter As AccountFilter, ByVal reload As Boolean) As List(Of Country)
            If reload OrElse countryRecords.Count = 0 Then countryRecords = ReadTable(Of Country)(StringTable.Lookup(-1251492032))
            Return countryRecords
        End Function

    End Class

End Module
