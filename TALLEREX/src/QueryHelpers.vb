''' <summary>
''' Declares generic fetch helpers for one value or a list; as written, both return Nothing for any
''' arguments.
''' </summary>
Friend NotInheritable Class QueryHelpers

    Friend Function FetchOne(Of T)(ByVal query As String, ByVal key As String) As T

        Return Nothing

    End Function

    Friend Function FetchList(Of T)(ByVal query As String, ByVal parameters As List(Of QueryParameter), ByVal tableName As String, ByVal keyField As String, ByVal orderBy As String) As List(Of T)

        Return Nothing

    End Function

End Class
