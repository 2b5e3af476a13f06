Partial Public NotInheritable Class LedgerDocumentForm
    Inherits AdvantageControls.FrmAdvantageBaseForm

    <DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim RowsCellStyle As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim UnitPriceCellStyle As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim TaxCellStyle As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim ReferenceCellStyle As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim AccountCodeCellStyle As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LedgerDocumentForm))
        Me.FooterLine1TextBox = New TextBox()
        Me.FooterLine6TextBox = New TextBox()
        Me.FooterLine2TextBox = New TextBox()
        Me.FooterLine5TextBox = New TextBox()
        Me.FooterLine4TextBox = New TextBox()
        Me.FooterLine3TextBox = New TextBox()
        Me.SummaryTotalTextBox = New TextBox()
        Me.SummaryTextBox4 = New TextBox()
        Me.SummaryTextBox3 = New TextBox()
        Me.SummaryTextBox1 = New TextBox()
        Me.SummaryTextBox2 = New TextBox()
        Me.LineItemsGrid = New DataGridView()
        Me.QuantityColumn = New DataGridViewTextBoxColumn()
        Me.DescriptionColumn = New DataGridViewTextBoxColumn()
        Me.UnitPriceColumn = New DataGridViewTextBoxColumn()
        Me.TaxColumn = New DataGridViewTextBoxColumn()
        Me.ReferenceColumn = New DataGridViewTextBoxColumn()
        Me.AccountCodeColumn = New DataGridViewTextBoxColumn()
        Me.CostCentreColumn = New DataGridViewComboBoxColumn()
        Me.HeaderDropdown1Label = New Label()
        Me.HeaderDropdown3Label = New Label()
        Me.HeaderDropdown2Label = New Label()
        Me.DocumentDatePicker = New DateTimePicker()
        Me.HeaderCodeTextBox = New TextBox()
        Me.TitleLabel = New Label()
        Me.InfoToolTip = New ToolTip(Me._components)
        Me.OptionalDatePicker = New AdvantageControls.NullDatePicker()
        Me.OptionalDateLabel = New Label()
        Me.DocumentDateLabel = New Label()
        Me.HeaderCodeLabel = New Label()
        Me.SummaryLabel1 = New Label()
        Me.SummaryLabel2 = New Label()
        Me.SummaryTotalLabel = New Label()
        Me.MainTabControl = New TabControl()
        Me.DetailsTabPage = New TabPage()
        Me.DetailsLayoutPanel = New AdvantageControls.AdvantageTableLayoutPanel()
        Me.HeaderPanel = New Panel()
        Me.HeaderLayoutPanel = New AdvantageControls.AdvantageTableLayoutPanel()
        Me.HeaderDropdown3 = New AdvantageControls.AdvantageDropdown()
        Me.FooterLayoutPanel = New AdvantageControls.AdvantageTableLayoutPanel()
        Me.FooterLabel = New Label()
        Me.HeaderDropdown1 = New AdvantageControls.AdvantageDropdown()
        Me.HeaderDropdown2 = New AdvantageControls.AdvantageDropdown()
        Me.DetailsButton = New Button()
        Me.SummaryPanel = New Panel()
        Me.ActionButton = New Button()
        Me.AdditionalTabPage = New TabPage()
        Me.AdditionalLayoutPanel = New TableLayoutPanel()
        Me.AdditionalHeadingLabel1 = New Label()
        Me.AdditionalButton = New Button()
        Me.AdditionalHeadingLabel3 = New Label()
        Me.AdditionalHeadingLabel2 = New Label()
        Me.AdditionalLeftPanel = New Panel()
        Me.CommentTextBox = New TextBox()
        Me.AdditionalLeftTextBox5 = New TextBox()
        Me.AdditionalLeftTextBox2 = New TextBox()
        Me.AdditionalLeftTextBox1 = New TextBox()
        Me.AdditionalLeftTextBox3 = New TextBox()
        Me.AdditionalLeftTextBox4 = New TextBox()
        Me.AdditionalRightPanel = New Panel()
        Me.AdditionalRightTextBox1 = New TextBox()
        Me.AdditionalRightTextBox2 = New TextBox()
        Me.AdditionalCodeTextBox = New TextBox()
        Me.AdditionalRightTextBox3 = New TextBox()
        Me.AdditionalCodeLabel = New Label()
        Me.AdditionalHeadingLabel4 = New Label()
        Me.OptionsPanel = New Panel()
        Me.CategoryComboBox = New ComboBox()
        Me.CategoryLabel = New Label()
        Me.NoteLabel2 = New Label()
        Me.TypeComboBox = New ComboBox()
        Me.StatusComboBox = New ComboBox()
        Me.NoteLabel1 = New Label()
        Me.SupplierTextBox = New TextBox()
        Me.SupplierLabel = New Label()
        Me.DateLabel = New Label()
        Me.OptionsTextBox1 = New TextBox()
        Me.ReferenceTextBox = New TextBox()
        Me.ReferenceLabel = New Label()
        Me.ToolPanel = New Panel()
        Me.ToolTextBox4 = New TextBox()
        Me.ToolTextBox1 = New TextBox()
        Me.ToolLabel1 = New Label()
        Me.ToolLabel4 = New Label()
        Me.ToolLabel2 = New Label()
        Me.ToolTextBox2 = New TextBox()
        Me.ToolTextBox3 = New TextBox()
        Me.ToolLabel3 = New Label()
        Me.CommentLabel = New Label()
        Me.SecondaryPanel = New Panel()
        Me.ApprovalTextBox = New TextBox()
        Me.ApprovalLabel = New Label()
        Me.DueDateTextBox = New TextBox()
        Me.DueDateLabel = New Label()
        Me.TotalTextBox = New TextBox()
        Me.TotalLabel = New Label()
        Me.ButtonPanel = New Panel()
        Me.BottomButton2 = New Button()
        Me.BottomButton3 = New Button()
        Me.BottomButton4 = New Button()
        Me.BottomButton5 = New Button()
        Me.BottomButton1 = New Button()
        Me.CloseFormButton = New Button()
        Me.RaiseContextMenu = New ContextMenuStrip(Me._components)
        Me.LineComboColumn = New DataGridViewComboBoxColumn()
        CType(Me.LineItemsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainTabControl.SuspendLayout()
        Me.DetailsTabPage.SuspendLayout()
        Me.DetailsLayoutPanel.SuspendLayout()
        Me.HeaderPanel.SuspendLayout()
        Me.HeaderLayoutPanel.SuspendLayout()
        Me.FooterLayoutPanel.SuspendLayout()
        Me.SummaryPanel.SuspendLayout()
        Me.AdditionalTabPage.SuspendLayout()
        Me.AdditionalLayoutPanel.SuspendLayout()
        Me.AdditionalLeftPanel.SuspendLayout()
        Me.AdditionalRightPanel.SuspendLayout()
        Me.OptionsPanel.SuspendLayout()
        Me.ToolPanel.SuspendLayout()
        Me.SecondaryPanel.SuspendLayout()
        Me.ButtonPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'FooterLine1TextBox
        '
        Me.FooterLine1TextBox.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.FooterLine1TextBox.BackColor = Color.White
        Me.FooterLine1TextBox.BorderStyle = BorderStyle.None
        Me.FooterLine1TextBox.Enabled = False
        Me.FooterLine1TextBox.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.FooterLine1TextBox.Location = New Point(3, 26)
        Me.FooterLine1TextBox.MaxLength = 60
        Me.FooterLine1TextBox.Name = StringTable.Lookup(-1251608893)
        Me.FooterLine1TextBox.Size = New Size(252, 16)
        Me.FooterLine1TextBox.TabIndex = 6
        '
        'FooterLine6TextBox
        '
        Me.FooterLine6TextBox.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.FooterLine6TextBox.BackColor = Color.White
        Me.FooterLine6TextBox.BorderStyle = BorderStyle.None
        Me.FooterLine6TextBox.Enabled = False
        Me.FooterLine6TextBox.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.FooterLine6TextBox.Location = New Point(3, 126)
        Me.FooterLine6TextBox.MaxLength = 60
        Me.FooterLine6TextBox.Name = StringTable.Lookup(-1251608911)
        Me.FooterLine6TextBox.Size = New Size(252, 16)
        Me.FooterLine6TextBox.TabIndex = 5
        '
        'FooterLine2TextBox
        '
        Me.FooterLine2TextBox.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.FooterLine2TextBox.BackColor = Color.White
        Me.FooterLine2TextBox.BorderStyle = BorderStyle.None
        Me.FooterLine2TextBox.Enabled = False
        Me.FooterLine2TextBox.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.FooterLine2TextBox.Location = New Point(3, 46)
        Me.FooterLine2TextBox.MaxLength = 60
        Me.FooterLine2TextBox.Name = StringTable.Lookup(-1251608913)
        Me.FooterLine2TextBox.Size = New Size(252, 16)
        Me.FooterLine2TextBox.TabIndex = 1
        '
        'FooterLine5TextBox
        '
        Me.FooterLine5TextBox.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.FooterLine5TextBox.BackColor = Color.White
        Me.FooterLine5TextBox.BorderStyle = BorderStyle.None
        Me.FooterLine5TextBox.Enabled = False
        Me.FooterLine5TextBox.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.FooterLine5TextBox.Location = New Point(3, 106)
        Me.FooterLine5TextBox.MaxLength = 60
        Me.FooterLine5TextBox.Name = StringTable.Lookup(-1251608955)
        Me.FooterLine5TextBox.Size = New Size(252, 16)
        Me.FooterLine5TextBox.TabIndex = 4
        '
        'FooterLine4TextBox
        '
        Me.FooterLine4TextBox.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.FooterLine4TextBox.BackColor = Color.White
        Me.FooterLine4TextBox.BorderStyle = BorderStyle.None
        Me.FooterLine4TextBox.Enabled = False
        Me.FooterLine4TextBox.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.FooterLine4TextBox.Location = New Point(3, 86)
        Me.FooterLine4TextBox.MaxLength = 60
        Me.FooterLine4TextBox.Name = StringTable.Lookup(-1251608973)
        Me.FooterLine4TextBox.Size = New Size(252, 16)
        Me.FooterLine4TextBox.TabIndex = 3
        '
        'FooterLine3TextBox
        '
        Me.FooterLine3TextBox.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.FooterLine3TextBox.BackColor = Color.White
        Me.FooterLine3TextBox.BorderStyle = BorderStyle.None
        Me.FooterLine3TextBox.Enabled = False
        Me.FooterLine3TextBox.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.FooterLine3TextBox.Location = New Point(3, 66)
        Me.FooterLine3TextBox.MaxLength = 60
        Me.FooterLine3TextBox.Name = StringTable.Lookup(-1251608983)
        Me.FooterLine3TextBox.Size = New Size(252, 16)
        Me.FooterLine3TextBox.TabIndex = 2
        '
        'SummaryTotalTextBox
        '
        Me.SummaryTotalTextBox.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.SummaryTotalTextBox.Enabled = False
        Me.SummaryTotalTextBox.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        Me.SummaryTotalTextBox.Location = New Point(166, 93)
        Me.SummaryTotalTextBox.Name = StringTable.Lookup(-1251609017)
        Me.SummaryTotalTextBox.ReadOnly = True
        Me.SummaryTotalTextBox.Size = New Size(146, 23)
        Me.SummaryTotalTextBox.TabIndex = 118
        Me.SummaryTotalTextBox.TextAlign = HorizontalAlignment.Right
        '
        'SummaryTextBox4
        '
        Me.SummaryTextBox4.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.SummaryTextBox4.BackColor = Color.White
        Me.SummaryTextBox4.BorderStyle = BorderStyle.None
        Me.SummaryTextBox4.Enabled = False
        Me.SummaryTextBox4.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.SummaryTextBox4.Location = New Point(246, 45)
        Me.SummaryTextBox4.Name = StringTable.Lookup(-1251609037)
        Me.SummaryTextBox4.ReadOnly = True
        Me.SummaryTextBox4.Size = New Size(66, 16)
        Me.SummaryTextBox4.TabIndex = 117
        Me.SummaryTextBox4.TextAlign = HorizontalAlignment.Right
        '
        'SummaryTextBox3
        '
        Me.SummaryTextBox3.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.SummaryTextBox3.BackColor = Color.White
        Me.SummaryTextBox3.BorderStyle = BorderStyle.None
        Me.SummaryTextBox3.Enabled = False
        Me.SummaryTextBox3.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.SummaryTextBox3.Location = New Point(166, 45)
        Me.SummaryTextBox3.Name = StringTable.Lookup(-1251609042)
        Me.SummaryTextBox3.ReadOnly = True
        Me.SummaryTextBox3.Size = New Size(66, 16)
        Me.SummaryTextBox3.TabIndex = 116
        Me.SummaryTextBox3.TextAlign = HorizontalAlignment.Right
        '
        'SummaryTextBox1
        '
        Me.SummaryTextBox1.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.SummaryTextBox1.BackColor = Color.White
        Me.SummaryTextBox1.BorderStyle = BorderStyle.None
        Me.SummaryTextBox1.Enabled = False
        Me.SummaryTextBox1.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.SummaryTextBox1.Location = New Point(166, 16)
        Me.SummaryTextBox1.Name = StringTable.Lookup(-1251609083)
        Me.SummaryTextBox1.ReadOnly = True
        Me.SummaryTextBox1.Size = New Size(66, 16)
        Me.SummaryTextBox1.TabIndex = 114
        Me.SummaryTextBox1.TextAlign = HorizontalAlignment.Right
        '
        'SummaryTextBox2
        '
        Me.SummaryTextBox2.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.SummaryTextBox2.BackColor = Color.White
        Me.SummaryTextBox2.BorderStyle = BorderStyle.None
        Me.SummaryTextBox2.Enabled = False
        Me.SummaryTextBox2.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.SummaryTextBox2.Location = New Point(246, 16)
        Me.SummaryTextBox2.Name = StringTable.Lookup(-1251609097)
        Me.SummaryTextBox2.ReadOnly = True
        Me.SummaryTextBox2.Size = New Size(66, 16)
        Me.SummaryTextBox2.TabIndex = 115
        Me.SummaryTextBox2.TextAlign = HorizontalAlignment.Right
        '
        'LineItemsGrid
        '
        Me.LineItemsGrid.AllowUserToAddRows = False
        Me.LineItemsGrid.AllowUserToResizeColumns = False
        Me.LineItemsGrid.AllowUserToResizeRows = False
        Me.LineItemsGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        Me.LineItemsGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        Me.LineItemsGrid.BackgroundColor = Color.White
        Me.LineItemsGrid.BorderStyle = BorderStyle.None
        Me.LineItemsGrid.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
        Me.LineItemsGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        Me.LineItemsGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.LineItemsGrid.Columns.AddRange(New DataGridViewColumn() {Me.QuantityColumn, Me.DescriptionColumn, Me.UnitPriceColumn, Me.TaxColumn, Me.ReferenceColumn, Me.AccountCodeColumn, Me.CostCentreColumn})
        Me.DetailsLayoutPanel.SetColumnSpan(Me.LineItemsGrid, 2)
        Me.LineItemsGrid.Cursor = Cursors.Hand
        Me.LineItemsGrid.Dock = DockStyle.Fill
        Me.LineItemsGrid.Location = New Point(3, 243)
        Me.LineItemsGrid.MultiSelect = False
        Me.LineItemsGrid.Name = StringTable.Lookup(-1251609119)
        Me.LineItemsGrid.ReadOnly = True
        Me.LineItemsGrid.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        Me.LineItemsGrid.RowHeadersVisible = False
        RowsCellStyle.Font = New Font(StringTable.Lookup(-1251574282), 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.LineItemsGrid.RowsDefaultCellStyle = RowsCellStyle
        Me.LineItemsGrid.ScrollBars = ScrollBars.None
        Me.LineItemsGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.LineItemsGrid.ShowCellToolTips = False
        Me.LineItemsGrid.ShowEditingIcon = False
        Me.LineItemsGrid.Size = New Size(801, 23)
        Me.LineItemsGrid.TabIndex = 12
        Me.LineItemsGrid.VirtualMode = True
        '
        'QuantityColumn
        '
        Me.QuantityColumn.FillWeight = 150.0!
        Me.QuantityColumn.HeaderText = StringTable.Lookup(-1251581135)
        Me.QuantityColumn.Name = StringTable.Lookup(-1251600748)
        Me.QuantityColumn.ReadOnly = True
        Me.QuantityColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'DescriptionColumn
        '
        Me.DescriptionColumn.FillWeight = 300.0!
        Me.DescriptionColumn.HeaderText = StringTable.Lookup(-1251479977)
        Me.DescriptionColumn.Name = StringTable.Lookup(-1251588897)
        Me.DescriptionColumn.ReadOnly = True
        Me.DescriptionColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'UnitPriceColumn
        '
        UnitPriceCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        UnitPriceCellStyle.NullValue = StringTable.Lookup(-1251512914)
        Me.UnitPriceColumn.DefaultCellStyle = UnitPriceCellStyle
        Me.UnitPriceColumn.HeaderText = StringTable.Lookup(-1251581253)
        Me.UnitPriceColumn.MaxInputLength = 11
        Me.UnitPriceColumn.Name = StringTable.Lookup(-1251609134)
        Me.UnitPriceColumn.ReadOnly = True
        Me.UnitPriceColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'TaxColumn
        '
        TaxCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        TaxCellStyle.NullValue = StringTable.Lookup(-1251609140)
        Me.TaxColumn.DefaultCellStyle = TaxCellStyle
        Me.TaxColumn.HeaderText = StringTable.Lookup(-1251609168)
        Me.TaxColumn.MaxInputLength = 11
        Me.TaxColumn.Name = StringTable.Lookup(-1251609180)
        Me.TaxColumn.ReadOnly = True
        Me.TaxColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'ReferenceColumn
        '
        ReferenceCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ReferenceCellStyle.NullValue = StringTable.Lookup(-1251573797)
        Me.ReferenceColumn.DefaultCellStyle = ReferenceCellStyle
        Me.ReferenceColumn.HeaderText = StringTable.Lookup(-1251580705)
        Me.ReferenceColumn.MaxInputLength = 11
        Me.ReferenceColumn.Name = StringTable.Lookup(-1251587368)
        Me.ReferenceColumn.ReadOnly = True
        Me.ReferenceColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'AccountCodeColumn
        '
        AccountCodeCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        AccountCodeCellStyle.NullValue = StringTable.Lookup(-1251573797)
        Me.AccountCodeColumn.DefaultCellStyle = AccountCodeCellStyle
        Me.AccountCodeColumn.HeaderText = StringTable.Lookup(-1251499438)
        Me.AccountCodeColumn.MaxInputLength = 11
        Me.AccountCodeColumn.Name = StringTable.Lookup(-1251587394)
        Me.AccountCodeColumn.ReadOnly = True
        Me.AccountCodeColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'CostCentreColumn
        '
        Me.CostCentreColumn.FillWeight = 150.0!
        Me.CostCentreColumn.HeaderText = StringTable.Lookup(-1251581135)
        Me.CostCentreColumn.Name = StringTable.Lookup(-1251609195)
        Me.CostCentreColumn.ReadOnly = True
        Me.CostCentreColumn.Visible = False
        '
        'HeaderDropdown1Label
        '
        Me.HeaderDropdown1Label.Anchor = AnchorStyles.Right
        Me.HeaderDropdown1Label.AutoSize = True
        Me.HeaderDropdown1Label.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderDropdown1Label.Location = New Point(283, 9)
        Me.HeaderDropdown1Label.Name = StringTable.Lookup(-1251579265)
        Me.HeaderDropdown1Label.Size = New Size(58, 32)
        Me.HeaderDropdown1Label.TabIndex = 39
        Me.HeaderDropdown1Label.Text = StringTable.Lookup(-1251600664)
        Me.HeaderDropdown1Label.TextAlign = ContentAlignment.MiddleRight
        '
        'HeaderDropdown3Label
        '
        Me.HeaderDropdown3Label.Anchor = AnchorStyles.Right
        Me.HeaderDropdown3Label.AutoSize = True
        Me.HeaderDropdown3Label.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderDropdown3Label.Location = New Point(270, 119)
        Me.HeaderDropdown3Label.Name = StringTable.Lookup(-1251609216)
        Me.HeaderDropdown3Label.Size = New Size(71, 16)
        Me.HeaderDropdown3Label.TabIndex = 36
        Me.HeaderDropdown3Label.Text = StringTable.Lookup(-1251587749)
        Me.HeaderDropdown3Label.TextAlign = ContentAlignment.MiddleRight
        '
        'HeaderDropdown2Label
        '
        Me.HeaderDropdown2Label.Anchor = AnchorStyles.Right
        Me.HeaderDropdown2Label.AutoSize = True
        Me.HeaderDropdown2Label.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderDropdown2Label.Location = New Point(290, 59)
        Me.HeaderDropdown2Label.Name = StringTable.Lookup(-1251609230)
        Me.HeaderDropdown2Label.Size = New Size(51, 32)
        Me.HeaderDropdown2Label.TabIndex = 35
        Me.HeaderDropdown2Label.Text = StringTable.Lookup(-1251609235)
        Me.HeaderDropdown2Label.TextAlign = ContentAlignment.MiddleRight
        '
        'DocumentDatePicker
        '
        Me.DocumentDatePicker.Anchor = AnchorStyles.Left
        Me.DocumentDatePicker.Enabled = False
        Me.DocumentDatePicker.Font = New Font(StringTable.Lookup(-1251567995), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.DocumentDatePicker.Format = DateTimePickerFormat.Short
        Me.DocumentDatePicker.Location = New Point(675, 13)
        Me.DocumentDatePicker.MinDate = New Date(1980, 1, 1, 0, 0, 0, 0)
        Me.DocumentDatePicker.Name = StringTable.Lookup(-1251609250)
        Me.DocumentDatePicker.Size = New Size(112, 23)
        Me.DocumentDatePicker.TabIndex = 9
        '
        'HeaderCodeTextBox
        '
        Me.HeaderCodeTextBox.Anchor = AnchorStyles.Left
        Me.HeaderCodeTextBox.BackColor = Color.White
        Me.HeaderCodeTextBox.BorderStyle = BorderStyle.None
        Me.HeaderCodeTextBox.Enabled = False
        Me.HeaderCodeTextBox.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderCodeTextBox.Location = New Point(675, 67)
        Me.HeaderCodeTextBox.MaxLength = 7
        Me.HeaderCodeTextBox.Name = StringTable.Lookup(-1251609292)
        Me.HeaderCodeTextBox.Size = New Size(112, 16)
        Me.HeaderCodeTextBox.TabIndex = 10
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New Font(StringTable.Lookup(-1251574282), 14.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.Location = New Point(3, 0)
        Me.TitleLabel.Name = StringTable.Lookup(-1251568219)
        Me.TitleLabel.Padding = New Padding(0, 20, 0, 0)
        Me.TitleLabel.Size = New Size(175, 42)
        Me.TitleLabel.TabIndex = 51
        Me.TitleLabel.Text = StringTable.Lookup(-1251609309)
        '
        'InfoToolTip
        '
        Me.InfoToolTip.ToolTipIcon = ToolTipIcon.Info
        Me.InfoToolTip.ToolTipTitle = StringTable.Lookup(-1251609318)
        '
        'OptionalDatePicker
        '
        Me.OptionalDatePicker.Anchor = AnchorStyles.Left
        Me.OptionalDatePicker.Enabled = False
        Me.OptionalDatePicker.Font = New Font(StringTable.Lookup(-1251567995), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.OptionalDatePicker.Format = DateTimePickerFormat.Short
        Me.OptionalDatePicker.Location = New Point(675, 115)
        Me.OptionalDatePicker.MinDate = New Date(1980, 1, 1, 0, 0, 0, 0)
        Me.OptionalDatePicker.Name = StringTable.Lookup(-1251609376)
        Me.OptionalDatePicker.ShowCheckBox = True
        Me.OptionalDatePicker.Size = New Size(112, 23)
        Me.OptionalDatePicker.TabIndex = 11
        Me.OptionalDatePicker.Value = New Date(2016, 3, 9, 15, 47, 52, 661)
        '
        'OptionalDateLabel
        '
        Me.OptionalDateLabel.Anchor = AnchorStyles.Right
        Me.OptionalDateLabel.AutoSize = True
        Me.OptionalDateLabel.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.OptionalDateLabel.Location = New Point(604, 119)
        Me.OptionalDateLabel.Name = StringTable.Lookup(-1251609386)
        Me.OptionalDateLabel.Size = New Size(65, 16)
        Me.OptionalDateLabel.TabIndex = 57
        Me.OptionalDateLabel.Text = StringTable.Lookup(-1251587203)
        Me.OptionalDateLabel.TextAlign = ContentAlignment.MiddleRight
        '
        'DocumentDateLabel
        '
        Me.DocumentDateLabel.Anchor = AnchorStyles.Right
        Me.DocumentDateLabel.AutoSize = True
        Me.DocumentDateLabel.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.DocumentDateLabel.Location = New Point(625, 9)
        Me.DocumentDateLabel.Name = StringTable.Lookup(-1251609407)
        Me.DocumentDateLabel.Size = New Size(44, 32)
        Me.DocumentDateLabel.TabIndex = 55
        Me.DocumentDateLabel.Text = StringTable.Lookup(-1251609422)
        Me.DocumentDateLabel.TextAlign = ContentAlignment.MiddleRight
        '
        'HeaderCodeLabel
        '
        Me.HeaderCodeLabel.Anchor = AnchorStyles.Right
        Me.HeaderCodeLabel.AutoSize = True
        Me.HeaderCodeLabel.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderCodeLabel.Location = New Point(636, 67)
        Me.HeaderCodeLabel.Name = StringTable.Lookup(-1251609428)
        Me.HeaderCodeLabel.Size = New Size(33, 16)
        Me.HeaderCodeLabel.TabIndex = 54
        Me.HeaderCodeLabel.Text = StringTable.Lookup(-1251587230)
        Me.HeaderCodeLabel.TextAlign = ContentAlignment.MiddleRight
        '
        'SummaryLabel1
        '
        Me.SummaryLabel1.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.SummaryLabel1.AutoSize = True
        Me.SummaryLabel1.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.SummaryLabel1.Location = New Point(122, 19)
        Me.SummaryLabel1.Name = StringTable.Lookup(-1251609453)
        Me.SummaryLabel1.Size = New Size(37, 16)
        Me.SummaryLabel1.TabIndex = 42
        Me.SummaryLabel1.Text = StringTable.Lookup(-1251609472)
        Me.SummaryLabel1.TextAlign = ContentAlignment.MiddleRight
        '
        'SummaryLabel2
        '
        Me.SummaryLabel2.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.SummaryLabel2.AutoSize = True
        Me.SummaryLabel2.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.SummaryLabel2.Location = New Point(97, 48)
        Me.SummaryLabel2.Name = StringTable.Lookup(-1251609484)
        Me.SummaryLabel2.Size = New Size(62, 16)
        Me.SummaryLabel2.TabIndex = 44
        Me.SummaryLabel2.Text = StringTable.Lookup(-1251609491)
        Me.SummaryLabel2.TextAlign = ContentAlignment.MiddleRight
        '
        'SummaryTotalLabel
        '
        Me.SummaryTotalLabel.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.SummaryTotalLabel.AutoSize = True
        Me.SummaryTotalLabel.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        Me.SummaryTotalLabel.Location = New Point(110, 96)
        Me.SummaryTotalLabel.Name = StringTable.Lookup(-1251609518)
        Me.SummaryTotalLabel.Size = New Size(49, 16)
        Me.SummaryTotalLabel.TabIndex = 45
        Me.SummaryTotalLabel.Text = StringTable.Lookup(-1251588918)
        Me.SummaryTotalLabel.TextAlign = ContentAlignment.MiddleRight
        '
        'MainTabControl
        '
        Me.MainTabControl.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.MainTabControl.Controls.Add(Me.DetailsTabPage)
        Me.MainTabControl.Controls.Add(Me.AdditionalTabPage)
        Me.MainTabControl.Font = New Font(StringTable.Lookup(-1251574282), 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.MainTabControl.ItemSize = New Size(100, 40)
        Me.MainTabControl.Location = New Point(0, 0)
        Me.MainTabControl.Margin = New Padding(3, 3, 3, 40)
        Me.MainTabControl.MinimumSize = New Size(778, 0)
        Me.MainTabControl.Name = StringTable.Lookup(-1251609522)
        Me.MainTabControl.Padding = New Point(20, 3)
        Me.MainTabControl.SelectedIndex = 0
        Me.MainTabControl.Size = New Size(821, 545)
        Me.MainTabControl.TabIndex = 58
        '
        'DetailsTabPage
        '
        Me.DetailsTabPage.AutoScroll = True
        Me.DetailsTabPage.Controls.Add(Me.DetailsLayoutPanel)
        Me.DetailsTabPage.Location = New Point(4, 44)
        Me.DetailsTabPage.Margin = New Padding(3, 3, 3, 0)
        Me.DetailsTabPage.Name = StringTable.Lookup(-1251609564)
        Me.DetailsTabPage.Padding = New Padding(3)
        Me.DetailsTabPage.Size = New Size(813, 497)
        Me.DetailsTabPage.TabIndex = 0
        Me.DetailsTabPage.Text = StringTable.Lookup(-1251609582)
        Me.DetailsTabPage.UseVisualStyleBackColor = True
        '
        'DetailsLayoutPanel
        '
        Me.DetailsLayoutPanel.AutoScroll = True
        Me.DetailsLayoutPanel.ColumnCount = 2
        Me.DetailsLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        Me.DetailsLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        Me.DetailsLayoutPanel.Controls.Add(Me.HeaderPanel, 0, 1)
        Me.DetailsLayoutPanel.Controls.Add(Me.DetailsButton, 0, 3)
        Me.DetailsLayoutPanel.Controls.Add(Me.LineItemsGrid, 0, 2)
        Me.DetailsLayoutPanel.Controls.Add(Me.TitleLabel, 0, 0)
        Me.DetailsLayoutPanel.Controls.Add(Me.SummaryPanel, 1, 3)
        Me.DetailsLayoutPanel.Controls.Add(Me.ActionButton, 1, 0)
        Me.DetailsLayoutPanel.Dock = DockStyle.Fill
        Me.DetailsLayoutPanel.Location = New Point(3, 3)
        Me.DetailsLayoutPanel.Name = StringTable.Lookup(-1251609586)
        Me.DetailsLayoutPanel.RowCount = 5
        Me.DetailsLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 60.0!))
        Me.DetailsLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 180.0!))
        Me.DetailsLayoutPanel.RowStyles.Add(New RowStyle())
        Me.DetailsLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 140.0!))
        Me.DetailsLayoutPanel.RowStyles.Add(New RowStyle())
        Me.DetailsLayoutPanel.Size = New Size(807, 491)
        Me.DetailsLayoutPanel.TabIndex = 66
        '
        'HeaderPanel
        '
        Me.HeaderPanel.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.DetailsLayoutPanel.SetColumnSpan(Me.HeaderPanel, 2)
        Me.HeaderPanel.Controls.Add(Me.HeaderLayoutPanel)
        Me.HeaderPanel.Location = New Point(3, 63)
        Me.HeaderPanel.Name = StringTable.Lookup(-1251619868)
        Me.HeaderPanel.Size = New Size(801, 154)
        Me.HeaderPanel.TabIndex = 67
        '
        'HeaderLayoutPanel
        '
        Me.HeaderLayoutPanel.ColumnCount = 5
        Me.HeaderLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.0!))
        Me.HeaderLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 10.0!))
        Me.HeaderLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 31.0!))
        Me.HeaderLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 10.0!))
        Me.HeaderLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 16.0!))
        Me.HeaderLayoutPanel.Controls.Add(Me.DocumentDatePicker, 4, 0)
        Me.HeaderLayoutPanel.Controls.Add(Me.HeaderCodeTextBox, 4, 1)
        Me.HeaderLayoutPanel.Controls.Add(Me.HeaderCodeLabel, 3, 1)
        Me.HeaderLayoutPanel.Controls.Add(Me.OptionalDatePicker, 4, 2)
        Me.HeaderLayoutPanel.Controls.Add(Me.OptionalDateLabel, 3, 2)
        Me.HeaderLayoutPanel.Controls.Add(Me.HeaderDropdown3, 2, 2)
        Me.HeaderLayoutPanel.Controls.Add(Me.FooterLayoutPanel, 0, 0)
        Me.HeaderLayoutPanel.Controls.Add(Me.DocumentDateLabel, 3, 0)
        Me.HeaderLayoutPanel.Controls.Add(Me.HeaderDropdown1, 2, 0)
        Me.HeaderLayoutPanel.Controls.Add(Me.HeaderDropdown2, 2, 1)
        Me.HeaderLayoutPanel.Controls.Add(Me.HeaderDropdown1Label, 1, 0)
        Me.HeaderLayoutPanel.Controls.Add(Me.HeaderDropdown2Label, 1, 1)
        Me.HeaderLayoutPanel.Controls.Add(Me.HeaderDropdown3Label, 1, 2)
        Me.HeaderLayoutPanel.Dock = DockStyle.Fill
        Me.HeaderLayoutPanel.Location = New Point(0, 0)
        Me.HeaderLayoutPanel.Name = StringTable.Lookup(-1251619885)
        Me.HeaderLayoutPanel.RowCount = 3
        Me.HeaderLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 33.0!))
        Me.HeaderLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 33.0!))
        Me.HeaderLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 34.0!))
        Me.HeaderLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 20.0!))
        Me.HeaderLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 20.0!))
        Me.HeaderLayoutPanel.Size = New Size(801, 154)
        Me.HeaderLayoutPanel.TabIndex = 115
        '
        'HeaderDropdown3
        '
        Me.HeaderDropdown3.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        Me.HeaderDropdown3.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        Me.HeaderDropdown3.AutoCompleteSource = AutoCompleteSource.ListItems
        Me.HeaderDropdown3.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderDropdown3.FormattingEnabled = True
        Me.HeaderDropdown3.Location = New Point(347, 115)
        Me.HeaderDropdown3.Name = StringTable.Lookup(-1251619890)
        Me.HeaderDropdown3.RestrictContentToListItems = True
        Me.HeaderDropdown3.Size = New Size(242, 24)
        Me.HeaderDropdown3.TabIndex = 8
        '
        'FooterLayoutPanel
        '
        Me.FooterLayoutPanel.ColumnCount = 1
        Me.FooterLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
        Me.FooterLayoutPanel.Controls.Add(Me.FooterLabel, 0, 0)
        Me.FooterLayoutPanel.Controls.Add(Me.FooterLine6TextBox, 0, 6)
        Me.FooterLayoutPanel.Controls.Add(Me.FooterLine1TextBox, 0, 1)
        Me.FooterLayoutPanel.Controls.Add(Me.FooterLine2TextBox, 0, 2)
        Me.FooterLayoutPanel.Controls.Add(Me.FooterLine5TextBox, 0, 5)
        Me.FooterLayoutPanel.Controls.Add(Me.FooterLine3TextBox, 0, 3)
        Me.FooterLayoutPanel.Controls.Add(Me.FooterLine4TextBox, 0, 4)
        Me.FooterLayoutPanel.Dock = DockStyle.Fill
        Me.FooterLayoutPanel.Location = New Point(3, 3)
        Me.FooterLayoutPanel.Name = StringTable.Lookup(-1251588708)
        Me.FooterLayoutPanel.RowCount = 7
        Me.HeaderLayoutPanel.SetRowSpan(Me.FooterLayoutPanel, 3)
        Me.FooterLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 16.0!))
        Me.FooterLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 14.0!))
        Me.FooterLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 14.0!))
        Me.FooterLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 14.0!))
        Me.FooterLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 14.0!))
        Me.FooterLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 14.0!))
        Me.FooterLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 14.0!))
        Me.FooterLayoutPanel.Size = New Size(258, 148)
        Me.FooterLayoutPanel.TabIndex = 115
        '
        'FooterLabel
        '
        Me.FooterLabel.AutoSize = True
        Me.FooterLabel.Font = New Font(StringTable.Lookup(-1251567995), 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.FooterLabel.Location = New Point(3, 0)
        Me.FooterLabel.Name = StringTable.Lookup(-1251619912)
        Me.FooterLabel.Size = New Size(128, 20)
        Me.FooterLabel.TabIndex = 69
        Me.FooterLabel.Text = StringTable.Lookup(-1251619949)
        '
        'HeaderDropdown1
        '
        Me.HeaderDropdown1.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        Me.HeaderDropdown1.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        Me.HeaderDropdown1.AutoCompleteSource = AutoCompleteSource.ListItems
        Me.HeaderDropdown1.BackColor = SystemColors.Window
        Me.HeaderDropdown1.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderDropdown1.FormattingEnabled = True
        Me.HeaderDropdown1.Location = New Point(347, 13)
        Me.HeaderDropdown1.Name = StringTable.Lookup(-1251600644)
        Me.HeaderDropdown1.RestrictContentToListItems = True
        Me.HeaderDropdown1.Size = New Size(242, 24)
        Me.HeaderDropdown1.TabIndex = 6
        '
        'HeaderDropdown2
        '
        Me.HeaderDropdown2.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        Me.HeaderDropdown2.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        Me.HeaderDropdown2.AutoCompleteSource = AutoCompleteSource.ListItems
        Me.HeaderDropdown2.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderDropdown2.FormattingEnabled = True
        Me.HeaderDropdown2.Location = New Point(347, 63)
        Me.HeaderDropdown2.MaxDropDownItems = 20
        Me.HeaderDropdown2.Name = StringTable.Lookup(-1251619960)
        Me.HeaderDropdown2.RestrictContentToListItems = True
        Me.HeaderDropdown2.Size = New Size(242, 24)
        Me.HeaderDropdown2.TabIndex = 7
        '
        'DetailsButton
        '
        Me.DetailsButton.Cursor = Cursors.Hand
        Me.DetailsButton.Font = New Font(StringTable.Lookup(-1251574282), 10.0!)
        Me.DetailsButton.Location = New Point(3, 272)
        Me.DetailsButton.Name = StringTable.Lookup(-1251619996)
        Me.DetailsButton.Size = New Size(189, 26)
        Me.DetailsButton.TabIndex = 113
        Me.DetailsButton.Text = StringTable.Lookup(-1251620013)
        Me.DetailsButton.UseVisualStyleBackColor = True
        Me.DetailsButton.Visible = False
        '
        'SummaryPanel
        '
        Me.SummaryPanel.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.SummaryPanel.Controls.Add(Me.SummaryTextBox3)
        Me.SummaryPanel.Controls.Add(Me.SummaryTextBox4)
        Me.SummaryPanel.Controls.Add(Me.SummaryTotalTextBox)
        Me.SummaryPanel.Controls.Add(Me.SummaryTotalLabel)
        Me.SummaryPanel.Controls.Add(Me.SummaryLabel2)
        Me.SummaryPanel.Controls.Add(Me.SummaryLabel1)
        Me.SummaryPanel.Controls.Add(Me.SummaryTextBox1)
        Me.SummaryPanel.Controls.Add(Me.SummaryTextBox2)
        Me.SummaryPanel.Location = New Point(479, 272)
        Me.SummaryPanel.Name = StringTable.Lookup(-1251620023)
        Me.SummaryPanel.Padding = New Padding(0, 10, 10, 0)
        Me.SummaryPanel.Size = New Size(325, 126)
        Me.SummaryPanel.TabIndex = 67
        '
        'ActionButton
        '
        Me.ActionButton.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.ActionButton.BackColor = Color.Transparent
        Me.ActionButton.Cursor = Cursors.Hand
        Me.ActionButton.FlatAppearance.BorderSize = 0
        Me.ActionButton.FlatAppearance.MouseDownBackColor = Color.Transparent
        Me.ActionButton.FlatAppearance.MouseOverBackColor = Color.Transparent
        Me.ActionButton.FlatStyle = FlatStyle.Flat
        Me.ActionButton.Image = CType(Resources2.GetImage06(), Image)
        Me.ActionButton.Location = New Point(762, 20)
        Me.ActionButton.Margin = New Padding(3, 20, 20, 3)
        Me.ActionButton.Name = StringTable.Lookup(-1251620039)
        Me.ActionButton.Size = New Size(25, 25)
        Me.ActionButton.TabIndex = 114
        Me.ActionButton.UseVisualStyleBackColor = False
        '
        'AdditionalTabPage
        '
        Me.AdditionalTabPage.Controls.Add(Me.AdditionalLayoutPanel)
        Me.AdditionalTabPage.Location = New Point(4, 44)
        Me.AdditionalTabPage.Name = StringTable.Lookup(-1251620077)
        Me.AdditionalTabPage.Padding = New Padding(3)
        Me.AdditionalTabPage.Size = New Size(813, 497)
        Me.AdditionalTabPage.TabIndex = 1
        Me.AdditionalTabPage.Text = StringTable.Lookup(-1251620083)
        Me.AdditionalTabPage.UseVisualStyleBackColor = True
        '
        'AdditionalLayoutPanel
        '
        Me.AdditionalLayoutPanel.AutoScroll = True
        Me.AdditionalLayoutPanel.ColumnCount = 2
        Me.AdditionalLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        Me.AdditionalLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        Me.AdditionalLayoutPanel.Controls.Add(Me.AdditionalHeadingLabel1, 0, 0)
        Me.AdditionalLayoutPanel.Controls.Add(Me.AdditionalButton, 0, 2)
        Me.AdditionalLayoutPanel.Controls.Add(Me.AdditionalHeadingLabel3, 0, 3)
        Me.AdditionalLayoutPanel.Controls.Add(Me.AdditionalHeadingLabel2, 1, 0)
        Me.AdditionalLayoutPanel.Controls.Add(Me.AdditionalLeftPanel, 0, 1)
        Me.AdditionalLayoutPanel.Controls.Add(Me.AdditionalRightPanel, 1, 1)
        Me.AdditionalLayoutPanel.Controls.Add(Me.AdditionalHeadingLabel4, 0, 5)
        Me.AdditionalLayoutPanel.Controls.Add(Me.OptionsPanel, 0, 6)
        Me.AdditionalLayoutPanel.Controls.Add(Me.ToolPanel, 0, 4)
        Me.AdditionalLayoutPanel.Controls.Add(Me.CommentLabel, 1, 3)
        Me.AdditionalLayoutPanel.Controls.Add(Me.SecondaryPanel, 1, 4)
        Me.AdditionalLayoutPanel.Dock = DockStyle.Fill
        Me.AdditionalLayoutPanel.Location = New Point(3, 3)
        Me.AdditionalLayoutPanel.Name = StringTable.Lookup(-1251620110)
        Me.AdditionalLayoutPanel.RowCount = 7
        Me.AdditionalLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 35.0!))
        Me.AdditionalLayoutPanel.RowStyles.Add(New RowStyle())
        Me.AdditionalLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 40.0!))
        Me.AdditionalLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 25.0!))
        Me.AdditionalLayoutPanel.RowStyles.Add(New RowStyle())
        Me.AdditionalLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 25.0!))
        Me.AdditionalLayoutPanel.RowStyles.Add(New RowStyle())
        Me.AdditionalLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 20.0!))
        Me.AdditionalLayoutPanel.Size = New Size(807, 491)
        Me.AdditionalLayoutPanel.TabIndex = 58
        '
        'AdditionalHeadingLabel1
        '
        Me.AdditionalHeadingLabel1.AutoSize = True
        Me.AdditionalHeadingLabel1.Font = New Font(StringTable.Lookup(-1251567995), 14.25!)
        Me.AdditionalHeadingLabel1.Location = New Point(3, 0)
        Me.AdditionalHeadingLabel1.Name = StringTable.Lookup(-1251620119)
        Me.AdditionalHeadingLabel1.Padding = New Padding(0, 10, 0, 0)
        Me.AdditionalHeadingLabel1.Size = New Size(149, 34)
        Me.AdditionalHeadingLabel1.TabIndex = 0
        Me.AdditionalHeadingLabel1.Text = StringTable.Lookup(-1251480455)
        '
        'AdditionalButton
        '
        Me.AdditionalButton.BackColor = SystemColors.Control
        Me.AdditionalButton.Cursor = Cursors.Hand
        Me.AdditionalButton.FlatAppearance.BorderColor = Color.White
        Me.AdditionalButton.FlatAppearance.MouseDownBackColor = Color.MediumTurquoise
        Me.AdditionalButton.FlatAppearance.MouseOverBackColor = Color.MediumTurquoise
        Me.AdditionalButton.Font = New Font(StringTable.Lookup(-1251567995), 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.AdditionalButton.Location = New Point(3, 184)
        Me.AdditionalButton.Name = StringTable.Lookup(-1251620160)
        Me.AdditionalButton.Size = New Size(252, 27)
        Me.AdditionalButton.TabIndex = 1
        Me.AdditionalButton.Text = StringTable.Lookup(-1251620191)
        Me.AdditionalButton.UseVisualStyleBackColor = False
        '
        'AdditionalHeadingLabel3
        '
        Me.AdditionalHeadingLabel3.AutoSize = True
        Me.AdditionalHeadingLabel3.Font = New Font(StringTable.Lookup(-1251567995), 14.25!)
        Me.AdditionalHeadingLabel3.Location = New Point(3, 221)
        Me.AdditionalHeadingLabel3.Name = StringTable.Lookup(-1251620221)
        Me.AdditionalHeadingLabel3.Size = New Size(188, 24)
        Me.AdditionalHeadingLabel3.TabIndex = 68
        Me.AdditionalHeadingLabel3.Text = StringTable.Lookup(-1251620250)
        '
        'AdditionalHeadingLabel2
        '
        Me.AdditionalHeadingLabel2.AutoSize = True
        Me.AdditionalHeadingLabel2.Font = New Font(StringTable.Lookup(-1251567995), 14.25!)
        Me.AdditionalHeadingLabel2.Location = New Point(406, 0)
        Me.AdditionalHeadingLabel2.Name = StringTable.Lookup(-1251620283)
        Me.AdditionalHeadingLabel2.Padding = New Padding(0, 10, 0, 0)
        Me.AdditionalHeadingLabel2.Size = New Size(59, 34)
        Me.AdditionalHeadingLabel2.TabIndex = 69
        Me.AdditionalHeadingLabel2.Text = StringTable.Lookup(-1251480001)
        '
        'AdditionalLeftPanel
        '
        Me.AdditionalLeftPanel.AutoSize = True
        Me.AdditionalLeftPanel.Controls.Add(Me.CommentTextBox)
        Me.AdditionalLeftPanel.Controls.Add(Me.AdditionalLeftTextBox5)
        Me.AdditionalLeftPanel.Controls.Add(Me.AdditionalLeftTextBox2)
        Me.AdditionalLeftPanel.Controls.Add(Me.AdditionalLeftTextBox1)
        Me.AdditionalLeftPanel.Controls.Add(Me.AdditionalLeftTextBox3)
        Me.AdditionalLeftPanel.Controls.Add(Me.AdditionalLeftTextBox4)
        Me.AdditionalLeftPanel.Dock = DockStyle.Fill
        Me.AdditionalLeftPanel.Location = New Point(3, 38)
        Me.AdditionalLeftPanel.Name = StringTable.Lookup(-1251568164)
        Me.AdditionalLeftPanel.Size = New Size(397, 140)
        Me.AdditionalLeftPanel.TabIndex = 0
        '
        'CommentTextBox
        '
        Me.CommentTextBox.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.CommentTextBox.BackColor = Color.White
        Me.CommentTextBox.BorderStyle = BorderStyle.None
        Me.CommentTextBox.Enabled = False
        Me.CommentTextBox.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.CommentTextBox.Location = New Point(17, 11)
        Me.CommentTextBox.MaxLength = 60
        Me.CommentTextBox.Name = StringTable.Lookup(-1251620278)
        Me.CommentTextBox.Size = New Size(362, 16)
        Me.CommentTextBox.TabIndex = 5
        '
        'AdditionalLeftTextBox5
        '
        Me.AdditionalLeftTextBox5.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.AdditionalLeftTextBox5.BackColor = Color.White
        Me.AdditionalLeftTextBox5.BorderStyle = BorderStyle.None
        Me.AdditionalLeftTextBox5.Enabled = False
        Me.AdditionalLeftTextBox5.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.AdditionalLeftTextBox5.Location = New Point(17, 121)
        Me.AdditionalLeftTextBox5.MaxLength = 60
        Me.AdditionalLeftTextBox5.Name = StringTable.Lookup(-1251620313)
        Me.AdditionalLeftTextBox5.Size = New Size(362, 16)
        Me.AdditionalLeftTextBox5.TabIndex = 4
        '
        'AdditionalLeftTextBox2
        '
        Me.AdditionalLeftTextBox2.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.AdditionalLeftTextBox2.BackColor = Color.White
        Me.AdditionalLeftTextBox2.BorderStyle = BorderStyle.None
        Me.AdditionalLeftTextBox2.Enabled = False
        Me.AdditionalLeftTextBox2.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.AdditionalLeftTextBox2.Location = New Point(17, 55)
        Me.AdditionalLeftTextBox2.MaxLength = 60
        Me.AdditionalLeftTextBox2.Name = StringTable.Lookup(-1251620324)
        Me.AdditionalLeftTextBox2.Size = New Size(362, 16)
        Me.AdditionalLeftTextBox2.TabIndex = 1
        '
        'AdditionalLeftTextBox1
        '
        Me.AdditionalLeftTextBox1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.AdditionalLeftTextBox1.BackColor = Color.White
        Me.AdditionalLeftTextBox1.BorderStyle = BorderStyle.None
        Me.AdditionalLeftTextBox1.Enabled = False
        Me.AdditionalLeftTextBox1.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.AdditionalLeftTextBox1.Location = New Point(17, 33)
        Me.AdditionalLeftTextBox1.MaxLength = 60
        Me.AdditionalLeftTextBox1.Name = StringTable.Lookup(-1251620363)
        Me.AdditionalLeftTextBox1.Size = New Size(362, 16)
        Me.AdditionalLeftTextBox1.TabIndex = 0
        '
        'AdditionalLeftTextBox3
        '
        Me.AdditionalLeftTextBox3.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.AdditionalLeftTextBox3.BackColor = Color.White
        Me.AdditionalLeftTextBox3.BorderStyle = BorderStyle.None
        Me.AdditionalLeftTextBox3.Enabled = False
        Me.AdditionalLeftTextBox3.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.AdditionalLeftTextBox3.Location = New Point(17, 77)
        Me.AdditionalLeftTextBox3.MaxLength = 60
        Me.AdditionalLeftTextBox3.Name = StringTable.Lookup(-1251620382)
        Me.AdditionalLeftTextBox3.Size = New Size(362, 16)
        Me.AdditionalLeftTextBox3.TabIndex = 2
        '
        'AdditionalLeftTextBox4
        '
        Me.AdditionalLeftTextBox4.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.AdditionalLeftTextBox4.BackColor = Color.White
        Me.AdditionalLeftTextBox4.BorderStyle = BorderStyle.None
        Me.AdditionalLeftTextBox4.Enabled = False
        Me.AdditionalLeftTextBox4.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.AdditionalLeftTextBox4.Location = New Point(17, 99)
        Me.AdditionalLeftTextBox4.MaxLength = 60
        Me.AdditionalLeftTextBox4.Name = StringTable.Lookup(-1251620389)
        Me.AdditionalLeftTextBox4.Size = New Size(362, 16)
        Me.AdditionalLeftTextBox4.TabIndex = 3
        '
        'AdditionalRightPanel
        '
        Me.AdditionalRightPanel.AutoSize = True
        Me.AdditionalRightPanel.Controls.Add(Me.AdditionalRightTextBox1)
        Me.AdditionalRightPanel.Controls.Add(Me.AdditionalRightTextBox2)
        Me.AdditionalRightPanel.Controls.Add(Me.AdditionalCodeTextBox)
        Me.AdditionalRightPanel.Controls.Add(Me.AdditionalRightTextBox3)
        Me.AdditionalRightPanel.Controls.Add(Me.AdditionalCodeLabel)
        Me.AdditionalRightPanel.Dock = DockStyle.Fill
        Me.AdditionalRightPanel.Location = New Point(406, 38)
        Me.AdditionalRightPanel.Name = StringTable.Lookup(-1251578259)
        Me.AdditionalRightPanel.Size = New Size(398, 140)
        Me.AdditionalRightPanel.TabIndex = 2
        '
        'AdditionalRightTextBox1
        '
        Me.AdditionalRightTextBox1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.AdditionalRightTextBox1.BackColor = Color.White
        Me.AdditionalRightTextBox1.BorderStyle = BorderStyle.None
        Me.AdditionalRightTextBox1.Enabled = False
        Me.AdditionalRightTextBox1.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.AdditionalRightTextBox1.Location = New Point(13, 11)
        Me.AdditionalRightTextBox1.MaxLength = 60
        Me.AdditionalRightTextBox1.Name = StringTable.Lookup(-1251620432)
        Me.AdditionalRightTextBox1.Size = New Size(369, 16)
        Me.AdditionalRightTextBox1.TabIndex = 0
        '
        'AdditionalRightTextBox2
        '
        Me.AdditionalRightTextBox2.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.AdditionalRightTextBox2.BackColor = Color.White
        Me.AdditionalRightTextBox2.BorderStyle = BorderStyle.None
        Me.AdditionalRightTextBox2.Enabled = False
        Me.AdditionalRightTextBox2.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.AdditionalRightTextBox2.Location = New Point(13, 33)
        Me.AdditionalRightTextBox2.MaxLength = 60
        Me.AdditionalRightTextBox2.Name = StringTable.Lookup(-1251620448)
        Me.AdditionalRightTextBox2.Size = New Size(369, 16)
        Me.AdditionalRightTextBox2.TabIndex = 1
        '
        'AdditionalCodeTextBox
        '
        Me.AdditionalCodeTextBox.BorderStyle = BorderStyle.None
        Me.AdditionalCodeTextBox.Enabled = False
        Me.AdditionalCodeTextBox.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.AdditionalCodeTextBox.Location = New Point(132, 95)
        Me.AdditionalCodeTextBox.MaxLength = 9
        Me.AdditionalCodeTextBox.Name = StringTable.Lookup(-1251620464)
        Me.AdditionalCodeTextBox.Size = New Size(157, 16)
        Me.AdditionalCodeTextBox.TabIndex = 8
        Me.AdditionalCodeTextBox.TabStop = False
        Me.AdditionalCodeTextBox.Visible = False
        '
        'AdditionalRightTextBox3
        '
        Me.AdditionalRightTextBox3.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.AdditionalRightTextBox3.BackColor = Color.White
        Me.AdditionalRightTextBox3.BorderStyle = BorderStyle.None
        Me.AdditionalRightTextBox3.Enabled = False
        Me.AdditionalRightTextBox3.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.AdditionalRightTextBox3.Location = New Point(13, 55)
        Me.AdditionalRightTextBox3.MaxLength = 60
        Me.AdditionalRightTextBox3.Name = StringTable.Lookup(-1251620468)
        Me.AdditionalRightTextBox3.Size = New Size(369, 16)
        Me.AdditionalRightTextBox3.TabIndex = 2
        '
        'AdditionalCodeLabel
        '
        Me.AdditionalCodeLabel.AutoSize = True
        Me.AdditionalCodeLabel.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.AdditionalCodeLabel.Location = New Point(10, 95)
        Me.AdditionalCodeLabel.Name = StringTable.Lookup(-1251620484)
        Me.AdditionalCodeLabel.Size = New Size(96, 16)
        Me.AdditionalCodeLabel.TabIndex = 56
        Me.AdditionalCodeLabel.Text = StringTable.Lookup(-1251620504)
        Me.AdditionalCodeLabel.Visible = False
        '
        'AdditionalHeadingLabel4
        '
        Me.AdditionalHeadingLabel4.AutoSize = True
        Me.AdditionalHeadingLabel4.Font = New Font(StringTable.Lookup(-1251567995), 14.25!)
        Me.AdditionalHeadingLabel4.Location = New Point(3, 391)
        Me.AdditionalHeadingLabel4.Name = StringTable.Lookup(-1251620518)
        Me.AdditionalHeadingLabel4.Size = New Size(81, 24)
        Me.AdditionalHeadingLabel4.TabIndex = 72
        Me.AdditionalHeadingLabel4.Text = StringTable.Lookup(-1251609491)
        '
        'OptionsPanel
        '
        Me.OptionsPanel.AutoSize = True
        Me.AdditionalLayoutPanel.SetColumnSpan(Me.OptionsPanel, 2)
        Me.OptionsPanel.Controls.Add(Me.CategoryComboBox)
        Me.OptionsPanel.Controls.Add(Me.CategoryLabel)
        Me.OptionsPanel.Controls.Add(Me.NoteLabel2)
        Me.OptionsPanel.Controls.Add(Me.TypeComboBox)
        Me.OptionsPanel.Controls.Add(Me.StatusComboBox)
        Me.OptionsPanel.Controls.Add(Me.NoteLabel1)
        Me.OptionsPanel.Controls.Add(Me.SupplierTextBox)
        Me.OptionsPanel.Controls.Add(Me.SupplierLabel)
        Me.OptionsPanel.Controls.Add(Me.DateLabel)
        Me.OptionsPanel.Controls.Add(Me.OptionsTextBox1)
        Me.OptionsPanel.Controls.Add(Me.ReferenceTextBox)
        Me.OptionsPanel.Controls.Add(Me.ReferenceLabel)
        Me.OptionsPanel.Dock = DockStyle.Fill
        Me.OptionsPanel.Location = New Point(3, 419)
        Me.OptionsPanel.Name = StringTable.Lookup(-1251620556)
        Me.OptionsPanel.Size = New Size(801, 69)
        Me.OptionsPanel.TabIndex = 4
        '
        'CategoryComboBox
        '
        Me.CategoryComboBox.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.CategoryComboBox.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        Me.CategoryComboBox.AutoCompleteSource = AutoCompleteSource.ListItems
        Me.CategoryComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        Me.CategoryComboBox.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.CategoryComboBox.FormattingEnabled = True
        Me.CategoryComboBox.Location = New Point(642, 39)
        Me.CategoryComboBox.Name = StringTable.Lookup(-1251620561)
        Me.CategoryComboBox.Size = New Size(112, 24)
        Me.CategoryComboBox.TabIndex = 5
        '
        'CategoryLabel
        '
        Me.CategoryLabel.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.CategoryLabel.AutoSize = True
        Me.CategoryLabel.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.CategoryLabel.Location = New Point(535, 42)
        Me.CategoryLabel.Name = StringTable.Lookup(-1251575323)
        Me.CategoryLabel.Size = New Size(92, 16)
        Me.CategoryLabel.TabIndex = 130
        Me.CategoryLabel.Text = StringTable.Lookup(-1251620582)
        '
        'NoteLabel2
        '
        Me.NoteLabel2.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.NoteLabel2.AutoSize = True
        Me.NoteLabel2.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.NoteLabel2.Location = New Point(546, 17)
        Me.NoteLabel2.Name = StringTable.Lookup(-1251620617)
        Me.NoteLabel2.Size = New Size(81, 16)
        Me.NoteLabel2.TabIndex = 128
        Me.NoteLabel2.Text = StringTable.Lookup(-1251575584)
        '
        'TypeComboBox
        '
        Me.TypeComboBox.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.TypeComboBox.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        Me.TypeComboBox.AutoCompleteSource = AutoCompleteSource.ListItems
        Me.TypeComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        Me.TypeComboBox.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.TypeComboBox.FormattingEnabled = True
        Me.TypeComboBox.Location = New Point(642, 14)
        Me.TypeComboBox.Name = StringTable.Lookup(-1251620629)
        Me.TypeComboBox.Size = New Size(112, 24)
        Me.TypeComboBox.TabIndex = 4
        '
        'StatusComboBox
        '
        Me.StatusComboBox.Anchor = AnchorStyles.Top
        Me.StatusComboBox.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        Me.StatusComboBox.AutoCompleteSource = AutoCompleteSource.ListItems
        Me.StatusComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        Me.StatusComboBox.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.StatusComboBox.FormattingEnabled = True
        Me.StatusComboBox.Location = New Point(321, 14)
        Me.StatusComboBox.Name = StringTable.Lookup(-1251620665)
        Me.StatusComboBox.Size = New Size(118, 24)
        Me.StatusComboBox.TabIndex = 2
        '
        'NoteLabel1
        '
        Me.NoteLabel1.Anchor = AnchorStyles.Top
        Me.NoteLabel1.AutoSize = True
        Me.NoteLabel1.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.NoteLabel1.Location = New Point(269, 42)
        Me.NoteLabel1.Name = StringTable.Lookup(-1251620682)
        Me.NoteLabel1.Size = New Size(45, 16)
        Me.NoteLabel1.TabIndex = 125
        Me.NoteLabel1.Text = StringTable.Lookup(-1251588918)
        '
        'SupplierTextBox
        '
        Me.SupplierTextBox.Anchor = AnchorStyles.Top
        Me.SupplierTextBox.BackColor = Color.White
        Me.SupplierTextBox.BorderStyle = BorderStyle.None
        Me.SupplierTextBox.Enabled = False
        Me.SupplierTextBox.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.SupplierTextBox.Location = New Point(321, 42)
        Me.SupplierTextBox.Name = StringTable.Lookup(-1251620689)
        Me.SupplierTextBox.ReadOnly = True
        Me.SupplierTextBox.Size = New Size(118, 16)
        Me.SupplierTextBox.TabIndex = 3
        Me.SupplierTextBox.TextAlign = HorizontalAlignment.Right
        '
        'SupplierLabel
        '
        Me.SupplierLabel.Anchor = AnchorStyles.Top
        Me.SupplierLabel.AutoSize = True
        Me.SupplierLabel.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.SupplierLabel.Location = New Point(251, 17)
        Me.SupplierLabel.Name = StringTable.Lookup(-1251620732)
        Me.SupplierLabel.Size = New Size(63, 16)
        Me.SupplierLabel.TabIndex = 122
        Me.SupplierLabel.Text = StringTable.Lookup(-1251575436)
        '
        'DateLabel
        '
        Me.DateLabel.AutoSize = True
        Me.DateLabel.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.DateLabel.Location = New Point(19, 42)
        Me.DateLabel.Name = StringTable.Lookup(-1251620737)
        Me.DateLabel.Size = New Size(32, 16)
        Me.DateLabel.TabIndex = 121
        Me.DateLabel.Text = StringTable.Lookup(-1251499438)
        '
        'OptionsTextBox1
        '
        Me.OptionsTextBox1.BackColor = Color.White
        Me.OptionsTextBox1.BorderStyle = BorderStyle.None
        Me.OptionsTextBox1.Enabled = False
        Me.OptionsTextBox1.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.OptionsTextBox1.Location = New Point(69, 17)
        Me.OptionsTextBox1.Name = StringTable.Lookup(-1251620758)
        Me.OptionsTextBox1.Size = New Size(83, 16)
        Me.OptionsTextBox1.TabIndex = 0
        Me.OptionsTextBox1.TextAlign = HorizontalAlignment.Right
        '
        'ReferenceTextBox
        '
        Me.ReferenceTextBox.BackColor = Color.White
        Me.ReferenceTextBox.BorderStyle = BorderStyle.None
        Me.ReferenceTextBox.Enabled = False
        Me.ReferenceTextBox.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.ReferenceTextBox.Location = New Point(69, 42)
        Me.ReferenceTextBox.Name = StringTable.Lookup(-1251620791)
        Me.ReferenceTextBox.Size = New Size(83, 16)
        Me.ReferenceTextBox.TabIndex = 1
        Me.ReferenceTextBox.TextAlign = HorizontalAlignment.Right
        '
        'ReferenceLabel
        '
        Me.ReferenceLabel.AutoSize = True
        Me.ReferenceLabel.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.ReferenceLabel.Location = New Point(23, 17)
        Me.ReferenceLabel.Name = StringTable.Lookup(-1251620820)
        Me.ReferenceLabel.Size = New Size(28, 16)
        Me.ReferenceLabel.TabIndex = 118
        Me.ReferenceLabel.Text = StringTable.Lookup(-1251580705)
        '
        'ToolPanel
        '
        Me.ToolPanel.AutoSize = True
        Me.ToolPanel.Controls.Add(Me.ToolTextBox4)
        Me.ToolPanel.Controls.Add(Me.ToolTextBox1)
        Me.ToolPanel.Controls.Add(Me.ToolLabel1)
        Me.ToolPanel.Controls.Add(Me.ToolLabel4)
        Me.ToolPanel.Controls.Add(Me.ToolLabel2)
        Me.ToolPanel.Controls.Add(Me.ToolTextBox2)
        Me.ToolPanel.Controls.Add(Me.ToolTextBox3)
        Me.ToolPanel.Controls.Add(Me.ToolLabel3)
        Me.ToolPanel.Dock = DockStyle.Fill
        Me.ToolPanel.Location = New Point(3, 249)
        Me.ToolPanel.Name = StringTable.Lookup(-1251594615)
        Me.ToolPanel.Padding = New Padding(0, 0, 0, 20)
        Me.ToolPanel.Size = New Size(397, 139)
        Me.ToolPanel.TabIndex = 3
        '
        'ToolTextBox4
        '
        Me.ToolTextBox4.BackColor = Color.White
        Me.ToolTextBox4.BorderStyle = BorderStyle.None
        Me.ToolTextBox4.Enabled = False
        Me.ToolTextBox4.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.ToolTextBox4.Location = New Point(169, 100)
        Me.ToolTextBox4.MaxLength = 60
        Me.ToolTextBox4.Name = StringTable.Lookup(-1251620837)
        Me.ToolTextBox4.Size = New Size(210, 16)
        Me.ToolTextBox4.TabIndex = 3
        '
        'ToolTextBox1
        '
        Me.ToolTextBox1.BackColor = Color.White
        Me.ToolTextBox1.BorderStyle = BorderStyle.None
        Me.ToolTextBox1.Enabled = False
        Me.ToolTextBox1.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.ToolTextBox1.Location = New Point(169, 12)
        Me.ToolTextBox1.MaxLength = 60
        Me.ToolTextBox1.Name = StringTable.Lookup(-1251618831)
        Me.ToolTextBox1.Size = New Size(210, 16)
        Me.ToolTextBox1.TabIndex = 0
        '
        'ToolLabel1
        '
        Me.ToolLabel1.AutoSize = True
        Me.ToolLabel1.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.ToolLabel1.Location = New Point(8, 15)
        Me.ToolLabel1.Name = StringTable.Lookup(-1251618839)
        Me.ToolLabel1.Size = New Size(121, 16)
        Me.ToolLabel1.TabIndex = 58
        Me.ToolLabel1.Text = StringTable.Lookup(-1251618879)
        '
        'ToolLabel4
        '
        Me.ToolLabel4.AutoSize = True
        Me.ToolLabel4.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.ToolLabel4.Location = New Point(8, 103)
        Me.ToolLabel4.Name = StringTable.Lookup(-1251618888)
        Me.ToolLabel4.Size = New Size(102, 16)
        Me.ToolLabel4.TabIndex = 64
        Me.ToolLabel4.Text = StringTable.Lookup(-1251618922)
        '
        'ToolLabel2
        '
        Me.ToolLabel2.AutoSize = True
        Me.ToolLabel2.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.ToolLabel2.Location = New Point(8, 45)
        Me.ToolLabel2.Name = StringTable.Lookup(-1251618931)
        Me.ToolLabel2.Size = New Size(106, 16)
        Me.ToolLabel2.TabIndex = 60
        Me.ToolLabel2.Text = StringTable.Lookup(-1251618949)
        '
        'ToolTextBox2
        '
        Me.ToolTextBox2.BackColor = Color.White
        Me.ToolTextBox2.BorderStyle = BorderStyle.None
        Me.ToolTextBox2.Enabled = False
        Me.ToolTextBox2.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.ToolTextBox2.Location = New Point(169, 42)
        Me.ToolTextBox2.MaxLength = 30
        Me.ToolTextBox2.Name = StringTable.Lookup(-1251618989)
        Me.ToolTextBox2.Size = New Size(210, 16)
        Me.ToolTextBox2.TabIndex = 1
        '
        'ToolTextBox3
        '
        Me.ToolTextBox3.BackColor = Color.White
        Me.ToolTextBox3.BorderStyle = BorderStyle.None
        Me.ToolTextBox3.Enabled = False
        Me.ToolTextBox3.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.ToolTextBox3.Location = New Point(169, 71)
        Me.ToolTextBox3.MaxLength = 30
        Me.ToolTextBox3.Name = StringTable.Lookup(-1251618999)
        Me.ToolTextBox3.Size = New Size(210, 16)
        Me.ToolTextBox3.TabIndex = 2
        '
        'ToolLabel3
        '
        Me.ToolLabel3.AutoSize = True
        Me.ToolLabel3.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.ToolLabel3.Location = New Point(8, 74)
        Me.ToolLabel3.Name = StringTable.Lookup(-1251619039)
        Me.ToolLabel3.Size = New Size(109, 16)
        Me.ToolLabel3.TabIndex = 62
        Me.ToolLabel3.Text = StringTable.Lookup(-1251619047)
        '
        'CommentLabel
        '
        Me.CommentLabel.AutoSize = True
        Me.CommentLabel.Font = New Font(StringTable.Lookup(-1251567995), 14.25!)
        Me.CommentLabel.Location = New Point(406, 221)
        Me.CommentLabel.Name = StringTable.Lookup(-1251577945)
        Me.CommentLabel.Size = New Size(122, 24)
        Me.CommentLabel.TabIndex = 68
        Me.CommentLabel.Text = StringTable.Lookup(-1251619082)
        '
        'SecondaryPanel
        '
        Me.SecondaryPanel.Controls.Add(Me.ApprovalTextBox)
        Me.SecondaryPanel.Controls.Add(Me.ApprovalLabel)
        Me.SecondaryPanel.Controls.Add(Me.DueDateTextBox)
        Me.SecondaryPanel.Controls.Add(Me.DueDateLabel)
        Me.SecondaryPanel.Controls.Add(Me.TotalTextBox)
        Me.SecondaryPanel.Controls.Add(Me.TotalLabel)
        Me.SecondaryPanel.Dock = DockStyle.Fill
        Me.SecondaryPanel.Location = New Point(406, 249)
        Me.SecondaryPanel.Name = StringTable.Lookup(-1251567931)
        Me.SecondaryPanel.Size = New Size(398, 139)
        Me.SecondaryPanel.TabIndex = 73
        '
        'ApprovalTextBox
        '
        Me.ApprovalTextBox.BackColor = Color.White
        Me.ApprovalTextBox.BorderStyle = BorderStyle.None
        Me.ApprovalTextBox.Enabled = False
        Me.ApprovalTextBox.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.ApprovalTextBox.Location = New Point(154, 71)
        Me.ApprovalTextBox.MaxLength = 30
        Me.ApprovalTextBox.Name = StringTable.Lookup(-1251619102)
        Me.ApprovalTextBox.Size = New Size(210, 16)
        Me.ApprovalTextBox.TabIndex = 61
        '
        'ApprovalLabel
        '
        Me.ApprovalLabel.AutoSize = True
        Me.ApprovalLabel.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.ApprovalLabel.Location = New Point(26, 74)
        Me.ApprovalLabel.Name = StringTable.Lookup(-1251619105)
        Me.ApprovalLabel.Size = New Size(71, 16)
        Me.ApprovalLabel.TabIndex = 62
        Me.ApprovalLabel.Text = StringTable.Lookup(-1251619128)
        '
        'DueDateTextBox
        '
        Me.DueDateTextBox.BackColor = Color.White
        Me.DueDateTextBox.BorderStyle = BorderStyle.None
        Me.DueDateTextBox.Enabled = False
        Me.DueDateTextBox.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.DueDateTextBox.Location = New Point(154, 42)
        Me.DueDateTextBox.MaxLength = 30
        Me.DueDateTextBox.Name = StringTable.Lookup(-1251619141)
        Me.DueDateTextBox.Size = New Size(210, 16)
        Me.DueDateTextBox.TabIndex = 59
        '
        'DueDateLabel
        '
        Me.DueDateLabel.AutoSize = True
        Me.DueDateLabel.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.DueDateLabel.Location = New Point(26, 45)
        Me.DueDateLabel.Name = StringTable.Lookup(-1251619180)
        Me.DueDateLabel.Size = New Size(71, 16)
        Me.DueDateLabel.TabIndex = 60
        Me.DueDateLabel.Text = StringTable.Lookup(-1251619199)
        '
        'TotalTextBox
        '
        Me.TotalTextBox.BackColor = Color.White
        Me.TotalTextBox.BorderStyle = BorderStyle.None
        Me.TotalTextBox.Enabled = False
        Me.TotalTextBox.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.TotalTextBox.Location = New Point(154, 12)
        Me.TotalTextBox.MaxLength = 30
        Me.TotalTextBox.Name = StringTable.Lookup(-1251619216)
        Me.TotalTextBox.Size = New Size(210, 16)
        Me.TotalTextBox.TabIndex = 0
        '
        'TotalLabel
        '
        Me.TotalLabel.AutoSize = True
        Me.TotalLabel.Font = New Font(StringTable.Lookup(-1251574282), 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.TotalLabel.Location = New Point(26, 15)
        Me.TotalLabel.Name = StringTable.Lookup(-1251619219)
        Me.TotalLabel.Size = New Size(71, 16)
        Me.TotalLabel.TabIndex = 58
        Me.TotalLabel.Text = StringTable.Lookup(-1251619234)
        '
        'ButtonPanel
        '
        Me.ButtonPanel.BackColor = Color.LightGray
        Me.ButtonPanel.Controls.Add(Me.BottomButton2)
        Me.ButtonPanel.Controls.Add(Me.BottomButton3)
        Me.ButtonPanel.Controls.Add(Me.BottomButton4)
        Me.ButtonPanel.Controls.Add(Me.BottomButton5)
        Me.ButtonPanel.Controls.Add(Me.BottomButton1)
        Me.ButtonPanel.Controls.Add(Me.CloseFormButton)
        Me.ButtonPanel.Dock = DockStyle.Bottom
        Me.ButtonPanel.Location = New Point(0, 546)
        Me.ButtonPanel.Margin = New Padding(3, 0, 3, 3)
        Me.ButtonPanel.Name = StringTable.Lookup(-1251573989)
        Me.ButtonPanel.Size = New Size(819, 60)
        Me.ButtonPanel.TabIndex = 59
        '
        'BottomButton2
        '
        Me.BottomButton2.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Me.BottomButton2.BackColor = SystemColors.Control
        Me.BottomButton2.Cursor = Cursors.Hand
        Me.BottomButton2.FlatAppearance.BorderColor = Color.White
        Me.BottomButton2.FlatAppearance.MouseDownBackColor = Color.MediumTurquoise
        Me.BottomButton2.FlatAppearance.MouseOverBackColor = Color.MediumTurquoise
        Me.BottomButton2.Font = New Font(StringTable.Lookup(-1251567995), 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.BottomButton2.Location = New Point(72, 5)
        Me.BottomButton2.Name = StringTable.Lookup(-1251592804)
        Me.BottomButton2.Size = New Size(130, 27)
        Me.BottomButton2.TabIndex = 54
        Me.BottomButton2.Text = StringTable.Lookup(-1251619255)
        Me.BottomButton2.UseVisualStyleBackColor = False
        '
        'BottomButton3
        '
        Me.BottomButton3.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Me.BottomButton3.BackColor = SystemColors.Control
        Me.BottomButton3.Cursor = Cursors.Hand
        Me.BottomButton3.FlatAppearance.BorderColor = Color.White
        Me.BottomButton3.FlatAppearance.MouseDownBackColor = Color.MediumTurquoise
        Me.BottomButton3.FlatAppearance.MouseOverBackColor = Color.MediumTurquoise
        Me.BottomButton3.Font = New Font(StringTable.Lookup(-1251567995), 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.BottomButton3.Location = New Point(179, 14)
        Me.BottomButton3.Name = StringTable.Lookup(-1251619268)
        Me.BottomButton3.Size = New Size(130, 27)
        Me.BottomButton3.TabIndex = 53
        Me.BottomButton3.Text = StringTable.Lookup(-1251619308)
        Me.BottomButton3.UseVisualStyleBackColor = False
        '
        'BottomButton4
        '
        Me.BottomButton4.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Me.BottomButton4.BackColor = SystemColors.Control
        Me.BottomButton4.Cursor = Cursors.Hand
        Me.BottomButton4.FlatAppearance.BorderColor = Color.White
        Me.BottomButton4.FlatAppearance.MouseDownBackColor = Color.MediumTurquoise
        Me.BottomButton4.FlatAppearance.MouseOverBackColor = Color.MediumTurquoise
        Me.BottomButton4.Font = New Font(StringTable.Lookup(-1251567995), 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.BottomButton4.Location = New Point(315, 17)
        Me.BottomButton4.Name = StringTable.Lookup(-1251619321)
        Me.BottomButton4.Size = New Size(130, 27)
        Me.BottomButton4.TabIndex = 52
        Me.BottomButton4.Text = StringTable.Lookup(-1251619335)
        Me.BottomButton4.UseVisualStyleBackColor = False
        '
        'BottomButton5
        '
        Me.BottomButton5.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Me.BottomButton5.BackColor = SystemColors.Control
        Me.BottomButton5.Cursor = Cursors.Hand
        Me.BottomButton5.FlatAppearance.BorderColor = Color.White
        Me.BottomButton5.FlatAppearance.MouseDownBackColor = Color.MediumTurquoise
        Me.BottomButton5.FlatAppearance.MouseOverBackColor = Color.MediumTurquoise
        Me.BottomButton5.Font = New Font(StringTable.Lookup(-1251567995), 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.BottomButton5.Location = New Point(486, 18)
        Me.BottomButton5.Name = StringTable.Lookup(-1251619350)
        Me.BottomButton5.Size = New Size(130, 27)
        Me.BottomButton5.TabIndex = 51
        Me.BottomButton5.Text = StringTable.Lookup(-1251619389)
        Me.BottomButton5.UseVisualStyleBackColor = False
        '
        'BottomButton1
        '
        Me.BottomButton1.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Me.BottomButton1.BackColor = SystemColors.Control
        Me.BottomButton1.Cursor = Cursors.Hand
        Me.BottomButton1.FlatAppearance.BorderColor = Color.White
        Me.BottomButton1.FlatAppearance.MouseDownBackColor = Color.MediumTurquoise
        Me.BottomButton1.FlatAppearance.MouseOverBackColor = Color.MediumTurquoise
        Me.BottomButton1.Font = New Font(StringTable.Lookup(-1251567995), 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.BottomButton1.Location = New Point(27, 18)
        Me.BottomButton1.Name = StringTable.Lookup(-1251619395)
        Me.BottomButton1.Size = New Size(130, 27)
        Me.BottomButton1.TabIndex = 50
        Me.BottomButton1.Text = StringTable.Lookup(-1251619422)
        Me.BottomButton1.UseVisualStyleBackColor = False
        '
        'CloseFormButton
        '
        Me.CloseFormButton.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Me.CloseFormButton.BackColor = SystemColors.Control
        Me.CloseFormButton.Cursor = Cursors.Hand
        Me.CloseFormButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CloseFormButton.FlatAppearance.BorderColor = Color.White
        Me.CloseFormButton.FlatAppearance.MouseDownBackColor = Color.MediumTurquoise
        Me.CloseFormButton.FlatAppearance.MouseOverBackColor = Color.MediumTurquoise
        Me.CloseFormButton.Font = New Font(StringTable.Lookup(-1251567995), 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.CloseFormButton.Location = New Point(647, 18)
        Me.CloseFormButton.Name = StringTable.Lookup(-1251580527)
        Me.CloseFormButton.Size = New Size(130, 27)
        Me.CloseFormButton.TabIndex = 49
        Me.CloseFormButton.Text = StringTable.Lookup(-1251580538)
        Me.CloseFormButton.UseVisualStyleBackColor = False
        '
        'RaiseContextMenu
        '
        Me.RaiseContextMenu.Name = StringTable.Lookup(-1251619429)
        Me.RaiseContextMenu.Size = New Size(61, 4)
        '
        'LineComboColumn
        '
        Me.LineComboColumn.FillWeight = 150.0!
        Me.LineComboColumn.HeaderText = StringTable.Lookup(-1251581135)
        Me.LineComboColumn.Name = StringTable.Lookup(-1251619469)
        Me.LineComboColumn.ReadOnly = True
        Me.LineComboColumn.Visible = False
        '
        'LedgerDocumentForm
        '
        Me.AutoScaleDimensions = New SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.BackColor = Color.White
        Me.ClientSize = New Size(819, 606)
        Me.Controls.Add(Me.ButtonPanel)
        Me.Controls.Add(Me.MainTabControl)
        Me.Icon = CType(resources.GetObject(StringTable.Lookup(-1251568381)), Icon)
        Me.MinimumSize = New Size(792, 630)
        Me.Name = StringTable.Lookup(-1251619491)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = StringTable.Lookup(-1251619535)
        CType(Me.LineItemsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainTabControl.ResumeLayout(False)
        Me.DetailsTabPage.ResumeLayout(False)
        Me.DetailsLayoutPanel.ResumeLayout(False)
        Me.DetailsLayoutPanel.PerformLayout()
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderLayoutPanel.ResumeLayout(False)
        Me.HeaderLayoutPanel.PerformLayout()
        Me.FooterLayoutPanel.ResumeLayout(False)
        Me.FooterLayoutPanel.PerformLayout()
        Me.SummaryPanel.ResumeLayout(False)
        Me.SummaryPanel.PerformLayout()
        Me.AdditionalTabPage.ResumeLayout(False)
        Me.AdditionalLayoutPanel.ResumeLayout(False)
        Me.AdditionalLayoutPanel.PerformLayout()
        Me.AdditionalLeftPanel.ResumeLayout(False)
        Me.AdditionalLeftPanel.PerformLayout()
        Me.AdditionalRightPanel.ResumeLayout(False)
        Me.AdditionalRightPanel.PerformLayout()
        Me.OptionsPanel.ResumeLayout(False)
        Me.OptionsPanel.PerformLayout()
        Me.ToolPanel.ResumeLayout(False)
        Me.ToolPanel.PerformLayout()
        Me.SecondaryPanel.ResumeLayout(False)
        Me.SecondaryPanel.PerformLayout()
        Me.ButtonPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
