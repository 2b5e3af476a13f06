<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmListAccounts
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmListAccounts))
        Me.HeaderPanel = New AdvantageControls.AdvantageHeaderPanel()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.FooterPanel = New System.Windows.Forms.Panel()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.LayoutPanel = New AdvantageControls.AdvantageTableLayoutPanel()
        Me.AccountsGrid = New System.Windows.Forms.DataGridView()
        Me.KeyColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DescriptionColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CountLabel = New System.Windows.Forms.Label()
        Me.HeaderPanel.SuspendLayout()
        Me.FooterPanel.SuspendLayout()
        Me.LayoutPanel.SuspendLayout()
        CType(Me.AccountsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'HeaderPanel
        '
        Me.HeaderPanel.BackColor = System.Drawing.Color.White
        Me.HeaderPanel.Controls.Add(Me.TitleLabel)
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderPanel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanel.MinimumSize = New System.Drawing.Size(207, 80)
        Me.HeaderPanel.Name = "AdvantageHeaderPanel1"
        Me.HeaderPanel.Size = New System.Drawing.Size(800, 80)
        Me.HeaderPanel.TabIndex = 5
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("Verdana", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.Black
        Me.TitleLabel.Location = New System.Drawing.Point(25, 20)
        Me.TitleLabel.Name = "Label16"
        Me.TitleLabel.Size = New System.Drawing.Size(211, 37)
        Me.TitleLabel.TabIndex = 3
        Me.TitleLabel.Text = "List Accounts"
        '
        'FooterPanel
        '
        Me.FooterPanel.BackColor = System.Drawing.Color.LightGray
        Me.FooterPanel.Controls.Add(Me.CloseButton)
        Me.FooterPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FooterPanel.Location = New System.Drawing.Point(0, 386)
        Me.FooterPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.FooterPanel.Name = "Panel1"
        Me.FooterPanel.Size = New System.Drawing.Size(800, 64)
        Me.FooterPanel.TabIndex = 69
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseButton.BackColor = System.Drawing.Color.Transparent
        Me.CloseButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CloseButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.CloseButton.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.CloseButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.CloseButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.CloseButton.Font = New System.Drawing.Font("Verdana", 10.0!)
        Me.CloseButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CloseButton.Location = New System.Drawing.Point(623, 16)
        Me.CloseButton.Name = "Button1"
        Me.CloseButton.Size = New System.Drawing.Size(145, 32)
        Me.CloseButton.TabIndex = 103
        Me.CloseButton.Text = "Exit"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'LayoutPanel
        '
        Me.LayoutPanel.AutoScroll = True
        Me.LayoutPanel.ColumnCount = 2
        Me.LayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.LayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.LayoutPanel.Controls.Add(Me.AccountsGrid, 0, 1)
        Me.LayoutPanel.Controls.Add(Me.CountLabel, 0, 0)
        Me.LayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutPanel.Location = New System.Drawing.Point(0, 80)
        Me.LayoutPanel.Name = "AdvantageTableLayoutPanel1"
        Me.LayoutPanel.RowCount = 2
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.LayoutPanel.Size = New System.Drawing.Size(800, 306)
        Me.LayoutPanel.TabIndex = 70
        '
        'AccountsGrid
        '
        Me.AccountsGrid.AllowUserToAddRows = False
        Me.AccountsGrid.AllowUserToDeleteRows = False
        Me.AccountsGrid.AllowUserToResizeColumns = False
        Me.AccountsGrid.AllowUserToResizeRows = False
        Me.AccountsGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AccountsGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.AccountsGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.AccountsGrid.BackgroundColor = System.Drawing.Color.White
        Me.AccountsGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.AccountsGrid.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.AccountsGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AccountsGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.AccountsGrid.ColumnHeadersHeight = 36
        Me.AccountsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.AccountsGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.KeyColumn, Me.DescriptionColumn})
        Me.LayoutPanel.SetColumnSpan(Me.AccountsGrid, 2)
        Me.AccountsGrid.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AccountsGrid.Location = New System.Drawing.Point(3, 43)
        Me.AccountsGrid.MultiSelect = False
        Me.AccountsGrid.Name = "DataGridView1"
        Me.AccountsGrid.RowHeadersVisible = False
        Me.AccountsGrid.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.AccountsGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.AccountsGrid.ShowEditingIcon = False
        Me.AccountsGrid.Size = New System.Drawing.Size(794, 49)
        Me.AccountsGrid.TabIndex = 70
        Me.AccountsGrid.Visible = False
        '
        'KeyColumn
        '
        Me.KeyColumn.HeaderText = "Account Number"
        Me.KeyColumn.Name = "dgAccountNumber"
        Me.KeyColumn.ReadOnly = True
        '
        'DescriptionColumn
        '
        Me.DescriptionColumn.FillWeight = 300.0!
        Me.DescriptionColumn.HeaderText = "Account Name"
        Me.DescriptionColumn.Name = "dgAccountName"
        Me.DescriptionColumn.ReadOnly = True
        '
        'CountLabel
        '
        Me.CountLabel.AutoSize = True
        Me.LayoutPanel.SetColumnSpan(Me.CountLabel, 2)
        Me.CountLabel.Font = New System.Drawing.Font("Verdana", 14.25!)
        Me.CountLabel.Location = New System.Drawing.Point(3, 0)
        Me.CountLabel.Name = "lblTitle"
        Me.CountLabel.Padding = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.CountLabel.Size = New System.Drawing.Size(191, 34)
        Me.CountLabel.TabIndex = 69
        Me.CountLabel.Text = "Select an account to view"
        '
        'FrmListAccounts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.LayoutPanel)
        Me.Controls.Add(Me.FooterPanel)
        Me.Controls.Add(Me.HeaderPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmListAccounts"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "List Accounts"
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderPanel.PerformLayout()
        Me.FooterPanel.ResumeLayout(False)
        Me.LayoutPanel.ResumeLayout(False)
        Me.LayoutPanel.PerformLayout()
        CType(Me.AccountsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents HeaderPanel As AdvantageControls.AdvantageHeaderPanel
    Friend WithEvents TitleLabel As Label
    Friend WithEvents FooterPanel As Panel
    Friend WithEvents CloseButton As Button
    Friend WithEvents LayoutPanel As AdvantageControls.AdvantageTableLayoutPanel
    Friend WithEvents AccountsGrid As System.Windows.Forms.DataGridView
    Friend WithEvents KeyColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DescriptionColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CountLabel As System.Windows.Forms.Label
End Class
