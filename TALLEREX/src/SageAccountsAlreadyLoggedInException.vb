''' <summary>
''' The accounts user is already logged in elsewhere.
''' </summary>
Public Class SageAccountsAlreadyLoggedInException
    Inherits AdvantageCommonCode.RecoverableException

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

End Class
