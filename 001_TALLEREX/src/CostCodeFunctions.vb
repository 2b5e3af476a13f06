Imports TALLEREX.Constants

''' <summary>
''' The project cost codes.
''' </summary>
Public Module CostCodeFunctions

    ''' <summary>A cost code.</summary>
    Public Class CostCode
        Inherits SageDataObject

        Public Reference As String = String.Empty
        Public NAME As String = String.Empty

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


        ''' <summary>Fills a grid column's choices with the records as they are shown.</summary>
        Friend Shared Sub populateColumnList(ByVal column As DataGridViewComboBoxColumn)
            column.Items.Clear()
            column.Items.AddRange(costCodeRecords.Select(Function(r) r.ToString()).ToArray())
        End Sub

        ''' <summary>The record shown as text, as a choice of a grid column.</summary>
        Friend Shared Function getCostCodeStringFromList(ByVal text As Object) As CostCode
            Return costCodeRecords.FirstOrDefault(Function(r) r.ToString() = CStr(text))
        End Function

        Friend Shared Function getCostCodeFromListByReference(ByVal reference As String) As CostCode
            Return If(costCodeRecords.FirstOrDefault(Function(r) r.Reference = reference), New CostCode())
        End Function

        ''' <summary>The cost code held with that record number.</summary>
        Friend Shared Function getCostCodeFromList(ByVal id As Integer, ByVal reload As Boolean) As CostCode
            Return costCodeRecords.First(Function(r) r.recordNumber = id)
        End Function

        Public Overrides Function ToString() As String
            Return If(Reference = String.Empty, String.Empty, Reference & " - " & NAME)
        End Function

    End Class

End Module
