' Lists purchase orders in ApprovalGrid one page at a time and offers per-order actions from a
' right-click menu. LoadPage works out the user or group filter, the optional search and the row
' offset from _currentPage, calls SearchPurchaseOrders, passes the result to FillOrderGrid and
' then updates the paging controls. Each grid row stores its PurchaseOrder in Tag, and the
' double-click and right-click handlers read it back from there. ShowRowContextMenu picks action
' keys from the order's status and the user's rights, and ShowActionMenu turns those keys into
' menu items. Each menu item's Tag holds either the order or a PurchaseOrderDocumentSelection,
' which the click handlers unpack.
Imports AdvantageCommonCode.Licencing.ProductAction

Partial Public Class FrmPurchaseOrderControl
    Inherits AdvantageControls.FrmAdvantageBaseForm

#Region "Private Variables"

    ''' <summary>
    ''' Holds the menu most recently built by ShowActionMenu; it is disposed and replaced each time
    ''' a new menu is built, so only one menu from this code is kept at a time.
    ''' </summary>
    Private _rowContextMenu As ContextMenuStrip

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' pagesForward is added to _currentPage, so 0 reloads the current page (as after a
    ''' cancellation), 1 moves forward and -1 moves back. With 50 rows per page and _currentPage at
    ''' 2, the search skips 100 rows and the label reads "Page: 3".
    ''' </summary>
    Friend Sub LoadPage(pagesForward As Integer, sortColumn As String, sortDirection As String)

        Dim maxRows = AdvantageCommonCode.Settings.getNumericValue(ProductivitySuiteSettings.rowsInOrdersGrid)
        _currentPage += pagesForward
        ' Defaults to the signed-in user's email, and the VendorList selection below may override
        ' it.
        Dim whichUser = AdvantageCommonCode.Licencing.Licence.getUser().emailAddress
        Dim groupId As String = String.Empty
        ' A user-rights item filters by that user's email. Any other item is compared as text
        ' against the placeholder and group constants.
        If TypeOf VendorList.SelectedItem Is PurchaseOrderFunctions.PurchaseOrderUserRights Then
            whichUser = DirectCast(VendorList.SelectedItem, PurchaseOrderFunctions.PurchaseOrderUserRights).emailAddress
        Else
            ' The placeholder selection widens the search to every user. The group choices below
            ' keep the signed-in user's email and only set groupId.
            If VendorList.SelectedItem = Constants.pleaseSelectString Then
                whichUser = Constants.AllowedUsers.everyUser
            End If
            If VendorList.SelectedItem = Constants.AllowedUsers.AuthorisationGroup Then
                groupId = PurchaseOrderModule.GetUserRights().authorisationGroup
            End If
            If VendorList.SelectedItem = Constants.AllowedUsers.Team Then
                ' groupId becomes the comma-joined list of teams the signed-in user approves, so
                ' it is empty if they approve none.
                groupId = String.Join(Constants.commaSeperator, PurchaseOrderFunctions.PurchaseOrderAuthorisationGroup.getTeamsUserApproves(PurchaseOrderModule._authorisationGroups, AdvantageCommonCode.Licencing.Licence.getUser().emailAddress))
            End If
        End If
        Dim searchTerm As String = String.Empty
        Dim searchField As String = String.Empty
        ' The search is applied only while _isSearchActive is set. The combo index picks the field
        ' name, and any index outside 0 to 3 leaves searchField empty.
        If _isSearchActive Then
            searchTerm = NotesTextBox.Text
            Select Case TermsComboBox.SelectedIndex
                Case 0
                    searchField = "id"
                Case 1
                    searchField = "reference"
                Case 2
                    searchField = "weborderreference"
                Case 3
                    searchField = "accountref"
            End Select
        End If

        ' The page size is passed as maxRows and the offset as _currentPage * maxRows, with the
        ' current sort passed through unchanged.
        Dim poList = PurchaseOrderModule.SearchPurchaseOrders(whichUser, groupId, Constants.AllowedUsers.everyUser, maxRows, _currentPage * maxRows, sortColumn, sortDirection, searchTerm, searchField)

        FillOrderGrid(poList.poList)
        NoteLabel.Text = "Page: " & (_currentPage + 1)
        ' ApproveButton is enabled only when the current page is not the first one.
        If _currentPage > 0 Then
            ApproveButton.Enabled = True
        Else
            ApproveButton.Enabled = False
        End If
        ' The next button follows the search result's moreDataAvailable flag rather than comparing
        ' row counts.
        If poList.moreDataAvailable Then
            btnPageNext.Enabled = True
        Else
            btnPageNext.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Adds one row per line item for each order. Only the first line's row is visible unless
    ''' PriorityRadioButton is checked. Cells are added in a fixed order, which decides the column
    ''' each value lands in, so a new column needs its cell inserted at the matching position.
    ''' </summary>
    Friend Sub FillOrderGrid(orderList As List(Of PurchaseOrderFunctions.PurchaseOrder))

        GridHelper.StyleGrid(ApprovalGrid, False)

        ' A Nothing list adds no rows.
        If Not orderList Is Nothing Then
            For Each order In orderList

                ' The supplier order number is shown only when it is non-zero and the status is
                ' neither awaiting authorisation nor cancelled.
                Dim supOrderRef As String = String.Empty
                'skip statuses below if order has been cancelled
                If order.ORDER_NUMBER <> 0 AndAlso Not (PurchaseOrderFunctions.PurchaseOrderStatusRules.awaitingAuthosation.Contains(order.poStatus) Or order.poStatus = Constants.POStatus.cancelled) Then
                    supOrderRef = order.ORDER_NUMBER
                End If

                ' Called before grossTotal is read for the gross-total cell further down.
                order.checkExchangeRateAndGrossTotal()
                Dim displayStatus As String = order.poStatus
                ' For checked-out statuses, the partDelivered text is appended when line items are
                ' still outstanding.
                If PurchaseOrderFunctions.PurchaseOrderStatusRules.checkedOutCodes.Contains(order.poStatus) Then
                    If order.hasOutstandingItems Then
                        displayStatus &= Constants.POStatus.partDelivered
                    End If
                End If
                Dim displayAuthStatus As String = String.Empty
                ' For orders awaiting authorisation, the name of the group the order waits in is
                ' shown. If that lookup throws for any reason, the generic AuthorisationGroup text
                ' is used instead.
                If PurchaseOrderFunctions.PurchaseOrderStatusRules.awaitingAuthosation.Contains(order.poStatus) Then
                    Try
                        displayAuthStatus = PurchaseOrderFunctions.PurchaseOrderAuthorisationGroup.getGroupById(PurchaseOrderModule._authorisationGroups, order.awaitingAuthorisationInGroup).name
                    Catch
                        displayAuthStatus = Constants.AllowedUsers.AuthorisationGroup
                    End Try
                End If

                ' Shows the supplier's name. If the lookup throws, the account ref itself is kept,
                ' so the same ref then appears in two adjacent columns.
                Dim displayAcctRef As String = order.ACCOUNT_REF
                Try
                    displayAcctRef = SupplierFunctions.SupplierCode.getSupplierByAccountRef(order.ACCOUNT_REF).NAME
                Catch

                End Try

                ' This order-level prepayment cell is built once per order and added only to the
                ' first line's row, so the flag appears once per order in red with white centred
                ' text.
                Dim hasPrepayItems As String = String.Empty
                If order.hasPrepayItems Then
                    hasPrepayItems = "Prepayment"
                End If
                Dim cellPrepayment As DataGridViewTextBoxCell
                cellPrepayment = GridHelper.CreateTextCell(hasPrepayItems)
                If hasPrepayItems <> String.Empty Then
                    cellPrepayment.Style.BackColor = Color.Red
                    cellPrepayment.Style.ForeColor = Color.White
                    cellPrepayment.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                End If

                Dim TaxStatusIcon As Bitmap = Nothing
                ' The image appears only when the order has at least one document; otherwise the
                ' image cell is given Nothing.
                If Not order.documents Is Nothing AndAlso order.documents.Count > 0 Then
                    TaxStatusIcon = Resources2.GetImage10()
                End If

                ' An order with no line items adds no rows at all, so it does not appear in the
                ' grid.
                For count = 0 To order.lineItems.Count - 1
                    Dim lineItem = order.lineItems(count)

                    ' This per-line prepayment flag uses the same red styling as the order-level
                    ' cell but is added to every line's row.
                    Dim hasPrepayItem As String = String.Empty
                    If lineItem.isPrepayItem Then
                        hasPrepayItem = "Prepayment"
                    End If
                    Dim cellPrepaymentItem As DataGridViewTextBoxCell
                    cellPrepaymentItem = GridHelper.CreateTextCell(hasPrepayItem)
                    If hasPrepayItem <> String.Empty Then
                        cellPrepaymentItem.Style.BackColor = Color.Red
                        cellPrepaymentItem.Style.ForeColor = Color.White
                        cellPrepaymentItem.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End If

                    Dim dueDate As String = String.Empty
                    ' Compared with Nothing, an unset Date equals the default date, so it shows as
                    ' an empty cell instead of a formatted date.
                    If lineItem.DUE_DATE <> Nothing Then
                        dueDate = lineItem.DUE_DATE.ToString(Constants.DateFormat.ShortDate)
                    End If
                    Dim lineProjectRef As String = String.Empty
                    ' Any failure in the project lookup leaves the project cell empty.
                    Try
                        lineProjectRef = ProjectFunctions.Project.getProjectFromList(lineItem.PROJECT_ID, True).Reference
                    Catch
                    End Try

                    Dim newRow As New DataGridViewRow

                    newRow.Cells.Add(GridHelper.CreateTextCell(order.id))
                    newRow.Cells.Add(GridHelper.CreateTextCell(order.ORDER_DATE.ToString(Constants.DateFormat.ShortDate)))
                    newRow.Cells.Add(GridHelper.CreateImageCell(TaxStatusIcon))
                    newRow.Cells.Add(GridHelper.CreateTextCell(order.raisedByName))
                    newRow.Cells.Add(GridHelper.CreateTextCell(order.getApproverList(PurchaseOrderFunctions.PurchaseOrderAuthorisation.ApproverScope.allApprovers, PurchaseOrderFunctions.PurchaseOrderAuthorisation.ApproverNameFormat.fullName)))
                    newRow.Cells.Add(GridHelper.CreateTextCell(displayStatus))
                    newRow.Cells.Add(GridHelper.CreateTextCell(displayAuthStatus))
                    newRow.Cells.Add(GridHelper.CreateTextCell(supOrderRef))
                    newRow.Cells.Add(GridHelper.CreateTextCell(order.ACCOUNT_REF))
                    newRow.Cells.Add(GridHelper.CreateTextCell(displayAcctRef))
                    ' Only the first line's row (count 0) gets the order-level prepayment cell;
                    ' later rows get an empty cell so the columns stay aligned.
                    If count = 0 Then
                        newRow.Cells.Add(cellPrepayment)
                    Else
                        newRow.Cells.Add(GridHelper.CreateTextCell(String.Empty))
                    End If
                    newRow.Cells.Add(cellPrepaymentItem)
                    newRow.Cells.Add(GridHelper.CreateTextCell(order.getLedgerDocumentDescription(PurchaseOrderModule.GetSystemSettings().showDetailsInLists)))
                    ' Money cells join the currency CODE, the divider, the SYMBOL and the
                    ' formatted amount. The order's net, tax and gross totals repeat on every
                    ' line's row.
                    newRow.Cells.Add(GridHelper.CreateTextCell(CurrencyFunctions.Currency.getCurrencyById(order.CURRENCYID).CODE & Constants.Currency.codeDivider & CurrencyFunctions.Currency.getCurrencyById(order.CURRENCYID).SYMBOL & Format(order.ITEMS_NET, Constants.NumericFormatting.currency)))
                    newRow.Cells.Add(GridHelper.CreateTextCell(CurrencyFunctions.Currency.getCurrencyById(order.CURRENCYID).CODE & Constants.Currency.codeDivider & CurrencyFunctions.Currency.getCurrencyById(order.CURRENCYID).SYMBOL & Format(order.ITEMS_TAX, Constants.NumericFormatting.currency)))
                    newRow.Cells.Add(GridHelper.CreateTextCell(CurrencyFunctions.Currency.getCurrencyById(order.CURRENCYID).CODE & Constants.Currency.codeDivider & CurrencyFunctions.Currency.getCurrencyById(order.CURRENCYID).SYMBOL & Format(order.grossTotal, Constants.NumericFormatting.currency)))
                    newRow.Cells.Add(GridHelper.CreateTextCell(order.getPostedCodeInitial()))
                    newRow.Cells.Add(GridHelper.CreateTextCell(lineItem.STOCK_CODE))
                    newRow.Cells.Add(GridHelper.CreateTextCell(lineItem.NOMINAL_CODE))
                    newRow.Cells.Add(GridHelper.CreateTextCell(lineItem.DEPT_NUMBER))
                    newRow.Cells.Add(GridHelper.CreateTextCell(lineProjectRef))
                    newRow.Cells.Add(GridHelper.CreateTextCell(CurrencyFunctions.Currency.getCurrencyById(order.CURRENCYID).CODE & Constants.Currency.codeDivider & CurrencyFunctions.Currency.getCurrencyById(order.CURRENCYID).SYMBOL & Format(lineItem.NET_AMOUNT, Constants.NumericFormatting.currency)))
                    newRow.Cells.Add(GridHelper.CreateTextCell(CurrencyFunctions.Currency.getCurrencyById(order.CURRENCYID).CODE & Constants.Currency.codeDivider & CurrencyFunctions.Currency.getCurrencyById(order.CURRENCYID).SYMBOL & Format(lineItem.TAX_AMOUNT, Constants.NumericFormatting.currency)))
                    newRow.Cells.Add(GridHelper.CreateTextCell(dueDate))
                    ' Every row of an order shares the same order object, so double-clicking or
                    ' right-clicking any line row acts on the whole order.
                    newRow.Tag = order
                    ' An order with three lines shows one row when PriorityRadioButton is
                    ' unchecked and three rows when it is checked.
                    If count > 0 And Not PriorityRadioButton.Checked Then
                        newRow.Visible = False
                    End If

                    ApprovalGrid.Rows.Add(newRow)

                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Any body cell opens the row's order through EditLedgerDocument, with printing on and both
    ''' PDF preview and email off. Header clicks have a negative index and are ignored.
    ''' </summary>
    Private Sub OpenLedgerDocumentOnDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs)

        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            Dim doc As Object = ApprovalGrid.Rows(e.RowIndex).Tag


            Dim printSettings As LedgerDocumentFunctions.DocumentContext = PurchaseOrderModule.CreateLedgerDocumentOptions()

            printSettings.pdfPreview = False
            printSettings.print = True
            printSettings.email = False

            PurchaseOrderModule.EditLedgerDocument(CType(doc, PurchaseOrderFunctions.PurchaseOrder), printSettings)

        End If
    End Sub

    ''' <summary>
    ''' Right-clicking moves the current cell and the selection to the clicked row, so the
    ''' highlighted row matches the order the context menu acts on.
    ''' </summary>
    Private Sub SelectRowOnRightClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            If e.Button = MouseButtons.Right Then
                ApprovalGrid.CurrentCell = ApprovalGrid.Rows(e.RowIndex).Cells(e.ColumnIndex)
                ApprovalGrid.Rows(e.RowIndex).Selected = True
            End If
        End If

    End Sub

