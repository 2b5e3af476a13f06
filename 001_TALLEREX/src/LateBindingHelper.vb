''' <summary>
''' Runs the program's late-bound work on the accounts package's data objects. While such work is
''' under way the helper is busy, and merges wait for it.
''' </summary>
Friend Module LateBindingHelper

    Private busy As Boolean = False

    Friend Function IsBusy() As Boolean
        Return busy
    End Function

    ''' <summary>How the named data object's records are reached: the accounts' data objects move to a record by its number.</summary>
    Friend Function GetDataObjectDefinition(ByVal definitionName As String, ByVal dataObject As Object) As FieldDescriptor2
        Return New FieldDescriptor2(FieldKind.Record)
    End Function

End Module
