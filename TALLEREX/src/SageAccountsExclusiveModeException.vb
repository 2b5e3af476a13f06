''' <summary>
''' The accounts data is held exclusively by another user or process.
''' </summary>
Public Class SageAccountsExclusiveModeException
    Inherits AdvantageCommonCode.RecoverableException

    Public Sub New()
        MyBase.New()
    End Sub

End Class
