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

        ' ---- The credit-control panel's record of the customer ----
        Public accountRef As String = String.Empty
        Public agencyCode As String = String.Empty
        Public reminderPatternId As Integer
        Public sendReminders As Boolean
        Public sendStatements As Boolean
        ''' <summary>The first split numbers of the transactions held back from reminders.</summary>
        Public heldTransactions As New List(Of Integer)
        Public customerContacts As New List(Of CcContact)

        Friend Function hasAnyValidEmailAddress() As Boolean
            Return If(customerContacts, New List(Of CcContact)).Any(Function(c) c.emailAddress.Contains("@"))
        End Function

        ''' <summary>How a contact is used, in words.</summary>
        Friend Function actionToString(action As Integer) As String
            Select Case action
                Case 1 : Return "reminder recipient"
                Case 2 : Return "statement recipient"
                Case 3 : Return "reminder and statement recipient"
                Case Else : Return "copy recipient"
            End Select
        End Function

    End Class

    ''' <summary>A contact of a customer under credit control and what they are sent.</summary>
    Public Class CcContact
        Public contactName As String = String.Empty
        Public emailAddress As String = String.Empty
        Public contactAction As Integer
    End Class

    ''' <summary>A debt-collection agency a customer can be passed to.</summary>
    Public Class CcAgency
        Public code As String = String.Empty
        Public name As String = String.Empty
    End Class

    ''' <summary>A customer and one of their transactions, as a menu item's tag.</summary>
    Public Class CcCustomerAndTransaction
        Public theCcCustomer As CcCustomer
        Public tran As HeaderData
    End Class

    ''' <summary>A pattern of reminders, counted from each transaction's date or due date.</summary>
    Public Class ReminderPattern
        Public id As Integer
        Public name As String = String.Empty
        Public baseOn As String = String.Empty

        ''' <summary>The patterns the server handed over.</summary>
        Friend Shared reminderPatternList As New List(Of ReminderPattern)

        ''' <summary>The pattern of that id; none raises RecoverableException when asked to.</summary>
        Friend Shared Function getReminderPatternById(id As Integer, throwIfMissing As Boolean) As ReminderPattern
            Dim found = If(reminderPatternList, New List(Of ReminderPattern)).FirstOrDefault(Function(p) p.id = id)
            If found Is Nothing AndAlso throwIfMissing Then Throw New AdvantageCommonCode.RecoverableException("There is no reminder pattern " & id & ".")
            Return found
        End Function

        ''' <summary>The pattern of that name (not case-sensitive); none raises RecoverableException when asked to.</summary>
        Friend Shared Function getReminderPatternByName(name As String, throwIfMissing As Boolean) As ReminderPattern
            Dim found = If(reminderPatternList, New List(Of ReminderPattern)).FirstOrDefault(Function(p) String.Equals(p.name, name, StringComparison.OrdinalIgnoreCase))
            If found Is Nothing AndAlso throwIfMissing Then Throw New AdvantageCommonCode.RecoverableException("There is no reminder pattern " & name & ".")
            Return found
        End Function
    End Class

    ''' <summary>An e-mail the debt chaser sent about a customer's invoices.</summary>
    Public Class DcEmail
        Public emailDate As Date
        Public emailType As String = String.Empty
        Public theEmailTarget As EmailTarget
        Public toEmailAddresses As New List(Of String)
        Public ccEmailAddresses As New List(Of String)
        Public bccEmailAddresses As New List(Of String)
        Public relatedInvoices As New List(Of Integer)
        Public relatedInvoiceRefs As New List(Of String)

        Friend Function getEmailTypeAsString() As String
            Return emailType
        End Function
        Friend Function getRelatedInvoiceList() As String
            Return String.Join(", ", relatedInvoices)
        End Function
        Friend Function getRelatedInvoiceRefList() As String
            Return String.Join(", ", relatedInvoiceRefs)
        End Function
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
