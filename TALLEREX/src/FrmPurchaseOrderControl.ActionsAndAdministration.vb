' Handles the user actions of the purchase-order control form: approving or rejecting orders from
' grid buttons, opening ledger documents, managing authorisation groups and user rights, editing
' thresholds, system settings and templates, and filtering, searching and sorting the paged order
' list. Most handlers follow one pattern: open a modal dialog, write the result into
' PurchaseOrderModule on OK, persist it, then repopulate the affected grid. Grid row indexes are
' used directly as indexes into module lists, so grid order must match list order. LoadPage always
' receives the filter, sort column name and direction held in _sortColumn and _sortOrder.
Imports AdvantageCommonCode
Imports AdvantageCommonCode.Licencing
Imports AdvantageControls

Partial Public Class FrmPurchaseOrderControl
    Inherits FrmAdvantageBaseForm

#Region "Member variables"
#End Region

#Region "View awaiting authorisation"

    ''' <summary>
    ''' Columns 10 and 11 are the approve and reject buttons, and row -1 is the header, so other
    ''' clicks are ignored. Cell 0 of the row holds the purchase order id used to find the order in
    ''' the open list.
    ''' </summary>
    Private Sub HandlePurchaseOrderActionClick(sender As Object, e As DataGridViewCellMouseEventArgs)
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 10 Then
            Dim purchaseOrder As PurchaseOrderFunctions.PurchaseOrder
            ' Approval asks for a note only when approval notes are enabled in the system
            ' settings. If the note dialog is cancelled, EditApprovalMessage throws
            ' RecoverableException, which skips the action. The empty Catch makes that a silent
            ' cancel.
            If e.ColumnIndex = 10 Then
                Try
                    If PurchaseOrderModule.GetSystemSettings().enableApprovalNotes Then
                        purchaseOrder = PurchaseOrderFunctions.PurchaseOrder.findPurchaseOrderByIdInList(PurchaseOrderModule._openPurchaseOrders, CType(ItemsGrid.Rows(e.RowIndex).Cells(0).Value, Integer))
                        EditApprovalMessage(purchaseOrder, PurchaseOrderFunctions.PurchaseOrderApprovalAction.APPROVAL)
                    End If
                    ' The text returned by ProcessPurchaseOrderAction is shown directly as the
                    ' confirmation message.
                    MessageBox.Show(PurchaseOrderModule.ProcessPurchaseOrderAction(PurchaseOrderModule._openPurchaseOrders, CType(ItemsGrid.Rows(e.RowIndex).Cells(0).Value, Integer), "Approve button"), "Approving Expense", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Catch ex As RecoverableException
                End Try
            End If
            ' Rejection always asks for a message, whatever the approval-notes setting. Cancelling
            ' the dialog throws before ProcessPurchaseOrderAction runs, so the order is left
            ' unchanged.
            If e.ColumnIndex = 11 Then
                Try
                    purchaseOrder = PurchaseOrderFunctions.PurchaseOrder.findPurchaseOrderByIdInList(PurchaseOrderModule._openPurchaseOrders, CType(ItemsGrid.Rows(e.RowIndex).Cells(0).Value, Integer))
                    EditApprovalMessage(purchaseOrder, PurchaseOrderFunctions.PurchaseOrderApprovalAction.REJECTION)
                    PurchaseOrderModule.ProcessPurchaseOrderAction(PurchaseOrderModule._openPurchaseOrders, CType(ItemsGrid.Rows(e.RowIndex).Cells(0).Value, Integer), "Reject button")
                    MessageBox.Show("Expense has been rejected", "Expense Rejected", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch ex As RecoverableException
                End Try
            End If
            ' Reloaded once the click is done: Mono's grid reads the clicked cell after this handler.
            BeginInvoke(New MethodInvoker(AddressOf LoadOrderSummaries))
        End If
    End Sub

    ''' <summary>
    ''' Prefills the dialog with the order's current approval or rejection message and writes the
    ''' edited text back onto the same order object. Cancel becomes a RecoverableException. Any
    ''' other failure is also rethrown as RecoverableException, so callers need only one Catch to
    ''' treat every outcome other than OK as "do not proceed".
    ''' </summary>
    Private Sub EditApprovalMessage(ByRef purchaseOrder As PurchaseOrderFunctions.PurchaseOrder, messageType As PurchaseOrderFunctions.PurchaseOrderApprovalAction)
        Dim message As String = Nothing
        Select Case messageType
            Case PurchaseOrderFunctions.PurchaseOrderApprovalAction.APPROVAL
                message = purchaseOrder.approvalMessage
            Case PurchaseOrderFunctions.PurchaseOrderApprovalAction.REJECTION
                message = purchaseOrder.rejectionMessage
        End Select

        Dim getMessageForm As New FrmGetApprovalOrRejectionMessage()
        getMessageForm.ApplyMode(messageType, message)
        Try

            Dim dr = getMessageForm.ShowDialog()
            If dr = DialogResult.OK Then
                message = getMessageForm.GetEnteredMessage()
                Select Case messageType
                    Case PurchaseOrderFunctions.PurchaseOrderApprovalAction.APPROVAL
                        purchaseOrder.approvalMessage = message
                    Case PurchaseOrderFunctions.PurchaseOrderApprovalAction.REJECTION
                        purchaseOrder.rejectionMessage = message
                End Select
            Else
                ' A non-OK result must throw, not return, because the caller has no other way to
                ' tell that the user backed out.
                Throw New RecoverableException()
            End If
        Catch ex As RecoverableException
            ' Rethrown unchanged, so the cancel signal is not caught by the general handler below
            ' and wrapped a second time.
            Throw
        Catch ex As Exception
            Throw New RecoverableException
        End Try

    End Sub
#End Region

#Region "Awaiting authorisation mouse clicks"
    ''' <summary>
    ''' The clicked row index is used directly as the index into _purchaseOrders, so the grid rows
    ''' must be in the same order as that list. Transaction and nominal codes are shown; department
    ''' codes are hidden.
    ''' </summary>
    Private Sub OpenLedgerDocumentForEditing(sender As Object, e As DataGridViewCellMouseEventArgs)
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            Dim lino = PurchaseOrderModule.CreateLedgerDocumentOptions()
            lino.displayTransactionCodes = True
            lino.displayNominalCodes = True
            lino.displayDepartmentCodes = False
            PurchaseOrderModule.EditLedgerDocument(PurchaseOrderModule._purchaseOrders(e.RowIndex), lino)
        End If
    End Sub
