Partial Module OutstandingInvoiceJob

    Partial Private Class InvoiceSection

        ''' <summary>
        ''' BuildOverdueSection sets this to True once a customer has an invoice of the section's
        ''' age; SendStatementEmails ORs it across customers to decide whether the section gets its
        ''' fallback text.
        ''' </summary>
        Friend Function GetHasOverdues() As Boolean
            Return _hasOverdues
        End Function

        Friend Sub SetHasOverdues(ByVal value As Boolean)
            _hasOverdues = value
        End Sub

        Friend Function GetBody() As String
            Return _body
        End Function

        Friend Sub SetBody(ByVal value As String)
            _body = value
        End Sub

        ''' <summary>
        ''' BuildOverdueSection raises this by one at most, so a section reports 0 or 1 and one
        ''' customer adds up to 3 to the statement total.
        ''' </summary>
        Friend Function GetSentCount() As Integer
            Return _sentCount
        End Function

        Friend Sub SetSentCount(ByVal value As Integer)
            _sentCount = value
        End Sub

    End Class

    Partial Private Class MailContext

        Friend Function GetCustomer() As CustomerFunctions.Customer
            Return _customer
        End Function

        Friend Sub SetCustomer(ByVal value As CustomerFunctions.Customer)
            _customer = value
        End Sub

        Friend Function GetInvoices() As List(Of HeaderData)
            Return _invoices
        End Function

        Friend Sub SetInvoices(ByVal value As List(Of HeaderData))
            _invoices = value
        End Sub

        ''' <summary>
        ''' Carries the scheduled run date rather than the current time, so every section's day-age
        ''' filter measures from the same day.
        ''' </summary>
        Friend Function GetRunDate() As Date
            Return _runDate
        End Function

        Friend Sub SetRunDate(ByVal value As Date)
            _runDate = value
        End Sub

        Friend Function GetTestMode() As Boolean
            Return _testMode
        End Function

        Friend Sub SetTestMode(ByVal value As Boolean)
            _testMode = value
        End Sub

        ''' <summary>
        ''' In demo mode this already holds the licensed user's address when it is stored here.
        ''' </summary>
        Friend Function GetSenderAddress() As String
            Return _senderAddress
        End Function

        Friend Sub SetSenderAddress(ByVal value As String)
            _senderAddress = value
        End Sub

    End Class

    Partial Friend Class ScheduleState

        Friend Sub SetActive(ByVal value As Boolean)
            _active = value
        End Sub

        Friend Sub SetTime(ByVal value As Date)
            _time = value
        End Sub

    End Class

End Module
