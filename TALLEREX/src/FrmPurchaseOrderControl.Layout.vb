Imports AdvantageCommonCode
Imports TALLEREX.PurchaseOrderFunctions

''' <summary>
''' The purchase-order control screen's layout. The designer parts declare its controls (a named
''' copy the code uses and a numbered copy for the tabs and menus the named copy lacks) but no part
''' creates them: this is the one plain layout that does, and attaches the handlers the parts name.
''' </summary>
Partial Public Class FrmPurchaseOrderControl

#Region "Controls known by other names"
    ''' <summary>The supplier-invoice tab.</summary>
    Friend ReadOnly Property GetHistoryTab As TabPage
        Get
            ' Returns tabPage7, the "Invoices" page that InitializeComponent builds with an
            ' explanatory label and button18 on a strip.
            Return tabPage7
        End Get
    End Property

    ''' <summary>
    ''' Exposes tabPage8, the "Details" page, which InitializeComponent creates and adds to
    ''' ContentTabs with no controls of its own.
    ''' </summary>
    Friend ReadOnly Property GetDetailsTab As TabPage
        Get
            Return tabPage8
        End Get
    End Property

    ''' <summary>The spreadsheet import tab.</summary>
    Friend ReadOnly Property GetReceiptsTab As TabPage
        Get
            ' Returns tabPage6, the "Import" page, whose controls the accessors in the import
            ' region hand out.
            Return tabPage6
        End Get
    End Property

    ''' <summary>The project cost analysis and last-updated tab.</summary>
    Friend ReadOnly Property AnalysisTab As TabPage
        Get
            Return tabPage9
        End Get
    End Property

    ''' <summary>
    ''' Exposes tabPage10, titled "Documents", the ninth page in ContentTabs, created with no
    ''' controls.
    ''' </summary>
    Friend ReadOnly Property DocumentsTab As TabPage
        Get
            Return tabPage10
        End Get
    End Property

    ''' <summary>The group policies grid.</summary>
    Friend ReadOnly Property GetLinesGrid As DataGridView
        Get
            ' Returns dataGridView10, the single-column "Group policy" grid in the third cell of
            ' the administration table; double-clicking one of its cells runs
            ' EditUserRightsOnClick.
            Return dataGridView10
        End Get
    End Property

    ''' <summary>The templates menu.</summary>
    Friend ReadOnly Property GetLineContextMenu As ContextMenuStrip
        Get
            ' contextMenuStrip1 is created empty with _components as its container, so it is
            ' disposed with that container; no items are added in this layout.
            Return contextMenuStrip1
        End Get
    End Property

    ''' <summary>The delivery tab's refresh button.</summary>
    Friend ReadOnly Property GetCancelButton As Button
        Get
            ' Returns button17, the Deliveries page's Refresh button; AttachHandlers does not wire
            ' it, and its Click handler is attached only when setupDeliveryEditingArea runs.
            Return button17
        End Get
    End Property

    ''' <summary>The invoice tab's button.</summary>
    Friend ReadOnly Property GetAuditButton As Button
        Get
            ' Returns button18, "Link supplier invoices"; AttachHandlers does not wire it, and its
            ' handler is attached only by setUpInvoiceEditingArea.
            Return button18
        End Get
    End Property

    ''' <summary>
    ''' Returns button21, the order browser's "Next &gt;" button, whose Click runs
    ''' ShowAssignedClick.
    ''' </summary>
    Friend ReadOnly Property btnPageNext As Button
        Get
            Return button21
        End Get
    End Property

    ''' <summary>
    ''' Returns comboBox3, the analysis page's chooser; its fourth item (index 3) selects the
    ''' project cost grid in ShowAnalysisSelection.
    ''' </summary>
    Friend ReadOnly Property cboPurchaseOrderSelection As ComboBox
        Get
            Return comboBox3
        End Get
    End Property

    ''' <summary>The order browser's order-date column.</summary>
    Friend ReadOnly Property dateDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
        Get
            ' Returns GridColumn2, whose Name is replaced by a looked-up sort name and whose
            ' SortMode is Programmatic, so clicking its header does not sort the grid by itself.
            Return GridColumn2
        End Get
    End Property

    ''' <summary>The order browser's "first line only" choice.</summary>
    Friend ReadOnly Property getNominalGroup As RadioButton
        Get
            ' StandardRadioButton ("First") shares a panel with PriorityRadioButton ("All"), so
            ' checking one unchecks the other; only PriorityRadioButton's CheckedChanged is
            ' handled, and it fires either way.
            Return StandardRadioButton
        End Get
    End Property

    ''' <summary>
    ''' Returns DeliveryGroupBox, the group box titled "Lines" that holds the First/All choice.
    ''' </summary>
    Friend ReadOnly Property getProjectGroup As GroupBox
        Get
            Return DeliveryGroupBox
        End Get
    End Property

    ''' <summary>
    ''' Returns PaymentGroupBox, the "Search" group holding the field chooser, the search text box,
    ''' Search, and a Clear button that starts hidden.
    ''' </summary>
    Friend ReadOnly Property getRequiredByGroup As GroupBox
        Get
            Return PaymentGroupBox
        End Get
    End Property
#End Region

#Region "The import tab's controls, as the spreadsheet import names them"
    Friend Function GetReceiptsGrid() As DataGridView
        ' dataGridView8 is the "Rows not imported" grid docked at the bottom of the import page,
        ' 120 pixels high and created hidden.
        Return dataGridView8
    End Function
    ''' <summary>
    ''' Only the field is replaced: a grid passed in here is not added to tabPage6 by this code, and
    ''' the old grid stays on the page.
    ''' </summary>
    Friend Sub SetReceiptsGrid(grid As DataGridView)
        dataGridView8 = grid
    End Sub
    Friend Function GetReceiptsLabel() As Label
        Return label18
    End Function
    Friend Function GetMatchGrid() As DataGridView
        ' dataGridView9 is the editable list of orders read; every column except the "Post" check
        ' column is read-only.
        Return dataGridView9
    End Function
    ''' <summary>
    ''' As with SetReceiptsGrid, this reassigns only the field, and the handlers attached to the old
    ''' grid stay on it.
    ''' </summary>
    Friend Sub SetMatchGrid(grid As DataGridView)
        dataGridView9 = grid
    End Sub
    Friend Function GetMatchPanel() As Panel
        Return panel10
    End Function
    Friend Function GetDatePicker() As DateTimePicker
        ' Changing this date calls PurchaseOrderImport.SetOrderDates, but only while ImportLoaded
        ' is true.
        Return dateTimePicker1
    End Function
    Friend Function GetProgressPanel() As Panel
        ' panel11 is a strip holding progressBar2 and label20; it is created hidden with the rest
        ' of the import results.
        Return panel11
    End Function
    Friend Function GetProgressBar() As ProgressBar
        Return progressBar2
    End Function
    Friend Function GetProgressLabel() As Label
        Return label20
    End Function
    ''' <summary>The post-selected-orders button.</summary>
    Friend Function GetApproveButton() As Button
        ' button31 ("Post selected") starts hidden and runs
        ' PurchaseOrderImport.RunPostSelectedOrders.
        Return button31
    End Function
    ''' <summary>The clear-import button.</summary>
    Friend Function GetRejectButton() As Button
        ' button32 ("Clear") starts hidden and runs PurchaseOrderImport.ResetImport.
        Return button32
    End Function
#End Region

    ''' <summary>The sort column field initialiser runs before the controls exist, so there is none yet.</summary>
    Private Function GetDefaultSortColumn() As DataGridViewColumn
        Return Nothing
    End Function

    ''' <summary>
    ''' Creates the column into the caller's field through ByRef and returns that same instance, so
    ''' a field is assigned while the column is built inline in a NewGrid call; every column starts
    ''' not sortable.
    ''' </summary>
    Private Shared Function NewColumn(Of T As {DataGridViewColumn, New})(ByRef column As T, header As String) As T
        column = New T With {.HeaderText = header, .SortMode = DataGridViewColumnSortMode.NotSortable}
        Return column
    End Function

    ''' <summary>
    ''' Builds a read-only, full-row-select grid with auto-sized columns into the caller's field;
    ''' each unnamed column is named from grid.Columns.Count, which is read before AddRange adds the
    ''' array.
    ''' </summary>
    Private Shared Function NewGrid(ByRef grid As DataGridView, dock As DockStyle, ParamArray columns As DataGridViewColumn()) As DataGridView
        grid = New DataGridView With {.Dock = dock, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .ReadOnly = True, .RowHeadersVisible = False,
                                      .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells}
        For Each column In columns
            column.Name = If(column.Name = String.Empty, "Column" & grid.Columns.Count, column.Name)
        Next
        grid.Columns.AddRange(columns)
        Return grid
    End Function

    ''' <summary>
    ''' Auto-sized and docked left, so buttons placed in a Strip line up from the left at their text
    ''' widths.
    ''' </summary>
    Private Shared Function MakeButton(ByRef button As Button, text As String) As Button
        button = New Button With {.Text = text, .AutoSize = True, .Dock = DockStyle.Left}
        Return button
    End Function

    ''' <summary>
    ''' The page is only created and assigned here; InitializeComponent adds all pages to
    ''' ContentTabs together, in its own order.
    ''' </summary>
    Private Shared Function NewTab(ByRef tab As TabPage, name As String, text As String) As TabPage
        tab = New TabPage With {.Name = name, .Text = text}
        Return tab
    End Function

    ''' <summary>
    ''' Adds the controls in reverse because the last-added child is docked first: Strip(a, b) adds
    ''' b then a, so for left-docked children a sits leftmost and b follows it.
    ''' </summary>
    Private Shared Function Strip(ParamArray controls As Control()) As Panel
        Dim panel As New Panel With {.Dock = DockStyle.Top, .Height = 30}
        For i = controls.Length - 1 To 0 Step -1
            panel.Controls.Add(controls(i))
        Next
        Return panel
    End Function

    Private Sub InitializeComponent()
        _components = New System.ComponentModel.Container()
        Text = "Purchase orders"
        Size = New Size(1200, 760)
        StartPosition = FormStartPosition.CenterParent

        ' Header: title, progress and the signed-in user.
        HeaderPanel = New AdvantageControls.AdvantageHeaderPanel With {.Dock = DockStyle.Top, .Height = 48}
        TitleLabel = New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft}
        LoadProgress = New ProgressBar With {.Dock = DockStyle.Right, .Width = 240}
        DateLabel = New Label With {.Dock = DockStyle.Bottom, .Height = 18}
        SupplierLabel = New Label With {.Dock = DockStyle.Right, .Width = 200, .Visible = False, .Text = "Own orders only"}
        HeaderPanel.Controls.AddRange(New Control() {TitleLabel, SupplierLabel, LoadProgress, DateLabel})

        ContentTabs = New TabControl With {.Dock = DockStyle.Fill, .Name = "ContentTabs"}

        ' Awaiting my approval (approve/reject) and my orders (print/copy).
        NewTab(ItemsTab, "ItemsTab", "Awaiting approval")
        NewGrid(ItemsGrid, DockStyle.Top,
                NewColumn(GridColumn24, "Id"), NewColumn(GridImageColumn2, String.Empty), NewColumn(GridColumn25, "Raised by"), NewColumn(GridColumn26, "Approvers"),
                NewColumn(GridColumn27, "Account"), NewColumn(GridColumn28, "Supplier"), NewColumn(GridColumn29, "Description"), NewColumn(GridColumn30, "Net"),
                NewColumn(GridColumn31, "Tax"), NewColumn(GridColumn32, "Gross"), NewColumn(buttonColumn1, String.Empty), NewColumn(buttonColumn2, String.Empty))
        buttonColumn1.Text = "Approve" : buttonColumn1.UseColumnTextForButtonValue = True
        buttonColumn2.Text = "Reject" : buttonColumn2.UseColumnTextForButtonValue = True
        ItemsGrid.Height = 260
        NewGrid(LinesGrid, DockStyle.Fill,
                NewColumn(GridColumn33, "Id"), NewColumn(GridColumn34, "Status"), NewColumn(GridImageColumn3, String.Empty), NewColumn(GridColumn35, "Awaiting team"),
                NewColumn(GridColumn36, "Account"), NewColumn(GridColumn37, "Supplier"), NewColumn(GridColumn38, "Description"), NewColumn(GridColumn39, "Net"),
                NewColumn(GridColumn40, "Tax"), NewColumn(GridColumn41, "Gross"), NewColumn(buttonColumn3, String.Empty), NewColumn(buttonColumn4, String.Empty))
        buttonColumn3.Text = "Print" : buttonColumn3.UseColumnTextForButtonValue = True
        buttonColumn4.Text = "Copy" : buttonColumn4.UseColumnTextForButtonValue = True
        ItemsTab.Controls.AddRange(New Control() {LinesGrid, ItemsGrid, Strip(MakeButton(SaveButton, "Refresh"), MakeButton(NewButton, "New order"), MakeButton(ActionButton9, "Budgets"), MakeButton(EditButton, "Help"))})

        ' The order browser.
        NewTab(SummaryTab, "SummaryTab", "Orders")
        NewGrid(ApprovalGrid, DockStyle.Fill,
                NewColumn(GridColumn1, "Id"), NewColumn(GridColumn2, "Date"), NewColumn(GridImageColumn1, String.Empty), NewColumn(GridColumn3, "Raised by"),
                NewColumn(GridColumn4, "Approvers"), NewColumn(GridColumn5, "Status"), NewColumn(GridColumn6, "Awaiting team"), NewColumn(GridColumn7, "Order no."),
                NewColumn(GridColumn8, "Account"), NewColumn(GridColumn9, "Supplier"), NewColumn(GridColumn22, "Prepayment"), NewColumn(GridColumn23, "Prepay line"),
                NewColumn(GridColumn10, "Description"), NewColumn(GridColumn11, "Net"), NewColumn(GridColumn12, "Tax"), NewColumn(GridColumn13, "Gross"),
                NewColumn(GridColumn14, "Posted"), NewColumn(GridColumn15, "Product"), NewColumn(GridColumn16, "Nominal"), NewColumn(GridColumn17, "Department"),
                NewColumn(GridColumn18, "Project"), NewColumn(GridColumn19, "Line net"), NewColumn(GridColumn20, "Line tax"), NewColumn(GridColumn21, "Due"))
        For Each column As DataGridViewColumn In ApprovalGrid.Columns
            column.Name = column.HeaderText.Replace(" ", String.Empty)
        Next
        ' The date column is the one the sort-name lookup leaves on the default creation-date order.
        GridColumn2.Name = StringLookup.Lookup(-1251648677)
        GridColumn2.SortMode = DataGridViewColumnSortMode.Programmatic
        VendorList = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 260, .Dock = DockStyle.Left}
        VendorList.Items.AddRange(New Object() {"Any expenses created by me", Constants.AllowedUsers.AuthorisationGroup, Constants.AllowedUsers.Team, Constants.pleaseSelectString})
        TermsComboBox = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 140, .Dock = DockStyle.Left}
        TermsComboBox.Items.AddRange(New Object() {"Id", "Order number", "Supplier reference", "Account"})
        NotesTextBox = New TextBox With {.Width = 160, .Dock = DockStyle.Left}
        NoteLabel = New Label With {.AutoSize = True, .Dock = DockStyle.Left, .TextAlign = ContentAlignment.MiddleLeft}
        PaymentGroupBox = New GroupBox With {.Text = "Search", .Dock = DockStyle.Left, .Width = 560}
        PaymentGroupBox.Controls.Add(Strip(TermsComboBox, NotesTextBox, MakeButton(ActionButton7, "Search"), MakeButton(ActionButton8, "Clear")))
        ActionButton8.Visible = False
        DeliveryGroupBox = New GroupBox With {.Text = "Lines", .Dock = DockStyle.Left, .Width = 200}
        StandardRadioButton = New RadioButton With {.Text = "First", .Dock = DockStyle.Left, .AutoSize = True}
        PriorityRadioButton = New RadioButton With {.Text = "All", .Dock = DockStyle.Left, .AutoSize = True}
        DeliveryGroupBox.Controls.Add(Strip(StandardRadioButton, PriorityRadioButton))
        SearchPanel = New Panel With {.Dock = DockStyle.Top, .Height = 48}
        SearchPanel.Controls.AddRange(New Control() {DeliveryGroupBox, PaymentGroupBox})
        SummaryTab.Controls.AddRange(New Control() {ApprovalGrid, SearchPanel,
                                     Strip(VendorList, MakeButton(PrintButton, "Refresh"), MakeButton(ApproveButton, "< Previous"), NoteLabel, MakeButton(button21, "Next >"), MakeButton(RemoveButton, "Help"))})

        ' Deliveries.
        NewTab(AttachmentsTab, "AttachmentsTab", "Deliveries")
        NewGrid(dataGridView6, DockStyle.Fill,
                NewColumn(textColumn51, "Id"), NewColumn(textColumn52, "Order no."), NewColumn(imageColumn4, String.Empty), NewColumn(textColumn53, "Date"),
                NewColumn(textColumn54, "Account"), NewColumn(textColumn55, "Supplier"), NewColumn(textColumn56, "Delivered"), NewColumn(textColumn57, String.Empty),
                NewColumn(textColumn58, "GRN"), NewColumn(textColumn59, "Product"), NewColumn(textColumn60, "Part no."), NewColumn(textColumn61, "Ordered"),
                NewColumn(textColumn62, "This delivery"), NewColumn(textColumn63, "Delivered in all"))
        AttachmentsTab.Controls.AddRange(New Control() {dataGridView6, Strip(MakeButton(button17, "Refresh"))})

        ' Supplier invoices.
        NewTab(tabPage7, "tabPage7", "Invoices")
        label21 = New Label With {.Dock = DockStyle.Fill, .Text = "Received lines not yet invoiced are linked to supplier invoices."}
        tabPage7.Controls.AddRange(New Control() {label21, Strip(MakeButton(button18, "Link supplier invoices"))})

        NewTab(tabPage8, "tabPage8", "Details")
        ' Purchase orders imported from a spreadsheet: the orders read, their date, the rows refused.
        NewTab(tabPage6, "tabPage6", "Import")
        NewGrid(dataGridView9, DockStyle.Fill, NewColumn(checkColumn1, "Post"), NewColumn(textColumn5, "Account"), NewColumn(textColumn6, "Description"),
                NewColumn(textColumn7, "Net"), NewColumn(textColumn8, "Tax"), NewColumn(textColumn9, "Gross"))
        dataGridView9.ReadOnly = False
        For Each column As DataGridViewColumn In dataGridView9.Columns
            column.ReadOnly = column IsNot checkColumn1
        Next
        NewGrid(dataGridView8, DockStyle.Bottom, NewColumn(textColumn4, "Rows not imported"))
        dataGridView8.Height = 120
        label18 = New Label With {.Text = "Orders read (tick those to post):", .Dock = DockStyle.Top, .Height = 20}
        label19 = New Label With {.Text = "Order date", .AutoSize = True, .Dock = DockStyle.Left}
        dateTimePicker1 = New DateTimePicker With {.Dock = DockStyle.Left}
        panel10 = Strip(label19, dateTimePicker1)
        progressBar2 = New ProgressBar With {.Dock = DockStyle.Left, .Width = 240}
        label20 = New Label With {.Dock = DockStyle.Fill}
        panel11 = Strip(progressBar2, label20)
        tabPage6.Controls.AddRange(New Control() {dataGridView9, label18, panel10, panel11, dataGridView8,
                                   Strip(MakeButton(button30, "Import spreadsheet"), MakeButton(button31, "Post selected"), MakeButton(button32, "Clear"))})
        For Each hidden As Control In {dataGridView9, label18, panel10, panel11, dataGridView8, button31, button32}
            hidden.Visible = False
        Next
        NewTab(tabPage10, "tabPage10", "Documents")
        NewTab(ReceivingTab, "ReceivingTab", "Receiving")

        ' Administration: users, approval teams and group policies.
        NewTab(GeneralTab, "GeneralTab", "Administration")
        NewGrid(AttachmentsGrid, DockStyle.Fill, NewColumn(textColumn64, "User"), NewColumn(textColumn65, "E-mail"), NewColumn(textColumn66, "Team"))
        NewGrid(HistoryGrid, DockStyle.Fill, NewColumn(textColumn67, "Team"), NewColumn(textColumn68, "Parent team"))
        NewGrid(dataGridView10, DockStyle.Fill, NewColumn(textColumn69, "Group policy"))
        tableLayoutPanel7 = New AdvantageControls.AdvantageTableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 3, .RowCount = 1}
        For i = 1 To 3
            tableLayoutPanel7.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.3F))
        Next
        tableLayoutPanel7.Controls.Add(AttachmentsGrid, 0, 0)
        tableLayoutPanel7.Controls.Add(HistoryGrid, 1, 0)
        tableLayoutPanel7.Controls.Add(dataGridView10, 2, 0)
        contextMenuStrip1 = New ContextMenuStrip(_components)
        GeneralTab.Controls.AddRange(New Control() {tableLayoutPanel7,
                                     Strip(MakeButton(button23, "Refresh lists"), MakeButton(button25, "Add team"), MakeButton(button24, "Add group policy"), MakeButton(button26, "?"),
                                           MakeButton(button27, "Supplier thresholds"), MakeButton(SystemSettingsButton, "System settings"), MakeButton(button28, "Templates"),
                                           MakeButton(ResetButton, "Refresh data"), MakeButton(button29, "Service status"), MakeButton(ClearButton, "Help"))})

        ' Analysis: orders last updated and project costs.
        NewTab(tabPage9, "tabPage9", "Analysis")
        comboBox3 = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 260, .Dock = DockStyle.Left}
        comboBox3.Items.AddRange(New Object() {"Orders last updated", "Orders last updated by me", "Orders last updated by my team", "Project cost analysis"})
        NewGrid(ItemsGrid2, DockStyle.Fill,
                NewColumn(textColumn70, String.Empty), NewColumn(textColumn71, String.Empty), NewColumn(_imageColumn1, String.Empty), NewColumn(textColumn72, "Actual"),
                NewColumn(textColumn73, "Committed"), NewColumn(textColumn74, "Unapproved"), NewColumn(textColumn75, "Total"), NewColumn(textColumn76, "Total less budget"),
                NewColumn(textColumn77, "Revenue"))
        tabPage9.Controls.AddRange(New Control() {ItemsGrid2, Strip(comboBox3)})

        ContentTabs.TabPages.AddRange(New TabPage() {ItemsTab, SummaryTab, AttachmentsTab, tabPage7, tabPage8, tabPage6, GeneralTab, tabPage9, tabPage10, ReceivingTab})
        Controls.AddRange(New Control() {ContentTabs, HeaderPanel})

        AttachHandlers()
    End Sub

    ''' <summary>Attaches each handler to the control and event its name shows.</summary>
    Private Sub AttachHandlers()
        ' Runs at the end of InitializeComponent, after every control it wires has been created;
        ' the delivery and invoice buttons are wired elsewhere.
        AddHandler SaveButton.Click, AddressOf ReloadLists
        AddHandler NewButton.Click, AddressOf ClearSessionClick
        AddHandler ItemsGrid.CellMouseClick, AddressOf HandlePurchaseOrderActionClick
        AddHandler ItemsGrid.CellMouseDoubleClick, AddressOf OpenLedgerDocumentReadOnly
        AddHandler ItemsGrid.RowsAdded, AddressOf OnGridRowsAdded
        AddHandler ItemsGrid.RowsRemoved, AddressOf OnGridRowsRemoved
        AddHandler LinesGrid.CellMouseClick, AddressOf OnGridCellClicked
        AddHandler LinesGrid.CellMouseDoubleClick, AddressOf OpenLedgerDocumentForEditing
        AddHandler ApprovalGrid.CellDoubleClick, AddressOf OpenLedgerDocumentOnDoubleClick
        ' CellMouseDown comes before CellMouseClick, so a right-click selects the row first and
        ' the context menu then shows for that row.
        AddHandler ApprovalGrid.CellMouseDown, AddressOf SelectRowOnRightClick
        AddHandler ApprovalGrid.CellMouseClick, AddressOf ShowRowContextMenu
        AddHandler ApprovalGrid.ColumnHeaderMouseClick, AddressOf SortColumnOnHeaderClick
        AddHandler VendorList.SelectedIndexChanged, AddressOf MarkFilterSet
        ' SelectionChangeCommitted is raised only when the user picks an item, while
        ' SelectedIndexChanged also fires when code sets the index.
        AddHandler VendorList.SelectionChangeCommitted, AddressOf RefreshIfFilterSet
        AddHandler PriorityRadioButton.CheckedChanged, AddressOf RefreshIfFilterSet
        ' The Refresh, "< Previous" and "Next >" buttons run ShowAllClick, ShowUnassignedClick and
        ' ShowAssignedClick in that order.
        AddHandler PrintButton.Click, AddressOf ShowAllClick
        AddHandler ApproveButton.Click, AddressOf ShowUnassignedClick
        AddHandler button21.Click, AddressOf ShowAssignedClick
        AddHandler ActionButton7.Click, AddressOf SearchButtonClick
        AddHandler ActionButton8.Click, AddressOf ClearSearchClick
        AddHandler NotesTextBox.KeyDown, AddressOf SearchKeyDown
        ' Enter fires each time focus moves into the administration page, so InitialiseForm can
        ' run many times.
        AddHandler GeneralTab.Enter, AddressOf InitialiseForm
        AddHandler AttachmentsGrid.CellMouseDoubleClick, AddressOf UpdateUserGroupCell
        AddHandler HistoryGrid.CellMouseDoubleClick, AddressOf DeleteAuthorisationGroupClick
        AddHandler dataGridView10.CellMouseDoubleClick, AddressOf EditUserRightsOnClick
        AddHandler button23.Click, AddressOf RefreshAllLists
        ' MouseClick is raised only by the mouse, so activating button25 with the keyboard does
        ' not run this handler.
        AddHandler button25.MouseClick, AddressOf ReloadGroupsOnMouse
        AddHandler button24.Click, AddressOf AddUserRightsClick
        AddHandler button26.Click, AddressOf ShowInfoClick
        AddHandler button27.Click, AddressOf EditSupplierThresholdsClick
        AddHandler SystemSettingsButton.Click, AddressOf EditSystemSettingsClick
        AddHandler button28.Click, AddressOf ShowTemplateMenu
        AddHandler ResetButton.Click, AddressOf RefreshDataClick
        AddHandler button29.Click, AddressOf CloseAndExit
        AddHandler ItemsGrid2.CellClick, AddressOf OnCostGridCellClick
        AddHandler comboBox3.SelectedIndexChanged, AddressOf ShowAnalysisSelection
        ' These lambdas drop sender and event arguments, so each button calls its import routine
        ' directly.
        AddHandler button30.Click, Sub() PurchaseOrderImport.RunImport()
        AddHandler button31.Click, Sub() PurchaseOrderImport.RunPostSelectedOrders()
        AddHandler button32.Click, Sub() PurchaseOrderImport.ResetImport()
        ' Double-clicking a header gives RowIndex -1, which the guard skips; only data rows open
        ' an order.
        AddHandler dataGridView9.CellDoubleClick, Sub(sender As Object, e As DataGridViewCellEventArgs) If e.RowIndex >= 0 Then PurchaseOrderImport.ViewPurchaseOrder(e.RowIndex)
        AddHandler dateTimePicker1.ValueChanged, Sub() If PurchaseOrderImport.ImportLoaded Then PurchaseOrderImport.SetOrderDates(dateTimePicker1.Value)
    End Sub

    ''' <summary>The analysis tab's choice: the project costs (3), else the orders last updated.</summary>
    Private Sub ShowAnalysisSelection(sender As Object, e As EventArgs)
        ' The grid is restyled before either loader fills it; indexes 0 to 2, and -1 when nothing
        ' is selected, load the order grid.
        GridHelper.StyleGrid(ItemsGrid2, False)
        If comboBox3.SelectedIndex = 3 Then LoadProjectCostGrid() Else LoadPurchaseOrderGrid()
    End Sub

