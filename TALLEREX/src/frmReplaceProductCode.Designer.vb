<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmReplaceProductCode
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
        Dim DataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmReplaceProductCode))
        Me.HeaderPanel = New AdvantageControls.AdvantageHeaderPanel()
        Me.IconButton = New System.Windows.Forms.Button()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.FooterPanel = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.MainLayout = New AdvantageControls.AdvantageTableLayoutPanel()
        Me.PromptLabel = New System.Windows.Forms.Label()
        Me.ProductGrid = New System.Windows.Forms.DataGridView()
        Me.CodeColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DescriptionColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HeaderPanel.SuspendLayout()
        Me.FooterPanel.SuspendLayout()
        Me.MainLayout.SuspendLayout()
        CType(Me.ProductGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'HeaderPanel
        '
        Me.HeaderPanel.BackColor = System.Drawing.Color.White
        Me.HeaderPanel.Controls.Add(Me.IconButton)
        Me.HeaderPanel.Controls.Add(Me.TitleLabel)
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderPanel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanel.MinimumSize = New System.Drawing.Size(207, 80)
        Me.HeaderPanel.Name = "AdvantageHeaderPanel1"
        Me.HeaderPanel.Size = New System.Drawing.Size(700, 80)
        Me.HeaderPanel.TabIndex = 10
        '
        'IconButton
        '
        Me.IconButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IconButton.BackColor = System.Drawing.Color.Transparent
        Me.IconButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.IconButton.FlatAppearance.BorderSize = 0
        Me.IconButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.IconButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.IconButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.IconButton.Image = Resources2.GetImage06()
        Me.IconButton.Location = New System.Drawing.Point(390, 29)
        Me.IconButton.Margin = New System.Windows.Forms.Padding(3, 20, 20, 3)
        Me.IconButton.Name = "btnClose"
        Me.IconButton.Size = New System.Drawing.Size(25, 25)
        Me.IconButton.TabIndex = 116
        Me.IconButton.UseVisualStyleBackColor = False
        Me.IconButton.Visible = False
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.Black
        Me.TitleLabel.Location = New System.Drawing.Point(25, 20)
        Me.TitleLabel.Name = "lblTitle"
        Me.TitleLabel.Size = New System.Drawing.Size(349, 37)
        Me.TitleLabel.TabIndex = 2
        Me.TitleLabel.Text = "Replace Product Code"
        '
        'FooterPanel
        '
        Me.FooterPanel.BackColor = System.Drawing.Color.LightGray
        Me.FooterPanel.Controls.Add(Me.btnCancel)
        Me.FooterPanel.Controls.Add(Me.btnOk)
        Me.FooterPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FooterPanel.Location = New System.Drawing.Point(0, 456)
        Me.FooterPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.FooterPanel.Name = "pnlButtonHolder"
        Me.FooterPanel.Size = New System.Drawing.Size(700, 64)
        Me.FooterPanel.TabIndex = 69
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.LightGray
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.btnCancel.Location = New System.Drawing.Point(202, 16)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(166, 32)
        Me.btnCancel.TabIndex = 69
        Me.btnCancel.Text = "No - Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.Visible = False
        '
        'btnOk
        '
        Me.btnOk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.btnOk.Location = New System.Drawing.Point(21, 16)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(166, 32)
        Me.btnOk.TabIndex = 64
        Me.btnOk.Text = "Replace"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'MainLayout
        '
        Me.MainLayout.ColumnCount = 2
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.MainLayout.Controls.Add(Me.PromptLabel, 0, 0)
        Me.MainLayout.Controls.Add(Me.ProductGrid, 0, 1)
        Me.MainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainLayout.Location = New System.Drawing.Point(0, 80)
        Me.MainLayout.Name = "advtblpnlMain"
        Me.MainLayout.RowCount = 2
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainLayout.Size = New System.Drawing.Size(700, 376)
        Me.MainLayout.TabIndex = 70
        '
        'PromptLabel
        '
        Me.PromptLabel.AutoSize = True
        Me.MainLayout.SetColumnSpan(Me.PromptLabel, 2)
        Me.PromptLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.PromptLabel.Location = New System.Drawing.Point(3, 0)
        Me.PromptLabel.Name = "lblInteractiveHeading"
        Me.PromptLabel.Padding = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.PromptLabel.Size = New System.Drawing.Size(467, 34)
        Me.PromptLabel.TabIndex = 67
        Me.PromptLabel.Text = "Replace Product Code"
        '
        'ProductGrid
        '
        Me.ProductGrid.AllowUserToAddRows = False
        Me.ProductGrid.AllowUserToDeleteRows = False
        Me.ProductGrid.AllowUserToResizeColumns = False
        Me.ProductGrid.AllowUserToResizeRows = False
        Me.ProductGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.ProductGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.ProductGrid.BackgroundColor = System.Drawing.Color.White
        Me.ProductGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ProductGrid.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.ProductGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle.BackColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ProductGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle
        Me.ProductGrid.ColumnHeadersHeight = 36
        Me.ProductGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.ProductGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CodeColumn, Me.DescriptionColumn})
        Me.MainLayout.SetColumnSpan(Me.ProductGrid, 2)
        Me.ProductGrid.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ProductGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProductGrid.Location = New System.Drawing.Point(3, 53)
        Me.ProductGrid.MultiSelect = False
        Me.ProductGrid.Name = "dgProducts"
        Me.ProductGrid.RowHeadersVisible = False
        Me.ProductGrid.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ProductGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ProductGrid.ShowEditingIcon = False
        Me.ProductGrid.Size = New System.Drawing.Size(694, 320)
        Me.ProductGrid.TabIndex = 20
        Me.ProductGrid.Visible = False
        '
        'CodeColumn
        '
        Me.CodeColumn.HeaderText = "Product Code"
        Me.CodeColumn.Name = "VendorIDColumn"
        Me.CodeColumn.ReadOnly = True
        Me.CodeColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DescriptionColumn
        '
        Me.DescriptionColumn.FillWeight = 300.0!
        Me.DescriptionColumn.HeaderText = "Description"
        Me.DescriptionColumn.Name = "ProductCodeIDColumn"
        Me.DescriptionColumn.ReadOnly = True
        Me.DescriptionColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'FrmReplaceProductCode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(700, 520)
        Me.Controls.Add(Me.MainLayout)
        Me.Controls.Add(Me.FooterPanel)
        Me.Controls.Add(Me.HeaderPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmReplaceProductCode"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Replace Product Code"
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderPanel.PerformLayout()
        Me.FooterPanel.ResumeLayout(False)
        Me.MainLayout.ResumeLayout(False)
        Me.MainLayout.PerformLayout()
        CType(Me.ProductGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents HeaderPanel As AdvantageControls.AdvantageHeaderPanel
    Friend WithEvents IconButton As Button
    Friend WithEvents TitleLabel As Label
    Friend WithEvents FooterPanel As Panel
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOk As Button
    Friend WithEvents MainLayout As AdvantageControls.AdvantageTableLayoutPanel
    Friend WithEvents PromptLabel As Label
    Friend WithEvents ProductGrid As DataGridView
    Friend WithEvents CodeColumn As DataGridViewTextBoxColumn
    Friend WithEvents DescriptionColumn As DataGridViewTextBoxColumn
End Class
