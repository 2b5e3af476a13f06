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


    ''' <summary>A data object of the accounts reached late-bound.</summary>
    Friend NotInheritable Class LateBoundObject
        Private instance As Object

        Friend Sub New(ByVal instance As Object)
            Me.instance = instance
        End Sub

        Friend Function GetInstance() As Object
            Return instance
        End Function

        Friend Sub Release()
            instance = Nothing
        End Sub
    End Class

    ''' <summary>The named data object of the open session (the keys select no record here).</summary>
    Friend Function CreateObject(ByVal objectName As String, ByVal keys As Dictionary(Of String, String), ByVal mode As TALLEREX.Constants.LookupMode) As LateBoundObject
        Return New LateBoundObject(SageAccountsSession.GetAccountsObject(False, False).CreateObject(objectName))
    End Function

    Friend Sub ReleaseObject(ByVal dataObject As LateBoundObject)
        dataObject.Release()
    End Sub

End Module
