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

    ''' <summary>Whom a document is e-mailed to.</summary>
    Public Enum EmailTarget
        CUSTOMER
        INTERNAL
        SUPPLIER
    End Enum

    ''' <summary>A debt-chaser e-mail template.</summary>
    Public Class DcEmailTemplate
        Public id As Integer
        Public name As String = String.Empty
        Public html As String = String.Empty

        ''' <summary>The templates the server handed over.</summary>
        Friend Shared emailTemplateList As New List(Of DcEmailTemplate)

        ''' <summary>The template of that name (not case-sensitive), or Nothing.</summary>
        Friend Shared Function getCustomerReminderEmailTemplateByName(templateName As String) As DcEmailTemplate
            Return If(emailTemplateList, New List(Of DcEmailTemplate)).FirstOrDefault(Function(t) String.Equals(t.name, templateName, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class
End Module
