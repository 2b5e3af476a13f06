' Stand-in for the maker's database search classes (not served). No such database exists on this
' machine, so a search over one finds no locations.
Imports AdvantageCommonCode

Namespace AdvantageCommonCodeCSharp

    Public Class AccessDatabase
        Public ReadOnly Property Access As SecureDatabaseAccess
        Public Sub New(access As SecureDatabaseAccess)
            Me.Access = access
        End Sub
    End Class

    Public MustInherit Class DatabaseSearch
        Public ReadOnly Property matchedLocations As New List(Of String)
    End Class

    Public Class ValueSearch
        Inherits DatabaseSearch
        Public Sub New(access As SecureDatabaseAccess, value As Object, table As String, field As String)
        End Sub
    End Class

    Public Class PartialMatchFieldSearch
        Inherits DatabaseSearch
        Public Sub New(access As SecureDatabaseAccess, value As String, table As String, field As String)
        End Sub
    End Class

End Namespace
