<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmImportAddresses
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmImportAddresses))
        Me.HeaderPanel = New AdvantageControls.AdvantageHeaderPanel()
        Me.HeaderButton = New System.Windows.Forms.Button()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.FooterPanel = New System.Windows.Forms.Panel()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.NoteLabel = New System.Windows.Forms.Label()
        Me.MessageLabel = New System.Windows.Forms.Label()
        Me.SettingsButton = New System.Windows.Forms.Button()
        Me.HeaderPanel.SuspendLayout()
        Me.FooterPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'HeaderPanel
        '
        Me.HeaderPanel.BackColor = System.Drawing.Color.White
        Me.HeaderPanel.Controls.Add(Me.HeaderButton)
        Me.HeaderPanel.Controls.Add(Me.TitleLabel)
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderPanel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanel.MinimumSize = New System.Drawing.Size(207, 80)
        Me.HeaderPanel.Name = "AdvantageHeaderPanel1"
        Me.HeaderPanel.Size = New System.Drawing.Size(603, 80)
        Me.HeaderPanel.TabIndex = 11
        '
        'HeaderButton
        '
        Me.HeaderButton.BackColor = System.Drawing.Color.Transparent
        Me.HeaderButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HeaderButton.FlatAppearance.BorderSize = 0
        Me.HeaderButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.HeaderButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.HeaderButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HeaderButton.Image = CType(Resources2.GetImage06(), System.Drawing.Image)
        Me.HeaderButton.Location = New System.Drawing.Point(315, 25)
        Me.HeaderButton.Margin = New System.Windows.Forms.Padding(3, 20, 20, 3)
        Me.HeaderButton.Name = "btnCancel"
        Me.HeaderButton.Size = New System.Drawing.Size(25, 25)
        Me.HeaderButton.TabIndex = 116
        Me.HeaderButton.UseVisualStyleBackColor = False
        Me.HeaderButton.Visible = False
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("Segoe UI", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.Black
        Me.TitleLabel.Location = New System.Drawing.Point(25, 20)
        Me.TitleLabel.Name = "lblCaption"
        Me.TitleLabel.Size = New System.Drawing.Size(280, 37)
        Me.TitleLabel.TabIndex = 2
        Me.TitleLabel.Text = "Import Addresses"
        '
        'FooterPanel
        '
        Me.FooterPanel.BackColor = System.Drawing.Color.LightGray
        Me.FooterPanel.Controls.Add(Me.SettingsButton)
        Me.FooterPanel.Controls.Add(Me.CancelButton)
        Me.FooterPanel.Controls.Add(Me.OkButton)
        Me.FooterPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FooterPanel.Location = New System.Drawing.Point(0, 456)
        Me.FooterPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.FooterPanel.Name = "Panel1"
        Me.FooterPanel.Size = New System.Drawing.Size(603, 64)
        Me.FooterPanel.TabIndex = 74
        '
        'CancelButton
        '
        Me.CancelButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.CancelButton.Location = New System.Drawing.Point(271, 16)
        Me.CancelButton.Name = "btnImportSupppliers"
        Me.CancelButton.Size = New System.Drawing.Size(244, 32)
        Me.CancelButton.TabIndex = 8
        Me.CancelButton.Text = "Import From Sage Suppliers"
        Me.CancelButton.UseVisualStyleBackColor = True
        Me.CancelButton.Visible = False
        '
        'OkButton
        '
        Me.OkButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OkButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.OkButton.Location = New System.Drawing.Point(21, 16)
        Me.OkButton.Name = "btnImportCustoemrs"
        Me.OkButton.Size = New System.Drawing.Size(244, 32)
        Me.OkButton.TabIndex = 7
        Me.OkButton.Text = "Import From Sage Customers"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'NoteLabel
        '
        Me.NoteLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NoteLabel.AutoSize = True
        Me.NoteLabel.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NoteLabel.Location = New System.Drawing.Point(29, 108)
        Me.NoteLabel.Name = "lblInfo"
        Me.NoteLabel.Size = New System.Drawing.Size(336, 16)
        Me.NoteLabel.TabIndex = 76
        Me.NoteLabel.Text = "We will import your customer details from Sage Line 50 Accounts."
        '
        'MessageLabel
        '
        Me.MessageLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MessageLabel.AutoSize = True
        Me.MessageLabel.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.MessageLabel.Location = New System.Drawing.Point(29, 148)
        Me.MessageLabel.Name = "lblHelp"
        Me.MessageLabel.Size = New System.Drawing.Size(419, 240)
        Me.MessageLabel.TabIndex = 77
        Me.MessageLabel.Text = resources.GetString("lblHelp.Text")
        '
        'SettingsButton
        '
        Me.SettingsButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SettingsButton.BackColor = System.Drawing.Color.Transparent
        Me.SettingsButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SettingsButton.FlatAppearance.BorderSize = 0
        Me.SettingsButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.SettingsButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.SettingsButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SettingsButton.Image = CType(Resources2.GetImage25(), System.Drawing.Image)
        Me.SettingsButton.Location = New System.Drawing.Point(548, 16)
        Me.SettingsButton.Name = "btnSettings"
        Me.SettingsButton.Size = New System.Drawing.Size(31, 32)
        Me.SettingsButton.TabIndex = 10
        Me.SettingsButton.UseVisualStyleBackColor = False
        '
        'FrmImportAddresses
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(603, 520)
        Me.Controls.Add(Me.MessageLabel)
        Me.Controls.Add(Me.NoteLabel)
        Me.Controls.Add(Me.FooterPanel)
        Me.Controls.Add(Me.HeaderPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(619, 559)
        Me.Name = "FrmImportAddresses"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import Addresses"
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderPanel.PerformLayout()
        Me.FooterPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents HeaderPanel As AdvantageControls.AdvantageHeaderPanel
    Friend WithEvents HeaderButton As Button
    Friend WithEvents TitleLabel As Label
    Friend WithEvents FooterPanel As Panel
    Friend WithEvents CancelButton As Button
    Friend WithEvents OkButton As Button
    Friend WithEvents NoteLabel As Label
    Friend WithEvents MessageLabel As Label
    Friend WithEvents SettingsButton As Button
End Class
