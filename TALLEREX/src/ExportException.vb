''' <summary>
''' Exception that carries only a message, passed to System.Exception.
''' </summary>
Public NotInheritable Class ExportException
    Inherits System.Exception

    Public Sub New(ByVal message As String)
        MyBase.New(message)

    End Sub

End Class
