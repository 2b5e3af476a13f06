<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmGetApprovalOrRejectionMessage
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmGetApprovalOrRejectionMessage))
        Me.HeaderPanel = New AdvantageControls.AdvantageHeaderPanel()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.BottomPanel = New System.Windows.Forms.Panel()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelDialogButton = New System.Windows.Forms.Button()
        Me.PromptLabel = New System.Windows.Forms.Label()
        Me.MessageTextBox = New System.Windows.Forms.TextBox()
        Me.HeaderPanel.SuspendLayout()
        Me.BottomPanel.SuspendLayout()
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
        Me.HeaderPanel.Size = New System.Drawing.Size(589, 80)
        Me.HeaderPanel.TabIndex = 72
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.Black
        Me.TitleLabel.Location = New System.Drawing.Point(25, 20)
        Me.TitleLabel.Name = "MainHeaderLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(169, 37)
        Me.TitleLabel.TabIndex = 2
        Me.TitleLabel.Text = "Cancel This PO"
        '
        'BottomPanel
        '
        Me.BottomPanel.BackColor = System.Drawing.Color.LightGray
        Me.BottomPanel.Controls.Add(Me.OkButton)
        Me.BottomPanel.Controls.Add(Me.CancelDialogButton)
        Me.BottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomPanel.Location = New System.Drawing.Point(0, 297)
        Me.BottomPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.BottomPanel.Name = "Panel1"
        Me.BottomPanel.Size = New System.Drawing.Size(589, 64)
        Me.BottomPanel.TabIndex = 73
        '
        'OkButton
        '
        Me.OkButton.BackColor = System.Drawing.SystemColors.Control
        Me.OkButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OkButton.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.OkButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.MediumTurquoise
        Me.OkButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.MediumTurquoise
        Me.OkButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OkButton.Location = New System.Drawing.Point(422, 16)
        Me.OkButton.Margin = New System.Windows.Forms.Padding(3, 3, 3, 30)
        Me.OkButton.Name = "SaveButton"
        Me.OkButton.Size = New System.Drawing.Size(145, 32)
        Me.OkButton.TabIndex = 2
        Me.OkButton.Text = "Save Message"
        Me.OkButton.UseVisualStyleBackColor = False
        '
        'CancelDialogButton
        '
        Me.CancelDialogButton.BackColor = System.Drawing.SystemColors.Control
        Me.CancelDialogButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CancelDialogButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelDialogButton.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.CancelDialogButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.MediumTurquoise
        Me.CancelDialogButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.MediumTurquoise
        Me.CancelDialogButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelDialogButton.Location = New System.Drawing.Point(256, 16)
        Me.CancelDialogButton.Name = "CancelButton"
        Me.CancelDialogButton.Size = New System.Drawing.Size(145, 32)
        Me.CancelDialogButton.TabIndex = 3
        Me.CancelDialogButton.Text = "Don't Save"
        Me.CancelDialogButton.UseVisualStyleBackColor = False
        '
        'PromptLabel
        '
        Me.PromptLabel.AutoSize = True
        Me.PromptLabel.Location = New System.Drawing.Point(29, 105)
        Me.PromptLabel.Name = "Label1"
        Me.PromptLabel.Size = New System.Drawing.Size(295, 13)
        Me.PromptLabel.TabIndex = 75
        Me.PromptLabel.Text = "Use the box below to provide a message when cancelling the PO."
        '
        'MessageTextBox
        '
        Me.MessageTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.MessageTextBox.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MessageTextBox.Location = New System.Drawing.Point(32, 131)
        Me.MessageTextBox.MaxLength = 1000
        Me.MessageTextBox.Multiline = True
        Me.MessageTextBox.Name = "CommentsTextbox"
        Me.MessageTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.MessageTextBox.Size = New System.Drawing.Size(518, 137)
        Me.MessageTextBox.TabIndex = 74
        '
        'FrmGetApprovalOrRejectionMessage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.CancelDialogButton
        Me.ClientSize = New System.Drawing.Size(589, 361)
        Me.Controls.Add(Me.PromptLabel)
        Me.Controls.Add(Me.MessageTextBox)
        Me.Controls.Add(Me.BottomPanel)
        Me.Controls.Add(Me.HeaderPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(600, 400)
        Me.Name = "FrmGetApprovalOrRejectionMessage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add message upon rejecting"
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderPanel.PerformLayout()
        Me.BottomPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents HeaderPanel As AdvantageControls.AdvantageHeaderPanel
    Friend WithEvents TitleLabel As Label
    Friend WithEvents BottomPanel As Panel
    Friend WithEvents OkButton As Button
    Friend WithEvents CancelDialogButton As Button
    Friend WithEvents PromptLabel As Label
    Friend WithEvents MessageTextBox As TextBox
End Class
