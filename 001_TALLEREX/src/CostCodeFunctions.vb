Imports TALLEREX.Constants

''' <summary>
''' The project cost codes.
''' </summary>
Public Module CostCodeFunctions

    ''' <summary>A cost code.</summary>
    Public Class CostCode
        Inherits SageDataObject

        Private Shared costCodeRecords As New List(Of CostCode)

        ''' <summary>The cost codes, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getCostCodes(ByVal filter As AccountFilter, ByVal reload As Boolean, ByVal includeInactive As Boolean, ByVal includeRestricted As Boolean, ByVal excluded As List(Of String)) As List(Of CostCode)
            If reload OrElse costCodeRecords.Count = 0 Then costCodeRecords = ReadTable(Of CostCode)(StringTable.Lookup(-1251646509))
            Return costCodeRecords
        End Function

        ''' <summary>Keeps the list the server handed over in place of the one held.</summary>
        Friend Shared Sub setCostCodes(ByVal list As List(Of CostCode))
            costCodeRecords = If(list, New List(Of CostCode))
        End Sub

    End Class

End Module
