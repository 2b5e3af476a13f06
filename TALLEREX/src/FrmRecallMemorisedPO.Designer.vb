<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRecallMemorisedPO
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRecallMemorisedPO))
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.RecallButton = New System.Windows.Forms.Button()
        Me.OrdersGrid = New System.Windows.Forms.DataGridView()
        Me.MemorisedNameColumn = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.InstructionLabel = New System.Windows.Forms.Label()
        Me.Hints = New System.Windows.Forms.ToolTip(Me.components)
        Me.DeleteButton = New System.Windows.Forms.Button()
        Me.BottomPanel = New System.Windows.Forms.Panel()
        Me.HeaderPanel = New AdvantageControls.AdvantageHeaderPanel()
        Me.HeaderLabel = New System.Windows.Forms.Label()
        Me.ContentPanel = New System.Windows.Forms.Panel()
        Me.LayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        CType(Me.OrdersGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BottomPanel.SuspendLayout()
        Me.HeaderPanel.SuspendLayout()
        Me.ContentPanel.SuspendLayout()
        Me.LayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelButton.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.CancelButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.MediumTurquoise
        Me.CancelButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.MediumTurquoise
        Me.CancelButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton.Location = New System.Drawing.Point(81, 16)
        Me.CancelButton.Name = "GoCancel"
        Me.CancelButton.Size = New System.Drawing.Size(145, 32)
        Me.CancelButton.TabIndex = 36
        Me.CancelButton.Text = "&Close"
        Me.CancelButton.UseVisualStyleBackColor = False
        '
        'RecallButton
        '
        Me.RecallButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RecallButton.BackColor = System.Drawing.SystemColors.Control
        Me.RecallButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RecallButton.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.RecallButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.MediumTurquoise
        Me.RecallButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.MediumTurquoise
        Me.RecallButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RecallButton.Location = New System.Drawing.Point(418, 16)
        Me.RecallButton.Margin = New System.Windows.Forms.Padding(3, 3, 3, 30)
        Me.RecallButton.Name = "btnClose"
        Me.RecallButton.Size = New System.Drawing.Size(145, 32)
        Me.RecallButton.TabIndex = 35
        Me.RecallButton.Text = "Reca&ll PO"
        Me.RecallButton.UseVisualStyleBackColor = False
        '
        'OrdersGrid
        '
        Me.OrdersGrid.AllowUserToAddRows = False
        Me.OrdersGrid.AllowUserToDeleteRows = False
        Me.OrdersGrid.AllowUserToResizeColumns = False
        Me.OrdersGrid.AllowUserToResizeRows = False
        Me.OrdersGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.OrdersGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.OrdersGrid.BackgroundColor = System.Drawing.Color.White
        Me.OrdersGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.OrdersGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.OrdersGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.OrdersGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.MemorisedNameColumn})
        Me.OrdersGrid.Cursor = System.Windows.Forms.Cursors.Hand
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.OrdersGrid.DefaultCellStyle = DataGridViewCellStyle2
        Me.OrdersGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OrdersGrid.Location = New System.Drawing.Point(3, 63)
        Me.OrdersGrid.MultiSelect = False
        Me.OrdersGrid.Name = "GridMemorisedPOs"
        Me.OrdersGrid.RowHeadersVisible = False
        Me.OrdersGrid.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.OrdersGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.OrdersGrid.ShowCellToolTips = False
        Me.OrdersGrid.ShowEditingIcon = False
        Me.OrdersGrid.Size = New System.Drawing.Size(587, 157)
        Me.OrdersGrid.TabIndex = 19
        Me.Hints.SetToolTip(Me.OrdersGrid, "Please enter the Memorised Purchase Order")
        '
        'MemorisedNameColumn
        '
        Me.MemorisedNameColumn.FillWeight = 600.0!
        Me.MemorisedNameColumn.HeaderText = "Memorised Doc Name"
        Me.MemorisedNameColumn.Name = "txtName"
        Me.MemorisedNameColumn.ReadOnly = True
        Me.MemorisedNameColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'InstructionLabel
        '
        Me.InstructionLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.InstructionLabel.AutoSize = True
        Me.InstructionLabel.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.InstructionLabel.Location = New System.Drawing.Point(64, 0)
        Me.InstructionLabel.Name = "lblNarrative"
        Me.InstructionLabel.Size = New System.Drawing.Size(464, 51)
        Me.InstructionLabel.TabIndex = 39
        Me.InstructionLabel.Text = "Choose a Memorised PO form below and either double click on the appropriate row or" & _
    " press Recall PO button to re-open the document. Click close to cancel PO recall" & _
    "."
        '
        'Hints
        '
        Me.Hints.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.Hints.ToolTipTitle = "Information"
        '
        'DeleteButton
        '
        Me.DeleteButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteButton.BackColor = System.Drawing.SystemColors.Control
        Me.DeleteButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.DeleteButton.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.DeleteButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.MediumTurquoise
        Me.DeleteButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.MediumTurquoise
        Me.DeleteButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeleteButton.Location = New System.Drawing.Point(250, 16)
        Me.DeleteButton.Margin = New System.Windows.Forms.Padding(3, 3, 3, 30)
        Me.DeleteButton.Name = "btnDelete"
        Me.DeleteButton.Size = New System.Drawing.Size(145, 32)
        Me.DeleteButton.TabIndex = 40
        Me.DeleteButton.Text = "&Delete PO"
        Me.DeleteButton.UseVisualStyleBackColor = False
        '
        'BottomPanel
        '
        Me.BottomPanel.BackColor = System.Drawing.Color.LightGray
        Me.BottomPanel.Controls.Add(Me.DeleteButton)
        Me.BottomPanel.Controls.Add(Me.RecallButton)
        Me.BottomPanel.Controls.Add(Me.CancelButton)
        Me.BottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomPanel.Location = New System.Drawing.Point(0, 303)
        Me.BottomPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.BottomPanel.Name = "Panel1"
        Me.BottomPanel.Size = New System.Drawing.Size(593, 64)
        Me.BottomPanel.TabIndex = 73
        '
        'HeaderPanel
        '
        Me.HeaderPanel.BackColor = System.Drawing.Color.White
        Me.HeaderPanel.Controls.Add(Me.HeaderLabel)
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderPanel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanel.MinimumSize = New System.Drawing.Size(207, 80)
        Me.HeaderPanel.Name = "AdvantageHeaderPanel1"
        Me.HeaderPanel.Size = New System.Drawing.Size(593, 80)
        Me.HeaderPanel.TabIndex = 74
        '
        'HeaderLabel
        '
        Me.HeaderLabel.AutoSize = True
        Me.HeaderLabel.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderLabel.ForeColor = System.Drawing.Color.Black
        Me.HeaderLabel.Location = New System.Drawing.Point(25, 20)
        Me.HeaderLabel.Name = "Label1"
        Me.HeaderLabel.Size = New System.Drawing.Size(164, 37)
        Me.HeaderLabel.TabIndex = 2
        Me.HeaderLabel.Text = "Recall Memorised PO"
        '
        'ContentPanel
        '
        Me.ContentPanel.AutoScroll = True
        Me.ContentPanel.AutoSize = True
        Me.ContentPanel.Controls.Add(Me.LayoutPanel)
        Me.ContentPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContentPanel.Location = New System.Drawing.Point(0, 80)
        Me.ContentPanel.Name = "Panel2"
        Me.ContentPanel.Size = New System.Drawing.Size(593, 223)
        Me.ContentPanel.TabIndex = 75
        '
        'LayoutPanel
        '
        Me.LayoutPanel.AutoScroll = True
        Me.LayoutPanel.AutoSize = True
        Me.LayoutPanel.ColumnCount = 1
        Me.LayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.LayoutPanel.Controls.Add(Me.OrdersGrid, 0, 1)
        Me.LayoutPanel.Controls.Add(Me.InstructionLabel, 0, 0)
        Me.LayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.LayoutPanel.Name = "TableLayoutPanel1"
        Me.LayoutPanel.RowCount = 2
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutPanel.Size = New System.Drawing.Size(593, 223)
        Me.LayoutPanel.TabIndex = 41
        '
        'FrmRecallMemorisedPO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        MyBase.CancelButton = Me.CancelButton
        Me.ClientSize = New System.Drawing.Size(593, 367)
        Me.Controls.Add(Me.ContentPanel)
        Me.Controls.Add(Me.HeaderPanel)
        Me.Controls.Add(Me.BottomPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(597, 406)
        Me.Name = "FrmRecallMemorisedPO"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Recall Memorised Purchase Order"
        CType(Me.OrdersGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BottomPanel.ResumeLayout(False)
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderPanel.PerformLayout()
        Me.ContentPanel.ResumeLayout(False)
        Me.ContentPanel.PerformLayout()
        Me.LayoutPanel.ResumeLayout(False)
        Me.LayoutPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents RecallButton As System.Windows.Forms.Button
    Friend WithEvents OrdersGrid As System.Windows.Forms.DataGridView
    Friend WithEvents InstructionLabel As System.Windows.Forms.Label
    Friend WithEvents Hints As System.Windows.Forms.ToolTip
    Friend WithEvents DeleteButton As System.Windows.Forms.Button
    Friend WithEvents BottomPanel As System.Windows.Forms.Panel
    Friend WithEvents HeaderPanel As AdvantageControls.AdvantageHeaderPanel
    Friend WithEvents HeaderLabel As System.Windows.Forms.Label
    Friend WithEvents ContentPanel As System.Windows.Forms.Panel
    Friend WithEvents LayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents MemorisedNameColumn As System.Windows.Forms.DataGridViewLinkColumn
End Class
