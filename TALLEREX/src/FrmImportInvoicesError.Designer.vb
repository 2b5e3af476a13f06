<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmImportInvoicesError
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmImportInvoicesError))
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.InstructionLabel = New System.Windows.Forms.Label()
        Me.ErrorListPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.HeaderPanel = New AdvantageControls.AdvantageHeaderPanel()
        Me.SuspendLayout()
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CloseButton.BackColor = System.Drawing.SystemColors.Control
        Me.CloseButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CloseButton.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.CloseButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.MediumTurquoise
        Me.CloseButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.MediumTurquoise
        Me.CloseButton.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CloseButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CloseButton.Location = New System.Drawing.Point(302, 535)
        Me.CloseButton.Name = "btnOk"
        Me.CloseButton.Size = New System.Drawing.Size(80, 26)
        Me.CloseButton.TabIndex = 0
        Me.CloseButton.Text = "Ok"
        Me.CloseButton.UseVisualStyleBackColor = False
        '
        'InstructionLabel
        '
        Me.InstructionLabel.BackColor = System.Drawing.Color.Transparent
        Me.InstructionLabel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InstructionLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.InstructionLabel.Location = New System.Drawing.Point(12, 88)
        Me.InstructionLabel.Name = "lblInfo"
        Me.InstructionLabel.Size = New System.Drawing.Size(665, 48)
        Me.InstructionLabel.TabIndex = 2
        Me.InstructionLabel.Text = "There were some problems while exporting, please get in touch with Advantage Behin" & _
    "d Your Business."
        Me.InstructionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ErrorListPanel
        '
        Me.ErrorListPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ErrorListPanel.AutoScroll = True
        Me.ErrorListPanel.BackColor = System.Drawing.Color.White
        Me.ErrorListPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ErrorListPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.ErrorListPanel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ErrorListPanel.Location = New System.Drawing.Point(31, 149)
        Me.ErrorListPanel.Name = "flowLyPnl"
        Me.ErrorListPanel.Size = New System.Drawing.Size(621, 354)
        Me.ErrorListPanel.TabIndex = 3
        Me.ErrorListPanel.WrapContents = False
        '
        'HeaderPanel
        '
        Me.HeaderPanel.BackColor = System.Drawing.Color.White
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderPanel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanel.MinimumSize = New System.Drawing.Size(207, 80)
        Me.HeaderPanel.Name = "AdvantageHeaderPanel1"
        Me.HeaderPanel.Size = New System.Drawing.Size(689, 80)
        Me.HeaderPanel.TabIndex = 4
        '
        'FrmImportInvoicesError
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(689, 582)
        Me.Controls.Add(Me.HeaderPanel)
        Me.Controls.Add(Me.ErrorListPanel)
        Me.Controls.Add(Me.InstructionLabel)
        Me.Controls.Add(Me.CloseButton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(705, 900)
        Me.MinimumSize = New System.Drawing.Size(705, 400)
        Me.Name = "FrmImportInvoicesError"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Error Importing Invoices"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents InstructionLabel As System.Windows.Forms.Label
    Friend WithEvents ErrorListPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents HeaderPanel As AdvantageControls.AdvantageHeaderPanel
End Class
