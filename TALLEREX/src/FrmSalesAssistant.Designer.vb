Partial Class FrmSalesAssistant
    Inherits AdvantageControls.FrmAdvantageBaseForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSalesAssistant))
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MainTabControl = New System.Windows.Forms.TabControl()
        Me.DetailTab = New System.Windows.Forms.TabPage()
        Me.FilterPanel = New System.Windows.Forms.Panel()
        Me.btnSearchReset = New System.Windows.Forms.Button()
        Me.GetButton24 = New System.Windows.Forms.Button()
        Me.GetButton23 = New System.Windows.Forms.Button()
        Me.GetButton7 = New System.Windows.Forms.Button()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.ExportButton = New System.Windows.Forms.Button()
        Me.PrintButton = New System.Windows.Forms.Button()
        Me.TotalValueLabel = New System.Windows.Forms.Label()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.RefreshButton = New System.Windows.Forms.Button()
        Me.ButtonLayout = New AdvantageControls.AdvantageTableLayoutPanel()
        Me.PaymentsGrid = New System.Windows.Forms.DataGridView()
        Me.NotesColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CustomerNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetTextColumn22 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetTextColumn32 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetTextColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetTextColumn52 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetTextColumn62 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CustomerLabel = New System.Windows.Forms.Label()
        Me.HistoryTab = New System.Windows.Forms.TabPage()
        Me.ToolbarPanel = New System.Windows.Forms.Panel()
        Me.GetButton25 = New System.Windows.Forms.Button()
        Me.GetButton8 = New System.Windows.Forms.Button()
        Me.AddButton = New System.Windows.Forms.Button()
        Me.NewButton = New System.Windows.Forms.Button()
        Me.EditButton = New System.Windows.Forms.Button()
        Me.ValidityLabel = New System.Windows.Forms.Label()
        Me.DeleteButton = New System.Windows.Forms.Button()
        Me.ConfirmButton = New System.Windows.Forms.Button()
        Me.FooterLayout = New AdvantageControls.AdvantageTableLayoutPanel()
        Me.HistoryGrid = New System.Windows.Forms.DataGridView()
        Me.QuantityColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PriceColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DescriptionColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DateModifiedDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TaxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CodeColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UnitColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ProductLabel = New System.Windows.Forms.Label()
        Me.SalesTab = New System.Windows.Forms.TabPage()
        Me.ContentSplitter = New System.Windows.Forms.SplitContainer()
        Me.GetButton27 = New System.Windows.Forms.Button()
        Me.GetButton21 = New System.Windows.Forms.Button()
        Me.GetPanel14 = New System.Windows.Forms.Panel()
        Me.GetLabel17 = New System.Windows.Forms.Label()
        Me.GetLabel18 = New System.Windows.Forms.Label()
        Me.GetLabel15 = New System.Windows.Forms.Label()
        Me.SetLabel16 = New System.Windows.Forms.Label()
        Me.SearchButton = New System.Windows.Forms.Button()
        Me.GetButton11 = New System.Windows.Forms.Button()
        Me.ReportLink = New System.Windows.Forms.LinkLabel()
        Me.LinesGrid = New System.Windows.Forms.DataGridView()
        Me.GetTextColumn19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetTextColumn20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CodeLabel = New System.Windows.Forms.Label()
        Me.FilterDropdown = New AdvantageControls.AdvantageDropdown()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.SummaryLayout = New AdvantageControls.AdvantageTableLayoutPanel()
        Me.ItemsGrid = New System.Windows.Forms.DataGridView()
        Me.GetTextColumn64 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetTextColumn65 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetTextColumn66 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetTextColumn67 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetTextColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TotalLabel = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.OrdersGrid = New System.Windows.Forms.DataGridView()
        Me.GetTextColumn28 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetTextColumn29 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SetTextColumn30 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetTextColumn31 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetTextColumn322 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetTextColumn33 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetTextColumn34 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.DetailsPanel = New System.Windows.Forms.Panel()
        Me.GetLinkLabel13 = New System.Windows.Forms.LinkLabel()
        Me.GetLabel12 = New System.Windows.Forms.Label()
        Me.PrintLink = New System.Windows.Forms.LinkLabel()
        Me.ActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me.ApprovedCheckBox = New System.Windows.Forms.CheckBox()
        Me.HelpLink = New System.Windows.Forms.LinkLabel()
        Me.NameLabel = New System.Windows.Forms.Label()
        Me.DateLabel = New System.Windows.Forms.Label()
        Me.StageLabel = New System.Windows.Forms.Label()
        Me.GetTabPage35 = New System.Windows.Forms.TabPage()
        Me.GetTableLayout39 = New AdvantageControls.AdvantageTableLayoutPanel()
        Me.GetPanel61 = New System.Windows.Forms.Panel()
        Me.GetLabel62 = New System.Windows.Forms.Label()
        Me.GetComboBox63 = New System.Windows.Forms.ComboBox()
        Me.SetGrid40 = New System.Windows.Forms.DataGridView()
        Me.SetLabel41 = New System.Windows.Forms.Label()
        Me.GetButton42 = New System.Windows.Forms.Button()
        Me.GetPanel50 = New System.Windows.Forms.Panel()
        Me.GetLabel51 = New System.Windows.Forms.Label()
        Me.GetComboBox52 = New System.Windows.Forms.ComboBox()
        Me.GetPanel36 = New System.Windows.Forms.Panel()
        Me.GetButton43 = New System.Windows.Forms.Button()
        Me.GetButton44 = New System.Windows.Forms.Button()
        Me.GetButton45 = New System.Windows.Forms.Button()
        Me.GetContextMenu46 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.GetButton37 = New System.Windows.Forms.Button()
        Me.GetButton38 = New System.Windows.Forms.Button()
        Me.CustomersTab = New System.Windows.Forms.TabPage()
        Me.GetTableLayout54 = New AdvantageControls.AdvantageTableLayoutPanel()
        Me.GetPanel55 = New System.Windows.Forms.Panel()
        Me.SetGrid56 = New System.Windows.Forms.DataGridView()
        Me.GetTextColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetTextColumn42 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetTextColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetTextColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetTextColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetTextColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetTextColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetTextColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetLabel57 = New System.Windows.Forms.Label()
        Me.GetPanel58 = New System.Windows.Forms.Panel()
        Me.GetCalendar53 = New System.Windows.Forms.MonthCalendar()
        Me.HeaderButtonsPanel = New System.Windows.Forms.Panel()
        Me.GetButton60 = New System.Windows.Forms.Button()
        Me.HeaderPanel = New AdvantageControls.AdvantageHeaderPanel()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.GetContextMenu9 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.GetContextMenu10 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SetToolTip22 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmsAppointments = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.GetContextMenu48 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.GetContextMenu49 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.GetLinkColumn1 = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.SetLinkColumn2 = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.GetTextColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetTextColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GetCheckColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.GetCheckColumn2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.GetCheckColumn3 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.GetCheckColumn4 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.MainTabControl.SuspendLayout()
        Me.DetailTab.SuspendLayout()
        Me.FilterPanel.SuspendLayout()
        Me.ButtonLayout.SuspendLayout()
        CType(Me.PaymentsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.HistoryTab.SuspendLayout()
        Me.ToolbarPanel.SuspendLayout()
        Me.FooterLayout.SuspendLayout()
        CType(Me.HistoryGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SalesTab.SuspendLayout()
        CType(Me.ContentSplitter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContentSplitter.Panel1.SuspendLayout()
        Me.ContentSplitter.Panel2.SuspendLayout()
        Me.ContentSplitter.SuspendLayout()
        Me.GetPanel14.SuspendLayout()
        CType(Me.LinesGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SummaryLayout.SuspendLayout()
        CType(Me.ItemsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OrdersGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DetailsPanel.SuspendLayout()
        Me.GetTabPage35.SuspendLayout()
        Me.GetTableLayout39.SuspendLayout()
        Me.GetPanel61.SuspendLayout()
        CType(Me.SetGrid40, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GetPanel50.SuspendLayout()
        Me.GetPanel36.SuspendLayout()
        Me.CustomersTab.SuspendLayout()
        Me.GetTableLayout54.SuspendLayout()
        Me.GetPanel55.SuspendLayout()
        CType(Me.SetGrid56, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GetPanel58.SuspendLayout()
        Me.HeaderButtonsPanel.SuspendLayout()
        Me.HeaderPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainTabControl
        '
        Me.MainTabControl.Controls.Add(Me.DetailTab)
        Me.MainTabControl.Controls.Add(Me.HistoryTab)
        Me.MainTabControl.Controls.Add(Me.SalesTab)
        Me.MainTabControl.Controls.Add(Me.GetTabPage35)
        Me.MainTabControl.Controls.Add(Me.CustomersTab)
        Me.MainTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTabControl.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.MainTabControl.ItemSize = New System.Drawing.Size(100, 40)
        Me.MainTabControl.Location = New System.Drawing.Point(0, 80)
        Me.MainTabControl.Margin = New System.Windows.Forms.Padding(0)
        Me.MainTabControl.Name = "TabControl1"
        Me.MainTabControl.Padding = New System.Drawing.Point(20, 3)
        Me.MainTabControl.SelectedIndex = 0
        Me.MainTabControl.Size = New System.Drawing.Size(1042, 521)
        Me.MainTabControl.TabIndex = 10
        '
        'DetailTab
        '
        Me.DetailTab.Controls.Add(Me.FilterPanel)
        Me.DetailTab.Controls.Add(Me.ButtonLayout)
        Me.DetailTab.Location = New System.Drawing.Point(4, 44)
        Me.DetailTab.Name = "TabPage2"
        Me.DetailTab.Padding = New System.Windows.Forms.Padding(3)
        Me.DetailTab.Size = New System.Drawing.Size(1034, 473)
        Me.DetailTab.TabIndex = 3
        Me.DetailTab.Text = "Search"
        Me.DetailTab.UseVisualStyleBackColor = True
        '
        'FilterPanel
        '
        Me.FilterPanel.BackColor = System.Drawing.Color.LightGray
        Me.FilterPanel.Controls.Add(Me.btnSearchReset)
        Me.FilterPanel.Controls.Add(Me.GetButton24)
        Me.FilterPanel.Controls.Add(Me.GetButton23)
        Me.FilterPanel.Controls.Add(Me.GetButton7)
        Me.FilterPanel.Controls.Add(Me.BrowseButton)
        Me.FilterPanel.Controls.Add(Me.ExportButton)
        Me.FilterPanel.Controls.Add(Me.PrintButton)
        Me.FilterPanel.Controls.Add(Me.TotalValueLabel)
        Me.FilterPanel.Controls.Add(Me.CloseButton)
        Me.FilterPanel.Controls.Add(Me.RefreshButton)
        Me.FilterPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FilterPanel.Location = New System.Drawing.Point(3, 406)
        Me.FilterPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.FilterPanel.Name = "pnlSearch"
        Me.FilterPanel.Size = New System.Drawing.Size(1028, 64)
        Me.FilterPanel.TabIndex = 66
        '
        'btnSearchReset
        '
        Me.btnSearchReset.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSearchReset.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.btnSearchReset.Location = New System.Drawing.Point(711, 16)
        Me.btnSearchReset.Name = "btnSearchReset"
        Me.btnSearchReset.Size = New System.Drawing.Size(142, 32)
        Me.btnSearchReset.TabIndex = 72
        Me.btnSearchReset.Text = "Reset Grid"
        Me.btnSearchReset.UseVisualStyleBackColor = True
        Me.btnSearchReset.Visible = False
        '
        'GetButton24
        '
        Me.GetButton24.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GetButton24.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.GetButton24.Location = New System.Drawing.Point(412, 16)
        Me.GetButton24.Name = "btnSearch"
        Me.GetButton24.Size = New System.Drawing.Size(145, 32)
        Me.GetButton24.TabIndex = 71
        Me.GetButton24.Text = "Search"
        Me.GetButton24.UseVisualStyleBackColor = True
        '
        'GetButton23
        '
        Me.GetButton23.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GetButton23.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.GetButton23.Location = New System.Drawing.Point(563, 16)
        Me.GetButton23.Name = "chkShowArchCusOpps"
        Me.GetButton23.Size = New System.Drawing.Size(142, 32)
        Me.GetButton23.TabIndex = 70
        Me.GetButton23.Text = "Show All"
        Me.GetButton23.UseVisualStyleBackColor = True
        Me.GetButton23.Visible = False
        '
        'GetButton7
        '
        Me.GetButton7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GetButton7.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.GetButton7.Location = New System.Drawing.Point(277, 16)
        Me.GetButton7.Name = "btnArchiveCustomerOpp"
        Me.GetButton7.Size = New System.Drawing.Size(129, 32)
        Me.GetButton7.TabIndex = 69
        Me.GetButton7.Text = "Archive"
        Me.GetButton7.UseVisualStyleBackColor = True
        '
        'BrowseButton
        '
        Me.BrowseButton.BackColor = System.Drawing.Color.Transparent
        Me.BrowseButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BrowseButton.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.BrowseButton.FlatAppearance.BorderSize = 0
        Me.BrowseButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.BrowseButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.BrowseButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BrowseButton.Image = CType(Resources2.GetImage25(), System.Drawing.Image)
        Me.BrowseButton.Location = New System.Drawing.Point(223, 16)
        Me.BrowseButton.Name = "chkArchCustOpps"
        Me.BrowseButton.Size = New System.Drawing.Size(31, 32)
        Me.BrowseButton.TabIndex = 68
        Me.BrowseButton.UseVisualStyleBackColor = False
        '
        'ExportButton
        '
        Me.ExportButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExportButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ExportButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.ExportButton.Location = New System.Drawing.Point(824, 27)
        Me.ExportButton.Name = "Label3"
        Me.ExportButton.Size = New System.Drawing.Size(145, 32)
        Me.ExportButton.TabIndex = 58
        Me.ExportButton.Text = "Show All"
        Me.ExportButton.UseVisualStyleBackColor = True
        Me.ExportButton.Visible = False
        '
        'PrintButton
        '
        Me.PrintButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PrintButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.PrintButton.Location = New System.Drawing.Point(21, 16)
        Me.PrintButton.Name = "btnSeachFromDate"
        Me.PrintButton.Size = New System.Drawing.Size(58, 32)
        Me.PrintButton.TabIndex = 26
        Me.PrintButton.Text = "Prev"
        Me.PrintButton.UseVisualStyleBackColor = True
        '
        'TotalValueLabel
        '
        Me.TotalValueLabel.AutoSize = True
        Me.TotalValueLabel.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.TotalValueLabel.Location = New System.Drawing.Point(85, 24)
        Me.TotalValueLabel.Name = ""
        Me.TotalValueLabel.Size = New System.Drawing.Size(53, 17)
        Me.TotalValueLabel.TabIndex = 57
        Me.TotalValueLabel.Text = ""
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CloseButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.CloseButton.Location = New System.Drawing.Point(859, 16)
        Me.CloseButton.Name = ""
        Me.CloseButton.Size = New System.Drawing.Size(145, 32)
        Me.CloseButton.TabIndex = 25
        Me.CloseButton.Text = "Show All"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'RefreshButton
        '
        Me.RefreshButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RefreshButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.RefreshButton.Location = New System.Drawing.Point(144, 16)
        Me.RefreshButton.Name = "btnSearchToDate"
        Me.RefreshButton.Size = New System.Drawing.Size(58, 32)
        Me.RefreshButton.TabIndex = 27
        Me.RefreshButton.Text = "Next"
        Me.RefreshButton.UseVisualStyleBackColor = True
        '
        'ButtonLayout
        '
        Me.ButtonLayout.AutoScroll = True
        Me.ButtonLayout.AutoSize = True
        Me.ButtonLayout.ColumnCount = 2
        Me.ButtonLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ButtonLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ButtonLayout.Controls.Add(Me.PaymentsGrid, 0, 1)
        Me.ButtonLayout.Controls.Add(Me.CustomerLabel, 0, 0)
        Me.ButtonLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonLayout.Location = New System.Drawing.Point(3, 3)
        Me.ButtonLayout.Name = "TableLayoutPanel3"
        Me.ButtonLayout.RowCount = 2
        Me.ButtonLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.ButtonLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.ButtonLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.ButtonLayout.Size = New System.Drawing.Size(1028, 467)
        Me.ButtonLayout.TabIndex = 68
        '
        'PaymentsGrid
        '
        Me.PaymentsGrid.AllowUserToAddRows = False
        Me.PaymentsGrid.AllowUserToDeleteRows = False
        Me.PaymentsGrid.AllowUserToResizeColumns = False
        Me.PaymentsGrid.AllowUserToResizeRows = False
        Me.PaymentsGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.PaymentsGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.PaymentsGrid.BackgroundColor = System.Drawing.Color.White
        Me.PaymentsGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PaymentsGrid.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.PaymentsGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.PaymentsGrid.ColumnHeadersHeight = 36
        Me.PaymentsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.PaymentsGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.NotesColumn, Me.CustomerNameDataGridViewTextBoxColumn, Me.GetTextColumn22, Me.GetTextColumn32, Me.GetTextColumn4, Me.GetTextColumn52, Me.GetTextColumn62})
        Me.ButtonLayout.SetColumnSpan(Me.PaymentsGrid, 2)
        Me.PaymentsGrid.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PaymentsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PaymentsGrid.Location = New System.Drawing.Point(3, 63)
        Me.PaymentsGrid.MultiSelect = False
        Me.PaymentsGrid.Name = "dgvSearchResult"
        Me.PaymentsGrid.RowHeadersVisible = False
        Me.PaymentsGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.PaymentsGrid.ShowEditingIcon = False
        Me.PaymentsGrid.Size = New System.Drawing.Size(1022, 401)
        Me.PaymentsGrid.TabIndex = 19
        '
        'NotesColumn
        '
        Me.NotesColumn.FillWeight = 50.0!
        Me.NotesColumn.HeaderText = "Last, First Name"
        Me.NotesColumn.Name = "CodeDataGridViewTextBoxColumn1"
        Me.NotesColumn.ReadOnly = True
        Me.NotesColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'CustomerNameDataGridViewTextBoxColumn
        '
        Me.CustomerNameDataGridViewTextBoxColumn.HeaderText = "Cust ID"
        Me.CustomerNameDataGridViewTextBoxColumn.Name = "CustomerNameDataGridViewTextBoxColumn"
        Me.CustomerNameDataGridViewTextBoxColumn.ReadOnly = True
        Me.CustomerNameDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'GetTextColumn22
        '
        Me.GetTextColumn22.FillWeight = 80.0!
        Me.GetTextColumn22.HeaderText = "Stage"
        Me.GetTextColumn22.Name = "OppStatusDataGridViewTextBoxColumn"
        Me.GetTextColumn22.ReadOnly = True
        Me.GetTextColumn22.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'GetTextColumn32
        '
        Me.GetTextColumn32.FillWeight = 206.4298!
        Me.GetTextColumn32.HeaderText = "Email Address"
        Me.GetTextColumn32.Name = "LastModifiedDataGridViewTextBoxColumn"
        Me.GetTextColumn32.ReadOnly = True
        Me.GetTextColumn32.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'GetTextColumn4
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.Format = "00000000000"
        Me.GetTextColumn4.DefaultCellStyle = DataGridViewCellStyle1
        Me.GetTextColumn4.FillWeight = 68.80993!
        Me.GetTextColumn4.HeaderText = "Ph #"
        Me.GetTextColumn4.MaxInputLength = 11
        Me.GetTextColumn4.Name = "OppNumDataGridViewTextBoxColumn"
        Me.GetTextColumn4.ReadOnly = True
        Me.GetTextColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'GetTextColumn52
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Format = "00000000000"
        Me.GetTextColumn52.DefaultCellStyle = DataGridViewCellStyle2
        Me.GetTextColumn52.FillWeight = 68.80993!
        Me.GetTextColumn52.HeaderText = "Cell#"
        Me.GetTextColumn52.Name = "PhoneNumberDataGridViewTextBoxColumn1"
        Me.GetTextColumn52.ReadOnly = True
        Me.GetTextColumn52.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'GetTextColumn62
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Format = "00000000000"
        Me.GetTextColumn62.DefaultCellStyle = DataGridViewCellStyle3
        Me.GetTextColumn62.FillWeight = 68.80993!
        Me.GetTextColumn62.HeaderText = "Date"
        Me.GetTextColumn62.Name = "DateCreatedDataGridViewTextBoxColumn"
        Me.GetTextColumn62.ReadOnly = True
        Me.GetTextColumn62.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'CustomerLabel
        '
        Me.CustomerLabel.AutoSize = True
        Me.CustomerLabel.Font = New System.Drawing.Font("Segoe UI", 14.25!)
        Me.CustomerLabel.Location = New System.Drawing.Point(3, 0)
        Me.CustomerLabel.Name = "Label1"
        Me.CustomerLabel.Padding = New System.Windows.Forms.Padding(0, 20, 0, 0)
        Me.CustomerLabel.Size = New System.Drawing.Size(115, 44)
        Me.CustomerLabel.TabIndex = 67
        Me.CustomerLabel.Text = "Search"
        '
        'HistoryTab
        '
        Me.HistoryTab.Controls.Add(Me.ToolbarPanel)
        Me.HistoryTab.Controls.Add(Me.FooterLayout)
        Me.HistoryTab.Location = New System.Drawing.Point(4, 44)
        Me.HistoryTab.Name = "TabPage1"
        Me.HistoryTab.Padding = New System.Windows.Forms.Padding(3)
        Me.HistoryTab.Size = New System.Drawing.Size(1034, 473)
        Me.HistoryTab.TabIndex = 2
        Me.HistoryTab.Text = "Customer Profile"
        Me.HistoryTab.UseVisualStyleBackColor = True
        '
        'ToolbarPanel
        '
        Me.ToolbarPanel.BackColor = System.Drawing.Color.LightGray
        Me.ToolbarPanel.Controls.Add(Me.GetButton25)
        Me.ToolbarPanel.Controls.Add(Me.GetButton8)
        Me.ToolbarPanel.Controls.Add(Me.AddButton)
        Me.ToolbarPanel.Controls.Add(Me.NewButton)
        Me.ToolbarPanel.Controls.Add(Me.EditButton)
        Me.ToolbarPanel.Controls.Add(Me.ValidityLabel)
        Me.ToolbarPanel.Controls.Add(Me.DeleteButton)
        Me.ToolbarPanel.Controls.Add(Me.ConfirmButton)
        Me.ToolbarPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolbarPanel.Location = New System.Drawing.Point(3, 406)
        Me.ToolbarPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolbarPanel.Name = "pnlButtons1"
        Me.ToolbarPanel.Size = New System.Drawing.Size(1028, 64)
        Me.ToolbarPanel.TabIndex = 68
        '
        'GetButton25
        '
        Me.GetButton25.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GetButton25.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.GetButton25.Location = New System.Drawing.Point(412, 16)
        Me.GetButton25.Name = "btnShopping"
        Me.GetButton25.Size = New System.Drawing.Size(145, 32)
        Me.GetButton25.TabIndex = 72
        Me.GetButton25.Text = "Shopping List"
        Me.GetButton25.UseVisualStyleBackColor = True
        '
        'GetButton8
        '
        Me.GetButton8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GetButton8.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.GetButton8.Location = New System.Drawing.Point(277, 16)
        Me.GetButton8.Name = ""
        Me.GetButton8.Size = New System.Drawing.Size(129, 32)
        Me.GetButton8.TabIndex = 70
        Me.GetButton8.Text = "Archive"
        Me.GetButton8.UseVisualStyleBackColor = True
        '
        'AddButton
        '
        Me.AddButton.BackColor = System.Drawing.Color.Transparent
        Me.AddButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AddButton.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.AddButton.FlatAppearance.BorderSize = 0
        Me.AddButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.AddButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.AddButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AddButton.Image = CType(Resources2.GetImage25(), System.Drawing.Image)
        Me.AddButton.Location = New System.Drawing.Point(223, 16)
        Me.AddButton.Name = "btnSend"
        Me.AddButton.Size = New System.Drawing.Size(31, 32)
        Me.AddButton.TabIndex = 69
        Me.AddButton.UseVisualStyleBackColor = False
        '
        'NewButton
        '
        Me.NewButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NewButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NewButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.NewButton.Location = New System.Drawing.Point(708, 16)
        Me.NewButton.Name = "btnPhotosCo"
        Me.NewButton.Size = New System.Drawing.Size(145, 32)
        Me.NewButton.TabIndex = 58
        Me.NewButton.Text = "Show All"
        Me.NewButton.UseVisualStyleBackColor = True
        Me.NewButton.Visible = False
        '
        'EditButton
        '
        Me.EditButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EditButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.EditButton.Location = New System.Drawing.Point(21, 16)
        Me.EditButton.Name = "btnPhotosCustomer"
        Me.EditButton.Size = New System.Drawing.Size(58, 32)
        Me.EditButton.TabIndex = 26
        Me.EditButton.Text = "Prev"
        Me.EditButton.UseVisualStyleBackColor = True
        '
        'ValidityLabel
        '
        Me.ValidityLabel.AutoSize = True
        Me.ValidityLabel.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.ValidityLabel.Location = New System.Drawing.Point(85, 24)
        Me.ValidityLabel.Name = ""
        Me.ValidityLabel.Size = New System.Drawing.Size(53, 17)
        Me.ValidityLabel.TabIndex = 57
        Me.ValidityLabel.Text = ""
        '
        'DeleteButton
        '
        Me.DeleteButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.DeleteButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.DeleteButton.Location = New System.Drawing.Point(859, 16)
        Me.DeleteButton.Name = "btnCustomer"
        Me.DeleteButton.Size = New System.Drawing.Size(145, 32)
        Me.DeleteButton.TabIndex = 25
        Me.DeleteButton.Text = "Show All"
        Me.DeleteButton.UseVisualStyleBackColor = True
        '
        'ConfirmButton
        '
        Me.ConfirmButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ConfirmButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.ConfirmButton.Location = New System.Drawing.Point(144, 16)
        Me.ConfirmButton.Name = "btnEstimate"
        Me.ConfirmButton.Size = New System.Drawing.Size(58, 32)
        Me.ConfirmButton.TabIndex = 27
        Me.ConfirmButton.Text = "Next"
        Me.ConfirmButton.UseVisualStyleBackColor = True
        '
        'FooterLayout
        '
        Me.FooterLayout.AutoScroll = True
        Me.FooterLayout.AutoSize = True
        Me.FooterLayout.ColumnCount = 2
        Me.FooterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.FooterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.FooterLayout.Controls.Add(Me.HistoryGrid, 0, 1)
        Me.FooterLayout.Controls.Add(Me.ProductLabel, 0, 0)
        Me.FooterLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FooterLayout.Location = New System.Drawing.Point(3, 3)
        Me.FooterLayout.Name = "AdvantageTableLayoutPanel1"
        Me.FooterLayout.RowCount = 2
        Me.FooterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.FooterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.FooterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.FooterLayout.Size = New System.Drawing.Size(1028, 467)
        Me.FooterLayout.TabIndex = 67
        '
        'HistoryGrid
        '
        Me.HistoryGrid.AllowUserToAddRows = False
        Me.HistoryGrid.AllowUserToDeleteRows = False
        Me.HistoryGrid.AllowUserToResizeColumns = False
        Me.HistoryGrid.AllowUserToResizeRows = False
        Me.HistoryGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.HistoryGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.HistoryGrid.BackgroundColor = System.Drawing.Color.White
        Me.HistoryGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.HistoryGrid.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.HistoryGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.HistoryGrid.ColumnHeadersHeight = 36
        Me.HistoryGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.HistoryGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.QuantityColumn, Me.PriceColumn, Me.DescriptionColumn, Me.DateModifiedDataGridViewTextBoxColumn, Me.TaxColumn, Me.CodeColumn, Me.UnitColumn})
        Me.FooterLayout.SetColumnSpan(Me.HistoryGrid, 2)
        Me.HistoryGrid.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HistoryGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HistoryGrid.Location = New System.Drawing.Point(3, 63)
        Me.HistoryGrid.MultiSelect = False
        Me.HistoryGrid.Name = "grdOpenOppNotes"
        Me.HistoryGrid.RowHeadersVisible = False
        Me.HistoryGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.HistoryGrid.ShowEditingIcon = False
        Me.HistoryGrid.Size = New System.Drawing.Size(1022, 401)
        Me.HistoryGrid.TabIndex = 19
        '
        'QuantityColumn
        '
        Me.QuantityColumn.FillWeight = 50.0!
        Me.QuantityColumn.HeaderText = "Created"
        Me.QuantityColumn.Name = "CreatedDataGridViewTextBoxColumn"
        Me.QuantityColumn.ReadOnly = True
        Me.QuantityColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'PriceColumn
        '
        Me.PriceColumn.HeaderText = "Note"
        Me.PriceColumn.Name = "NoteDataGridViewTextBoxColumn"
        Me.PriceColumn.ReadOnly = True
        Me.PriceColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'DescriptionColumn
        '
        Me.DescriptionColumn.FillWeight = 80.0!
        Me.DescriptionColumn.HeaderText = "Stage"
        Me.DescriptionColumn.Name = "DateDataGridViewTextBoxColumn"
        Me.DescriptionColumn.ReadOnly = True
        Me.DescriptionColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'DateModifiedDataGridViewTextBoxColumn
        '
        Me.DateModifiedDataGridViewTextBoxColumn.FillWeight = 206.4298!
        Me.DateModifiedDataGridViewTextBoxColumn.HeaderText = "Email Address"
        Me.DateModifiedDataGridViewTextBoxColumn.Name = "DateModifiedDataGridViewTextBoxColumn"
        Me.DateModifiedDataGridViewTextBoxColumn.ReadOnly = True
        Me.DateModifiedDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'TaxColumn
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "00000000000"
        Me.TaxColumn.DefaultCellStyle = DataGridViewCellStyle4
        Me.TaxColumn.FillWeight = 68.80993!
        Me.TaxColumn.HeaderText = "Ph #"
        Me.TaxColumn.MaxInputLength = 11
        Me.TaxColumn.Name = "NoteIDDataGridViewTextBoxColumn"
        Me.TaxColumn.ReadOnly = True
        Me.TaxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'CodeColumn
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "00000000000"
        Me.CodeColumn.DefaultCellStyle = DataGridViewCellStyle5
        Me.CodeColumn.FillWeight = 68.80993!
        Me.CodeColumn.HeaderText = "Cell#"
        Me.CodeColumn.Name = "AppointmentsOnSelectionDataGridViewTextBoxColumn"
        Me.CodeColumn.ReadOnly = True
        Me.CodeColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'UnitColumn
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "00000000000"
        Me.UnitColumn.DefaultCellStyle = DataGridViewCellStyle6
        Me.UnitColumn.FillWeight = 68.80993!
        Me.UnitColumn.HeaderText = "Date"
        Me.UnitColumn.Name = "AppointedOnDataGridViewTextBoxColumn"
        Me.UnitColumn.ReadOnly = True
        Me.UnitColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'ProductLabel
        '
        Me.ProductLabel.AutoSize = True
        Me.ProductLabel.Font = New System.Drawing.Font("Segoe UI", 14.25!)
        Me.ProductLabel.Location = New System.Drawing.Point(3, 0)
        Me.ProductLabel.Name = "Label2"
        Me.ProductLabel.Padding = New System.Windows.Forms.Padding(0, 20, 0, 0)
        Me.ProductLabel.Size = New System.Drawing.Size(130, 44)
        Me.ProductLabel.TabIndex = 67
        Me.ProductLabel.Text = "Prospect"
        '
        'SalesTab
        '
        Me.SalesTab.Controls.Add(Me.ContentSplitter)
        Me.SalesTab.Location = New System.Drawing.Point(4, 44)
        Me.SalesTab.Name = "TabPage4"
        Me.SalesTab.Padding = New System.Windows.Forms.Padding(3)
        Me.SalesTab.Size = New System.Drawing.Size(1034, 473)
        Me.SalesTab.TabIndex = 0
        Me.SalesTab.Text = "Sales Assistant"
        Me.SalesTab.UseVisualStyleBackColor = True
        '
        'ContentSplitter
        '
        Me.ContentSplitter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContentSplitter.Location = New System.Drawing.Point(3, 3)
        Me.ContentSplitter.Name = "SplitContainer3"
        '
        'ContentSplitter.Panel1
        '
        Me.ContentSplitter.Panel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ContentSplitter.Panel1.Controls.Add(Me.GetButton27)
        Me.ContentSplitter.Panel1.Controls.Add(Me.GetButton21)
        Me.ContentSplitter.Panel1.Controls.Add(Me.GetPanel14)
        Me.ContentSplitter.Panel1.Controls.Add(Me.GetButton11)
        Me.ContentSplitter.Panel1.Controls.Add(Me.ReportLink)
        Me.ContentSplitter.Panel1.Controls.Add(Me.LinesGrid)
        Me.ContentSplitter.Panel1.Controls.Add(Me.CodeLabel)
        Me.ContentSplitter.Panel1.Controls.Add(Me.FilterDropdown)
        Me.ContentSplitter.Panel1.Controls.Add(Me.StatusLabel)
        Me.ContentSplitter.Panel1MinSize = 260
        '
        'ContentSplitter.Panel2
        '
        Me.ContentSplitter.Panel2.AutoScroll = True
        Me.ContentSplitter.Panel2.Controls.Add(Me.SummaryLayout)
        Me.ContentSplitter.Panel2MinSize = 380
        Me.ContentSplitter.Size = New System.Drawing.Size(1028, 467)
        Me.ContentSplitter.SplitterDistance = 354
        Me.ContentSplitter.TabIndex = 0
        '
        'GetButton27
        '
        Me.GetButton27.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetButton27.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GetButton27.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.GetButton27.Location = New System.Drawing.Point(225, 353)
        Me.GetButton27.Name = "btnSelectionRelated"
        Me.GetButton27.Size = New System.Drawing.Size(70, 96)
        Me.GetButton27.TabIndex = 72
        Me.GetButton27.Text = "Complete All"
        Me.GetButton27.UseVisualStyleBackColor = True
        Me.GetButton27.Visible = False
        '
        'GetButton21
        '
        Me.GetButton21.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetButton21.BackColor = System.Drawing.Color.Transparent
        Me.GetButton21.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GetButton21.FlatAppearance.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.GetButton21.FlatAppearance.BorderSize = 0
        Me.GetButton21.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.GetButton21.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.GetButton21.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GetButton21.Image = CType(resources.GetObject("btnCompleteRelated.Image"), System.Drawing.Image)
        Me.GetButton21.Location = New System.Drawing.Point(301, 355)
        Me.GetButton21.Name = "btnCompleteRelated"
        Me.GetButton21.Size = New System.Drawing.Size(31, 32)
        Me.GetButton21.TabIndex = 71
        Me.GetButton21.UseVisualStyleBackColor = False
        Me.GetButton21.Visible = False
        '
        'GetPanel14
        '
        Me.GetPanel14.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GetPanel14.Controls.Add(Me.GetLabel17)
        Me.GetPanel14.Controls.Add(Me.GetLabel18)
        Me.GetPanel14.Controls.Add(Me.GetLabel15)
        Me.GetPanel14.Controls.Add(Me.SetLabel16)
        Me.GetPanel14.Controls.Add(Me.SearchButton)
        Me.GetPanel14.Location = New System.Drawing.Point(5, 353)
        Me.GetPanel14.Name = "pnlButtonOpenOpp"
        Me.GetPanel14.Size = New System.Drawing.Size(203, 96)
        Me.GetPanel14.TabIndex = 70
        '
        'GetLabel17
        '
        Me.GetLabel17.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetLabel17.AutoSize = True
        Me.GetLabel17.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.GetLabel17.ForeColor = System.Drawing.Color.White
        Me.GetLabel17.Location = New System.Drawing.Point(112, 30)
        Me.GetLabel17.Name = "Label29"
        Me.GetLabel17.Size = New System.Drawing.Size(47, 17)
        Me.GetLabel17.TabIndex = 62
        Me.GetLabel17.Text = "Active:"
        '
        'GetLabel18
        '
        Me.GetLabel18.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetLabel18.AutoSize = True
        Me.GetLabel18.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.GetLabel18.Location = New System.Drawing.Point(15, 30)
        Me.GetLabel18.Name = "lblNumOfOpenOpps"
        Me.GetLabel18.Size = New System.Drawing.Size(94, 17)
        Me.GetLabel18.TabIndex = 61
        Me.GetLabel18.Text = "Opportunities:"
        '
        'GetLabel15
        '
        Me.GetLabel15.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetLabel15.AutoSize = True
        Me.GetLabel15.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.GetLabel15.ForeColor = System.Drawing.Color.White
        Me.GetLabel15.Location = New System.Drawing.Point(112, 2)
        Me.GetLabel15.Name = "Label28"
        Me.GetLabel15.Size = New System.Drawing.Size(54, 17)
        Me.GetLabel15.TabIndex = 60
        Me.GetLabel15.Text = "Related"
        '
        'SetLabel16
        '
        Me.SetLabel16.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SetLabel16.AutoSize = True
        Me.SetLabel16.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.SetLabel16.Location = New System.Drawing.Point(15, 2)
        Me.SetLabel16.Name = "Label27"
        Me.SetLabel16.Size = New System.Drawing.Size(97, 17)
        Me.SetLabel16.TabIndex = 59
        Me.SetLabel16.Text = "Other Oppurtuity"
        '
        'SearchButton
        '
        Me.SearchButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SearchButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SearchButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.SearchButton.Location = New System.Drawing.Point(17, 59)
        Me.SearchButton.Name = "btnNewAppointmentRelated"
        Me.SearchButton.Size = New System.Drawing.Size(183, 32)
        Me.SearchButton.TabIndex = 42
        Me.SearchButton.Text = "New Appointment"
        Me.SearchButton.UseVisualStyleBackColor = True
        '
        'GetButton11
        '
        Me.GetButton11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetButton11.BackColor = System.Drawing.Color.Transparent
        Me.GetButton11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GetButton11.FlatAppearance.BorderColor = System.Drawing.Color.WhiteSmoke
        Me.GetButton11.FlatAppearance.BorderSize = 0
        Me.GetButton11.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.GetButton11.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.GetButton11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GetButton11.Image = CType(Resources2.GetImage25(), System.Drawing.Image)
        Me.GetButton11.Location = New System.Drawing.Point(301, 412)
        Me.GetButton11.Name = "lnkTriggerSetAllOpenAppointments"
        Me.GetButton11.Size = New System.Drawing.Size(31, 32)
        Me.GetButton11.TabIndex = 69
        Me.GetButton11.UseVisualStyleBackColor = False
        '
        'ReportLink
        '
        Me.ReportLink.AutoSize = True
        Me.ReportLink.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.ReportLink.Location = New System.Drawing.Point(195, 117)
        Me.ReportLink.Name = "Label12"
        Me.ReportLink.Size = New System.Drawing.Size(41, 17)
        Me.ReportLink.TabIndex = 45
        Me.ReportLink.TabStop = True
        Me.ReportLink.Text = "Note"
        '
        'LinesGrid
        '
        Me.LinesGrid.AllowUserToAddRows = False
        Me.LinesGrid.AllowUserToDeleteRows = False
        Me.LinesGrid.AllowUserToResizeColumns = False
        Me.LinesGrid.AllowUserToResizeRows = False
        Me.LinesGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinesGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.LinesGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.LinesGrid.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.LinesGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LinesGrid.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.LinesGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.LinesGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.LinesGrid.ColumnHeadersHeight = 36
        Me.LinesGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.LinesGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GetTextColumn19, Me.GetTextColumn20})
        Me.LinesGrid.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LinesGrid.Location = New System.Drawing.Point(16, 151)
        Me.LinesGrid.MultiSelect = False
        Me.LinesGrid.Name = "dgvOpenOpps"
        Me.LinesGrid.RowHeadersVisible = False
        Me.LinesGrid.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.LinesGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.LinesGrid.ShowEditingIcon = False
        Me.LinesGrid.Size = New System.Drawing.Size(316, 187)
        Me.LinesGrid.TabIndex = 44
        '
        'GetTextColumn19
        '
        Me.GetTextColumn19.FillWeight = 50.0!
        Me.GetTextColumn19.HeaderText = "Name"
        Me.GetTextColumn19.Name = "CustomerIDDataGridViewTextBoxColumn3"
        Me.GetTextColumn19.ReadOnly = True
        Me.GetTextColumn19.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GetTextColumn19.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'GetTextColumn20
        '
        Me.GetTextColumn20.HeaderText = "Created On"
        Me.GetTextColumn20.Name = "OppIDDataGridViewTextBoxColumn3"
        Me.GetTextColumn20.ReadOnly = True
        '
        'CodeLabel
        '
        Me.CodeLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CodeLabel.AutoSize = True
        Me.CodeLabel.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodeLabel.Location = New System.Drawing.Point(13, 114)
        Me.CodeLabel.Name = "Label26"
        Me.CodeLabel.Size = New System.Drawing.Size(148, 24)
        Me.CodeLabel.TabIndex = 43
        Me.CodeLabel.Text = "Other Estimates"
        '
        'FilterDropdown
        '
        Me.FilterDropdown.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FilterDropdown.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.FilterDropdown.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.FilterDropdown.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FilterDropdown.FormattingEnabled = True
        Me.FilterDropdown.Location = New System.Drawing.Point(16, 52)
        Me.FilterDropdown.Name = "grdDateSearch"
        Me.FilterDropdown.RestrictContentToListItems = True
        Me.FilterDropdown.Size = New System.Drawing.Size(316, 24)
        Me.FilterDropdown.TabIndex = 40
        '
        'StatusLabel
        '
        Me.StatusLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusLabel.AutoSize = True
        Me.StatusLabel.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusLabel.Location = New System.Drawing.Point(13, 21)
        Me.StatusLabel.Name = "Label25"
        Me.StatusLabel.Size = New System.Drawing.Size(249, 24)
        Me.StatusLabel.TabIndex = 41
        Me.StatusLabel.Text = "Proposals Outstanding"
        '
        'SummaryLayout
        '
        Me.SummaryLayout.ColumnCount = 2
        Me.SummaryLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.SummaryLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.SummaryLayout.Controls.Add(Me.ItemsGrid, 0, 5)
        Me.SummaryLayout.Controls.Add(Me.TotalLabel, 0, 0)
        Me.SummaryLayout.Controls.Add(Me.Label14, 0, 2)
        Me.SummaryLayout.Controls.Add(Me.CancelButton, 1, 0)
        Me.SummaryLayout.Controls.Add(Me.OrdersGrid, 0, 3)
        Me.SummaryLayout.Controls.Add(Me.Label7, 0, 4)
        Me.SummaryLayout.Controls.Add(Me.DetailsPanel, 0, 1)
        Me.SummaryLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SummaryLayout.Location = New System.Drawing.Point(0, 0)
        Me.SummaryLayout.Name = "TableLayoutPanel2"
        Me.SummaryLayout.RowCount = 6
        Me.SummaryLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.SummaryLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.SummaryLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.SummaryLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.SummaryLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.SummaryLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.SummaryLayout.Size = New System.Drawing.Size(670, 467)
        Me.SummaryLayout.TabIndex = 0
        '
        'ItemsGrid
        '
        Me.ItemsGrid.AllowUserToAddRows = False
        Me.ItemsGrid.AllowUserToDeleteRows = False
        Me.ItemsGrid.AllowUserToResizeColumns = False
        Me.ItemsGrid.AllowUserToResizeRows = False
        Me.ItemsGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ItemsGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.ItemsGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.ItemsGrid.BackgroundColor = System.Drawing.Color.White
        Me.ItemsGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ItemsGrid.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.ItemsGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ItemsGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.ItemsGrid.ColumnHeadersHeight = 36
        Me.ItemsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.ItemsGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GetTextColumn64, Me.GetTextColumn65, Me.GetTextColumn66, Me.GetTextColumn67, Me.GetTextColumn2})
        Me.SummaryLayout.SetColumnSpan(Me.ItemsGrid, 2)
        Me.ItemsGrid.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ItemsGrid.Location = New System.Drawing.Point(3, 373)
        Me.ItemsGrid.MultiSelect = False
        Me.ItemsGrid.Name = "grdOpenOpportunities"
        Me.ItemsGrid.RowHeadersVisible = False
        Me.ItemsGrid.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ItemsGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ItemsGrid.ShowEditingIcon = False
        Me.ItemsGrid.Size = New System.Drawing.Size(664, 49)
        Me.ItemsGrid.TabIndex = 70
        '
        'GetTextColumn64
        '
        Me.GetTextColumn64.HeaderText = "EID"
        Me.GetTextColumn64.Name = "AppointedOnDataGridViewTextBoxColumn1"
        Me.GetTextColumn64.ReadOnly = True
        Me.GetTextColumn64.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'GetTextColumn65
        '
        Me.GetTextColumn65.HeaderText = "Created"
        Me.GetTextColumn65.Name = "CreatedOnDataGridViewTextBoxColumn1"
        Me.GetTextColumn65.ReadOnly = True
        Me.GetTextColumn65.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GetTextColumn65.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'GetTextColumn66
        '
        Me.GetTextColumn66.FillWeight = 200.0!
        Me.GetTextColumn66.HeaderText = "Title"
        Me.GetTextColumn66.Name = "TitleDataGridViewTextBoxColumn1"
        Me.GetTextColumn66.ReadOnly = True
        '
        'GetTextColumn67
        '
        Me.GetTextColumn67.FillWeight = 200.0!
        Me.GetTextColumn67.HeaderText = "CID"
        Me.GetTextColumn67.Name = "CustomerIDDataGridViewTextBoxColumn1"
        Me.GetTextColumn67.ReadOnly = True
        Me.GetTextColumn67.Visible = False
        '
        'GetTextColumn2
        '
        Me.GetTextColumn2.FillWeight = 200.0!
        Me.GetTextColumn2.HeaderText = "Prospect"
        Me.GetTextColumn2.Name = "OppIDDataGridViewTextBoxColumn1"
        Me.GetTextColumn2.ReadOnly = True
        Me.GetTextColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GetTextColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TotalLabel
        '
        Me.TotalLabel.AutoSize = True
        Me.TotalLabel.Font = New System.Drawing.Font("Segoe UI", 14.25!)
        Me.TotalLabel.Location = New System.Drawing.Point(3, 0)
        Me.TotalLabel.Name = ""
        Me.TotalLabel.Padding = New System.Windows.Forms.Padding(0, 20, 0, 0)
        Me.TotalLabel.Size = New System.Drawing.Size(149, 44)
        Me.TotalLabel.TabIndex = 67
        Me.TotalLabel.Text = ""
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.SummaryLayout.SetColumnSpan(Me.Label14, 2)
        Me.Label14.Font = New System.Drawing.Font("Segoe UI", 14.25!)
        Me.Label14.Location = New System.Drawing.Point(3, 194)
        Me.Label14.Name = ""
        Me.Label14.Size = New System.Drawing.Size(185, 24)
        Me.Label14.TabIndex = 68
        Me.Label14.Text = ""
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CancelButton.Enabled = False
        Me.CancelButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.CancelButton.Location = New System.Drawing.Point(585, 13)
        Me.CancelButton.Margin = New System.Windows.Forms.Padding(3, 13, 10, 3)
        Me.CancelButton.Name = "btnWarranty"
        Me.CancelButton.Size = New System.Drawing.Size(75, 32)
        Me.CancelButton.TabIndex = 42
        Me.CancelButton.Text = "Show All"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'OrdersGrid
        '
        Me.OrdersGrid.AllowUserToAddRows = False
        Me.OrdersGrid.AllowUserToDeleteRows = False
        Me.OrdersGrid.AllowUserToResizeColumns = False
        Me.OrdersGrid.AllowUserToResizeRows = False
        Me.OrdersGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OrdersGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.OrdersGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.OrdersGrid.BackgroundColor = System.Drawing.Color.White
        Me.OrdersGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.OrdersGrid.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.OrdersGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.OrdersGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.OrdersGrid.ColumnHeadersHeight = 36
        Me.OrdersGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.OrdersGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GetTextColumn28, Me.GetTextColumn29, Me.SetTextColumn30, Me.GetTextColumn31, Me.GetTextColumn322, Me.GetTextColumn33, Me.GetTextColumn34})
        Me.SummaryLayout.SetColumnSpan(Me.OrdersGrid, 2)
        Me.OrdersGrid.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OrdersGrid.Location = New System.Drawing.Point(3, 237)
        Me.OrdersGrid.MultiSelect = False
        Me.OrdersGrid.Name = "dgvSearchResultsFromOptions"
        Me.OrdersGrid.RowHeadersVisible = False
        Me.OrdersGrid.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.OrdersGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.OrdersGrid.ShowEditingIcon = False
        Me.OrdersGrid.Size = New System.Drawing.Size(664, 49)
        Me.OrdersGrid.TabIndex = 20
        '
        'GetTextColumn28
        '
        Me.GetTextColumn28.HeaderText = "Name"
        Me.GetTextColumn28.Name = "AppointedOnDataGridViewTextBoxColumn3"
        Me.GetTextColumn28.ReadOnly = True
        Me.GetTextColumn28.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GetTextColumn28.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'GetTextColumn29
        '
        Me.GetTextColumn29.HeaderText = "EID"
        Me.GetTextColumn29.Name = "dgvAppointColumn"
        Me.GetTextColumn29.ReadOnly = True
        Me.GetTextColumn29.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'SetTextColumn30
        '
        Me.SetTextColumn30.HeaderText = "Address"
        Me.SetTextColumn30.Name = "CustomerIDDataGridViewTextBoxColumn6"
        Me.SetTextColumn30.ReadOnly = True
        Me.SetTextColumn30.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'GetTextColumn31
        '
        Me.GetTextColumn31.FillWeight = 300.0!
        Me.GetTextColumn31.HeaderText = ""
        Me.GetTextColumn31.Name = ""
        Me.GetTextColumn31.ReadOnly = True
        Me.GetTextColumn31.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'GetTextColumn322
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle10.Format = "00000000000"
        Me.GetTextColumn322.DefaultCellStyle = DataGridViewCellStyle10
        Me.GetTextColumn322.HeaderText = "Status"
        Me.GetTextColumn322.MaxInputLength = 11
        Me.GetTextColumn322.Name = "AppointmentDateDataGridViewTextBoxColumn3"
        Me.GetTextColumn322.ReadOnly = True
        Me.GetTextColumn322.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'GetTextColumn33
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle11.Format = "00000000000"
        Me.GetTextColumn33.DefaultCellStyle = DataGridViewCellStyle11
        Me.GetTextColumn33.HeaderText = "Schedule"
        Me.GetTextColumn33.Name = "AppointScheduleInfo"
        Me.GetTextColumn33.ReadOnly = True
        Me.GetTextColumn33.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'GetTextColumn34
        '
        Me.GetTextColumn34.HeaderText = "Created By"
        Me.GetTextColumn34.Name = "PhoneNumberDataGridViewTextBoxColumn"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.SummaryLayout.SetColumnSpan(Me.Label7, 2)
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 14.25!)
        Me.Label7.Location = New System.Drawing.Point(3, 330)
        Me.Label7.Name = ""
        Me.Label7.Size = New System.Drawing.Size(124, 24)
        Me.Label7.TabIndex = 69
        Me.Label7.Text = ""
        '
        'DetailsPanel
        '
        Me.DetailsPanel.AutoScroll = True
        Me.DetailsPanel.AutoSize = True
        Me.SummaryLayout.SetColumnSpan(Me.DetailsPanel, 2)
        Me.DetailsPanel.Controls.Add(Me.GetLinkLabel13)
        Me.DetailsPanel.Controls.Add(Me.GetLabel12)
        Me.DetailsPanel.Controls.Add(Me.PrintLink)
        Me.DetailsPanel.Controls.Add(Me.ActiveCheckBox)
        Me.DetailsPanel.Controls.Add(Me.ApprovedCheckBox)
        Me.DetailsPanel.Controls.Add(Me.HelpLink)
        Me.DetailsPanel.Controls.Add(Me.NameLabel)
        Me.DetailsPanel.Controls.Add(Me.DateLabel)
        Me.DetailsPanel.Controls.Add(Me.StageLabel)
        Me.DetailsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DetailsPanel.Location = New System.Drawing.Point(3, 63)
        Me.DetailsPanel.Name = ""
        Me.DetailsPanel.Padding = New System.Windows.Forms.Padding(0, 0, 0, 20)
        Me.DetailsPanel.Size = New System.Drawing.Size(664, 128)
        Me.DetailsPanel.TabIndex = 71
        '
        'GetLinkLabel13
        '
        Me.GetLinkLabel13.AutoSize = True
        Me.GetLinkLabel13.Enabled = False
        Me.GetLinkLabel13.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.GetLinkLabel13.Location = New System.Drawing.Point(82, 91)
        Me.GetLinkLabel13.Name = ""
        Me.GetLinkLabel13.Size = New System.Drawing.Size(24, 17)
        Me.GetLinkLabel13.TabIndex = 70
        Me.GetLinkLabel13.TabStop = True
        Me.GetLinkLabel13.Text = ""
        '
        'GetLabel12
        '
        Me.GetLabel12.AutoSize = True
        Me.GetLabel12.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.GetLabel12.Location = New System.Drawing.Point(140, 13)
        Me.GetLabel12.Name = ""
        Me.GetLabel12.Size = New System.Drawing.Size(0, 17)
        Me.GetLabel12.TabIndex = 68
        '
        'PrintLink
        '
        Me.PrintLink.AutoSize = True
        Me.PrintLink.Enabled = False
        Me.PrintLink.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.PrintLink.Location = New System.Drawing.Point(140, 91)
        Me.PrintLink.Name = "btnMoveToCustomer"
        Me.PrintLink.Size = New System.Drawing.Size(82, 17)
        Me.PrintLink.TabIndex = 66
        Me.PrintLink.TabStop = True
        Me.PrintLink.Text = "Move Profile"
        Me.PrintLink.Visible = False
        '
        'ActiveCheckBox
        '
        Me.ActiveCheckBox.AutoSize = True
        Me.ActiveCheckBox.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ActiveCheckBox.Enabled = False
        Me.ActiveCheckBox.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.ActiveCheckBox.Location = New System.Drawing.Point(180, 39)
        Me.ActiveCheckBox.Name = ""
        Me.ActiveCheckBox.Size = New System.Drawing.Size(133, 21)
        Me.ActiveCheckBox.TabIndex = 65
        Me.ActiveCheckBox.Text = "CID"
        Me.ActiveCheckBox.UseVisualStyleBackColor = True
        '
        'ApprovedCheckBox
        '
        Me.ApprovedCheckBox.AutoSize = True
        Me.ApprovedCheckBox.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ApprovedCheckBox.Enabled = False
        Me.ApprovedCheckBox.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.ApprovedCheckBox.Location = New System.Drawing.Point(13, 39)
        Me.ApprovedCheckBox.Name = ""
        Me.ApprovedCheckBox.Size = New System.Drawing.Size(127, 21)
        Me.ApprovedCheckBox.TabIndex = 64
        Me.ApprovedCheckBox.Text = "PID"
        Me.ApprovedCheckBox.UseVisualStyleBackColor = True
        '
        'HelpLink
        '
        Me.HelpLink.AutoSize = True
        Me.HelpLink.Enabled = False
        Me.HelpLink.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.HelpLink.Location = New System.Drawing.Point(140, 65)
        Me.HelpLink.Name = ""
        Me.HelpLink.Size = New System.Drawing.Size(53, 17)
        Me.HelpLink.TabIndex = 46
        Me.HelpLink.TabStop = True
        Me.HelpLink.Text = ""
        '
        'NameLabel
        '
        Me.NameLabel.AutoSize = True
        Me.NameLabel.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.NameLabel.Location = New System.Drawing.Point(14, 91)
        Me.NameLabel.Name = ""
        Me.NameLabel.Size = New System.Drawing.Size(73, 17)
        Me.NameLabel.TabIndex = 60
        Me.NameLabel.Text = ""
        '
        'DateLabel
        '
        Me.DateLabel.AutoSize = True
        Me.DateLabel.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.DateLabel.Location = New System.Drawing.Point(14, 65)
        Me.DateLabel.Name = ""
        Me.DateLabel.Size = New System.Drawing.Size(109, 17)
        Me.DateLabel.TabIndex = 59
        Me.DateLabel.Text = ""
        '
        'StageLabel
        '
        Me.StageLabel.AutoSize = True
        Me.StageLabel.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.StageLabel.Location = New System.Drawing.Point(14, 13)
        Me.StageLabel.Name = ""
        Me.StageLabel.Size = New System.Drawing.Size(68, 17)
        Me.StageLabel.TabIndex = 58
        Me.StageLabel.Text = "Stage"
        '
        'GetTabPage35
        '
        Me.GetTabPage35.Controls.Add(Me.GetTableLayout39)
        Me.GetTabPage35.Controls.Add(Me.GetPanel36)
        Me.GetTabPage35.Location = New System.Drawing.Point(4, 44)
        Me.GetTabPage35.Name = "TabPage6"
        Me.GetTabPage35.Padding = New System.Windows.Forms.Padding(3)
        Me.GetTabPage35.Size = New System.Drawing.Size(1034, 473)
        Me.GetTabPage35.TabIndex = 4
        Me.GetTabPage35.Text = "Leads"
        Me.GetTabPage35.UseVisualStyleBackColor = True
        '
        'GetTableLayout39
        '
        Me.GetTableLayout39.ColumnCount = 4
        Me.GetTableLayout39.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.GetTableLayout39.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 300.0!))
        Me.GetTableLayout39.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 300.0!))
        Me.GetTableLayout39.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.GetTableLayout39.Controls.Add(Me.GetPanel61, 1, 0)
        Me.GetTableLayout39.Controls.Add(Me.SetGrid40, 0, 1)
        Me.GetTableLayout39.Controls.Add(Me.SetLabel41, 0, 0)
        Me.GetTableLayout39.Controls.Add(Me.GetButton42, 3, 0)
        Me.GetTableLayout39.Controls.Add(Me.GetPanel50, 2, 0)
        Me.GetTableLayout39.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetTableLayout39.Location = New System.Drawing.Point(3, 3)
        Me.GetTableLayout39.Name = "TableLayoutPanel4"
        Me.GetTableLayout39.RowCount = 2
        Me.GetTableLayout39.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.GetTableLayout39.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.GetTableLayout39.Size = New System.Drawing.Size(1028, 403)
        Me.GetTableLayout39.TabIndex = 0
        '
        'GetPanel61
        '
        Me.GetPanel61.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetPanel61.Controls.Add(Me.GetLabel62)
        Me.GetPanel61.Controls.Add(Me.GetComboBox63)
        Me.GetPanel61.Location = New System.Drawing.Point(331, 3)
        Me.GetPanel61.Name = "Panel3"
        Me.GetPanel61.Size = New System.Drawing.Size(294, 54)
        Me.GetPanel61.TabIndex = 131
        Me.GetPanel61.Visible = False
        '
        'GetLabel62
        '
        Me.GetLabel62.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetLabel62.AutoSize = True
        Me.GetLabel62.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GetLabel62.Location = New System.Drawing.Point(14, 18)
        Me.GetLabel62.Name = "Label19"
        Me.GetLabel62.Size = New System.Drawing.Size(55, 16)
        Me.GetLabel62.TabIndex = 130
        Me.GetLabel62.Text = "Status By"
        '
        'GetComboBox63
        '
        Me.GetComboBox63.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetComboBox63.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.GetComboBox63.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.GetComboBox63.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GetComboBox63.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GetComboBox63.FormattingEnabled = True
        Me.GetComboBox63.Location = New System.Drawing.Point(102, 15)
        Me.GetComboBox63.Name = "cboTypeFilter"
        Me.GetComboBox63.Size = New System.Drawing.Size(175, 24)
        Me.GetComboBox63.TabIndex = 129
        '
        'SetGrid40
        '
        Me.SetGrid40.AllowUserToAddRows = False
        Me.SetGrid40.AllowUserToDeleteRows = False
        Me.SetGrid40.AllowUserToResizeColumns = False
        Me.SetGrid40.AllowUserToResizeRows = False
        Me.SetGrid40.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.SetGrid40.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.SetGrid40.BackgroundColor = System.Drawing.Color.White
        Me.SetGrid40.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.SetGrid40.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.SetGrid40.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SetGrid40.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.SetGrid40.ColumnHeadersHeight = 36
        Me.SetGrid40.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.SetGrid40.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GetLinkColumn1, Me.SetLinkColumn2, Me.GetTextColumn11, Me.GetTextColumn12, Me.GetCheckColumn1, Me.GetCheckColumn2, Me.GetCheckColumn3, Me.GetCheckColumn4})
        Me.GetTableLayout39.SetColumnSpan(Me.SetGrid40, 4)
        Me.SetGrid40.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SetGrid40.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SetGrid40.Location = New System.Drawing.Point(3, 63)
        Me.SetGrid40.MultiSelect = False
        Me.SetGrid40.Name = ""
        Me.SetGrid40.RowHeadersVisible = False
        Me.SetGrid40.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.SetGrid40.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.SetGrid40.ShowEditingIcon = False
        Me.SetGrid40.Size = New System.Drawing.Size(1022, 337)
        Me.SetGrid40.TabIndex = 70
        '
        'SetLabel41
        '
        Me.SetLabel41.AutoSize = True
        Me.SetLabel41.Font = New System.Drawing.Font("Segoe UI", 14.25!)
        Me.SetLabel41.Location = New System.Drawing.Point(3, 0)
        Me.SetLabel41.Name = ""
        Me.SetLabel41.Padding = New System.Windows.Forms.Padding(0, 20, 0, 0)
        Me.SetLabel41.Size = New System.Drawing.Size(117, 44)
        Me.SetLabel41.TabIndex = 68
        Me.SetLabel41.Text = ""
        '
        'GetButton42
        '
        Me.GetButton42.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetButton42.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GetButton42.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.GetButton42.Location = New System.Drawing.Point(943, 13)
        Me.GetButton42.Margin = New System.Windows.Forms.Padding(3, 13, 10, 3)
        Me.GetButton42.Name = "lblNumOpenOpps"
        Me.GetButton42.Size = New System.Drawing.Size(75, 32)
        Me.GetButton42.TabIndex = 69
        Me.GetButton42.Text = "Show All"
        Me.GetButton42.UseVisualStyleBackColor = True
        '
        'GetPanel50
        '
        Me.GetPanel50.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetPanel50.Controls.Add(Me.GetLabel51)
        Me.GetPanel50.Controls.Add(Me.GetComboBox52)
        Me.GetPanel50.Location = New System.Drawing.Point(631, 3)
        Me.GetPanel50.Name = "btnClearOpen"
        Me.GetPanel50.Size = New System.Drawing.Size(294, 54)
        Me.GetPanel50.TabIndex = 71
        '
        'GetLabel51
        '
        Me.GetLabel51.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetLabel51.AutoSize = True
        Me.GetLabel51.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GetLabel51.Location = New System.Drawing.Point(14, 18)
        Me.GetLabel51.Name = "Label30"
        Me.GetLabel51.Size = New System.Drawing.Size(82, 16)
        Me.GetLabel51.TabIndex = 130
        Me.GetLabel51.Text = "Appoint Date:"
        '
        'GetComboBox52
        '
        Me.GetComboBox52.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetComboBox52.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.GetComboBox52.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.GetComboBox52.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GetComboBox52.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GetComboBox52.FormattingEnabled = True
        Me.GetComboBox52.Location = New System.Drawing.Point(102, 15)
        Me.GetComboBox52.Name = "chkShowDatesAllOpenOpps"
        Me.GetComboBox52.Size = New System.Drawing.Size(175, 24)
        Me.GetComboBox52.TabIndex = 129
        '
        'GetPanel36
        '
        Me.GetPanel36.BackColor = System.Drawing.Color.LightGray
        Me.GetPanel36.Controls.Add(Me.GetButton43)
        Me.GetPanel36.Controls.Add(Me.GetButton44)
        Me.GetPanel36.Controls.Add(Me.GetButton45)
        Me.GetPanel36.Controls.Add(Me.GetButton37)
        Me.GetPanel36.Controls.Add(Me.GetButton38)
        Me.GetPanel36.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GetPanel36.Location = New System.Drawing.Point(3, 406)
        Me.GetPanel36.Margin = New System.Windows.Forms.Padding(4)
        Me.GetPanel36.Name = "Panel1"
        Me.GetPanel36.Size = New System.Drawing.Size(1028, 64)
        Me.GetPanel36.TabIndex = 69
        '
        'GetButton43
        '
        Me.GetButton43.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GetButton43.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.GetButton43.Location = New System.Drawing.Point(189, 16)
        Me.GetButton43.Name = "btnLblClearFilter"
        Me.GetButton43.Size = New System.Drawing.Size(162, 32)
        Me.GetButton43.TabIndex = 74
        Me.GetButton43.Text = "Appointment"
        Me.GetButton43.UseVisualStyleBackColor = True
        '
        'GetButton44
        '
        Me.GetButton44.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GetButton44.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.GetButton44.Location = New System.Drawing.Point(357, 16)
        Me.GetButton44.Name = "btnSendAll"
        Me.GetButton44.Size = New System.Drawing.Size(162, 32)
        Me.GetButton44.TabIndex = 72
        Me.GetButton44.Text = "All"
        Me.GetButton44.UseVisualStyleBackColor = True
        '
        'GetButton45
        '
        Me.GetButton45.ContextMenuStrip = Me.GetContextMenu46
        Me.GetButton45.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GetButton45.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.GetButton45.Location = New System.Drawing.Point(21, 16)
        Me.GetButton45.Name = "btnNewAppointment"
        Me.GetButton45.Size = New System.Drawing.Size(162, 32)
        Me.GetButton45.TabIndex = 71
        Me.GetButton45.Text = "Search"
        Me.GetButton45.UseVisualStyleBackColor = True
        '
        'GetContextMenu46
        '
        Me.GetContextMenu46.Name = ""
        Me.GetContextMenu46.Size = New System.Drawing.Size(61, 4)
        '
        'GetButton37
        '
        Me.GetButton37.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GetButton37.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.GetButton37.Location = New System.Drawing.Point(525, 16)
        Me.GetButton37.Name = "btnMoveToNextOpenOpp"
        Me.GetButton37.Size = New System.Drawing.Size(162, 32)
        Me.GetButton37.TabIndex = 70
        Me.GetButton37.Text = "Approval"
        Me.GetButton37.UseVisualStyleBackColor = True
        '
        'GetButton38
        '
        Me.GetButton38.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetButton38.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GetButton38.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.GetButton38.Location = New System.Drawing.Point(859, 16)
        Me.GetButton38.Name = "btnPreviousODate"
        Me.GetButton38.Size = New System.Drawing.Size(145, 32)
        Me.GetButton38.TabIndex = 25
        Me.GetButton38.Text = "Show All"
        Me.GetButton38.UseVisualStyleBackColor = True
        Me.GetButton38.Visible = False
        '
        'CustomersTab
        '
        Me.CustomersTab.Controls.Add(Me.GetTableLayout54)
        Me.CustomersTab.Location = New System.Drawing.Point(4, 44)
        Me.CustomersTab.Name = "TabPage5"
        Me.CustomersTab.Padding = New System.Windows.Forms.Padding(3)
        Me.CustomersTab.Size = New System.Drawing.Size(1034, 473)
        Me.CustomersTab.TabIndex = 1
        Me.CustomersTab.Text = "Overdues and To-Do's"
        Me.CustomersTab.UseVisualStyleBackColor = True
        '
        'GetTableLayout54
        '
        Me.GetTableLayout54.ColumnCount = 2
        Me.GetTableLayout54.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 280.0!))
        Me.GetTableLayout54.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.GetTableLayout54.Controls.Add(Me.GetPanel55, 1, 1)
        Me.GetTableLayout54.Controls.Add(Me.GetLabel57, 0, 0)
        Me.GetTableLayout54.Controls.Add(Me.GetPanel58, 0, 1)
        Me.GetTableLayout54.Controls.Add(Me.HeaderButtonsPanel, 1, 0)
        Me.GetTableLayout54.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetTableLayout54.Location = New System.Drawing.Point(3, 3)
        Me.GetTableLayout54.Name = "TableLayoutPanel1"
        Me.GetTableLayout54.RowCount = 2
        Me.GetTableLayout54.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.GetTableLayout54.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.GetTableLayout54.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.GetTableLayout54.Size = New System.Drawing.Size(1028, 467)
        Me.GetTableLayout54.TabIndex = 1
        '
        'GetPanel55
        '
        Me.GetPanel55.Controls.Add(Me.SetGrid56)
        Me.GetPanel55.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetPanel55.Location = New System.Drawing.Point(283, 63)
        Me.GetPanel55.Name = "Panel2"
        Me.GetPanel55.Size = New System.Drawing.Size(742, 401)
        Me.GetPanel55.TabIndex = 77
        '
        'SetGrid56
        '
        Me.SetGrid56.AllowUserToAddRows = False
        Me.SetGrid56.AllowUserToDeleteRows = False
        Me.SetGrid56.AllowUserToResizeColumns = False
        Me.SetGrid56.AllowUserToResizeRows = False
        Me.SetGrid56.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.SetGrid56.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.SetGrid56.BackgroundColor = System.Drawing.Color.White
        Me.SetGrid56.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.SetGrid56.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.SetGrid56.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SetGrid56.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.SetGrid56.ColumnHeadersHeight = 36
        Me.SetGrid56.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.SetGrid56.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GetTextColumn3, Me.GetTextColumn42, Me.GetTextColumn5, Me.GetTextColumn6, Me.GetTextColumn7, Me.GetTextColumn8, Me.GetTextColumn9, Me.GetTextColumn10})
        Me.SetGrid56.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SetGrid56.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SetGrid56.Location = New System.Drawing.Point(0, 0)
        Me.SetGrid56.MultiSelect = False
        Me.SetGrid56.Name = "dgvOpenOpportunities1"
        Me.SetGrid56.RowHeadersVisible = False
        Me.SetGrid56.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.SetGrid56.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.SetGrid56.ShowEditingIcon = False
        Me.SetGrid56.Size = New System.Drawing.Size(742, 401)
        Me.SetGrid56.TabIndex = 71
        '
        'GetTextColumn3
        '
        Me.GetTextColumn3.HeaderText = "EID"
        Me.GetTextColumn3.Name = ""
        Me.GetTextColumn3.ReadOnly = True
        Me.GetTextColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'GetTextColumn42
        '
        Me.GetTextColumn42.HeaderText = "Created"
        Me.GetTextColumn42.Name = ""
        Me.GetTextColumn42.ReadOnly = True
        Me.GetTextColumn42.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GetTextColumn42.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'GetTextColumn5
        '
        Me.GetTextColumn5.HeaderText = ""
        Me.GetTextColumn5.Name = ""
        Me.GetTextColumn5.ReadOnly = True
        '
        'GetTextColumn6
        '
        Me.GetTextColumn6.HeaderText = "Status By"
        Me.GetTextColumn6.Name = ""
        Me.GetTextColumn6.Visible = False
        '
        'GetTextColumn7
        '
        Me.GetTextColumn7.FillWeight = 200.0!
        Me.GetTextColumn7.HeaderText = "Title"
        Me.GetTextColumn7.Name = ""
        Me.GetTextColumn7.ReadOnly = True
        '
        'GetTextColumn8
        '
        Me.GetTextColumn8.FillWeight = 200.0!
        Me.GetTextColumn8.HeaderText = "CID"
        Me.GetTextColumn8.Name = ""
        Me.GetTextColumn8.Visible = False
        '
        'GetTextColumn9
        '
        Me.GetTextColumn9.FillWeight = 200.0!
        Me.GetTextColumn9.HeaderText = "Prospect"
        Me.GetTextColumn9.Name = ""
        Me.GetTextColumn9.ReadOnly = True
        Me.GetTextColumn9.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GetTextColumn9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'GetTextColumn10
        '
        Me.GetTextColumn10.FillWeight = 200.0!
        Me.GetTextColumn10.HeaderText = "Related"
        Me.GetTextColumn10.Name = ""
        Me.GetTextColumn10.ReadOnly = True
        Me.GetTextColumn10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'GetLabel57
        '
        Me.GetLabel57.AutoSize = True
        Me.GetLabel57.Font = New System.Drawing.Font("Segoe UI", 14.25!)
        Me.GetLabel57.Location = New System.Drawing.Point(3, 0)
        Me.GetLabel57.Name = "Label9"
        Me.GetLabel57.Padding = New System.Windows.Forms.Padding(0, 20, 0, 0)
        Me.GetLabel57.Size = New System.Drawing.Size(172, 44)
        Me.GetLabel57.TabIndex = 78
        Me.GetLabel57.Text = "Appointments"
        '
        'GetPanel58
        '
        Me.GetPanel58.AutoScroll = True
        Me.GetPanel58.Controls.Add(Me.GetCalendar53)
        Me.GetPanel58.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetPanel58.Location = New System.Drawing.Point(3, 63)
        Me.GetPanel58.Name = "pnlTriggerLinks"
        Me.GetPanel58.Size = New System.Drawing.Size(274, 401)
        Me.GetPanel58.TabIndex = 79
        '
        'GetCalendar53
        '
        Me.GetCalendar53.CalendarDimensions = New System.Drawing.Size(1, 2)
        Me.GetCalendar53.Location = New System.Drawing.Point(0, 0)
        Me.GetCalendar53.MaxSelectionCount = 1
        Me.GetCalendar53.Name = "lnkTriggerOutOpps"
        Me.GetCalendar53.ShowWeekNumbers = True
        Me.GetCalendar53.TabIndex = 0
        '
        'HeaderButtonsPanel
        '
        Me.HeaderButtonsPanel.Controls.Add(Me.GetButton60)
        Me.HeaderButtonsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HeaderButtonsPanel.Location = New System.Drawing.Point(283, 3)
        Me.HeaderButtonsPanel.Name = ""
        Me.HeaderButtonsPanel.Size = New System.Drawing.Size(742, 54)
        Me.HeaderButtonsPanel.TabIndex = 80
        '
        'GetButton60
        '
        Me.GetButton60.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetButton60.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GetButton60.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.GetButton60.Location = New System.Drawing.Point(660, 10)
        Me.GetButton60.Margin = New System.Windows.Forms.Padding(3, 13, 10, 3)
        Me.GetButton60.Name = ""
        Me.GetButton60.Size = New System.Drawing.Size(75, 32)
        Me.GetButton60.TabIndex = 43
        Me.GetButton60.Text = "Show All"
        Me.GetButton60.UseVisualStyleBackColor = True
        '
        'HeaderPanel
        '
        Me.HeaderPanel.BackColor = System.Drawing.Color.White
        Me.HeaderPanel.Controls.Add(Me.SaveButton)
        Me.HeaderPanel.Controls.Add(Me.TitleLabel)
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderPanel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanel.MinimumSize = New System.Drawing.Size(207, 80)
        Me.HeaderPanel.Name = "pnlHead"
        Me.HeaderPanel.Size = New System.Drawing.Size(1042, 80)
        Me.HeaderPanel.TabIndex = 9
        '
        'SaveButton
        '
        Me.SaveButton.BackColor = System.Drawing.Color.Transparent
        Me.SaveButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SaveButton.FlatAppearance.BorderSize = 0
        Me.SaveButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.SaveButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.SaveButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SaveButton.Image = CType(Resources2.GetImage06(), System.Drawing.Image)
        Me.SaveButton.Location = New System.Drawing.Point(296, 28)
        Me.SaveButton.Name = ""
        Me.SaveButton.Size = New System.Drawing.Size(25, 25)
        Me.SaveButton.TabIndex = 67
        Me.SaveButton.UseVisualStyleBackColor = False
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("Segoe UI", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.Black
        Me.TitleLabel.Location = New System.Drawing.Point(25, 20)
        Me.TitleLabel.Name = ""
        Me.TitleLabel.Size = New System.Drawing.Size(251, 37)
        Me.TitleLabel.TabIndex = 2
        Me.TitleLabel.Text = "Customer Profile"
        '
        'GetContextMenu9
        '
        Me.GetContextMenu9.Name = ""
        Me.GetContextMenu9.Size = New System.Drawing.Size(61, 4)
        '
        'GetContextMenu10
        '
        Me.GetContextMenu10.Name = ""
        Me.GetContextMenu10.Size = New System.Drawing.Size(61, 4)
        '
        'cmsAppointments
        '
        Me.cmsAppointments.Name = ""
        Me.cmsAppointments.Size = New System.Drawing.Size(61, 4)
        '
        'GetContextMenu48
        '
        Me.GetContextMenu48.Name = ""
        Me.GetContextMenu48.Size = New System.Drawing.Size(61, 4)
        '
        'GetContextMenu49
        '
        Me.GetContextMenu49.Name = ""
        Me.GetContextMenu49.Size = New System.Drawing.Size(61, 4)
        '
        'GetLinkColumn1
        '
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.GetLinkColumn1.DefaultCellStyle = DataGridViewCellStyle14
        Me.GetLinkColumn1.HeaderText = "Name"
        Me.GetLinkColumn1.Name = "dgvOpenDateColumn"
        Me.GetLinkColumn1.ReadOnly = True
        Me.GetLinkColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GetLinkColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'SetLinkColumn2
        '
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.SetLinkColumn2.DefaultCellStyle = DataGridViewCellStyle15
        Me.SetLinkColumn2.FillWeight = 300.0!
        Me.SetLinkColumn2.HeaderText = "Stage"
        Me.SetLinkColumn2.Name = "dgvCompleteDateColumn"
        Me.SetLinkColumn2.ReadOnly = True
        Me.SetLinkColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'GetTextColumn11
        '
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.GetTextColumn11.DefaultCellStyle = DataGridViewCellStyle16
        Me.GetTextColumn11.HeaderText = "Status By"
        Me.GetTextColumn11.Name = "dgvCustomerNameColumn"
        Me.GetTextColumn11.ReadOnly = True
        Me.GetTextColumn11.Visible = False
        '
        'GetTextColumn12
        '
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.GetTextColumn12.DefaultCellStyle = DataGridViewCellStyle17
        Me.GetTextColumn12.HeaderText = "Title"
        Me.GetTextColumn12.Name = "dgvApptNameColumn"
        Me.GetTextColumn12.ReadOnly = True
        '
        'GetCheckColumn1
        '
        Me.GetCheckColumn1.HeaderText = "PID"
        Me.GetCheckColumn1.Name = "dgvShowName"
        Me.GetCheckColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'GetCheckColumn2
        '
        Me.GetCheckColumn2.HeaderText = "CID"
        Me.GetCheckColumn2.Name = "dgvShowDate"
        Me.GetCheckColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'GetCheckColumn3
        '
        Me.GetCheckColumn3.HeaderText = "Res"
        Me.GetCheckColumn3.Name = "dgvIsOutOfTown"
        Me.GetCheckColumn3.ReadOnly = True
        Me.GetCheckColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GetCheckColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.GetCheckColumn3.Visible = False
        '
        'GetCheckColumn4
        '
        Me.GetCheckColumn4.HeaderText = ""
        Me.GetCheckColumn4.Name = ""
        Me.GetCheckColumn4.ReadOnly = True
        Me.GetCheckColumn4.Visible = False
        '
        'FrmSalesAssistant
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1042, 601)
        Me.Controls.Add(Me.MainTabControl)
        Me.Controls.Add(Me.HeaderPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(1058, 640)
        Me.Name = "FrmSalesAssistant"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Customer Profile"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MainTabControl.ResumeLayout(False)
        Me.DetailTab.ResumeLayout(False)
        Me.DetailTab.PerformLayout()
        Me.FilterPanel.ResumeLayout(False)
        Me.FilterPanel.PerformLayout()
        Me.ButtonLayout.ResumeLayout(False)
        Me.ButtonLayout.PerformLayout()
        CType(Me.PaymentsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.HistoryTab.ResumeLayout(False)
        Me.HistoryTab.PerformLayout()
        Me.ToolbarPanel.ResumeLayout(False)
        Me.ToolbarPanel.PerformLayout()
        Me.FooterLayout.ResumeLayout(False)
        Me.FooterLayout.PerformLayout()
        CType(Me.HistoryGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SalesTab.ResumeLayout(False)
        Me.ContentSplitter.Panel1.ResumeLayout(False)
        Me.ContentSplitter.Panel1.PerformLayout()
        Me.ContentSplitter.Panel2.ResumeLayout(False)
        CType(Me.ContentSplitter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContentSplitter.ResumeLayout(False)
        Me.GetPanel14.ResumeLayout(False)
        Me.GetPanel14.PerformLayout()
        CType(Me.LinesGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SummaryLayout.ResumeLayout(False)
        Me.SummaryLayout.PerformLayout()
        CType(Me.ItemsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OrdersGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DetailsPanel.ResumeLayout(False)
        Me.DetailsPanel.PerformLayout()
        Me.GetTabPage35.ResumeLayout(False)
        Me.GetTableLayout39.ResumeLayout(False)
        Me.GetTableLayout39.PerformLayout()
        Me.GetPanel61.ResumeLayout(False)
        Me.GetPanel61.PerformLayout()
        CType(Me.SetGrid40, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GetPanel50.ResumeLayout(False)
        Me.GetPanel50.PerformLayout()
        Me.GetPanel36.ResumeLayout(False)
        Me.CustomersTab.ResumeLayout(False)
        Me.GetTableLayout54.ResumeLayout(False)
        Me.GetTableLayout54.PerformLayout()
        Me.GetPanel55.ResumeLayout(False)
        CType(Me.SetGrid56, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GetPanel58.ResumeLayout(False)
        Me.HeaderButtonsPanel.ResumeLayout(False)
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub


    ' The designer part has no constructor, Dispose or components field: InitializeComponent runs here.
    Private components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
        AttachHandlers()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    ' The controls InitializeComponent creates that no part declares
    Friend WithEvents btnSearchReset As System.Windows.Forms.Button
    Friend WithEvents CustomerNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DateModifiedDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetTextColumn67 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents GetTextColumn322 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents StageLabel As System.Windows.Forms.Label
    Friend WithEvents GetTextColumn42 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HeaderButtonsPanel As System.Windows.Forms.Panel
    Friend WithEvents cmsAppointments As System.Windows.Forms.ContextMenuStrip
End Class
