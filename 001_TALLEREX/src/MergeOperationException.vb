''' <summary>
''' A merge was refused because other work on the accounts data is under way.
''' </summary>
Public Class MergeOperationException
    Inherits AdvantageCommonCode.RecoverableException

    Public Sub New()
        MyBase.New()
    End Sub

End Class
