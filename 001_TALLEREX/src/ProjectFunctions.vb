Imports TALLEREX.Constants

''' <summary>
''' The projects and their statuses.
''' </summary>
Public Module ProjectFunctions

    ''' <summary>A project.</summary>
    Public Class Project
        Inherits SageDataObject

        Public Reference As String = String.Empty
        Public NAME As String = String.Empty
        Public StatusPostings As Boolean
        Public ProjectID As Integer
        Public StartDate As Date
        Public Description As String = String.Empty
        Public CustomerReference As String = String.Empty
        Public OrderNumber As String = String.Empty
        Public StatusReference As String = String.Empty
        Public Memo As String = String.Empty

        ''' <summary>The project held with that id; none found throws.</summary>
        Friend Shared Function getProjectFromList(ByVal id As Integer, ByVal reload As Boolean) As Project
            Return projectRecords.First(Function(r) r.ProjectID = id)
        End Function

        Friend Function getMemo() As String
            Return Memo
        End Function

        ''' <summary>Writes the project's fields back to its accounts record.</summary>
        Friend Sub update()
            UpdateRecord(StringTable.Lookup(-1251480727))
        End Sub

        Private Shared projectRecords As New List(Of Project)

        ''' <summary>The projects, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getProjects(ByVal filter As AccountFilter, ByVal reload As Boolean, ByVal includeInactive As Boolean, ByVal includeRestricted As Boolean, ByVal restrictions As Object, ByVal excluded As List(Of String)) As List(Of Project)
            If reload OrElse projectRecords.Count = 0 Then projectRecords = ReadTable(Of Project)(StringTable.Lookup(-1251480727))
            Return projectRecords
        End Function

        ''' <summary>The Project records from record number start on.</summary>
        Friend Shared Function loadBatchFromSageFile(ByVal start As Integer) As SageDataBatch
            Return ReadBatch(Of Project)(StringTable.Lookup(-1251480727), start)
        End Function

        ''' <summary>Keeps the list the server handed over in place of the one held.</summary>
        Friend Shared Sub setProjects(ByVal list As List(Of Project))
            projectRecords = If(list, New List(Of Project))
        End Sub


        ''' <summary>Fills a grid column's choices with the records as they are shown.</summary>
        Friend Shared Sub populateColumnList(ByVal column As DataGridViewComboBoxColumn)
            column.Items.Clear()
            column.Items.AddRange(projectRecords.Select(Function(r) r.ToString()).ToArray())
        End Sub

        ''' <summary>The record shown as text, as a choice of a grid column.</summary>
        Friend Shared Function getProjectStringFromList(ByVal text As Object) As Project
            Return projectRecords.FirstOrDefault(Function(r) r.ToString() = CStr(text))
        End Function

        ''' <summary>The project of that reference; with none (no project), an empty project that takes postings.</summary>
        Friend Shared Function getProjectFromListByReference(ByVal reference As String) As Project
            Return If(projectRecords.FirstOrDefault(Function(r) r.Reference = reference), New Project With {.StatusPostings = True})
        End Function

        Public Overrides Function ToString() As String
            Return If(Reference = String.Empty, String.Empty, Reference & " - " & NAME)
        End Function

    End Class

    ''' <summary>A project status.</summary>
    Public Class ProjectStatus
        Inherits SageDataObject

        Public id As Integer
        Public Reference As String = String.Empty

        ''' <summary>The status held with that reference, or Nothing.</summary>
        Friend Shared Function getProjectStatusByReference(ByVal reference As String) As ProjectStatus
            Return projectStatusRecords.FirstOrDefault(Function(r) r.Reference = reference)
        End Function

        Private Shared projectStatusRecords As New List(Of ProjectStatus)

        ''' <summary>The project statuses, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getProjectStatuses(ByVal filter As AccountFilter, ByVal reload As Boolean) As List(Of ProjectStatus)
            If reload OrElse projectStatusRecords.Count = 0 Then projectStatusRecords = ReadTable(Of ProjectStatus)(StringTable.Lookup(-1251913252))
            Return projectStatusRecords
        End Function

        ''' <summary>Keeps the list the server handed over in place of the one held.</summary>
        Friend Shared Sub setProjectStatuses(ByVal list As List(Of ProjectStatus))
            projectStatusRecords = If(list, New List(Of ProjectStatus))
        End Sub

    End Class

    ''' <summary>A project's costs and revenue as the maker's server sums them.</summary>
    Public Class ProjectCostAnalysis
        Public projectId As Integer
        Public actualCosts As Decimal
        Public committedCosts As Decimal
        Public revenue As Decimal

        ''' <summary>The actual and committed costs raised by the uplift percentage (the pair's value);
        ''' the pair's key names the uplift and is not needed for the sum.</summary>
        Friend Function getUpliftedCost(ByVal uplift As KeyValuePair(Of String, Decimal)) As Decimal
            Return (actualCosts + committedCosts) * (1 + uplift.Value / 100)
        End Function
    End Class

End Module
