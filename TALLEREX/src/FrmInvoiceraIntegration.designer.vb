<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmInvoiceraIntegration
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
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmInvoiceraIntegration))
        Me.HeaderPanel = New AdvantageControls.AdvantageHeaderPanel()
        Me.HeaderCloseButton = New System.Windows.Forms.Button()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.FooterPanel = New System.Windows.Forms.Panel()
        Me.ResetButton = New System.Windows.Forms.Button()
        Me.SyncButton = New System.Windows.Forms.Button()
        Me.SettingsButton = New System.Windows.Forms.Button()
        Me.RunButton = New System.Windows.Forms.Button()
        Me.ProgressPanel = New System.Windows.Forms.Panel()
        Me.ProgressIndicator = New System.Windows.Forms.ProgressBar()
        Me.ProgressLabel = New System.Windows.Forms.Label()
        Me.LayoutPanel = New AdvantageControls.AdvantageTableLayoutPanel()
        Me.InvoiceGrid = New System.Windows.Forms.DataGridView()
        Me.SelectColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.CustomerNameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DescriptionColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AmountColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TotalColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StatusColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StartDatePanel = New System.Windows.Forms.Panel()
        Me.StartDatePicker = New System.Windows.Forms.DateTimePicker()
        Me.StartDateLabel = New System.Windows.Forms.Label()
        Me.SummaryGrid = New System.Windows.Forms.DataGridView()
        Me.SummaryColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EndDatePanel = New System.Windows.Forms.Panel()
        Me.EndDatePicker = New System.Windows.Forms.DateTimePicker()
        Me.EndDateLabel = New System.Windows.Forms.Label()
        Me.ContentPanel = New System.Windows.Forms.Panel()
        Me.HeaderPanel.SuspendLayout()
        Me.FooterPanel.SuspendLayout()
        Me.ProgressPanel.SuspendLayout()
        Me.LayoutPanel.SuspendLayout()
        CType(Me.InvoiceGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StartDatePanel.SuspendLayout()
        CType(Me.SummaryGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EndDatePanel.SuspendLayout()
        Me.ContentPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'HeaderPanel
        '
        Me.HeaderPanel.BackColor = System.Drawing.Color.White
        Me.HeaderPanel.Controls.Add(Me.HeaderCloseButton)
        Me.HeaderPanel.Controls.Add(Me.TitleLabel)
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderPanel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanel.MinimumSize = New System.Drawing.Size(207, 80)
        Me.HeaderPanel.Name = "AdvantageHeaderPanel1"
        Me.HeaderPanel.Size = New System.Drawing.Size(895, 80)
        Me.HeaderPanel.TabIndex = 10
        '
        'HeaderCloseButton
        '
        Me.HeaderCloseButton.BackColor = System.Drawing.Color.Transparent
        Me.HeaderCloseButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HeaderCloseButton.FlatAppearance.BorderSize = 0
        Me.HeaderCloseButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.HeaderCloseButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.HeaderCloseButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HeaderCloseButton.Image = Resources2.GetImage06()
        Me.HeaderCloseButton.Location = New System.Drawing.Point(356, 25)
        Me.HeaderCloseButton.Margin = New System.Windows.Forms.Padding(3, 20, 20, 3)
        Me.HeaderCloseButton.Name = "btn_Logo"
        Me.HeaderCloseButton.Size = New System.Drawing.Size(25, 25)
        Me.HeaderCloseButton.TabIndex = 116
        Me.HeaderCloseButton.UseVisualStyleBackColor = False
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("Verdana", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.Black
        Me.TitleLabel.Location = New System.Drawing.Point(25, 20)
        Me.TitleLabel.Name = "lbl_ReportTitle"
        Me.TitleLabel.Size = New System.Drawing.Size(325, 37)
        Me.TitleLabel.TabIndex = 2
        Me.TitleLabel.Text = "Invoicera Integration"
        '
        'FooterPanel
        '
        Me.FooterPanel.BackColor = System.Drawing.Color.LightGray
        Me.FooterPanel.Controls.Add(Me.ResetButton)
        Me.FooterPanel.Controls.Add(Me.SyncButton)
        Me.FooterPanel.Controls.Add(Me.SettingsButton)
        Me.FooterPanel.Controls.Add(Me.RunButton)
        Me.FooterPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FooterPanel.Location = New System.Drawing.Point(0, 445)
        Me.FooterPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.FooterPanel.Name = "panel_Buttons"
        Me.FooterPanel.Size = New System.Drawing.Size(895, 64)
        Me.FooterPanel.TabIndex = 69
        '
        'ResetButton
        '
        Me.ResetButton.BackColor = System.Drawing.Color.LightGray
        Me.ResetButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ResetButton.Font = New System.Drawing.Font("Verdana", 10.0!)
        Me.ResetButton.Location = New System.Drawing.Point(403, 16)
        Me.ResetButton.Name = "btn_SaveAccountAsCSV"
        Me.ResetButton.Size = New System.Drawing.Size(166, 32)
        Me.ResetButton.TabIndex = 69
        Me.ResetButton.Text = "Save Account Data as CSV"
        Me.ResetButton.UseVisualStyleBackColor = True
        Me.ResetButton.Visible = False
        '
        'SyncButton
        '
        Me.SyncButton.BackColor = System.Drawing.Color.LightGray
        Me.SyncButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SyncButton.Font = New System.Drawing.Font("Verdana", 10.0!)
        Me.SyncButton.Location = New System.Drawing.Point(231, 16)
        Me.SyncButton.Name = "btn_SaveInvoiceAsCSV"
        Me.SyncButton.Size = New System.Drawing.Size(166, 32)
        Me.SyncButton.TabIndex = 68
        Me.SyncButton.Text = "Save Invoice Data as CSV"
        Me.SyncButton.UseVisualStyleBackColor = True
        Me.SyncButton.Visible = False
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
        Me.SettingsButton.Location = New System.Drawing.Point(194, 15)
        Me.SettingsButton.Name = "Button1"
        Me.SettingsButton.Size = New System.Drawing.Size(31, 32)
        Me.SettingsButton.TabIndex = 67
        Me.SettingsButton.UseVisualStyleBackColor = False
        '
        'RunButton
        '
        Me.RunButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RunButton.Font = New System.Drawing.Font("Verdana", 10.0!)
        Me.RunButton.Location = New System.Drawing.Point(21, 16)
        Me.RunButton.Name = "Button2"
        Me.RunButton.Size = New System.Drawing.Size(166, 32)
        Me.RunButton.TabIndex = 64
        Me.RunButton.Text = "Send To Invoicera"
        Me.RunButton.UseVisualStyleBackColor = True
        '
        'ProgressPanel
        '
        Me.ProgressPanel.Controls.Add(Me.ProgressIndicator)
        Me.ProgressPanel.Controls.Add(Me.ProgressLabel)
        Me.ProgressPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressPanel.Location = New System.Drawing.Point(0, 336)
        Me.ProgressPanel.Name = "pnlMessage"
        Me.ProgressPanel.Size = New System.Drawing.Size(895, 29)
        Me.ProgressPanel.TabIndex = 73
        Me.ProgressPanel.Visible = False
        '
        'ProgressIndicator
        '
        Me.ProgressIndicator.Location = New System.Drawing.Point(5, 5)
        Me.ProgressIndicator.Name = "progressBar"
        Me.ProgressIndicator.Size = New System.Drawing.Size(100, 21)
        Me.ProgressIndicator.TabIndex = 70
        '
        'ProgressLabel
        '
        Me.ProgressLabel.AutoSize = True
        Me.ProgressLabel.Font = New System.Drawing.Font("Verdana", 8.5!)
        Me.ProgressLabel.Location = New System.Drawing.Point(111, 8)
        Me.ProgressLabel.Name = "lblMessage"
        Me.ProgressLabel.Size = New System.Drawing.Size(0, 15)
        Me.ProgressLabel.TabIndex = 71
        '
        'LayoutPanel
        '
        Me.LayoutPanel.ColumnCount = 2
        Me.LayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.LayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.LayoutPanel.Controls.Add(Me.InvoiceGrid, 0, 2)
        Me.LayoutPanel.Controls.Add(Me.StartDatePanel, 0, 1)
        Me.LayoutPanel.Controls.Add(Me.SummaryGrid, 0, 0)
        Me.LayoutPanel.Controls.Add(Me.EndDatePanel, 1, 1)
        Me.LayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.LayoutPanel.Name = "AdvantageTableLayoutPanel1"
        Me.LayoutPanel.RowCount = 3
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutPanel.Size = New System.Drawing.Size(895, 336)
        Me.LayoutPanel.TabIndex = 74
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
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.InvoiceGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.InvoiceGrid.ColumnHeadersHeight = 36
        Me.InvoiceGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.InvoiceGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.SelectColumn, Me.CustomerNameColumn, Me.DescriptionColumn, Me.AmountColumn, Me.TotalColumn, Me.StatusColumn})
        Me.LayoutPanel.SetColumnSpan(Me.InvoiceGrid, 2)
        Me.InvoiceGrid.Cursor = System.Windows.Forms.Cursors.Hand
        Me.InvoiceGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.InvoiceGrid.Location = New System.Drawing.Point(3, 108)
        Me.InvoiceGrid.MultiSelect = False
        Me.InvoiceGrid.Name = "DataGridView2"
        Me.InvoiceGrid.RowHeadersVisible = False
        Me.InvoiceGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.InvoiceGrid.ShowEditingIcon = False
        Me.InvoiceGrid.Size = New System.Drawing.Size(889, 225)
        Me.InvoiceGrid.TabIndex = 19
        Me.InvoiceGrid.Visible = False
        '
        'SelectColumn
        '
        Me.SelectColumn.HeaderText = "Select"
        Me.SelectColumn.Name = "Column1"
        Me.SelectColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'CustomerNameColumn
        '
        Me.CustomerNameColumn.HeaderText = "Name"
        Me.CustomerNameColumn.Name = "Column2"
        Me.CustomerNameColumn.ReadOnly = True
        Me.CustomerNameColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DescriptionColumn
        '
        Me.DescriptionColumn.FillWeight = 300.0!
        Me.DescriptionColumn.HeaderText = "Email"
        Me.DescriptionColumn.Name = "AccountName"
        Me.DescriptionColumn.ReadOnly = True
        Me.DescriptionColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'AmountColumn
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Format = "n2"
        Me.AmountColumn.DefaultCellStyle = DataGridViewCellStyle2
        Me.AmountColumn.HeaderText = "Phone"
        Me.AmountColumn.MaxInputLength = 11
        Me.AmountColumn.Name = "Type"
        Me.AmountColumn.ReadOnly = True
        Me.AmountColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TotalColumn
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle9.Format = "n2"
        Me.TotalColumn.DefaultCellStyle = DataGridViewCellStyle9
        Me.TotalColumn.HeaderText = "Company Code"
        Me.TotalColumn.Name = "AccountID"
        Me.TotalColumn.ReadOnly = True
        Me.TotalColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'StatusColumn
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "n2"
        Me.StatusColumn.DefaultCellStyle = DataGridViewCellStyle6
        Me.StatusColumn.HeaderText = "Printed"
        Me.StatusColumn.Name = "DataGridViewTextBoxColumn1"
        Me.StatusColumn.ReadOnly = True
        Me.StatusColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'StartDatePanel
        '
        Me.StartDatePanel.Controls.Add(Me.StartDatePicker)
        Me.StartDatePanel.Controls.Add(Me.StartDateLabel)
        Me.StartDatePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StartDatePanel.Location = New System.Drawing.Point(3, 58)
        Me.StartDatePanel.Name = "pnlPostedInvoices"
        Me.StartDatePanel.Size = New System.Drawing.Size(441, 44)
        Me.StartDatePanel.TabIndex = 69
        '
        'StartDatePicker
        '
        Me.StartDatePicker.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StartDatePicker.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartDatePicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.StartDatePicker.Location = New System.Drawing.Point(105, 10)
        Me.StartDatePicker.MinDate = New Date(1980, 1, 1, 0, 0, 0, 0)
        Me.StartDatePicker.Name = "dtpToDate"
        Me.StartDatePicker.Size = New System.Drawing.Size(105, 22)
        Me.StartDatePicker.TabIndex = 3
        '
        'StartDateLabel
        '
        Me.StartDateLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StartDateLabel.AutoSize = True
        Me.StartDateLabel.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartDateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StartDateLabel.Location = New System.Drawing.Point(14, 15)
        Me.StartDateLabel.Name = "lblToDate"
        Me.StartDateLabel.Size = New System.Drawing.Size(68, 16)
        Me.StartDateLabel.TabIndex = 2
        Me.StartDateLabel.Text = "Start Date:"
        '
        'SummaryGrid
        '
        Me.SummaryGrid.AllowUserToAddRows = False
        Me.SummaryGrid.AllowUserToDeleteRows = False
        Me.SummaryGrid.AllowUserToResizeColumns = False
        Me.SummaryGrid.AllowUserToResizeRows = False
        Me.SummaryGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SummaryGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.SummaryGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.SummaryGrid.BackgroundColor = System.Drawing.Color.White
        Me.SummaryGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.SummaryGrid.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.SummaryGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SummaryGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.SummaryGrid.ColumnHeadersHeight = 36
        Me.SummaryGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.SummaryGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.SummaryColumn})
        Me.LayoutPanel.SetColumnSpan(Me.SummaryGrid, 2)
        Me.SummaryGrid.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.SummaryGrid.Location = New System.Drawing.Point(3, 3)
        Me.SummaryGrid.MultiSelect = False
        Me.SummaryGrid.Name = "DataGridView1"
        Me.SummaryGrid.RowHeadersVisible = False
        Me.SummaryGrid.ShowEditingIcon = False
        Me.SummaryGrid.Size = New System.Drawing.Size(889, 49)
        Me.SummaryGrid.TabIndex = 67
        Me.SummaryGrid.Visible = False
        '
        'SummaryColumn
        '
        Me.SummaryColumn.FillWeight = 300.0!
        Me.SummaryColumn.HeaderText = "Invoice ID"
        Me.SummaryColumn.Name = "InvoiceID"
        Me.SummaryColumn.ReadOnly = True
        Me.SummaryColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'EndDatePanel
        '
        Me.EndDatePanel.Controls.Add(Me.EndDatePicker)
        Me.EndDatePanel.Controls.Add(Me.EndDateLabel)
        Me.EndDatePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EndDatePanel.Location = New System.Drawing.Point(450, 58)
        Me.EndDatePanel.Name = "Panel3"
        Me.EndDatePanel.Size = New System.Drawing.Size(442, 44)
        Me.EndDatePanel.TabIndex = 68
        '
        'EndDatePicker
        '
        Me.EndDatePicker.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EndDatePicker.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EndDatePicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.EndDatePicker.Location = New System.Drawing.Point(105, 10)
        Me.EndDatePicker.MinDate = New Date(1980, 1, 1, 0, 0, 0, 0)
        Me.EndDatePicker.Name = "dtpFromDate"
        Me.EndDatePicker.Size = New System.Drawing.Size(104, 22)
        Me.EndDatePicker.TabIndex = 3
        '
        'EndDateLabel
        '
        Me.EndDateLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EndDateLabel.AutoSize = True
        Me.EndDateLabel.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EndDateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.EndDateLabel.Location = New System.Drawing.Point(14, 15)
        Me.EndDateLabel.Name = "lblFromDate"
        Me.EndDateLabel.Size = New System.Drawing.Size(65, 16)
        Me.EndDateLabel.TabIndex = 2
        Me.EndDateLabel.Text = "End Date:"
        '
        'ContentPanel
        '
        Me.ContentPanel.Controls.Add(Me.LayoutPanel)
        Me.ContentPanel.Controls.Add(Me.ProgressPanel)
        Me.ContentPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContentPanel.Location = New System.Drawing.Point(0, 80)
        Me.ContentPanel.Name = "pnlButtons"
        Me.ContentPanel.Size = New System.Drawing.Size(895, 365)
        Me.ContentPanel.TabIndex = 75
        '
        'FrmInvoiceraIntegration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(895, 509)
        Me.Controls.Add(Me.ContentPanel)
        Me.Controls.Add(Me.FooterPanel)
        Me.Controls.Add(Me.HeaderPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmInvoiceraIntegration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Invoicera Integration"
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderPanel.PerformLayout()
        Me.FooterPanel.ResumeLayout(False)
        Me.ProgressPanel.ResumeLayout(False)
        Me.ProgressPanel.PerformLayout()
        Me.LayoutPanel.ResumeLayout(False)
        CType(Me.InvoiceGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StartDatePanel.ResumeLayout(False)
        Me.StartDatePanel.PerformLayout()
        CType(Me.SummaryGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EndDatePanel.ResumeLayout(False)
        Me.EndDatePanel.PerformLayout()
        Me.ContentPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents HeaderPanel As AdvantageControls.AdvantageHeaderPanel
    Friend WithEvents HeaderCloseButton As Button
    Friend WithEvents TitleLabel As Label
    Friend WithEvents FooterPanel As Panel
    Friend WithEvents ResetButton As Button
    Friend WithEvents SyncButton As Button
    Friend WithEvents SettingsButton As Button
    Friend WithEvents RunButton As Button
    Friend WithEvents ProgressPanel As Panel
    Friend WithEvents ProgressIndicator As ProgressBar
    Friend WithEvents ProgressLabel As Label
    Friend WithEvents LayoutPanel As AdvantageControls.AdvantageTableLayoutPanel
    Friend WithEvents SummaryGrid As DataGridView
    Friend WithEvents InvoiceGrid As DataGridView
    Friend WithEvents EndDatePanel As Panel
    Friend WithEvents EndDatePicker As DateTimePicker
    Friend WithEvents EndDateLabel As Label
    Friend WithEvents StartDatePanel As Panel
    Friend WithEvents StartDatePicker As DateTimePicker
    Friend WithEvents StartDateLabel As Label
    Friend WithEvents SummaryColumn As DataGridViewTextBoxColumn
    Friend WithEvents SelectColumn As DataGridViewCheckBoxColumn
    Friend WithEvents CustomerNameColumn As DataGridViewTextBoxColumn
    Friend WithEvents DescriptionColumn As DataGridViewTextBoxColumn
    Friend WithEvents AmountColumn As DataGridViewTextBoxColumn
    Friend WithEvents TotalColumn As DataGridViewTextBoxColumn
    Friend WithEvents StatusColumn As DataGridViewTextBoxColumn
    Friend WithEvents ContentPanel As Panel
End Class
