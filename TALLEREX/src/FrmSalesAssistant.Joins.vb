''' <summary>
''' Joins the names the sales assistant's parts use to the controls its designer part creates, and
''' holds the due-list members the credit-control part calls.
''' </summary>
Partial Public Class FrmSalesAssistant

    ''' <summary>The due list: each customer with an outstanding invoice, account and name.</summary>
    Friend ReadOnly Property DueListGrid As DataGridView
        Get
            Return LinesGrid
        End Get
    End Property

    Private ReadOnly Property ParametersTab As TabPage
        Get
            Return SalesTab
        End Get
    End Property

    ''' <summary>No part creates the view-enquiries button: a plain button, not shown.</summary>
    Private ViewEnquiriesButton As New Button

    ''' <summary>
    ''' Attaches the handlers nothing attaches: the window's start and tab change, the order and
    ''' invoice grids, their page, settings and template buttons, the credit-control panel's customer
    ''' list, due list, buttons, grids, switches and links; fills the template menus.
    ''' </summary>
    Private Sub AttachHandlers()
        AddHandler Load, Sub() ShowSelectedTab()
        AddHandler Load, Sub() FilterDropdown.populate(CustomerFunctions.Customer.getCustomers(), False, Nothing)
        AddHandler MainTabControl.Selected, Sub() If MainTabControl.SelectedTab Is ParametersTab Then RefreshDueList()
        AddHandler MainTabControl.Selecting, Sub(s, a) ValidateTabSelection(MainTabControl, a)
        AddHandler PaymentsGrid.CellDoubleClick, Sub(s, a) RunStep(Sub() OpenOrderDocument(s, a))
        AddHandler PaymentsGrid.ColumnHeaderMouseClick, Sub(s, a) RunStep(Sub() SortByColumn(s, a))
        AddHandler PaymentsGrid.CellMouseDown, AddressOf SelectRowOnRightClick
        AddHandler PaymentsGrid.CellMouseUp, AddressOf ShowOrderContextMenu
        AddHandler PrintButton.Click, Sub(s, a) RunStep(Sub() ShowPreviousPage(s, a))
        AddHandler RefreshButton.Click, Sub(s, a) RunStep(Sub() ShowNextPage(s, a))
        AddHandler HistoryGrid.CellDoubleClick, Sub(s, a) RunStep(Sub() OpenInvoiceDocument(s, a))
        AddHandler HistoryGrid.ColumnHeaderMouseClick, AddressOf SortByColumnHeader
        AddHandler HistoryGrid.CellMouseDown, AddressOf SelectInvoiceRowOnRightClick
        AddHandler HistoryGrid.CellMouseUp, AddressOf ShowInvoiceContextMenu
        AddHandler EditButton.Click, AddressOf GoToPreviousPage
        AddHandler CloseButton.Click, Sub(s, a) RunStep(Sub() ResetSalesOrderList(s, a))
        AddHandler DeleteButton.Click, AddressOf ResetInvoiceList
        AddHandler NewButton.Click, AddressOf ReloadCurrentPage
        AddHandler ExportButton.Click, Sub(s, a) RunStep(Sub() ShowFirstPage(s, a))
        AddHandler ConfirmButton.Click, AddressOf GoToNextPage
        AddHandler OrdersGrid.CellMouseDown, AddressOf SelectTransactionRowOnRightClick
        AddHandler OrdersGrid.CellMouseUp, AddressOf ShowTransactionMenuOnClick
        AddHandler ItemsGrid.CellMouseDoubleClick, AddressOf OpenEmailDetails
        AddHandler DueListGrid.CellMouseDoubleClick, AddressOf OpenCustomerFromGrid
        AddHandler DueListGrid.RowsAdded, AddressOf OnGridRowsAdded
        AddHandler DueListGrid.RowsRemoved, AddressOf OnGridRowsRemoved
        AddHandler ApprovedCheckBox.CheckedChanged, AddressOf SendRemindersChanged
        AddHandler ActiveCheckBox.CheckedChanged, AddressOf SendStatementsChanged
        AddHandler HelpLink.LinkClicked, AddressOf OpenReminderPatternLink
        AddHandler GetLinkLabel13.LinkClicked, AddressOf OpenAllInvoicesLink
        AddHandler FilterDropdown.SelectedIndexChanged, Sub() If FilterDropdown.SelectedItem IsNot Nothing Then GetSelectedCustomer()
        AddHandler BrowseButton.Click, Sub(s, a) RunStep(Sub() ShowSettingsAndReload(s, a))
        AddHandler AddButton.Click, AddressOf ShowInvoiceSettingsAndReload
        AddHandler GetButton7.Click, AddressOf ShowTemplateMenu
        AddHandler GetButton8.Click, AddressOf ShowInvoiceTemplateMenu
        BuildSalesOrderMenus()
        BuildInvoiceMenus()
        AddHandler ReportLink.LinkClicked, Sub(s, a) RunStep(Sub() RunRefreshLink(s, a))
        AddHandler SearchButton.Click, AddressOf OnRefreshClicked
        AddHandler GetButton21.Click, AddressOf OnResetClicked
        AddHandler GetButton11.Click, AddressOf OpenSettings
        AddHandler CancelButton.Click, Sub(s, a) RunStep(Sub() SendCreditControlLetter(s, a))
    End Sub

    ''' <summary>Runs a step of the window; a RecoverableException stops it with its message, as the menu stops a job.</summary>
    Private Sub RunStep(stepToRun As Action)
        Try
            stepToRun()
        Catch ex As AdvantageCommonCode.RecoverableException
            If ex.Message <> String.Empty Then MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>Rebuilds the due list from the accounts' outstanding invoices.</summary>
    Friend Sub RefreshDueList()
        RunStep(AddressOf DataService.runRefresh)
    End Sub

    ''' <summary>Shows the due list held.</summary>
    Friend Sub ShowDueList()
        DueListGrid.Rows.Clear()
        For Each entry In DataService.getDueInvoiceAccountRefsAndAccountNames()
            DueListGrid.Rows.Add(entry.Key, entry.Value)
        Next
    End Sub

    ''' <summary>A customer whose reminders are switched off leaves the due list; switched on, they come back.</summary>
    Private Sub UpdateDueListEntry(customer As CreditControllerFunctions.CcCustomer)
        Dim row = DueListGrid.Rows.Cast(Of DataGridViewRow)().FirstOrDefault(Function(r) CStr(r.Cells(0).Value) = customer.accountRef)
        If Not customer.sendReminders AndAlso row IsNot Nothing Then
            DueListGrid.Rows.Remove(row)
        ElseIf customer.sendReminders AndAlso row Is Nothing Then
            DueListGrid.Rows.Add(customer.accountRef, If(CustomerFunctions.Customer.findByAccountRef(customer.accountRef)?.NAME, String.Empty))
        End If
    End Sub

End Class
