''' <summary>
''' Recoverable exception pairing a friendly message, passed to the base, with separate Detail text,
''' which the empty constructor leaves Nothing.
''' </summary>
Public NotInheritable Class BillingException
  Inherits AdvantageCommonCode.RecoverableException

  Friend Detail As String

  Public Sub New()
  End Sub

  Public Sub New(ByVal friendlyMessage As String, detailText As String)
    MyBase.New(friendlyMessage)
    Me.Detail = detailText
  End Sub

End Class
