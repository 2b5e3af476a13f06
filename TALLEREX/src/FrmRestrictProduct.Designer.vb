<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRestrictProduct
    Inherits TALLEREX.FrmAccountRestriction

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRestrictProduct))
        Me.cbCustomer = New AdvantageControls.AdvantageDropdown()
        Me.RightButton = New System.Windows.Forms.Button()
        Me.LeftButton = New System.Windows.Forms.Button()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cbCustomer)
        Me.Panel2.Size = New System.Drawing.Size(728, 59)
        Me.Panel2.Controls.SetChildIndex(Me.lblHeading, 0)
        Me.Panel2.Controls.SetChildIndex(Me.btnHelpRestrictions, 0)
        Me.Panel2.Controls.SetChildIndex(Me.cbCustomer, 0)
        '
        'btnHelpRestrictions
        '
        Me.btnHelpRestrictions.FlatAppearance.BorderSize = 0
        Me.btnHelpRestrictions.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.btnHelpRestrictions.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnHelpRestrictions.Location = New System.Drawing.Point(2970, 17)
        '
        'lblHeading
        '
        Me.lblHeading.Size = New System.Drawing.Size(127, 24)
        Me.lblHeading.Text = "Products"
        '
        'btnSave
        '
        Me.btnSave.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btnSave.FlatAppearance.MouseDownBackColor = System.Drawing.Color.MediumTurquoise
        Me.btnSave.FlatAppearance.MouseOverBackColor = System.Drawing.Color.MediumTurquoise
        Me.btnSave.Location = New System.Drawing.Point(892, 17)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.LeftButton)
        Me.Panel1.Controls.Add(Me.RightButton)
        Me.Panel1.Size = New System.Drawing.Size(728, 60)
        Me.Panel1.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Panel1.Controls.SetChildIndex(Me.btnSave, 0)
        Me.Panel1.Controls.SetChildIndex(Me.RightButton, 0)
        Me.Panel1.Controls.SetChildIndex(Me.LeftButton, 0)
        '
        'btnCancel
        '
        Me.btnCancel.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btnCancel.FlatAppearance.MouseDownBackColor = System.Drawing.Color.MediumTurquoise
        Me.btnCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.MediumTurquoise
        Me.btnCancel.Location = New System.Drawing.Point(756, 17)
        '
        'cbCustomer
        '
        Me.cbCustomer.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cbCustomer.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbCustomer.BackColor = System.Drawing.SystemColors.Window
        Me.cbCustomer.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCustomer.FormattingEnabled = True
        Me.cbCustomer.Location = New System.Drawing.Point(147, 17)
        Me.cbCustomer.Name = "cbCustomer"
        Me.cbCustomer.RestrictContentToListItems = True
        Me.cbCustomer.Size = New System.Drawing.Size(417, 24)
        Me.cbCustomer.TabIndex = 68
        '
        'RightButton
        '
        Me.RightButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RightButton.BackColor = System.Drawing.SystemColors.Control
        Me.RightButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RightButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.RightButton.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.RightButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.MediumTurquoise
        Me.RightButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.MediumTurquoise
        Me.RightButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RightButton.Location = New System.Drawing.Point(148, 17)
        Me.RightButton.Name = "btnSelectAll"
        Me.RightButton.Size = New System.Drawing.Size(130, 27)
        Me.RightButton.TabIndex = 53
        Me.RightButton.Text = "Select &All"
        Me.RightButton.UseVisualStyleBackColor = False
        '
        'LeftButton
        '
        Me.LeftButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LeftButton.BackColor = System.Drawing.SystemColors.Control
        Me.LeftButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LeftButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.LeftButton.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.LeftButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.MediumTurquoise
        Me.LeftButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.MediumTurquoise
        Me.LeftButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LeftButton.Location = New System.Drawing.Point(284, 17)
        Me.LeftButton.Name = "btnDeselect"
        Me.LeftButton.Size = New System.Drawing.Size(130, 27)
        Me.LeftButton.TabIndex = 54
        Me.LeftButton.Text = "Deselect All"
        Me.LeftButton.UseVisualStyleBackColor = False
        '
        'FrmRestrictProduct
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(728, 515)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(744, 554)
        Me.Name = "FrmRestrictProduct"
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cbCustomer As AdvantageControls.AdvantageDropdown
    Friend WithEvents LeftButton As Button
    Friend WithEvents RightButton As Button
End Class
