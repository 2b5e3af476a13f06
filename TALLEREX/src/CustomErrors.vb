''' <summary>
''' Holds an empty marker class and an exception type that carries only a message.
''' </summary>
Public Module CustomErrors

    Friend NotInheritable Class AccountsLists
    End Class

    Friend NotInheritable Class AppException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

End Module