#Region "Order menu actions and tabs the parts call but do not hold"
    ''' <summary>Returns a cancelled order to open.</summary>
    Private Sub unCancelOrder(sender As Object, e As EventArgs)
        ' The order comes from the Tag of the menu item that raised the event, read by late
        ' binding on Object.
        Dim theOrder As PurchaseOrder = sender.Tag
        theOrder.poStatus = Constants.POStatus.open
        ' The status is set to open before this call, so the order passed on already carries it.
        PurchaseOrderModule.CancelPurchaseOrder(theOrder)
        ' Reloads the first page using the current sort column and direction.
        LoadPage(0, GetColumnSortName(_sortColumn), SortOrderLabel(_sortOrder))
    End Sub

    ''' <summary>Records the delivery of every outstanding quantity of the order.</summary>
    Private Sub createDeliveryRecord(sender As Object, e As EventArgs)
        ' The order comes from the sender's Tag, as in unCancelOrder.
        Dim theOrder As PurchaseOrder = sender.Tag
        Dim delivery As New PoDelivery With {.deliveryDate = Date.Today}
        For i = 0 To theOrder.lineItems.Count - 1
            ' For example, ordered 10 and delivered 4 gives a delivery line of 6 for index i;
            ' fully delivered or over-delivered lines are skipped.
            Dim outstanding = theOrder.lineItems(i).QTY_ORDER - theOrder.lineItems(i).QTY_DELIVERED
            If outstanding > 0 Then delivery.lines.Add(New PoDeliveryLine With {.line = i, .qty = outstanding})
        Next
        Try
            ' Whatever SavePurchaseOrderDelivery returns is shown as the message text.
            MessageBox.Show(PurchaseOrderModule.SavePurchaseOrderDelivery(theOrder, delivery), "Delivery recorded", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' When a RecoverableException is caught, neither the message box nor the reload
            ' happens, and nothing further is shown here.
            LoadPage(0, GetColumnSortName(_sortColumn), SortOrderLabel(_sortOrder))
        Catch ex As RecoverableException
        End Try
    End Sub

    ''' <summary>Opens a sent order in the editor as an administrator's edit.</summary>
    Private Sub editOrder(sender As Object, e As EventArgs)
        Dim theOrder As PurchaseOrder = sender.Tag
        ' The flag is set on the tagged order itself before it goes to the editor.
        theOrder.isAdminEdit = True
        PurchaseOrderModule.EditLedgerDocument(theOrder, PurchaseOrderModule.CreateLedgerDocumentOptions())
    End Sub

    ''' <summary>The delivery tab lists the deliveries of the orders that can be received.</summary>
    Private Sub setupDeliveryEditingArea()
        ' Each click searches every user's orders, newest raised first, and lists their lines in
        ' dataGridView6.
        AddHandler button17.Click, Sub()
                                       Dim orders = PurchaseOrderModule.SearchPurchaseOrders(Constants.AllowedUsers.everyUser, String.Empty, Constants.AllowedUsers.everyUser, 0, 0, PurchaseOrderConstants._COLUMN_NAME_ORDER_BY_RAISED_DATE, PurchaseOrderConstants._ORDER_BY_DESCENDING, String.Empty, String.Empty).poList
                                       FillOrderLineGrid(orders, dataGridView6)
                                   End Sub
    End Sub

    ''' <summary>The invoice tab links the received, not yet invoiced lines to supplier invoices.</summary>
    Private Sub setUpInvoiceEditingArea()
        AddHandler button18.Click, Sub()
                                       Dim orders = PurchaseOrderModule.SearchPurchaseOrders(Constants.AllowedUsers.everyUser, String.Empty, Constants.AllowedUsers.everyUser, 0, 0, PurchaseOrderConstants._COLUMN_NAME_ORDER_BY_RAISED_DATE, PurchaseOrderConstants._ORDER_BY_DESCENDING, String.Empty, String.Empty).poList
                                       ' A line delivered 5 and invoiced 3 is kept; a line whose
                                       ' invoiced quantity has caught up with delivery is left
                                       ' out.
                                       Dim received = orders.SelectMany(Function(o) o.lineItems).Where(Function(l) l.QTY_DELIVERED > l.QTY_INVOICED).ToList()
                                       PurchaseOrderModule.LinkHeaderDataToPoc(received)
                                   End Sub
    End Sub
#End Region

End Class
