Imports TALLEREX.Constants

''' <summary>
''' The countries of the accounts.
''' </summary>
Public Module CountryFunctions

    ''' <summary>A country.</summary>
    Public Class Country
        Inherits SageDataObject

        Private Shared countryRecords As New List(Of Country)

        ''' <summary>The countries, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getCountries(ByVal filter As AccountFilter, ByVal reload As Boolean) As List(Of Country)
            If reload OrElse countryRecords.Count = 0 Then countryRecords = ReadTable(Of Country)(StringTable.Lookup(-1251492032))
            Return countryRecords
        End Function

    End Class

End Module
