''' <summary>
''' Exception that the code-list workflow catches ahead of other exceptions, to report a failed
''' update with its own message.
''' </summary>
Public NotInheritable Class ActionFailedException
    Inherits System.Exception
    Public Sub New(
        ByVal message As String
    )
        MyBase.New(message)
    End Sub
End Class
