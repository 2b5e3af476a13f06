' Lets the user browse customer or supplier accounts and their invoices, then open a chosen
' transaction in a separate program. ShowAccounts loads one kind of account into a modal list
' form. ShowInvoices decides from the account object's runtime type whether it is a customer or a
' supplier, gathers that account's invoices through CollectSplits, and shows them modally.
' OpenTransactionDocument starts the configured program with arguments naming the menu, the
' account and the transaction number. The wait cursor is shown while data loads and set back to
' the arrow before each dialog opens.
Imports System.Windows.Forms
Imports AdvantageCommonCode
Imports SageIconInstaller

Friend NotInheritable Class ShowHelpers
#Region "Subs and Functions"

    Friend Shared Sub ShowAccounts(ByVal accountType As TALLEREX.Constants.AuditAction)
        Dim accounts As IEnumerable(Of SageDataObject) = Nothing

        ' Get the accounts list.
        Cursor.Current = Cursors.WaitCursor

        ' Only customer and supplier invoice actions are handled; any other value throws before
        ' the cursor is set back and before any form is created.
        Select Case accountType
            Case TALLEREX.Constants.AuditAction.INVOICE_CUSTOMER
                accounts = CustomerFunctions.Customer.getCustomers(TALLEREX.Constants.AccountFilter.ALL, False, False, TALLEREX.Constants.OpenStatus.ALL, Nothing)

            Case TALLEREX.Constants.AuditAction.INVOICE_SUPPLIER
                accounts = SupplierFunctions.SupplierCode.getSupplierCodes(TALLEREX.Constants.AccountFilter.ALL, False, False, True, False, Nothing, Nothing)

            Case Else
                Throw New RecoverableException("Only configured for Sales and Purchases at the moment")

        End Select
        Cursor.Current = Cursors.Arrow

        ' Show the list of accounts.
        Dim listForm As New FrmListAccounts
        listForm.ShowAccounts(accounts)
        listForm.ShowDialog()
    End Sub

    Friend Shared Sub ShowInvoices(ByVal account As SageDataObject, ByVal accountRef As String)
        Cursor.Current = Cursors.WaitCursor
        Dim accountType As TALLEREX.Constants.AuditAction
        Dim transactionType As TransactionFunctions.TransactionTypes

        ' Get the account type.
        Select Case account.GetType
            ' The match is on the exact runtime type, so a type derived from these classes falls
            ' to Case Else.
            Case GetType(CustomerFunctions.Customer)
                accountType = TALLEREX.Constants.AuditAction.INVOICE_CUSTOMER
                transactionType = TransactionFunctions.TransactionTypes.sdoSI

            Case GetType(SupplierFunctions.SupplierCode)
                accountType = TALLEREX.Constants.AuditAction.INVOICE_SUPPLIER
                transactionType = TransactionFunctions.TransactionTypes.sdoPI

            Case Else
                Throw New FatalException(StringTable.Lookup(-1251568692))

        End Select

        ' Get the Invoices first
        Dim invoices As List(Of SplitData) = CollectSplits(transactionType, accountRef)
        Cursor.Current = Cursors.Arrow
        ' Show the list of invoices.
        Dim invoicesForm As New FrmListInvoices

        invoicesForm.showInvoices(accountType, accountRef, invoices)
        invoicesForm.ShowDialog()
    End Sub

    Friend Shared Function CollectSplits(ByVal transactionType As TransactionFunctions.TransactionTypes, _
                                    ByVal accountRef As String) As List(Of SplitData)

        Dim invoices As New List(Of SplitData)
        ' Every header for every account is loaded and then filtered in memory, so the cost grows
        ' with the whole transaction table, not with one account.
        Dim transactions As List(Of HeaderData) = HeaderData.getHeaders(TALLEREX.Constants.AccountFilter.ALL, False)

        For Each header As TALLEREX.HeaderData In transactions
            ' Add the invoices.
            If header.typeAsSdoInteger = transactionType AndAlso _
                   header.DELETED_FLAG <> 1 Then
                ' A Nothing accountRef matches every account, so the caller can collect invoices
                ' across all accounts of that type.
                If (accountRef Is Nothing) OrElse (header.ACCOUNT_REF = accountRef) Then
                    Dim splitList As New List(Of SplitData)
                    ' Only the header's first split is fetched, so each invoice adds one
                    ' SplitData; a header with three splits still yields one entry.
                    splitList.Add(TALLEREX.SplitData.getSplitDataByRecordNumber(header.FIRST_SPLIT, False))
                    invoices.AddRange(splitList)
                End If
            End If
        Next header

        Return invoices

    End Function

    Friend Shared Sub OpenTransactionDocument(ByVal actionType As TALLEREX.Constants.AuditAction, _
        ByVal accountRef As String, ByVal posting As SplitData)
        Dim formName As String = Nothing
        Dim menuType As String = Nothing

        Select Case actionType
            Case TALLEREX.Constants.AuditAction.INVOICE_CUSTOMER
                menuType = StringTable.Lookup(-1251493170)

            Case TALLEREX.Constants.AuditAction.INVOICE_SUPPLIER
                menuType = StringTable.Lookup(-1251514598)

            Case Else
                Throw New RecoverableException("No action active to handle selection of accounts")

        End Select

        formName = AdvantageCommonCode.Settings.getValue("TransactionApplication")

        ' The arguments join the menu type, the account reference and the posting's transaction
        ' number, with separators from StringTable.
        Dim innerArgs As String = menuType & StringTable.Lookup(-1251568790) & accountRef & StringTable.Lookup(-1251568803) & CStr(posting.TRAN_NUMBER)
        Process.Start(formName, innerArgs)
    End Sub

#End Region

End Class