#End Region

#Region "View recent expenses"

    ''' <summary>
    ''' Indexes _openPurchaseOrders by row and hides transaction, nominal and department codes in
    ''' the ledger document view.
    ''' </summary>
    Private Sub OpenLedgerDocumentReadOnly(sender As Object, e As DataGridViewCellMouseEventArgs)
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            Dim lino = PurchaseOrderModule.CreateLedgerDocumentOptions()
            lino.displayTransactionCodes = False
            lino.displayNominalCodes = False
            lino.displayDepartmentCodes = False
            PurchaseOrderModule.EditLedgerDocument(PurchaseOrderModule._openPurchaseOrders(e.RowIndex), lino)
        End If
    End Sub

    Private Sub ClearSessionClick(sender As Object, e As EventArgs)
        PurchaseOrderModule.CreatePurchaseOrder()
    End Sub

    Private Sub RefreshDataClick(sender As Object, e As EventArgs)
        PurchaseOrderModule.RefreshData()
    End Sub

    ''' <summary>
    ''' _isLoaded makes the first activation do the loading and later activations do nothing. Groups
    ''' are loaded before users, and users before user rights.
    ''' </summary>
    Private Sub InitialiseForm(sender As Object, e As EventArgs)
        If Not _isLoaded Then
            RefreshPurchaseOrders()
            PopulateUsers(False, True)
            Try
                ' A RecoverableException while loading group policies is reported with a warning,
                ' but the form still counts as loaded.
                PopulateUserRights(False)
            Catch ex As RecoverableException
                MessageBox.Show(StringLookup.Lookup(-1251663124), StringLookup.Lookup(-1251663221), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
            _isLoaded = True
        End If
    End Sub
#End Region

#Region "Update Awaiting Authorisation"

    ''' <summary>
    ''' Groups must be loaded into the module before PopulateAuthorisationGroups reads
    ''' _authorisationGroups.
    ''' </summary>
    Friend Sub RefreshPurchaseOrders()
        PurchaseOrderModule.LoadAuthorisationGroups()
        PopulateAuthorisationGroups()
    End Sub

    ''' <summary>
    ''' Builds one row per group with two cells: the group name and its parent's name. A
    ''' parentGroupId of -1 means no parent and shows "None". A parent id that cannot be resolved
    ''' also shows "None" instead of stopping the loop.
    ''' </summary>
    Private Sub PopulateAuthorisationGroups()
        Dim temp As String
        Dim grpsListRow As DataGridViewRow
        GridHelper.StyleGrid(HistoryGrid, False)
        If PurchaseOrderModule._authorisationGroups IsNot Nothing Then
            For Each grp In PurchaseOrderModule._authorisationGroups
                temp = String.Empty
                If grp.parentGroupId = -1 Then
                    temp = "None"
                Else
                    Try
                        temp = PurchaseOrderFunctions.PurchaseOrderAuthorisationGroup.getGroupById(
                            PurchaseOrderModule._authorisationGroups, grp.parentGroupId).name
                    Catch ex As RecoverableException
                        temp = "None"
                    End Try
                End If

                grpsListRow = New DataGridViewRow
                grpsListRow.Cells.Add(GridHelper.CreateTextCell(grp.name))
                grpsListRow.Cells.Add(GridHelper.CreateTextCell(temp))

                HistoryGrid.Rows.Add(grpsListRow)

            Next
        End If
    End Sub

    ''' <summary>
    ''' Passes the row index to EditAuthorisationGroup as the group's position, then rebuilds the
    ''' groups grid so the change appears.
    ''' </summary>
    Private Sub DeleteAuthorisationGroupClick(sender As Object, e As DataGridViewCellMouseEventArgs)
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then

            PurchaseOrderModule.EditAuthorisationGroup(e.RowIndex)
            PopulateAuthorisationGroups()

        End If
    End Sub

    ''' <summary>
    ''' After a group is added, the grid is rebuilt from the module list so the new group appears.
    ''' </summary>
    Friend Sub ReloadGroupsOnMouse(sender As Object, e As MouseEventArgs)
        PurchaseOrderModule.AddAuthorisationGroup()
        PopulateAuthorisationGroups()
    End Sub

    ''' <summary>
    ''' Show the users assigned policies
    ''' </summary>
    ''' <param name="fillGrid">whether the users are listed in the grid</param>
    Friend Sub PopulateUsers(ByVal showLogins As Boolean, ByVal fillGrid As Boolean)
        ' InitialiseUserLists runs before the loop, so AddUserWithRights fills freshly initialised
        ' module lists. When fillGrid is False, only those module lists are filled, which
        ' GetUserRights relies on.
        Dim teamUsers = PurchaseOrderModule.LoadUsers(showLogins)
        PurchaseOrderModule.InitialiseUserLists()
        Dim policies = PurchaseOrderModule.GetUserRightsForUsers(teamUsers, showLogins)
        Dim usersGridRow As DataGridViewRow
        If fillGrid Then
            GridHelper.StyleGrid(AttachmentsGrid, False)
        End If
        For Each member In teamUsers
            ' policies is treated as parallel to teamUsers: the policy at index i belongs to user
            ' i. IndexOf returns the first equal entry, so two equal users would both get the
            ' first one's policy.
            Dim userPolicy = policies(teamUsers.IndexOf(member))
            PurchaseOrderModule.AddUserWithRights(member, userPolicy)

            If fillGrid Then
                usersGridRow = New DataGridViewRow
                usersGridRow.Cells.Add(GridHelper.CreateTextCell(member.name))
                usersGridRow.Cells.Add(GridHelper.CreateTextCell(member.emailAddress))
                ' Column 2 holds the group name; UpdateUserGroupCell later rewrites this cell in
                ' place.
                usersGridRow.Cells.Add(GridHelper.CreateTextCell(userPolicy.authorisationGroupName))
                AttachmentsGrid.Rows.Add(usersGridRow)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Relies on grid row i and entry i of GetUserRightsList being the same user. After editing,
    ''' only the group-name cell is refreshed rather than the whole grid.
    ''' </summary>
    Friend Sub UpdateUserGroupCell(sender As Object, e As DataGridViewCellMouseEventArgs)
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            PurchaseOrderModule.EditUserRights(e.RowIndex)
            AttachmentsGrid.Rows(e.RowIndex).Cells(2).Value = PurchaseOrderModule.GetUserRightsList()(e.RowIndex).authorisationGroupName
        End If
    End Sub

    ''' <summary>
    ''' Show group member policies
    ''' </summary>
    Friend Sub PopulateUserRights(ByVal attemptToLogin As Boolean)
        ' Each row's Tag keeps the policy object itself, so EditUserRightsOnClick gets the policy
        ' from the clicked row without searching by index.
        Dim groupUserRights = PurchaseOrderFunctions.PurchaseOrderUserRights.getGroupPolicies(attemptToLogin)
        Dim rowAdd As DataGridViewRow

        GridHelper.StyleGrid(GetLinesGrid, False)
        For Each userrights In groupUserRights
            rowAdd = New DataGridViewRow()
            rowAdd.Cells.Add(GridHelper.CreateTextCell(userrights.name))
            rowAdd.Tag = userrights
            GetLinesGrid.Rows.Add(rowAdd)

        Next
    End Sub

    ''' <summary>
    ''' Select group
    ''' </summary>
    Friend Sub EditUserRightsOnClick(sender As Object, e As DataGridViewCellMouseEventArgs)
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            EditUserRights(CType(GetLinesGrid.Rows(e.RowIndex).Tag, PurchaseOrderFunctions.PurchaseOrderUserRights), True)
        End If
    End Sub

    ''' <summary>
    ''' Reloads users, then groups, then group policies, passing True to the first argument of
    ''' PopulateUsers and PopulateUserRights, unlike the False used on first load.
    ''' </summary>
    Private Sub RefreshAllLists(sender As Object, e As EventArgs)
        PopulateUsers(True, True)
        RefreshPurchaseOrders()
        PopulateUserRights(True)
    End Sub

    Private Sub AddUserRightsClick(sender As Object, e As EventArgs)
        ' An id of 0 is how this new, unsaved policy is passed to FrmEditUserRights and
        ' SaveUserRightsChange.
        Dim newGroup = New PurchaseOrderFunctions.PurchaseOrderUserRights()
        newGroup.id = 0
        newGroup.name = "New Authorisation Group"
        Dim form As New FrmEditUserRights

        EditUserRights(newGroup, False)
    End Sub

    ''' <summary>
    ''' Uses the project's default FrmEditUserRights instance, so the dialog is loaded with this
    ''' policy before it is shown. On OK, the edited policy is timestamped, saved, and both the
    ''' policy and user grids are rebuilt.
    ''' </summary>
    Private Sub EditUserRights(ByVal group As PurchaseOrderFunctions.PurchaseOrderUserRights,
                            ByVal timeout As Boolean)
        My.Forms.FrmEditUserRights.LoadUserRights(Nothing, group)

        Dim result = My.Forms.FrmEditUserRights.ShowDialog()

        If result = DialogResult.OK Then
            group = My.Forms.FrmEditUserRights.GetUserRights()
            group.timestamp = Now
            ' timeout comes from the caller: True when editing an existing policy, False when
            ' adding one.
            PurchaseOrderModule.SaveUserRightsChange(group, timeout, True)
            PopulateUserRights(True)
            PopulateUsers(True, True)
            ' If the saved policy is the one the logged-in user belongs to, the cached rights for
            ' that user are reloaded so the new settings take effect without logging in again.
            If PurchaseOrderModule.GetUserRights().groupPolicyId = group.id Then
                'need to update the login variable group policy
                PurchaseOrderModule.SetUserRights(PurchaseOrderModule.GetUserRightsForUser(Licence.getUser()))
            End If
        End If
    End Sub

    Private Sub ShowInfoClick(ByVal sender As Object, ByVal e As EventArgs)
        MessageBox.Show("To change which logins are being shown please click on Select Logins on the top of the page to the right.", "Filter By Approval Threshold", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
#End Region

#Region "System settings etc"

    ''' <summary>
    ''' The dialog receives the supplier codes filtered for purchase orders together with the
    ''' current account limits. Limits are replaced and persisted only on OK, so cancelling leaves
    ''' the stored limits unchanged.
    ''' </summary>
    Private Sub EditSupplierThresholdsClick(sender As Object, e As EventArgs)

        Dim editSupplierThresholdsForm As New FrmEditSupplierThresholds
        editSupplierThresholdsForm.LoadThresholds(SupplierFunctions.SupplierCode.getSupplierCodes(Constants.AccountFilter.PURCHASE_ORDER, False, False, False, False, Nothing, Nothing), PurchaseOrderModule.GetAccountLimits())

        Dim result = editSupplierThresholdsForm.ShowDialog()

        If result = DialogResult.OK Then
            PurchaseOrderModule.SetAccountLimits(editSupplierThresholdsForm.GetThresholds())
            PurchaseOrderModule.SavePocObject(StringLookup.Lookup(-1251663421), PurchaseOrderModule.GetAccountLimits())

        End If
    End Sub

    Private Sub CloseAndExit(sender As Object, e As EventArgs)
        MailMergeServiceStatusLauncher.ShowServiceStatus(True)
    End Sub

    ''' <summary>
    ''' Edit the users System Settings
    ''' </summary>
    Private Sub EditSystemSettingsClick(sender As Object, e As EventArgs)

        ' Settings are replaced in the module and persisted only on OK. LandscapeCheckedChanged
        ' saves under the same lookup key.
        Dim systemSettingsForm As New FrmSystemSettings
        systemSettingsForm.LoadSettings(PurchaseOrderModule.GetSystemSettings())

        Dim result = systemSettingsForm.ShowDialog()

        If result = DialogResult.OK Then

            PurchaseOrderModule.SetSystemSettings(systemSettingsForm.GetSettings())
            PurchaseOrderModule.SavePocObject(StringLookup.Lookup(-1251663444), PurchaseOrderModule.GetSystemSettings())

        End If
    End Sub

    ''' <summary>
    ''' The menu is cleared first, so rebuilding it does not duplicate items. Items appear in the
    ''' order added: PDF, covering email, internal email, then the landscape toggle.
    ''' </summary>
    Private Sub BuildTemplateMenu()

        GetLineContextMenu.Items.Clear()

        AddTemplateMenuItem(PurchaseOrderFunctions.PurchaseOrderTemplateTypes.PDF)
        AddTemplateMenuItem(PurchaseOrderFunctions.PurchaseOrderTemplateTypes.COVERING_EMAIL)
        AddTemplateMenuItem(PurchaseOrderFunctions.PurchaseOrderTemplateTypes.INTERNAL_EMAIL)
        AddTemplateMenuItem(PurchaseOrderFunctions.PurchaseOrderTemplateTypes.LANDSCAPE_FLAG)

    End Sub
    ''' <summary>
    ''' Every item gets the Click handler. The landscape item also becomes a check item whose state
    ''' is saved through CheckedChanged.
    ''' </summary>
    Private Sub AddTemplateMenuItem(ByVal templateType As PurchaseOrderFunctions.PurchaseOrderTemplateTypes)
        Dim button As New ToolStripMenuItem
        Dim buttonName As String = Nothing

        Select Case templateType
            Case PurchaseOrderFunctions.PurchaseOrderTemplateTypes.PDF
                buttonName = "Edit PDF Template"
            Case PurchaseOrderFunctions.PurchaseOrderTemplateTypes.COVERING_EMAIL
                buttonName = "Edit Covering Email Template"
            Case PurchaseOrderFunctions.PurchaseOrderTemplateTypes.INTERNAL_EMAIL
                buttonName = "Edit Internal Email Template"
            Case PurchaseOrderFunctions.PurchaseOrderTemplateTypes.LANDSCAPE_FLAG
                buttonName = "Landscape"
                button.CheckOnClick = True
                ' The initial checked state is set before the CheckedChanged handler is attached,
                ' so showing the stored setting does not save it again.
                button.Checked = PurchaseOrderModule.GetSystemSettings().pdfLandscape
                AddHandler button.CheckedChanged, AddressOf LandscapeCheckedChanged
        End Select


        button.Text = buttonName
        button.Tag = templateType

        AddHandler button.Click, AddressOf TemplateMenuItemClick

        GetLineContextMenu.Items.Add(button)
    End Sub

    ''' <summary>
    ''' The landscape item also raises Click, so it is skipped here. Its change is handled only by
    ''' LandscapeCheckedChanged.
    ''' </summary>
    Private Sub TemplateMenuItemClick(ByVal button As ToolStripMenuItem, ByVal e As EventArgs)


        Dim templateType As PurchaseOrderFunctions.PurchaseOrderTemplateTypes = CType(button.Tag, PurchaseOrderFunctions.PurchaseOrderTemplateTypes)

        If templateType <> PurchaseOrderFunctions.PurchaseOrderTemplateTypes.LANDSCAPE_FLAG Then
            PurchaseOrderModule.EditEmailTemplate(templateType)
        End If

    End Sub

    Private Sub ShowTemplateMenu(sender As Object, e As EventArgs)
        ' Opens the menu at an offset of 40 pixels right and 60 up from the top-left of the
        ' control that was clicked.
        GetLineContextMenu.Show(CType(sender, Control), 40, -60)

    End Sub

    ''' <summary>
    ''' Writes the toggle straight into the settings object returned by GetSystemSettings and
    ''' persists the whole settings object at once.
    ''' </summary>
    Private Sub LandscapeCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim landscape = CType(sender, ToolStripMenuItem).Checked
        PurchaseOrderModule.GetSystemSettings().pdfLandscape = landscape
        PurchaseOrderModule.SavePocObject(StringLookup.Lookup(-1251663444), PurchaseOrderModule.GetSystemSettings())
    End Sub
#End Region

#Region "Filter buttons"

    ''' <summary>
    ''' Reloads only after MarkFilterSet has run at least once, so this event does not reload the
    ''' page before any filter has been chosen.
    ''' </summary>
    Private Sub RefreshIfFilterSet(sender As Object, e As EventArgs)
        If _hasFilterBeenSet Then
            LoadPage(0, GetColumnSortName(_sortColumn), SortOrderLabel(_sortOrder))
        End If
    End Sub

    Private Sub MarkFilterSet(sender As Object, e As EventArgs)
        _hasFilterBeenSet = True
    End Sub

    ''' <summary>
    ''' The first argument to LoadPage selects the filter: 0 for all, -1 for unassigned, 1 for
    ''' assigned. The current sort column and direction are kept.
    ''' </summary>
    Private Sub ShowAllClick(sender As Object, e As EventArgs)
        LoadPage(0, GetColumnSortName(_sortColumn), SortOrderLabel(_sortOrder))
    End Sub

    Private Sub ShowUnassignedClick(sender As Object, e As EventArgs)
        LoadPage(-1, GetColumnSortName(_sortColumn), SortOrderLabel(_sortOrder))
    End Sub

    Private Sub ShowAssignedClick(sender As Object, e As EventArgs)
        LoadPage(1, GetColumnSortName(_sortColumn), SortOrderLabel(_sortOrder))
    End Sub

#End Region

#Region "Search Actions"

    Private Sub SearchButtonClick(sender As Object, e As EventArgs)
        ApplySearch()
    End Sub

    Private Sub SearchKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)

        If e.KeyCode = Keys.Enter Then
            ApplySearch()
        End If

        If e.KeyCode = Keys.Escape Then
            ClearSearch()
        End If
    End Sub

    ''' <summary>
    ''' Blank or whitespace-only text is ignored, so the active search stays as it was. Otherwise
    ''' the search flag is set, the button is highlighted, the clear button is shown, and paging
    ''' restarts at page 0.
    ''' </summary>
    Private Sub ApplySearch()

        If Not NotesTextBox.Text.isNullEmptyOrWhiteSpace() Then
            _isSearchActive = True
            ActionButton7.BackColor = Color.LightGreen
            ActionButton8.Visible = True
            _currentPage = 0
            LoadPage(0, GetColumnSortName(_sortColumn), SortOrderLabel(_sortOrder))
        End If

    End Sub

    Private Sub ClearSearchClick(sender As Object, e As EventArgs)

        ClearSearch()

    End Sub

    ''' <summary>
    ''' Reverses every step of ApplySearch and reloads page 0 with the current sort, so the search
    ''' state and the buttons always change together.
    ''' </summary>
    Private Sub ClearSearch()
        _isSearchActive = False
        ActionButton7.BackColor = Color.Transparent
        ActionButton8.Visible = False
        NotesTextBox.Clear()
        _currentPage = 0
        LoadPage(0, GetColumnSortName(_sortColumn), SortOrderLabel(_sortOrder))
    End Sub
#End Region

#Region "Sort columns definitions"
    ''' <summary>
    ''' Sort grid columns according to heading pressed
    ''' </summary>
    ''' <param name="sender">objects owning this method</param>
    ''' <param name="e">associated mouse parameters</param>
    Private Sub SortColumnOnHeaderClick(sender As Object, e As DataGridViewCellMouseEventArgs)
        ' Clicking the same column while it is ascending sorts it descending. Any other click
        ' sorts ascending. For example, clicking a column twice gives ascending then descending,
        ' and a third click gives ascending again.
        Dim newColumn As DataGridViewColumn = ApprovalGrid.Columns(e.ColumnIndex)
        Dim oldColumn As DataGridViewColumn = _sortColumn
        Dim direction As System.ComponentModel.ListSortDirection

        If newColumn.SortMode <> DataGridViewColumnSortMode.NotSortable Then

            If Not oldColumn Is Nothing Then
                If oldColumn.Name = newColumn.Name And _sortOrder = SortOrder.Ascending Then
                    direction = System.ComponentModel.ListSortDirection.Descending
                Else
                    direction = System.ComponentModel.ListSortDirection.Ascending
                    'If we have changed column remove the sort arrow from previous one
                    oldColumn.HeaderCell.SortGlyphDirection = SortOrder.None
                End If
            Else
                direction = System.ComponentModel.ListSortDirection.Ascending
            End If

            Dim sort As SortOrder = CType(IIf(direction = System.ComponentModel.ListSortDirection.Ascending, SortOrder.Ascending, SortOrder.Descending), SortOrder)
            Dim columnName As String = GetColumnSortName(newColumn)
            Dim sortOrderText As String = SortOrderLabel(sort)
            ' LoadPage runs before the sort state is stored. If GetColumnSortName throws for an
            ' unmapped column, _sortColumn, _sortOrder and the glyph stay as they were.
            LoadPage(0, columnName, sortOrderText)
            _sortColumn = newColumn
            _sortOrder = sort


            newColumn.HeaderCell.SortGlyphDirection = sort

        End If

    End Sub

    ''' <summary>
    ''' convert column name to sort field.
    ''' </summary>
    ''' <param name="column">the sorted grid column</param>
    ''' <returns>the order by string to use in an SQL statement</returns>
    Private Function GetColumnSortName(ByVal column As DataGridViewColumn) As String
        ' A Nothing column falls back to creation_date. The first Case has no body, so that column
        ' keeps the default too.
        Dim orderBy = "creation_date"
        If Not column Is Nothing Then

            Select Case column.Name
                Case StringLookup.Lookup(-1251648677)
                Case StringLookup.Lookup(-1251593108)
                    orderBy = StringLookup.Lookup(-1251523711)
                Case StringLookup.Lookup(-1251648747)
                    orderBy = StringLookup.Lookup(-1251663595)
                Case StringLookup.Lookup(-1251648767)
                    orderBy = StringLookup.Lookup(-1251663610)
                Case StringLookup.Lookup(-1251648781)
                    orderBy = StringLookup.Lookup(-1251540008)
                Case StringLookup.Lookup(-1251648797)
                    orderBy = StringLookup.Lookup(-1251663631)
                Case StringLookup.Lookup(-1251648823)
                    orderBy = StringLookup.Lookup(-1251510417)
                Case StringLookup.Lookup(-1251648840)
                    orderBy = StringLookup.Lookup(-1251482664)
                Case StringLookup.Lookup(-1251648874)
                    orderBy = StringLookup.Lookup(-1251482616)
                Case StringLookup.Lookup(-1251648953)
                    orderBy = StringLookup.Lookup(-1251478984)
                Case StringLookup.Lookup(-1251648964)
                    orderBy = StringLookup.Lookup(-1251512264)
                Case StringLookup.Lookup(-1251648983)
                    orderBy = StringLookup.Lookup(-1251512280)
                Case StringLookup.Lookup(-1251648998)
                    orderBy = StringLookup.Lookup(-1251663662)
                Case StringLookup.Lookup(-1251649052)
                    orderBy = StringLookup.Lookup(-1251510539)
                ' Any grid column name not listed above throws, so each new sortable column needs
                ' a Case here.
                Case Else
                    Throw New RecoverableException("translateColumnToOrderBy() unknown column:" + column.Name + " please add to function")
            End Select

        End If
        Return orderBy
    End Function

    ''' <summary>
    ''' translate sort order to string ascending or descending
    ''' </summary>
    ''' <param name="direction">defined order</param>
    ''' <returns>string value to use in an order by statement</returns>
    Private Function SortOrderLabel(ByVal direction As SortOrder) As String
        ' Anything other than Ascending, including SortOrder.None, gives "desc".
        Dim order = "desc"
        If direction = SortOrder.Ascending Then
            order = "asc"
        End If
        Return order
    End Function

#End Region

#Region "Expedites"
    ''' <summary>
    ''' Trims the filter dropdown and visible controls to the user's purchase-order access level,
    ''' then loads the first page sorted by creation date, newest first.
    ''' </summary>
    Private Sub ApplyAccessLevel()
        _currentPage = 0
        Dim order = PurchaseOrderModule.GetUserRights().poAccess

        ' The "needing my approval" option is removed only when neither approval action is
        ' licensed and access is below ALL.
        If (Not Licence.getLicence.isActionLicensed(ProductAction.ProductActions.INVOICE_APPROVAL) And
            Not Licence.getLicence.isActionLicensed(ProductAction.ProductActions.PURCHASE_ORDER_APPROVAL)) And
                order <> PurchaseOrderFunctions.PurchaseOrderAccessLevel.ALL Then
            VendorList.Items.Remove("Only those expenses needing my approval")
        End If
        Select Case order
            Case PurchaseOrderFunctions.PurchaseOrderAccessLevel.ALL
                ' A team id of -1 adds users from every group. The exclusion flag comes from
                ' TakeSkipNextRefresh.
                AddGroupItems(VendorList, -1, TakeSkipNextRefresh())
            Case PurchaseOrderFunctions.PurchaseOrderAccessLevel.TEAMS_I_APPROVE
                ' add teams that the user is a thresholds approver to
                AddTeamsUserApproves(VendorList)
            Case PurchaseOrderFunctions.PurchaseOrderAccessLevel.TEAM
                ' add the users team
                VendorList.Items.Remove("I am the PO Approver for all Teams")
                AddGroupItems(VendorList, PurchaseOrderModule.GetUserRights().authorisationGroup, False)
            Case PurchaseOrderFunctions.PurchaseOrderAccessLevel.OWN
                VendorList.Items.Remove("I am the PO Approver for all Teams")
                VendorList.Items.Remove("Any expenses created by my team")
            ' NONE hides the list and its controls and exits early, so no default selection is
            ' made and no page is loaded.
            Case PurchaseOrderFunctions.PurchaseOrderAccessLevel.NONE
                VendorList.Items.Remove("I am the PO Approver for all Teams")
                VendorList.Items.Remove("Any expenses created by my team")
                VendorList.Items.Remove("Any expenses created by me")
                VendorList.Visible = False
                PrintButton.Visible = False
                getProjectGroup.Visible = False
                NoteLabel.Visible = False
                ApproveButton.Visible = False
                getRequiredByGroup.Visible = False
                ApprovalGrid.Visible = False
                Exit Sub
        End Select

        ' Index 0 requires the dropdown to still hold at least one item after the removals above.
        VendorList.SelectedIndex = 0
        TermsComboBox.SelectedIndex = 0
        getNominalGroup.Checked = True
        PriorityRadioButton.Checked = False
        If Not PurchaseOrderModule.GetSystemSettings().showPrepayLineItemButton Then
            GridColumn23.Visible = False
        End If
        ' The sort state and glyph are recorded after loading so they match what LoadPage was
        ' given. The next header click on the date column therefore toggles from descending.
        LoadPage(0, "creation_date", "desc")
        _sortColumn = dateDataGridViewTextBoxColumn
        _sortOrder = SortOrder.Descending
        dateDataGridViewTextBoxColumn.HeaderCell.SortGlyphDirection = SortOrder.Descending
    End Sub

    ''' <summary>
    ''' Adds the users of each team where the logged-in user's email address is an approver. Users
    ''' are not excluded by approval here.
    ''' </summary>
    Private Sub AddTeamsUserApproves(ByRef selectComboBox As ComboBox)
        For Each teamId In PurchaseOrderFunctions.PurchaseOrderAuthorisationGroup.getTeamsUserApproves(
                PurchaseOrderModule._authorisationGroups, Licence.getUser().emailAddress)
            AddGroupItems(selectComboBox, teamId, False)
        Next
    End Sub

    ''' <summary>
    ''' A team of -1 matches any group. The Contains check stops duplicates when this is called once
    ''' per team, as AddTeamsUserApproves does.
    ''' </summary>
    Private Sub AddGroupItems(ByRef selectCombobox As ComboBox, ByVal team As Integer, ByVal exludeUserApproved As Boolean)
        ' are we excluding users the user is the approver for or including

        Dim users = GetUserRights(exludeUserApproved)
        ' GetUserRights can still return Nothing if loading failed, and then nothing is added.
        If Not users Is Nothing Then
            ' select all the users from the team, add their login to the selection list in the combo box, if it doesn't already exist
            For Each userRights In users
                If Not selectCombobox.Items.Contains(userRights) AndAlso (team = -1 Or userRights.authorisationGroup = team) Then
                    selectCombobox.Items.Add(userRights)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Return all users, whether excluding from the same team or including members of the team
    ''' </summary>
    Private Function GetUserRights(ByVal excludeTeamMembers As Boolean) As List(Of PurchaseOrderFunctions.PurchaseOrderUserRights)
        ' get users
        Dim users As List(Of PurchaseOrderFunctions.PurchaseOrderUserRights) = PurchaseOrderModule.GetUserRightsList()
        ' The user list is loaded on demand. PopulateUsers with fillGrid False fills the module
        ' list without touching the users grid, then the list is read again.
        If users Is Nothing Then
            ' to add team members to dropdown need to load up the team list which is done in PopulateUsers()
            PopulateUsers(excludeTeamMembers, False)
            users = PurchaseOrderModule.GetUserRightsList()
        End If
        Return users
    End Function
#End Region
End Class