#End Region

#Region "Documents"

    ''' <summary>
    ''' Collects action keys from the order's status and the user's licence or rights. The menu
    ''' opens only when at least one key applies. An order can match several blocks, and
    ''' ShowActionMenu checks each key only with Contains, so a key added twice still gives one
    ''' item.
    ''' </summary>
    Private Sub ShowRowContextMenu(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            If e.Button = MouseButtons.Right Then
                Dim order As PurchaseOrderFunctions.PurchaseOrder = ApprovalGrid.Rows(e.RowIndex).Tag
                Dim contextPopup As Boolean = False
                Dim menuItemList As New List(Of String)

                ' Editable orders get open or export, an internal email and a supplier email.
                If PurchaseOrderFunctions.PurchaseOrderStatusRules.editableCodes.Contains(order.poStatus) Then
                    menuItemList.Add(Constants.PermittedActions.createNewQuoteCopy)
                    menuItemList.Add(Constants.PermittedActions.createNewQuote)
                    menuItemList.Add(Constants.PermittedActions.emailExternal)
                    contextPopup = True
                End If

                ' Cancelling needs a checked-out status plus either the licensed action or the
                ' user's cancel right.
                If PurchaseOrderFunctions.PurchaseOrderStatusRules.checkedOutCodes.Contains(order.poStatus) AndAlso (AdvantageCommonCode.Licencing.Licence.getLicence().isActionLicensed(ProductActions.cancelPurchaseOrder) Or PurchaseOrderModule.GetUserRights().canCancelPurchaseOrders) Then
                    menuItemList.Add(Constants.PermittedActions.cancelPurchaseOrder)
                    contextPopup = True
                End If

                ' A delivery record is offered only for checked-out orders whose deliveries
                ' collection is not Nothing.
                If PurchaseOrderFunctions.PurchaseOrderStatusRules.checkedOutCodes.Contains(order.poStatus) AndAlso order.deliveries IsNot Nothing Then
                    menuItemList.Add(Constants.PermittedActions.createDeliveryRecord)
                    contextPopup = True
                End If

                ' Cancelled orders always get the internal and supplier emails. Un-cancelling also
                ' needs the licensed action or the un-cancel right. No open or export key is added
                ' for them.
                If order.poStatus = Constants.POStatus.cancelled Then
                    If AdvantageCommonCode.Licencing.Licence.getLicence().isActionLicensed(ProductActions.cancelPurchaseOrder) Or PurchaseOrderModule.GetUserRights().canUncancelPurchaseOrders Then
                        menuItemList.Add(Constants.PermittedActions.uncancelQuote)
                    End If
                    menuItemList.Add(Constants.PermittedActions.createNewQuote)
                    menuItemList.Add(Constants.PermittedActions.emailExternal)
                    contextPopup = True
                End If

                ' Editing needs the admin-editing setting, a status in hasBeenSent, and either the
                ' licensed action or the edit right.
                If PurchaseOrderModule.GetSystemSettings().enableAdminEditing AndAlso PurchaseOrderFunctions.PurchaseOrderStatusRules.hasBeenSent.Contains(order.poStatus) AndAlso (AdvantageCommonCode.Licencing.Licence.getLicence().isActionLicensed(ProductActions.cancelPurchaseOrder) Or PurchaseOrderModule.GetUserRights().canEditPurchaseOrders) Then
                    menuItemList.Add(Constants.PermittedActions.editOrder)
                    contextPopup = True
                End If

                If contextPopup Then
                    ' MousePosition is in screen coordinates, which ContextMenuStrip.Show expects,
                    ' and the menu is raised 20 pixels above the pointer.
                    ShowActionMenu(order, New Point(MousePosition.X, MousePosition.Y - 20), menuItemList)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds a new menu in a fixed item order: open or export, internal email, supplier email,
    ''' cancel, un-cancel, delivery record, then edit. The order in menuItemList does not change
    ''' this order.
    ''' </summary>
    Private Sub ShowActionMenu(theOrder As PurchaseOrderFunctions.PurchaseOrder, p As System.Drawing.Point, menuItemList As List(Of String))

        Dim theRightClickMenu As New ContextMenuStrip
        ' The previous menu is disposed before the field is overwritten, so the old menu is not
        ' left undisposed when replaced.
        If _rowContextMenu IsNot Nothing Then _rowContextMenu.Dispose()
        _rowContextMenu = theRightClickMenu

        ' Chooses document types by status. A cancelled order gets only CANCELLED. Other orders
        ' get NEW_PO, plus UPDATED when any authorisation has Updated status. Two authorisations,
        ' one of them Updated, therefore give two items.
        If menuItemList.Contains(Constants.PermittedActions.createNewQuoteCopy) Then

            If theOrder.poStatus <> Constants.POStatus.cancelled Then
                AddDocumentMenuItem(theRightClickMenu, PurchaseOrderFunctions.PurchaseOrderDocumentType.NEW_PO, theOrder)
                Dim hasBeenUpdated As Boolean = False
                For Each orderAuth In theOrder.authorisations
                    If orderAuth.status = Constants.AuthStatus.Updated Then
                        hasBeenUpdated = True
                        Exit For
                    End If
                Next
                If hasBeenUpdated Then
                    AddDocumentMenuItem(theRightClickMenu, PurchaseOrderFunctions.PurchaseOrderDocumentType.UPDATED, theOrder)
                End If
            Else
                AddDocumentMenuItem(theRightClickMenu, PurchaseOrderFunctions.PurchaseOrderDocumentType.CANCELLED, theOrder)
            End If

        End If

        If menuItemList.Contains(Constants.PermittedActions.createNewQuote) Then

            If theOrder.poStatus <> Constants.POStatus.cancelled Then
                AddUserDocumentMenuItem(theRightClickMenu, PurchaseOrderFunctions.PurchaseOrderDocumentType.NEW_PO, theOrder)
                Dim hasBeenUpdated As Boolean = False
                For Each orderAuth In theOrder.authorisations
                    If orderAuth.status = Constants.AuthStatus.Updated Then
                        hasBeenUpdated = True
                        Exit For
                    End If
                Next
                If hasBeenUpdated Then
                    AddUserDocumentMenuItem(theRightClickMenu, PurchaseOrderFunctions.PurchaseOrderDocumentType.UPDATED, theOrder)
                End If
            Else
                AddUserDocumentMenuItem(theRightClickMenu, PurchaseOrderFunctions.PurchaseOrderDocumentType.CANCELLED, theOrder)
            End If

        End If

        ' The item is offered only if at least one enabled address slot holds a non-empty address.
        ' These are the same tests AddSupplierEmailMenuItem uses, so its address list is never
        ' empty.
        If menuItemList.Contains(Constants.PermittedActions.emailExternal) Then

            Dim supp = SupplierFunctions.SupplierCode.getSupplierByAccountRef(theOrder.ACCOUNT_REF)
            If (PurchaseOrderModule.GetSystemSettings().sendSupplierEmailsToAddress1 AndAlso supp.E_MAIL <> String.Empty) Or (PurchaseOrderModule.GetSystemSettings().sendSupplierEmailsToAddress2 AndAlso supp.E_MAIL2 <> String.Empty) Or (PurchaseOrderModule.GetSystemSettings().sendSupplierEmailsToAddress3 AndAlso supp.E_MAIL3 <> String.Empty) Then
                If theOrder.poStatus <> Constants.POStatus.cancelled Then
                    AddSupplierEmailMenuItem(theRightClickMenu, PurchaseOrderFunctions.PurchaseOrderDocumentType.NEW_PO, theOrder, supp)

                    Dim hasBeenUpdated As Boolean = False
                    For Each orderAuth In theOrder.authorisations
                        If orderAuth.status = Constants.AuthStatus.Updated Then
                            hasBeenUpdated = True
                            Exit For
                        End If
                    Next
                    If hasBeenUpdated Then
                        AddSupplierEmailMenuItem(theRightClickMenu, PurchaseOrderFunctions.PurchaseOrderDocumentType.UPDATED, theOrder, supp)
                    End If

                Else
                    AddSupplierEmailMenuItem(theRightClickMenu, PurchaseOrderFunctions.PurchaseOrderDocumentType.CANCELLED, theOrder, supp)
                End If
            End If

        End If

        ' The item's Tag carries the order itself, which ConfirmOrderActionClick reads back.
        If menuItemList.Contains(Constants.PermittedActions.cancelPurchaseOrder) Then
            Dim cancelLineMenuOption As New ToolStripMenuItem
            cancelLineMenuOption.Text = "Cancel " & Constants.PurchaseOrder.abbrev & String.Empty & theOrder.id
            cancelLineMenuOption.Tag = theOrder 'order
            AddHandler cancelLineMenuOption.Click, AddressOf ConfirmOrderActionClick

            theRightClickMenu.Items.Add(cancelLineMenuOption)
        End If

        ' Tagged with the order and handled by unCancelOrder.
        If menuItemList.Contains(Constants.PermittedActions.uncancelQuote) Then
            Dim unCancelMenuOption As New ToolStripMenuItem
            unCancelMenuOption.Text = "Change back to " & Constants.POStatus.open & theOrder.id
            unCancelMenuOption.Tag = theOrder 'order
            AddHandler unCancelMenuOption.Click, AddressOf unCancelOrder

            theRightClickMenu.Items.Add(unCancelMenuOption)
        End If

        ' Tagged with the order and handled by createDeliveryRecord.
        If menuItemList.Contains(Constants.PermittedActions.createDeliveryRecord) Then
            Dim createDeliveryMenuOption As New ToolStripMenuItem
            createDeliveryMenuOption.Text = "Create Delivery Record for " & Constants.PurchaseOrder.abbrev & String.Empty & theOrder.id
            createDeliveryMenuOption.Tag = theOrder
            AddHandler createDeliveryMenuOption.Click, AddressOf createDeliveryRecord

            theRightClickMenu.Items.Add(createDeliveryMenuOption)
        End If

        ' Tagged with the order and handled by editOrder.
        If menuItemList.Contains(Constants.PermittedActions.editOrder) Then
            Dim editOrderMenuOption As New ToolStripMenuItem
            editOrderMenuOption.Text = "Edit " & Constants.PurchaseOrder.abbrev & String.Empty & theOrder.id
            editOrderMenuOption.Tag = theOrder
            AddHandler editOrderMenuOption.Click, AddressOf editOrder
            theRightClickMenu.Items.Add(editOrderMenuOption)
        End If

        theRightClickMenu.Show(p)

    End Sub

    ''' <summary>
    ''' Pairs the document type with the order in the item's Tag for SendDocumentClick. NEW_PO adds
    ''' no suffix to the text, while UPDATED and CANCELLED each add one.
    ''' </summary>
    Private Sub AddDocumentMenuItem(ByRef theMenu As ContextMenuStrip, docType As PurchaseOrderFunctions.PurchaseOrderDocumentType, orderDoc As PurchaseOrderFunctions.PurchaseOrder)

        Dim uptMenuOption As New ToolStripMenuItem
        uptMenuOption.Text = "Open or Export - " & Constants.PurchaseOrder.abbrev & String.Empty & orderDoc.id
        Select Case docType
            Case PurchaseOrderFunctions.PurchaseOrderDocumentType.UPDATED
                uptMenuOption.Text &= " (UPDATED)"
            Case PurchaseOrderFunctions.PurchaseOrderDocumentType.CANCELLED
                uptMenuOption.Text &= " (CANCELLED)"
            Case PurchaseOrderFunctions.PurchaseOrderDocumentType.NEW_PO
        End Select
        uptMenuOption.Tag = New PurchaseOrderFunctions.PurchaseOrderDocumentSelection(docType, orderDoc)

        AddHandler uptMenuOption.Click, AddressOf SendDocumentClick

        theMenu.Items.Add(uptMenuOption)

    End Sub

    ''' <summary>
    ''' Same layout as the open or export item, but the text names the signed-in user and a click
    ''' goes to EmailInternalClick.
    ''' </summary>
    Private Sub AddUserDocumentMenuItem(ByRef theMenu As ContextMenuStrip, docType As PurchaseOrderFunctions.PurchaseOrderDocumentType, orderDoc As PurchaseOrderFunctions.PurchaseOrder)

        Dim uptMenuOption As New ToolStripMenuItem
        uptMenuOption.Text = "Email " & Constants.PurchaseOrder.abbrev & String.Empty & orderDoc.id & " to " & PurchaseOrderModule.GetUserRights().name
        Select Case docType
            Case PurchaseOrderFunctions.PurchaseOrderDocumentType.UPDATED
                uptMenuOption.Text &= " (UPDATED)"
            Case PurchaseOrderFunctions.PurchaseOrderDocumentType.CANCELLED
                uptMenuOption.Text &= " (CANCELLED)"
            Case PurchaseOrderFunctions.PurchaseOrderDocumentType.NEW_PO
        End Select
        uptMenuOption.Tag = New PurchaseOrderFunctions.PurchaseOrderDocumentSelection(docType, orderDoc)

        AddHandler uptMenuOption.Click, AddressOf EmailInternalClick

        theMenu.Items.Add(uptMenuOption)

    End Sub

    ''' <summary>
    ''' Joins the enabled, non-empty supplier addresses in slot order 1, 2, 3, with a comma
    ''' separator only between entries. With slots 1 and 3 enabled and holding "a" and "c", the text
    ''' ends in "a", the separator, then "c".
    ''' </summary>
    Private Sub AddSupplierEmailMenuItem(ByRef theMenu As ContextMenuStrip, docType As PurchaseOrderFunctions.PurchaseOrderDocumentType, orderDoc As PurchaseOrderFunctions.PurchaseOrder, supp As SupplierFunctions.SupplierCode)

        Dim uptMenuOption As New ToolStripMenuItem

        Dim emailList As String = String.Empty
        If PurchaseOrderModule.GetSystemSettings().sendSupplierEmailsToAddress1 AndAlso supp.E_MAIL <> String.Empty Then
            emailList = supp.E_MAIL
        End If
        If PurchaseOrderModule.GetSystemSettings().sendSupplierEmailsToAddress2 AndAlso supp.E_MAIL2 <> String.Empty Then
            If emailList <> String.Empty Then
                emailList &= Constants.commaSeperator
            End If
            emailList &= supp.E_MAIL2
        End If
        If PurchaseOrderModule.GetSystemSettings().sendSupplierEmailsToAddress3 AndAlso supp.E_MAIL3 <> String.Empty Then
            If emailList <> String.Empty Then
                emailList &= Constants.commaSeperator
            End If
            emailList &= supp.E_MAIL3
        End If

        uptMenuOption.Text = "Email " & Constants.PurchaseOrder.abbrev & String.Empty & orderDoc.id & " to " & emailList
        Select Case docType
            Case PurchaseOrderFunctions.PurchaseOrderDocumentType.UPDATED
                uptMenuOption.Text &= " (UPDATED)"
            Case PurchaseOrderFunctions.PurchaseOrderDocumentType.CANCELLED
                uptMenuOption.Text &= " (CANCELLED)"
            Case PurchaseOrderFunctions.PurchaseOrderDocumentType.NEW_PO
        End Select
        uptMenuOption.Tag = New PurchaseOrderFunctions.PurchaseOrderDocumentSelection(docType, orderDoc)

        AddHandler uptMenuOption.Click, AddressOf EmailSupplierClick

        theMenu.Items.Add(uptMenuOption)

    End Sub

    ''' <summary>
    ''' The Tag is read late-bound from the sender and unpacked into the order and document type. A
    ''' RecoverableException from saving the PDF is swallowed, and any other exception propagates.
    ''' </summary>
    Private Sub SendDocumentClick(sender As Object, e As EventArgs)

        Dim submittedData As PurchaseOrderFunctions.PurchaseOrderDocumentSelection = DirectCast(sender, Object).Tag
        Dim theOrder As PurchaseOrderFunctions.PurchaseOrder = submittedData.po
        Dim docType As PurchaseOrderFunctions.PurchaseOrderDocumentType = submittedData.documentType

        Try
            PurchaseOrderModule.SavePurchaseOrderPdf(theOrder, docType)
        Catch ex As AdvantageCommonCode.RecoverableException
            'do nothing
        End Try

    End Sub

    ''' <summary>
    ''' Same unpacking as SendDocumentClick, but emails the document with the INTERNAL target. Only
    ''' a RecoverableException is swallowed.
    ''' </summary>
    Private Sub EmailInternalClick(sender As Object, e As EventArgs)

        Dim submittedData As PurchaseOrderFunctions.PurchaseOrderDocumentSelection = DirectCast(sender, Object).Tag
        Dim theOrder As PurchaseOrderFunctions.PurchaseOrder = submittedData.po
        Dim docType As PurchaseOrderFunctions.PurchaseOrderDocumentType = submittedData.documentType

        Try
            PurchaseOrderModule.EmailPurchaseOrder(theOrder, CreditControllerFunctions.EmailTarget.INTERNAL, docType)
        Catch ex As AdvantageCommonCode.RecoverableException
            'do nothing
        End Try


    End Sub

    ''' <summary>
    ''' Same unpacking, but emails the document with the SUPPLIER target and the chosen document
    ''' type.
    ''' </summary>
    Private Sub EmailSupplierClick(sender As Object, e As EventArgs)

        Dim submittedData As PurchaseOrderFunctions.PurchaseOrderDocumentSelection = DirectCast(sender, Object).Tag
        Dim theOrder As PurchaseOrderFunctions.PurchaseOrder = submittedData.po
        Dim docType As PurchaseOrderFunctions.PurchaseOrderDocumentType = submittedData.documentType

        Try
            PurchaseOrderModule.EmailPurchaseOrder(theOrder, CreditControllerFunctions.EmailTarget.SUPPLIER, docType)
        Catch ex As AdvantageCommonCode.RecoverableException
            'do nothing
        End Try

    End Sub

    ''' <summary>
    ''' Continues unless the dialog returns No. After SendPurchaseOrderCheck succeeds, it shows the
    ''' completion message and reloads the current page (pagesForward 0) with the current sort. A
    ''' RecoverableException skips both the message and the reload.
    ''' </summary>
    Private Sub ConfirmOrderActionClick(sender As Object, e As EventArgs)

        Dim theOrder As PurchaseOrderFunctions.PurchaseOrder = sender.Tag
        If MessageBox.Show("Are you sure you want to cancel " & Constants.PurchaseOrder.abbrev & String.Empty & theOrder.id & "?" & vbNewLine & vbNewLine & "This action cannot be undone.", "Cancel " & Constants.PurchaseOrder.abbrev & " transaction?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.No Then

            Try
                PurchaseOrderModule.SendPurchaseOrderCheck(theOrder)
                MessageBox.Show(Constants.PurchaseOrder.abbrev & " has been cancelled.", Constants.PurchaseOrder.abbrev & " Cancellation Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
                LoadPage(0, GetColumnSortName(_sortColumn), SortOrderLabel(_sortOrder))
            Catch ex As AdvantageCommonCode.RecoverableException
            End Try

        End If

    End Sub

#End Region

End Class
