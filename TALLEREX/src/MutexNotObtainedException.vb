''' <summary>
''' The process mutex could not be taken in time.
''' </summary>
Public Class MutexNotObtainedException
    Inherits AdvantageCommonCode.RecoverableException

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

End Class
