' Builds two tabs of the ledger document form for a purchase order, an authorisation tab and a
' delivery tab, and wires up the grid, checkbox and button handlers that drive receiving goods
' against the order. The delivery tab's line-items grid is kept in _activeGrid, and that shared
' field is what the focus, cell-entry and quantity handlers act on. Edits to the received-quantity
' column flow through OnQuantityCellChanged into RefreshButtonState, which decides whether the
' summary (save) button shows. The tab's Enter and Leave events show and hide the two action
' buttons, which must be created by the Initialise methods first.
Imports AdvantageControls
Imports TALLEREX.PurchaseOrderFunctions
Imports TALLEREX.LedgerDocumentFunctions
Imports TALLEREX.LineItemFunctions
Imports TALLEREX.SetupDataFunctions
Imports AdvantageCommonCode

Partial Public NotInheritable Class LedgerDocumentForm
    Inherits AdvantageControls.FrmAdvantageBaseForm

    ''' <summary>
    ''' Adds a tab listing the order's authorisation history and any approval or rejection message,
    ''' plus a status strip naming the pending authorisation group when the order is waiting for
    ''' approval.
    ''' </summary>
    Private Sub BuildAuthorisationTab(ByVal order As PurchaseOrder)
        Dim _tabApprovals As New TabPage(StringTable.Lookup(-1251580877))
        _tabApprovals.Name = StringTable.Lookup(-1251622718)
        Dim pnlDeliveryTabsStatus As Panel = Nothing

        ' The grey status strip exists only for statuses in the awaiting-authorisation set, so
        ' pnlDeliveryTabsStatus stays Nothing otherwise and the SendToBack step at the end is
        ' skipped.
        If PurchaseOrderStatusRules.awaitingAuthosation.Contains(order.poStatus) Then
            pnlDeliveryTabsStatus = New Panel
            pnlDeliveryTabsStatus.BackColor = Color.DarkGray
            pnlDeliveryTabsStatus.Dock = DockStyle.Bottom
            pnlDeliveryTabsStatus.Height = 50
            ' Authorisation groups are cached on the module and loaded lazily the first time any
            ' form needs them.
            If PurchaseOrderModule._authorisationGroups Is Nothing Then
                PurchaseOrderModule.LoadAuthorisationGroups()
            End If

            Dim selectedGroup As PurchaseOrderAuthorisationGroup = Nothing
            Try
                ' If the group id cannot be resolved, a placeholder group carrying only a name
                ' from the string table is shown instead, so the tab still builds.
                selectedGroup = PurchaseOrderAuthorisationGroup.getGroupById(PurchaseOrderModule._authorisationGroups, order.awaitingAuthorisationInGroup)
            Catch ex As RecoverableException
                selectedGroup = New PurchaseOrderAuthorisationGroup
                selectedGroup.name = StringTable.Lookup(-1251622733)
            End Try
            Dim sb As New System.Text.StringBuilder
            ' When no user rights are cached yet, they are fetched for a one-user list made from a
            ' default user, so GetUserRightsList below has something to return.
            If PurchaseOrderModule.GetUserRightsList() Is Nothing Then
                Dim users As New List(Of AdvantageCommonCode.Licencing.User)
                Dim defaultUser As New AdvantageCommonCode.Licencing.User With {
.name = StringTable.Lookup(-1251622740),
.emailAddress = StringTable.Lookup(-1251491753)
}
                users.Add(defaultUser)
                PurchaseOrderModule.GetUserRightsForUsers(users, False)
            End If
            Dim usersList As List(Of PurchaseOrderUserRights) = PurchaseOrderModule.GetUserRightsList()

            If usersList IsNot Nothing Then
                ' Builds a bracketed list of initials for the group's authorisers: the first gets
                ' an opening prefix, each later one a separator, and "]" closes it. For example,
                ' authorisers with initials AB and CD give prefix + "AB" + separator + "CD" + "]".
                For Each authority As PurchaseOrderAuthoriser In selectedGroup.authorisers
                    Try
                        ' An authoriser whose rights lookup raises RecoverableException is left
                        ' out of the list without any message.
                        Dim userRights As PurchaseOrderUserRights = PurchaseOrderUserRights.getUserRightsById(usersList, authority.emailAddress)
                        If sb.Length = 0 Then
                            sb.Append(StringTable.Lookup(-1251622762))
                        Else
                            sb.Append(StringTable.Lookup(-1251475760))
                        End If
                        sb.Append(userRights.getInitials)
                    Catch ex As RecoverableException
                    End Try
                Next
                ' The closing bracket is added only if at least one initial was appended, so an
                ' empty list leaves no stray "]".
                If sb.Length > 0 Then sb.Append("]"c)
            End If

            ' The label reads as the looked-up prefix, then the group name, then the initials
            ' list, which may be empty.
            Dim lbl As Label = GridHelper.CreateLabel(StringTable.Lookup(-1251622770) & selectedGroup.name & sb.ToString, FontStyle.Bold)
            lbl.TextAlign = ContentAlignment.MiddleCenter
            lbl.Dock = DockStyle.Fill
            lbl.Padding = New Padding(0)
            lbl.AutoSize = False

            pnlDeliveryTabsStatus.Controls.Add(lbl)

            _tabApprovals.Controls.Add(pnlDeliveryTabsStatus)
        End If


        ' Table layout: row 0 is a fixed 60-pixel heading and row 1 holds the authorisation grid;
        ' message rows are appended below it.
        Dim tabApprovals As New AdvantageControls.AdvantageTableLayoutPanel()
        tabApprovals.BackColor = Color.White
        tabApprovals.Dock = DockStyle.Fill

        tabApprovals.RowCount = 2
        tabApprovals.ColumnCount = 1
        tabApprovals.AutoScroll = True
        tabApprovals.RowStyles.Add(New RowStyle(SizeType.Absolute, 60))
        tabApprovals.RowStyles.Add(New RowStyle(SizeType.AutoSize))

        Dim lblApprovalHistoryHeading As Label = GridHelper.CreateHeaderLabel(StringTable.Lookup(-1251622830), FontStyle.Regular)
        tabApprovals.Controls.Add(lblApprovalHistoryHeading, 0, 0)

        Dim _dgv_authorisations As New DataGridView
        GridHelper.StyleGrid(_dgv_authorisations, False)
        _dgv_authorisations.Dock = DockStyle.Fill
        _dgv_authorisations.AutoSize = True

        _dgv_authorisations.EnableHeadersVisualStyles = False
        _dgv_authorisations.AllowUserToAddRows = False
        _dgv_authorisations.AllowUserToDeleteRows = False
        _dgv_authorisations.AllowUserToResizeColumns = False
        _dgv_authorisations.AllowUserToResizeRows = False
        _dgv_authorisations.RowHeadersVisible = False
        _dgv_authorisations.BackgroundColor = Color.White

        _dgv_authorisations.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        _dgv_authorisations.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

        _dgv_authorisations.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        _dgv_authorisations.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        _dgv_authorisations.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
        _dgv_authorisations.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        _dgv_authorisations.ShowEditingIcon = False
        _dgv_authorisations.BorderStyle = BorderStyle.None

        _dgv_authorisations.Columns.Add(GridHelper.CreateTextColumn(StringTable.Lookup(-1251580666), 100, True, DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft))
        _dgv_authorisations.Columns.Add(GridHelper.CreateTextColumn(StringTable.Lookup(-1251609890), 100, True, DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft))
        _dgv_authorisations.Columns.Add(GridHelper.CreateTextColumn(StringTable.Lookup(-1251622837), 200, True, DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft))

        ' Each authorisation becomes a read-only row of formatted timestamp, status and name; a
        ' null collection leaves the grid with headers only.
        If order.authorisations IsNot Nothing Then
            For Each poAuth As PurchaseOrderAuthorisation In order.authorisations
                Dim row As New DataGridViewRow
                row.Cells.Add(GridHelper.CreateTextCell(poAuth.timestamp.ToString(StringTable.Lookup(-1251539933))))
                row.Cells.Add(GridHelper.CreateTextCell(poAuth.status))
                row.Cells.Add(GridHelper.CreateTextCell(poAuth.name))

                _dgv_authorisations.Rows.Add(row)
            Next
        End If

        tabApprovals.Controls.Add(_dgv_authorisations, 0, 1)

        ' A non-null approval message adds two rows for a heading label and the message text; the
        ' rejection block below does the same for a rejection message.
        If order.approvalMessage IsNot Nothing Then
            tabApprovals.RowCount += 2
            Dim lblPendingApprovalHeading As Label = GridHelper.CreateHeaderLabel(StringTable.Lookup(-1251622850), FontStyle.Regular)
            tabApprovals.Controls.Add(lblPendingApprovalHeading, 0, 2)

            Dim lblPendingApprovalMessage As Label = GridHelper.CreateLabel(order.approvalMessage, FontStyle.Regular)
            tabApprovals.Controls.Add(lblPendingApprovalMessage, 0, 3)
        End If

        If order.rejectionMessage IsNot Nothing Then
            tabApprovals.RowCount += 2
            Dim lblPendingApprovalHeading As Label = GridHelper.CreateHeaderLabel(StringTable.Lookup(-1251622891), FontStyle.Regular)
            tabApprovals.Controls.Add(lblPendingApprovalHeading, 0, 2)

            Dim lblPendingApprovalMessage As Label = GridHelper.CreateLabel(order.rejectionMessage, FontStyle.Regular)
            tabApprovals.Controls.Add(lblPendingApprovalMessage, 0, 3)
        End If

        _tabApprovals.Controls.Add(tabApprovals)
        ' The status panel is docked Bottom and the table Fill; WinForms docks controls from the
        ' back of the z-order first, so sending the panel to the back lets it claim the bottom
        ' strip before the table fills the rest.
        If pnlDeliveryTabsStatus IsNot Nothing Then

            pnlDeliveryTabsStatus.SendToBack()
        End If

        DocumentTabControl.TabPages.Add(_tabApprovals)
    End Sub

    ''' <summary>
    ''' Adds the delivery tab. Its rows are the past-deliveries heading and grid, a status heading
    ''' and detail, the line-items grid, then extra controls whose number depends on whether the
    ''' order is complete.
    ''' </summary>
    Private Sub BuildDeliveryTab(ByVal order As PurchaseOrder)
        Dim tp As New TabPage(StringTable.Lookup(-1251622636))
        tp.Name = StringTable.Lookup(-1251622660)

        Dim tabDelivery As New AdvantageControls.AdvantageTableLayoutPanel()
        tabDelivery.BackColor = Color.White
        tabDelivery.Dock = DockStyle.Fill

        ' Starts with five rows (0–4); the branch below adds five more for an open order or one
        ' for a completed order.
        tabDelivery.RowCount = 5
        tabDelivery.ColumnCount = 2
        tabDelivery.AutoScroll = True
        tabDelivery.RowStyles.Add(New RowStyle(SizeType.Absolute, 60))
        tabDelivery.RowStyles.Add(New RowStyle(SizeType.AutoSize))

        tabDelivery.ColumnStyles.Clear()
        tabDelivery.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        tabDelivery.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))

        Dim lblReceiptDatesHeading As Label = GridHelper.CreateHeaderLabel(StringTable.Lookup(-1251622899), FontStyle.Regular)
        lblReceiptDatesHeading.Padding = New Padding(0, 10, 0, 10)

        tabDelivery.Controls.Add(lblReceiptDatesHeading, 0, 0)
        tabDelivery.SetColumnSpan(lblReceiptDatesHeading, 2)

        Dim dgvDeliveries As DataGridView = BuildDeliveriesGrid(order)
        tabDelivery.Controls.Add(dgvDeliveries, 0, 1)
        tabDelivery.SetColumnSpan(dgvDeliveries, 2)

        ' With no deliveries recorded, the heading and grid rows are collapsed to height 0 and
        ' hidden rather than removed, so the later rows keep their fixed indexes.
        If order.deliveries Is Nothing OrElse order.deliveries.Count = 0 Then
            tabDelivery.RowStyles(0).Height = 0
            lblReceiptDatesHeading.Visible = False
            lblReceiptDatesHeading.Padding = New Padding(0)
            tabDelivery.RowStyles(1).Height = 0
            dgvDeliveries.Visible = False
        End If

        Dim statusStatus As String = Nothing
        Dim statusDetail As String = Nothing
        Dim addButtons As Boolean = False

        ' addButtons is set to True only on the not-complete branch, alongside the open-order
        ' status text.
        If order.orderComplete Then
            statusStatus = StringTable.Lookup(-1251620889)
            statusDetail = StringTable.Lookup(-1251620900)
        Else
            statusStatus = StringTable.Lookup(-1251620990)
            statusDetail = StringTable.Lookup(-1251620998)
            addButtons = True
        End If

        Dim lblDeliveryStatus As Label = GridHelper.CreateHeaderLabel(statusStatus, FontStyle.Regular)
        tabDelivery.Controls.Add(lblDeliveryStatus, 0, 2)
        tabDelivery.SetColumnSpan(lblDeliveryStatus, 2)

        Dim lblStatusDetail As Label = GridHelper.CreateLabel(statusDetail, FontStyle.Regular)
        lblStatusDetail.Padding = New Padding(0, 10, 0, 10)
        tabDelivery.Controls.Add(lblStatusDetail, 0, 3)
        tabDelivery.SetColumnSpan(lblStatusDetail, 2)

        ' The line-items grid is stored in _activeGrid because WarnReadOnlyCell, OnTabEnter and
        ' the quantity handler all work through that field.
        _activeGrid = BuildLineItemsGrid(order)
        tabDelivery.Controls.Add(_activeGrid, 0, 4)
        tabDelivery.SetColumnSpan(_activeGrid, 2)

        Dim lblDateLabel As Label
        Dim lblConfirmationResult As Label

        ' An open order gets rows 5–9: an options heading with a note box, a date heading, a
        ' confirmation label and an editable order-complete checkbox.
        If Not order.orderComplete Then
            tabDelivery.RowCount += 5

            If addButtons Then
                Dim lblOtherActionOption As Label = GridHelper.CreateHeaderLabel(StringTable.Lookup(-1251621132), FontStyle.Regular)
                tabDelivery.Controls.Add(lblOtherActionOption, 0, 5)
                tabDelivery.SetColumnSpan(lblOtherActionOption, 2)

                _noteTextBox = GridHelper.CreateTextBox(String.Empty, 20)
                _noteTextBox.Padding = New Padding(0, 20, 0, 0)
                _noteTextBox.Size = New Size(300, 20)
                tabDelivery.Controls.Add(_noteTextBox, 0, 6)
                tabDelivery.SetColumnSpan(_noteTextBox, 2)
            End If

            lblDateLabel = GridHelper.CreateHeaderLabel(StringTable.Lookup(-1251621157), FontStyle.Regular)
            tabDelivery.Controls.Add(lblDateLabel, 0, 7)
            tabDelivery.SetColumnSpan(lblDateLabel, 2)

            lblConfirmationResult = GridHelper.CreateLabel(StringTable.Lookup(-1251621194), FontStyle.Regular)
            lblConfirmationResult.Padding = New Padding(0, 10, 0, 10)
            tabDelivery.Controls.Add(lblConfirmationResult, 0, 8)
            tabDelivery.SetColumnSpan(lblConfirmationResult, 2)

            ' The checkbox starts from order.orderComplete, which is False on this branch, so it
            ' opens unchecked.
            _orderCompleteCheckBox = GridHelper.CreateCheckBox(StringTable.Lookup(-1251621265))
            _orderCompleteCheckBox.Checked = order.orderComplete

            ' Each check or uncheck, including one made in code by RefreshButtonState or
            ' ConfirmOrderComplete, runs ConfirmOrderComplete.
            AddHandler _orderCompleteCheckBox.CheckedChanged, Sub(sender As Object, args As EventArgs) ConfirmOrderComplete()

            tabDelivery.Controls.Add(_orderCompleteCheckBox, 0, 9)
            tabDelivery.SetColumnSpan(_orderCompleteCheckBox, 2)
        Else

            ' A completed order gets just one extra row, holding a checked and disabled checkbox
            ' with no change handler.
            tabDelivery.RowCount += 1

            _orderCompleteCheckBox = GridHelper.CreateCheckBox(StringTable.Lookup(-1251621265))
            _orderCompleteCheckBox.Checked = order.orderComplete
            _orderCompleteCheckBox.Enabled = False
            tabDelivery.Controls.Add(_orderCompleteCheckBox, 0, 5)
            tabDelivery.SetColumnSpan(_orderCompleteCheckBox, 2)
        End If

        ' Both action buttons are created hidden or state-driven on ButtonPanel; they only appear
        ' when the tab is entered.
        InitialiseSecondaryButton()
        InitialiseDeliverAllButton()

        tp.Controls.Add(tabDelivery)
        DocumentTabControl.TabPages.Add(tp)

        ' Entering the tab shows the action buttons as their visibility flags allow, and leaving
        ' it hides them.
        AddHandler tp.Enter, AddressOf OnTabEnter

        AddHandler tp.Leave, AddressOf HideActionButtons
    End Sub

    ''' <summary>
    ''' Builds the past-deliveries grid: one row per delivery with date, user name and the
    ''' order-complete flag as a checkbox.
    ''' </summary>
    Private Function BuildDeliveriesGrid(ByVal order As PurchaseOrder) As DataGridView
        Dim grid As New DataGridView
        GridHelper.StyleGrid(grid, True)
        grid.Cursor = Cursors.Hand

        grid.Columns.Add(GridHelper.CreateTextColumn(StringTable.Lookup(-1251580666), 100, True, DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft))
        grid.Columns.Add(GridHelper.CreateTextColumn(StringTable.Lookup(-1251621315), 100, True, DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft))
        grid.Columns.Add(GridHelper.CreateTextColumn(StringTable.Lookup(-1251621338), 50, True, DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft))

        ' The double-click handler is attached only when there are deliveries, so an empty grid
        ' opens nothing.
        If order.deliveries IsNot Nothing AndAlso order.deliveries.Count > 0 Then
            For Each delivery As PoDelivery In order.deliveries
                Dim row As New DataGridViewRow
                Dim rowIndex As Integer = LineItemsGrid.Rows.Count - 1
                row.Cells.Add(GridHelper.CreateTextCell(delivery.deliveryDate.ToString(StringTable.Lookup(-1251539933))))
                row.Cells.Add(GridHelper.CreateTextCell(delivery.userFullName))
                row.Cells.Add(GridHelper.CreateCheckBoxCell(delivery.orderComplete))
                ' The PoDelivery object is kept on the row's Tag; OpenDeliveryDetail reads it back
                ' from there instead of looking the delivery up again.
                row.Tag = delivery
                grid.Rows.Add(row)
            Next
            AddHandler grid.CellDoubleClick, AddressOf OpenDeliveryDetail
        End If
        Return grid
    End Function

    ''' <summary>
    ''' Opens a modal detail dialog for the delivery on the double-clicked row, passing the form's
    ''' current document as the purchase order.
    ''' </summary>
    Private Sub OpenDeliveryDetail(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' Header clicks report index -1 for the row or column, so they are ignored.
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            Try
                ' A RecoverableException raised while loading or showing the dialog is swallowed,
                ' leaving the user on the tab.
                Dim delivery As PoDelivery = CType(CType(sender, DataGridView).Rows(e.RowIndex).Tag, PoDelivery)
                Dim frm As New TALLEREX.FrmDeliveryDetail
                frm.LoadDelivery(CType(_currentDocument, PurchaseOrder), delivery)
                frm.ShowDialog()
            Catch ex As RecoverableException
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds the line-items grid with fixed columns 0–4 (stock code, description, ordered,
    ''' delivered, remaining) and, for receivable statuses, an editable received column at index 5.
    ''' </summary>
    Private Function BuildLineItemsGrid(ByVal order As PurchaseOrder) As DataGridView
        Dim grid As New DataGridView

        GridHelper.StyleGrid(grid, False)

        grid.Dock = DockStyle.Fill
        grid.AutoSize = True

        grid.EnableHeadersVisualStyles = False
        grid.AllowUserToAddRows = False
        grid.AllowUserToDeleteRows = False
        grid.AllowUserToResizeColumns = False
        grid.AllowUserToResizeRows = False
        grid.RowHeadersVisible = False
        grid.BackgroundColor = Color.White

        grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        grid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

        grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        grid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        grid.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
        grid.SelectionMode = DataGridViewSelectionMode.CellSelect

        grid.ShowEditingIcon = False
        grid.BorderStyle = BorderStyle.None

        grid.Columns.Add(GridHelper.CreateTextColumn(StringTable.Lookup(-1251581135), 100, True, DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft))

        grid.Columns.Add(GridHelper.CreateTextColumn(StringTable.Lookup(-1251479977), 100, True, DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft))

        grid.Columns.Add(GridHelper.CreateTextColumn(StringTable.Lookup(-1251601358), 50, True, DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft))

        grid.Columns.Add(GridHelper.CreateTextColumn(StringTable.Lookup(-1251601365), 50, True, DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft))

        grid.Columns.Add(GridHelper.CreateTextColumn(StringTable.Lookup(-1251621348), 50, True, DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft))

        ' Only receivable statuses get the entry column and the change handler; otherwise the grid
        ' shows quantities only.
        If PurchaseOrderStatusRules.ReceivableStatuses.Contains(order.poStatus) Then

            ' This column passes False in the flag position where every fixed column passes True,
            ' and it is the only column whose values the quantity handler rewrites.
            Dim receivedCellColumn As DataGridViewColumn = GridHelper.CreateTextColumn(StringTable.Lookup(-1251621391), 50, False, DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft)
            ' The display format is "n" followed by the setup's quantity decimal places; with
            ' QTY_DP = 2 the format is "n2" and 1.5 shows as "1.50".
            receivedCellColumn.DefaultCellStyle.Format = "n" & SetupData.getSetupData(TALLEREX.Constants.AccountFilter.None, False).QTY_DP

            grid.Columns.Add(receivedCellColumn)

            ' OnQuantityCellChanged hard-codes columns 4 and 5, which relies on this column being
            ' added sixth, directly after the remaining column.
            AddHandler grid.CellValueChanged, AddressOf OnQuantityCellChanged
        End If
        Dim firstUnenteredreceivedCell As DataGridViewTextBoxCell = Nothing
        For Each item As LineItem In order.lineItems

            Dim pageLine As DataGridViewRow = New DataGridViewRow()

            Dim gridLineCode As DataGridViewTextBoxCell = GridHelper.CreateTextCell(item.STOCK_CODE)
            pageLine.Cells.Add(gridLineCode)

            Dim gridLineDescription As DataGridViewTextBoxCell = GridHelper.CreateTextCell(item.DESCRIPTION)
            pageLine.Cells.Add(gridLineDescription)

            Dim gridLineQtyOrdered As DataGridViewTextBoxCell = GridHelper.CreateTextCell(Format(item.QTY_ORDER, SetupData.getQuantityFormat))
            pageLine.Cells.Add(gridLineQtyOrdered)

            Dim gridLineQtyDelivered As DataGridViewTextBoxCell = GridHelper.CreateTextCell(Format(item.QTY_DELIVERED, SetupData.getQuantityFormat))
            pageLine.Cells.Add(gridLineQtyDelivered)

            ' Remaining is ordered minus delivered; for example 10 ordered and 4 delivered gives
            ' 6. OnQuantityCellChanged later uses this as the upper limit for an entry.
            Dim gridLineQtyRemaining As DataGridViewTextBoxCell = GridHelper.CreateTextCell(Format(item.QTY_ORDER - item.QTY_DELIVERED, SetupData.getQuantityFormat))
            pageLine.Cells.Add(gridLineQtyRemaining)

            ' The check here must match the one above so that each row has exactly as many cells
            ' as the grid has columns.
            If PurchaseOrderStatusRules.ReceivableStatuses.Contains(order.poStatus) Then
                Dim receivedCell As DataGridViewTextBoxCell = GridHelper.CreateTextCell(String.Empty)
                pageLine.Cells.Add(receivedCell)

                ' Remembers the received cell of the first line not yet fully delivered. For lines
                ' (ordered 5, delivered 5) and (3, 1), the second line's cell is picked.
                If firstUnenteredreceivedCell Is Nothing And item.QTY_DELIVERED < item.QTY_ORDER Then
                    firstUnenteredreceivedCell = receivedCell
                End If

            End If

            grid.Rows.Add(pageLine)
        Next

        ' Clears the default selection of the top-left cell so that selection lands on the first
        ' received cell still to be entered, if there is one.
        grid.Rows(0).Cells(0).Selected = False
        If firstUnenteredreceivedCell IsNot Nothing Then firstUnenteredreceivedCell.Selected = True

        AddHandler grid.CellEnter, AddressOf WarnReadOnlyCell
        Return grid
    End Function

    ''' <summary>
    ''' When a cell in a read-only column is entered, sends a keystroke sequence from the string
    ''' table, unless _allowBlankAsZero is set (OnTabEnter sets it while it focuses the grid in
    ''' code).
    ''' </summary>
    Private Sub WarnReadOnlyCell(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If _activeGrid.CurrentRow.Cells(e.ColumnIndex).ReadOnly And Not _allowBlankAsZero Then
            SendKeys.Send(StringTable.Lookup(-1251621395))
        End If
    End Sub

    ''' <summary>
    ''' Creates the hidden summary button on ButtonPanel that saves the delivery; _isSummaryVisible
    ''' records its intended visibility so OnTabEnter can restore it.
    ''' </summary>
    Private Sub InitialiseSecondaryButton()
        _buttonSummary = GridHelper.CreateButton(StringTable.Lookup(-1251576901))
        _buttonSummary.Location = New Point(619, 18)
        _buttonSummary.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        AddHandler _buttonSummary.Click, AddressOf SaveDelivery
        _buttonSummary.Visible = False
        _isSummaryVisible = False
        ButtonPanel.Controls.Add(_buttonSummary)
    End Sub

    ''' <summary>
    ''' Creates the button that fills received quantities, labelled from system settings;
    ''' UpdateReceiveAllButton sets its initial state before it is added to ButtonPanel.
    ''' </summary>
    Private Sub InitialiseDeliverAllButton()
        _actionButton2 = GridHelper.CreateButton(PurchaseOrderModule.GetSystemSettings().deliverAllButtonLabel)
        _actionButton2.Location = New Point(27, 18)
        _actionButton2.Anchor = AnchorStyles.Top Or AnchorStyles.Left

        AddHandler _actionButton2.Click, AddressOf FillReceivedQuantities
        UpdateReceiveAllButton()

        ButtonPanel.Controls.Add(_actionButton2)
    End Sub

    ''' <summary>
    ''' _allowBlankAsZero acts as a guard here: the body runs only when it is False, and it is held
    ''' True around Focus so that the CellEnter handler does not send keys during focusing done in
    ''' code.
    ''' </summary>
    Private Sub OnTabEnter(ByVal sender As Object, ByVal e As EventArgs)
        If Not _allowBlankAsZero Then
            HideTabPanels()
            If _isSummaryVisible Then
                _buttonSummary.Show()
            End If
            If _deliverAllVisible Then
                _actionButton2.Show()
            End If
            _allowBlankAsZero = True
            _activeGrid.Focus()
            _allowBlankAsZero = False
        End If
    End Sub

    ''' <summary>
    ''' Buttons stay visible while the document state reports an update in progress, so a save
    ''' started from them is not hidden mid-way.
    ''' </summary>
    Private Sub HideActionButtons(ByVal sender As Object, ByVal e As EventArgs)
        If Not CurrentDocumentState.IsUpdating() Then
            _buttonSummary.Hide()
            _actionButton2.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Validates the received cell after each edit, then recalculates the summary and receive-all
    ''' buttons. Writing the cell value again raises this event once more, and that second pass sees
    ''' the normalised text.
    ''' </summary>
    Private Sub OnQuantityCellChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

        _activeGrid = CType(sender, DataGridView)

        ' Only the received column (index 5) of a data row is validated; other changes just
        ' refresh the buttons.
        If e.ColumnIndex = 5 And e.RowIndex > -1 Then
            ' Non-numeric input is cleared to an empty string.
            If Not IsNumeric(_activeGrid.Item(5, e.RowIndex).Value) Then
                _activeGrid.Item(5, e.RowIndex).Value = String.Empty
            Else
                Dim value As Decimal = CDec(_activeGrid.Item(5, e.RowIndex).Value)

                ' Entries above the remaining quantity are capped to it. With remaining "6.00",
                ' typing 9 stores "6.00"; typing 0 clears the cell.
                If value > CDec(_activeGrid.Item(4, e.RowIndex).Value) Then
                    _activeGrid.Item(5, e.RowIndex).Value = _activeGrid.Item(4, e.RowIndex).Value
                ElseIf value = 0D Then
                    _activeGrid.Item(5, e.RowIndex).Value = String.Empty
                Else
                    ' Other valid values are reformatted to the quantity decimal places; with
                    ' QTY_DP = 2, an entry of 3 becomes "3.00".
                    _activeGrid.Item(5, e.RowIndex).Value = Format(value, "n" & SetupData.getSetupData(TALLEREX.Constants.AccountFilter.None, False).QTY_DP)
                End If
            End If
        End If
        RefreshButtonState()
        UpdateReceiveAllButton()

    End Sub

    ''' <summary>
    ''' Runs on every change of the order-complete checkbox and then recalculates the summary
    ''' button.
    ''' </summary>
    Private Sub ConfirmOrderComplete()
        ' The Yes/No prompt appears only when the line-status flag under this key is True and the
        ' box has just been checked; answering No unchecks the box, which raises CheckedChanged
        ' and reruns this method, this time without the prompt.
        If GetLineStatusFlags()(StringTable.Lookup(-1251621423)) And _orderCompleteCheckBox.Checked AndAlso MessageBox.Show(StringTable.Lookup(-1251621461), StringTable.Lookup(-1251621700), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            _orderCompleteCheckBox.Checked = False
        End If
        RefreshButtonState()
    End Sub

    ''' <summary>
    ''' Reads the two line-status flags; the summary button shows when lines report changes or when
    ''' the checkbox differs from _isConfirmed.
    ''' </summary>
    Private Sub RefreshButtonState()
        Dim flags As Dictionary(Of String, Boolean) = GetLineStatusFlags()
        Dim linesOutstanding As Boolean = flags(StringTable.Lookup(-1251621423))
        Dim hasChanges As Boolean = flags(StringTable.Lookup(-1251621760))
        ' With no lines outstanding, the order-complete box is forced on, which fires
        ' ConfirmOrderComplete if the box was unchecked.
        If Not linesOutstanding AndAlso _orderCompleteCheckBox IsNot Nothing Then
            _orderCompleteCheckBox.Checked = True
        End If
        ' A checkbox state that differs from _isConfirmed counts as an unsaved change even when
        ' the line quantities themselves are unchanged.
        If _orderCompleteCheckBox IsNot Nothing AndAlso _orderCompleteCheckBox.Checked <> _isConfirmed Then
            hasChanges = True
        End If
        ' The flag is stored as well as applied, so that OnTabEnter can show the button again
        ' after the tab is re-entered.
        _buttonSummary.Visible = hasChanges
        _isSummaryVisible = hasChanges
    End Sub
End Class
