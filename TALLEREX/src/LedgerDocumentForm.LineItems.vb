Imports TALLEREX.CostCodeFunctions
Imports TALLEREX.LedgerDocumentFunctions
Imports TALLEREX.CustomerFunctions
Imports TALLEREX.CurrencyFunctions
Imports TALLEREX.ProjectFunctions
Imports TALLEREX.TaxFunctions
Imports AdvantageCommonCode

Partial Public NotInheritable Class LedgerDocumentForm
    Inherits AdvantageControls.FrmAdvantageBaseForm

#Region "Variables"

#End Region

#Region "Form Events"

#Region "EventHandlers"
    ''' <summary>
    ''' Only a Yes answer resets the document. Totals are then recalculated so the footer matches
    ''' the emptied line list.
    ''' </summary>
    Private Sub AskChangeDeliveryAddress(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim res As DialogResult = MessageBox.Show("All data on this form will be wiped clean - are you sure?", "Clear Document", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If res = Windows.Forms.DialogResult.Yes Then
            ResetForNewDocument()
            RecalculateTotals()
        End If
    End Sub

    Private Sub OnRecallMemorisedOrderClick(sender As System.Object, e As System.EventArgs)
        Dim f As New FrmRecallMemorisedPO
        f.ShowDialog()
        f.Dispose()

    End Sub

    Private Sub OnMemoriseOrderClick(sender As System.Object, e As System.EventArgs)
        Dim f As New FrmMemorisePO
        f.ShowDialog()
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Picks the group the save is filed under. A purchase order awaiting authorisation keeps the
    ''' group it is waiting in. Other purchase orders use the current user's group, and every other
    ''' document type saves with group 0.
    ''' </summary>
    Private Sub RefreshAuthorisedGroup(sender As System.Object, e As System.EventArgs)
        Dim authorisationGroup As Integer = 0
        If _currentDocument.documentType = SageDocumentType.PURCHASE_ORDER Then
            If CurrentDocumentState.isAwaitingAuthorisation() Then
                authorisationGroup = DirectCast(_currentDocument, PurchaseOrderFunctions.PurchaseOrder).awaitingAuthorisationInGroup
            Else
                authorisationGroup = PurchaseOrderModule.GetUserRights().authorisationGroup
            End If
        End If
        SaveDocument(authorisationGroup)
    End Sub

    ''' <summary>
    ''' Cancelling the dialog changes nothing on the document.
    ''' </summary>
    Private Sub SelectDeliveryAddress(sender As System.Object, e As System.EventArgs)
        Dim addressForm As New FrmDeliveryAddresses
        If addressForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim address As AddressFunctions.SageAddress = addressForm.SelectedAddress()
            _currentDocument.DELIVERY_NAME = address.name
            _currentDocument.DEL_ADDRESS_1 = address.addressLine1
            _currentDocument.DEL_ADDRESS_2 = address.addressLine2
            _currentDocument.DEL_ADDRESS_3 = address.addressLine3
            _currentDocument.DEL_ADDRESS_4 = address.addressLine4
            _currentDocument.DEL_ADDRESS_5 = address.addressLine5
            _currentDocument.DEL_ADDRESS_CONTACT = address.contact
            _currentDocument.DEL_ADDRESS_TELEPHONE = address.telephone
            _currentDocument.DEL_ADDRESS_TELEPHONE2 = address.telephone2
            _currentDocument.DEL_ADDRESS_EMAIL = address.email
            ' Contact, telephones and email are stored on the document but have no box here. Only
            ' the name and the five address lines are displayed.
            CommentTextBox.Text = address.name
            DeliveryAddress1TextBox.Text = address.addressLine1
            DeliveryAddress2TextBox.Text = address.addressLine2
            DeliveryAddress3TextBox.Text = address.addressLine3
            DeliveryAddress4TextBox.Text = address.addressLine4
            DeliveryAddress5TextBox.Text = address.addressLine5
        End If
        addressForm.Dispose()
    End Sub

#Region "GridViewFunctions"
    ''' <summary>
    ''' Rows hold no data of their own. After any add the grid is resized to fit and totals are
    ''' recomputed from lineItems.
    ''' </summary>
    Private Sub OnLineItemRowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs)
        GridHelper.FitGridHeight(LineItemsGrid, 0)
        RecalculateTotals()
    End Sub

    ''' <summary>
    ''' Runs before the grid removes a row, and only for purchase orders with program access. A line
    ''' with any quantity delivered cannot be deleted. Otherwise its ITEM_NUMBER is recorded in
    ''' lineItemsDeleted, which is created on first use. Other document types are neither checked
    ''' nor recorded.
    ''' </summary>
    Private Sub OnLineItemRowDeleting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs)
        If _currentDocument.documentType = SageDocumentType.PURCHASE_ORDER AndAlso CurrentDocumentState.hasPurchaseOrderProgramAccess() Then

            ' This is read while the row still exists. The list entry itself is removed afterwards
            ' in OnLineItemRowsRemoved.
            Dim deletedLine As LineItemFunctions.LineItem = _currentDocument.lineItems(e.Row.Index)

            ' Prevent line deletion if any quantity that has been delivered for that line
            If deletedLine.QTY_DELIVERED > 0 Then
                MessageBox.Show("There are Goods Received, so we cannot remove this line", "Cannot Delete Line", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Cancelling stops the grid removing the row, so RowsRemoved does not fire and
                ' lineItems stays aligned with the grid.
                e.Cancel = True
                Exit Sub
            End If

            If _currentDocument.lineItemsDeleted Is Nothing Then
                _currentDocument.lineItemsDeleted = New List(Of Integer)
            End If
            _currentDocument.lineItemsDeleted.Add(deletedLine.ITEM_NUMBER)

        End If

    End Sub

    Private Sub OnLineItemRowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs)
        ' While _allowBlankAsZero is True, grid rows go without touching lineItems. Otherwise the
        ' entry at the same index is removed, keeping row N and lineItems(N) together.
        If _allowBlankAsZero = False Then _currentDocument.lineItems.RemoveAt(e.RowIndex)
        GridHelper.FitGridHeight(LineItemsGrid, 0)
        RecalculateTotals()
    End Sub

    ''' <summary>
    ''' Left clicks and clicks on headers (index -1) are ignored.
    ''' </summary>
    Private Sub OnLineItemRightClickSelect(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso e.Button = Windows.Forms.MouseButtons.Right Then
            ' Selects cell when you right click so the coordinates of the context menu strip can be determined
            LineItemsGrid.CurrentCell = LineItemsGrid.Rows(e.RowIndex).Cells(e.ColumnIndex)
            'The current cell displays selected and now the row needs to be selected
            LineItemsGrid.Rows(e.RowIndex).Selected = True
            ' Mono never asks for a cell's menu (CellContextMenuStripNeeded); it shows the grid's own.
            Dim needed As New DataGridViewCellContextMenuStripNeededEventArgs(e.ColumnIndex, e.RowIndex)
            OnLineItemContextMenuNeeded(LineItemsGrid, needed)
            LineItemsGrid.ContextMenuStrip = needed.ContextMenuStrip
        End If
    End Sub

    ''' <summary>
    ''' Values come from lineItems on demand, so the column order is fixed: 0 stock code, 1
    ''' description, 2 quantity, 3 unit price, 4 net, 5 tax. Money columns are prefixed with the
    ''' document currency symbol, and header cells get an empty string.
    ''' </summary>
    Private Sub OnLineItemCellValueNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs)
        If e.RowIndex >= 0 And e.ColumnIndex >= 0 Then
            Dim line = _currentDocument.lineItems(e.RowIndex)
            Select Case e.ColumnIndex
                Case 0 'stock code
                    e.Value = line.STOCK_CODE
                Case 1 'Description
                    e.Value = line.DESCRIPTION
                Case 2 'Qty Order
                    e.Value = CommonHelpers.FormatQuantity(line.QTY_ORDER)
                Case 3 'Unit Price
                    e.Value = Currency.getCurrencyById(_currentDocument.CURRENCYID).SYMBOL & CommonHelpers.FormatUnitPrice(line.UNIT_PRICE)

                Case 4 'Net
                    e.Value = Currency.getCurrencyById(_currentDocument.CURRENCYID).SYMBOL & Format(line.NET_AMOUNT, StringTable.Lookup(-1251573808))
                Case 5 ' Tax 
                    e.Value = Currency.getCurrencyById(_currentDocument.CURRENCYID).SYMBOL & Format(line.TAX_AMOUNT, StringTable.Lookup(-1251573808))
                Case Else
                    ' nothing because discount hidden in purchase orders
            End Select
        Else
            e.Value = String.Empty
        End If
    End Sub

    Private Sub OnLineItemCellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs)

    End Sub

    ''' <summary>
    ''' Shift+F10 and the Applications key have no mouse position, so the cell's own menu is placed
    ''' at the cell's bottom-right corner. SuppressKeyPress keeps the key from reaching the grid. A
    ''' cell with no menu shows nothing.
    ''' </summary>
    Private Sub OnGridKeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        If ((e.KeyCode = Keys.F10) And e.Shift) Or (e.KeyCode = Keys.Apps) Then
            e.SuppressKeyPress = True
            Dim cell As DataGridViewCell = DirectCast(sender, DataGridView).CurrentCell
            If cell IsNot Nothing Then
                Dim cellMenu As ContextMenuStrip = cell.ContextMenuStrip
                If cellMenu IsNot Nothing Then
                    Dim cellRectangle As Rectangle = cell.DataGridView.GetCellDisplayRectangle(cell.ColumnIndex, cell.RowIndex, False)
                    Dim menuLocation As New Point(cellRectangle.X + cellRectangle.Width, cellRectangle.Y + cellRectangle.Height)
                    cellMenu.Show(cell.DataGridView, menuLocation)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Generates the context menu for line items - only runs for purchase orders that can be edited
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OnLineItemContextMenuNeeded(sender As Object, e As System.Windows.Forms.DataGridViewCellContextMenuStripNeededEventArgs)
        ' Only editable purchase orders get a menu. Elsewhere e.ContextMenuStrip stays unset and
        ' no menu opens.
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso _currentDocument.documentType = SageDocumentType.PURCHASE_ORDER AndAlso CurrentDocumentState.enableEditing() Then

            Dim selectedItem As LineItemFunctions.LineItem = _currentDocument.lineItems(e.RowIndex)
            If selectedItem Is Nothing = False Then

                Dim menuOptions As New List(Of String)

                ' For example, 10 ordered with 4 delivered can be split, but 10 ordered with 10
                ' delivered cannot.
                If selectedItem.STOCK_CODE <> "DEF" And selectedItem.QTY_DELIVERED < selectedItem.QTY_ORDER Then
                    ' Only Add split line option if a non delivery line and not fully delivered
                    menuOptions.Add(StringTable.Lookup(-1251616786))

                End If

                ' Delete is always offered here. The delivered-quantity rule is checked in
                ' OnLineItemRowDeleting.
                menuOptions.Add(StringTable.Lookup(-1251616828))

                Dim cmsOptions As ContextMenuStrip = BuildLineItemContextMenu(selectedItem, e.RowIndex, New Point(MousePosition.X, MousePosition.Y - 20), menuOptions)
                e.ContextMenuStrip = cmsOptions
            End If
        End If
    End Sub

    ''' <summary>
    ''' Generates a context menu for a line item in purchase orders and intercepts the events to split or delete items
    ''' </summary>
    ''' <param name="selectedItem"></param>
    ''' <param name="itemIndex"></param>
    ''' <param name="location"></param>
    ''' <param name="menuOptions"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function BuildLineItemContextMenu(ByVal selectedItem As LineItemFunctions.LineItem, ByVal itemIndex As Integer, ByVal location As Point, ByVal menuOptions As List(Of String)) As ContextMenuStrip
        ' Options are matched by their looked-up text, so the keys here must be the same ones
        ' OnLineItemContextMenuNeeded adds. The row index is captured when the menu is built, so
        ' it refers to the row as it was then.
        Dim myMenu As New ContextMenuStrip 'Set the context menu strip variable.

        If menuOptions.Contains(StringTable.Lookup(-1251616786)) Then
            Dim splitItemMenuItem As New ToolStripMenuItem
            splitItemMenuItem.Text = StringTable.Lookup(-1251616835)
            splitItemMenuItem.Tag = New SplitLineItemTag(selectedItem, itemIndex)

            AddHandler splitItemMenuItem.Click, AddressOf OnSplitLineItemClick
            myMenu.Items.Add(splitItemMenuItem)
        End If

        If menuOptions.Contains(StringTable.Lookup(-1251616828)) Then
            Dim deleteLineMenuItem As New ToolStripMenuItem
            deleteLineMenuItem.Text = StringTable.Lookup(-1251616854)
            deleteLineMenuItem.Tag = itemIndex

            AddHandler deleteLineMenuItem.Click, AddressOf OnDeleteLineItemClick
            myMenu.Items.Add(deleteLineMenuItem)
        End If

        Return myMenu 'Return the ContextMenuStrip.
    End Function

    ''' <summary>
    ''' Deletes line from grid which will trigger the relevant document functions to delete them in progress
    ''' </summary>
    ''' <param name="originalSender"></param>
    ''' <param name="originalE"></param>
    ''' <remarks></remarks>
    Private Sub OnDeleteLineItemClick(ByVal originalSender As System.Object, ByVal originalE As System.EventArgs)
        ' The Tag holds the row index set in BuildLineItemContextMenu. RemoveAt raises
        ' RowsRemoved, which drops the matching lineItems entry and recalculates totals.
        Dim itemIndex As Integer = originalSender.Tag

        ' Remove this line from the grid and the Lines collection
        LineItemsGrid.Rows.RemoveAt(itemIndex)

    End Sub

    ''' <summary>
    ''' Splits the selected line item into two lines using the split window
    ''' </summary>
    ''' <param name="originalSender"></param>
    ''' <param name="originalE"></param>
    ''' <remarks></remarks>
    Private Sub OnSplitLineItemClick(ByVal originalSender As System.Object, ByVal originalE As System.EventArgs)
        ' The Tag holds the line and row index set in BuildLineItemContextMenu.
        Dim splitTag As SplitLineItemTag = originalSender.Tag
        Dim selectedItem As LineItemFunctions.LineItem = splitTag.LineItem
        Dim splitWindow As FrmSplitLineItem
        Dim newItem As LineItemFunctions.LineItem
        Dim itemIndex As Integer = splitTag.Index

        ' Stores a copy of the original selected item for resetting later
        Dim selectedItemOriginal = CommonHelpers.DeepClone(selectedItem)

        'Create the split window and assign default settings to it
        splitWindow = New FrmSplitLineItem
        splitWindow.configureMe(selectedItem)
        Try

            If splitWindow.ShowDialog = Windows.Forms.DialogResult.OK Then ' if split window opens

                ' Gets the original line with modifications as was made by the user 
                selectedItem = splitWindow.ModifiedLine

                ' Replaces the original line item with the modified item
                _currentDocument.lineItems(itemIndex) = selectedItem

                ' Gets the new line item and adds it to the Lines collection
                newItem = splitWindow.newLine
                ' The new line is numbered one above the highest line number, which an earlier
                ' deletion can leave above the count. For example, lines 0 and 2 give 3.
                newItem.ITEM_NUMBER = _currentDocument.lineItems.Max(Function(l) l.ITEM_NUMBER) + 1
                ' The line goes into the list before the grid row is added. That way the RowsAdded
                ' handler's recalculation already includes it, and the new row finds its data when
                ' painted.
                _currentDocument.lineItems.Add(newItem)

                ' Adds a new row to the grid to take into account the split
                LineItemsGrid.Rows.Add()
            Else
                selectedItem = selectedItemOriginal
            End If

        Catch ex As RecoverableException
            Debugger.Break()

        End Try

    End Sub

    ''' <summary>
    ''' Shows the tooltip for the cell the mouse is over
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnLineItemCellMouseMove(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        Dim toolTipText As String = Nothing
        If CurrentDocumentState.enableEditing() Then
            toolTipText = "Double click to add new line"
        Else
            toolTipText = "Document saved in SAGE - no lines can be added"
        End If
        ' Set column on mouse over as CURRENT COL for later selection of column name edit validation
        If e.ColumnIndex <> _lastColumnIndex OrElse e.RowIndex <> _lastRowIndex Then
            ' Resetting only on a change of cell keeps the tooltip from restarting on every mouse
            ' move.
            InfoToolTip.Hide(LineItemsGrid)
            _lastColumnIndex = e.ColumnIndex
            _lastRowIndex = e.RowIndex
            ' The header row (-1) gets no tooltip unless the grid is empty, so an empty grid still
            ' shows the hint.
            If _lastColumnIndex >= 0 AndAlso (_lastRowIndex >= 0 Or LineItemsGrid.Rows.Count = 0) Then InfoToolTip.SetToolTip(LineItemsGrid, toolTipText)
        End If
    End Sub

    ''' <summary>
    ''' Finish data entry into a cell in the row
    ''' </summary>
    ''' <param name="sender">Calling object / event which raised this event</param>
    ''' <param name="e">Arguments of event</param>
    ''' <remarks></remarks>
    Private Sub OnLineItemCellCommitEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        ' Opens the line in PurchaseOrderModule.EditLineItem with the editing flag, so a read-only
        ' document can still be viewed. The result is written back only when editing is enabled.
        Dim selectedLineItem As LineItemFunctions.LineItem
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            Try
                ' Gets line item selected index - all line item cells validated once columns changed below
                selectedLineItem = _currentDocument.lineItems(e.RowIndex)

                If selectedLineItem.parentDocument Is Nothing Then selectedLineItem.parentDocument = _currentDocument

                Dim newLineItem As LineItemFunctions.LineItem = PurchaseOrderModule.EditLineItem(CurrentDocumentState.enableEditing(), selectedLineItem, CurrentDocumentState)

                If CurrentDocumentState.enableEditing() Then

                    ' Reopens a completed purchase order when more is ordered than has been delivered
                    If _currentDocument.documentType = SageDocumentType.PURCHASE_ORDER AndAlso (DirectCast(_currentDocument, PurchaseOrderFunctions.PurchaseOrder).orderComplete And newLineItem.QTY_ORDER > _currentDocument.lineItems(e.RowIndex).QTY_DELIVERED) Then ' if purchase order is returned as completed
                        ' The test reads QTY_DELIVERED from the line still in the list, so it must
                        ' run before that entry is replaced below. For example, 10 delivered and
                        ' 12 now ordered reopens the order, while 10 and 10 leaves it complete.
                        DirectCast(_currentDocument, PurchaseOrderFunctions.PurchaseOrder).orderComplete = False ' Change it to not completed
                    End If

                    ' Add line to collection if not in it
                    _currentDocument.lineItems(e.RowIndex) = newLineItem

                    _currentDocument.applyAdditionalDiscounts(newLineItem)
                    For i = 0 To LineItemsGrid.Rows.Count() - 1
                        SetLineItemRow(e.RowIndex, newLineItem)
                    Next

                    RecalculateTotals()
                End If
            Catch ex As RecoverableException
            End Try
        End If
    End Sub

#End Region

#End Region

#End Region

#Region "Account and Header Fields"

    ''' <summary>
    ''' Applies the selected project to the document and its lines
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnProjectChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' A cleared selection makes SelectedItem Nothing. Reading ProjectID then throws, and
            ' the catch sets the project to 0.
            _currentDocument.PROJECT_ID = DirectCast(DirectCast(ProjectComboBox, ComboBox).SelectedItem, Project).PROJECT_ID
        Catch ex As NullReferenceException
            _currentDocument.PROJECT_ID = 0
        End Try

        ' While _allowBlankAsZero is True only the header changes. Otherwise every line is
        ' overwritten with the header project, replacing any per-line value.
        If _allowBlankAsZero = False Then
            For Each line In _currentDocument.lineItems
                line.PROJECT_ID = _currentDocument.PROJECT_ID
            Next
        End If
    End Sub

    ''' <summary>
    ''' Applies the selected cost code to the document and its lines
    ''' </summary>
    ''' <param name="sender">Calling object / event which raised this event</param>
    ''' <param name="e">Arguments of event</param>
    ''' <remarks></remarks>
    Private Sub OnCostCodeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' A cleared selection ends in the catch and sets the cost code to 0.
            _currentDocument.COST_CODE_ID = DirectCast(DirectCast(CostCodeComboBox, ComboBox).SelectedItem, CostCode).COST_CODE_ID
        Catch ex As NullReferenceException

            _currentDocument.COST_CODE_ID = 0
        End Try
        ' As with the project, every line takes the header cost code unless _allowBlankAsZero is
        ' True.
        If _allowBlankAsZero = False Then
            For Each line In _currentDocument.lineItems
                line.COST_CODE_ID = _currentDocument.COST_CODE_ID
            Next
        End If
    End Sub

    ''' <summary>
    ''' When order is changed from drop down list recalculate details
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RefreshTotals(ByVal sender As Object, ByVal e As System.EventArgs)

        ' False matches what OnAmountFieldLeave passes for any field other than txtHeaderDiscount.
        If _allowBlankAsZero = False Then
            RecalculateTotals(False)
        End If
    End Sub

    ''' <summary>Updates GUI when an account is selected from the combo box
    ''' </summary>
    ''' <param name="sender">Calling object or event that raised this method</param>
    ''' <param name="e">Arguments of event raised</param>
    Private Sub OnAccountSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)

        ' Purchase orders treat the selection as a supplier, and every other document type as a
        ' customer. A cleared selection or a failed load ends in ClearAddressFields. Document
        ' fields assigned before the failure keep their new values.
        Dim customerAccount As CustomerFunctions.Customer
        Dim supplierAccount As SupplierFunctions.SupplierCode
        Dim itemCurrency As Currency
        Dim accountCombo As ComboBox = DirectCast(sender, ComboBox)

        Try
            Select Case _currentDocument.documentType
                Case SageDocumentType.PURCHASE_ORDER
                    supplierAccount = DirectCast(accountCombo.SelectedItem, SupplierFunctions.SupplierCode)

                    ' Set the name and address of whatever user selected
                    AccountNameTextBox.Text = supplierAccount.NAME
                    Address1TextBox.Text = supplierAccount.ADDRESS_1
                    Address2TextBox.Text = supplierAccount.ADDRESS_2
                    Address3TextBox.Text = supplierAccount.ADDRESS_3
                    Address4TextBox.Text = supplierAccount.ADDRESS_4
                    Address5TextBox.Text = supplierAccount.ADDRESS_5

                    DeliveryAddress5TextBox.Text = String.Empty
                    TelephoneTextBox.Text = supplierAccount.TELEPHONE
                    ContactTextBox.Text = supplierAccount.CONTACT_NAME

                    ' get account discount and store it in the document
                    _currentDocument.SUPP_DISC_RATE = supplierAccount.DISCOUNT_RATE
                    _currentDocument.SETTLEMENT_DISC_RATE = supplierAccount.SETTLEMENT_DISC_RATE

                    _currentDocument.SETTLEMENT_DUE_DAYS = supplierAccount.SETTLEMENT_DUE_DAYS

                    RefreshCurrencyLabels(supplierAccount.CURRENCY)

                    ' Stores the currency ID in the current document
                    _currentDocument.CURRENCYID = supplierAccount.CURRENCY
                    itemCurrency = Currency.getCurrencyById(_currentDocument.CURRENCYID)
                    _currentDocument.CURRENCY_USED = supplierAccount.CURRENCY
                    _currentDocument.FOREIGN_RATE = itemCurrency.EXCHANGE_RATE

                    _currentDocument.CARR_TAX_CODE = supplierAccount.DEF_TAX_CODE
                    ' The carriage tax combo follows the account's default tax code.
                    StatusComboBox.SelectedItem = TaxCode.getTaxCodeFromList(_currentDocument.CARR_TAX_CODE)

                    If PurchaseOrderModule.GetSystemSettings().pullThroughSupplierAnalysisValuesToNotes Then
                        TotalTextBox.Text = supplierAccount.ANALYSIS_1
                        DueDateTextBox.Text = supplierAccount.ANALYSIS_2
                        Analysis3TextBox.Text = supplierAccount.ANALYSIS_3
                    End If

                    ' show status of account when editing and the form is not being refreshed
                    If CurrentDocumentState.enableEditing() And Not _allowBlankAsZero And PurchaseOrderModule.GetSystemSettings().showSupplierAccountStatusOnChange Then

                        ' The box appears only while editing, outside a refresh, and with the
                        ' setting on, so loading a saved order does not show it.
                        Dim messageString As New System.Text.StringBuilder
                        messageString.Append("Reference:  " & supplierAccount.ACCOUNT_REF)
                        messageString.Append(vbNewLine)
                        messageString.Append("Name:  " & supplierAccount.NAME)
                        messageString.Append(vbNewLine)
                        messageString.Append("Balance:  " & itemCurrency.SYMBOL & Format(supplierAccount.BALANCE, StringTable.Lookup(-1251573808)))
                        messageString.Append(vbNewLine)
                        messageString.Append("Credit Limit:  " & itemCurrency.SYMBOL & Format(supplierAccount.CREDIT_LIMIT, StringTable.Lookup(-1251573808)))

                        MessageBox.Show(messageString.ToString, "Account Status", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    End If

                Case Else
                    customerAccount = DirectCast(accountCombo.SelectedItem, CustomerFunctions.Customer)

                    ' warn that credit limit of customer has been exceeded if it has been
                    If customerAccount.creditLimitExceeded Then
                        ' Both warnings are raised before loadFullData, from the account object as
                        ' it came from the combo.
                        MsgBox("This customer's credit limit has been exceeded" & vbNewLine & vbNewLine & "The customer's live balance is above the credit limit that is set up for this customer. Goods cannot be delivered or despatched until the customer balance is paid below the credit limit.Please refer to the customer's master record for further details.", MsgBoxStyle.Exclamation, "COMMERCE ADVANTAGE")
                    End If

                    If customerAccount.ACCOUNT_STATUS <> Constants.CustomerAccountStatusEnum.OK Then
                        Dim accountStatus As String = Nothing
                        ' A status missing from AccountStatusByIndex gives no message.
                        If customerAccount.AccountStatusByIndex.TryGetValue(customerAccount.ACCOUNT_STATUS, accountStatus) Then
                            MsgBox("Customer Account Status is set to " & accountStatus, MsgBoxStyle.Exclamation, "COMMERCE ADVANTAGE")
                        End If
                    End If

                    ' Address, discount and currency fields below are read only after this full
                    ' load.
                    If customerAccount.fullyLoaded = False Then
                        customerAccount.loadFullData(Constants.AccountFilter.None)
                    End If

                    ' Set the name and address of whatever user selected
                    AccountNameTextBox.Text = customerAccount.NAME
                    Address1TextBox.Text = customerAccount.ADDRESS_1
                    Address2TextBox.Text = customerAccount.ADDRESS_2
                    Address3TextBox.Text = customerAccount.ADDRESS_3
                    Address4TextBox.Text = customerAccount.ADDRESS_4
                    Address5TextBox.Text = customerAccount.ADDRESS_5

                    ' For customers only the delivery text boxes are filled. The document's
                    ' delivery fields are not set here.
                    CommentTextBox.Text = customerAccount.NAME
                    DeliveryAddress1TextBox.Text = customerAccount.DEL_ADDRESS_1
                    DeliveryAddress2TextBox.Text = customerAccount.DEL_ADDRESS_2
                    DeliveryAddress3TextBox.Text = customerAccount.DEL_ADDRESS_3
                    DeliveryAddress4TextBox.Text = customerAccount.DEL_ADDRESS_4
                    DeliveryAddress5TextBox.Text = customerAccount.DEL_ADDRESS_5
                    DeliveryAddress5TextBox.Text = String.Empty
                    TelephoneTextBox.Text = customerAccount.TELEPHONE
                    ContactTextBox.Text = customerAccount.CONTACT_NAME

                    ' Stores the discounts in the current document object
                    _currentDocument.CUST_DISC_RATE = customerAccount.DISCOUNT_RATE
                    _currentDocument.SETTLEMENT_DISC_RATE = customerAccount.SETTLEMENT_DISC_RATE

                    ' add customer level due date into document level due date
                    _currentDocument.SETTLEMENT_DUE_DAYS = customerAccount.SETTLEMENT_DUE_DAYS

                    RefreshCurrencyLabels(customerAccount.CURRENCY)

                    ' Stores the document level currency ID in the current document
                    _currentDocument.CURRENCYID = customerAccount.CURRENCY
                    _currentDocument.CURRENCY_USED = customerAccount.CURRENCY
                    ' The rate is looked up after CURRENCYID is set, so it is the rate of the
                    ' account's currency.
                    _currentDocument.FOREIGN_RATE = Currency.getCurrencyById(_currentDocument.CURRENCYID).EXCHANGE_RATE

                    _currentDocument.CARR_TAX_CODE = customerAccount.DEF_TAX_CODE
                    StatusComboBox.SelectedItem = TaxCode.getTaxCodeFromList(_currentDocument.CARR_TAX_CODE)
            End Select
        Catch ex As BillingFailureException
            ClearAddressFields()
        Catch ex As NullReferenceException
            ClearAddressFields()
        End Try
    End Sub

    ''' <summary>
    ''' Formats an amount entered into a text box and recalculates the totals
    ''' </summary>
    ''' <param name="sender">The text box the amount was entered into</param>
    ''' <param name="e">Events accompanying this code</param>
    ''' <remarks></remarks>
    Private Sub OnAmountFieldLeave(ByVal sender As TextBox, ByVal e As EventArgs)
        ' Text that does not parse as a Decimal under the current culture is left as typed, and
        ' totals are not recalculated. Valid text is rewritten in the same money format the grid
        ' uses before totals run.
        Try
            Dim rate As Decimal = Decimal.Parse(NumericInputHelpers.WithCultureDecimalSeparator(sender.Text))
            sender.Text = Format(rate, StringTable.Lookup(-1251573808))
            Dim isHeaderDiscount As Boolean = False
            If sender Is txtHeaderDiscount Then
                isHeaderDiscount = True
            End If
            RecalculateTotals(isHeaderDiscount)

        Catch ex As Exception
        End Try
    End Sub

#End Region

    Partial Friend NotInheritable Class SplitLineItemTag
        ''' <summary>
        ''' Carries a line and its row index from the context menu to OnSplitLineItemClick.
        ''' </summary>
        Private _lineItem As LineItemFunctions.LineItem
        Private _index As Integer
        Friend Property LineItem As LineItemFunctions.LineItem
            Get
                Return _lineItem
            End Get
            Set(value As LineItemFunctions.LineItem)
                _lineItem = value
            End Set
        End Property
        Friend Property Index As Integer
            Get
                Return _index
            End Get
            Set(value As Integer)
                _index = value
            End Set
        End Property

        Friend Sub New(ByVal item As LineItemFunctions.LineItem, ByVal itemIndex As Integer)
            Me.LineItem = item
            Me.Index = itemIndex
        End Sub
    End Class

End Class
