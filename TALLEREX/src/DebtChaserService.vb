' Fetches debt-chaser reminder patterns and email templates from the server into shared lists.
' Each loader sends a request with a fixed command string and replaces its shared list only when
' the response reports success. Otherwise it throws a RecoverableException with the server's error
' message appended, and the previously loaded list is left unchanged.
Imports TALLEREX.CreditControllerFunctions

Module DebtChaserService

#Region "CRM"


    ''' <summary>
    ''' On success the shared reminder pattern list is replaced by the server's list rather than
    ''' merged with it.
    ''' </summary>
    Friend Sub LoadReminderPatterns()
        Dim reminderPatternRequest = New DebtChaserRequestMessage
        reminderPatternRequest.command = "DC_LIST_REMINDER_PATTERNS"
        Dim reminderPatternResponse As CreditControllerMessage = New AdvantageCommonCode.ServerCommunication.ServerMessage(Of CreditControllerMessage)(reminderPatternRequest).sendWithErrorHandler(True)

        If reminderPatternResponse.operationSucceeded Then
            ReminderPattern.reminderPatternList = reminderPatternResponse.dcReminderPatterns
        Else
            Throw New AdvantageCommonCode.RecoverableException("Unable to retrieve Debt Chaser Message Templates from server." & vbCrLf & reminderPatternResponse.errorMessage)
        End If
    End Sub

    ''' <summary>
    ''' On success the shared email template list is replaced as a whole. A failure leaves any
    ''' earlier list in place and throws.
    ''' </summary>
    Friend Sub LoadEmailTemplates()
        Dim debtChaserMessageTemplatesRequest = New DebtChaserRequestMessage
        debtChaserMessageTemplatesRequest.command = "DC_LIST_EMAIL_TEMPLATES"
        Dim debtChaserMessageTemplatesResponse As CreditControllerMessage = New AdvantageCommonCode.ServerCommunication.ServerMessage(Of CreditControllerMessage)(debtChaserMessageTemplatesRequest).sendWithErrorHandler(True)

        If debtChaserMessageTemplatesResponse.operationSucceeded Then
            DcEmailTemplate.emailTemplateList = debtChaserMessageTemplatesResponse.dcEmailTemplates
        Else
            Throw New AdvantageCommonCode.RecoverableException("Unable to retrieve Debt Chaser Message Templates from server." & vbCrLf & debtChaserMessageTemplatesResponse.errorMessage)
        End If
    End Sub

#End Region

End Module
