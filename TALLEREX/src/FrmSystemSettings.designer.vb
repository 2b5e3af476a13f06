Partial Class FrmSystemSettings
    Inherits AdvantageControls.FrmAdvantageBaseForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSystemSettings))
        Me.HeaderPanel = New AdvantageControls.AdvantageHeaderPanel
        Me.HeaderLabel = New System.Windows.Forms.Label
        Me.ContentPanel = New System.Windows.Forms.Panel
        Me.FirstButton = New System.Windows.Forms.Button
        Me.SecondButton = New System.Windows.Forms.Button
        Me.CheckBox01 = New System.Windows.Forms.CheckBox
        Me.CheckBox02 = New System.Windows.Forms.CheckBox
        Me.CheckBox03 = New System.Windows.Forms.CheckBox
        Me.SettingsGrid = New System.Windows.Forms.DataGridView
        Me.NameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ValueColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SelectColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.TableLayoutPanel = New AdvantageControls.AdvantageTableLayoutPanel
        Me.TabPanel = New System.Windows.Forms.Panel
        Me.GetAutoEscalateIfNoApproverCanGiveFinalApproval = New System.Windows.Forms.Label
        Me.GetBccAllEmailsTo = New System.Windows.Forms.TextBox
        Me.GetShowDepartmentsInEmails = New System.Windows.Forms.CheckBox
        Me.GetShowNominalsInEmails = New System.Windows.Forms.CheckBox
        Me.CheckBox272 = New System.Windows.Forms.CheckBox
        Me.CheckBox172 = New System.Windows.Forms.CheckBox
        Me.CheckBox34 = New System.Windows.Forms.CheckBox
        Me.CheckBox33 = New System.Windows.Forms.CheckBox
        Me.CheckBox22 = New System.Windows.Forms.CheckBox
        Me.CheckBox35 = New System.Windows.Forms.CheckBox
        Me.CheckBox20 = New System.Windows.Forms.CheckBox
        Me.CheckBox212 = New System.Windows.Forms.CheckBox
        Me.CheckBox06 = New System.Windows.Forms.CheckBox
        Me.CheckBox08 = New System.Windows.Forms.CheckBox
        Me.GridLabel = New System.Windows.Forms.Label
        Me.CheckBox152 = New System.Windows.Forms.CheckBox
        Me.CheckBox36 = New System.Windows.Forms.CheckBox
        Me.CheckBox11 = New System.Windows.Forms.CheckBox
        Me.CheckBox12 = New System.Windows.Forms.CheckBox
        Me.CheckBox132 = New System.Windows.Forms.CheckBox
        Me.CheckBox14 = New System.Windows.Forms.CheckBox
        Me.LogoPictureBox = New System.Windows.Forms.PictureBox
        Me.CheckBox09 = New System.Windows.Forms.CheckBox
        Me.CheckBox37 = New System.Windows.Forms.CheckBox
        Me.CheckBox05 = New System.Windows.Forms.CheckBox
        Me.CheckBox04 = New System.Windows.Forms.CheckBox
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ThirdPictureBox = New System.Windows.Forms.PictureBox
        Me.GetUsePocIdAsSageOrderNumber = New System.Windows.Forms.PictureBox
        Me.GetPullThroughSupplierAnalysisValuesToNotes = New System.Windows.Forms.PictureBox
        Me.SecondPictureBox = New System.Windows.Forms.PictureBox
        Me.SettingsTabs = New System.Windows.Forms.TabControl
        Me.FirstTabPage = New System.Windows.Forms.TabPage
        Me.CheckBox342 = New System.Windows.Forms.CheckBox
        Me.CheckBox38 = New System.Windows.Forms.CheckBox
        Me.CheckBox39 = New System.Windows.Forms.CheckBox
        Me.CheckBox32 = New System.Windows.Forms.CheckBox
        Me.CheckBox292 = New System.Windows.Forms.CheckBox
        Me.CheckBox30 = New System.Windows.Forms.CheckBox
        Me.CheckBox222 = New System.Windows.Forms.CheckBox
        Me.CheckBox21 = New System.Windows.Forms.CheckBox
        Me.CheckBox40 = New System.Windows.Forms.CheckBox
        Me.ThirdButton = New System.Windows.Forms.Button
        Me.CheckBox322 = New System.Windows.Forms.CheckBox
        Me.FourthLabel = New System.Windows.Forms.Label
        Me.SecondTextBox = New System.Windows.Forms.TextBox
        Me.SecondListBox = New System.Windows.Forms.ListBox
        Me.CheckBox28 = New System.Windows.Forms.CheckBox
        Me.CheckBox27 = New System.Windows.Forms.CheckBox
        Me.CheckBox26 = New System.Windows.Forms.CheckBox
        Me.ThirdComboBox = New System.Windows.Forms.ComboBox
        Me.ThirdLabel = New System.Windows.Forms.Label
        Me.OptionsListBox = New System.Windows.Forms.ListBox
        Me.CheckBox41 = New System.Windows.Forms.CheckBox
        Me.SecondInputLabel = New System.Windows.Forms.Label
        Me.InputLabel = New System.Windows.Forms.Label
        Me.InputTextBox = New System.Windows.Forms.TextBox
        Me.SecondComboBox = New System.Windows.Forms.ComboBox
        Me.CheckBox42 = New System.Windows.Forms.CheckBox
        Me.CheckBox232 = New System.Windows.Forms.CheckBox
        Me.ModeLabel = New System.Windows.Forms.Label
        Me.ModeComboBox = New System.Windows.Forms.ComboBox
        Me.ThirdTabPage = New System.Windows.Forms.TabPage
        Me.CheckBox43 = New System.Windows.Forms.CheckBox
        Me.GetSendSupplierEmailsToAddress2 = New System.Windows.Forms.CheckBox
        Me.CheckBox44 = New System.Windows.Forms.CheckBox
        Me.GetAllowNotes1And2ToBeUsable = New System.Windows.Forms.PictureBox
        Me.GetShowUnitsInEmails = New System.Windows.Forms.Label
        Me.GetShowProjectsInEmails = New System.Windows.Forms.TextBox
        Me.GetShowCostCodesInEmails = New System.Windows.Forms.Label
        Me.GetPdfFilename = New System.Windows.Forms.TextBox
        Me.GetGroupUnderOneHeader = New System.Windows.Forms.CheckBox
        Me.GetGroupInvoicesByProduct = New System.Windows.Forms.CheckBox
        Me.GetGroupInvoicesByNominal = New System.Windows.Forms.CheckBox
        Me.CheckBox45 = New System.Windows.Forms.CheckBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.CheckBox23 = New System.Windows.Forms.CheckBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.CheckBox202 = New System.Windows.Forms.CheckBox
        Me.CheckBox19 = New System.Windows.Forms.CheckBox
        Me.CheckBox18 = New System.Windows.Forms.CheckBox
        Me.CheckBox13 = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.CheckBox46 = New System.Windows.Forms.CheckBox
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.CheckBox5 = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.CheckBox31 = New System.Windows.Forms.CheckBox
        Me.CheckBox47 = New System.Windows.Forms.CheckBox
        Me.CheckBox29 = New System.Windows.Forms.CheckBox
        Me.CheckBox17 = New System.Windows.Forms.CheckBox
        Me.CheckBox182 = New System.Windows.Forms.CheckBox
        Me.CheckBox16 = New System.Windows.Forms.CheckBox
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.CheckBox48 = New System.Windows.Forms.CheckBox
        Me.GetHideDueDateOnLineItems = New System.Windows.Forms.CheckBox
        Me.GetHideDueDateOnHeader = New System.Windows.Forms.CheckBox
        Me.GetHideUnits = New System.Windows.Forms.CheckBox
        Me.GetHideVatOnLineItems = New System.Windows.Forms.CheckBox
        Me.CheckBox49 = New System.Windows.Forms.CheckBox
        Me.GetHideDiscountFields = New System.Windows.Forms.CheckBox
        Me.CheckBox262 = New System.Windows.Forms.CheckBox
        Me.CheckBox24 = New System.Windows.Forms.CheckBox
        Me.CheckBox25 = New System.Windows.Forms.CheckBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.CheckBox142 = New System.Windows.Forms.CheckBox
        Me.CheckBox15 = New System.Windows.Forms.CheckBox
        Me.CheckBox162 = New System.Windows.Forms.CheckBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.TextBox11 = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.TextBox12 = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.TextBox13 = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.TextBox14 = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.TextBox15 = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.TextBox16 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.CheckBox122 = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.CheckBox6 = New System.Windows.Forms.CheckBox
        Me.CheckBox7 = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.CheckBox8 = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.CheckBox50 = New System.Windows.Forms.CheckBox
        Me.CheckBox10 = New System.Windows.Forms.CheckBox
        Me.CheckBox112 = New System.Windows.Forms.CheckBox
        Me.SecondTabPage = New System.Windows.Forms.TabPage
        Me.GetRestrictToPurchaseNominalsThroughout = New System.Windows.Forms.Label
        Me.GetSendOvernightSageReconciliationEmail = New System.Windows.Forms.PictureBox
        Me.GetShowProductCodesInEmails = New System.Windows.Forms.TextBox
        Me.GetAllowBudgetsToBeExceeded = New System.Windows.Forms.ListBox
        Me.GetCombinePOsIntoOnePdfPerSupplier = New System.Windows.Forms.Label
        Me.GetRestrictedSettingsLabel = New System.Windows.Forms.Label
        Me.GetPriceChangeTolerance = New AdvantageControls.NumericTextbox
        Me.GetDeliveryChangeTolerance = New AdvantageControls.NumericTextbox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.DropdownLabel = New System.Windows.Forms.Label
        Me.SecondDropdown = New AdvantageControls.AdvantageDropdown
        Me.SecondDropdownLabel = New System.Windows.Forms.Label
        Me.ThirdDropdown = New AdvantageControls.AdvantageDropdown
        Me.TabLabel = New System.Windows.Forms.Label
        Me.FirstDropdown = New AdvantageControls.AdvantageDropdown
        Me.FourthTabPage = New System.Windows.Forms.TabPage
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip3 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip4 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GetDisableEmailNotifications = New System.Windows.Forms.ToolTip(Me.components)
        Me.HeaderPanel.SuspendLayout()
        Me.ContentPanel.SuspendLayout()
        CType(Me.SettingsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel.SuspendLayout()
        Me.TabPanel.SuspendLayout()
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ThirdPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GetUsePocIdAsSageOrderNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GetPullThroughSupplierAnalysisValuesToNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SecondPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SettingsTabs.SuspendLayout()
        Me.FirstTabPage.SuspendLayout()
        Me.ThirdTabPage.SuspendLayout()
        CType(Me.GetAllowNotes1And2ToBeUsable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.SecondTabPage.SuspendLayout()
        CType(Me.GetSendOvernightSageReconciliationEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FourthTabPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'HeaderPanel
        '
        Me.HeaderPanel.BackColor = System.Drawing.Color.White
        Me.HeaderPanel.Controls.Add(Me.HeaderLabel)
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderPanel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanel.MinimumSize = New System.Drawing.Size(207, 80)
        Me.HeaderPanel.Name = StringTable.Lookup(-1251568294)
        Me.HeaderPanel.Size = New System.Drawing.Size(764, 80)
        Me.HeaderPanel.TabIndex = 70
        '
        'HeaderLabel
        '
        Me.HeaderLabel.AutoSize = True
        Me.HeaderLabel.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderLabel.ForeColor = System.Drawing.Color.Black
        Me.HeaderLabel.Location = New System.Drawing.Point(25, 20)
        Me.HeaderLabel.Name = StringTable.Lookup(-1251568322)
        Me.HeaderLabel.Size = New System.Drawing.Size(256, 37)
        Me.HeaderLabel.TabIndex = 2
        Me.HeaderLabel.Text = StringTable.Lookup(-1251680223)
        '
        'ContentPanel
        '
        Me.ContentPanel.BackColor = System.Drawing.Color.LightGray
        Me.ContentPanel.Controls.Add(Me.FirstButton)
        Me.ContentPanel.Controls.Add(Me.SecondButton)
        Me.ContentPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ContentPanel.Location = New System.Drawing.Point(0, 730)
        Me.ContentPanel.Name = StringTable.Lookup(-1251567931)
        Me.ContentPanel.Size = New System.Drawing.Size(764, 60)
        Me.ContentPanel.TabIndex = 71
        '
        'FirstButton
        '
        Me.FirstButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FirstButton.BackColor = System.Drawing.SystemColors.Control
        Me.FirstButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.FirstButton.DialogResult = System.Windows.Forms.DialogResult.None
        Me.FirstButton.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.FirstButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.MediumTurquoise
        Me.FirstButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.MediumTurquoise
        Me.FirstButton.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FirstButton.Location = New System.Drawing.Point(452, 18)
        Me.FirstButton.Name = StringTable.Lookup(-1251568002)
        Me.FirstButton.Size = New System.Drawing.Size(130, 27)
        Me.FirstButton.TabIndex = 50
        Me.FirstButton.Text = StringTable.Lookup(-1251568018)
        Me.FirstButton.UseVisualStyleBackColor = False
        '
        'SecondButton
        '
        Me.SecondButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SecondButton.BackColor = System.Drawing.SystemColors.Control
        Me.SecondButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SecondButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.SecondButton.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.SecondButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.MediumTurquoise
        Me.SecondButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.MediumTurquoise
        Me.SecondButton.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SecondButton.Location = New System.Drawing.Point(602, 18)
        Me.SecondButton.Name = StringTable.Lookup(-1251568036)
        Me.SecondButton.Size = New System.Drawing.Size(130, 27)
        Me.SecondButton.TabIndex = 49
        Me.SecondButton.Text = StringTable.Lookup(-1251568062)
        Me.SecondButton.UseVisualStyleBackColor = False
        '
        'CheckBox01
        '
        Me.CheckBox01.AutoSize = True
        Me.CheckBox01.Location = New System.Drawing.Point(22, 24)
        Me.CheckBox01.Name = StringTable.Lookup(-1251680225)
        Me.CheckBox01.Size = New System.Drawing.Size(309, 17)
        Me.CheckBox01.TabIndex = 72
        Me.CheckBox01.Text = StringTable.Lookup(-1251680245)
        Me.CheckBox01.UseVisualStyleBackColor = True
        '
        'CheckBox02
        '
        Me.CheckBox02.AutoSize = True
        Me.CheckBox02.Location = New System.Drawing.Point(22, 24)
        Me.CheckBox02.Name = StringTable.Lookup(-1251678288)
        Me.CheckBox02.Size = New System.Drawing.Size(162, 17)
        Me.CheckBox02.TabIndex = 73
        Me.CheckBox02.Text = StringTable.Lookup(-1251678318)
        Me.CheckBox02.UseVisualStyleBackColor = True
        '
        'CheckBox03
        '
        Me.CheckBox03.AutoSize = True
        Me.CheckBox03.Location = New System.Drawing.Point(22, 24)
        Me.CheckBox03.Name = StringTable.Lookup(-1251678339)
        Me.CheckBox03.Size = New System.Drawing.Size(169, 17)
        Me.CheckBox03.TabIndex = 74
        Me.CheckBox03.Text = StringTable.Lookup(-1251678369)
        Me.CheckBox03.UseVisualStyleBackColor = True
        '
        'SettingsGrid
        '
        Me.SettingsGrid.AllowUserToAddRows = False
        Me.SettingsGrid.AllowUserToDeleteRows = False
        Me.SettingsGrid.AllowUserToResizeColumns = False
        Me.SettingsGrid.AllowUserToResizeRows = False
        Me.SettingsGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.SettingsGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.SettingsGrid.BackgroundColor = System.Drawing.Color.White
        Me.SettingsGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.SettingsGrid.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.SettingsGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.ControlDark
        DataGridViewCellStyle1.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SettingsGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.SettingsGrid.ColumnHeadersHeight = 36
        Me.SettingsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.SettingsGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.NameColumn, Me.ValueColumn, Me.SelectColumn})
        Me.SettingsGrid.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SettingsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SettingsGrid.Location = New System.Drawing.Point(3, 323)
        Me.SettingsGrid.MultiSelect = False
        Me.SettingsGrid.Name = StringTable.Lookup(-1251678408)
        Me.SettingsGrid.RowHeadersVisible = False
        Me.SettingsGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.SettingsGrid.ShowEditingIcon = False
        Me.SettingsGrid.Size = New System.Drawing.Size(750, 288)
        Me.SettingsGrid.TabIndex = 75
        '
        'NameColumn
        '
        Me.NameColumn.FillWeight = 200.0!
        Me.NameColumn.HeaderText = StringTable.Lookup(-1251479966)
        Me.NameColumn.Name = StringTable.Lookup(-1251649582)
        Me.NameColumn.ReadOnly = True
        Me.NameColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.NameColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ValueColumn
        '
        Me.ValueColumn.FillWeight = 400.0!
        Me.ValueColumn.HeaderText = StringTable.Lookup(-1251576983)
        Me.ValueColumn.Name = StringTable.Lookup(-1251649604)
        Me.ValueColumn.ReadOnly = True
        Me.ValueColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'SelectColumn
        '
        Me.SelectColumn.FillWeight = 250.0!
        Me.SelectColumn.HeaderText = StringTable.Lookup(-1251678451)
        Me.SelectColumn.Name = StringTable.Lookup(-1251649662)
        Me.SelectColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'TableLayoutPanel
        '
        Me.TableLayoutPanel.AutoScroll = True
        Me.TableLayoutPanel.ColumnCount = 1
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel.Controls.Add(Me.SettingsGrid, 0, 2)
        Me.TableLayoutPanel.Controls.Add(Me.TabPanel, 0, 0)
        Me.TableLayoutPanel.Controls.Add(Me.GridLabel, 0, 1)
        Me.TableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel.Name = StringTable.Lookup(-1251678480)
        Me.TableLayoutPanel.RowCount = 3
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel.Size = New System.Drawing.Size(756, 602)
        Me.TableLayoutPanel.TabIndex = 76
        '
        'TabPanel
        '
        Me.TabPanel.Controls.Add(Me.GetAutoEscalateIfNoApproverCanGiveFinalApproval)
        Me.TabPanel.Controls.Add(Me.GetBccAllEmailsTo)
        Me.TabPanel.Controls.Add(Me.GetShowDepartmentsInEmails)
        Me.TabPanel.Controls.Add(Me.GetShowNominalsInEmails)
        Me.TabPanel.Controls.Add(Me.CheckBox272)
        Me.TabPanel.Controls.Add(Me.CheckBox172)
        Me.TabPanel.Controls.Add(Me.CheckBox34)
        Me.TabPanel.Controls.Add(Me.CheckBox33)
        Me.TabPanel.Controls.Add(Me.CheckBox22)
        Me.TabPanel.Controls.Add(Me.CheckBox35)
        Me.TabPanel.Controls.Add(Me.CheckBox20)
        Me.TabPanel.Controls.Add(Me.CheckBox212)
        Me.TabPanel.Controls.Add(Me.CheckBox06)
        Me.TabPanel.Controls.Add(Me.CheckBox08)
        Me.TabPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabPanel.Location = New System.Drawing.Point(0, 0)
        Me.TabPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.TabPanel.Name = StringTable.Lookup(-1251678494)
        Me.TabPanel.Size = New System.Drawing.Size(756, 260)
        Me.TabPanel.TabIndex = 79
        '
        'GetAutoEscalateIfNoApproverCanGiveFinalApproval
        '
        Me.GetAutoEscalateIfNoApproverCanGiveFinalApproval.AutoSize = True
        Me.GetAutoEscalateIfNoApproverCanGiveFinalApproval.Location = New System.Drawing.Point(19, 220)
        Me.GetAutoEscalateIfNoApproverCanGiveFinalApproval.Name = StringTable.Lookup(-1251678514)
        Me.GetAutoEscalateIfNoApproverCanGiveFinalApproval.Size = New System.Drawing.Size(113, 13)
        Me.GetAutoEscalateIfNoApproverCanGiveFinalApproval.TabIndex = 190
        Me.GetAutoEscalateIfNoApproverCanGiveFinalApproval.Text = StringTable.Lookup(-1251678554)
        '
        'GetBccAllEmailsTo
        '
        Me.GetBccAllEmailsTo.Location = New System.Drawing.Point(141, 217)
        Me.GetBccAllEmailsTo.MaxLength = 50
        Me.GetBccAllEmailsTo.Name = StringTable.Lookup(-1251678585)
        Me.GetBccAllEmailsTo.Size = New System.Drawing.Size(210, 20)
        Me.GetBccAllEmailsTo.TabIndex = 189
        '
        'GetShowDepartmentsInEmails
        '
        Me.GetShowDepartmentsInEmails.AutoSize = True
        Me.GetShowDepartmentsInEmails.Location = New System.Drawing.Point(377, 184)
        Me.GetShowDepartmentsInEmails.Name = StringTable.Lookup(-1251678593)
        Me.GetShowDepartmentsInEmails.Size = New System.Drawing.Size(157, 17)
        Me.GetShowDepartmentsInEmails.TabIndex = 177
        Me.GetShowDepartmentsInEmails.Text = StringTable.Lookup(-1251678626)
        Me.GetShowDepartmentsInEmails.UseVisualStyleBackColor = True
        '
        'GetShowNominalsInEmails
        '
        Me.GetShowNominalsInEmails.AutoSize = True
        Me.GetShowNominalsInEmails.Location = New System.Drawing.Point(377, 152)
        Me.GetShowNominalsInEmails.Name = StringTable.Lookup(-1251678663)
        Me.GetShowNominalsInEmails.Size = New System.Drawing.Size(167, 17)
        Me.GetShowNominalsInEmails.TabIndex = 176
        Me.GetShowNominalsInEmails.Text = StringTable.Lookup(-1251678689)
        Me.GetShowNominalsInEmails.UseVisualStyleBackColor = True
        '
        'CheckBox272
        '
        Me.CheckBox272.AutoSize = True
        Me.CheckBox272.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox272.Location = New System.Drawing.Point(377, 120)
        Me.CheckBox272.Name = StringTable.Lookup(-1251678728)
        Me.CheckBox272.Size = New System.Drawing.Size(207, 17)
        Me.CheckBox272.TabIndex = 175
        Me.CheckBox272.Text = StringTable.Lookup(-1251678771)
        Me.CheckBox272.UseVisualStyleBackColor = True
        '
        'CheckBox172
        '
        Me.CheckBox172.AutoSize = True
        Me.CheckBox172.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox172.Location = New System.Drawing.Point(377, 88)
        Me.CheckBox172.Name = StringTable.Lookup(-1251678831)
        Me.CheckBox172.Size = New System.Drawing.Size(157, 17)
        Me.CheckBox172.TabIndex = 174
        Me.CheckBox172.Text = StringTable.Lookup(-1251678873)
        Me.CheckBox172.UseVisualStyleBackColor = True
        '
        'CheckBox34
        '
        Me.CheckBox34.AutoSize = True
        Me.CheckBox34.Location = New System.Drawing.Point(377, 56)
        Me.CheckBox34.Name = StringTable.Lookup(-1251678905)
        Me.CheckBox34.Size = New System.Drawing.Size(151, 17)
        Me.CheckBox34.TabIndex = 97
        Me.CheckBox34.Text = StringTable.Lookup(-1251678940)
        Me.CheckBox34.UseVisualStyleBackColor = True
        '
        'CheckBox33
        '
        Me.CheckBox33.AutoSize = True
        Me.CheckBox33.Location = New System.Drawing.Point(22, 152)
        Me.CheckBox33.Name = StringTable.Lookup(-1251678972)
        Me.CheckBox33.Size = New System.Drawing.Size(121, 17)
        Me.CheckBox33.TabIndex = 96
        Me.CheckBox33.Text = StringTable.Lookup(-1251678983)
        Me.CheckBox33.UseVisualStyleBackColor = True
        '
        'CheckBox22
        '
        Me.CheckBox22.AutoSize = True
        Me.CheckBox22.Location = New System.Drawing.Point(22, 184)
        Me.CheckBox22.Name = StringTable.Lookup(-1251679022)
        Me.CheckBox22.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox22.TabIndex = 95
        Me.CheckBox22.Text = StringTable.Lookup(-1251679056)
        Me.CheckBox22.UseVisualStyleBackColor = True
        '
        'CheckBox35
        '
        Me.CheckBox35.AutoSize = True
        Me.CheckBox35.Location = New System.Drawing.Point(22, 120)
        Me.CheckBox35.Name = StringTable.Lookup(-1251679087)
        Me.CheckBox35.Size = New System.Drawing.Size(167, 17)
        Me.CheckBox35.TabIndex = 93
        Me.CheckBox35.Text = StringTable.Lookup(-1251679117)
        Me.CheckBox35.UseVisualStyleBackColor = True
        '
        'CheckBox20
        '
        Me.CheckBox20.AutoSize = True
        Me.CheckBox20.Location = New System.Drawing.Point(377, 24)
        Me.CheckBox20.Name = StringTable.Lookup(-1251679140)
        Me.CheckBox20.Size = New System.Drawing.Size(163, 17)
        Me.CheckBox20.TabIndex = 92
        Me.CheckBox20.Text = StringTable.Lookup(-1251679182)
        Me.CheckBox20.UseVisualStyleBackColor = True
        '
        'CheckBox212
        '
        Me.CheckBox212.AutoSize = True
        Me.CheckBox212.Location = New System.Drawing.Point(22, 88)
        Me.CheckBox212.Name = StringTable.Lookup(-1251679201)
        Me.CheckBox212.Size = New System.Drawing.Size(180, 17)
        Me.CheckBox212.TabIndex = 81
        Me.CheckBox212.Text = StringTable.Lookup(-1251673094)
        Me.CheckBox212.UseVisualStyleBackColor = True
        '
        'CheckBox06
        '
        Me.CheckBox06.AutoSize = True
        Me.CheckBox06.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox06.Location = New System.Drawing.Point(22, 24)
        Me.CheckBox06.Name = StringTable.Lookup(-1251673146)
        Me.CheckBox06.Size = New System.Drawing.Size(147, 17)
        Me.CheckBox06.TabIndex = 77
        Me.CheckBox06.Text = StringTable.Lookup(-1251673181)
        Me.CheckBox06.UseVisualStyleBackColor = True
        '
        'CheckBox08
        '
        Me.CheckBox08.AutoSize = True
        Me.CheckBox08.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox08.Location = New System.Drawing.Point(414, 219)
        Me.CheckBox08.Name = StringTable.Lookup(-1251673203)
        Me.CheckBox08.Size = New System.Drawing.Size(245, 17)
        Me.CheckBox08.TabIndex = 80
        Me.CheckBox08.Text = StringTable.Lookup(-1251673261)
        Me.CheckBox08.UseVisualStyleBackColor = True
        Me.CheckBox08.Visible = False
        '
        'GridLabel
        '
        Me.GridLabel.AutoSize = True
        Me.GridLabel.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridLabel.Location = New System.Drawing.Point(3, 260)
        Me.GridLabel.Name = StringTable.Lookup(-1251673297)
        Me.GridLabel.Padding = New System.Windows.Forms.Padding(0, 20, 0, 0)
        Me.GridLabel.Size = New System.Drawing.Size(321, 36)
        Me.GridLabel.TabIndex = 78
        Me.GridLabel.Text = StringTable.Lookup(-1251673317)
        '
        'CheckBox152
        '
        Me.CheckBox152.AutoSize = True
        Me.CheckBox152.Location = New System.Drawing.Point(22, 120)
        Me.CheckBox152.Name = StringTable.Lookup(-1251673380)
        Me.CheckBox152.Size = New System.Drawing.Size(205, 17)
        Me.CheckBox152.TabIndex = 88
        Me.CheckBox152.Text = StringTable.Lookup(-1251673410)
        Me.CheckBox152.UseVisualStyleBackColor = True
        '
        'CheckBox36
        '
        Me.CheckBox36.AutoSize = True
        Me.CheckBox36.Location = New System.Drawing.Point(22, 120)
        Me.CheckBox36.Name = StringTable.Lookup(-1251673469)
        Me.CheckBox36.Size = New System.Drawing.Size(287, 17)
        Me.CheckBox36.TabIndex = 87
        Me.CheckBox36.Text = StringTable.Lookup(-1251673507)
        Me.CheckBox36.UseVisualStyleBackColor = True
        '
        'CheckBox11
        '
        Me.CheckBox11.AutoSize = True
        Me.CheckBox11.Location = New System.Drawing.Point(22, 88)
        Me.CheckBox11.Name = StringTable.Lookup(-1251673571)
        Me.CheckBox11.Size = New System.Drawing.Size(180, 17)
        Me.CheckBox11.TabIndex = 86
        Me.CheckBox11.Text = StringTable.Lookup(-1251673602)
        Me.CheckBox11.UseVisualStyleBackColor = True
        '
        'CheckBox12
        '
        Me.CheckBox12.AutoSize = True
        Me.CheckBox12.Location = New System.Drawing.Point(22, 88)
        Me.CheckBox12.Name = StringTable.Lookup(-1251673657)
        Me.CheckBox12.Size = New System.Drawing.Size(264, 17)
        Me.CheckBox12.TabIndex = 85
        Me.CheckBox12.Text = StringTable.Lookup(-1251673688)
        Me.CheckBox12.UseVisualStyleBackColor = True
        '
        'CheckBox132
        '
        Me.CheckBox132.AutoSize = True
        Me.CheckBox132.Location = New System.Drawing.Point(22, 152)
        Me.CheckBox132.Name = StringTable.Lookup(-1251673758)
        Me.CheckBox132.Size = New System.Drawing.Size(331, 17)
        Me.CheckBox132.TabIndex = 84
        Me.CheckBox132.Text = StringTable.Lookup(-1251673793)
        Me.CheckBox132.UseVisualStyleBackColor = True
        '
        'CheckBox14
        '
        Me.CheckBox14.AutoSize = True
        Me.CheckBox14.Location = New System.Drawing.Point(22, 184)
        Me.CheckBox14.Name = StringTable.Lookup(-1251673884)
        Me.CheckBox14.Size = New System.Drawing.Size(356, 17)
        Me.CheckBox14.TabIndex = 83
        Me.CheckBox14.Text = StringTable.Lookup(-1251673912)
        Me.CheckBox14.UseVisualStyleBackColor = True
        '
        'LogoPictureBox
        '
        Me.LogoPictureBox.BackgroundImage = CType(Resources2.GetImage07(), System.Drawing.Image)
        Me.LogoPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LogoPictureBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LogoPictureBox.Location = New System.Drawing.Point(204, 53)
        Me.LogoPictureBox.Name = StringTable.Lookup(-1251639044)
        Me.LogoPictureBox.Size = New System.Drawing.Size(20, 20)
        Me.LogoPictureBox.TabIndex = 82
        Me.LogoPictureBox.TabStop = False
        Me.ToolTip.SetToolTip(Me.LogoPictureBox, StringTable.Lookup(-1251673998))
        '
        'CheckBox09
        '
        Me.CheckBox09.AutoSize = True
        Me.CheckBox09.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckBox09.Location = New System.Drawing.Point(22, 56)
        Me.CheckBox09.Name = StringTable.Lookup(-1251674092)
        Me.CheckBox09.Size = New System.Drawing.Size(179, 17)
        Me.CheckBox09.TabIndex = 81
        Me.CheckBox09.Text = StringTable.Lookup(-1251672079)
        Me.ToolTip.SetToolTip(Me.CheckBox09, StringTable.Lookup(-1251673998))
        Me.CheckBox09.UseVisualStyleBackColor = True
        '
        'CheckBox37
        '
        Me.CheckBox37.AutoSize = True
        Me.CheckBox37.Location = New System.Drawing.Point(22, 216)
        Me.CheckBox37.Name = StringTable.Lookup(-1251672110)
        Me.CheckBox37.Size = New System.Drawing.Size(173, 17)
        Me.CheckBox37.TabIndex = 79
        Me.CheckBox37.Text = StringTable.Lookup(-1251672130)
        Me.CheckBox37.UseVisualStyleBackColor = True
        '
        'CheckBox05
        '
        Me.CheckBox05.AutoSize = True
        Me.CheckBox05.Location = New System.Drawing.Point(22, 56)
        Me.CheckBox05.Name = StringTable.Lookup(-1251672187)
        Me.CheckBox05.Size = New System.Drawing.Size(132, 17)
        Me.CheckBox05.TabIndex = 78
        Me.CheckBox05.Text = StringTable.Lookup(-1251672200)
        Me.CheckBox05.UseVisualStyleBackColor = True
        '
        'CheckBox04
        '
        Me.CheckBox04.AutoSize = True
        Me.CheckBox04.Location = New System.Drawing.Point(22, 152)
        Me.CheckBox04.Name = StringTable.Lookup(-1251672228)
        Me.CheckBox04.Size = New System.Drawing.Size(257, 17)
        Me.CheckBox04.TabIndex = 76
        Me.CheckBox04.Text = StringTable.Lookup(-1251672261)
        Me.CheckBox04.UseVisualStyleBackColor = True
        '
        'ThirdPictureBox
        '
        Me.ThirdPictureBox.BackgroundImage = CType(Resources2.GetImage04(), System.Drawing.Image)
        Me.ThirdPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ThirdPictureBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ThirdPictureBox.Location = New System.Drawing.Point(708, 391)
        Me.ThirdPictureBox.Name = StringTable.Lookup(-1251672331)
        Me.ThirdPictureBox.Size = New System.Drawing.Size(20, 20)
        Me.ThirdPictureBox.TabIndex = 114
        Me.ThirdPictureBox.TabStop = False
        Me.ToolTip.SetToolTip(Me.ThirdPictureBox, StringTable.Lookup(-1251673998))
        Me.ThirdPictureBox.Visible = False
        '
        'GetUsePocIdAsSageOrderNumber
        '
        Me.GetUsePocIdAsSageOrderNumber.BackgroundImage = CType(Resources2.GetImage04(), System.Drawing.Image)
        Me.GetUsePocIdAsSageOrderNumber.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GetUsePocIdAsSageOrderNumber.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GetUsePocIdAsSageOrderNumber.Location = New System.Drawing.Point(437, 336)
        Me.GetUsePocIdAsSageOrderNumber.Name = StringTable.Lookup(-1251672351)
        Me.GetUsePocIdAsSageOrderNumber.Size = New System.Drawing.Size(20, 20)
        Me.GetUsePocIdAsSageOrderNumber.TabIndex = 185
        Me.GetUsePocIdAsSageOrderNumber.TabStop = False
        Me.ToolTip.SetToolTip(Me.GetUsePocIdAsSageOrderNumber, StringTable.Lookup(-1251673998))
        Me.GetUsePocIdAsSageOrderNumber.Visible = False
        '
        'GetPullThroughSupplierAnalysisValuesToNotes
        '
        Me.GetPullThroughSupplierAnalysisValuesToNotes.BackgroundImage = CType(Resources2.GetImage07(), System.Drawing.Image)
        Me.GetPullThroughSupplierAnalysisValuesToNotes.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GetPullThroughSupplierAnalysisValuesToNotes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GetPullThroughSupplierAnalysisValuesToNotes.Location = New System.Drawing.Point(723, 444)
        Me.GetPullThroughSupplierAnalysisValuesToNotes.Name = StringTable.Lookup(-1251672365)
        Me.GetPullThroughSupplierAnalysisValuesToNotes.Size = New System.Drawing.Size(20, 20)
        Me.GetPullThroughSupplierAnalysisValuesToNotes.TabIndex = 189
        Me.GetPullThroughSupplierAnalysisValuesToNotes.TabStop = False
        Me.ToolTip.SetToolTip(Me.GetPullThroughSupplierAnalysisValuesToNotes, StringTable.Lookup(-1251672391))
        '
        'SecondPictureBox
        '
        Me.SecondPictureBox.BackgroundImage = CType(Resources2.GetImage29(), System.Drawing.Image)
        Me.SecondPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.SecondPictureBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SecondPictureBox.Location = New System.Drawing.Point(708, 438)
        Me.SecondPictureBox.Name = StringTable.Lookup(-1251672483)
        Me.SecondPictureBox.Size = New System.Drawing.Size(20, 20)
        Me.SecondPictureBox.TabIndex = 115
        Me.SecondPictureBox.TabStop = False
        Me.SecondPictureBox.Visible = False
        '
        'SettingsTabs
        '
        Me.SettingsTabs.Controls.Add(Me.FirstTabPage)
        Me.SettingsTabs.Controls.Add(Me.ThirdTabPage)
        Me.SettingsTabs.Controls.Add(Me.TabPage1)
        Me.SettingsTabs.Controls.Add(Me.SecondTabPage)
        Me.SettingsTabs.Controls.Add(Me.FourthTabPage)
        Me.SettingsTabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SettingsTabs.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 12.0!)
        Me.SettingsTabs.ItemSize = New System.Drawing.Size(100, 40)
        Me.SettingsTabs.Location = New System.Drawing.Point(0, 80)
        Me.SettingsTabs.Margin = New System.Windows.Forms.Padding(0)
        Me.SettingsTabs.Name = StringTable.Lookup(-1251672500)
        Me.SettingsTabs.Padding = New System.Drawing.Point(20, 3)
        Me.SettingsTabs.SelectedIndex = 0
        Me.SettingsTabs.Size = New System.Drawing.Size(764, 650)
        Me.SettingsTabs.TabIndex = 77
        '
        'FirstTabPage
        '
        Me.FirstTabPage.AutoScroll = True
        Me.FirstTabPage.Controls.Add(Me.CheckBox342)
        Me.FirstTabPage.Controls.Add(Me.CheckBox38)
        Me.FirstTabPage.Controls.Add(Me.CheckBox39)
        Me.FirstTabPage.Controls.Add(Me.CheckBox32)
        Me.FirstTabPage.Controls.Add(Me.CheckBox292)
        Me.FirstTabPage.Controls.Add(Me.CheckBox30)
        Me.FirstTabPage.Controls.Add(Me.CheckBox222)
        Me.FirstTabPage.Controls.Add(Me.CheckBox21)
        Me.FirstTabPage.Controls.Add(Me.CheckBox40)
        Me.FirstTabPage.Controls.Add(Me.ThirdButton)
        Me.FirstTabPage.Controls.Add(Me.CheckBox322)
        Me.FirstTabPage.Controls.Add(Me.SecondPictureBox)
        Me.FirstTabPage.Controls.Add(Me.ThirdPictureBox)
        Me.FirstTabPage.Controls.Add(Me.FourthLabel)
        Me.FirstTabPage.Controls.Add(Me.SecondTextBox)
        Me.FirstTabPage.Controls.Add(Me.SecondListBox)
        Me.FirstTabPage.Controls.Add(Me.CheckBox28)
        Me.FirstTabPage.Controls.Add(Me.CheckBox27)
        Me.FirstTabPage.Controls.Add(Me.CheckBox26)
        Me.FirstTabPage.Controls.Add(Me.ThirdComboBox)
        Me.FirstTabPage.Controls.Add(Me.ThirdLabel)
        Me.FirstTabPage.Controls.Add(Me.OptionsListBox)
        Me.FirstTabPage.Controls.Add(Me.CheckBox41)
        Me.FirstTabPage.Controls.Add(Me.SecondInputLabel)
        Me.FirstTabPage.Controls.Add(Me.InputLabel)
        Me.FirstTabPage.Controls.Add(Me.InputTextBox)
        Me.FirstTabPage.Controls.Add(Me.SecondComboBox)
        Me.FirstTabPage.Controls.Add(Me.CheckBox42)
        Me.FirstTabPage.Controls.Add(Me.CheckBox232)
        Me.FirstTabPage.Controls.Add(Me.ModeLabel)
        Me.FirstTabPage.Controls.Add(Me.ModeComboBox)
        Me.FirstTabPage.Controls.Add(Me.CheckBox01)
        Me.FirstTabPage.Controls.Add(Me.CheckBox36)
        Me.FirstTabPage.Controls.Add(Me.CheckBox132)
        Me.FirstTabPage.Controls.Add(Me.CheckBox11)
        Me.FirstTabPage.Controls.Add(Me.CheckBox09)
        Me.FirstTabPage.Controls.Add(Me.LogoPictureBox)
        Me.FirstTabPage.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.FirstTabPage.Location = New System.Drawing.Point(4, 44)
        Me.FirstTabPage.Name = StringTable.Lookup(-1251672531)
        Me.FirstTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.FirstTabPage.Size = New System.Drawing.Size(756, 602)
        Me.FirstTabPage.TabIndex = 0
        Me.FirstTabPage.Text = StringTable.Lookup(-1251609582)
        Me.FirstTabPage.UseVisualStyleBackColor = True
        '
        'CheckBox342
        '
        Me.CheckBox342.AutoSize = True
        Me.CheckBox342.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox342.Location = New System.Drawing.Point(405, 508)
        Me.CheckBox342.Name = StringTable.Lookup(-1251672569)
        Me.CheckBox342.Size = New System.Drawing.Size(237, 17)
        Me.CheckBox342.TabIndex = 180
        Me.CheckBox342.Text = StringTable.Lookup(-1251672597)
        Me.CheckBox342.UseVisualStyleBackColor = True
        '
        'CheckBox38
        '
        Me.CheckBox38.AutoSize = True
        Me.CheckBox38.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox38.Location = New System.Drawing.Point(405, 478)
        Me.CheckBox38.Name = StringTable.Lookup(-1251672667)
        Me.CheckBox38.Size = New System.Drawing.Size(274, 17)
        Me.CheckBox38.TabIndex = 179
        Me.CheckBox38.Text = StringTable.Lookup(-1251672715)
        Me.CheckBox38.UseVisualStyleBackColor = True
        '
        'CheckBox39
        '
        Me.CheckBox39.AutoSize = True
        Me.CheckBox39.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox39.Location = New System.Drawing.Point(22, 508)
        Me.CheckBox39.Name = StringTable.Lookup(-1251672757)
        Me.CheckBox39.Size = New System.Drawing.Size(194, 17)
        Me.CheckBox39.TabIndex = 178
        Me.CheckBox39.Text = StringTable.Lookup(-1251672804)
        Me.CheckBox39.UseVisualStyleBackColor = True
        '
        'CheckBox32
        '
        Me.CheckBox32.AutoSize = True
        Me.CheckBox32.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox32.Location = New System.Drawing.Point(22, 538)
        Me.CheckBox32.Name = StringTable.Lookup(-1251672864)
        Me.CheckBox32.Size = New System.Drawing.Size(216, 17)
        Me.CheckBox32.TabIndex = 177
        Me.CheckBox32.Text = StringTable.Lookup(-1251672889)
        Me.CheckBox32.UseVisualStyleBackColor = True
        '
        'CheckBox292
        '
        Me.CheckBox292.AutoSize = True
        Me.CheckBox292.Location = New System.Drawing.Point(47, 292)
        Me.CheckBox292.Name = StringTable.Lookup(-1251672939)
        Me.CheckBox292.Size = New System.Drawing.Size(185, 17)
        Me.CheckBox292.TabIndex = 176
        Me.CheckBox292.Text = StringTable.Lookup(-1251672970)
        Me.CheckBox292.UseVisualStyleBackColor = True
        Me.CheckBox292.Visible = False
        '
        'CheckBox30
        '
        Me.CheckBox30.AutoSize = True
        Me.CheckBox30.Location = New System.Drawing.Point(22, 260)
        Me.CheckBox30.Name = StringTable.Lookup(-1251672999)
        Me.CheckBox30.Size = New System.Drawing.Size(262, 17)
        Me.CheckBox30.TabIndex = 175
        Me.CheckBox30.Text = StringTable.Lookup(-1251673048)
        Me.CheckBox30.UseVisualStyleBackColor = True
        '
        'CheckBox222
        '
        Me.CheckBox222.AutoSize = True
        Me.CheckBox222.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox222.Location = New System.Drawing.Point(22, 478)
        Me.CheckBox222.Name = StringTable.Lookup(-1251675161)
        Me.CheckBox222.Size = New System.Drawing.Size(153, 17)
        Me.CheckBox222.TabIndex = 174
        Me.CheckBox222.Text = StringTable.Lookup(-1251675173)
        Me.CheckBox222.UseVisualStyleBackColor = True
        '
        'CheckBox21
        '
        Me.CheckBox21.AutoSize = True
        Me.CheckBox21.Location = New System.Drawing.Point(22, 448)
        Me.CheckBox21.Name = StringTable.Lookup(-1251675208)
        Me.CheckBox21.Size = New System.Drawing.Size(148, 17)
        Me.CheckBox21.TabIndex = 119
        Me.CheckBox21.Text = StringTable.Lookup(-1251675239)
        Me.CheckBox21.UseVisualStyleBackColor = True
        '
        'CheckBox40
        '
        Me.CheckBox40.AutoSize = True
        Me.CheckBox40.Location = New System.Drawing.Point(22, 416)
        Me.CheckBox40.Name = StringTable.Lookup(-1251675266)
        Me.CheckBox40.Size = New System.Drawing.Size(182, 17)
        Me.CheckBox40.TabIndex = 118
        Me.CheckBox40.Text = StringTable.Lookup(-1251675304)
        Me.CheckBox40.UseVisualStyleBackColor = True
        '
        'ThirdButton
        '
        Me.ThirdButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ThirdButton.Location = New System.Drawing.Point(247, 380)
        Me.ThirdButton.Name = StringTable.Lookup(-1251636752)
        Me.ThirdButton.Size = New System.Drawing.Size(75, 23)
        Me.ThirdButton.TabIndex = 117
        Me.ThirdButton.Text = StringTable.Lookup(-1251629668)
        Me.ThirdButton.UseVisualStyleBackColor = True
        Me.ThirdButton.Visible = False
        '
        'CheckBox322
        '
        Me.CheckBox322.AutoSize = True
        Me.CheckBox322.Location = New System.Drawing.Point(22, 384)
        Me.CheckBox322.Name = StringTable.Lookup(-1251675359)
        Me.CheckBox322.Size = New System.Drawing.Size(219, 17)
        Me.CheckBox322.TabIndex = 116
        Me.CheckBox322.Text = StringTable.Lookup(-1251675401)
        Me.CheckBox322.UseVisualStyleBackColor = True
        '
        'FourthLabel
        '
        Me.FourthLabel.AutoSize = True
        Me.FourthLabel.Location = New System.Drawing.Point(444, 418)
        Me.FourthLabel.Name = StringTable.Lookup(-1251675452)
        Me.FourthLabel.Size = New System.Drawing.Size(52, 13)
        Me.FourthLabel.TabIndex = 113
        Me.FourthLabel.Text = StringTable.Lookup(-1251675468)
        '
        'SecondTextBox
        '
        Me.SecondTextBox.Location = New System.Drawing.Point(521, 415)
        Me.SecondTextBox.MaxLength = 60
        Me.SecondTextBox.Name = StringTable.Lookup(-1251675462)
        Me.SecondTextBox.Size = New System.Drawing.Size(210, 20)
        Me.SecondTextBox.TabIndex = 112
        '
        'SecondListBox
        '
        Me.SecondListBox.FormattingEnabled = True
        Me.SecondListBox.Location = New System.Drawing.Point(521, 292)
        Me.SecondListBox.Name = StringTable.Lookup(-1251675478)
        Me.SecondListBox.Size = New System.Drawing.Size(210, 95)
        Me.SecondListBox.Sorted = True
        Me.SecondListBox.TabIndex = 111
        '
        'CheckBox28
        '
        Me.CheckBox28.AutoSize = True
        Me.CheckBox28.Location = New System.Drawing.Point(405, 292)
        Me.CheckBox28.Name = StringTable.Lookup(-1251675493)
        Me.CheckBox28.Size = New System.Drawing.Size(114, 17)
        Me.CheckBox28.TabIndex = 110
        Me.CheckBox28.Text = StringTable.Lookup(-1251675534)
        Me.CheckBox28.UseVisualStyleBackColor = True
        '
        'CheckBox27
        '
        Me.CheckBox27.AutoSize = True
        Me.CheckBox27.Location = New System.Drawing.Point(22, 352)
        Me.CheckBox27.Name = StringTable.Lookup(-1251675542)
        Me.CheckBox27.Size = New System.Drawing.Size(207, 17)
        Me.CheckBox27.TabIndex = 108
        Me.CheckBox27.Text = StringTable.Lookup(-1251675591)
        Me.CheckBox27.UseVisualStyleBackColor = True
        '
        'CheckBox26
        '
        Me.CheckBox26.AutoSize = True
        Me.CheckBox26.Location = New System.Drawing.Point(22, 320)
        Me.CheckBox26.Name = StringTable.Lookup(-1251675634)
        Me.CheckBox26.Size = New System.Drawing.Size(207, 17)
        Me.CheckBox26.TabIndex = 107
        Me.CheckBox26.Text = StringTable.Lookup(-1251675680)
        Me.CheckBox26.UseVisualStyleBackColor = True
        '
        'ThirdComboBox
        '
        Me.ThirdComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ThirdComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ThirdComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ThirdComboBox.Font = New System.Drawing.Font(StringTable.Lookup(-1251574282), 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ThirdComboBox.FormattingEnabled = True
        Me.ThirdComboBox.Items.AddRange(New Object() {StringTable.Lookup(-1251675721), StringTable.Lookup(-1251675718)})
        Me.ThirdComboBox.Location = New System.Drawing.Point(521, 81)
        Me.ThirdComboBox.Name = StringTable.Lookup(-1251675760)
        Me.ThirdComboBox.Size = New System.Drawing.Size(210, 24)
        Me.ThirdComboBox.TabIndex = 106
        '
        'ThirdLabel
        '
        Me.ThirdLabel.AutoSize = True
        Me.ThirdLabel.Location = New System.Drawing.Point(439, 183)
        Me.ThirdLabel.Name = StringTable.Lookup(-1251675766)
        Me.ThirdLabel.Size = New System.Drawing.Size(60, 26)
        Me.ThirdLabel.TabIndex = 105
        Me.ThirdLabel.Text = StringTable.Lookup(-1251675820)
        '
        'OptionsListBox
        '
        Me.OptionsListBox.FormattingEnabled = True
        Me.OptionsListBox.Location = New System.Drawing.Point(521, 173)
        Me.OptionsListBox.Name = StringTable.Lookup(-1251675831)
        Me.OptionsListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.OptionsListBox.Size = New System.Drawing.Size(210, 95)
        Me.OptionsListBox.TabIndex = 104
        '
        'CheckBox41
        '
        Me.CheckBox41.AutoSize = True
        Me.CheckBox41.Location = New System.Drawing.Point(405, 147)
        Me.CheckBox41.Name = StringTable.Lookup(-1251675864)
        Me.CheckBox41.Size = New System.Drawing.Size(147, 17)
        Me.CheckBox41.TabIndex = 102
        Me.CheckBox41.Text = StringTable.Lookup(-1251675894)
        Me.CheckBox41.UseVisualStyleBackColor = True
        '
        'SecondInputLabel
        '
        Me.SecondInputLabel.AutoSize = True
        Me.SecondInputLabel.Location = New System.Drawing.Point(439, 111)
        Me.SecondInputLabel.Name = StringTable.Lookup(-1251675948)
        Me.SecondInputLabel.Size = New System.Drawing.Size(58, 13)
        Me.SecondInputLabel.TabIndex = 101
        Me.SecondInputLabel.Text = StringTable.Lookup(-1251675971)
        '
        'InputLabel
        '
        Me.InputLabel.AutoSize = True
        Me.InputLabel.Location = New System.Drawing.Point(439, 59)
        Me.InputLabel.Name = StringTable.Lookup(-1251675985)
        Me.InputLabel.Size = New System.Drawing.Size(58, 13)
        Me.InputLabel.TabIndex = 100
        Me.InputLabel.Text = StringTable.Lookup(-1251676043)
        '
        'InputTextBox
        '
        Me.InputTextBox.Location = New System.Drawing.Point(521, 108)
        Me.InputTextBox.MaxLength = 60
        Me.InputTextBox.Name = StringTable.Lookup(-1251676060)
        Me.InputTextBox.Size = New System.Drawing.Size(210, 20)
        Me.InputTextBox.TabIndex = 99
        '
        'SecondComboBox
        '
        Me.SecondComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SecondComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.SecondComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SecondComboBox.Font = New System.Drawing.Font(StringTable.Lookup(-1251574282), 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SecondComboBox.FormattingEnabled = True
        Me.SecondComboBox.Items.AddRange(New Object() {StringTable.Lookup(-1251619234)})
        Me.SecondComboBox.Location = New System.Drawing.Point(521, 54)
        Me.SecondComboBox.Name = StringTable.Lookup(-1251676083)
        Me.SecondComboBox.Size = New System.Drawing.Size(210, 24)
        Me.SecondComboBox.TabIndex = 98
        '
        'CheckBox42
        '
        Me.CheckBox42.AutoSize = True
        Me.CheckBox42.Location = New System.Drawing.Point(405, 24)
        Me.CheckBox42.Name = StringTable.Lookup(-1251676117)
        Me.CheckBox42.Size = New System.Drawing.Size(142, 17)
        Me.CheckBox42.TabIndex = 96
        Me.CheckBox42.Text = StringTable.Lookup(-1251674123)
        Me.CheckBox42.UseVisualStyleBackColor = True
        '
        'CheckBox232
        '
        Me.CheckBox232.AutoSize = True
        Me.CheckBox232.Location = New System.Drawing.Point(22, 228)
        Me.CheckBox232.Name = StringTable.Lookup(-1251674153)
        Me.CheckBox232.Size = New System.Drawing.Size(122, 17)
        Me.CheckBox232.TabIndex = 95
        Me.CheckBox232.Text = StringTable.Lookup(-1251674167)
        Me.CheckBox232.UseVisualStyleBackColor = True
        '
        'ModeLabel
        '
        Me.ModeLabel.AutoSize = True
        Me.ModeLabel.Location = New System.Drawing.Point(238, 191)
        Me.ModeLabel.Name = StringTable.Lookup(-1251674208)
        Me.ModeLabel.Size = New System.Drawing.Size(148, 13)
        Me.ModeLabel.TabIndex = 89
        Me.ModeLabel.Text = StringTable.Lookup(-1251674228)
        '
        'ModeComboBox
        '
        Me.ModeComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ModeComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ModeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ModeComboBox.Font = New System.Drawing.Font(StringTable.Lookup(-1251574282), 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ModeComboBox.FormattingEnabled = True
        Me.ModeComboBox.Location = New System.Drawing.Point(22, 186)
        Me.ModeComboBox.Name = StringTable.Lookup(-1251674264)
        Me.ModeComboBox.Size = New System.Drawing.Size(210, 24)
        Me.ModeComboBox.TabIndex = 88
        '
        'ThirdTabPage
        '
        Me.ThirdTabPage.AutoScroll = True
        Me.ThirdTabPage.Controls.Add(Me.CheckBox43)
        Me.ThirdTabPage.Controls.Add(Me.GetSendSupplierEmailsToAddress2)
        Me.ThirdTabPage.Controls.Add(Me.CheckBox44)
        Me.ThirdTabPage.Controls.Add(Me.GetAllowNotes1And2ToBeUsable)
        Me.ThirdTabPage.Controls.Add(Me.GetPullThroughSupplierAnalysisValuesToNotes)
        Me.ThirdTabPage.Controls.Add(Me.GetShowUnitsInEmails)
        Me.ThirdTabPage.Controls.Add(Me.GetShowProjectsInEmails)
        Me.ThirdTabPage.Controls.Add(Me.GetShowCostCodesInEmails)
        Me.ThirdTabPage.Controls.Add(Me.GetPdfFilename)
        Me.ThirdTabPage.Controls.Add(Me.GetGroupUnderOneHeader)
        Me.ThirdTabPage.Controls.Add(Me.GetGroupInvoicesByProduct)
        Me.ThirdTabPage.Controls.Add(Me.GetGroupInvoicesByNominal)
        Me.ThirdTabPage.Controls.Add(Me.CheckBox45)
        Me.ThirdTabPage.Controls.Add(Me.PictureBox3)
        Me.ThirdTabPage.Controls.Add(Me.PictureBox2)
        Me.ThirdTabPage.Controls.Add(Me.CheckBox23)
        Me.ThirdTabPage.Controls.Add(Me.PictureBox1)
        Me.ThirdTabPage.Controls.Add(Me.CheckBox202)
        Me.ThirdTabPage.Controls.Add(Me.CheckBox19)
        Me.ThirdTabPage.Controls.Add(Me.CheckBox18)
        Me.ThirdTabPage.Controls.Add(Me.CheckBox13)
        Me.ThirdTabPage.Controls.Add(Me.Label3)
        Me.ThirdTabPage.Controls.Add(Me.TextBox1)
        Me.ThirdTabPage.Controls.Add(Me.Label2)
        Me.ThirdTabPage.Controls.Add(Me.CheckBox46)
        Me.ThirdTabPage.Controls.Add(Me.ComboBox2)
        Me.ThirdTabPage.Controls.Add(Me.CheckBox5)
        Me.ThirdTabPage.Controls.Add(Me.Label1)
        Me.ThirdTabPage.Controls.Add(Me.ComboBox1)
        Me.ThirdTabPage.Controls.Add(Me.CheckBox2)
        Me.ThirdTabPage.Controls.Add(Me.CheckBox31)
        Me.ThirdTabPage.Controls.Add(Me.CheckBox47)
        Me.ThirdTabPage.Controls.Add(Me.CheckBox29)
        Me.ThirdTabPage.Controls.Add(Me.CheckBox17)
        Me.ThirdTabPage.Controls.Add(Me.CheckBox182)
        Me.ThirdTabPage.Controls.Add(Me.CheckBox16)
        Me.ThirdTabPage.Controls.Add(Me.CheckBox14)
        Me.ThirdTabPage.Controls.Add(Me.CheckBox152)
        Me.ThirdTabPage.Controls.Add(Me.CheckBox04)
        Me.ThirdTabPage.Controls.Add(Me.CheckBox37)
        Me.ThirdTabPage.Controls.Add(Me.CheckBox03)
        Me.ThirdTabPage.Controls.Add(Me.CheckBox12)
        Me.ThirdTabPage.Controls.Add(Me.CheckBox05)
        Me.ThirdTabPage.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.ThirdTabPage.Location = New System.Drawing.Point(4, 44)
        Me.ThirdTabPage.Name = StringTable.Lookup(-1251674316)
        Me.ThirdTabPage.Size = New System.Drawing.Size(756, 602)
        Me.ThirdTabPage.TabIndex = 3
        Me.ThirdTabPage.Text = StringTable.Lookup(-1251674328)
        Me.ThirdTabPage.UseVisualStyleBackColor = True
        '
        'CheckBox43
        '
        Me.CheckBox43.AutoSize = True
        Me.CheckBox43.Location = New System.Drawing.Point(407, 152)
        Me.CheckBox43.Name = StringTable.Lookup(-1251674362)
        Me.CheckBox43.Size = New System.Drawing.Size(247, 17)
        Me.CheckBox43.TabIndex = 193
        Me.CheckBox43.Text = StringTable.Lookup(-1251674388)
        Me.CheckBox43.UseVisualStyleBackColor = True
        '
        'GetSendSupplierEmailsToAddress2
        '
        Me.GetSendSupplierEmailsToAddress2.AutoSize = True
        Me.GetSendSupplierEmailsToAddress2.Location = New System.Drawing.Point(407, 120)
        Me.GetSendSupplierEmailsToAddress2.Name = StringTable.Lookup(-1251674438)
        Me.GetSendSupplierEmailsToAddress2.Size = New System.Drawing.Size(247, 17)
        Me.GetSendSupplierEmailsToAddress2.TabIndex = 192
        Me.GetSendSupplierEmailsToAddress2.Text = StringTable.Lookup(-1251674496)
        Me.GetSendSupplierEmailsToAddress2.UseVisualStyleBackColor = True
        '
        'CheckBox44
        '
        Me.CheckBox44.AutoSize = True
        Me.CheckBox44.Location = New System.Drawing.Point(407, 88)
        Me.CheckBox44.Name = StringTable.Lookup(-1251674530)
        Me.CheckBox44.Size = New System.Drawing.Size(247, 17)
        Me.CheckBox44.TabIndex = 191
        Me.CheckBox44.Text = StringTable.Lookup(-1251674588)
        Me.CheckBox44.UseVisualStyleBackColor = True
        '
        'GetAllowNotes1And2ToBeUsable
        '
        Me.GetAllowNotes1And2ToBeUsable.BackgroundImage = CType(Resources2.GetImage07(), System.Drawing.Image)
        Me.GetAllowNotes1And2ToBeUsable.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GetAllowNotes1And2ToBeUsable.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GetAllowNotes1And2ToBeUsable.Location = New System.Drawing.Point(724, 494)
        Me.GetAllowNotes1And2ToBeUsable.Name = StringTable.Lookup(-1251674638)
        Me.GetAllowNotes1And2ToBeUsable.Size = New System.Drawing.Size(20, 20)
        Me.GetAllowNotes1And2ToBeUsable.TabIndex = 190
        Me.GetAllowNotes1And2ToBeUsable.TabStop = False
        Me.GetDisableEmailNotifications.SetToolTip(Me.GetAllowNotes1And2ToBeUsable, StringTable.Lookup(-1251674670))
        '
        'GetShowUnitsInEmails
        '
        Me.GetShowUnitsInEmails.AutoSize = True
        Me.GetShowUnitsInEmails.Location = New System.Drawing.Point(404, 508)
        Me.GetShowUnitsInEmails.Name = StringTable.Lookup(-1251674841)
        Me.GetShowUnitsInEmails.Size = New System.Drawing.Size(86, 13)
        Me.GetShowUnitsInEmails.TabIndex = 188
        Me.GetShowUnitsInEmails.Text = StringTable.Lookup(-1251674849)
        '
        'GetShowProjectsInEmails
        '
        Me.GetShowProjectsInEmails.Location = New System.Drawing.Point(506, 505)
        Me.GetShowProjectsInEmails.MaxLength = 50
        Me.GetShowProjectsInEmails.Name = StringTable.Lookup(-1251674892)
        Me.GetShowProjectsInEmails.Size = New System.Drawing.Size(210, 20)
        Me.GetShowProjectsInEmails.TabIndex = 187
        '
        'GetShowCostCodesInEmails
        '
        Me.GetShowCostCodesInEmails.AutoSize = True
        Me.GetShowCostCodesInEmails.Location = New System.Drawing.Point(404, 482)
        Me.GetShowCostCodesInEmails.Name = StringTable.Lookup(-1251674900)
        Me.GetShowCostCodesInEmails.Size = New System.Drawing.Size(70, 13)
        Me.GetShowCostCodesInEmails.TabIndex = 186
        Me.GetShowCostCodesInEmails.Text = StringTable.Lookup(-1251674917)
        '
        'GetPdfFilename
        '
        Me.GetPdfFilename.Location = New System.Drawing.Point(506, 479)
        Me.GetPdfFilename.MaxLength = 50
        Me.GetPdfFilename.Name = StringTable.Lookup(-1251674956)
        Me.GetPdfFilename.Size = New System.Drawing.Size(210, 20)
        Me.GetPdfFilename.TabIndex = 185
        '
        'GetGroupUnderOneHeader
        '
        Me.GetGroupUnderOneHeader.AutoSize = True
        Me.GetGroupUnderOneHeader.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.GetGroupUnderOneHeader.Location = New System.Drawing.Point(22, 527)
        Me.GetGroupUnderOneHeader.Name = StringTable.Lookup(-1251674973)
        Me.GetGroupUnderOneHeader.Size = New System.Drawing.Size(318, 17)
        Me.GetGroupUnderOneHeader.TabIndex = 184
        Me.GetGroupUnderOneHeader.Text = StringTable.Lookup(-1251675002)
        Me.GetGroupUnderOneHeader.UseVisualStyleBackColor = True
        '
        'GetGroupInvoicesByProduct
        '
        Me.GetGroupInvoicesByProduct.AutoSize = True
        Me.GetGroupInvoicesByProduct.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.GetGroupInvoicesByProduct.Location = New System.Drawing.Point(22, 498)
        Me.GetGroupInvoicesByProduct.Name = StringTable.Lookup(-1251675059)
        Me.GetGroupInvoicesByProduct.Size = New System.Drawing.Size(219, 17)
        Me.GetGroupInvoicesByProduct.TabIndex = 183
        Me.GetGroupInvoicesByProduct.Text = StringTable.Lookup(-1251675091)
        Me.GetGroupInvoicesByProduct.UseVisualStyleBackColor = True
        '
        'GetGroupInvoicesByNominal
        '
        Me.GetGroupInvoicesByNominal.AutoSize = True
        Me.GetGroupInvoicesByNominal.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.GetGroupInvoicesByNominal.Location = New System.Drawing.Point(22, 466)
        Me.GetGroupInvoicesByNominal.Name = StringTable.Lookup(-1251685379)
        Me.GetGroupInvoicesByNominal.Size = New System.Drawing.Size(318, 17)
        Me.GetGroupInvoicesByNominal.TabIndex = 182
        Me.GetGroupInvoicesByNominal.Text = StringTable.Lookup(-1251685411)
        Me.GetGroupInvoicesByNominal.UseVisualStyleBackColor = True
        '
        'CheckBox45
        '
        Me.CheckBox45.AutoSize = True
        Me.CheckBox45.Location = New System.Drawing.Point(407, 56)
        Me.CheckBox45.Name = StringTable.Lookup(-1251685473)
        Me.CheckBox45.Size = New System.Drawing.Size(309, 17)
        Me.CheckBox45.TabIndex = 181
        Me.CheckBox45.Text = StringTable.Lookup(-1251685521)
        Me.CheckBox45.UseVisualStyleBackColor = True
        '
        'PictureBox3
        '
        Me.PictureBox3.BackgroundImage = CType(Resources2.GetImage07(), System.Drawing.Image)
        Me.PictureBox3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox3.Location = New System.Drawing.Point(218, 245)
        Me.PictureBox3.Name = StringTable.Lookup(-1251639824)
        Me.PictureBox3.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox3.TabIndex = 180
        Me.PictureBox3.TabStop = False
        Me.ToolTip3.SetToolTip(Me.PictureBox3, StringTable.Lookup(-1251685591))
        '
        'PictureBox2
        '
        Me.PictureBox2.BackgroundImage = CType(Resources2.GetImage07(), System.Drawing.Image)
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox2.Location = New System.Drawing.Point(656, 405)
        Me.PictureBox2.Name = StringTable.Lookup(-1251685789)
        Me.PictureBox2.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox2.TabIndex = 179
        Me.PictureBox2.TabStop = False
        Me.ToolTip2.SetToolTip(Me.PictureBox2, StringTable.Lookup(-1251685820))
        '
        'CheckBox23
        '
        Me.CheckBox23.AutoSize = True
        Me.CheckBox23.Location = New System.Drawing.Point(407, 408)
        Me.CheckBox23.Name = StringTable.Lookup(-1251685959)
        Me.CheckBox23.Size = New System.Drawing.Size(243, 17)
        Me.CheckBox23.TabIndex = 178
        Me.CheckBox23.Text = StringTable.Lookup(-1251686009)
        Me.CheckBox23.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImage = CType(Resources2.GetImage07(), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Location = New System.Drawing.Point(233, 117)
        Me.PictureBox1.Name = StringTable.Lookup(-1251686052)
        Me.PictureBox1.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox1.TabIndex = 177
        Me.PictureBox1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox1, StringTable.Lookup(-1251686089))
        '
        'CheckBox202
        '
        Me.CheckBox202.AutoSize = True
        Me.CheckBox202.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox202.Location = New System.Drawing.Point(407, 344)
        Me.CheckBox202.Name = StringTable.Lookup(-1251686281)
        Me.CheckBox202.Size = New System.Drawing.Size(211, 17)
        Me.CheckBox202.TabIndex = 176
        Me.CheckBox202.Text = StringTable.Lookup(-1251686312)
        Me.CheckBox202.UseVisualStyleBackColor = True
        '
        'CheckBox19
        '
        Me.CheckBox19.AutoSize = True
        Me.CheckBox19.Location = New System.Drawing.Point(57, 340)
        Me.CheckBox19.Name = StringTable.Lookup(-1251686353)
        Me.CheckBox19.Size = New System.Drawing.Size(220, 17)
        Me.CheckBox19.TabIndex = 175
        Me.CheckBox19.Text = StringTable.Lookup(-1251684365)
        Me.CheckBox19.UseVisualStyleBackColor = True
        '
        'CheckBox18
        '
        Me.CheckBox18.AutoSize = True
        Me.CheckBox18.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox18.Location = New System.Drawing.Point(407, 444)
        Me.CheckBox18.Name = StringTable.Lookup(-1251684415)
        Me.CheckBox18.Size = New System.Drawing.Size(310, 17)
        Me.CheckBox18.TabIndex = 174
        Me.CheckBox18.Text = StringTable.Lookup(-1251684452)
        Me.CheckBox18.UseVisualStyleBackColor = True
        '
        'CheckBox13
        '
        Me.CheckBox13.AutoSize = True
        Me.CheckBox13.Location = New System.Drawing.Point(407, 376)
        Me.CheckBox13.Name = StringTable.Lookup(-1251684516)
        Me.CheckBox13.Size = New System.Drawing.Size(253, 17)
        Me.CheckBox13.TabIndex = 141
        Me.CheckBox13.Text = StringTable.Lookup(-1251684564)
        Me.CheckBox13.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(437, 248)
        Me.Label3.Name = StringTable.Lookup(-1251684610)
        Me.Label3.Size = New System.Drawing.Size(54, 13)
        Me.Label3.TabIndex = 140
        Me.Label3.Text = StringTable.Lookup(-1251684654)
        Me.Label3.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(534, 245)
        Me.TextBox1.MaxLength = 20
        Me.TextBox1.Name = StringTable.Lookup(-1251684670)
        Me.TextBox1.Size = New System.Drawing.Size(210, 20)
        Me.TextBox1.TabIndex = 139
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox1.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(437, 280)
        Me.Label2.Name = StringTable.Lookup(-1251684698)
        Me.Label2.Size = New System.Drawing.Size(75, 13)
        Me.Label2.TabIndex = 138
        Me.Label2.Text = StringTable.Lookup(-1251684729)
        Me.Label2.Visible = False
        '
        'CheckBox46
        '
        Me.CheckBox46.AutoSize = True
        Me.CheckBox46.Location = New System.Drawing.Point(438, 312)
        Me.CheckBox46.Name = StringTable.Lookup(-1251684749)
        Me.CheckBox46.Size = New System.Drawing.Size(180, 17)
        Me.CheckBox46.TabIndex = 137
        Me.CheckBox46.Text = StringTable.Lookup(-1251684776)
        Me.CheckBox46.UseVisualStyleBackColor = True
        Me.CheckBox46.Visible = False
        '
        'ComboBox2
        '
        Me.ComboBox2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ComboBox2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Font = New System.Drawing.Font(StringTable.Lookup(-1251574282), 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Items.AddRange(New Object() {StringTable.Lookup(-1251619234)})
        Me.ComboBox2.Location = New System.Drawing.Point(534, 275)
        Me.ComboBox2.Name = StringTable.Lookup(-1251684832)
        Me.ComboBox2.Size = New System.Drawing.Size(210, 24)
        Me.ComboBox2.TabIndex = 136
        Me.ComboBox2.Visible = False
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(407, 216)
        Me.CheckBox5.Name = StringTable.Lookup(-1251684862)
        Me.CheckBox5.Size = New System.Drawing.Size(167, 17)
        Me.CheckBox5.TabIndex = 135
        Me.CheckBox5.Text = StringTable.Lookup(-1251684884)
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 374)
        Me.Label1.Name = StringTable.Lookup(-1251577945)
        Me.Label1.Size = New System.Drawing.Size(133, 13)
        Me.Label1.TabIndex = 128
        Me.Label1.Text = StringTable.Lookup(-1251684919)
        '
        'ComboBox1
        '
        Me.ComboBox1.Font = New System.Drawing.Font(StringTable.Lookup(-1251574282), 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {StringTable.Lookup(-1251648689), StringTable.Lookup(-1251587203)})
        Me.ComboBox1.Location = New System.Drawing.Point(164, 369)
        Me.ComboBox1.Name = StringTable.Lookup(-1251684951)
        Me.ComboBox1.Size = New System.Drawing.Size(160, 24)
        Me.ComboBox1.TabIndex = 127
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(22, 434)
        Me.CheckBox2.Name = StringTable.Lookup(-1251684988)
        Me.CheckBox2.Size = New System.Drawing.Size(306, 17)
        Me.CheckBox2.TabIndex = 124
        Me.CheckBox2.Text = StringTable.Lookup(-1251685038)
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox31
        '
        Me.CheckBox31.AutoSize = True
        Me.CheckBox31.Location = New System.Drawing.Point(407, 541)
        Me.CheckBox31.Name = StringTable.Lookup(-1251685089)
        Me.CheckBox31.Size = New System.Drawing.Size(265, 17)
        Me.CheckBox31.TabIndex = 112
        Me.CheckBox31.Text = StringTable.Lookup(-1251685123)
        Me.CheckBox31.UseVisualStyleBackColor = True
        Me.CheckBox31.Visible = False
        '
        'CheckBox47
        '
        Me.CheckBox47.AutoSize = True
        Me.CheckBox47.Location = New System.Drawing.Point(407, 184)
        Me.CheckBox47.Name = StringTable.Lookup(-1251685170)
        Me.CheckBox47.Size = New System.Drawing.Size(212, 17)
        Me.CheckBox47.TabIndex = 111
        Me.CheckBox47.Text = StringTable.Lookup(-1251685231)
        Me.CheckBox47.UseVisualStyleBackColor = True
        Me.CheckBox47.Visible = False
        '
        'CheckBox29
        '
        Me.CheckBox29.AutoSize = True
        Me.CheckBox29.Location = New System.Drawing.Point(407, 24)
        Me.CheckBox29.Name = StringTable.Lookup(-1251685275)
        Me.CheckBox29.Size = New System.Drawing.Size(229, 17)
        Me.CheckBox29.TabIndex = 110
        Me.CheckBox29.Text = StringTable.Lookup(-1251685323)
        Me.CheckBox29.UseVisualStyleBackColor = True
        '
        'CheckBox17
        '
        Me.CheckBox17.AutoSize = True
        Me.CheckBox17.Location = New System.Drawing.Point(57, 276)
        Me.CheckBox17.Name = StringTable.Lookup(-1251685372)
        Me.CheckBox17.Size = New System.Drawing.Size(222, 17)
        Me.CheckBox17.TabIndex = 91
        Me.CheckBox17.Text = StringTable.Lookup(-1251687445)
        Me.CheckBox17.UseVisualStyleBackColor = True
        '
        'CheckBox182
        '
        Me.CheckBox182.AutoSize = True
        Me.CheckBox182.Location = New System.Drawing.Point(57, 308)
        Me.CheckBox182.Name = StringTable.Lookup(-1251687495)
        Me.CheckBox182.Size = New System.Drawing.Size(228, 17)
        Me.CheckBox182.TabIndex = 90
        Me.CheckBox182.Text = StringTable.Lookup(-1251687540)
        Me.CheckBox182.UseVisualStyleBackColor = True
        '
        'CheckBox16
        '
        Me.CheckBox16.AutoSize = True
        Me.CheckBox16.Location = New System.Drawing.Point(22, 248)
        Me.CheckBox16.Name = StringTable.Lookup(-1251687598)
        Me.CheckBox16.Size = New System.Drawing.Size(196, 17)
        Me.CheckBox16.TabIndex = 89
        Me.CheckBox16.Text = StringTable.Lookup(-1251687626)
        Me.CheckBox16.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.CheckBox48)
        Me.TabPage1.Controls.Add(Me.GetHideDueDateOnLineItems)
        Me.TabPage1.Controls.Add(Me.GetHideDueDateOnHeader)
        Me.TabPage1.Controls.Add(Me.GetHideUnits)
        Me.TabPage1.Controls.Add(Me.GetHideVatOnLineItems)
        Me.TabPage1.Controls.Add(Me.CheckBox49)
        Me.TabPage1.Controls.Add(Me.GetHideDiscountFields)
        Me.TabPage1.Controls.Add(Me.CheckBox262)
        Me.TabPage1.Controls.Add(Me.CheckBox24)
        Me.TabPage1.Controls.Add(Me.CheckBox25)
        Me.TabPage1.Controls.Add(Me.Label19)
        Me.TabPage1.Controls.Add(Me.ComboBox3)
        Me.TabPage1.Controls.Add(Me.CheckBox142)
        Me.TabPage1.Controls.Add(Me.CheckBox15)
        Me.TabPage1.Controls.Add(Me.CheckBox162)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.TextBox10)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.TextBox11)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.TextBox12)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.TextBox13)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.TextBox14)
        Me.TabPage1.Controls.Add(Me.Label17)
        Me.TabPage1.Controls.Add(Me.TextBox15)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.TextBox16)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.TextBox9)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.TextBox8)
        Me.TabPage1.Controls.Add(Me.CheckBox122)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.TextBox2)
        Me.TabPage1.Controls.Add(Me.CheckBox6)
        Me.TabPage1.Controls.Add(Me.CheckBox7)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.TextBox3)
        Me.TabPage1.Controls.Add(Me.CheckBox8)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.TextBox4)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.TextBox5)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.TextBox6)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.TextBox7)
        Me.TabPage1.Controls.Add(Me.CheckBox50)
        Me.TabPage1.Controls.Add(Me.CheckBox10)
        Me.TabPage1.Controls.Add(Me.CheckBox112)
        Me.TabPage1.Location = New System.Drawing.Point(4, 44)
        Me.TabPage1.Name = StringTable.Lookup(-1251687653)
        Me.TabPage1.Size = New System.Drawing.Size(756, 602)
        Me.TabPage1.TabIndex = 4
        Me.TabPage1.Text = StringTable.Lookup(-1251687681)
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'CheckBox48
        '
        Me.CheckBox48.AutoSize = True
        Me.CheckBox48.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox48.Location = New System.Drawing.Point(22, 568)
        Me.CheckBox48.Name = StringTable.Lookup(-1251687723)
        Me.CheckBox48.Size = New System.Drawing.Size(155, 17)
        Me.CheckBox48.TabIndex = 187
        Me.CheckBox48.Text = StringTable.Lookup(-1251687742)
        Me.CheckBox48.UseVisualStyleBackColor = True
        '
        'GetHideDueDateOnLineItems
        '
        Me.GetHideDueDateOnLineItems.AutoSize = True
        Me.GetHideDueDateOnLineItems.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.GetHideDueDateOnLineItems.Location = New System.Drawing.Point(395, 568)
        Me.GetHideDueDateOnLineItems.Name = StringTable.Lookup(-1251687762)
        Me.GetHideDueDateOnLineItems.Size = New System.Drawing.Size(154, 17)
        Me.GetHideDueDateOnLineItems.TabIndex = 186
        Me.GetHideDueDateOnLineItems.Text = StringTable.Lookup(-1251687794)
        Me.GetHideDueDateOnLineItems.UseVisualStyleBackColor = True
        '
        'GetHideDueDateOnHeader
        '
        Me.GetHideDueDateOnHeader.AutoSize = True
        Me.GetHideDueDateOnHeader.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.GetHideDueDateOnHeader.Location = New System.Drawing.Point(395, 536)
        Me.GetHideDueDateOnHeader.Name = StringTable.Lookup(-1251687832)
        Me.GetHideDueDateOnHeader.Size = New System.Drawing.Size(162, 17)
        Me.GetHideDueDateOnHeader.TabIndex = 185
        Me.GetHideDueDateOnHeader.Text = StringTable.Lookup(-1251687857)
        Me.GetHideDueDateOnHeader.UseVisualStyleBackColor = True
        '
        'GetHideUnits
        '
        Me.GetHideUnits.AutoSize = True
        Me.GetHideUnits.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.GetHideUnits.Location = New System.Drawing.Point(395, 504)
        Me.GetHideUnits.Name = StringTable.Lookup(-1251687890)
        Me.GetHideUnits.Size = New System.Drawing.Size(156, 17)
        Me.GetHideUnits.TabIndex = 184
        Me.GetHideUnits.Text = StringTable.Lookup(-1251687909)
        Me.GetHideUnits.UseVisualStyleBackColor = True
        '
        'GetHideVatOnLineItems
        '
        Me.GetHideVatOnLineItems.AutoSize = True
        Me.GetHideVatOnLineItems.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.GetHideVatOnLineItems.Location = New System.Drawing.Point(22, 536)
        Me.GetHideVatOnLineItems.Name = StringTable.Lookup(-1251687962)
        Me.GetHideVatOnLineItems.Size = New System.Drawing.Size(171, 17)
        Me.GetHideVatOnLineItems.TabIndex = 183
        Me.GetHideVatOnLineItems.Text = StringTable.Lookup(-1251687974)
        Me.GetHideVatOnLineItems.UseVisualStyleBackColor = True
        '
        'CheckBox49
        '
        Me.CheckBox49.AutoSize = True
        Me.CheckBox49.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox49.Location = New System.Drawing.Point(22, 504)
        Me.CheckBox49.Name = StringTable.Lookup(-1251688026)
        Me.CheckBox49.Size = New System.Drawing.Size(165, 17)
        Me.CheckBox49.TabIndex = 182
        Me.CheckBox49.Text = StringTable.Lookup(-1251688038)
        Me.CheckBox49.UseVisualStyleBackColor = True
        '
        'GetHideDiscountFields
        '
        Me.GetHideDiscountFields.AutoSize = True
        Me.GetHideDiscountFields.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.GetHideDiscountFields.Location = New System.Drawing.Point(22, 472)
        Me.GetHideDiscountFields.Name = StringTable.Lookup(-1251688090)
        Me.GetHideDiscountFields.Size = New System.Drawing.Size(118, 17)
        Me.GetHideDiscountFields.TabIndex = 181
        Me.GetHideDiscountFields.Text = StringTable.Lookup(-1251688102)
        Me.GetHideDiscountFields.UseVisualStyleBackColor = True
        '
        'CheckBox262
        '
        Me.CheckBox262.AutoSize = True
        Me.CheckBox262.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox262.Location = New System.Drawing.Point(22, 440)
        Me.CheckBox262.Name = StringTable.Lookup(-1251688129)
        Me.CheckBox262.Size = New System.Drawing.Size(277, 17)
        Me.CheckBox262.TabIndex = 180
        Me.CheckBox262.Text = StringTable.Lookup(-1251688192)
        Me.CheckBox262.UseVisualStyleBackColor = True
        '
        'CheckBox24
        '
        Me.CheckBox24.AutoSize = True
        Me.CheckBox24.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox24.Location = New System.Drawing.Point(395, 440)
        Me.CheckBox24.Name = StringTable.Lookup(-1251688232)
        Me.CheckBox24.Size = New System.Drawing.Size(236, 17)
        Me.CheckBox24.TabIndex = 179
        Me.CheckBox24.Text = StringTable.Lookup(-1251688276)
        Me.CheckBox24.UseVisualStyleBackColor = True
        '
        'CheckBox25
        '
        Me.CheckBox25.AutoSize = True
        Me.CheckBox25.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox25.Location = New System.Drawing.Point(395, 472)
        Me.CheckBox25.Name = StringTable.Lookup(-1251688327)
        Me.CheckBox25.Size = New System.Drawing.Size(236, 17)
        Me.CheckBox25.TabIndex = 178
        Me.CheckBox25.Text = StringTable.Lookup(-1251688371)
        Me.CheckBox25.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.Label19.Location = New System.Drawing.Point(22, 376)
        Me.Label19.Name = StringTable.Lookup(-1251688418)
        Me.Label19.Size = New System.Drawing.Size(80, 13)
        Me.Label19.TabIndex = 177
        Me.Label19.Text = StringTable.Lookup(-1251686410)
        '
        'ComboBox3
        '
        Me.ComboBox3.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ComboBox3.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.Font = New System.Drawing.Font(StringTable.Lookup(-1251574282), 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Location = New System.Drawing.Point(119, 371)
        Me.ComboBox3.Name = StringTable.Lookup(-1251686420)
        Me.ComboBox3.Size = New System.Drawing.Size(210, 24)
        Me.ComboBox3.TabIndex = 176
        '
        'CheckBox142
        '
        Me.CheckBox142.AutoSize = True
        Me.CheckBox142.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox142.Location = New System.Drawing.Point(22, 312)
        Me.CheckBox142.Name = StringTable.Lookup(-1251686460)
        Me.CheckBox142.Size = New System.Drawing.Size(182, 17)
        Me.CheckBox142.TabIndex = 175
        Me.CheckBox142.Text = StringTable.Lookup(-1251686484)
        Me.CheckBox142.UseVisualStyleBackColor = True
        '
        'CheckBox15
        '
        Me.CheckBox15.AutoSize = True
        Me.CheckBox15.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox15.Location = New System.Drawing.Point(22, 344)
        Me.CheckBox15.Name = StringTable.Lookup(-1251686540)
        Me.CheckBox15.Size = New System.Drawing.Size(153, 17)
        Me.CheckBox15.TabIndex = 174
        Me.CheckBox15.Text = StringTable.Lookup(-1251686572)
        Me.CheckBox15.UseVisualStyleBackColor = True
        '
        'CheckBox162
        '
        Me.CheckBox162.AutoSize = True
        Me.CheckBox162.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox162.Location = New System.Drawing.Point(55, 408)
        Me.CheckBox162.Name = StringTable.Lookup(-1251686602)
        Me.CheckBox162.Size = New System.Drawing.Size(142, 17)
        Me.CheckBox162.TabIndex = 172
        Me.CheckBox162.Text = StringTable.Lookup(-1251686634)
        Me.CheckBox162.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.Label12.Location = New System.Drawing.Point(392, 216)
        Me.Label12.Name = StringTable.Lookup(-1251686646)
        Me.Label12.Size = New System.Drawing.Size(119, 13)
        Me.Label12.TabIndex = 171
        Me.Label12.Text = StringTable.Lookup(-1251686680)
        '
        'TextBox10
        '
        Me.TextBox10.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.TextBox10.Location = New System.Drawing.Point(520, 213)
        Me.TextBox10.MaxLength = 20
        Me.TextBox10.Name = StringTable.Lookup(-1251686709)
        Me.TextBox10.Size = New System.Drawing.Size(210, 20)
        Me.TextBox10.TabIndex = 170
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.Label13.Location = New System.Drawing.Point(392, 248)
        Me.Label13.Name = StringTable.Lookup(-1251686763)
        Me.Label13.Size = New System.Drawing.Size(109, 13)
        Me.Label13.TabIndex = 169
        Me.Label13.Text = StringTable.Lookup(-1251686775)
        '
        'TextBox11
        '
        Me.TextBox11.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.TextBox11.Location = New System.Drawing.Point(520, 245)
        Me.TextBox11.MaxLength = 20
        Me.TextBox11.Name = StringTable.Lookup(-1251686807)
        Me.TextBox11.Size = New System.Drawing.Size(210, 20)
        Me.TextBox11.TabIndex = 168
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.Label14.Location = New System.Drawing.Point(392, 408)
        Me.Label14.Name = StringTable.Lookup(-1251686857)
        Me.Label14.Size = New System.Drawing.Size(106, 13)
        Me.Label14.TabIndex = 167
        Me.Label14.Text = StringTable.Lookup(-1251686872)
        '
        'TextBox12
        '
        Me.TextBox12.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.TextBox12.Location = New System.Drawing.Point(520, 405)
        Me.TextBox12.MaxLength = 20
        Me.TextBox12.Name = StringTable.Lookup(-1251686900)
        Me.TextBox12.Size = New System.Drawing.Size(210, 20)
        Me.TextBox12.TabIndex = 166
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.Label15.Location = New System.Drawing.Point(392, 376)
        Me.Label15.Name = StringTable.Lookup(-1251686943)
        Me.Label15.Size = New System.Drawing.Size(106, 13)
        Me.Label15.TabIndex = 165
        Me.Label15.Text = StringTable.Lookup(-1251686950)
        '
        'TextBox13
        '
        Me.TextBox13.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.TextBox13.Location = New System.Drawing.Point(520, 373)
        Me.TextBox13.MaxLength = 20
        Me.TextBox13.Name = StringTable.Lookup(-1251686978)
        Me.TextBox13.Size = New System.Drawing.Size(210, 20)
        Me.TextBox13.TabIndex = 164
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.Label16.Location = New System.Drawing.Point(392, 344)
        Me.Label16.Name = StringTable.Lookup(-1251687021)
        Me.Label16.Size = New System.Drawing.Size(106, 13)
        Me.Label16.TabIndex = 163
        Me.Label16.Text = StringTable.Lookup(-1251687052)
        '
        'TextBox14
        '
        Me.TextBox14.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.TextBox14.Location = New System.Drawing.Point(520, 341)
        Me.TextBox14.MaxLength = 20
        Me.TextBox14.Name = StringTable.Lookup(-1251687064)
        Me.TextBox14.Size = New System.Drawing.Size(210, 20)
        Me.TextBox14.TabIndex = 162
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.Label17.Location = New System.Drawing.Point(392, 312)
        Me.Label17.Name = StringTable.Lookup(-1251687091)
        Me.Label17.Size = New System.Drawing.Size(117, 13)
        Me.Label17.TabIndex = 161
        Me.Label17.Text = StringTable.Lookup(-1251687136)
        '
        'TextBox15
        '
        Me.TextBox15.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.TextBox15.Location = New System.Drawing.Point(520, 309)
        Me.TextBox15.MaxLength = 20
        Me.TextBox15.Name = StringTable.Lookup(-1251687162)
        Me.TextBox15.Size = New System.Drawing.Size(210, 20)
        Me.TextBox15.TabIndex = 160
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.Label18.Location = New System.Drawing.Point(392, 280)
        Me.Label18.Name = StringTable.Lookup(-1251687195)
        Me.Label18.Size = New System.Drawing.Size(113, 13)
        Me.Label18.TabIndex = 159
        Me.Label18.Text = StringTable.Lookup(-1251687205)
        '
        'TextBox16
        '
        Me.TextBox16.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.TextBox16.Location = New System.Drawing.Point(520, 277)
        Me.TextBox16.MaxLength = 20
        Me.TextBox16.Name = StringTable.Lookup(-1251687240)
        Me.TextBox16.Size = New System.Drawing.Size(210, 20)
        Me.TextBox16.TabIndex = 158
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.Label11.Location = New System.Drawing.Point(392, 184)
        Me.Label11.Name = StringTable.Lookup(-1251687266)
        Me.Label11.Size = New System.Drawing.Size(80, 13)
        Me.Label11.TabIndex = 157
        Me.Label11.Text = StringTable.Lookup(-1251687308)
        '
        'TextBox9
        '
        Me.TextBox9.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.TextBox9.Location = New System.Drawing.Point(520, 181)
        Me.TextBox9.MaxLength = 20
        Me.TextBox9.Name = StringTable.Lookup(-1251687315)
        Me.TextBox9.Size = New System.Drawing.Size(210, 20)
        Me.TextBox9.TabIndex = 156
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.Label10.Location = New System.Drawing.Point(392, 88)
        Me.Label10.Name = StringTable.Lookup(-1251687333)
        Me.Label10.Size = New System.Drawing.Size(115, 13)
        Me.Label10.TabIndex = 155
        Me.Label10.Text = StringTable.Lookup(-1251687368)
        '
        'TextBox8
        '
        Me.TextBox8.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.TextBox8.Location = New System.Drawing.Point(520, 85)
        Me.TextBox8.MaxLength = 20
        Me.TextBox8.Name = StringTable.Lookup(-1251687397)
        Me.TextBox8.Size = New System.Drawing.Size(210, 20)
        Me.TextBox8.TabIndex = 154
        '
        'CheckBox122
        '
        Me.CheckBox122.AutoSize = True
        Me.CheckBox122.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox122.Location = New System.Drawing.Point(22, 280)
        Me.CheckBox122.Name = StringTable.Lookup(-1251681288)
        Me.CheckBox122.Size = New System.Drawing.Size(148, 17)
        Me.CheckBox122.TabIndex = 153
        Me.CheckBox122.Text = StringTable.Lookup(-1251681320)
        Me.CheckBox122.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.Label4.Location = New System.Drawing.Point(21, 248)
        Me.Label4.Name = StringTable.Lookup(-1251618888)
        Me.Label4.Size = New System.Drawing.Size(106, 13)
        Me.Label4.TabIndex = 152
        Me.Label4.Text = StringTable.Lookup(-1251681350)
        '
        'TextBox2
        '
        Me.TextBox2.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.TextBox2.Location = New System.Drawing.Point(149, 245)
        Me.TextBox2.MaxLength = 20
        Me.TextBox2.Name = StringTable.Lookup(-1251620837)
        Me.TextBox2.Size = New System.Drawing.Size(210, 20)
        Me.TextBox2.TabIndex = 151
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox6.Location = New System.Drawing.Point(22, 216)
        Me.CheckBox6.Name = StringTable.Lookup(-1251681383)
        Me.CheckBox6.Size = New System.Drawing.Size(126, 17)
        Me.CheckBox6.TabIndex = 150
        Me.CheckBox6.Text = StringTable.Lookup(-1251681412)
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'CheckBox7
        '
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox7.Location = New System.Drawing.Point(22, 184)
        Me.CheckBox7.Name = StringTable.Lookup(-1251681456)
        Me.CheckBox7.Size = New System.Drawing.Size(321, 17)
        Me.CheckBox7.TabIndex = 149
        Me.CheckBox7.Text = StringTable.Lookup(-1251681501)
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.Label5.Location = New System.Drawing.Point(21, 152)
        Me.Label5.Name = StringTable.Lookup(-1251681556)
        Me.Label5.Size = New System.Drawing.Size(120, 13)
        Me.Label5.TabIndex = 148
        Me.Label5.Text = StringTable.Lookup(-1251681610)
        '
        'TextBox3
        '
        Me.TextBox3.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.TextBox3.Location = New System.Drawing.Point(149, 149)
        Me.TextBox3.MaxLength = 30
        Me.TextBox3.Name = StringTable.Lookup(-1251681642)
        Me.TextBox3.Size = New System.Drawing.Size(210, 20)
        Me.TextBox3.TabIndex = 147
        '
        'CheckBox8
        '
        Me.CheckBox8.AutoSize = True
        Me.CheckBox8.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox8.Location = New System.Drawing.Point(22, 120)
        Me.CheckBox8.Name = StringTable.Lookup(-1251681672)
        Me.CheckBox8.Size = New System.Drawing.Size(157, 17)
        Me.CheckBox8.TabIndex = 146
        Me.CheckBox8.Text = StringTable.Lookup(-1251681724)
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.Label6.Location = New System.Drawing.Point(392, 152)
        Me.Label6.Name = StringTable.Lookup(-1251681753)
        Me.Label6.Size = New System.Drawing.Size(89, 13)
        Me.Label6.TabIndex = 145
        Me.Label6.Text = StringTable.Lookup(-1251681764)
        '
        'TextBox4
        '
        Me.TextBox4.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.TextBox4.Location = New System.Drawing.Point(520, 149)
        Me.TextBox4.MaxLength = 20
        Me.TextBox4.Name = StringTable.Lookup(-1251681804)
        Me.TextBox4.Size = New System.Drawing.Size(210, 20)
        Me.TextBox4.TabIndex = 144
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.Label7.Location = New System.Drawing.Point(392, 120)
        Me.Label7.Name = StringTable.Lookup(-1251681811)
        Me.Label7.Size = New System.Drawing.Size(89, 13)
        Me.Label7.TabIndex = 143
        Me.Label7.Text = StringTable.Lookup(-1251681830)
        '
        'TextBox5
        '
        Me.TextBox5.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.TextBox5.Location = New System.Drawing.Point(520, 117)
        Me.TextBox5.MaxLength = 20
        Me.TextBox5.Name = StringTable.Lookup(-1251681870)
        Me.TextBox5.Size = New System.Drawing.Size(210, 20)
        Me.TextBox5.TabIndex = 142
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.Label8.Location = New System.Drawing.Point(392, 56)
        Me.Label8.Name = StringTable.Lookup(-1251681877)
        Me.Label8.Size = New System.Drawing.Size(127, 13)
        Me.Label8.TabIndex = 141
        Me.Label8.Text = StringTable.Lookup(-1251681909)
        '
        'TextBox6
        '
        Me.TextBox6.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.TextBox6.Location = New System.Drawing.Point(520, 53)
        Me.TextBox6.MaxLength = 20
        Me.TextBox6.Name = StringTable.Lookup(-1251681963)
        Me.TextBox6.Size = New System.Drawing.Size(210, 20)
        Me.TextBox6.TabIndex = 140
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.Label9.Location = New System.Drawing.Point(392, 24)
        Me.Label9.Name = StringTable.Lookup(-1251681987)
        Me.Label9.Size = New System.Drawing.Size(112, 13)
        Me.Label9.TabIndex = 139
        Me.Label9.Text = StringTable.Lookup(-1251682029)
        '
        'TextBox7
        '
        Me.TextBox7.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.TextBox7.Location = New System.Drawing.Point(520, 21)
        Me.TextBox7.MaxLength = 20
        Me.TextBox7.Name = StringTable.Lookup(-1251682064)
        Me.TextBox7.Size = New System.Drawing.Size(210, 20)
        Me.TextBox7.TabIndex = 138
        '
        'CheckBox50
        '
        Me.CheckBox50.AutoSize = True
        Me.CheckBox50.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox50.Location = New System.Drawing.Point(22, 24)
        Me.CheckBox50.Name = StringTable.Lookup(-1251682090)
        Me.CheckBox50.Size = New System.Drawing.Size(198, 17)
        Me.CheckBox50.TabIndex = 137
        Me.CheckBox50.Text = StringTable.Lookup(-1251682114)
        Me.CheckBox50.UseVisualStyleBackColor = True
        '
        'CheckBox10
        '
        Me.CheckBox10.AutoSize = True
        Me.CheckBox10.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox10.Location = New System.Drawing.Point(22, 56)
        Me.CheckBox10.Name = StringTable.Lookup(-1251682176)
        Me.CheckBox10.Size = New System.Drawing.Size(215, 17)
        Me.CheckBox10.TabIndex = 136
        Me.CheckBox10.Text = StringTable.Lookup(-1251682219)
        Me.CheckBox10.UseVisualStyleBackColor = True
        '
        'CheckBox112
        '
        Me.CheckBox112.AutoSize = True
        Me.CheckBox112.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.CheckBox112.Location = New System.Drawing.Point(22, 88)
        Me.CheckBox112.Name = StringTable.Lookup(-1251682248)
        Me.CheckBox112.Size = New System.Drawing.Size(203, 17)
        Me.CheckBox112.TabIndex = 135
        Me.CheckBox112.Text = StringTable.Lookup(-1251682304)
        Me.CheckBox112.UseVisualStyleBackColor = True
        '
        'SecondTabPage
        '
        Me.SecondTabPage.Controls.Add(Me.GetRestrictToPurchaseNominalsThroughout)
        Me.SecondTabPage.Controls.Add(Me.GetSendOvernightSageReconciliationEmail)
        Me.SecondTabPage.Controls.Add(Me.GetUsePocIdAsSageOrderNumber)
        Me.SecondTabPage.Controls.Add(Me.GetShowProductCodesInEmails)
        Me.SecondTabPage.Controls.Add(Me.GetAllowBudgetsToBeExceeded)
        Me.SecondTabPage.Controls.Add(Me.GetCombinePOsIntoOnePdfPerSupplier)
        Me.SecondTabPage.Controls.Add(Me.GetRestrictedSettingsLabel)
        Me.SecondTabPage.Controls.Add(Me.GetPriceChangeTolerance)
        Me.SecondTabPage.Controls.Add(Me.GetDeliveryChangeTolerance)
        Me.SecondTabPage.Controls.Add(Me.PictureBox4)
        Me.SecondTabPage.Controls.Add(Me.DropdownLabel)
        Me.SecondTabPage.Controls.Add(Me.SecondDropdown)
        Me.SecondTabPage.Controls.Add(Me.SecondDropdownLabel)
        Me.SecondTabPage.Controls.Add(Me.ThirdDropdown)
        Me.SecondTabPage.Controls.Add(Me.TabLabel)
        Me.SecondTabPage.Controls.Add(Me.FirstDropdown)
        Me.SecondTabPage.Controls.Add(Me.CheckBox02)
        Me.SecondTabPage.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.SecondTabPage.Location = New System.Drawing.Point(4, 44)
        Me.SecondTabPage.Name = StringTable.Lookup(-1251649367)
        Me.SecondTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.SecondTabPage.Size = New System.Drawing.Size(756, 602)
        Me.SecondTabPage.TabIndex = 1
        Me.SecondTabPage.Text = StringTable.Lookup(-1251622636)
        Me.SecondTabPage.UseVisualStyleBackColor = True
        '
        'GetRestrictToPurchaseNominalsThroughout
        '
        Me.GetRestrictToPurchaseNominalsThroughout.AutoSize = True
        Me.GetRestrictToPurchaseNominalsThroughout.Location = New System.Drawing.Point(25, 237)
        Me.GetRestrictToPurchaseNominalsThroughout.Name = StringTable.Lookup(-1251680299)
        Me.GetRestrictToPurchaseNominalsThroughout.Size = New System.Drawing.Size(108, 13)
        Me.GetRestrictToPurchaseNominalsThroughout.TabIndex = 187
        Me.GetRestrictToPurchaseNominalsThroughout.Text = StringTable.Lookup(-1251680309)
        Me.GetRestrictToPurchaseNominalsThroughout.Visible = False
        '
        'GetSendOvernightSageReconciliationEmail
        '
        Me.GetSendOvernightSageReconciliationEmail.BackgroundImage = CType(Resources2.GetImage29(), System.Drawing.Image)
        Me.GetSendOvernightSageReconciliationEmail.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GetSendOvernightSageReconciliationEmail.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GetSendOvernightSageReconciliationEmail.Location = New System.Drawing.Point(437, 383)
        Me.GetSendOvernightSageReconciliationEmail.Name = StringTable.Lookup(-1251680338)
        Me.GetSendOvernightSageReconciliationEmail.Size = New System.Drawing.Size(20, 20)
        Me.GetSendOvernightSageReconciliationEmail.TabIndex = 186
        Me.GetSendOvernightSageReconciliationEmail.TabStop = False
        Me.GetSendOvernightSageReconciliationEmail.Visible = False
        '
        'GetShowProductCodesInEmails
        '
        Me.GetShowProductCodesInEmails.Location = New System.Drawing.Point(250, 360)
        Me.GetShowProductCodesInEmails.MaxLength = 60
        Me.GetShowProductCodesInEmails.Name = StringTable.Lookup(-1251680360)
        Me.GetShowProductCodesInEmails.Size = New System.Drawing.Size(210, 20)
        Me.GetShowProductCodesInEmails.TabIndex = 184
        Me.GetShowProductCodesInEmails.Visible = False
        '
        'GetAllowBudgetsToBeExceeded
        '
        Me.GetAllowBudgetsToBeExceeded.FormattingEnabled = True
        Me.GetAllowBudgetsToBeExceeded.Location = New System.Drawing.Point(250, 237)
        Me.GetAllowBudgetsToBeExceeded.Name = StringTable.Lookup(-1251680375)
        Me.GetAllowBudgetsToBeExceeded.Size = New System.Drawing.Size(210, 95)
        Me.GetAllowBudgetsToBeExceeded.Sorted = True
        Me.GetAllowBudgetsToBeExceeded.TabIndex = 183
        Me.GetAllowBudgetsToBeExceeded.Visible = False
        '
        'GetCombinePOsIntoOnePdfPerSupplier
        '
        Me.GetCombinePOsIntoOnePdfPerSupplier.AutoSize = True
        Me.GetCombinePOsIntoOnePdfPerSupplier.Location = New System.Drawing.Point(22, 162)
        Me.GetCombinePOsIntoOnePdfPerSupplier.Name = StringTable.Lookup(-1251680401)
        Me.GetCombinePOsIntoOnePdfPerSupplier.Size = New System.Drawing.Size(188, 13)
        Me.GetCombinePOsIntoOnePdfPerSupplier.TabIndex = 182
        Me.GetCombinePOsIntoOnePdfPerSupplier.Text = StringTable.Lookup(-1251680458)
        '
        'GetRestrictedSettingsLabel
        '
        Me.GetRestrictedSettingsLabel.AutoSize = True
        Me.GetRestrictedSettingsLabel.Location = New System.Drawing.Point(22, 197)
        Me.GetRestrictedSettingsLabel.Name = StringTable.Lookup(-1251680507)
        Me.GetRestrictedSettingsLabel.Size = New System.Drawing.Size(174, 13)
        Me.GetRestrictedSettingsLabel.TabIndex = 181
        Me.GetRestrictedSettingsLabel.Text = StringTable.Lookup(-1251680541)
        '
        'GetPriceChangeTolerance
        '
        Me.GetPriceChangeTolerance.allowPoint = False
        Me.GetPriceChangeTolerance.Location = New System.Drawing.Point(337, 194)
        Me.GetPriceChangeTolerance.MaxLength = 2
        Me.GetPriceChangeTolerance.Name = StringTable.Lookup(-1251680587)
        Me.GetPriceChangeTolerance.Size = New System.Drawing.Size(123, 20)
        Me.GetPriceChangeTolerance.TabIndex = 180
        Me.GetPriceChangeTolerance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GetDeliveryChangeTolerance
        '
        Me.GetDeliveryChangeTolerance.allowPoint = False
        Me.GetDeliveryChangeTolerance.Location = New System.Drawing.Point(337, 159)
        Me.GetDeliveryChangeTolerance.MaxLength = 2
        Me.GetDeliveryChangeTolerance.Name = StringTable.Lookup(-1251680597)
        Me.GetDeliveryChangeTolerance.Size = New System.Drawing.Size(123, 20)
        Me.GetDeliveryChangeTolerance.TabIndex = 179
        Me.GetDeliveryChangeTolerance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PictureBox4
        '
        Me.PictureBox4.BackgroundImage = CType(Resources2.GetImage07(), System.Drawing.Image)
        Me.PictureBox4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox4.Location = New System.Drawing.Point(202, 194)
        Me.PictureBox4.Name = StringTable.Lookup(-1251680630)
        Me.PictureBox4.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox4.TabIndex = 178
        Me.PictureBox4.TabStop = False
        Me.ToolTip4.SetToolTip(Me.PictureBox4, StringTable.Lookup(-1251680676))
        '
        'DropdownLabel
        '
        Me.DropdownLabel.AutoSize = True
        Me.DropdownLabel.Location = New System.Drawing.Point(22, 120)
        Me.DropdownLabel.Name = StringTable.Lookup(-1251680784)
        Me.DropdownLabel.Size = New System.Drawing.Size(127, 13)
        Me.DropdownLabel.TabIndex = 79
        Me.DropdownLabel.Text = StringTable.Lookup(-1251680786)
        '
        'SecondDropdown
        '
        Me.SecondDropdown.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SecondDropdown.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.SecondDropdown.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SecondDropdown.FormattingEnabled = True
        Me.SecondDropdown.Items.AddRange(New Object() {StringTable.Lookup(-1251648689), StringTable.Lookup(-1251657257), StringTable.Lookup(-1251680823)})
        Me.SecondDropdown.Location = New System.Drawing.Point(168, 117)
        Me.SecondDropdown.Name = StringTable.Lookup(-1251680835)
        Me.SecondDropdown.RestrictContentToListItems = True
        Me.SecondDropdown.Size = New System.Drawing.Size(289, 21)
        Me.SecondDropdown.TabIndex = 78
        '
        'SecondDropdownLabel
        '
        Me.SecondDropdownLabel.AutoSize = True
        Me.SecondDropdownLabel.Location = New System.Drawing.Point(22, 88)
        Me.SecondDropdownLabel.Name = StringTable.Lookup(-1251680853)
        Me.SecondDropdownLabel.Size = New System.Drawing.Size(138, 13)
        Me.SecondDropdownLabel.TabIndex = 77
        Me.SecondDropdownLabel.Text = StringTable.Lookup(-1251680896)
        '
        'ThirdDropdown
        '
        Me.ThirdDropdown.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ThirdDropdown.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ThirdDropdown.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ThirdDropdown.FormattingEnabled = True
        Me.ThirdDropdown.Items.AddRange(New Object() {StringTable.Lookup(-1251585448), StringTable.Lookup(-1251680913), StringTable.Lookup(-1251680955), StringTable.Lookup(-1251680967), StringTable.Lookup(-1251681029)})
        Me.ThirdDropdown.Location = New System.Drawing.Point(168, 85)
        Me.ThirdDropdown.Name = StringTable.Lookup(-1251681041)
        Me.ThirdDropdown.RestrictContentToListItems = True
        Me.ThirdDropdown.Size = New System.Drawing.Size(289, 21)
        Me.ThirdDropdown.TabIndex = 76
        '
        'TabLabel
        '
        Me.TabLabel.AutoSize = True
        Me.TabLabel.Location = New System.Drawing.Point(22, 56)
        Me.TabLabel.Name = StringTable.Lookup(-1251681084)
        Me.TabLabel.Size = New System.Drawing.Size(121, 13)
        Me.TabLabel.TabIndex = 75
        Me.TabLabel.Text = StringTable.Lookup(-1251681101)
        '
        'FirstDropdown
        '
        Me.FirstDropdown.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.FirstDropdown.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.FirstDropdown.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FirstDropdown.FormattingEnabled = True
        Me.FirstDropdown.Items.AddRange(New Object() {StringTable.Lookup(-1251585448), StringTable.Lookup(-1251680913), StringTable.Lookup(-1251680955), StringTable.Lookup(-1251680967)})
        Me.FirstDropdown.Location = New System.Drawing.Point(168, 53)
        Me.FirstDropdown.Name = StringTable.Lookup(-1251681134)
        Me.FirstDropdown.RestrictContentToListItems = True
        Me.FirstDropdown.Size = New System.Drawing.Size(289, 21)
        Me.FirstDropdown.TabIndex = 74
        '
        'FourthTabPage
        '
        Me.FourthTabPage.Controls.Add(Me.TableLayoutPanel)
        Me.FourthTabPage.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 8.25!)
        Me.FourthTabPage.Location = New System.Drawing.Point(4, 44)
        Me.FourthTabPage.Name = StringTable.Lookup(-1251681143)
        Me.FourthTabPage.Size = New System.Drawing.Size(756, 602)
        Me.FourthTabPage.TabIndex = 2
        Me.FourthTabPage.Text = StringTable.Lookup(-1251681179)
        Me.FourthTabPage.UseVisualStyleBackColor = True
        '
        'FrmSystemSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(764, 790)
        Me.Controls.Add(Me.SettingsTabs)
        Me.Controls.Add(Me.ContentPanel)
        Me.Controls.Add(Me.HeaderPanel)
        Me.Icon = CType(resources.GetObject(StringTable.Lookup(-1251568381)), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(688, 587)
        Me.Name = StringTable.Lookup(-1251681185)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = StringTable.Lookup(-1251680223)
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderPanel.PerformLayout()
        Me.ContentPanel.ResumeLayout(False)
        CType(Me.SettingsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel.ResumeLayout(False)
        Me.TableLayoutPanel.PerformLayout()
        Me.TabPanel.ResumeLayout(False)
        Me.TabPanel.PerformLayout()
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ThirdPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GetUsePocIdAsSageOrderNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GetPullThroughSupplierAnalysisValuesToNotes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SecondPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SettingsTabs.ResumeLayout(False)
        Me.FirstTabPage.ResumeLayout(False)
        Me.FirstTabPage.PerformLayout()
        Me.ThirdTabPage.ResumeLayout(False)
        Me.ThirdTabPage.PerformLayout()
        CType(Me.GetAllowNotes1And2ToBeUsable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.SecondTabPage.ResumeLayout(False)
        Me.SecondTabPage.PerformLayout()
        CType(Me.GetSendOvernightSageReconciliationEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FourthTabPage.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
