''' <summary>
''' Serializable data holder with no logic, pairing an integer id with one delivery line and its
''' invoiced quantity.
''' </summary>
<Serializable>
<System.Reflection.Obfuscation(ApplyToMembers:=True, Exclude:=True, Feature:="renaming", StripAfterObfuscation:=False)>
Public Class RelatedDelivery
    Public Property poId As Integer
    ''' <summary>
    ''' Unlike its neighbours this is a public field, so code that reads only properties will not
    ''' see it.
    ''' </summary>
    Public versionCounter As Integer
    Public Property deliveryNumber As Integer
    Public Property deliveryId As String
    Public Property deliveryLineNumber As Integer
    Public Property qtyInvoiced As Decimal
End Class
