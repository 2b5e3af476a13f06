Partial Class FrmBulkInvoicing
    Inherits AdvantageControls.FrmAdvantageBaseForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBulkInvoicing))
        Me.HeaderPanel = New AdvantageControls.AdvantageHeaderPanel()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.MainTabControl = New System.Windows.Forms.TabControl()
        Me.InvoiceTab = New System.Windows.Forms.TabPage()
        Me.ToolbarPanel = New System.Windows.Forms.Panel()
        Me.ButtonLayout = New AdvantageControls.AdvantageTableLayoutPanel()
        Me.InvoiceGrid = New System.Windows.Forms.DataGridView()
        Me.EditLinkColumn = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.NumberColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DescriptionColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ActionPanel = New System.Windows.Forms.Panel()
        Me.ClearSearchButton = New System.Windows.Forms.Button()
        Me.SearchHintLabel = New System.Windows.Forms.Label()
        Me.SearchBox = New System.Windows.Forms.TextBox()
        Me.ExportButton = New System.Windows.Forms.Button()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.FilterPanel = New System.Windows.Forms.Panel()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.PrintButton = New System.Windows.Forms.Button()
        Me.ClearButton = New System.Windows.Forms.Button()
        Me.SearchButton = New System.Windows.Forms.Button()
        Me.ImportTab = New System.Windows.Forms.TabPage()
        Me.LineItemGrid = New System.Windows.Forms.DataGridView()
        Me.ViewLinkColumn = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.SelectColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.GridPanel = New System.Windows.Forms.Panel()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.TotalLabel = New System.Windows.Forms.Label()
        Me.TotalsPanel = New System.Windows.Forms.Panel()
        Me.NextButton = New System.Windows.Forms.Button()
        Me.BackButton = New System.Windows.Forms.Button()
        Me.ReviewTab = New System.Windows.Forms.TabPage()
        Me.PreviewGrid = New System.Windows.Forms.DataGridView()
        Me.DeleteLinkColumn = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.QuantityColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PriceColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TaxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TotalColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DiscountColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UnitColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CodeColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DateColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.VendorColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ReferenceColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CurrencyColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RateColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AmountColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BalanceColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MemoColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CommentColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AccountColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ProjectColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ClassColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TaxCodeColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UnitPriceColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LineTotalColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ItemColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MarkupColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DueDateColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ShipDateColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NoteColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RefColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OtherColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AddressColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DetailsPanel = New System.Windows.Forms.Panel()
        Me.AddSiteButton = New System.Windows.Forms.Button()
        Me.RefreshButton = New System.Windows.Forms.Button()
        Me.ConfirmButton = New System.Windows.Forms.Button()
        Me.RemoveButton = New System.Windows.Forms.Button()
        Me.ResetButton = New System.Windows.Forms.Button()
        Me.SidePanel = New System.Windows.Forms.Panel()
        Me.EndDateLabel = New System.Windows.Forms.Label()
        Me.FromLabel = New System.Windows.Forms.Label()
        Me.DatePicker = New System.Windows.Forms.DateTimePicker()
        Me.ApplyButton = New System.Windows.Forms.Button()
        Me.RouteFilterBox = New System.Windows.Forms.ComboBox()
        Me.NoteLabel = New System.Windows.Forms.Label()
        Me.SummaryTab = New System.Windows.Forms.TabPage()
        Me.SitePanel = New System.Windows.Forms.Panel()
        Me.MoveUpButton = New System.Windows.Forms.Button()
        Me.EditSiteButton = New System.Windows.Forms.Button()
        Me.DeleteSiteButton = New System.Windows.Forms.Button()
        Me.SitePrintButton = New System.Windows.Forms.Button()
        Me.DateRangePanel = New System.Windows.Forms.Panel()
        Me.RouteLabel = New System.Windows.Forms.Label()
        Me.EndDatePicker = New System.Windows.Forms.DateTimePicker()
        Me.StartDateLabel = New System.Windows.Forms.Label()
        Me.StartDatePicker = New System.Windows.Forms.DateTimePicker()
        Me.SummaryRefreshButton = New System.Windows.Forms.Button()
        Me.SearchLabel = New System.Windows.Forms.Label()
        Me.ArchiveTab = New System.Windows.Forms.TabPage()
        Me.ArchiveStatusLabel = New System.Windows.Forms.Label()
        Me.DueDatePicker = New System.Windows.Forms.DateTimePicker()
        Me.ArchiveTotalLabel = New System.Windows.Forms.Label()
        Me.RouteSelectBox = New System.Windows.Forms.ComboBox()
        Me.ReportLabel = New System.Windows.Forms.Label()
        Me.RouteNameLabel = New System.Windows.Forms.Label()
        Me.ActiveLabel = New System.Windows.Forms.Label()
        Me.InvoiceLabel = New System.Windows.Forms.Label()
        Me.ReportDatePicker = New System.Windows.Forms.DateTimePicker()
        Me.DueLabel = New System.Windows.Forms.Label()
        Me.SiteFilterBox = New System.Windows.Forms.ComboBox()
        Me.InvoicePanel = New System.Windows.Forms.Panel()
        Me.GenerateButton = New System.Windows.Forms.Button()
        Me.SiteFilterLabel = New System.Windows.Forms.Label()
        Me.InvoiceDatePicker = New System.Windows.Forms.DateTimePicker()
        Me.RoutePanel = New System.Windows.Forms.Panel()
        Me.AddRouteButton = New System.Windows.Forms.Button()
        Me.RemoveRouteButton = New System.Windows.Forms.Button()
        Me.MoveDownButton = New System.Windows.Forms.Button()
        Me.HeaderPanel.SuspendLayout()
        Me.MainTabControl.SuspendLayout()
        Me.InvoiceTab.SuspendLayout()
        Me.ToolbarPanel.SuspendLayout()
        Me.ButtonLayout.SuspendLayout()
        CType(Me.InvoiceGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ActionPanel.SuspendLayout()
        Me.FilterPanel.SuspendLayout()
        Me.ImportTab.SuspendLayout()
        CType(Me.LineItemGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GridPanel.SuspendLayout()
        Me.TotalsPanel.SuspendLayout()
        Me.ReviewTab.SuspendLayout()
        CType(Me.PreviewGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DetailsPanel.SuspendLayout()
        Me.SidePanel.SuspendLayout()
        Me.SummaryTab.SuspendLayout()
        Me.SitePanel.SuspendLayout()
        Me.DateRangePanel.SuspendLayout()
        Me.ArchiveTab.SuspendLayout()
        Me.InvoicePanel.SuspendLayout()
        Me.RoutePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'HeaderPanel
        '
        Me.HeaderPanel.BackColor = System.Drawing.Color.White
        Me.HeaderPanel.Controls.Add(Me.TitleLabel)
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderPanel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanel.MinimumSize = New System.Drawing.Size(207, 80)
        Me.HeaderPanel.Name = "Header"
        Me.HeaderPanel.Size = New System.Drawing.Size(901, 80)
        Me.HeaderPanel.TabIndex = 9
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("Century Gothic", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.Black
        Me.TitleLabel.Location = New System.Drawing.Point(25, 20)
        Me.TitleLabel.Name = "lblHeader"
        Me.TitleLabel.Size = New System.Drawing.Size(226, 37)
        Me.TitleLabel.TabIndex = 2
        Me.TitleLabel.Text = "Bulk Invoicing"
        '
        'MainTabControl
        '
        Me.MainTabControl.Controls.Add(Me.InvoiceTab)
        Me.MainTabControl.Controls.Add(Me.ImportTab)
        Me.MainTabControl.Controls.Add(Me.ReviewTab)
        Me.MainTabControl.Controls.Add(Me.SummaryTab)
        Me.MainTabControl.Controls.Add(Me.ArchiveTab)
        Me.MainTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTabControl.Font = New System.Drawing.Font("Century Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainTabControl.ItemSize = New System.Drawing.Size(100, 40)
        Me.MainTabControl.Location = New System.Drawing.Point(0, 80)
        Me.MainTabControl.Name = "tabInvoices"
        Me.MainTabControl.Padding = New System.Drawing.Point(20, 3)
        Me.MainTabControl.SelectedIndex = 0
        Me.MainTabControl.Size = New System.Drawing.Size(901, 518)
        Me.MainTabControl.TabIndex = 10
        '
        'InvoiceTab
        '
        Me.InvoiceTab.Controls.Add(Me.ToolbarPanel)
        Me.InvoiceTab.Controls.Add(Me.FilterPanel)
        Me.InvoiceTab.Location = New System.Drawing.Point(4, 44)
        Me.InvoiceTab.Name = "tabOrderInvoicing"
        Me.InvoiceTab.Padding = New System.Windows.Forms.Padding(3)
        Me.InvoiceTab.Size = New System.Drawing.Size(893, 470)
        Me.InvoiceTab.TabIndex = 0
        Me.InvoiceTab.Text = "Order Invoicing"
        Me.InvoiceTab.UseVisualStyleBackColor = True
        '
        'ToolbarPanel
        '
        Me.ToolbarPanel.Controls.Add(Me.ButtonLayout)
        Me.ToolbarPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolbarPanel.Location = New System.Drawing.Point(3, 3)
        Me.ToolbarPanel.Name = "TabPage2"
        Me.ToolbarPanel.Size = New System.Drawing.Size(887, 400)
        Me.ToolbarPanel.TabIndex = 67
        '
        'ButtonLayout
        '
        Me.ButtonLayout.ColumnCount = 2
        Me.ButtonLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ButtonLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ButtonLayout.Controls.Add(Me.InvoiceGrid, 0, 1)
        Me.ButtonLayout.Controls.Add(Me.ActionPanel, 0, 0)
        Me.ButtonLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonLayout.Location = New System.Drawing.Point(0, 0)
        Me.ButtonLayout.Name = "tblActivities"
        Me.ButtonLayout.RowCount = 2
        Me.ButtonLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.ButtonLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ButtonLayout.Size = New System.Drawing.Size(887, 400)
        Me.ButtonLayout.TabIndex = 0
        '
        'InvoiceGrid
        '
        Me.InvoiceGrid.AllowUserToAddRows = False
        Me.InvoiceGrid.AllowUserToDeleteRows = False
        Me.InvoiceGrid.AllowUserToResizeColumns = False
        Me.InvoiceGrid.AllowUserToResizeRows = False
        Me.InvoiceGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.InvoiceGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.InvoiceGrid.BackgroundColor = System.Drawing.Color.White
        Me.InvoiceGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.InvoiceGrid.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.InvoiceGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.InvoiceGrid.ColumnHeadersHeight = 36
        Me.InvoiceGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.InvoiceGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.EditLinkColumn, Me.NumberColumn, Me.DescriptionColumn})
        Me.ButtonLayout.SetColumnSpan(Me.InvoiceGrid, 2)
        Me.InvoiceGrid.Cursor = System.Windows.Forms.Cursors.Hand
        Me.InvoiceGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.InvoiceGrid.Location = New System.Drawing.Point(3, 63)
        Me.InvoiceGrid.MultiSelect = False
        Me.InvoiceGrid.Name = "dgOrderInvoicingOrders"
        Me.InvoiceGrid.RowHeadersVisible = False
        Me.InvoiceGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.InvoiceGrid.ShowEditingIcon = False
        Me.InvoiceGrid.Size = New System.Drawing.Size(881, 334)
        Me.InvoiceGrid.TabIndex = 65
        '
        'EditLinkColumn
        '
        Me.EditLinkColumn.HeaderText = "AR Invoice"
        Me.EditLinkColumn.Name = "lnkArInv"
        Me.EditLinkColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.EditLinkColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'NumberColumn
        '
        Me.NumberColumn.HeaderText = "AR Date"
        Me.NumberColumn.Name = "ARDate"
        Me.NumberColumn.ReadOnly = True
        Me.NumberColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'DescriptionColumn
        '
        Me.DescriptionColumn.HeaderText = "Done"
        Me.DescriptionColumn.Name = "WorkLine"
        Me.DescriptionColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ActionPanel
        '
        Me.ActionPanel.BackColor = System.Drawing.Color.LightGray
        Me.ButtonLayout.SetColumnSpan(Me.ActionPanel, 2)
        Me.ActionPanel.Controls.Add(Me.ClearSearchButton)
        Me.ActionPanel.Controls.Add(Me.SearchHintLabel)
        Me.ActionPanel.Controls.Add(Me.SearchBox)
        Me.ActionPanel.Controls.Add(Me.ExportButton)
        Me.ActionPanel.Controls.Add(Me.StatusLabel)
        Me.ActionPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.ActionPanel.Location = New System.Drawing.Point(3, 3)
        Me.ActionPanel.Name = StringTable.Lookup(-1251595544)
        Me.ActionPanel.Size = New System.Drawing.Size(881, 54)
        Me.ActionPanel.TabIndex = 64
        '
        'ClearSearchButton
        '
        Me.ClearSearchButton.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ClearSearchButton.BackColor = System.Drawing.Color.Transparent
        Me.ClearSearchButton.BackgroundImage = Resources2.GetImage03()
        Me.ClearSearchButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClearSearchButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ClearSearchButton.FlatAppearance.BorderSize = 0
        Me.ClearSearchButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ClearSearchButton.Location = New System.Drawing.Point(580, 17)
        Me.ClearSearchButton.Name = StringTable.Lookup(-1251595553)
        Me.ClearSearchButton.Size = New System.Drawing.Size(23, 23)
        Me.ClearSearchButton.TabIndex = 104
        Me.ClearSearchButton.UseVisualStyleBackColor = False
        '
        'SearchHintLabel
        '
        Me.SearchHintLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.SearchHintLabel.AutoSize = True
        Me.SearchHintLabel.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.SearchHintLabel.Location = New System.Drawing.Point(313, 20)
        Me.SearchHintLabel.Name = StringTable.Lookup(-1251579066)
        Me.SearchHintLabel.Size = New System.Drawing.Size(39, 17)
        Me.SearchHintLabel.TabIndex = 103
        Me.SearchHintLabel.Text = StringTable.Lookup(-1251588966)
        '
        'SearchBox
        '
        Me.SearchBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.SearchBox.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.SearchBox.Location = New System.Drawing.Point(368, 17)
        Me.SearchBox.Name = StringTable.Lookup(-1251589043)
        Me.SearchBox.Size = New System.Drawing.Size(202, 23)
        Me.SearchBox.TabIndex = 68
        '
        'ExportButton
        '
        Me.ExportButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExportButton.BackColor = System.Drawing.Color.Transparent
        Me.ExportButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ExportButton.FlatAppearance.BorderSize = 0
        Me.ExportButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ExportButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ExportButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ExportButton.Image = Resources2.GetImage06()
        Me.ExportButton.Location = New System.Drawing.Point(841, 17)
        Me.ExportButton.Name = "btnCancelOrderInvoicing"
        Me.ExportButton.Size = New System.Drawing.Size(25, 25)
        Me.ExportButton.TabIndex = 67
        Me.ExportButton.UseVisualStyleBackColor = False
        '
        'StatusLabel
        '
        Me.StatusLabel.AutoSize = True
        Me.StatusLabel.Font = New System.Drawing.Font("Century Gothic", 14.25!)
        Me.StatusLabel.Location = New System.Drawing.Point(17, 17)
        Me.StatusLabel.Name = "lblOrderInvoicingCount"
        Me.StatusLabel.Size = New System.Drawing.Size(67, 24)
        Me.StatusLabel.TabIndex = 56
        Me.StatusLabel.Text = "Orders:"
        '
        'FilterPanel
        '
        Me.FilterPanel.BackColor = System.Drawing.Color.LightGray
        Me.FilterPanel.Controls.Add(Me.MoveDownButton)
        Me.FilterPanel.Controls.Add(Me.CloseButton)
        Me.FilterPanel.Controls.Add(Me.PrintButton)
        Me.FilterPanel.Controls.Add(Me.ClearButton)
        Me.FilterPanel.Controls.Add(Me.SearchButton)
        Me.FilterPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FilterPanel.Location = New System.Drawing.Point(3, 403)
        Me.FilterPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.FilterPanel.Name = "pnlOrderInvoicing"
        Me.FilterPanel.Size = New System.Drawing.Size(887, 64)
        Me.FilterPanel.TabIndex = 66
        '
        'CloseButton
        '
        Me.CloseButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CloseButton.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.CloseButton.Location = New System.Drawing.Point(169, 16)
        Me.CloseButton.Name = "btnOrderInvoicingDoneWithSelected"
        Me.CloseButton.Size = New System.Drawing.Size(116, 32)
        Me.CloseButton.TabIndex = 61
        Me.CloseButton.Text = "DONE (saved)"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'PrintButton
        '
        Me.PrintButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PrintButton.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.PrintButton.Location = New System.Drawing.Point(413, 16)
        Me.PrintButton.Name = "Label2"
        Me.PrintButton.Size = New System.Drawing.Size(249, 32)
        Me.PrintButton.TabIndex = 60
        Me.PrintButton.Text = "Review all orders for the X Region that have not been invoiced"
        Me.PrintButton.UseVisualStyleBackColor = True
        '
        'ClearButton
        '
        Me.ClearButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ClearButton.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.ClearButton.Location = New System.Drawing.Point(18, 16)
        Me.ClearButton.Name = StringTable.Lookup(-1251595716)
        Me.ClearButton.Size = New System.Drawing.Size(145, 32)
        Me.ClearButton.TabIndex = 59
        Me.ClearButton.Text = StringTable.Lookup(-1251595729)
        Me.ClearButton.UseVisualStyleBackColor = True
        '
        'SearchButton
        '
        Me.SearchButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SearchButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SearchButton.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.SearchButton.Location = New System.Drawing.Point(724, 16)
        Me.SearchButton.Name = "btnOrderInvoicingClearSearch"
        Me.SearchButton.Size = New System.Drawing.Size(145, 32)
        Me.SearchButton.TabIndex = 58
        Me.SearchButton.Text = "Clear Search"
        Me.SearchButton.UseVisualStyleBackColor = True
        Me.SearchButton.Visible = False
        '
        'ImportTab
        '
        Me.ImportTab.Controls.Add(Me.LineItemGrid)
        Me.ImportTab.Controls.Add(Me.GridPanel)
        Me.ImportTab.Controls.Add(Me.TotalsPanel)
        Me.ImportTab.Location = New System.Drawing.Point(4, 44)
        Me.ImportTab.Name = StringTable.Lookup(-1251595795)
        Me.ImportTab.Padding = New System.Windows.Forms.Padding(3)
        Me.ImportTab.Size = New System.Drawing.Size(893, 470)
        Me.ImportTab.TabIndex = 1
        Me.ImportTab.Text = StringTable.Lookup(-1251595815)
        Me.ImportTab.UseVisualStyleBackColor = True
        '
        'LineItemGrid
        '
        Me.LineItemGrid.AllowUserToAddRows = False
        Me.LineItemGrid.AllowUserToDeleteRows = False
        Me.LineItemGrid.AllowUserToResizeColumns = False
        Me.LineItemGrid.AllowUserToResizeRows = False
        Me.LineItemGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.LineItemGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.LineItemGrid.BackgroundColor = System.Drawing.Color.White
        Me.LineItemGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LineItemGrid.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.LineItemGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.LineItemGrid.ColumnHeadersHeight = 36
        Me.LineItemGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.LineItemGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ViewLinkColumn, Me.SelectColumn})
        Me.LineItemGrid.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LineItemGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LineItemGrid.Location = New System.Drawing.Point(3, 57)
        Me.LineItemGrid.MultiSelect = False
        Me.LineItemGrid.Name = StringTable.Lookup(-1251595851)
        Me.LineItemGrid.RowHeadersVisible = False
        Me.LineItemGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.LineItemGrid.ShowEditingIcon = False
        Me.LineItemGrid.Size = New System.Drawing.Size(887, 346)
        Me.LineItemGrid.TabIndex = 69
        '
        'ViewLinkColumn
        '
        Me.ViewLinkColumn.HeaderText = StringTable.Lookup(-1251595867)
        Me.ViewLinkColumn.Name = StringTable.Lookup(-1251595884)
        Me.ViewLinkColumn.ReadOnly = True
        Me.ViewLinkColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ViewLinkColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'SelectColumn
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.NullValue = False
        Me.SelectColumn.DefaultCellStyle = DataGridViewCellStyle1
        Me.SelectColumn.HeaderText = StringTable.Lookup(-1251595894)
        Me.SelectColumn.Name = StringTable.Lookup(-1251595911)
        Me.SelectColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'GridPanel
        '
        Me.GridPanel.BackColor = System.Drawing.Color.LightGray
        Me.GridPanel.Controls.Add(Me.CancelButton)
        Me.GridPanel.Controls.Add(Me.TotalLabel)
        Me.GridPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.GridPanel.Location = New System.Drawing.Point(3, 3)
        Me.GridPanel.Name = StringTable.Lookup(-1251568164)
        Me.GridPanel.Size = New System.Drawing.Size(887, 54)
        Me.GridPanel.TabIndex = 68
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelButton.BackColor = System.Drawing.Color.Transparent
        Me.CancelButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CancelButton.FlatAppearance.BorderSize = 0
        Me.CancelButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.CancelButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.CancelButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CancelButton.Image = Resources2.GetImage06()
        Me.CancelButton.Location = New System.Drawing.Point(847, 17)
        Me.CancelButton.Name = StringTable.Lookup(-1251595927)
        Me.CancelButton.Size = New System.Drawing.Size(25, 25)
        Me.CancelButton.TabIndex = 67
        Me.CancelButton.UseVisualStyleBackColor = False
        '
        'TotalLabel
        '
        Me.TotalLabel.AutoSize = True
        Me.TotalLabel.Font = New System.Drawing.Font("Century Gothic", 14.25!)
        Me.TotalLabel.Location = New System.Drawing.Point(17, 17)
        Me.TotalLabel.Name = StringTable.Lookup(-1251577945)
        Me.TotalLabel.Size = New System.Drawing.Size(86, 24)
        Me.TotalLabel.TabIndex = 56
        Me.TotalLabel.Text = StringTable.Lookup(-1251595963)
        '
        'TotalsPanel
        '
        Me.TotalsPanel.BackColor = System.Drawing.Color.LightGray
        Me.TotalsPanel.Controls.Add(Me.NextButton)
        Me.TotalsPanel.Controls.Add(Me.BackButton)
        Me.TotalsPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TotalsPanel.Location = New System.Drawing.Point(3, 403)
        Me.TotalsPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.TotalsPanel.Name = StringTable.Lookup(-1251567931)
        Me.TotalsPanel.Size = New System.Drawing.Size(887, 64)
        Me.TotalsPanel.TabIndex = 67
        '
        'NextButton
        '
        Me.NextButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NextButton.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.NextButton.Location = New System.Drawing.Point(18, 16)
        Me.NextButton.Name = StringTable.Lookup(-1251595980)
        Me.NextButton.Size = New System.Drawing.Size(145, 32)
        Me.NextButton.TabIndex = 59
        Me.NextButton.Text = StringTable.Lookup(-1251595994)
        Me.NextButton.UseVisualStyleBackColor = True
        '
        'BackButton
        '
        Me.BackButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BackButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BackButton.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.BackButton.Location = New System.Drawing.Point(724, 16)
        Me.BackButton.Name = StringTable.Lookup(-1251596015)
        Me.BackButton.Size = New System.Drawing.Size(145, 32)
        Me.BackButton.TabIndex = 58
        Me.BackButton.Text = "Clear Search"
        Me.BackButton.UseVisualStyleBackColor = True
        Me.BackButton.Visible = False
        '
        'ReviewTab
        '
        Me.ReviewTab.Controls.Add(Me.PreviewGrid)
        Me.ReviewTab.Controls.Add(Me.DetailsPanel)
        Me.ReviewTab.Controls.Add(Me.SidePanel)
        Me.ReviewTab.Location = New System.Drawing.Point(4, 44)
        Me.ReviewTab.Name = StringTable.Lookup(-1251596025)
        Me.ReviewTab.Padding = New System.Windows.Forms.Padding(3)
        Me.ReviewTab.Size = New System.Drawing.Size(893, 470)
        Me.ReviewTab.TabIndex = 2
        Me.ReviewTab.Text = StringTable.Lookup(-1251596034)
        Me.ReviewTab.UseVisualStyleBackColor = True
        '
        'PreviewGrid
        '
        Me.PreviewGrid.AllowUserToAddRows = False
        Me.PreviewGrid.AllowUserToDeleteRows = False
        Me.PreviewGrid.AllowUserToResizeColumns = False
        Me.PreviewGrid.AllowUserToResizeRows = False
        Me.PreviewGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.PreviewGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.PreviewGrid.BackgroundColor = System.Drawing.Color.White
        Me.PreviewGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PreviewGrid.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.PreviewGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Century Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PreviewGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.PreviewGrid.ColumnHeadersHeight = 36
        Me.PreviewGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.PreviewGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DeleteLinkColumn, Me.QuantityColumn, Me.PriceColumn, Me.TaxColumn, Me.TotalColumn, Me.DiscountColumn, Me.UnitColumn, Me.CodeColumn, Me.NameColumn, Me.DateColumn, Me.VendorColumn, Me.ReferenceColumn, Me.CurrencyColumn, Me.RateColumn, Me.AmountColumn, Me.BalanceColumn, Me.MemoColumn, Me.CommentColumn, Me.AccountColumn, Me.ProjectColumn, Me.ClassColumn, Me.TaxCodeColumn, Me.UnitPriceColumn, Me.LineTotalColumn, Me.ItemColumn, Me.MarkupColumn, Me.DueDateColumn, Me.ShipDateColumn, Me.NoteColumn, Me.RefColumn, Me.OtherColumn, Me.AddressColumn})
        Me.PreviewGrid.Cursor = System.Windows.Forms.Cursors.Hand
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Century Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.PreviewGrid.DefaultCellStyle = DataGridViewCellStyle3
        Me.PreviewGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PreviewGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.PreviewGrid.Location = New System.Drawing.Point(3, 57)
        Me.PreviewGrid.MultiSelect = False
        Me.PreviewGrid.Name = StringTable.Lookup(-1251596056)
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Century Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PreviewGrid.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.PreviewGrid.RowHeadersVisible = False
        Me.PreviewGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.PreviewGrid.ShowEditingIcon = False
        Me.PreviewGrid.Size = New System.Drawing.Size(887, 346)
        Me.PreviewGrid.TabIndex = 70
        '
        'DeleteLinkColumn
        '
        Me.DeleteLinkColumn.FillWeight = 300.0!
        Me.DeleteLinkColumn.HeaderText = StringTable.Lookup(-1251596089)
        Me.DeleteLinkColumn.Name = StringTable.Lookup(-1251596088)
        Me.DeleteLinkColumn.ReadOnly = True
        Me.DeleteLinkColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DeleteLinkColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'QuantityColumn
        '
        Me.QuantityColumn.HeaderText = StringTable.Lookup(-1251512496)
        Me.QuantityColumn.Name = StringTable.Lookup(-1251583139)
        Me.QuantityColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'PriceColumn
        '
        Me.PriceColumn.HeaderText = StringTable.Lookup(-1251481611)
        Me.PriceColumn.Name = StringTable.Lookup(-1251583162)
        Me.PriceColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TaxColumn
        '
        Me.TaxColumn.HeaderText = StringTable.Lookup(-1251512488)
        Me.TaxColumn.Name = StringTable.Lookup(-1251583157)
        Me.TaxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TotalColumn
        '
        Me.TotalColumn.HeaderText = StringTable.Lookup(-1251512512)
        Me.TotalColumn.Name = StringTable.Lookup(-1251596114)
        Me.TotalColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DiscountColumn
        '
        Me.DiscountColumn.HeaderText = StringTable.Lookup(-1251512504)
        Me.DiscountColumn.Name = StringTable.Lookup(-1251596141)
        Me.DiscountColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'UnitColumn
        '
        Me.UnitColumn.HeaderText = StringTable.Lookup(-1251596156)
        Me.UnitColumn.Name = StringTable.Lookup(-1251580612)
        Me.UnitColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'CodeColumn
        '
        Me.CodeColumn.HeaderText = StringTable.Lookup(-1251596148)
        Me.CodeColumn.Name = StringTable.Lookup(-1251580741)
        Me.CodeColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'NameColumn
        '
        Me.NameColumn.HeaderText = StringTable.Lookup(-1251596172)
        Me.NameColumn.Name = StringTable.Lookup(-1251580813)
        Me.NameColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DateColumn
        '
        Me.DateColumn.HeaderText = StringTable.Lookup(-1251596164)
        Me.DateColumn.Name = StringTable.Lookup(-1251580847)
        Me.DateColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'VendorColumn
        '
        Me.VendorColumn.HeaderText = StringTable.Lookup(-1251596188)
        Me.VendorColumn.Name = StringTable.Lookup(-1251580781)
        Me.VendorColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ReferenceColumn
        '
        Me.ReferenceColumn.HeaderText = StringTable.Lookup(-1251596177)
        Me.ReferenceColumn.Name = StringTable.Lookup(-1251596202)
        Me.ReferenceColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'CurrencyColumn
        '
        Me.CurrencyColumn.HeaderText = StringTable.Lookup(-1251596220)
        Me.CurrencyColumn.Name = StringTable.Lookup(-1251596209)
        Me.CurrencyColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'RateColumn
        '
        Me.RateColumn.HeaderText = StringTable.Lookup(-1251596227)
        Me.RateColumn.Name = StringTable.Lookup(-1251596252)
        Me.RateColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'AmountColumn
        '
        Me.AmountColumn.HeaderText = StringTable.Lookup(-1251596246)
        Me.AmountColumn.Name = StringTable.Lookup(-1251596259)
        Me.AmountColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'BalanceColumn
        '
        Me.BalanceColumn.HeaderText = StringTable.Lookup(-1251596285)
        Me.BalanceColumn.Name = StringTable.Lookup(-1251596278)
        Me.BalanceColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'MemoColumn
        '
        Me.MemoColumn.HeaderText = StringTable.Lookup(-1251594245)
        Me.MemoColumn.Name = StringTable.Lookup(-1251594270)
        Me.MemoColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'CommentColumn
        '
        Me.CommentColumn.HeaderText = StringTable.Lookup(-1251594285)
        Me.CommentColumn.Name = StringTable.Lookup(-1251594278)
        Me.CommentColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'AccountColumn
        '
        Me.AccountColumn.HeaderText = StringTable.Lookup(-1251594293)
        Me.AccountColumn.Name = StringTable.Lookup(-1251594318)
        Me.AccountColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ProjectColumn
        '
        Me.ProjectColumn.HeaderText = StringTable.Lookup(-1251594333)
        Me.ProjectColumn.Name = StringTable.Lookup(-1251594326)
        Me.ProjectColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ClassColumn
        '
        Me.ClassColumn.HeaderText = StringTable.Lookup(-1251594341)
        Me.ClassColumn.Name = StringTable.Lookup(-1251594366)
        Me.ClassColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TaxCodeColumn
        '
        Me.TaxCodeColumn.HeaderText = StringTable.Lookup(-1251594381)
        Me.TaxCodeColumn.Name = StringTable.Lookup(-1251594374)
        Me.TaxCodeColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'UnitPriceColumn
        '
        Me.UnitPriceColumn.HeaderText = StringTable.Lookup(-1251594389)
        Me.UnitPriceColumn.Name = StringTable.Lookup(-1251594414)
        Me.UnitPriceColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'LineTotalColumn
        '
        Me.LineTotalColumn.HeaderText = StringTable.Lookup(-1251594429)
        Me.LineTotalColumn.Name = StringTable.Lookup(-1251594422)
        Me.LineTotalColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ItemColumn
        '
        Me.ItemColumn.HeaderText = StringTable.Lookup(-1251512528)
        Me.ItemColumn.Name = StringTable.Lookup(-1251594437)
        Me.ItemColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'MarkupColumn
        '
        Me.MarkupColumn.HeaderText = StringTable.Lookup(-1251594456)
        Me.MarkupColumn.Name = StringTable.Lookup(-1251594477)
        Me.MarkupColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DueDateColumn
        '
        Me.DueDateColumn.HeaderText = StringTable.Lookup(-1251594496)
        Me.DueDateColumn.Name = StringTable.Lookup(-1251594485)
        Me.DueDateColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ShipDateColumn
        '
        Me.ShipDateColumn.HeaderText = StringTable.Lookup(-1251594504)
        Me.ShipDateColumn.Name = StringTable.Lookup(-1251594525)
        Me.ShipDateColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'NoteColumn
        '
        Me.NoteColumn.HeaderText = StringTable.Lookup(-1251594544)
        Me.NoteColumn.Name = StringTable.Lookup(-1251594533)
        Me.NoteColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'RefColumn
        '
        Me.RefColumn.HeaderText = StringTable.Lookup(-1251594552)
        Me.RefColumn.Name = StringTable.Lookup(-1251594573)
        Me.RefColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'OtherColumn
        '
        Me.OtherColumn.HeaderText = StringTable.Lookup(-1251594585)
        Me.OtherColumn.Name = StringTable.Lookup(-1251594578)
        Me.OtherColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'AddressColumn
        '
        Me.AddressColumn.HeaderText = StringTable.Lookup(-1251594606)
        Me.AddressColumn.Name = StringTable.Lookup(-1251594619)
        Me.AddressColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DetailsPanel
        '
        Me.DetailsPanel.BackColor = System.Drawing.Color.LightGray
        Me.DetailsPanel.Controls.Add(Me.AddSiteButton)
        Me.DetailsPanel.Controls.Add(Me.RefreshButton)
        Me.DetailsPanel.Controls.Add(Me.ConfirmButton)
        Me.DetailsPanel.Controls.Add(Me.RemoveButton)
        Me.DetailsPanel.Controls.Add(Me.ResetButton)
        Me.DetailsPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DetailsPanel.Location = New System.Drawing.Point(3, 403)
        Me.DetailsPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.DetailsPanel.Name = StringTable.Lookup(-1251594615)
        Me.DetailsPanel.Size = New System.Drawing.Size(887, 64)
        Me.DetailsPanel.TabIndex = 67
        '
        'AddSiteButton
        '
        Me.AddSiteButton.BackColor = System.Drawing.Color.Transparent
        Me.AddSiteButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AddSiteButton.FlatAppearance.BorderSize = 0
        Me.AddSiteButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.AddSiteButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.AddSiteButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AddSiteButton.Image = Resources2.GetImage25()
        Me.AddSiteButton.Location = New System.Drawing.Point(222, 16)
        Me.AddSiteButton.Name = StringTable.Lookup(-1251594628)
        Me.AddSiteButton.Size = New System.Drawing.Size(31, 32)
        Me.AddSiteButton.TabIndex = 68
        Me.AddSiteButton.UseVisualStyleBackColor = False
        '
        'RefreshButton
        '
        Me.RefreshButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RefreshButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RefreshButton.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.RefreshButton.Location = New System.Drawing.Point(573, 16)
        Me.RefreshButton.Name = StringTable.Lookup(-1251568002)
        Me.RefreshButton.Size = New System.Drawing.Size(145, 32)
        Me.RefreshButton.TabIndex = 61
        Me.RefreshButton.Text = StringTable.Lookup(-1251568018)
        Me.RefreshButton.UseVisualStyleBackColor = True
        Me.RefreshButton.Visible = False
        '
        'ConfirmButton
        '
        Me.ConfirmButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ConfirmButton.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.ConfirmButton.Location = New System.Drawing.Point(18, 16)
        Me.ConfirmButton.Name = StringTable.Lookup(-1251594669)
        Me.ConfirmButton.Size = New System.Drawing.Size(198, 32)
        Me.ConfirmButton.TabIndex = 60
        Me.ConfirmButton.Text = StringTable.Lookup(-1251594677)
        Me.ConfirmButton.UseVisualStyleBackColor = True
        '
        'RemoveButton
        '
        Me.RemoveButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RemoveButton.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.RemoveButton.Location = New System.Drawing.Point(259, 16)
        Me.RemoveButton.Name = StringTable.Lookup(-1251594717)
        Me.RemoveButton.Size = New System.Drawing.Size(167, 32)
        Me.RemoveButton.TabIndex = 59
        Me.RemoveButton.Text = StringTable.Lookup(-1251594748)
        Me.RemoveButton.UseVisualStyleBackColor = True
        Me.RemoveButton.Visible = False
        '
        'ResetButton
        '
        Me.ResetButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ResetButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ResetButton.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.ResetButton.Location = New System.Drawing.Point(724, 16)
        Me.ResetButton.Name = StringTable.Lookup(-1251594759)
        Me.ResetButton.Size = New System.Drawing.Size(145, 32)
        Me.ResetButton.TabIndex = 58
        Me.ResetButton.Text = StringTable.Lookup(-1251568062)
        Me.ResetButton.UseVisualStyleBackColor = True
        Me.ResetButton.Visible = False
        '
        'SidePanel
        '
        Me.SidePanel.BackColor = System.Drawing.Color.LightGray
        Me.SidePanel.Controls.Add(Me.EndDateLabel)
        Me.SidePanel.Controls.Add(Me.FromLabel)
        Me.SidePanel.Controls.Add(Me.DatePicker)
        Me.SidePanel.Controls.Add(Me.ApplyButton)
        Me.SidePanel.Controls.Add(Me.RouteFilterBox)
        Me.SidePanel.Controls.Add(Me.NoteLabel)
        Me.SidePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SidePanel.Location = New System.Drawing.Point(3, 3)
        Me.SidePanel.Name = StringTable.Lookup(-1251594800)
        Me.SidePanel.Size = New System.Drawing.Size(887, 54)
        Me.SidePanel.TabIndex = 65
        '
        'EndDateLabel
        '
        Me.EndDateLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.EndDateLabel.AutoSize = True
        Me.EndDateLabel.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.EndDateLabel.Location = New System.Drawing.Point(525, 20)
        Me.EndDateLabel.Name = StringTable.Lookup(-1251579265)
        Me.EndDateLabel.Size = New System.Drawing.Size(46, 17)
        Me.EndDateLabel.TabIndex = 102
        Me.EndDateLabel.Text = StringTable.Lookup(-1251594809)
        '
        'FromLabel
        '
        Me.FromLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.FromLabel.AutoSize = True
        Me.FromLabel.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.FromLabel.Location = New System.Drawing.Point(185, 20)
        Me.FromLabel.Name = StringTable.Lookup(-1251579437)
        Me.FromLabel.Size = New System.Drawing.Size(102, 17)
        Me.FromLabel.TabIndex = 101
        Me.FromLabel.Text = StringTable.Lookup(-1251594805)
        '
        'DatePicker
        '
        Me.DatePicker.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.DatePicker.CalendarFont = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.DatePicker.CustomFormat = StringTable.Lookup(-1251594841)
        Me.DatePicker.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.DatePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DatePicker.Location = New System.Drawing.Point(293, 17)
        Me.DatePicker.Name = StringTable.Lookup(-1251594857)
        Me.DatePicker.ShowUpDown = True
        Me.DatePicker.Size = New System.Drawing.Size(142, 23)
        Me.DatePicker.TabIndex = 68
        '
        'ApplyButton
        '
        Me.ApplyButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ApplyButton.BackColor = System.Drawing.Color.Transparent
        Me.ApplyButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ApplyButton.FlatAppearance.BorderSize = 0
        Me.ApplyButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ApplyButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ApplyButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ApplyButton.Image = Resources2.GetImage06()
        Me.ApplyButton.Location = New System.Drawing.Point(847, 17)
        Me.ApplyButton.Name = StringTable.Lookup(-1251594879)
        Me.ApplyButton.Size = New System.Drawing.Size(25, 25)
        Me.ApplyButton.TabIndex = 67
        Me.ApplyButton.UseVisualStyleBackColor = False
        '
        'RouteFilterBox
        '
        Me.RouteFilterBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.RouteFilterBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.RouteFilterBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.RouteFilterBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RouteFilterBox.Font = New System.Drawing.Font("Century Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RouteFilterBox.FormattingEnabled = True
        Me.RouteFilterBox.Items.AddRange(New Object() {StringTable.Lookup(-1251594888), StringTable.Lookup(-1251594904)})
        Me.RouteFilterBox.Location = New System.Drawing.Point(577, 17)
        Me.RouteFilterBox.Name = StringTable.Lookup(-1251594914)
        Me.RouteFilterBox.Size = New System.Drawing.Size(186, 24)
        Me.RouteFilterBox.TabIndex = 55
        '
        'NoteLabel
        '
        Me.NoteLabel.AutoSize = True
        Me.NoteLabel.Font = New System.Drawing.Font("Century Gothic", 14.25!)
        Me.NoteLabel.Location = New System.Drawing.Point(17, 17)
        Me.NoteLabel.Name = StringTable.Lookup(-1251579903)
        Me.NoteLabel.Size = New System.Drawing.Size(102, 24)
        Me.NoteLabel.TabIndex = 56
        Me.NoteLabel.Text = StringTable.Lookup(-1251596034)
        '
        'SummaryTab
        '
        Me.SummaryTab.Controls.Add(Me.SitePanel)
        Me.SummaryTab.Controls.Add(Me.DateRangePanel)
        Me.SummaryTab.Location = New System.Drawing.Point(4, 44)
        Me.SummaryTab.Name = StringTable.Lookup(-1251594929)
        Me.SummaryTab.Padding = New System.Windows.Forms.Padding(3)
        Me.SummaryTab.Size = New System.Drawing.Size(893, 470)
        Me.SummaryTab.TabIndex = 3
        Me.SummaryTab.Text = StringTable.Lookup(-1251594971)
        Me.SummaryTab.UseVisualStyleBackColor = True
        '
        'SitePanel
        '
        Me.SitePanel.BackColor = System.Drawing.Color.LightGray
        Me.SitePanel.Controls.Add(Me.MoveUpButton)
        Me.SitePanel.Controls.Add(Me.EditSiteButton)
        Me.SitePanel.Controls.Add(Me.DeleteSiteButton)
        Me.SitePanel.Controls.Add(Me.SitePrintButton)
        Me.SitePanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SitePanel.Location = New System.Drawing.Point(3, 403)
        Me.SitePanel.Margin = New System.Windows.Forms.Padding(4)
        Me.SitePanel.Name = StringTable.Lookup(-1251594966)
        Me.SitePanel.Size = New System.Drawing.Size(887, 64)
        Me.SitePanel.TabIndex = 68
        '
        'MoveUpButton
        '
        Me.MoveUpButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MoveUpButton.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.MoveUpButton.Location = New System.Drawing.Point(169, 16)
        Me.MoveUpButton.Name = StringTable.Lookup(-1251594983)
        Me.MoveUpButton.Size = New System.Drawing.Size(145, 32)
        Me.MoveUpButton.TabIndex = 63
        Me.MoveUpButton.Text = StringTable.Lookup(-1251594748)
        Me.MoveUpButton.UseVisualStyleBackColor = True
        '
        'EditSiteButton
        '
        Me.EditSiteButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EditSiteButton.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.EditSiteButton.Location = New System.Drawing.Point(18, 16)
        Me.EditSiteButton.Name = StringTable.Lookup(-1251595035)
        Me.EditSiteButton.Size = New System.Drawing.Size(145, 32)
        Me.EditSiteButton.TabIndex = 62
        Me.EditSiteButton.Text = StringTable.Lookup(-1251595041)
        Me.EditSiteButton.UseVisualStyleBackColor = True
        '
        'DeleteSiteButton
        '
        Me.DeleteSiteButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteSiteButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.DeleteSiteButton.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.DeleteSiteButton.Location = New System.Drawing.Point(573, 16)
        Me.DeleteSiteButton.Name = StringTable.Lookup(-1251595082)
        Me.DeleteSiteButton.Size = New System.Drawing.Size(145, 32)
        Me.DeleteSiteButton.TabIndex = 61
        Me.DeleteSiteButton.Text = StringTable.Lookup(-1251568018)
        Me.DeleteSiteButton.UseVisualStyleBackColor = True
        Me.DeleteSiteButton.Visible = False
        '
        'SitePrintButton
        '
        Me.SitePrintButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SitePrintButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SitePrintButton.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.SitePrintButton.Location = New System.Drawing.Point(724, 16)
        Me.SitePrintButton.Name = StringTable.Lookup(-1251595100)
        Me.SitePrintButton.Size = New System.Drawing.Size(145, 32)
        Me.SitePrintButton.TabIndex = 58
        Me.SitePrintButton.Text = StringTable.Lookup(-1251568062)
        Me.SitePrintButton.UseVisualStyleBackColor = True
        Me.SitePrintButton.Visible = False
        '
        'DateRangePanel
        '
        Me.DateRangePanel.BackColor = System.Drawing.Color.LightGray
        Me.DateRangePanel.Controls.Add(Me.RouteLabel)
        Me.DateRangePanel.Controls.Add(Me.EndDatePicker)
        Me.DateRangePanel.Controls.Add(Me.StartDateLabel)
        Me.DateRangePanel.Controls.Add(Me.StartDatePicker)
        Me.DateRangePanel.Controls.Add(Me.SummaryRefreshButton)
        Me.DateRangePanel.Controls.Add(Me.SearchLabel)
        Me.DateRangePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.DateRangePanel.Location = New System.Drawing.Point(3, 3)
        Me.DateRangePanel.Name = StringTable.Lookup(-1251595094)
        Me.DateRangePanel.Size = New System.Drawing.Size(887, 54)
        Me.DateRangePanel.TabIndex = 66
        '
        'RouteLabel
        '
        Me.RouteLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.RouteLabel.AutoSize = True
        Me.RouteLabel.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.RouteLabel.Location = New System.Drawing.Point(185, 20)
        Me.RouteLabel.Name = StringTable.Lookup(-1251579574)
        Me.RouteLabel.Size = New System.Drawing.Size(102, 17)
        Me.RouteLabel.TabIndex = 100
        Me.RouteLabel.Text = StringTable.Lookup(-1251594805)
        '
        'EndDatePicker
        '
        Me.EndDatePicker.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.EndDatePicker.CalendarFont = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.EndDatePicker.CustomFormat = ""
        Me.EndDatePicker.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.EndDatePicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.EndDatePicker.Location = New System.Drawing.Point(577, 17)
        Me.EndDatePicker.Name = StringTable.Lookup(-1251595111)
        Me.EndDatePicker.Size = New System.Drawing.Size(112, 23)
        Me.EndDatePicker.TabIndex = 99
        '
        'StartDateLabel
        '
        Me.StartDateLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.StartDateLabel.AutoSize = True
        Me.StartDateLabel.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.StartDateLabel.Location = New System.Drawing.Point(487, 20)
        Me.StartDateLabel.Name = StringTable.Lookup(-1251579729)
        Me.StartDateLabel.Size = New System.Drawing.Size(84, 17)
        Me.StartDateLabel.TabIndex = 98
        Me.StartDateLabel.Text = StringTable.Lookup(-1251595151)
        '
        'StartDatePicker
        '
        Me.StartDatePicker.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.StartDatePicker.CalendarFont = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.StartDatePicker.CustomFormat = StringTable.Lookup(-1251594841)
        Me.StartDatePicker.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.StartDatePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.StartDatePicker.Location = New System.Drawing.Point(293, 17)
        Me.StartDatePicker.Name = StringTable.Lookup(-1251595166)
        Me.StartDatePicker.ShowUpDown = True
        Me.StartDatePicker.Size = New System.Drawing.Size(142, 23)
        Me.StartDatePicker.TabIndex = 68
        '
        'SummaryRefreshButton
        '
        Me.SummaryRefreshButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SummaryRefreshButton.BackColor = System.Drawing.Color.Transparent
        Me.SummaryRefreshButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SummaryRefreshButton.FlatAppearance.BorderSize = 0
        Me.SummaryRefreshButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.SummaryRefreshButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.SummaryRefreshButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SummaryRefreshButton.Image = Resources2.GetImage06()
        Me.SummaryRefreshButton.Location = New System.Drawing.Point(847, 17)
        Me.SummaryRefreshButton.Name = StringTable.Lookup(-1251595196)
        Me.SummaryRefreshButton.Size = New System.Drawing.Size(25, 25)
        Me.SummaryRefreshButton.TabIndex = 67
        Me.SummaryRefreshButton.UseVisualStyleBackColor = False
        '
        'SearchLabel
        '
        Me.SearchLabel.AutoSize = True
        Me.SearchLabel.Font = New System.Drawing.Font("Century Gothic", 14.25!)
        Me.SearchLabel.Location = New System.Drawing.Point(17, 17)
        Me.SearchLabel.Name = StringTable.Lookup(-1251595214)
        Me.SearchLabel.Size = New System.Drawing.Size(79, 24)
        Me.SearchLabel.TabIndex = 56
        Me.SearchLabel.Text = StringTable.Lookup(-1251594971)
        '
        'ArchiveTab
        '
        Me.ArchiveTab.Controls.Add(Me.ArchiveStatusLabel)
        Me.ArchiveTab.Controls.Add(Me.DueDatePicker)
        Me.ArchiveTab.Controls.Add(Me.ArchiveTotalLabel)
        Me.ArchiveTab.Controls.Add(Me.RouteSelectBox)
        Me.ArchiveTab.Controls.Add(Me.ReportLabel)
        Me.ArchiveTab.Controls.Add(Me.RouteNameLabel)
        Me.ArchiveTab.Controls.Add(Me.ActiveLabel)
        Me.ArchiveTab.Controls.Add(Me.InvoiceLabel)
        Me.ArchiveTab.Controls.Add(Me.ReportDatePicker)
        Me.ArchiveTab.Controls.Add(Me.DueLabel)
        Me.ArchiveTab.Controls.Add(Me.SiteFilterBox)
        Me.ArchiveTab.Controls.Add(Me.InvoicePanel)
        Me.ArchiveTab.Controls.Add(Me.InvoiceDatePicker)
        Me.ArchiveTab.Controls.Add(Me.RoutePanel)
        Me.ArchiveTab.Location = New System.Drawing.Point(4, 44)
        Me.ArchiveTab.Name = StringTable.Lookup(-1251595220)
        Me.ArchiveTab.Padding = New System.Windows.Forms.Padding(3)
        Me.ArchiveTab.Size = New System.Drawing.Size(893, 470)
        Me.ArchiveTab.TabIndex = 4
        Me.ArchiveTab.Text = StringTable.Lookup(-1251595237)
        Me.ArchiveTab.UseVisualStyleBackColor = True
        '
        'ArchiveStatusLabel
        '
        Me.ArchiveStatusLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ArchiveStatusLabel.AutoSize = True
        Me.ArchiveStatusLabel.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.ArchiveStatusLabel.Location = New System.Drawing.Point(399, 169)
        Me.ArchiveStatusLabel.Name = "lblReEmployeeImportRegister"
        Me.ArchiveStatusLabel.Size = New System.Drawing.Size(66, 17)
        Me.ArchiveStatusLabel.TabIndex = 110
        Me.ArchiveStatusLabel.Text = "Register"
        '
        'DueDatePicker
        '
        Me.DueDatePicker.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.DueDatePicker.CalendarFont = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.DueDatePicker.CustomFormat = ""
        Me.DueDatePicker.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.DueDatePicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DueDatePicker.Location = New System.Drawing.Point(471, 166)
        Me.DueDatePicker.Name = "dtpReImportRegisterDate"
        Me.DueDatePicker.Size = New System.Drawing.Size(112, 23)
        Me.DueDatePicker.TabIndex = 109
        '
        'ArchiveTotalLabel
        '
        Me.ArchiveTotalLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ArchiveTotalLabel.AutoSize = True
        Me.ArchiveTotalLabel.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.ArchiveTotalLabel.Location = New System.Drawing.Point(128, 169)
        Me.ArchiveTotalLabel.Name = StringTable.Lookup(-1251597371)
        Me.ArchiveTotalLabel.Size = New System.Drawing.Size(46, 17)
        Me.ArchiveTotalLabel.TabIndex = 108
        Me.ArchiveTotalLabel.Text = StringTable.Lookup(-1251594809)
        '
        'RouteSelectBox
        '
        Me.RouteSelectBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.RouteSelectBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.RouteSelectBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.RouteSelectBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RouteSelectBox.Font = New System.Drawing.Font("Century Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RouteSelectBox.FormattingEnabled = True
        Me.RouteSelectBox.Location = New System.Drawing.Point(180, 166)
        Me.RouteSelectBox.Name = "cbImportPayrollType"
        Me.RouteSelectBox.Size = New System.Drawing.Size(186, 24)
        Me.RouteSelectBox.TabIndex = 107
        '
        'ReportLabel
        '
        Me.ReportLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ReportLabel.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.ReportLabel.Location = New System.Drawing.Point(84, 267)
        Me.ReportLabel.Name = "cbImportCompany"
        Me.ReportLabel.Size = New System.Drawing.Size(572, 103)
        Me.ReportLabel.TabIndex = 106
        Me.ReportLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'RouteNameLabel
        '
        Me.RouteNameLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.RouteNameLabel.AutoSize = True
        Me.RouteNameLabel.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.RouteNameLabel.Location = New System.Drawing.Point(359, 206)
        Me.RouteNameLabel.Name = "Label1"
        Me.RouteNameLabel.Size = New System.Drawing.Size(76, 17)
        Me.RouteNameLabel.TabIndex = 105
        Me.RouteNameLabel.Text = "Register On"
        Me.RouteNameLabel.Visible = False
        '
        'ActiveLabel
        '
        Me.ActiveLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ActiveLabel.AutoSize = True
        Me.ActiveLabel.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.ActiveLabel.Location = New System.Drawing.Point(72, 79)
        Me.ActiveLabel.Name = "lblImportCompany"
        Me.ActiveLabel.Size = New System.Drawing.Size(584, 17)
        Me.ActiveLabel.TabIndex = 104
        Me.ActiveLabel.Text = "Choose a Company with a payroll ITM file and click DONE in order to import their " &
    "Payroll Register"
        '
        'InvoiceLabel
        '
        Me.InvoiceLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.InvoiceLabel.AutoSize = True
        Me.InvoiceLabel.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.InvoiceLabel.Location = New System.Drawing.Point(84, 133)
        Me.InvoiceLabel.Name = "lblPayrollType"
        Me.InvoiceLabel.Size = New System.Drawing.Size(90, 17)
        Me.InvoiceLabel.TabIndex = 102
        Me.InvoiceLabel.Text = "Payroll Type:"
        '
        'ReportDatePicker
        '
        Me.ReportDatePicker.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ReportDatePicker.CalendarFont = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.ReportDatePicker.CustomFormat = StringTable.Lookup(-1251594841)
        Me.ReportDatePicker.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.ReportDatePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.ReportDatePicker.Location = New System.Drawing.Point(441, 203)
        Me.ReportDatePicker.Name = StringTable.Lookup(-1251597592)
        Me.ReportDatePicker.ShowUpDown = True
        Me.ReportDatePicker.Size = New System.Drawing.Size(142, 23)
        Me.ReportDatePicker.TabIndex = 103
        Me.ReportDatePicker.Visible = False
        '
        'DueLabel
        '
        Me.DueLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.DueLabel.AutoSize = True
        Me.DueLabel.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.DueLabel.Location = New System.Drawing.Point(72, 206)
        Me.DueLabel.Name = StringTable.Lookup(-1251597619)
        Me.DueLabel.Size = New System.Drawing.Size(102, 17)
        Me.DueLabel.TabIndex = 101
        Me.DueLabel.Text = StringTable.Lookup(-1251594805)
        Me.DueLabel.Visible = False
        '
        'SiteFilterBox
        '
        Me.SiteFilterBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.SiteFilterBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SiteFilterBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.SiteFilterBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SiteFilterBox.Font = New System.Drawing.Font("Century Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SiteFilterBox.FormattingEnabled = True
        Me.SiteFilterBox.Items.AddRange(New Object() {StringTable.Lookup(-1251597657), StringTable.Lookup(-1251597677), StringTable.Lookup(-1251597702), StringTable.Lookup(-1251597735), StringTable.Lookup(-1251597761), StringTable.Lookup(-1251597777)})
        Me.SiteFilterBox.Location = New System.Drawing.Point(180, 130)
        Me.SiteFilterBox.Name = StringTable.Lookup(-1251597834)
        Me.SiteFilterBox.Size = New System.Drawing.Size(403, 24)
        Me.SiteFilterBox.TabIndex = 55
        '
        'InvoicePanel
        '
        Me.InvoicePanel.BackColor = System.Drawing.Color.LightGray
        Me.InvoicePanel.Controls.Add(Me.GenerateButton)
        Me.InvoicePanel.Controls.Add(Me.SiteFilterLabel)
        Me.InvoicePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.InvoicePanel.Location = New System.Drawing.Point(3, 3)
        Me.InvoicePanel.Name = StringTable.Lookup(-1251597850)
        Me.InvoicePanel.Size = New System.Drawing.Size(887, 54)
        Me.InvoicePanel.TabIndex = 69
        '
        'GenerateButton
        '
        Me.GenerateButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GenerateButton.BackColor = System.Drawing.Color.Transparent
        Me.GenerateButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GenerateButton.FlatAppearance.BorderSize = 0
        Me.GenerateButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.GenerateButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.GenerateButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GenerateButton.Image = Resources2.GetImage06()
        Me.GenerateButton.Location = New System.Drawing.Point(847, 17)
        Me.GenerateButton.Name = StringTable.Lookup(-1251597867)
        Me.GenerateButton.Size = New System.Drawing.Size(25, 25)
        Me.GenerateButton.TabIndex = 67
        Me.GenerateButton.UseVisualStyleBackColor = False
        '
        'SiteFilterLabel
        '
        Me.SiteFilterLabel.AutoSize = True
        Me.SiteFilterLabel.Font = New System.Drawing.Font("Century Gothic", 14.25!)
        Me.SiteFilterLabel.Location = New System.Drawing.Point(17, 17)
        Me.SiteFilterLabel.Name = StringTable.Lookup(-1251578930)
        Me.SiteFilterLabel.Size = New System.Drawing.Size(75, 24)
        Me.SiteFilterLabel.TabIndex = 56
        Me.SiteFilterLabel.Text = StringTable.Lookup(-1251595237)
        '
        'InvoiceDatePicker
        '
        Me.InvoiceDatePicker.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.InvoiceDatePicker.CalendarFont = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.InvoiceDatePicker.CustomFormat = StringTable.Lookup(-1251594841)
        Me.InvoiceDatePicker.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.InvoiceDatePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.InvoiceDatePicker.Location = New System.Drawing.Point(180, 203)
        Me.InvoiceDatePicker.Name = StringTable.Lookup(-1251597861)
        Me.InvoiceDatePicker.ShowUpDown = True
        Me.InvoiceDatePicker.Size = New System.Drawing.Size(142, 23)
        Me.InvoiceDatePicker.TabIndex = 68
        Me.InvoiceDatePicker.Visible = False
        '
        'RoutePanel
        '
        Me.RoutePanel.BackColor = System.Drawing.Color.LightGray
        Me.RoutePanel.Controls.Add(Me.AddRouteButton)
        Me.RoutePanel.Controls.Add(Me.RemoveRouteButton)
        Me.RoutePanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RoutePanel.Location = New System.Drawing.Point(3, 403)
        Me.RoutePanel.Margin = New System.Windows.Forms.Padding(4)
        Me.RoutePanel.Name = StringTable.Lookup(-1251597890)
        Me.RoutePanel.Size = New System.Drawing.Size(887, 64)
        Me.RoutePanel.TabIndex = 68
        '
        'AddRouteButton
        '
        Me.AddRouteButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AddRouteButton.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.AddRouteButton.Location = New System.Drawing.Point(18, 16)
        Me.AddRouteButton.Name = StringTable.Lookup(-1251597907)
        Me.AddRouteButton.Size = New System.Drawing.Size(145, 32)
        Me.AddRouteButton.TabIndex = 59
        Me.AddRouteButton.Text = StringTable.Lookup(-1251597922)
        Me.AddRouteButton.UseVisualStyleBackColor = True
        Me.AddRouteButton.Visible = False
        '
        'RemoveRouteButton
        '
        Me.RemoveRouteButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RemoveRouteButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RemoveRouteButton.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.RemoveRouteButton.Location = New System.Drawing.Point(724, 16)
        Me.RemoveRouteButton.Name = StringTable.Lookup(-1251597944)
        Me.RemoveRouteButton.Size = New System.Drawing.Size(145, 32)
        Me.RemoveRouteButton.TabIndex = 58
        Me.RemoveRouteButton.Text = "Clear Search"
        Me.RemoveRouteButton.UseVisualStyleBackColor = True
        Me.RemoveRouteButton.Visible = False
        '
        'MoveDownButton
        '
        Me.MoveDownButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MoveDownButton.Enabled = False
        Me.MoveDownButton.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.MoveDownButton.Location = New System.Drawing.Point(291, 16)
        Me.MoveDownButton.Name = "btnHold"
        Me.MoveDownButton.Size = New System.Drawing.Size(116, 32)
        Me.MoveDownButton.TabIndex = 62
        Me.MoveDownButton.Text = "ON HOLD"
        Me.MoveDownButton.UseVisualStyleBackColor = True
        '
        'FrmBulkInvoicing
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(901, 598)
        Me.Controls.Add(Me.MainTabControl)
        Me.Controls.Add(Me.HeaderPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(776, 400)
        Me.Name = "FrmBulkInvoicing"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bulk Invoicing"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderPanel.PerformLayout()
        Me.MainTabControl.ResumeLayout(False)
        Me.InvoiceTab.ResumeLayout(False)
        Me.ToolbarPanel.ResumeLayout(False)
        Me.ButtonLayout.ResumeLayout(False)
        CType(Me.InvoiceGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ActionPanel.ResumeLayout(False)
        Me.ActionPanel.PerformLayout()
        Me.FilterPanel.ResumeLayout(False)
        Me.ImportTab.ResumeLayout(False)
        CType(Me.LineItemGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GridPanel.ResumeLayout(False)
        Me.GridPanel.PerformLayout()
        Me.TotalsPanel.ResumeLayout(False)
        Me.ReviewTab.ResumeLayout(False)
        CType(Me.PreviewGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DetailsPanel.ResumeLayout(False)
        Me.SidePanel.ResumeLayout(False)
        Me.SidePanel.PerformLayout()
        Me.SummaryTab.ResumeLayout(False)
        Me.SitePanel.ResumeLayout(False)
        Me.DateRangePanel.ResumeLayout(False)
        Me.DateRangePanel.PerformLayout()
        Me.ArchiveTab.ResumeLayout(False)
        Me.ArchiveTab.PerformLayout()
        Me.InvoicePanel.ResumeLayout(False)
        Me.InvoicePanel.PerformLayout()
        Me.RoutePanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
