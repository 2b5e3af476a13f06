Imports TALLEREX.Constants

''' <summary>
''' The departments of the accounts.
''' </summary>
Public Module DepartmentFunctions

    ''' <summary>A department.</summary>
    Public Class DepartmentCode
        Inherits SageDataObject

        ''' <summary>Drops the held departments, so the next request reads them again.</summary>
        Friend Shared Sub resetList()
            departmentCodeRecords = New List(Of DepartmentCode)
        End Sub

        Public DEPT_REF As Integer
        Public NAME As String = String.Empty

        Public DEPT_REF_AS_INTEGER As Integer

        Private Shared departmentCodeRecords As New List(Of DepartmentCode)

        ''' <summary>The departments, read from the accounts when none are held or a reload is asked for.</summary>
        ''' <summary>Every department code held.</summary>
        Friend Shared Function getDepartmentCodes() As List(Of DepartmentCode)
            Return getDepartmentCodes(AccountFilter.None, False, True, True, Nothing)
        End Function

        Friend Shared Function getDepartmentCodes(ByVal filter As AccountFilter, ByVal reload As Boolean, ByVal includeInactive As Boolean, ByVal includeRestricted As Boolean, ByVal excluded As List(Of String)) As List(Of DepartmentCode)
            If reload OrElse departmentCodeRecords.Count = 0 Then departmentCodeRecords = ReadTable(Of DepartmentCode)(StringTable.Lookup(-1251480667))
            Return departmentCodeRecords
        End Function

        ''' <summary>Keeps the list the server handed over in place of the one held.</summary>
        Friend Shared Sub setDepartmentCodes(ByVal list As List(Of DepartmentCode))
            departmentCodeRecords = If(list, New List(Of DepartmentCode))
        End Sub


        ''' <summary>Fills a grid column's choices with the records as they are shown.</summary>
        Friend Shared Sub populateColumnList(ByVal column As DataGridViewComboBoxColumn)
            column.Items.Clear()
            column.Items.AddRange(departmentCodeRecords.Select(Function(r) r.ToString()).ToArray())
        End Sub

        ''' <summary>The record shown as text, as a choice of a grid column.</summary>
        Friend Shared Function getDepartmentStringFromList(ByVal text As Object) As DepartmentCode
            Return departmentCodeRecords.FirstOrDefault(Function(r) r.ToString() = CStr(text))
        End Function

        Friend Shared Function getDepartmentFromList(ByVal reference As String) As DepartmentCode
            Return departmentCodeRecords.FirstOrDefault(Function(r) CStr(r.DEPT_REF) = reference)
        End Function

        Public Overrides Function ToString() As String
            Return DEPT_REF & " - " & NAME
        End Function

        ' The code edit and merge: the reference typed for the department (its own until
        ' changed), and its grid row.
        Private newRef As String
        Friend codeGridRowNumber As Integer = -1

        Friend Property new_DEPT_REF As String
            Get
                Return If(newRef, CStr(DEPT_REF))
            End Get
            Set(ByVal value As String)
                newRef = value
            End Set
        End Property

    End Class

End Module
