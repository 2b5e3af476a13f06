<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmNewTemplate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmNewTemplate))
        Me.HeaderPanel = New AdvantageControls.AdvantageHeaderPanel()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.FooterPanel = New System.Windows.Forms.Panel()
        Me.SecondaryButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.TemplateNameTextBox = New System.Windows.Forms.TextBox()
        Me.NameLabel = New System.Windows.Forms.Label()
        Me.HiddenLabel = New System.Windows.Forms.Label()
        Me.HiddenCheckBox = New System.Windows.Forms.CheckBox()
        Me.HeaderPanel.SuspendLayout()
        Me.FooterPanel.SuspendLayout()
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
        Me.HeaderPanel.Size = New System.Drawing.Size(568, 80)
        Me.HeaderPanel.TabIndex = 63
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.Black
        Me.TitleLabel.Location = New System.Drawing.Point(25, 20)
        Me.TitleLabel.Name = "Label5"
        Me.TitleLabel.Size = New System.Drawing.Size(224, 37)
        Me.TitleLabel.TabIndex = 2
        Me.TitleLabel.Text = "New Template"
        '
        'FooterPanel
        '
        Me.FooterPanel.BackColor = System.Drawing.Color.LightGray
        Me.FooterPanel.Controls.Add(Me.SecondaryButton)
        Me.FooterPanel.Controls.Add(Me.OkButton)
        Me.FooterPanel.Controls.Add(Me.CancelButton)
        Me.FooterPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FooterPanel.Location = New System.Drawing.Point(0, 381)
        Me.FooterPanel.Name = "Panel3"
        Me.FooterPanel.Size = New System.Drawing.Size(568, 60)
        Me.FooterPanel.TabIndex = 64
        '
        'SecondaryButton
        '
        Me.SecondaryButton.BackColor = System.Drawing.SystemColors.Control
        Me.SecondaryButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SecondaryButton.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.SecondaryButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.MediumTurquoise
        Me.SecondaryButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.MediumTurquoise
        Me.SecondaryButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SecondaryButton.Location = New System.Drawing.Point(21, 18)
        Me.SecondaryButton.Margin = New System.Windows.Forms.Padding(3, 3, 3, 30)
        Me.SecondaryButton.Name = "AdvantageButton4"
        Me.SecondaryButton.Size = New System.Drawing.Size(130, 27)
        Me.SecondaryButton.TabIndex = 12
        Me.SecondaryButton.Text = "&Help"
        Me.SecondaryButton.UseVisualStyleBackColor = False
        Me.SecondaryButton.Visible = False
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OkButton.BackColor = System.Drawing.SystemColors.Control
        Me.OkButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OkButton.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.OkButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.MediumTurquoise
        Me.OkButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.MediumTurquoise
        Me.OkButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OkButton.Location = New System.Drawing.Point(423, 18)
        Me.OkButton.Margin = New System.Windows.Forms.Padding(3, 3, 3, 30)
        Me.OkButton.Name = "AdvantageButton3"
        Me.OkButton.Size = New System.Drawing.Size(130, 27)
        Me.OkButton.TabIndex = 10
        Me.OkButton.Text = "&Create"
        Me.OkButton.UseVisualStyleBackColor = False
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
        Me.CancelButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton.Location = New System.Drawing.Point(276, 18)
        Me.CancelButton.Name = "AdvantageButton1"
        Me.CancelButton.Size = New System.Drawing.Size(130, 27)
        Me.CancelButton.TabIndex = 11
        Me.CancelButton.Text = "Ca&ncel"
        Me.CancelButton.UseVisualStyleBackColor = False
        '
        'TemplateNameTextBox
        '
        Me.TemplateNameTextBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TemplateNameTextBox.BackColor = System.Drawing.Color.White
        Me.TemplateNameTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TemplateNameTextBox.Location = New System.Drawing.Point(181, 109)
        Me.TemplateNameTextBox.MaxLength = 255
        Me.TemplateNameTextBox.Name = "txtTemplateName"
        Me.TemplateNameTextBox.Size = New System.Drawing.Size(310, 23)
        Me.TemplateNameTextBox.TabIndex = 77
        '
        'NameLabel
        '
        Me.NameLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.NameLabel.AutoSize = True
        Me.NameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.NameLabel.Location = New System.Drawing.Point(58, 112)
        Me.NameLabel.Name = "Label1"
        Me.NameLabel.Size = New System.Drawing.Size(106, 17)
        Me.NameLabel.TabIndex = 78
        Me.NameLabel.Text = "Template Name"
        '
        'HiddenLabel
        '
        Me.HiddenLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.HiddenLabel.AutoSize = True
        Me.HiddenLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.HiddenLabel.Location = New System.Drawing.Point(118, 156)
        Me.HiddenLabel.Name = "Label4"
        Me.HiddenLabel.Size = New System.Drawing.Size(46, 17)
        Me.HiddenLabel.TabIndex = 79
        Me.HiddenLabel.Text = "Inactive"
        Me.HiddenLabel.Visible = False
        '
        'HiddenCheckBox
        '
        Me.HiddenCheckBox.AutoSize = True
        Me.HiddenCheckBox.Location = New System.Drawing.Point(181, 158)
        Me.HiddenCheckBox.Name = "CheckBox1"
        Me.HiddenCheckBox.Size = New System.Drawing.Size(15, 14)
        Me.HiddenCheckBox.TabIndex = 80
        Me.HiddenCheckBox.UseVisualStyleBackColor = True
        Me.HiddenCheckBox.Visible = False
        '
        'FrmNewTemplate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(568, 441)
        Me.Controls.Add(Me.HiddenCheckBox)
        Me.Controls.Add(Me.HiddenLabel)
        Me.Controls.Add(Me.TemplateNameTextBox)
        Me.Controls.Add(Me.NameLabel)
        Me.Controls.Add(Me.FooterPanel)
        Me.Controls.Add(Me.HeaderPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(584, 480)
        Me.Name = "FrmNewTemplate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "New Template"
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderPanel.PerformLayout()
        Me.FooterPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents HeaderPanel As AdvantageControls.AdvantageHeaderPanel
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents FooterPanel As System.Windows.Forms.Panel
    Friend WithEvents SecondaryButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents TemplateNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NameLabel As System.Windows.Forms.Label
    Friend WithEvents HiddenLabel As System.Windows.Forms.Label
    Friend WithEvents HiddenCheckBox As System.Windows.Forms.CheckBox
End Class
