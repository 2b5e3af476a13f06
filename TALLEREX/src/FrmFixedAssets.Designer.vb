<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFixedAssets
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle4 = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFixedAssets))
        Me.HeaderPanel = New AdvantageControls.AdvantageHeaderPanel()
        Me.RefreshPictureBox = New System.Windows.Forms.PictureBox()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.ClearSelectionLabel = New System.Windows.Forms.Label()
        Me.BottomPanel = New System.Windows.Forms.Panel()
        Me.WarningLabel = New System.Windows.Forms.Label()
        Me.NotesButton = New System.Windows.Forms.Button()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.EditButton = New System.Windows.Forms.Button()
        Me.DeleteButton = New System.Windows.Forms.Button()
        Me.SelectButton = New System.Windows.Forms.Button()
        Me.AddButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.AssetsGrid = New System.Windows.Forms.DataGridView()
        Me.ReferenceColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DescriptionColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CostColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DateColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AccumulatedColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BookValueColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IdColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ToolTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.HeaderPanel.SuspendLayout()
        CType(Me.RefreshPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BottomPanel.SuspendLayout()
        CType(Me.AssetsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'HeaderPanel
        '
        Me.HeaderPanel.BackColor = System.Drawing.Color.White
        Me.HeaderPanel.Controls.Add(Me.RefreshPictureBox)
        Me.HeaderPanel.Controls.Add(Me.TitleLabel)
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderPanel.Location = New System.Drawing.Point(4, 0)
        Me.HeaderPanel.MinimumSize = New System.Drawing.Size(207, 80)
        Me.HeaderPanel.Name = "HeaderPanel"
        Me.HeaderPanel.Size = New System.Drawing.Size(971, 80)
        Me.HeaderPanel.TabIndex = 12
        '
        'RefreshPictureBox
        '
        Me.RefreshPictureBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RefreshPictureBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RefreshPictureBox.Image = Resources2.GetImage08()
        Me.RefreshPictureBox.InitialImage = Nothing
        Me.RefreshPictureBox.Location = New System.Drawing.Point(801, 22)
        Me.RefreshPictureBox.Name = "RefreshPictureBox"
        Me.RefreshPictureBox.Size = New System.Drawing.Size(26, 26)
        Me.RefreshPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.RefreshPictureBox.TabIndex = 6
        Me.RefreshPictureBox.TabStop = False
        Me.ToolTips.SetToolTip(Me.RefreshPictureBox, "Notes")
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.Black
        Me.TitleLabel.Location = New System.Drawing.Point(4, 22)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(130, 24)
        Me.TitleLabel.TabIndex = 5
        Me.TitleLabel.Text = "Fixed Assets"
        '
        'ClearSelectionLabel
        '
        Me.ClearSelectionLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ClearSelectionLabel.AutoSize = True
        Me.ClearSelectionLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ClearSelectionLabel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClearSelectionLabel.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.ClearSelectionLabel.Location = New System.Drawing.Point(664, 27)
        Me.ClearSelectionLabel.Margin = New System.Windows.Forms.Padding(0, 12, 3, 0)
        Me.ClearSelectionLabel.Name = "ClearSelectionLabel"
        Me.ClearSelectionLabel.Size = New System.Drawing.Size(88, 14)
        Me.ClearSelectionLabel.TabIndex = 7
        Me.ClearSelectionLabel.Text = "Fixed Assets"
        Me.ToolTips.SetToolTip(Me.ClearSelectionLabel, "Double Click for fixed asset notes")
        '
        'BottomPanel
        '
        Me.BottomPanel.BackColor = System.Drawing.Color.LightGray
        Me.BottomPanel.Controls.Add(Me.WarningLabel)
        Me.BottomPanel.Controls.Add(Me.NotesButton)
        Me.BottomPanel.Controls.Add(Me.ClearSelectionLabel)
        Me.BottomPanel.Controls.Add(Me.StatusLabel)
        Me.BottomPanel.Controls.Add(Me.EditButton)
        Me.BottomPanel.Controls.Add(Me.DeleteButton)
        Me.BottomPanel.Controls.Add(Me.SelectButton)
        Me.BottomPanel.Controls.Add(Me.AddButton)
        Me.BottomPanel.Controls.Add(Me.CloseButton)
        Me.BottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomPanel.Location = New System.Drawing.Point(4, 386)
        Me.BottomPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.BottomPanel.Name = "BottomPanel"
        Me.BottomPanel.Size = New System.Drawing.Size(971, 64)
        Me.BottomPanel.TabIndex = 77
        '
        'WarningLabel
        '
        Me.WarningLabel.AutoSize = True
        Me.WarningLabel.Location = New System.Drawing.Point(12, 3)
        Me.WarningLabel.Name = "WarningLabel"
        Me.WarningLabel.Size = New System.Drawing.Size(223, 13)
        Me.WarningLabel.TabIndex = 66
        Me.WarningLabel.Text = " *When creating a new Fixed Asset, click Sage button"
        Me.WarningLabel.Visible = False
        '
        'NotesButton
        '
        Me.NotesButton.Font = New System.Drawing.Font("Verdana", 10.0!)
        Me.NotesButton.Location = New System.Drawing.Point(532, 16)
        Me.NotesButton.Name = "NotesButton"
        Me.NotesButton.Size = New System.Drawing.Size(124, 34)
        Me.NotesButton.TabIndex = 65
        Me.NotesButton.Text = "Disposal"
        Me.ToolTips.SetToolTip(Me.NotesButton, "Increase Operating Cost")
        Me.NotesButton.UseVisualStyleBackColor = True
        '
        'StatusLabel
        '
        Me.StatusLabel.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.StatusLabel.AutoSize = True
        Me.StatusLabel.Location = New System.Drawing.Point(756, 26)
        Me.StatusLabel.Margin = New System.Windows.Forms.Padding(3, 0, 30, 0)
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(0, 13)
        Me.StatusLabel.TabIndex = 64
        '
        'EditButton
        '
        Me.EditButton.Font = New System.Drawing.Font("Verdana", 10.0!)
        Me.EditButton.Location = New System.Drawing.Point(402, 16)
        Me.EditButton.Name = "EditButton"
        Me.EditButton.Size = New System.Drawing.Size(124, 34)
        Me.EditButton.TabIndex = 63
        Me.EditButton.Text = "Depreciation"
        Me.EditButton.UseVisualStyleBackColor = True
        '
        'DeleteButton
        '
        Me.DeleteButton.Font = New System.Drawing.Font("Verdana", 10.0!)
        Me.DeleteButton.Location = New System.Drawing.Point(272, 16)
        Me.DeleteButton.Name = "DeleteButton"
        Me.DeleteButton.Size = New System.Drawing.Size(124, 34)
        Me.DeleteButton.TabIndex = 62
        Me.DeleteButton.Text = "Sell"
        Me.DeleteButton.UseVisualStyleBackColor = True
        '
        'SelectButton
        '
        Me.SelectButton.Font = New System.Drawing.Font("Verdana", 10.0!)
        Me.SelectButton.Location = New System.Drawing.Point(142, 16)
        Me.SelectButton.Name = "SelectButton"
        Me.SelectButton.Size = New System.Drawing.Size(124, 34)
        Me.SelectButton.TabIndex = 61
        Me.SelectButton.Text = "Edit"
        Me.SelectButton.UseVisualStyleBackColor = True
        '
        'AddButton
        '
        Me.AddButton.Font = New System.Drawing.Font("Verdana", 10.0!)
        Me.AddButton.Location = New System.Drawing.Point(12, 16)
        Me.AddButton.Name = "AddButton"
        Me.AddButton.Size = New System.Drawing.Size(124, 34)
        Me.AddButton.TabIndex = 60
        Me.AddButton.Text = "New Asset"
        Me.AddButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CloseButton.Font = New System.Drawing.Font("Verdana", 10.0!)
        Me.CloseButton.Location = New System.Drawing.Point(834, 16)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(124, 34)
        Me.CloseButton.TabIndex = 58
        Me.CloseButton.Text = "Refresh"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'AssetsGrid
        '
        Me.AssetsGrid.AllowUserToAddRows = False
        Me.AssetsGrid.AllowUserToDeleteRows = False
        Me.AssetsGrid.AllowUserToResizeColumns = False
        Me.AssetsGrid.AllowUserToResizeRows = False
        Me.AssetsGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.AssetsGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.AssetsGrid.BackgroundColor = System.Drawing.Color.White
        Me.AssetsGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.AssetsGrid.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.AssetsGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.LightGray
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 10, 0, 10)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.SeaGreen
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AssetsGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.AssetsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.AssetsGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ReferenceColumn, Me.DescriptionColumn, Me.CostColumn, Me.DateColumn, Me.AccumulatedColumn, Me.BookValueColumn, Me.IdColumn})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.ActiveCaption
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.AssetsGrid.DefaultCellStyle = DataGridViewCellStyle2
        Me.AssetsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AssetsGrid.EnableHeadersVisualStyles = False
        Me.AssetsGrid.Location = New System.Drawing.Point(4, 80)
        Me.AssetsGrid.MultiSelect = False
        Me.AssetsGrid.Name = "AssetsGrid"
        Me.AssetsGrid.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.ControlLight
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AssetsGrid.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.AssetsGrid.RowHeadersVisible = False
        DataGridViewCellStyle5.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.AssetsGrid.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.AssetsGrid.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.AssetsGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.AssetsGrid.ShowEditingIcon = False
        Me.AssetsGrid.Size = New System.Drawing.Size(971, 306)
        Me.AssetsGrid.TabIndex = 78
        '
        'ReferenceColumn
        '
        Me.ReferenceColumn.FillWeight = 14.0!
        Me.ReferenceColumn.HeaderText = "Status"
        Me.ReferenceColumn.Name = "ReferenceColumn"
        Me.ReferenceColumn.ReadOnly = True
        Me.ReferenceColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DescriptionColumn
        '
        Me.DescriptionColumn.FillWeight = 40.0!
        Me.DescriptionColumn.HeaderText = "Description"
        Me.DescriptionColumn.Name = "DescriptionColumn"
        Me.DescriptionColumn.ReadOnly = True
        Me.DescriptionColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'CostColumn
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.CostColumn.DefaultCellStyle = DataGridViewCellStyle6
        Me.CostColumn.FillWeight = 15.0!
        Me.CostColumn.HeaderText = "Purchase Date"
        Me.CostColumn.Name = "CostColumn"
        Me.CostColumn.ReadOnly = True
        Me.CostColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DateColumn
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "c"
        DataGridViewCellStyle4.NullValue = Nothing
        Me.DateColumn.DefaultCellStyle = DataGridViewCellStyle4
        Me.DateColumn.FillWeight = 15.0!
        Me.DateColumn.HeaderText = "Cost"
        Me.DateColumn.Name = "DateColumn"
        Me.DateColumn.ReadOnly = True
        Me.DateColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'AccumulatedColumn
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.AccumulatedColumn.DefaultCellStyle = DataGridViewCellStyle7
        Me.AccumulatedColumn.FillWeight = 15.0!
        Me.AccumulatedColumn.HeaderText = "Income Deferral Account"
        Me.AccumulatedColumn.Name = "AccumulatedColumn"
        Me.AccumulatedColumn.ReadOnly = True
        Me.AccumulatedColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'BookValueColumn
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.BookValueColumn.DefaultCellStyle = DataGridViewCellStyle8
        Me.BookValueColumn.FillWeight = 15.0!
        Me.BookValueColumn.HeaderText = "Annual Depreciation"
        Me.BookValueColumn.Name = "BookValueColumn"
        Me.BookValueColumn.ReadOnly = True
        Me.BookValueColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'IdColumn
        '
        Me.IdColumn.FillWeight = 1.0!
        Me.IdColumn.HeaderText = "Sage Id"
        Me.IdColumn.Name = "IdColumn"
        Me.IdColumn.ReadOnly = True
        Me.IdColumn.Visible = False
        '
        'FrmFixedAssets
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(979, 450)
        Me.Controls.Add(Me.AssetsGrid)
        Me.Controls.Add(Me.BottomPanel)
        Me.Controls.Add(Me.HeaderPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmFixedAssets"
        Me.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Text = "Fixed Assets"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderPanel.PerformLayout()
        CType(Me.RefreshPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BottomPanel.ResumeLayout(False)
        Me.BottomPanel.PerformLayout()
        CType(Me.AssetsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents HeaderPanel As AdvantageControls.AdvantageHeaderPanel
    Friend WithEvents TitleLabel As Label
    Friend WithEvents BottomPanel As Panel
    Friend WithEvents AddButton As Button
    Friend WithEvents CloseButton As Button
    Friend WithEvents EditButton As Button
    Friend WithEvents DeleteButton As Button
    Friend WithEvents SelectButton As Button
    Friend WithEvents AssetsGrid As DataGridView
    Friend WithEvents RefreshPictureBox As PictureBox
    Friend WithEvents ToolTips As ToolTip
    Friend WithEvents StatusLabel As Label
    Friend WithEvents NotesButton As Button
    Friend WithEvents ReferenceColumn As DataGridViewTextBoxColumn
    Friend WithEvents DescriptionColumn As DataGridViewTextBoxColumn
    Friend WithEvents CostColumn As DataGridViewTextBoxColumn
    Friend WithEvents DateColumn As DataGridViewTextBoxColumn
    Friend WithEvents AccumulatedColumn As DataGridViewTextBoxColumn
    Friend WithEvents BookValueColumn As DataGridViewTextBoxColumn
    Friend WithEvents IdColumn As DataGridViewTextBoxColumn
    Friend WithEvents ClearSelectionLabel As Label
    Friend WithEvents WarningLabel As Label
End Class
