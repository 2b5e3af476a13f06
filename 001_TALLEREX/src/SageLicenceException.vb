''' <summary>
''' The accounts package's data objects are not licensed for this use.
''' </summary>
Public Class SageLicenceException
    Inherits AdvantageCommonCode.RecoverableException

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

End Class
