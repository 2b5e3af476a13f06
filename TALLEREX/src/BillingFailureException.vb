''' <summary>
''' Sealed exception that only forwards its message to the standard Exception constructor.
''' </summary>
Public NotInheritable Class BillingFailureException
  Inherits Exception

  Public Sub New(message As String)
    MyBase.New(message)
  End Sub

End Class
