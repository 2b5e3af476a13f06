Imports TALLEREX.Constants

''' <summary>
''' The project cost codes.
''' </summary>
Public Module CostCodeFunctions

    ''' <summary>A cost code.</summary>
    Public Class CostCode
        Inherits SageDataObject

        Public COST_CODE_ID As Integer

        ''' <summary>The held cost code of that id (id 0 the "none" entry, when asked for); an unknown id throws RecoverableException.</summary>
        Friend Shared Function getCostCodeFromList(ByVal id As Integer, ByVal includeNone As Boolean) As CostCode
            Dim costCode = If(includeNone AndAlso id = 0, noCostCode, costCodeRecords.FirstOrDefault(Function(r) r.COST_CODE_ID = id))
            If costCode Is Nothing Then Throw New AdvantageCommonCode.RecoverableException("There is no cost code " & id & ".")
            Return costCode
        End Function

        Public Reference As String = String.Empty
        Public NAME As String = String.Empty

        Private Shared costCodeRecords As New List(Of CostCode)
        ' The "none" entry (no cost code) that lists asked for with it start with.
        Private Shared ReadOnly noCostCode As New CostCode

        ''' <summary>The cost codes, read from the accounts when none are held or a reload is asked for;
        ''' when restricted, only those whose references are allowed; the "none" entry first when asked for.</summary>
        Friend Shared Function getCostCodes(ByVal filter As AccountFilter, ByVal reload As Boolean, ByVal includeNone As Boolean, ByVal restricted As Boolean, ByVal allowed As List(Of String)) As List(Of CostCode)
            If reload OrElse costCodeRecords.Count = 0 Then costCodeRecords = ReadTable(Of CostCode)(StringTable.Lookup(-1251646509))
            Dim costCodes = costCodeRecords.Where(Function(r) Not restricted OrElse allowed.Contains(r.Reference)).ToList()
            If includeNone Then costCodes.Insert(0, noCostCode)
            Return costCodes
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

        Public Overrides Function ToString() As String
            Return If(Reference = String.Empty, String.Empty, Reference & " - " & NAME)
        End Function

        ''' <summary>The cost code's code, as user rights restrict by it.</summary>
        Public Overrides Function toCode() As String
            Return Reference
        End Function

    End Class

End Module
