''' <summary>
''' A named value passed with a query.
''' </summary>
Public Class QueryParameter
End Class
