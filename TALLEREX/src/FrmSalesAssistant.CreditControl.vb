' Shows one credit-control customer at a time: its details and contacts, its transactions grid and
' its email-history grid, and handles the clicks that hold or release transactions, switch
' reminders and statements on or off, and open the contact, pattern, agency, email and settings
' editors. ShowCustomerDetails keeps the credit-control customer in GetLabel12.Tag, and
' LoadTransactionRows keeps it in OrdersGrid.Tag; the handlers read it back from those tags.
' Handlers that change the customer save it with DataService.saveCcCustomer and then call
' GetSelectedCustomer. The _updatingControls flag is raised while code sets control values, so the
' checkbox handlers ignore those changes.
Imports AdvantageCommonCode
Imports AdvantageCommonCode.Licencing


Partial Class FrmSalesAssistant
    Inherits AdvantageControls.FrmAdvantageBaseForm

    'flag used by event handlers to ignore events raised while the controls are being set
    Private _updatingControls As Boolean

    ''' <summary>
    ''' The contact links and labels added to DetailsPanel by the last ShowCustomerDetails call,
    ''' kept so the next call can take them off the panel; Nothing until the first call.
    ''' </summary>
    Private _dynamicControls As List(Of Control)
    ''' <summary>
    ''' The most recent transaction context menu, kept so ShowTransactionMenu can dispose it when it
    ''' builds the next one; at most one is held.
    ''' </summary>
    Private _transactionMenu As ContextMenuStrip


    ''' <summary>
    ''' Fills the details area from the customer and its credit-control record. When
    ''' cc.reminderPatternId is 0, a pattern id looked up by name is written into cc before display,
    ''' and cc is then stored in GetLabel12.Tag for the handlers.
    ''' </summary>
    Private Sub ShowCustomerDetails(ByRef customer As CustomerFunctions.Customer, ByVal cc As CreditControllerFunctions.CcCustomer)


        ' Raised before any checkbox is set, so the change handlers return early instead of saving
        ' values this method only copies in.
        _updatingControls = True


        Dim i As Integer

        Dim labelToolTip As Windows.Forms.LinkLabel
        Dim labelAction As Windows.Forms.Label


        'acct ref and cust name        
        Dim custDetailStr As String = customer.ACCOUNT_REF & StringLookup.Lookup(-1251479249) & customer.NAME
        ' The phone part is added only when a number exists, so a blank number leaves just the
        ' reference and name.
        If customer.TELEPHONE <> String.Empty Then
            custDetailStr &= StringLookup.Lookup(-1251533523) & customer.TELEPHONE & StringLookup.Lookup(-1251489823)
        End If

        GetLabel12.Text = custDetailStr


        '--------------------------------------------------------   agency / reminder pattern        

        'link to agency or reminder pattern
        Dim agencyOrReminderPatternName As String = Nothing
        ' A non-empty agencyCode means the link shows the agency code and the name, print and
        ' GetLinkLabel13 controls are hidden; otherwise the link shows the reminder pattern name.
        If cc.agencyCode <> String.Empty Then
            DateLabel.Text = "Agency:"
            agencyOrReminderPatternName = cc.agencyCode
            HelpLink.Enabled = True
            NameLabel.Visible = False
            GetLinkLabel13.Visible = False
            PrintLink.Visible = False
        Else
            DateLabel.Text = "Reminder pattern:"
            ' An id of 0 is treated as no pattern set; the id of a pattern found by name is stored
            ' on cc in its place.
            If cc.reminderPatternId = 0 Then
                cc.reminderPatternId = CreditControllerFunctions.ReminderPattern.getReminderPatternByName(StringLookup.Lookup(-1251504761), True).id
            End If

            ' A failed lookup by id falls to the catch, which shows a fixed text; HelpLink.Enabled
            ' is not set on that path.
            Try
                agencyOrReminderPatternName = CreditControllerFunctions.ReminderPattern.getReminderPatternById(cc.reminderPatternId, True).name
                HelpLink.Enabled = True
            Catch 'no rem pattern
                agencyOrReminderPatternName = "No reminder pattern"
            End Try

            NameLabel.Visible = True
            GetLinkLabel13.Visible = True
        End If
        HelpLink.Text = agencyOrReminderPatternName


        ' These assignments run while _updatingControls is True, so they do not trigger a save.
        ApprovedCheckBox.Checked = cc.sendReminders ' send reminders
        ApprovedCheckBox.Enabled = True

        ActiveCheckBox.Checked = cc.sendStatements ' send statements
        ActiveCheckBox.Enabled = True

        CancelButton.Enabled = True

        GetLinkLabel13.Enabled = True


        '--------------------------------------------------------   customer emails

        If Not _dynamicControls Is Nothing Then
            ' Without this removal the previous customer's contacts would stay on the panel under
            ' the new ones.
            For Each removeControl In _dynamicControls
                DetailsPanel.Controls.Remove(removeControl)
            Next
        End If

        'add a link and label for each contact
        Me._dynamicControls = New List(Of Windows.Forms.Control)


        'add new items if cc customer (rather than cc agency)
        If cc.agencyCode = String.Empty AndAlso Not cc.customerContacts Is Nothing Then
            ' Each contact takes a row 26 pixels below the last, starting at y = 91; the contact
            ' at index 2 sits at 91 + 2 * 26 = 143.
            For i = 0 To cc.customerContacts.Count - 1

                labelToolTip = New Windows.Forms.LinkLabel

                labelToolTip.AutoSize = True
                labelToolTip.Location = New System.Drawing.Point(140, 91 + (i * 26))


                ' Builds "name <address>", or "name <no email>" when the address is empty, then
                ' reads from that string the property whose name comes from the lookup, through
                ' late binding.
                Dim toolTipText As String = CStr(CallByName(cc.customerContacts(i).contactName & " <" & IIf(cc.customerContacts(i).emailAddress = String.Empty, "no email", cc.customerContacts(i).emailAddress) & ">", StringLookup.Lookup(-1251623025), CallType.Get))
                labelToolTip.Text = toolTipText
                labelToolTip.Font = New Font(labelToolTip.Font.FontFamily.Name, 10.5)

                ' OpenContactLink reads this index back with CInt and passes it to
                ' DataService.editCcCustomer.
                labelToolTip.Tag = i ' store the index of the customer contact
                DetailsPanel.Controls.Add(labelToolTip)
                Me._dynamicControls.Add(labelToolTip)

                labelAction = New Windows.Forms.Label
                labelAction.AutoSize = True
                ' The link is AutoSize and already has its text and font, so its Right edge puts
                ' this label just after it on the same row.
                labelAction.Location = New System.Drawing.Point(labelToolTip.Right, 91 + (i * 26))
                labelAction.Text = " (will be used as the " & cc.actionToString(cc.customerContacts(i).contactAction) & StringLookup.Lookup(-1251489823)
                labelAction.Font = New Font(labelAction.Font.FontFamily.Name, 10.5)
                labelAction.ForeColor = Drawing.Color.LightGray
                DetailsPanel.Controls.Add(labelAction)
                Me._dynamicControls.Add(labelAction)

                AddHandler labelToolTip.LinkClicked, AddressOf Me.OpenContactLink

            Next

        End If


        'store the cc customer on the customer details label
        GetLabel12.Tag = cc

        ' Cleared only after every control is set, so the handlers act on user changes again.
        _updatingControls = False

    End Sub


    ''' <summary>
    ''' Appends one row per transaction of the account to the sales-assistant form's OrdersGrid and
    ''' returns each row's FIRST_SPLIT in the order added. Existing rows are not cleared here.
    ''' </summary>
    Private Function LoadTransactionRows(ByRef customer As CustomerFunctions.Customer, ByVal ccDetail As CreditControllerFunctions.CcCustomer) As List(Of Integer)


        Dim addedFirstSplits As New List(Of Integer)

        Dim tran As HeaderData
        Dim row As Windows.Forms.DataGridViewRow
        Dim amountValue As String
        Dim balance As String


        Dim reminderPattern As CreditControllerFunctions.ReminderPattern = Nothing
        ' The pattern is fetched once, and its baseOn decides the base date shown for every row.
        reminderPattern = CreditControllerFunctions.ReminderPattern.getReminderPatternById(ccDetail.reminderPatternId, True)


        'get the transactions
        Dim functionReturnValue As List(Of HeaderData) = DataService.getTransactionsForAccount(customer.ACCOUNT_REF)


        GridHelper.StyleGrid(DataService.salesAssistantForm.OrdersGrid, False)


        'add each transaction to the transactions grid
        For Each tran In functionReturnValue


            row = New Windows.Forms.DataGridViewRow

            Dim baseDate As Date = DataService.getBaseDateForTransaction(tran, reminderPattern.baseOn)


            ' The amount is foreign net plus foreign tax with two decimals: net 100 and tax 20
            ' give "120.00" after the symbol and separator.
            amountValue = CurrencyFunctions.Currency.getCurrencyById(customer.CURRENCY).SYMBOL & StringLookup.Lookup(-1251479249) & Format(tran.FOREIGN_NET_AMOUNT + tran.FOREIGN_TAX_AMOUNT, "#0.00")
            balance = CurrencyFunctions.Currency.getCurrencyById(customer.CURRENCY).SYMBOL & StringLookup.Lookup(-1251479249) & Format(tran.outstandingAmountForeign, "#0.00")

            ' Credit types get a minus sign before the whole string, currency symbol included, and
            ' a green background.
            If SplitData.creditTransactionTypes.Contains(CType(tran.typeAsSdoInteger, TransactionFunctions.TransactionTypes)) Then
                balance = "-" & balance
                row.DefaultCellStyle.BackColor = Drawing.Color.LightGreen
            End If


            ' Cell order must match the grid's columns: first split, date, reference, details,
            ' amount, balance, base date.
            row.Cells.Add(GridHelper.CreateTextCell(tran.FIRST_SPLIT))
            row.Cells.Add(GridHelper.CreateTextCell(tran.DATE.ToString(StringLookup.Lookup(-1251574787))))
            row.Cells.Add(GridHelper.CreateTextCell(tran.INV_REF))
            row.Cells.Add(GridHelper.CreateTextCell(tran.DETAILS))
            row.Cells.Add(GridHelper.CreateTextCell(amountValue))
            row.Cells.Add(GridHelper.CreateTextCell(balance))
            row.Cells.Add(GridHelper.CreateTextCell(baseDate.ToString(StringLookup.Lookup(-1251574787))))

            ' Checked after the credit colour, so a held credit shows red, not green.
            If ccDetail.heldTransactions.Contains(tran.FIRST_SPLIT) Then
                row.DefaultCellStyle.BackColor = Drawing.Color.Red
            End If

            ' ShowTransactionMenuOnClick reads the HeaderData back from this tag.
            row.Tag = tran

            DataService.salesAssistantForm.OrdersGrid.Rows.Add(row)

            addedFirstSplits.Add(tran.FIRST_SPLIT)

        Next

        ' The right-click menu reads the held-transaction list from this tag.
        DataService.salesAssistantForm.OrdersGrid.Tag = ccDetail
        DataService.salesAssistantForm.OrdersGrid.Cursor = Windows.Forms.Cursors.Arrow

        Return addedFirstSplits

    End Function


    ''' <summary>
    ''' On a right click, moves the current cell and selection to the clicked cell so the menu
    ''' applies to the row under the pointer; header clicks give index -1 and are ignored.
    ''' </summary>
    Private Sub SelectTransactionRowOnRightClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)


        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then

            If e.Button = Windows.Forms.MouseButtons.Right Then
                OrdersGrid.CurrentCell = OrdersGrid.Rows(e.RowIndex).Cells(e.ColumnIndex)
                OrdersGrid.Rows(e.RowIndex).Selected = True
            End If


        End If

    End Sub


    ''' <summary>
    ''' Chooses at most one option: release for a held transaction, otherwise hold for type 1; other
    ''' transactions get no menu. The held check comes first, so a held transaction is never offered
    ''' hold.
    ''' </summary>
    Private Sub ShowTransactionMenuOnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then

            If e.Button = Windows.Forms.MouseButtons.Right Then

                Dim ccCustomer As CreditControllerFunctions.CcCustomer = CType(OrdersGrid.Tag, CreditControllerFunctions.CcCustomer)
                Dim tran As HeaderData = CType(OrdersGrid.Rows(e.RowIndex).Tag, HeaderData)

                Dim show As Boolean = False
                Dim contextMenuOptions As New List(Of String)()

                If ccCustomer.heldTransactions.Contains(tran.FIRST_SPLIT) Then
                    contextMenuOptions.Add(StringLookup.Lookup(-1251670558))
                    show = True
                ElseIf tran.typeAsSdoInteger = 1 Then
                    contextMenuOptions.Add(StringLookup.Lookup(-1251670564))
                    show = True
                End If


                If show = True Then
                    ' Control.MousePosition is in screen coordinates; the menu opens 20 pixels
                    ' above the pointer.
                    ShowTransactionMenu(ccCustomer, tran, New Drawing.Point(Control.MousePosition.X, Control.MousePosition.Y - 20), contextMenuOptions)
                End If

            End If
        End If

    End Sub


    ''' <summary>
    ''' Options are matched by the same looked-up strings ShowTransactionMenuOnClick adds, so both
    ''' must use the same lookup keys. Every item shares one context object carrying the customer
    ''' and transaction.
    ''' </summary>
    Private Sub ShowTransactionMenu(ByVal cc As CreditControllerFunctions.CcCustomer, ByVal tran As HeaderData, ByVal location As Drawing.Point, ByVal options As List(Of String))

        Dim context As New CreditControllerFunctions.CcCustomerAndTransaction
        context.theCcCustomer = cc
        context.tran = tran

        Dim menu As New ContextMenuStrip
        ' The previous menu is disposed before the new one replaces it in the field.
        If _transactionMenu IsNot Nothing Then _transactionMenu.Dispose()
        _transactionMenu = menu

        'remove from hold
        If options.Contains(StringLookup.Lookup(-1251670558)) Then

            Dim remove As New ToolStripMenuItem
            ' Item text is a looked-up prefix followed by the transaction's first split number.
            remove.Text = StringLookup.Lookup(-1251670580) & tran.FIRST_SPLIT
            remove.Tag = context
            AddHandler remove.Click, AddressOf ReleaseTransactionHold
            menu.Items.Add(remove)

        End If

        'hold
        If options.Contains(StringLookup.Lookup(-1251670564)) Then

            Dim hold As New ToolStripMenuItem
            hold.Text = StringLookup.Lookup(-1251670619) & tran.FIRST_SPLIT
            hold.Tag = context
            AddHandler hold.Click, AddressOf HoldTransaction
            menu.Items.Add(hold)

        End If


        'show menu
        menu.Show(location)

    End Sub


    'remove from hold menu item handler
    Private Sub ReleaseTransactionHold(ByVal sender As Object, ByVal e As EventArgs)

        ' sender is the clicked menu item; its Tag is read through late binding.
        Dim context As CreditControllerFunctions.CcCustomerAndTransaction = CType(sender.Tag, CreditControllerFunctions.CcCustomerAndTransaction)
        Dim ccCustomer As CreditControllerFunctions.CcCustomer = context.theCcCustomer
        Dim tran As HeaderData = context.tran

        ' The Contains check skips a missing entry; the customer is saved and reloaded either way.
        If ccCustomer.heldTransactions.Contains(tran.FIRST_SPLIT) Then
            ccCustomer.heldTransactions.Remove(tran.FIRST_SPLIT)
        End If

        DataService.saveCcCustomer(ccCustomer)

        GetSelectedCustomer()

    End Sub


    'hold menu item handler
    Private Sub HoldTransaction(ByVal sender As Object, ByVal e As EventArgs)

        ' Adds the first split to the held list only if absent, so repeated holds leave one entry.
        Dim context As CreditControllerFunctions.CcCustomerAndTransaction = CType(sender.Tag, CreditControllerFunctions.CcCustomerAndTransaction)

        ' A RecoverableException from saving or reloading ends the handler without a message;
        ' other exception types are not caught here.
        Try

            Dim ccCustomer As CreditControllerFunctions.CcCustomer = context.theCcCustomer
            Dim tran As HeaderData = context.tran


            If Not ccCustomer.heldTransactions.Contains(tran.FIRST_SPLIT) Then
                ccCustomer.heldTransactions.Add(tran.FIRST_SPLIT)
            End If

            DataService.saveCcCustomer(ccCustomer)

            GetSelectedCustomer()

        Catch ex As RecoverableException

        End Try


    End Sub


    ''' <summary>
    ''' A setting chooses which invoice column or columns are visible, then one row per
    ''' credit-control email of the account is appended to the ItemsGrid.
    ''' </summary>
    Private Sub ShowEmailHistory(ByRef customer As CustomerFunctions.Customer, ByVal relatedInvoiceSplits As List(Of Integer))

        'show invoice numbers, references or both
        Dim lineFeedMethod As String = AdvantageCommonCode.Settings.getValue(StringLookup.Lookup(-1251670629))
        ' A setting value matching none of the three formats leaves both columns as they were.
        If lineFeedMethod = Settings.ShowInvoicesFormat.NUMBERS Then
            GetTextColumn66.Visible = True
            GetTextColumn67.Visible = False
        ElseIf lineFeedMethod = Settings.ShowInvoicesFormat.REFS Then
            GetTextColumn66.Visible = False
            GetTextColumn67.Visible = True
        ElseIf lineFeedMethod = Settings.ShowInvoicesFormat.BOTH Then
            GetTextColumn66.Visible = True
            GetTextColumn67.Visible = True
        End If


        'get the dc emails
        Dim ccEmails As List(Of CreditControllerFunctions.DcEmail) = DataService.getCcEmailsForAccount(customer.ACCOUNT_REF, DateTime.MinValue)

        GridHelper.StyleGrid(DataService.salesAssistantForm.ItemsGrid, False)


        Dim ccEmail As CreditControllerFunctions.DcEmail
        Dim row As Windows.Forms.DataGridViewRow
        Dim emailAddresses As System.Text.StringBuilder

        'add credit controller emails to the emails history grid
        For Each ccEmail In ccEmails

            row = New Windows.Forms.DataGridViewRow()

            emailAddresses = New Text.StringBuilder
            ' One flag spans the to, cc and bcc loops, so the separator falls between every pair
            ' of addresses but never before the first: to A and cc B give A, separator, cc prefix,
            ' B.
            Dim isFirstEmailLabelBool As Boolean = True
            For Each email In ccEmail.toEmailAddresses
                If isFirstEmailLabelBool Then
                    isFirstEmailLabelBool = False
                Else
                    emailAddresses.Append(StringLookup.Lookup(-1251475760))
                End If
                emailAddresses.Append(email)
            Next
            For Each email In ccEmail.ccEmailAddresses
                If isFirstEmailLabelBool Then
                    isFirstEmailLabelBool = False
                Else
                    emailAddresses.Append(StringLookup.Lookup(-1251475760))
                End If
                ' Cc and bcc addresses each carry a looked-up prefix; plain to addresses carry
                ' none.
                emailAddresses.Append(StringLookup.Lookup(-1251670688))
                emailAddresses.Append(email)
            Next
            For Each email In ccEmail.bccEmailAddresses
                If isFirstEmailLabelBool Then
                    isFirstEmailLabelBool = False
                Else
                    emailAddresses.Append(StringLookup.Lookup(-1251475760))
                End If
                emailAddresses.Append(StringLookup.Lookup(-1251670678))
                emailAddresses.Append(email)
            Next


            ' Cells must follow the column order: date, type, invoice numbers, invoice references,
            ' addresses.
            row.Cells.Add(GridHelper.CreateTextCell(ccEmail.emailDate.ToString(StringLookup.Lookup(-1251574787))))

            row.Cells.Add(GridHelper.CreateTextCell(ccEmail.getEmailTypeAsString))

            row.Cells.Add(GridHelper.CreateTextCell(ccEmail.getRelatedInvoiceList))

            row.Cells.Add(GridHelper.CreateTextCell(ccEmail.getRelatedInvoiceRefList))

            row.Cells.Add(GridHelper.CreateTextCell(emailAddresses.ToString))


            ' Emails with the INTERNAL target are shown red.
            If ccEmail.theEmailTarget = CreditControllerFunctions.EmailTarget.INTERNAL Then
                row.DefaultCellStyle.BackColor = Drawing.Color.Red
            End If

            row.Tag = ccEmail

            DataService.salesAssistantForm.ItemsGrid.Rows.Add(row)

        Next

    End Sub


    'handle mouse double click on cc email history row
    Private Sub OpenEmailDetails(ByVal sender As Object, ByVal e As Windows.Forms.DataGridViewCellMouseEventArgs)

        ' Opens the editor for the email that ShowEmailHistory stored in the row's Tag; header
        ' cells are ignored.
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            Dim ccemail As CreditControllerFunctions.DcEmail = CType(ItemsGrid.Rows(e.RowIndex).Tag, CreditControllerFunctions.DcEmail)
            DataService.editCcEmail(ccemail)
        End If

    End Sub


    'handle mouse double click on the customers due list, which contains each customer's current earliest due invoice
    Private Sub OpenCustomerFromGrid(ByVal sender As Object, ByVal e As Windows.Forms.DataGridViewCellMouseEventArgs)

        ' Column 0 of the due list holds the account reference and column 1 the account name.
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            Dim accountRef As String = CStr(DueListGrid.Rows(e.RowIndex).Cells(0).Value)

            Try
                Dim customer As CustomerFunctions.Customer = CustomerFunctions.Customer.findByAccountRef(accountRef)
                ' An inactive customer is thrown as a BillingFailureException, so it takes the
                ' same path as that exception from the lookup: a message, then removal from the
                ' stored due list and the grid.
                If customer.INACTIVE_FLAG = 1 Then Throw New BillingFailureException(StringLookup.Lookup(-1251670689))

                'select the customer in the combobox 
                CType(FilterDropdown, ComboBox).SelectedItem = customer

            Catch ex As BillingFailureException

                MessageBox.Show(StringLookup.Lookup(-1251670721), StringLookup.Lookup(-1251670807), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Dim invoiceAccountRefsAndAccountNames As List(Of KeyValuePair(Of String, String))
                invoiceAccountRefsAndAccountNames = DataService.getDueInvoiceAccountRefsAndAccountNames()
                ' List.Remove compares KeyValuePair structs by both key and value, so the stored
                ' entry is removed only if its reference and name both match the grid cells.
                Dim toRemove As New KeyValuePair(Of String, String)(accountRef, CStr(DueListGrid.Rows(e.RowIndex).Cells(1).Value))
                invoiceAccountRefsAndAccountNames.Remove(toRemove)

                DataService.setDueInvoiceAccountRefsAndAccountNames(invoiceAccountRefsAndAccountNames)

                ' The grid row is removed even when no stored entry matched.
                DueListGrid.Rows.RemoveAt(e.RowIndex)

            End Try


        End If

    End Sub


    ''' <summary>
    ''' Passes the link click straight to DataService.runRefresh.
    ''' </summary>
    Private Sub RunRefreshLink(ByVal Sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        DataService.runRefresh()
    End Sub


    ''' <summary>
    ''' Refits the grid's height each time rows are added.
    ''' </summary>
    Private Sub OnGridRowsAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs)
        Dim dgv As DataGridView = CType(sender, DataGridView)
        GridHelper.FitGridHeight(dgv, 0)
        sender = dgv
    End Sub


    ''' <summary>
    ''' Refits the grid's height each time rows are removed.
    ''' </summary>
    Private Sub OnGridRowsRemoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs)
        Dim dgv As DataGridView = CType(sender, DataGridView)
        GridHelper.FitGridHeight(dgv, 0)
        sender = dgv
    End Sub


    ''' <summary>
    ''' Moves to the next customer on the due list, then redraws the list.
    ''' </summary>
    Private Sub OnRefreshClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        DataService.selectNextCustomerOnDueList()
        RefreshDueList()
    End Sub


    ''' <summary>
    ''' Reloads the current customer, then redraws the due list.
    ''' </summary>
    Private Sub OnResetClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        GetSelectedCustomer()
        RefreshDueList()
    End Sub


    ''' <summary>
    ''' Turning reminders on is refused for a non-agency customer with no valid email address: a
    ''' message is shown and the box is unticked. Otherwise the flag is saved, the customer reloaded
    ''' and its due-list entry updated.
    ''' </summary>
    Private Sub SendRemindersChanged(ByVal sender As CheckBox, ByVal e As System.EventArgs)

        If _updatingControls = True Then Return

        Try


            Dim ccCustomer As CreditControllerFunctions.CcCustomer = CType(GetLabel12.Tag, CreditControllerFunctions.CcCustomer)
            If ccCustomer Is Nothing Then Return


            If sender.Checked AndAlso ccCustomer.agencyCode = String.Empty AndAlso ccCustomer.hasAnyValidEmailAddress() = False Then
                MessageBox.Show("This customer doesn't have any cc email addresses. If you want to send reminders or statements to them, you will need to add cc email addresses.", "No cc email addresses", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' The flag is raised around the untick so the change event it raises returns at
                ' once instead of saving False.
                Me._updatingControls = True
                sender.Checked = False
                Me._updatingControls = False
                Return
            End If

            ccCustomer.sendReminders = sender.Checked
            DataService.saveCcCustomer(ccCustomer)

            GetSelectedCustomer()

            ' Only the reminders handler updates the due-list entry; the statements handler does
            ' not.
            UpdateDueListEntry(ccCustomer)


        Catch ex As Exception

            ' Any failure is shown with its exception type and message instead of leaving the
            ' handler.
            MessageBox.Show(StringLookup.Lookup(-1251670991) & ex.GetType().ToString() & StringLookup.Lookup(-1251484354) & ex.Message, StringLookup.Lookup(-1251664916), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub


    ''' <summary>
    ''' Follows the same rule as SendRemindersChanged for statements, without updating the due list.
    ''' </summary>
    Private Sub SendStatementsChanged(ByVal sender As CheckBox, ByVal e As System.EventArgs)

        If _updatingControls = True Then Return

        Try

            Dim ccCustomer As CreditControllerFunctions.CcCustomer = CType(GetLabel12.Tag, CreditControllerFunctions.CcCustomer)
            If ccCustomer Is Nothing Then Return

            If sender.Checked AndAlso ccCustomer.agencyCode = String.Empty AndAlso ccCustomer.hasAnyValidEmailAddress() = False Then
                MessageBox.Show("This customer doesn't have any cc email addresses. If you want to send reminders or statements to them, you will need to add email addresses.", "No cc email addresses", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me._updatingControls = True
                sender.Checked = False
                Me._updatingControls = False
                Return
            End If

            ccCustomer.sendStatements = sender.Checked
            DataService.saveCcCustomer(ccCustomer)

            GetSelectedCustomer()


        Catch ex As Exception

            MessageBox.Show(StringLookup.Lookup(-1251670991) & ex.GetType().ToString() & StringLookup.Lookup(-1251484354) & ex.Message, StringLookup.Lookup(-1251664916), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub


    ''' <summary>
    ''' For an agency customer, opens the agency editor; otherwise opens the customer editor and
    ''' then resets the link to the customer's reminder pattern name.
    ''' </summary>
    Private Sub OpenReminderPatternLink(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

        Try

            Dim customer As CreditControllerFunctions.CcCustomer = CType(GetLabel12.Tag, CreditControllerFunctions.CcCustomer)
            If customer Is Nothing Then Return

            If customer.agencyCode <> String.Empty Then

                Dim agency As CreditControllerFunctions.CcAgency = Nothing
                Try
                    agency = DataService.getAgencyByAgencyCode(customer.agencyCode)
                Catch ex As Exception
                    ' A failed agency lookup is rethrown inside the outer Try with the agency code
                    ' in the message, so one of that Try's catch clauses below handles it.
                    Throw New FatalException(StringLookup.Lookup(-1251665083) & customer.agencyCode & StringLookup.Lookup(-1251665096))
                End Try
                DataService.editCcCustomerOrCcAgency(Nothing, agency, True)

            Else

                DataService.editCcCustomerOrCcAgency(customer, Nothing, False)

                ' The name is read again from customer.reminderPatternId after the editor returns.
                HelpLink.Text = CreditControllerFunctions.ReminderPattern.getReminderPatternById(customer.reminderPatternId, True).name

            End If


            ' Reloads the customer after either editor closes.
            GetSelectedCustomer()

        Catch ex As RecoverableException

        Catch ex As Exception

            MessageBox.Show(StringLookup.Lookup(-1251670991) & ex.GetType().ToString() & StringLookup.Lookup(-1251484354) & ex.Message, StringLookup.Lookup(-1251664916), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub


    'handle click on a customer contact link
    Private Sub OpenContactLink(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

        Try

            Dim customer As CreditControllerFunctions.CcCustomer = CType(GetLabel12.Tag, CreditControllerFunctions.CcCustomer)
            If customer Is Nothing Then Return

            ' The contact index stored in the link's Tag tells the editor which contact was
            ' clicked.
            DataService.editCcCustomer(customer, False, False, CInt(CType(sender, LinkLabel).Tag))
            GetSelectedCustomer()

        Catch ex As RecoverableException


        Catch ex As Exception
            MessageBox.Show(StringLookup.Lookup(-1251670991) & ex.GetType().ToString() & StringLookup.Lookup(-1251484354) & ex.Message, StringLookup.Lookup(-1251664916), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub


    Private Sub OpenAllInvoicesLink(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

        Try

            Dim customer As CreditControllerFunctions.CcCustomer = CType(GetLabel12.Tag, CreditControllerFunctions.CcCustomer)
            If customer Is Nothing Then Return

            ' Opens the customer editor with True as its third argument and 0 as the contact
            ' index.
            DataService.editCcCustomer(customer, False, True, 0)
            GetSelectedCustomer()

        Catch ex As RecoverableException


        Catch ex As Exception
            MessageBox.Show(StringLookup.Lookup(-1251670991) & ex.GetType().ToString() & StringLookup.Lookup(-1251484354) & ex.Message, StringLookup.Lookup(-1251664916), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub


    Private Sub OpenSettings(ByVal sender As Object, ByVal e As EventArgs)

        ' Opens the general settings section under the view-or-change-settings operation; the due
        ' list is redrawn once the call returns.
        AppEnvironment.CommonLibrary.showSettingsForm(Settings.SettingsSection.GENERAL, 0, Operation.getOperationById(Licencing.OperationId.VIEW_OR_CHANGE_SETTINGS))

        RefreshDueList()

    End Sub

End Class
