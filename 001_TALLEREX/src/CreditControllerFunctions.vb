''' <summary>
''' The customers under credit control.
''' </summary>
Public Module CreditControllerFunctions

    ''' <summary>A customer under credit control.</summary>
    Public Class CcCustomer

        Private Shared ccCustomers As New List(Of CcCustomer)

        ''' <summary>Keeps the list the server handed over in place of the one held.</summary>
        Friend Shared Sub setCcCustomers(ByVal list As List(Of CcCustomer), ByVal withOutstandingInvoices As Boolean, ByVal withNoOutstandingInvoices As Boolean)
            ccCustomers = If(list, New List(Of CcCustomer))
        End Sub

    End Class

End Module
