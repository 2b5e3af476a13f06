''' <summary>
''' The company's accounts version does not allow the change.
''' </summary>
Public Class VersionNotSupportedException
    Inherits AdvantageCommonCode.RecoverableException

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

End Class
