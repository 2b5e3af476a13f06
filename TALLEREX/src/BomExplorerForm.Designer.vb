Partial Friend NotInheritable Class BomExplorerForm
    Inherits AdvantageControls.FrmAdvantageBaseForm

#Region "Windows Form Designer generated code"
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container
        Dim dataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BomExplorerForm))
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.MainTabControl = New System.Windows.Forms.TabControl
        Me.OverviewTab = New System.Windows.Forms.TabPage
        Me.CheckButton = New System.Windows.Forms.Button
        Me.FooterPanel = New System.Windows.Forms.Panel
        Me.FooterLabel = New System.Windows.Forms.Label
        Me.PrintButton = New System.Windows.Forms.Button
        Me.LogoPicture = New System.Windows.Forms.PictureBox
        Me.ItemsGrid = New System.Windows.Forms.DataGridView
        Me.RefreshButton = New System.Windows.Forms.Button
        Me.HintLabel = New System.Windows.Forms.Label
        Me.FilterBox = New AdvantageControls.WaterMarkTextBox
        Me.HeaderPanel = New System.Windows.Forms.Panel
        Me.EmptyLabel = New System.Windows.Forms.Label
        Me.EmptyCaption = New System.Windows.Forms.Label
        Me.BrowseButton = New System.Windows.Forms.Button
        Me.CreatedLabel = New System.Windows.Forms.Label
        Me.TypeValueLabel = New System.Windows.Forms.Label
        Me.VersionLabel = New System.Windows.Forms.Label
        Me.LocationLabel = New System.Windows.Forms.Label
        Me.CommentLabel = New System.Windows.Forms.Label
        Me.TitleLabel = New System.Windows.Forms.Label
        Me.SubtitleLabel = New System.Windows.Forms.Label
        Me.PathLabel = New System.Windows.Forms.Label
        Me.StockCaption = New System.Windows.Forms.Label
        Me.SizeLabel = New System.Windows.Forms.Label
        Me.DateLabel = New System.Windows.Forms.Label
        Me.LocationCaption = New System.Windows.Forms.Label
        Me.StatusLabel = New System.Windows.Forms.Label
        Me.TypeLabel = New System.Windows.Forms.Label
        Me.NameLabel = New System.Windows.Forms.Label
        Me.ModifiedLabel = New System.Windows.Forms.Label
        Me.CancelButton = New System.Windows.Forms.Button
        Me.SaveButton = New System.Windows.Forms.Button
        Me.CancelButton2 = New System.Windows.Forms.Button
        Me.QuantityBox = New AdvantageControls.NumericTextbox
        Me.DetailsTab = New System.Windows.Forms.TabPage
        Me.DeleteButton = New System.Windows.Forms.Button
        Me.DetailsGrid = New System.Windows.Forms.DataGridView
        Me.NameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ValueColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.WarningLabel = New System.Windows.Forms.Label
        Me.SearchBox = New AdvantageControls.WaterMarkTextBox
        Me.EditButton = New System.Windows.Forms.Button
        Me.LogTab = New System.Windows.Forms.TabPage
        Me.OptionsGroup = New System.Windows.Forms.GroupBox
        Me.ApplyButton = New System.Windows.Forms.Button
        Me.CountCaption = New System.Windows.Forms.Label
        Me.SortAscRadio = New System.Windows.Forms.RadioButton
        Me.SortDescRadio = New System.Windows.Forms.RadioButton
        Me.NameBox = New System.Windows.Forms.TextBox
        Me.PathBox = New System.Windows.Forms.TextBox
        Me.PathCaption = New System.Windows.Forms.Label
        Me.CloseButton = New System.Windows.Forms.Button
        Me.NameCaption = New System.Windows.Forms.Label
        Me.LogLabel = New System.Windows.Forms.Label
        Me.FiltersTab = New System.Windows.Forms.TabPage
        Me.LayoutPanel = New AdvantageControls.AdvantageTableLayoutPanel
        Me.RowsCaption = New System.Windows.Forms.Label
        Me.RowsGrid = New System.Windows.Forms.DataGridView
        Me.CodeColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DescriptionColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PriceColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SalesColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.StockColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.AllocatedColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.OnOrderColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.LevelColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.FilterPanel = New System.Windows.Forms.Panel
        Me.DetailsGroup = New System.Windows.Forms.GroupBox
        Me.BrowseFolderButton = New System.Windows.Forms.Button
        Me.DeleteButton2 = New System.Windows.Forms.Button
        Me.SearchInput = New System.Windows.Forms.TextBox
        Me.SortCombo = New System.Windows.Forms.ComboBox
        Me.PreviewPanel = New System.Windows.Forms.Panel
        Me.ActionPanel = New System.Windows.Forms.Panel
        Me.ResetButton = New System.Windows.Forms.Button
        Me.HelpTips = New System.Windows.Forms.ToolTip(Me._components)
        Me.StatusBar = New System.Windows.Forms.StatusStrip
        Me.ProgressBar = New System.Windows.Forms.ToolStripProgressBar
        Me.StatusText = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripHost = New System.Windows.Forms.ToolStripContainer
        Me.TitleBar = New AdvantageControls.AdvantageHeaderPanel
        Me.TotalLabel = New System.Windows.Forms.Label
        Me.BomQtyColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.BomCodeColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.BomDescriptionColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.BomStockColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.BomAllocColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.MainTabControl.SuspendLayout()
        Me.OverviewTab.SuspendLayout()
        Me.FooterPanel.SuspendLayout()
        CType(Me.LogoPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItemsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.HeaderPanel.SuspendLayout()
        Me.DetailsTab.SuspendLayout()
        CType(Me.DetailsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LogTab.SuspendLayout()
        Me.OptionsGroup.SuspendLayout()
        Me.FiltersTab.SuspendLayout()
        Me.LayoutPanel.SuspendLayout()
        CType(Me.RowsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FilterPanel.SuspendLayout()
        Me.DetailsGroup.SuspendLayout()
        Me.ActionPanel.SuspendLayout()
        Me.StatusBar.SuspendLayout()
        Me.ToolStripHost.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripHost.ContentPanel.SuspendLayout()
        Me.ToolStripHost.SuspendLayout()
        Me.TitleBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainTabControl
        '
        Me.MainTabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MainTabControl.Controls.Add(Me.OverviewTab)
        Me.MainTabControl.Controls.Add(Me.DetailsTab)
        Me.MainTabControl.Controls.Add(Me.LogTab)
        Me.MainTabControl.Controls.Add(Me.FiltersTab)
        Me.MainTabControl.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainTabControl.ItemSize = New System.Drawing.Size(250, 35)
        Me.MainTabControl.Location = New System.Drawing.Point(0, 79)
        Me.MainTabControl.Margin = New System.Windows.Forms.Padding(5)
        Me.MainTabControl.Name = StringTable.Lookup(-1251586344)
        Me.MainTabControl.Padding = New System.Drawing.Point(155, 5)
        Me.MainTabControl.SelectedIndex = 0
        Me.MainTabControl.Size = New System.Drawing.Size(1379, 633)
        Me.MainTabControl.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.MainTabControl.TabIndex = 1
        '
        'OverviewTab
        '
        Me.OverviewTab.AutoScroll = True
        Me.OverviewTab.BackColor = System.Drawing.Color.White
        Me.OverviewTab.Controls.Add(Me.CheckButton)
        Me.OverviewTab.Controls.Add(Me.FooterPanel)
        Me.OverviewTab.Controls.Add(Me.PrintButton)
        Me.OverviewTab.Controls.Add(Me.LogoPicture)
        Me.OverviewTab.Controls.Add(Me.ItemsGrid)
        Me.OverviewTab.Controls.Add(Me.RefreshButton)
        Me.OverviewTab.Controls.Add(Me.HintLabel)
        Me.OverviewTab.Controls.Add(Me.FilterBox)
        Me.OverviewTab.Controls.Add(Me.HeaderPanel)
        Me.OverviewTab.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OverviewTab.Location = New System.Drawing.Point(4, 39)
        Me.OverviewTab.Name = StringTable.Lookup(-1251586380)
        Me.OverviewTab.Padding = New System.Windows.Forms.Padding(3)
        Me.OverviewTab.Size = New System.Drawing.Size(1371, 590)
        Me.OverviewTab.TabIndex = 0
        Me.OverviewTab.Text = StringTable.Lookup(-1251586393)
        '
        'CheckButton
        '
        Me.CheckButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckButton.BackColor = System.Drawing.SystemColors.Control
        Me.CheckButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckButton.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.CheckButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.SeaGreen
        Me.CheckButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.CheckButton.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckButton.Location = New System.Drawing.Point(1078, 67)
        Me.CheckButton.Name = StringTable.Lookup(-1251586413)
        Me.CheckButton.Size = New System.Drawing.Size(158, 37)
        Me.CheckButton.TabIndex = 25
        Me.CheckButton.Text = StringTable.Lookup(-1251586443)
        Me.HelpTips.SetToolTip(Me.CheckButton, StringTable.Lookup(-1251586456))
        Me.CheckButton.UseVisualStyleBackColor = False
        '
        'FooterPanel
        '
        Me.FooterPanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FooterPanel.Controls.Add(Me.FooterLabel)
        Me.FooterPanel.Location = New System.Drawing.Point(868, 119)
        Me.FooterPanel.Name = StringTable.Lookup(-1251586557)
        Me.FooterPanel.Size = New System.Drawing.Size(379, 483)
        Me.FooterPanel.TabIndex = 24
        '
        'FooterLabel
        '
        Me.FooterLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FooterLabel.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FooterLabel.Location = New System.Drawing.Point(1, 0)
        Me.FooterLabel.Name = StringTable.Lookup(-1251586576)
        Me.FooterLabel.Size = New System.Drawing.Size(375, 405)
        Me.FooterLabel.TabIndex = 0
        Me.FooterLabel.Text = StringTable.Lookup(-1251586591)
        Me.FooterLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PrintButton
        '
        Me.PrintButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrintButton.BackColor = System.Drawing.Color.Transparent
        Me.PrintButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PrintButton.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.PrintButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.SeaGreen
        Me.PrintButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.PrintButton.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrintButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PrintButton.Location = New System.Drawing.Point(746, 27)
        Me.PrintButton.Name = StringTable.Lookup(-1251586721)
        Me.PrintButton.Size = New System.Drawing.Size(105, 26)
        Me.PrintButton.TabIndex = 9
        Me.PrintButton.Text = StringTable.Lookup(-1251586737)
        Me.HelpTips.SetToolTip(Me.PrintButton, StringTable.Lookup(-1251586755))
        Me.PrintButton.UseVisualStyleBackColor = True
        '
        'LogoPicture
        '
        Me.LogoPicture.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LogoPicture.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LogoPicture.Image = Resources2.GetImage08()
        Me.LogoPicture.InitialImage = Nothing
        Me.LogoPicture.Location = New System.Drawing.Point(1242, 27)
        Me.LogoPicture.Name = StringTable.Lookup(-1251586790)
        Me.LogoPicture.Size = New System.Drawing.Size(34, 30)
        Me.LogoPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.LogoPicture.TabIndex = 4
        Me.LogoPicture.TabStop = False
        Me.HelpTips.SetToolTip(Me.LogoPicture, StringTable.Lookup(-1251586827))
        '
        'ItemsGrid
        '
        Me.ItemsGrid.AllowUserToAddRows = False
        Me.ItemsGrid.AllowUserToDeleteRows = False
        Me.ItemsGrid.AllowUserToResizeRows = False
        Me.ItemsGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ItemsGrid.BackgroundColor = System.Drawing.Color.White
        Me.ItemsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ItemsGrid.ColumnHeadersVisible = False
        Me.ItemsGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.BomQtyColumn, Me.BomCodeColumn, Me.BomDescriptionColumn, Me.BomStockColumn, Me.BomAllocColumn})
        dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        dataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        dataGridViewCellStyle3.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        dataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        dataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.White
        dataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.Highlight
        dataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ItemsGrid.DefaultCellStyle = dataGridViewCellStyle3
        Me.ItemsGrid.GridColor = System.Drawing.Color.White
        Me.ItemsGrid.Location = New System.Drawing.Point(25, 73)
        Me.ItemsGrid.MultiSelect = False
        Me.ItemsGrid.Name = StringTable.Lookup(-1251586895)
        Me.ItemsGrid.ReadOnly = True
        Me.ItemsGrid.RowHeadersVisible = False
        Me.ItemsGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ItemsGrid.ShowEditingIcon = False
        Me.ItemsGrid.Size = New System.Drawing.Size(826, 534)
        Me.ItemsGrid.TabIndex = 6
        '
        'RefreshButton
        '
        Me.RefreshButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RefreshButton.BackColor = System.Drawing.SystemColors.Control
        Me.RefreshButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RefreshButton.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.RefreshButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.SeaGreen
        Me.RefreshButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.RefreshButton.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RefreshButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RefreshButton.Location = New System.Drawing.Point(1078, 24)
        Me.RefreshButton.Name = StringTable.Lookup(-1251586900)
        Me.RefreshButton.Size = New System.Drawing.Size(158, 37)
        Me.RefreshButton.TabIndex = 5
        Me.RefreshButton.Text = StringTable.Lookup(-1251586917)
        Me.HelpTips.SetToolTip(Me.RefreshButton, StringTable.Lookup(-1251586945))
        Me.RefreshButton.UseVisualStyleBackColor = False
        '
        'HintLabel
        '
        Me.HintLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HintLabel.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HintLabel.ForeColor = System.Drawing.Color.Red
        Me.HintLabel.Location = New System.Drawing.Point(864, 17)
        Me.HintLabel.Name = StringTable.Lookup(-1251586999)
        Me.HintLabel.Size = New System.Drawing.Size(218, 67)
        Me.HintLabel.TabIndex = 3
        Me.HintLabel.Text = StringTable.Lookup(-1251587009)
        Me.HintLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FilterBox
        '
        Me.FilterBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FilterBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FilterBox.Location = New System.Drawing.Point(25, 27)
        Me.FilterBox.Name = StringTable.Lookup(-1251589122)
        Me.FilterBox.Size = New System.Drawing.Size(710, 26)
        Me.FilterBox.TabIndex = 2
        Me.FilterBox.TabStop = False
        Me.FilterBox.Tag = ""
        Me.FilterBox.WaterMarkText = StringTable.Lookup(-1251589138)
        '
        'HeaderPanel
        '
        Me.HeaderPanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HeaderPanel.BackColor = System.Drawing.Color.White
        Me.HeaderPanel.Controls.Add(Me.EmptyLabel)
        Me.HeaderPanel.Controls.Add(Me.EmptyCaption)
        Me.HeaderPanel.Controls.Add(Me.BrowseButton)
        Me.HeaderPanel.Controls.Add(Me.CreatedLabel)
        Me.HeaderPanel.Controls.Add(Me.TypeValueLabel)
        Me.HeaderPanel.Controls.Add(Me.VersionLabel)
        Me.HeaderPanel.Controls.Add(Me.LocationLabel)
        Me.HeaderPanel.Controls.Add(Me.CommentLabel)
        Me.HeaderPanel.Controls.Add(Me.TitleLabel)
        Me.HeaderPanel.Controls.Add(Me.SubtitleLabel)
        Me.HeaderPanel.Controls.Add(Me.PathLabel)
        Me.HeaderPanel.Controls.Add(Me.StockCaption)
        Me.HeaderPanel.Controls.Add(Me.SizeLabel)
        Me.HeaderPanel.Controls.Add(Me.DateLabel)
        Me.HeaderPanel.Controls.Add(Me.LocationCaption)
        Me.HeaderPanel.Controls.Add(Me.StatusLabel)
        Me.HeaderPanel.Controls.Add(Me.TypeLabel)
        Me.HeaderPanel.Controls.Add(Me.NameLabel)
        Me.HeaderPanel.Controls.Add(Me.ModifiedLabel)
        Me.HeaderPanel.Controls.Add(Me.CancelButton)
        Me.HeaderPanel.Controls.Add(Me.SaveButton)
        Me.HeaderPanel.Controls.Add(Me.CancelButton2)
        Me.HeaderPanel.Controls.Add(Me.QuantityBox)
        Me.HeaderPanel.Location = New System.Drawing.Point(868, 119)
        Me.HeaderPanel.Name = StringTable.Lookup(-1251589181)
        Me.HeaderPanel.Size = New System.Drawing.Size(379, 483)
        Me.HeaderPanel.TabIndex = 1
        '
        'EmptyLabel
        '
        Me.EmptyLabel.AutoSize = True
        Me.EmptyLabel.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EmptyLabel.Location = New System.Drawing.Point(163, 217)
        Me.EmptyLabel.Name = StringTable.Lookup(-1251589185)
        Me.EmptyLabel.Size = New System.Drawing.Size(55, 16)
        Me.EmptyLabel.TabIndex = 26
        Me.EmptyLabel.Text = StringTable.Lookup(-1251575371)
        '
        'EmptyCaption
        '
        Me.EmptyCaption.AutoSize = True
        Me.EmptyCaption.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EmptyCaption.Location = New System.Drawing.Point(14, 217)
        Me.EmptyCaption.Name = StringTable.Lookup(-1251577945)
        Me.EmptyCaption.Size = New System.Drawing.Size(64, 16)
        Me.EmptyCaption.TabIndex = 27
        Me.EmptyCaption.Text = StringTable.Lookup(-1251578573)
        '
        'BrowseButton
        '
        Me.BrowseButton.BackColor = System.Drawing.SystemColors.Control
        Me.BrowseButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BrowseButton.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BrowseButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BrowseButton.Location = New System.Drawing.Point(241, 100)
        Me.BrowseButton.Name = StringTable.Lookup(-1251589226)
        Me.BrowseButton.Size = New System.Drawing.Size(124, 40)
        Me.BrowseButton.TabIndex = 23
        Me.BrowseButton.Text = StringTable.Lookup(-1251589246)
        Me.BrowseButton.UseVisualStyleBackColor = False
        '
        'CreatedLabel
        '
        Me.CreatedLabel.AutoSize = True
        Me.CreatedLabel.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CreatedLabel.Location = New System.Drawing.Point(263, 282)
        Me.CreatedLabel.Name = StringTable.Lookup(-1251589254)
        Me.CreatedLabel.Size = New System.Drawing.Size(55, 16)
        Me.CreatedLabel.TabIndex = 20
        Me.CreatedLabel.Text = StringTable.Lookup(-1251575226)
        '
        'TypeValueLabel
        '
        Me.TypeValueLabel.AutoSize = True
        Me.TypeValueLabel.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TypeValueLabel.Location = New System.Drawing.Point(163, 238)
        Me.TypeValueLabel.Name = StringTable.Lookup(-1251589295)
        Me.TypeValueLabel.Size = New System.Drawing.Size(55, 16)
        Me.TypeValueLabel.TabIndex = 19
        Me.TypeValueLabel.Text = StringTable.Lookup(-1251575323)
        '
        'VersionLabel
        '
        Me.VersionLabel.AutoSize = True
        Me.VersionLabel.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VersionLabel.Location = New System.Drawing.Point(163, 195)
        Me.VersionLabel.Name = StringTable.Lookup(-1251589309)
        Me.VersionLabel.Size = New System.Drawing.Size(55, 16)
        Me.VersionLabel.TabIndex = 18
        Me.VersionLabel.Text = StringTable.Lookup(-1251575371)
        '
        'LocationLabel
        '
        Me.LocationLabel.AutoSize = True
        Me.LocationLabel.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LocationLabel.Location = New System.Drawing.Point(163, 148)
        Me.LocationLabel.Name = StringTable.Lookup(-1251589315)
        Me.LocationLabel.Size = New System.Drawing.Size(55, 16)
        Me.LocationLabel.TabIndex = 17
        Me.LocationLabel.Text = StringTable.Lookup(-1251575050)
        '
        'CommentLabel
        '
        Me.CommentLabel.AutoSize = True
        Me.CommentLabel.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CommentLabel.Location = New System.Drawing.Point(163, 124)
        Me.CommentLabel.Name = StringTable.Lookup(-1251589329)
        Me.CommentLabel.Size = New System.Drawing.Size(48, 16)
        Me.CommentLabel.TabIndex = 16
        Me.CommentLabel.Text = StringTable.Lookup(-1251579574)
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.Location = New System.Drawing.Point(163, 100)
        Me.TitleLabel.Name = StringTable.Lookup(-1251589361)
        Me.TitleLabel.Size = New System.Drawing.Size(48, 16)
        Me.TitleLabel.TabIndex = 15
        Me.TitleLabel.Text = StringTable.Lookup(-1251579729)
        '
        'SubtitleLabel
        '
        Me.SubtitleLabel.AutoSize = True
        Me.SubtitleLabel.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SubtitleLabel.Location = New System.Drawing.Point(163, 52)
        Me.SubtitleLabel.Name = StringTable.Lookup(-1251589378)
        Me.SubtitleLabel.Size = New System.Drawing.Size(48, 16)
        Me.SubtitleLabel.TabIndex = 14
        Me.SubtitleLabel.Text = StringTable.Lookup(-1251579903)
        '
        'PathLabel
        '
        Me.PathLabel.AutoSize = True
        Me.PathLabel.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PathLabel.Location = New System.Drawing.Point(163, 28)
        Me.PathLabel.Name = StringTable.Lookup(-1251589418)
        Me.PathLabel.Size = New System.Drawing.Size(48, 16)
        Me.PathLabel.TabIndex = 13
        Me.PathLabel.Text = StringTable.Lookup(-1251577945)
        '
        'StockCaption
        '
        Me.StockCaption.AutoSize = True
        Me.StockCaption.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StockCaption.Location = New System.Drawing.Point(14, 52)
        Me.StockCaption.Name = StringTable.Lookup(-1251575418)
        Me.StockCaption.Size = New System.Drawing.Size(75, 16)
        Me.StockCaption.TabIndex = 12
        Me.StockCaption.Text = StringTable.Lookup(-1251479977)
        '
        'SizeLabel
        '
        Me.SizeLabel.AutoSize = True
        Me.SizeLabel.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SizeLabel.Location = New System.Drawing.Point(14, 100)
        Me.SizeLabel.Name = StringTable.Lookup(-1251578116)
        Me.SizeLabel.Size = New System.Drawing.Size(68, 16)
        Me.SizeLabel.TabIndex = 11
        Me.SizeLabel.Text = StringTable.Lookup(-1251589439)
        '
        'DateLabel
        '
        Me.DateLabel.AutoSize = True
        Me.DateLabel.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateLabel.Location = New System.Drawing.Point(14, 124)
        Me.DateLabel.Name = StringTable.Lookup(-1251589456)
        Me.DateLabel.Size = New System.Drawing.Size(101, 16)
        Me.DateLabel.TabIndex = 10
        Me.DateLabel.Text = StringTable.Lookup(-1251589483)
        '
        'LocationCaption
        '
        Me.LocationCaption.AutoSize = True
        Me.LocationCaption.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LocationCaption.Location = New System.Drawing.Point(14, 148)
        Me.LocationCaption.Name = StringTable.Lookup(-1251579066)
        Me.LocationCaption.Size = New System.Drawing.Size(76, 16)
        Me.LocationCaption.TabIndex = 9
        Me.LocationCaption.Text = StringTable.Lookup(-1251589501)
        '
        'StatusLabel
        '
        Me.StatusLabel.AutoSize = True
        Me.StatusLabel.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusLabel.Location = New System.Drawing.Point(14, 195)
        Me.StatusLabel.Name = StringTable.Lookup(-1251579184)
        Me.StatusLabel.Size = New System.Drawing.Size(54, 16)
        Me.StatusLabel.TabIndex = 8
        Me.StatusLabel.Text = StringTable.Lookup(-1251589507)
        '
        'TypeLabel
        '
        Me.TypeLabel.AutoSize = True
        Me.TypeLabel.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TypeLabel.Location = New System.Drawing.Point(14, 238)
        Me.TypeLabel.Name = StringTable.Lookup(-1251579265)
        Me.TypeLabel.Size = New System.Drawing.Size(61, 16)
        Me.TypeLabel.TabIndex = 7
        Me.TypeLabel.Text = StringTable.Lookup(-1251589534)
        '
        'NameLabel
        '
        Me.NameLabel.AutoSize = True
        Me.NameLabel.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NameLabel.Location = New System.Drawing.Point(14, 282)
        Me.NameLabel.Name = StringTable.Lookup(-1251589549)
        Me.NameLabel.Size = New System.Drawing.Size(159, 16)
        Me.NameLabel.TabIndex = 6
        Me.NameLabel.Text = StringTable.Lookup(-1251589565)
        '
        'ModifiedLabel
        '
        Me.ModifiedLabel.AutoSize = True
        Me.ModifiedLabel.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ModifiedLabel.Location = New System.Drawing.Point(14, 28)
        Me.ModifiedLabel.Name = StringTable.Lookup(-1251578402)
        Me.ModifiedLabel.Size = New System.Drawing.Size(89, 16)
        Me.ModifiedLabel.TabIndex = 1
        Me.ModifiedLabel.Text = StringTable.Lookup(-1251589593)
        '
        'CancelButton
        '
        Me.CancelButton.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CancelButton.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButton.Location = New System.Drawing.Point(28, 338)
        Me.CancelButton.Name = StringTable.Lookup(-1251589616)
        Me.CancelButton.Size = New System.Drawing.Size(232, 37)
        Me.CancelButton.TabIndex = 21
        Me.CancelButton.Text = StringTable.Lookup(-1251589622)
        Me.CancelButton.UseVisualStyleBackColor = False
        '
        'SaveButton
        '
        Me.SaveButton.BackColor = System.Drawing.SystemColors.Control
        Me.SaveButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SaveButton.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SaveButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SaveButton.Location = New System.Drawing.Point(28, 386)
        Me.SaveButton.Name = StringTable.Lookup(-1251589674)
        Me.SaveButton.Size = New System.Drawing.Size(321, 35)
        Me.SaveButton.TabIndex = 22
        Me.SaveButton.Text = StringTable.Lookup(-1251589696)
        Me.SaveButton.UseVisualStyleBackColor = False
        '
        'CancelButton2
        '
        Me.CancelButton2.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CancelButton2.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButton2.Location = New System.Drawing.Point(28, 434)
        Me.CancelButton2.Name = StringTable.Lookup(-1251589728)
        Me.CancelButton2.Size = New System.Drawing.Size(321, 35)
        Me.CancelButton2.TabIndex = 28
        Me.CancelButton2.Text = StringTable.Lookup(-1251589747)
        Me.CancelButton2.UseVisualStyleBackColor = False
        '
        'QuantityBox
        '
        Me.QuantityBox.allowPoint = False
        Me.QuantityBox.Location = New System.Drawing.Point(266, 342)
        Me.QuantityBox.MaxLength = 10
        Me.QuantityBox.Name = StringTable.Lookup(-1251589784)
        Me.QuantityBox.Size = New System.Drawing.Size(83, 26)
        Me.QuantityBox.TabIndex = 29
        Me.QuantityBox.Text = StringTable.Lookup(-1251512496)
        Me.QuantityBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DetailsTab
        '
        Me.DetailsTab.BackColor = System.Drawing.Color.White
        Me.DetailsTab.Controls.Add(Me.DeleteButton)
        Me.DetailsTab.Controls.Add(Me.DetailsGrid)
        Me.DetailsTab.Controls.Add(Me.WarningLabel)
        Me.DetailsTab.Controls.Add(Me.SearchBox)
        Me.DetailsTab.Controls.Add(Me.EditButton)
        Me.DetailsTab.Location = New System.Drawing.Point(4, 39)
        Me.DetailsTab.Name = StringTable.Lookup(-1251589810)
        Me.DetailsTab.Padding = New System.Windows.Forms.Padding(3)
        Me.DetailsTab.Size = New System.Drawing.Size(1371, 590)
        Me.DetailsTab.TabIndex = 1
        Me.DetailsTab.Text = StringTable.Lookup(-1251589849)
        '
        'DeleteButton
        '
        Me.DeleteButton.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.DeleteButton.BackColor = System.Drawing.Color.Transparent
        Me.DeleteButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.DeleteButton.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.DeleteButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.SeaGreen
        Me.DeleteButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.DeleteButton.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeleteButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DeleteButton.Location = New System.Drawing.Point(981, 27)
        Me.DeleteButton.Name = StringTable.Lookup(-1251589863)
        Me.DeleteButton.Size = New System.Drawing.Size(105, 26)
        Me.DeleteButton.TabIndex = 105
        Me.DeleteButton.Text = StringTable.Lookup(-1251586737)
        Me.HelpTips.SetToolTip(Me.DeleteButton, StringTable.Lookup(-1251586755))
        Me.DeleteButton.UseVisualStyleBackColor = True
        '
        'DetailsGrid
        '
        Me.DetailsGrid.AllowUserToAddRows = False
        Me.DetailsGrid.AllowUserToDeleteRows = False
        Me.DetailsGrid.AllowUserToResizeRows = False
        Me.DetailsGrid.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.DetailsGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DetailsGrid.BackgroundColor = System.Drawing.Color.White
        Me.DetailsGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DetailsGrid.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleVertical
        Me.DetailsGrid.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DetailsGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DetailsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DetailsGrid.ColumnHeadersVisible = False
        Me.DetailsGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.NameColumn, Me.ValueColumn})
        dataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        dataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        dataGridViewCellStyle4.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        dataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        dataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.White
        dataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.Highlight
        dataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DetailsGrid.DefaultCellStyle = dataGridViewCellStyle4
        Me.DetailsGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DetailsGrid.EnableHeadersVisualStyles = False
        Me.DetailsGrid.GridColor = System.Drawing.Color.White
        Me.DetailsGrid.Location = New System.Drawing.Point(226, 73)
        Me.DetailsGrid.MultiSelect = False
        Me.DetailsGrid.Name = StringTable.Lookup(-1251589904)
        Me.DetailsGrid.ReadOnly = True
        Me.DetailsGrid.RowHeadersVisible = False
        Me.DetailsGrid.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DetailsGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DetailsGrid.ShowCellToolTips = False
        Me.DetailsGrid.Size = New System.Drawing.Size(860, 487)
        Me.DetailsGrid.TabIndex = 5
        '
        'NameColumn
        '
        Me.NameColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.NameColumn.HeaderText = StringTable.Lookup(-1251580612)
        Me.NameColumn.MinimumWidth = 150
        Me.NameColumn.Name = StringTable.Lookup(-1251580612)
        Me.NameColumn.ReadOnly = True
        Me.NameColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.NameColumn.Width = 150
        '
        'ValueColumn
        '
        Me.ValueColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.ValueColumn.HeaderText = StringTable.Lookup(-1251580741)
        Me.ValueColumn.MinimumWidth = 250
        Me.ValueColumn.Name = StringTable.Lookup(-1251580741)
        Me.ValueColumn.ReadOnly = True
        Me.ValueColumn.Width = 600
        '
        'WarningLabel
        '
        Me.WarningLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.WarningLabel.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WarningLabel.ForeColor = System.Drawing.Color.Red
        Me.WarningLabel.Location = New System.Drawing.Point(1103, 27)
        Me.WarningLabel.Name = StringTable.Lookup(-1251589908)
        Me.WarningLabel.Size = New System.Drawing.Size(207, 516)
        Me.WarningLabel.TabIndex = 4
        Me.WarningLabel.Text = StringTable.Lookup(-1251589947)
        Me.WarningLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SearchBox
        '
        Me.SearchBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.SearchBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SearchBox.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SearchBox.Location = New System.Drawing.Point(226, 27)
        Me.SearchBox.Name = StringTable.Lookup(-1251590029)
        Me.SearchBox.Size = New System.Drawing.Size(738, 26)
        Me.SearchBox.TabIndex = 2
        Me.SearchBox.TabStop = False
        Me.SearchBox.Tag = ""
        Me.SearchBox.WaterMarkText = StringTable.Lookup(-1251589138)
        '
        'EditButton
        '
        Me.EditButton.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.EditButton.BackColor = System.Drawing.Color.Transparent
        Me.EditButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EditButton.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.EditButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.EditButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.EditButton.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 10.0!)
        Me.EditButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.EditButton.Location = New System.Drawing.Point(1132, 27)
        Me.EditButton.Name = StringTable.Lookup(-1251590039)
        Me.EditButton.Size = New System.Drawing.Size(145, 26)
        Me.EditButton.TabIndex = 104
        Me.EditButton.Text = StringTable.Lookup(-1251590080)
        Me.EditButton.UseVisualStyleBackColor = True
        Me.EditButton.Visible = False
        '
        'LogTab
        '
        Me.LogTab.Controls.Add(Me.OptionsGroup)
        Me.LogTab.Controls.Add(Me.LogLabel)
        Me.LogTab.Location = New System.Drawing.Point(4, 39)
        Me.LogTab.Name = StringTable.Lookup(-1251590088)
        Me.LogTab.Padding = New System.Windows.Forms.Padding(3)
        Me.LogTab.Size = New System.Drawing.Size(1371, 590)
        Me.LogTab.TabIndex = 2
        Me.LogTab.Text = StringTable.Lookup(-1251590128)
        Me.LogTab.UseVisualStyleBackColor = True
        '
        'OptionsGroup
        '
        Me.OptionsGroup.Controls.Add(Me.ApplyButton)
        Me.OptionsGroup.Controls.Add(Me.CountCaption)
        Me.OptionsGroup.Controls.Add(Me.SortAscRadio)
        Me.OptionsGroup.Controls.Add(Me.SortDescRadio)
        Me.OptionsGroup.Controls.Add(Me.NameBox)
        Me.OptionsGroup.Controls.Add(Me.PathBox)
        Me.OptionsGroup.Controls.Add(Me.PathCaption)
        Me.OptionsGroup.Controls.Add(Me.CloseButton)
        Me.OptionsGroup.Controls.Add(Me.NameCaption)
        Me.OptionsGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.OptionsGroup.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptionsGroup.Location = New System.Drawing.Point(3, 147)
        Me.OptionsGroup.Name = StringTable.Lookup(-1251590134)
        Me.OptionsGroup.Size = New System.Drawing.Size(1365, 166)
        Me.OptionsGroup.TabIndex = 8
        Me.OptionsGroup.TabStop = False
        Me.OptionsGroup.Text = StringTable.Lookup(-1251588121)
        '
        'ApplyButton
        '
        Me.ApplyButton.BackColor = System.Drawing.Color.Transparent
        Me.ApplyButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ApplyButton.FlatAppearance.BorderSize = 0
        Me.ApplyButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ApplyButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ApplyButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ApplyButton.Image = Resources2.GetImage25()
        Me.ApplyButton.Location = New System.Drawing.Point(737, 67)
        Me.ApplyButton.Name = StringTable.Lookup(-1251588134)
        Me.ApplyButton.Size = New System.Drawing.Size(31, 32)
        Me.ApplyButton.TabIndex = 69
        Me.ApplyButton.UseVisualStyleBackColor = False
        '
        'CountCaption
        '
        Me.CountCaption.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CountCaption.Location = New System.Drawing.Point(22, 73)
        Me.CountCaption.Name = StringTable.Lookup(-1251588162)
        Me.CountCaption.Padding = New System.Windows.Forms.Padding(10)
        Me.CountCaption.Size = New System.Drawing.Size(510, 75)
        Me.CountCaption.TabIndex = 14
        Me.CountCaption.Text = resources.GetString(StringTable.Lookup(-1251588198))
        Me.CountCaption.Visible = False
        '
        'SortAscRadio
        '
        Me.SortAscRadio.AutoSize = True
        Me.SortAscRadio.Location = New System.Drawing.Point(289, 33)
        Me.SortAscRadio.Name = StringTable.Lookup(-1251588243)
        Me.SortAscRadio.Size = New System.Drawing.Size(211, 21)
        Me.SortAscRadio.TabIndex = 13
        Me.SortAscRadio.Text = StringTable.Lookup(-1251588262)
        Me.SortAscRadio.UseVisualStyleBackColor = True
        '
        'SortDescRadio
        '
        Me.SortDescRadio.AutoSize = True
        Me.SortDescRadio.Checked = True
        Me.SortDescRadio.Location = New System.Drawing.Point(70, 33)
        Me.SortDescRadio.Name = StringTable.Lookup(-1251588314)
        Me.SortDescRadio.Size = New System.Drawing.Size(205, 21)
        Me.SortDescRadio.TabIndex = 12
        Me.SortDescRadio.TabStop = True
        Me.SortDescRadio.Text = StringTable.Lookup(-1251588323)
        Me.SortDescRadio.UseVisualStyleBackColor = True
        '
        'NameBox
        '
        Me.NameBox.Location = New System.Drawing.Point(241, 109)
        Me.NameBox.MaxLength = 60
        Me.NameBox.Name = StringTable.Lookup(-1251588354)
        Me.NameBox.Size = New System.Drawing.Size(291, 23)
        Me.NameBox.TabIndex = 10
        '
        'PathBox
        '
        Me.PathBox.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.PathBox.Location = New System.Drawing.Point(241, 73)
        Me.PathBox.MaxLength = 30
        Me.PathBox.Name = StringTable.Lookup(-1251588385)
        Me.PathBox.Size = New System.Drawing.Size(291, 23)
        Me.PathBox.TabIndex = 9
        '
        'PathCaption
        '
        Me.PathCaption.AutoSize = True
        Me.PathCaption.Location = New System.Drawing.Point(31, 112)
        Me.PathCaption.Name = StringTable.Lookup(-1251588425)
        Me.PathCaption.Size = New System.Drawing.Size(195, 17)
        Me.PathCaption.TabIndex = 8
        Me.PathCaption.Text = StringTable.Lookup(-1251588460)
        '
        'CloseButton
        '
        Me.CloseButton.BackColor = System.Drawing.SystemColors.Control
        Me.CloseButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CloseButton.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.CloseButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.SeaGreen
        Me.CloseButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.CloseButton.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CloseButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CloseButton.Location = New System.Drawing.Point(549, 55)
        Me.CloseButton.Name = StringTable.Lookup(-1251588490)
        Me.CloseButton.Size = New System.Drawing.Size(182, 59)
        Me.CloseButton.TabIndex = 11
        Me.CloseButton.Text = StringTable.Lookup(-1251588504)
        Me.CloseButton.UseVisualStyleBackColor = False
        '
        'NameCaption
        '
        Me.NameCaption.AutoSize = True
        Me.NameCaption.Location = New System.Drawing.Point(31, 76)
        Me.NameCaption.Name = StringTable.Lookup(-1251588542)
        Me.NameCaption.Size = New System.Drawing.Size(157, 17)
        Me.NameCaption.TabIndex = 7
        Me.NameCaption.Text = StringTable.Lookup(-1251588550)
        '
        'LogLabel
        '
        Me.LogLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.LogLabel.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LogLabel.Location = New System.Drawing.Point(3, 3)
        Me.LogLabel.Name = StringTable.Lookup(-1251588577)
        Me.LogLabel.Padding = New System.Windows.Forms.Padding(10)
        Me.LogLabel.Size = New System.Drawing.Size(1365, 144)
        Me.LogLabel.TabIndex = 0
        Me.LogLabel.Text = resources.GetString(StringTable.Lookup(-1251588624))
        '
        'FiltersTab
        '
        Me.FiltersTab.Controls.Add(Me.LayoutPanel)
        Me.FiltersTab.Location = New System.Drawing.Point(4, 39)
        Me.FiltersTab.Name = StringTable.Lookup(-1251588656)
        Me.FiltersTab.Padding = New System.Windows.Forms.Padding(3)
        Me.FiltersTab.Size = New System.Drawing.Size(1371, 590)
        Me.FiltersTab.TabIndex = 3
        Me.FiltersTab.Text = StringTable.Lookup(-1251588686)
        Me.FiltersTab.UseVisualStyleBackColor = True
        '
        'LayoutPanel
        '
        Me.LayoutPanel.ColumnCount = 2
        Me.LayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.LayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.LayoutPanel.Controls.Add(Me.RowsCaption, 0, 0)
        Me.LayoutPanel.Controls.Add(Me.RowsGrid, 0, 1)
        Me.LayoutPanel.Controls.Add(Me.FilterPanel, 1, 0)
        Me.LayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutPanel.Location = New System.Drawing.Point(3, 3)
        Me.LayoutPanel.Name = StringTable.Lookup(-1251588708)
        Me.LayoutPanel.RowCount = 2
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutPanel.Size = New System.Drawing.Size(1365, 584)
        Me.LayoutPanel.TabIndex = 0
        '
        'RowsCaption
        '
        Me.RowsCaption.AutoSize = True
        Me.RowsCaption.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 14.25!)
        Me.RowsCaption.Location = New System.Drawing.Point(3, 0)
        Me.RowsCaption.Name = StringTable.Lookup(-1251578317)
        Me.RowsCaption.Padding = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.RowsCaption.Size = New System.Drawing.Size(429, 34)
        Me.RowsCaption.TabIndex = 67
        Me.RowsCaption.Text = StringTable.Lookup(-1251588737)
        Me.RowsCaption.Visible = False
        '
        'RowsGrid
        '
        Me.RowsGrid.AllowUserToAddRows = False
        Me.RowsGrid.AllowUserToDeleteRows = False
        Me.RowsGrid.AllowUserToResizeColumns = False
        Me.RowsGrid.AllowUserToResizeRows = False
        Me.RowsGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RowsGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.RowsGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.RowsGrid.BackgroundColor = System.Drawing.Color.White
        Me.RowsGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RowsGrid.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.RowsGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.RowsGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.RowsGrid.ColumnHeadersHeight = 36
        Me.RowsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.RowsGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CodeColumn, Me.DescriptionColumn, Me.PriceColumn, Me.SalesColumn, Me.StockColumn, Me.AllocatedColumn, Me.OnOrderColumn, Me.LevelColumn})
        Me.LayoutPanel.SetColumnSpan(Me.RowsGrid, 2)
        Me.RowsGrid.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RowsGrid.Location = New System.Drawing.Point(3, 63)
        Me.RowsGrid.MultiSelect = False
        Me.RowsGrid.Name = StringTable.Lookup(-1251588812)
        Me.RowsGrid.RowHeadersVisible = False
        Me.RowsGrid.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.RowsGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.RowsGrid.ShowEditingIcon = False
        Me.RowsGrid.Size = New System.Drawing.Size(1359, 49)
        Me.RowsGrid.TabIndex = 20
        Me.RowsGrid.Visible = False
        '
        'CodeColumn
        '
        DataGridViewCellStyle6.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodeColumn.DefaultCellStyle = DataGridViewCellStyle6
        Me.CodeColumn.FillWeight = 20.0!
        Me.CodeColumn.HeaderText = ""
        Me.CodeColumn.Name = StringTable.Lookup(-1251588829)
        '
        'DescriptionColumn
        '
        Me.DescriptionColumn.HeaderText = StringTable.Lookup(-1251588833)
        Me.DescriptionColumn.Name = StringTable.Lookup(-1251588849)
        Me.DescriptionColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'PriceColumn
        '
        Me.PriceColumn.HeaderText = StringTable.Lookup(-1251580603)
        Me.PriceColumn.Name = StringTable.Lookup(-1251588865)
        Me.PriceColumn.ReadOnly = True
        '
        'SalesColumn
        '
        Me.SalesColumn.HeaderText = StringTable.Lookup(-1251480082)
        Me.SalesColumn.Name = StringTable.Lookup(-1251588883)
        Me.SalesColumn.ReadOnly = True
        '
        'StockColumn
        '
        Me.StockColumn.FillWeight = 300.0!
        Me.StockColumn.HeaderText = StringTable.Lookup(-1251479977)
        Me.StockColumn.Name = StringTable.Lookup(-1251588897)
        Me.StockColumn.ReadOnly = True
        '
        'AllocatedColumn
        '
        dataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        dataGridViewCellStyle7.Format = StringTable.Lookup(-1251587867)
        Me.AllocatedColumn.DefaultCellStyle = dataGridViewCellStyle7
        Me.AllocatedColumn.HeaderText = StringTable.Lookup(-1251580705)
        Me.AllocatedColumn.MaxInputLength = 11
        Me.AllocatedColumn.Name = StringTable.Lookup(-1251587368)
        Me.AllocatedColumn.ReadOnly = True
        '
        'OnOrderColumn
        '
        dataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        dataGridViewCellStyle8.Format = StringTable.Lookup(-1251587867)
        Me.OnOrderColumn.DefaultCellStyle = dataGridViewCellStyle8
        Me.OnOrderColumn.HeaderText = StringTable.Lookup(-1251499438)
        Me.OnOrderColumn.Name = StringTable.Lookup(-1251587394)
        Me.OnOrderColumn.ReadOnly = True
        '
        'LevelColumn
        '
        dataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        dataGridViewCellStyle9.Format = StringTable.Lookup(-1251587867)
        Me.LevelColumn.DefaultCellStyle = dataGridViewCellStyle9
        Me.LevelColumn.HeaderText = StringTable.Lookup(-1251588918)
        Me.LevelColumn.Name = StringTable.Lookup(-1251588930)
        Me.LevelColumn.ReadOnly = True
        '
        'FilterPanel
        '
        Me.FilterPanel.Controls.Add(Me.DetailsGroup)
        Me.FilterPanel.Controls.Add(Me.PreviewPanel)
        Me.FilterPanel.Controls.Add(Me.ActionPanel)
        Me.FilterPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FilterPanel.Location = New System.Drawing.Point(685, 3)
        Me.FilterPanel.Name = StringTable.Lookup(-1251567931)
        Me.FilterPanel.Size = New System.Drawing.Size(677, 54)
        Me.FilterPanel.TabIndex = 71
        '
        'DetailsGroup
        '
        Me.DetailsGroup.Controls.Add(Me.BrowseFolderButton)
        Me.DetailsGroup.Controls.Add(Me.DeleteButton2)
        Me.DetailsGroup.Controls.Add(Me.SearchInput)
        Me.DetailsGroup.Controls.Add(Me.SortCombo)
        Me.DetailsGroup.Dock = System.Windows.Forms.DockStyle.Right
        Me.DetailsGroup.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 10.0!)
        Me.DetailsGroup.Location = New System.Drawing.Point(251, 0)
        Me.DetailsGroup.Name = StringTable.Lookup(-1251588950)
        Me.DetailsGroup.Size = New System.Drawing.Size(303, 54)
        Me.DetailsGroup.TabIndex = 72
        Me.DetailsGroup.TabStop = False
        Me.DetailsGroup.Text = StringTable.Lookup(-1251588966)
        '
        'BrowseFolderButton
        '
        Me.BrowseFolderButton.BackColor = System.Drawing.Color.Red
        Me.BrowseFolderButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BrowseFolderButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BrowseFolderButton.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.0!)
        Me.BrowseFolderButton.Location = New System.Drawing.Point(273, 20)
        Me.BrowseFolderButton.Name = StringTable.Lookup(-1251588983)
        Me.BrowseFolderButton.Size = New System.Drawing.Size(26, 24)
        Me.BrowseFolderButton.TabIndex = 10
        Me.BrowseFolderButton.Text = StringTable.Lookup(-1251589017)
        Me.BrowseFolderButton.UseVisualStyleBackColor = False
        Me.BrowseFolderButton.Visible = False
        '
        'DeleteButton2
        '
        Me.DeleteButton2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.DeleteButton2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DeleteButton2.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.0!)
        Me.DeleteButton2.Location = New System.Drawing.Point(212, 20)
        Me.DeleteButton2.Name = StringTable.Lookup(-1251589010)
        Me.DeleteButton2.Size = New System.Drawing.Size(55, 24)
        Me.DeleteButton2.TabIndex = 9
        Me.DeleteButton2.Text = StringTable.Lookup(-1251589026)
        Me.DeleteButton2.UseVisualStyleBackColor = True
        '
        'SearchInput
        '
        Me.SearchInput.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.SearchInput.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 11.0!)
        Me.SearchInput.Location = New System.Drawing.Point(6, 20)
        Me.SearchInput.MaxLength = 60
        Me.SearchInput.Name = StringTable.Lookup(-1251589043)
        Me.SearchInput.Size = New System.Drawing.Size(89, 24)
        Me.SearchInput.TabIndex = 7
        '
        'SortCombo
        '
        Me.SortCombo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.SortCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SortCombo.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 10.0!)
        Me.SortCombo.FormattingEnabled = True
        Me.SortCombo.ItemHeight = 16
        Me.SortCombo.Items.AddRange(New Object() {StringTable.Lookup(-1251589059)})
        Me.SortCombo.Location = New System.Drawing.Point(101, 20)
        Me.SortCombo.Name = StringTable.Lookup(-1251589099)
        Me.SortCombo.Size = New System.Drawing.Size(105, 24)
        Me.SortCombo.TabIndex = 8
        '
        'PreviewPanel
        '
        Me.PreviewPanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.PreviewPanel.Location = New System.Drawing.Point(554, 0)
        Me.PreviewPanel.Name = StringTable.Lookup(-1251589119)
        Me.PreviewPanel.Size = New System.Drawing.Size(15, 54)
        Me.PreviewPanel.TabIndex = 71
        '
        'ActionPanel
        '
        Me.ActionPanel.Controls.Add(Me.ResetButton)
        Me.ActionPanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.ActionPanel.Location = New System.Drawing.Point(569, 0)
        Me.ActionPanel.Name = StringTable.Lookup(-1251568164)
        Me.ActionPanel.Size = New System.Drawing.Size(108, 54)
        Me.ActionPanel.TabIndex = 70
        '
        'ResetButton
        '
        Me.ResetButton.BackColor = System.Drawing.Color.Transparent
        Me.ResetButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ResetButton.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.ResetButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.SeaGreen
        Me.ResetButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.ResetButton.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ResetButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ResetButton.Location = New System.Drawing.Point(3, 18)
        Me.ResetButton.Name = StringTable.Lookup(-1251582985)
        Me.ResetButton.Size = New System.Drawing.Size(105, 26)
        Me.ResetButton.TabIndex = 8
        Me.ResetButton.Text = StringTable.Lookup(-1251582997)
        Me.HelpTips.SetToolTip(Me.ResetButton, StringTable.Lookup(-1251583016))
        Me.ResetButton.UseVisualStyleBackColor = True
        '
        'StatusBar
        '
        Me.StatusBar.BackColor = System.Drawing.Color.White
        Me.StatusBar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.StatusBar.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProgressBar, Me.StatusText})
        Me.StatusBar.Location = New System.Drawing.Point(0, 0)
        Me.StatusBar.Name = StringTable.Lookup(-1251583071)
        Me.StatusBar.Size = New System.Drawing.Size(1379, 22)
        Me.StatusBar.SizingGrip = False
        Me.StatusBar.TabIndex = 3
        Me.StatusBar.Text = StringTable.Lookup(-1251583071)
        '
        'ProgressBar
        '
        Me.ProgressBar.Name = StringTable.Lookup(-1251583086)
        Me.ProgressBar.Size = New System.Drawing.Size(250, 16)
        '
        'StatusText
        '
        Me.StatusText.AutoSize = False
        Me.StatusText.Name = StringTable.Lookup(-1251568577)
        Me.StatusText.Overflow = System.Windows.Forms.ToolStripItemOverflow.Always
        Me.StatusText.Size = New System.Drawing.Size(500, 17)
        Me.StatusText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripHost
        '
        '
        'ToolStripHost.BottomToolStripPanel
        '
        Me.ToolStripHost.BottomToolStripPanel.Controls.Add(Me.StatusBar)
        '
        'ToolStripHost.ContentPanel
        '
        Me.ToolStripHost.ContentPanel.Controls.Add(Me.TitleBar)
        Me.ToolStripHost.ContentPanel.Controls.Add(Me.MainTabControl)
        Me.ToolStripHost.ContentPanel.Size = New System.Drawing.Size(1379, 717)
        Me.ToolStripHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripHost.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripHost.Name = StringTable.Lookup(-1251583095)
        Me.ToolStripHost.Size = New System.Drawing.Size(1379, 764)
        Me.ToolStripHost.TabIndex = 4
        Me.ToolStripHost.Text = StringTable.Lookup(-1251583095)
        '
        'TitleBar
        '
        Me.TitleBar.BackColor = System.Drawing.Color.White
        Me.TitleBar.Controls.Add(Me.TotalLabel)
        Me.TitleBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.TitleBar.Location = New System.Drawing.Point(0, 0)
        Me.TitleBar.MinimumSize = New System.Drawing.Size(207, 80)
        Me.TitleBar.Name = StringTable.Lookup(-1251568294)
        Me.TitleBar.Size = New System.Drawing.Size(1379, 80)
        Me.TitleBar.TabIndex = 2
        '
        'TotalLabel
        '
        Me.TotalLabel.AutoSize = True
        Me.TotalLabel.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalLabel.ForeColor = System.Drawing.Color.Black
        Me.TotalLabel.Location = New System.Drawing.Point(25, 20)
        Me.TotalLabel.Name = StringTable.Lookup(-1251568322)
        Me.TotalLabel.Size = New System.Drawing.Size(235, 37)
        Me.TotalLabel.TabIndex = 4
        Me.TotalLabel.Text = StringTable.Lookup(-1251583133)
        '
        'BomQtyColumn
        '
        Me.BomQtyColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.BomQtyColumn.HeaderText = StringTable.Lookup(-1251580612)
        Me.BomQtyColumn.MinimumWidth = 150
        Me.BomQtyColumn.Name = StringTable.Lookup(-1251583139)
        Me.BomQtyColumn.ReadOnly = True
        Me.BomQtyColumn.Width = 150
        '
        'BomCodeColumn
        '
        Me.BomCodeColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.BomCodeColumn.HeaderText = StringTable.Lookup(-1251580612)
        Me.BomCodeColumn.MinimumWidth = 150
        Me.BomCodeColumn.Name = StringTable.Lookup(-1251583162)
        Me.BomCodeColumn.ReadOnly = True
        Me.BomCodeColumn.Width = 250
        '
        'BomDescriptionColumn
        '
        Me.BomDescriptionColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.BomDescriptionColumn.HeaderText = StringTable.Lookup(-1251580612)
        Me.BomDescriptionColumn.MinimumWidth = 150
        Me.BomDescriptionColumn.Name = StringTable.Lookup(-1251583157)
        Me.BomDescriptionColumn.ReadOnly = True
        Me.BomDescriptionColumn.Width = 430
        '
        'BomStockColumn
        '
        Me.BomStockColumn.HeaderText = StringTable.Lookup(-1251580813)
        Me.BomStockColumn.Name = StringTable.Lookup(-1251580813)
        Me.BomStockColumn.ReadOnly = True
        '
        'BomAllocColumn
        '
        Me.BomAllocColumn.HeaderText = StringTable.Lookup(-1251580847)
        Me.BomAllocColumn.Name = StringTable.Lookup(-1251580847)
        Me.BomAllocColumn.ReadOnly = True
        '
        'BomExplorerForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1379, 764)
        Me.Controls.Add(Me.ToolStripHost)
        Me.Icon = CType(resources.GetObject(StringTable.Lookup(-1251568381)), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(780, 600)
        Me.Name = StringTable.Lookup(-1251583172)
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = StringTable.Lookup(-1251583133)
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MainTabControl.ResumeLayout(False)
        Me.OverviewTab.ResumeLayout(False)
        Me.OverviewTab.PerformLayout()
        Me.FooterPanel.ResumeLayout(False)
        CType(Me.LogoPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItemsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderPanel.PerformLayout()
        Me.DetailsTab.ResumeLayout(False)
        Me.DetailsTab.PerformLayout()
        CType(Me.DetailsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LogTab.ResumeLayout(False)
        Me.OptionsGroup.ResumeLayout(False)
        Me.OptionsGroup.PerformLayout()
        Me.FiltersTab.ResumeLayout(False)
        Me.LayoutPanel.ResumeLayout(False)
        Me.LayoutPanel.PerformLayout()
        CType(Me.RowsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FilterPanel.ResumeLayout(False)
        Me.DetailsGroup.ResumeLayout(False)
        Me.DetailsGroup.PerformLayout()
        Me.ActionPanel.ResumeLayout(False)
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.ToolStripHost.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripHost.BottomToolStripPanel.PerformLayout()
        Me.ToolStripHost.ContentPanel.ResumeLayout(False)
        Me.ToolStripHost.ResumeLayout(False)
        Me.ToolStripHost.PerformLayout()
        Me.TitleBar.ResumeLayout(False)
        Me.TitleBar.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
