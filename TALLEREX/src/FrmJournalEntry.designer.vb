<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmJournalEntry
    Inherits AdvantageControls.FrmAdvantageBaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmJournalEntry))
        Me.BottomPanel = New System.Windows.Forms.Panel()
        Me.ClearButton = New System.Windows.Forms.Button()
        Me.PostButton = New System.Windows.Forms.Button()
        Me.SettingsButton = New System.Windows.Forms.Button()
        Me.ViewButton = New System.Windows.Forms.Button()
        Me.RefreshButton = New System.Windows.Forms.Button()
        Me.ProgressPanel = New System.Windows.Forms.Panel()
        Me.Progress = New System.Windows.Forms.ProgressBar()
        Me.ProgressLabel = New System.Windows.Forms.Label()
        Me.MainLayoutPanel = New AdvantageControls.AdvantageTableLayoutPanel()
        Me.AddLineButton = New System.Windows.Forms.Button()
        Me.TitleGrid = New System.Windows.Forms.DataGridView()
        Me.SummaryColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EntriesGrid = New System.Windows.Forms.DataGridView()
        Me.NominalColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DepartmentColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.CharityFundColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ProjectColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DetailsColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TaxCodeColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DebitColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CreditColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DetailsPanel = New System.Windows.Forms.Panel()
        Me.TotalTextBox = New System.Windows.Forms.TextBox()
        Me.TotalLabel = New System.Windows.Forms.Label()
        Me.ReferenceTextBox = New System.Windows.Forms.TextBox()
        Me.ReverseCheckBox = New System.Windows.Forms.CheckBox()
        Me.ReferenceLabel = New System.Windows.Forms.Label()
        Me.ReversalDatePicker = New System.Windows.Forms.DateTimePicker()
        Me.ReversalDateLabel = New System.Windows.Forms.Label()
        Me.DatePicker = New System.Windows.Forms.DateTimePicker()
        Me.DateLabel = New System.Windows.Forms.Label()
        Me.HeaderPanel = New AdvantageControls.AdvantageHeaderPanel()
        Me.HeaderButton = New System.Windows.Forms.Button()
        Me.HeaderLabel = New System.Windows.Forms.Label()
        Me.BottomPanel.SuspendLayout()
        Me.ProgressPanel.SuspendLayout()
        Me.MainLayoutPanel.SuspendLayout()
        CType(Me.TitleGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EntriesGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DetailsPanel.SuspendLayout()
        Me.HeaderPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'BottomPanel
        '
        Me.BottomPanel.BackColor = System.Drawing.Color.LightGray
        Me.BottomPanel.Controls.Add(Me.ClearButton)
        Me.BottomPanel.Controls.Add(Me.PostButton)
        Me.BottomPanel.Controls.Add(Me.SettingsButton)
        Me.BottomPanel.Controls.Add(Me.ViewButton)
        Me.BottomPanel.Controls.Add(Me.RefreshButton)
        Me.BottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomPanel.Location = New System.Drawing.Point(0, 477)
        Me.BottomPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.BottomPanel.Name = "BottomPanel"
        Me.BottomPanel.Size = New System.Drawing.Size(896, 64)
        Me.BottomPanel.TabIndex = 69
        '
        'ClearButton
        '
        Me.ClearButton.BackColor = System.Drawing.Color.LightGray
        Me.ClearButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ClearButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.ClearButton.Location = New System.Drawing.Point(574, 16)
        Me.ClearButton.Name = "ClearButton"
        Me.ClearButton.Size = New System.Drawing.Size(166, 32)
        Me.ClearButton.TabIndex = 11
        Me.ClearButton.Text = "User settings..."
        Me.ClearButton.UseVisualStyleBackColor = True
        '
        'PostButton
        '
        Me.PostButton.BackColor = System.Drawing.Color.LightGray
        Me.PostButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PostButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.PostButton.Location = New System.Drawing.Point(402, 16)
        Me.PostButton.Name = "PostButton"
        Me.PostButton.Size = New System.Drawing.Size(166, 32)
        Me.PostButton.TabIndex = 10
        Me.PostButton.Text = "View PDF"
        Me.PostButton.UseVisualStyleBackColor = True
        Me.PostButton.Visible = False
        '
        'SettingsButton
        '
        Me.SettingsButton.BackColor = System.Drawing.Color.Transparent
        Me.SettingsButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SettingsButton.FlatAppearance.BorderSize = 0
        Me.SettingsButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.SettingsButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.SettingsButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SettingsButton.Image = Resources2.GetImage25()
        Me.SettingsButton.Location = New System.Drawing.Point(365, 15)
        Me.SettingsButton.Name = "SettingsButton"
        Me.SettingsButton.Size = New System.Drawing.Size(31, 32)
        Me.SettingsButton.TabIndex = 9
        Me.SettingsButton.UseVisualStyleBackColor = False
        '
        'ViewButton
        '
        Me.ViewButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ViewButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.ViewButton.Location = New System.Drawing.Point(193, 16)
        Me.ViewButton.Name = "ViewButton"
        Me.ViewButton.Size = New System.Drawing.Size(166, 32)
        Me.ViewButton.TabIndex = 8
        Me.ViewButton.Text = "See full list of codes..."
        Me.ViewButton.UseVisualStyleBackColor = True
        '
        'RefreshButton
        '
        Me.RefreshButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RefreshButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.RefreshButton.Location = New System.Drawing.Point(21, 16)
        Me.RefreshButton.Name = "RefreshButton"
        Me.RefreshButton.Size = New System.Drawing.Size(166, 32)
        Me.RefreshButton.TabIndex = 7
        Me.RefreshButton.Text = "Refresh"
        Me.RefreshButton.UseVisualStyleBackColor = True
        '
        'ProgressPanel
        '
        Me.ProgressPanel.Controls.Add(Me.Progress)
        Me.ProgressPanel.Controls.Add(Me.ProgressLabel)
        Me.ProgressPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressPanel.Location = New System.Drawing.Point(0, 448)
        Me.ProgressPanel.Name = "ProgressPanel"
        Me.ProgressPanel.Size = New System.Drawing.Size(896, 29)
        Me.ProgressPanel.TabIndex = 73
        Me.ProgressPanel.Visible = False
        '
        'Progress
        '
        Me.Progress.Location = New System.Drawing.Point(5, 5)
        Me.Progress.Name = "Progress"
        Me.Progress.Size = New System.Drawing.Size(100, 21)
        Me.Progress.TabIndex = 70
        '
        'ProgressLabel
        '
        Me.ProgressLabel.AutoSize = True
        Me.ProgressLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5!)
        Me.ProgressLabel.Location = New System.Drawing.Point(111, 8)
        Me.ProgressLabel.Name = "ProgressLabel"
        Me.ProgressLabel.Size = New System.Drawing.Size(0, 15)
        Me.ProgressLabel.TabIndex = 71
        '
        'MainLayoutPanel
        '
        Me.MainLayoutPanel.AutoScroll = True
        Me.MainLayoutPanel.ColumnCount = 2
        Me.MainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.MainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.MainLayoutPanel.Controls.Add(Me.AddLineButton, 0, 3)
        Me.MainLayoutPanel.Controls.Add(Me.TitleGrid, 0, 0)
        Me.MainLayoutPanel.Controls.Add(Me.EntriesGrid, 0, 2)
        Me.MainLayoutPanel.Controls.Add(Me.DetailsPanel, 0, 1)
        Me.MainLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainLayoutPanel.Location = New System.Drawing.Point(0, 80)
        Me.MainLayoutPanel.Name = "MainLayoutPanel"
        Me.MainLayoutPanel.RowCount = 4
        Me.MainLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.MainLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.MainLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.MainLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.MainLayoutPanel.Size = New System.Drawing.Size(896, 397)
        Me.MainLayoutPanel.TabIndex = 70
        '
        'AddLineButton
        '
        Me.AddLineButton.BackColor = System.Drawing.Color.LightGray
        Me.AddLineButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AddLineButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.AddLineButton.Location = New System.Drawing.Point(3, 203)
        Me.AddLineButton.Name = "AddLineButton"
        Me.AddLineButton.Size = New System.Drawing.Size(166, 32)
        Me.AddLineButton.TabIndex = 6
        Me.AddLineButton.Text = "Build Entry"
        Me.AddLineButton.UseVisualStyleBackColor = True
        '
        'TitleGrid
        '
        Me.TitleGrid.AllowUserToAddRows = False
        Me.TitleGrid.AllowUserToDeleteRows = False
        Me.TitleGrid.AllowUserToResizeColumns = False
        Me.TitleGrid.AllowUserToResizeRows = False
        Me.TitleGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TitleGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.TitleGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.TitleGrid.BackgroundColor = System.Drawing.Color.White
        Me.TitleGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TitleGrid.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.TitleGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TitleGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.TitleGrid.ColumnHeadersHeight = 36
        Me.TitleGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.TitleGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.SummaryColumn})
        Me.MainLayoutPanel.SetColumnSpan(Me.TitleGrid, 2)
        Me.TitleGrid.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.TitleGrid.Location = New System.Drawing.Point(3, 3)
        Me.TitleGrid.MultiSelect = False
        Me.TitleGrid.Name = "TitleGrid"
        Me.TitleGrid.RowHeadersVisible = False
        Me.TitleGrid.ShowEditingIcon = False
        Me.TitleGrid.Size = New System.Drawing.Size(890, 49)
        Me.TitleGrid.TabIndex = 67
        Me.TitleGrid.Visible = False
        '
        'SummaryColumn
        '
        Me.SummaryColumn.FillWeight = 300.0!
        Me.SummaryColumn.HeaderText = "Details"
        Me.SummaryColumn.Name = "SummaryColumn"
        Me.SummaryColumn.ReadOnly = True
        Me.SummaryColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'EntriesGrid
        '
        Me.EntriesGrid.AllowUserToAddRows = False
        Me.EntriesGrid.AllowUserToResizeRows = False
        Me.EntriesGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.EntriesGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.EntriesGrid.BackgroundColor = System.Drawing.Color.White
        Me.EntriesGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.EntriesGrid.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.EntriesGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.EntriesGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.EntriesGrid.ColumnHeadersHeight = 36
        Me.EntriesGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.EntriesGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.NominalColumn, Me.DepartmentColumn, Me.CharityFundColumn, Me.ProjectColumn, Me.DetailsColumn, Me.TaxCodeColumn, Me.DebitColumn, Me.CreditColumn})
        Me.MainLayoutPanel.SetColumnSpan(Me.EntriesGrid, 2)
        Me.EntriesGrid.Cursor = System.Windows.Forms.Cursors.Hand
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(3)
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.EntriesGrid.DefaultCellStyle = DataGridViewCellStyle3
        Me.EntriesGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EntriesGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.EntriesGrid.Location = New System.Drawing.Point(3, 148)
        Me.EntriesGrid.MultiSelect = False
        Me.EntriesGrid.Name = "EntriesGrid"
        Me.EntriesGrid.RowHeadersVisible = False
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Black
        Me.EntriesGrid.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.EntriesGrid.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.EntriesGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.EntriesGrid.Size = New System.Drawing.Size(890, 49)
        Me.EntriesGrid.TabIndex = 5
        '
        'NominalColumn
        '
        Me.NominalColumn.HeaderText = "Nominal"
        Me.NominalColumn.Name = "NominalColumn"
        Me.NominalColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'DepartmentColumn
        '
        Me.DepartmentColumn.HeaderText = "Department"
        Me.DepartmentColumn.Name = "DepartmentColumn"
        Me.DepartmentColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'CharityFundColumn
        '
        Me.CharityFundColumn.HeaderText = "Fund"
        Me.CharityFundColumn.Name = "CharityFundColumn"
        Me.CharityFundColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.CharityFundColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'ProjectColumn
        '
        Me.ProjectColumn.HeaderText = "Project"
        Me.ProjectColumn.Name = "ProjectColumn"
        Me.ProjectColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ProjectColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'DetailsColumn
        '
        Me.DetailsColumn.FillWeight = 400.0!
        Me.DetailsColumn.HeaderText = StringTable.Lookup(-1251580638)
        Me.DetailsColumn.Name = "DetailsColumn"
        '
        'TaxCodeColumn
        '
        Me.TaxCodeColumn.HeaderText = "Tax"
        Me.TaxCodeColumn.Name = "TaxCodeColumn"
        Me.TaxCodeColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TaxCodeColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'DebitColumn
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "N2"
        DataGridViewCellStyle5.NullValue = Nothing
        Me.DebitColumn.DefaultCellStyle = DataGridViewCellStyle5
        Me.DebitColumn.FillWeight = 200.0!
        Me.DebitColumn.HeaderText = "Debit"
        Me.DebitColumn.Name = "DebitColumn"
        '
        'CreditColumn
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "N2"
        Me.CreditColumn.DefaultCellStyle = DataGridViewCellStyle6
        Me.CreditColumn.FillWeight = 200.0!
        Me.CreditColumn.HeaderText = "Credit"
        Me.CreditColumn.Name = "CreditColumn"
        '
        'DetailsPanel
        '
        Me.MainLayoutPanel.SetColumnSpan(Me.DetailsPanel, 2)
        Me.DetailsPanel.Controls.Add(Me.TotalTextBox)
        Me.DetailsPanel.Controls.Add(Me.TotalLabel)
        Me.DetailsPanel.Controls.Add(Me.ReferenceTextBox)
        Me.DetailsPanel.Controls.Add(Me.ReverseCheckBox)
        Me.DetailsPanel.Controls.Add(Me.ReferenceLabel)
        Me.DetailsPanel.Controls.Add(Me.ReversalDatePicker)
        Me.DetailsPanel.Controls.Add(Me.ReversalDateLabel)
        Me.DetailsPanel.Controls.Add(Me.DatePicker)
        Me.DetailsPanel.Controls.Add(Me.DateLabel)
        Me.DetailsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DetailsPanel.Location = New System.Drawing.Point(3, 58)
        Me.DetailsPanel.Name = "DetailsPanel"
        Me.DetailsPanel.Size = New System.Drawing.Size(890, 84)
        Me.DetailsPanel.TabIndex = 68
        '
        'TotalTextBox
        '
        Me.TotalTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotalTextBox.Enabled = False
        Me.TotalTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalTextBox.Location = New System.Drawing.Point(755, 11)
        Me.TotalTextBox.MaxLength = 30
        Me.TotalTextBox.Name = "TotalTextBox"
        Me.TotalTextBox.Size = New System.Drawing.Size(105, 23)
        Me.TotalTextBox.TabIndex = 7
        Me.TotalTextBox.Text = "Auto"
        Me.TotalTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TotalLabel
        '
        Me.TotalLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotalLabel.AutoSize = True
        Me.TotalLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TotalLabel.Location = New System.Drawing.Point(688, 14)
        Me.TotalLabel.Name = "TotalLabel"
        Me.TotalLabel.Size = New System.Drawing.Size(61, 16)
        Me.TotalLabel.TabIndex = 8
        Me.TotalLabel.Text = StringTable.Lookup(-1251644530)
        '
        'ReferenceTextBox
        '
        Me.ReferenceTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReferenceTextBox.Location = New System.Drawing.Point(96, 11)
        Me.ReferenceTextBox.MaxLength = 30
        Me.ReferenceTextBox.Name = "ReferenceTextBox"
        Me.ReferenceTextBox.Size = New System.Drawing.Size(105, 23)
        Me.ReferenceTextBox.TabIndex = 1
        '
        'ReverseCheckBox
        '
        Me.ReverseCheckBox.AutoSize = True
        Me.ReverseCheckBox.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ReverseCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReverseCheckBox.Location = New System.Drawing.Point(56, 47)
        Me.ReverseCheckBox.Name = "ReverseCheckBox"
        Me.ReverseCheckBox.Size = New System.Drawing.Size(129, 20)
        Me.ReverseCheckBox.TabIndex = 3
        Me.ReverseCheckBox.Text = "Do reversal on"
        Me.ReverseCheckBox.UseVisualStyleBackColor = True
        '
        'ReferenceLabel
        '
        Me.ReferenceLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReferenceLabel.AutoSize = True
        Me.ReferenceLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReferenceLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ReferenceLabel.Location = New System.Drawing.Point(16, 14)
        Me.ReferenceLabel.Name = "ReferenceLabel"
        Me.ReferenceLabel.Size = New System.Drawing.Size(74, 16)
        Me.ReferenceLabel.TabIndex = 6
        Me.ReferenceLabel.Text = "Journal Ref"
        '
        'ReversalDatePicker
        '
        Me.ReversalDatePicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReversalDatePicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.ReversalDatePicker.Location = New System.Drawing.Point(306, 43)
        Me.ReversalDatePicker.MinDate = New Date(1980, 1, 1, 0, 0, 0, 0)
        Me.ReversalDatePicker.Name = "ReversalDatePicker"
        Me.ReversalDatePicker.Size = New System.Drawing.Size(101, 22)
        Me.ReversalDatePicker.TabIndex = 4
        Me.ReversalDatePicker.Visible = False
        '
        'ReversalDateLabel
        '
        Me.ReversalDateLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReversalDateLabel.AutoSize = True
        Me.ReversalDateLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReversalDateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ReversalDateLabel.Location = New System.Drawing.Point(204, 48)
        Me.ReversalDateLabel.Name = "ReversalDateLabel"
        Me.ReversalDateLabel.Size = New System.Drawing.Size(96, 16)
        Me.ReversalDateLabel.TabIndex = 4
        Me.ReversalDateLabel.Text = "NxT Entry Date"
        Me.ReversalDateLabel.Visible = False
        '
        'DatePicker
        '
        Me.DatePicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DatePicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DatePicker.Location = New System.Drawing.Point(306, 9)
        Me.DatePicker.MinDate = New Date(1980, 1, 1, 0, 0, 0, 0)
        Me.DatePicker.Name = "DatePicker"
        Me.DatePicker.Size = New System.Drawing.Size(101, 22)
        Me.DatePicker.TabIndex = 2
        '
        'DateLabel
        '
        Me.DateLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DateLabel.AutoSize = True
        Me.DateLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DateLabel.Location = New System.Drawing.Point(214, 14)
        Me.DateLabel.Name = "DateLabel"
        Me.DateLabel.Size = New System.Drawing.Size(86, 16)
        Me.DateLabel.TabIndex = 2
        Me.DateLabel.Text = "Transaction Date"
        '
        'HeaderPanel
        '
        Me.HeaderPanel.BackColor = System.Drawing.Color.White
        Me.HeaderPanel.Controls.Add(Me.HeaderButton)
        Me.HeaderPanel.Controls.Add(Me.HeaderLabel)
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderPanel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanel.MinimumSize = New System.Drawing.Size(207, 80)
        Me.HeaderPanel.Name = "HeaderPanel"
        Me.HeaderPanel.Size = New System.Drawing.Size(896, 80)
        Me.HeaderPanel.TabIndex = 10
        '
        'HeaderButton
        '
        Me.HeaderButton.BackColor = System.Drawing.Color.Transparent
        Me.HeaderButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HeaderButton.FlatAppearance.BorderSize = 0
        Me.HeaderButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.HeaderButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.HeaderButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HeaderButton.Image = Resources2.GetImage06()
        Me.HeaderButton.Location = New System.Drawing.Point(246, 25)
        Me.HeaderButton.Margin = New System.Windows.Forms.Padding(3, 20, 20, 3)
        Me.HeaderButton.Name = "HeaderButton"
        Me.HeaderButton.Size = New System.Drawing.Size(25, 25)
        Me.HeaderButton.TabIndex = 116
        Me.HeaderButton.UseVisualStyleBackColor = False
        '
        'HeaderLabel
        '
        Me.HeaderLabel.AutoSize = True
        Me.HeaderLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderLabel.ForeColor = System.Drawing.Color.Black
        Me.HeaderLabel.Location = New System.Drawing.Point(25, 20)
        Me.HeaderLabel.Name = "HeaderLabel"
        Me.HeaderLabel.Size = New System.Drawing.Size(215, 37)
        Me.HeaderLabel.TabIndex = 2
        Me.HeaderLabel.Text = "Journal Entry"
        '
        'FrmJournalEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(896, 541)
        Me.Controls.Add(Me.ProgressPanel)
        Me.Controls.Add(Me.MainLayoutPanel)
        Me.Controls.Add(Me.BottomPanel)
        Me.Controls.Add(Me.HeaderPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(798, 482)
        Me.Name = "FrmJournalEntry"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Journal Entry"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.BottomPanel.ResumeLayout(False)
        Me.ProgressPanel.ResumeLayout(False)
        Me.ProgressPanel.PerformLayout()
        Me.MainLayoutPanel.ResumeLayout(False)
        CType(Me.TitleGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EntriesGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DetailsPanel.ResumeLayout(False)
        Me.DetailsPanel.PerformLayout()
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents HeaderPanel As AdvantageControls.AdvantageHeaderPanel
    Friend WithEvents HeaderButton As System.Windows.Forms.Button
    Friend WithEvents HeaderLabel As System.Windows.Forms.Label
    Friend WithEvents BottomPanel As System.Windows.Forms.Panel
    Friend WithEvents ClearButton As System.Windows.Forms.Button
    Friend WithEvents PostButton As System.Windows.Forms.Button
    Friend WithEvents SettingsButton As System.Windows.Forms.Button
    Friend WithEvents ViewButton As System.Windows.Forms.Button
    Friend WithEvents RefreshButton As System.Windows.Forms.Button
    Friend WithEvents MainLayoutPanel As AdvantageControls.AdvantageTableLayoutPanel
    Friend WithEvents TitleGrid As System.Windows.Forms.DataGridView
    Friend WithEvents SummaryColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EntriesGrid As System.Windows.Forms.DataGridView
    Friend WithEvents DetailsPanel As System.Windows.Forms.Panel
    Friend WithEvents DatePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateLabel As System.Windows.Forms.Label
    Friend WithEvents ProgressPanel As System.Windows.Forms.Panel
    Friend WithEvents Progress As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressLabel As System.Windows.Forms.Label
    Friend WithEvents NominalColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents DepartmentColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents CharityFundColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents ProjectColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents DetailsColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TaxCodeColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents DebitColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CreditColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ReferenceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ReverseCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ReferenceLabel As System.Windows.Forms.Label
    Friend WithEvents ReversalDatePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents ReversalDateLabel As System.Windows.Forms.Label
    Friend WithEvents AddLineButton As System.Windows.Forms.Button
    Friend WithEvents TotalTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TotalLabel As System.Windows.Forms.Label
End Class
