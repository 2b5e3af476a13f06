Imports TALLEREX.Constants

''' <summary>
''' The charts of accounts.
''' </summary>
Public Module ChartOfAccountsFunctions

    ''' <summary>A chart of accounts.</summary>
    Public Class ChartData
        Inherits SageDataObject

        Private Shared chartDataRecords As New List(Of ChartData)

        ''' <summary>The charts of accounts, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getCharts(ByVal filter As AccountFilter, ByVal reload As Boolean) As List(Of ChartData)
            If reload OrElse chartDataRecords.Count = 0 Then chartDataRecords = ReadTable(Of ChartData)(StringTable.Lookup(-1251479346))
            Return chartDataRecords
        End Function

    End Class

End Module
