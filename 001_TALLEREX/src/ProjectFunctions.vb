Imports TALLEREX.Constants

''' <summary>
''' The projects and their statuses.
''' </summary>
Public Module ProjectFunctions

    ''' <summary>A project.</summary>
    Public Class Project
        Inherits SageDataObject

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

    End Class

    ''' <summary>A project status.</summary>
    Public Class ProjectStatus
        Inherits SageDataObject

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

End Module
