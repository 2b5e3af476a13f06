<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class OptionSelectionForm
    Inherits AdvantageControls.FrmAdvantageBaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionSelectionForm))
        Me.OptionsPanel = New System.Windows.Forms.Panel()
        Me.SelectAllBox = New System.Windows.Forms.CheckBox()
        Me.SeventhOption = New System.Windows.Forms.CheckBox()
        Me.SixthOption = New System.Windows.Forms.CheckBox()
        Me.FifthOption = New System.Windows.Forms.CheckBox()
        Me.FourthOption = New System.Windows.Forms.CheckBox()
        Me.ThirdOption = New System.Windows.Forms.CheckBox()
        Me.SecondOption = New System.Windows.Forms.CheckBox()
        Me.FirstOption = New System.Windows.Forms.CheckBox()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.OptionsPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'OptionsPanel
        '
        Me.OptionsPanel.BackColor = System.Drawing.Color.White
        Me.OptionsPanel.Controls.Add(Me.SelectAllBox)
        Me.OptionsPanel.Controls.Add(Me.SeventhOption)
        Me.OptionsPanel.Controls.Add(Me.SixthOption)
        Me.OptionsPanel.Controls.Add(Me.FifthOption)
        Me.OptionsPanel.Controls.Add(Me.FourthOption)
        Me.OptionsPanel.Controls.Add(Me.ThirdOption)
        Me.OptionsPanel.Controls.Add(Me.SecondOption)
        Me.OptionsPanel.Controls.Add(Me.FirstOption)
        Me.OptionsPanel.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptionsPanel.Location = New System.Drawing.Point(41, 72)
        Me.OptionsPanel.Name = StringTable.Lookup(-1251567931)
        Me.OptionsPanel.Size = New System.Drawing.Size(182, 212)
        Me.OptionsPanel.TabIndex = 0
        '
        'SelectAllBox
        '
        Me.SelectAllBox.AutoSize = True
        Me.SelectAllBox.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.SelectAllBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SelectAllBox.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SelectAllBox.Location = New System.Drawing.Point(67, 5)
        Me.SelectAllBox.Name = StringTable.Lookup(-1251611332)
        Me.SelectAllBox.Size = New System.Drawing.Size(91, 20)
        Me.SelectAllBox.TabIndex = 7
        Me.SelectAllBox.Text = StringTable.Lookup(-1251611357)
        Me.SelectAllBox.UseVisualStyleBackColor = True
        '
        'SeventhOption
        '
        Me.SeventhOption.AutoSize = True
        Me.SeventhOption.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.SeventhOption.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SeventhOption.Location = New System.Drawing.Point(46, 57)
        Me.SeventhOption.Name = StringTable.Lookup(-1251611373)
        Me.SeventhOption.Size = New System.Drawing.Size(112, 20)
        Me.SeventhOption.TabIndex = 6
        Me.SeventhOption.Text = StringTable.Lookup(-1251605703)
        Me.SeventhOption.UseVisualStyleBackColor = True
        '
        'SixthOption
        '
        Me.SixthOption.AutoSize = True
        Me.SixthOption.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.SixthOption.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SixthOption.Location = New System.Drawing.Point(43, 82)
        Me.SixthOption.Name = StringTable.Lookup(-1251611378)
        Me.SixthOption.Size = New System.Drawing.Size(115, 20)
        Me.SixthOption.TabIndex = 5
        Me.SixthOption.Text = StringTable.Lookup(-1251611393)
        Me.SixthOption.UseVisualStyleBackColor = True
        '
        'FifthOption
        '
        Me.FifthOption.AutoSize = True
        Me.FifthOption.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.FifthOption.Cursor = System.Windows.Forms.Cursors.Hand
        Me.FifthOption.Location = New System.Drawing.Point(73, 134)
        Me.FifthOption.Name = StringTable.Lookup(-1251611413)
        Me.FifthOption.Size = New System.Drawing.Size(85, 20)
        Me.FifthOption.TabIndex = 4
        Me.FifthOption.Text = StringTable.Lookup(-1251572530)
        Me.FifthOption.UseVisualStyleBackColor = True
        '
        'FourthOption
        '
        Me.FourthOption.AutoSize = True
        Me.FourthOption.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.FourthOption.Cursor = System.Windows.Forms.Cursors.Hand
        Me.FourthOption.Location = New System.Drawing.Point(14, 160)
        Me.FourthOption.Name = StringTable.Lookup(-1251611451)
        Me.FourthOption.Size = New System.Drawing.Size(144, 20)
        Me.FourthOption.TabIndex = 3
        Me.FourthOption.Text = StringTable.Lookup(-1251611466)
        Me.FourthOption.UseVisualStyleBackColor = True
        '
        'ThirdOption
        '
        Me.ThirdOption.AutoSize = True
        Me.ThirdOption.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ThirdOption.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ThirdOption.Location = New System.Drawing.Point(81, 186)
        Me.ThirdOption.Name = StringTable.Lookup(-1251611473)
        Me.ThirdOption.Size = New System.Drawing.Size(77, 20)
        Me.ThirdOption.TabIndex = 2
        Me.ThirdOption.Text = StringTable.Lookup(-1251603280)
        Me.ThirdOption.UseVisualStyleBackColor = True
        '
        'SecondOption
        '
        Me.SecondOption.AutoSize = True
        Me.SecondOption.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.SecondOption.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SecondOption.Location = New System.Drawing.Point(80, 108)
        Me.SecondOption.Name = StringTable.Lookup(-1251611490)
        Me.SecondOption.Size = New System.Drawing.Size(78, 20)
        Me.SecondOption.TabIndex = 1
        Me.SecondOption.Text = StringTable.Lookup(-1251595509)
        Me.SecondOption.UseVisualStyleBackColor = True
        '
        'FirstOption
        '
        Me.FirstOption.AutoSize = True
        Me.FirstOption.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.FirstOption.Cursor = System.Windows.Forms.Cursors.Hand
        Me.FirstOption.Location = New System.Drawing.Point(33, 31)
        Me.FirstOption.Name = StringTable.Lookup(-1251611536)
        Me.FirstOption.Size = New System.Drawing.Size(125, 20)
        Me.FirstOption.TabIndex = 0
        Me.FirstOption.Text = StringTable.Lookup(-1251603635)
        Me.FirstOption.UseVisualStyleBackColor = True
        '
        'TitleLabel
        '
        Me.TitleLabel.Font = New System.Drawing.Font(StringTable.Lookup(-1251567995), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.Black
        Me.TitleLabel.Location = New System.Drawing.Point(28, 9)
        Me.TitleLabel.Name = StringTable.Lookup(-1251577945)
        Me.TitleLabel.Size = New System.Drawing.Size(207, 48)
        Me.TitleLabel.TabIndex = 1
        Me.TitleLabel.Text = StringTable.Lookup(-1251611537)
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'OkButton
        '
        Me.OkButton.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OkButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OkButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OkButton.Location = New System.Drawing.Point(41, 307)
        Me.OkButton.Name = StringTable.Lookup(-1251574817)
        Me.OkButton.Size = New System.Drawing.Size(75, 29)
        Me.OkButton.TabIndex = 2
        Me.OkButton.Text = StringTable.Lookup(-1251603550)
        Me.OkButton.UseVisualStyleBackColor = False
        '
        'CancelButton
        '
        Me.CancelButton.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CancelButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CancelButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButton.Location = New System.Drawing.Point(148, 307)
        Me.CancelButton.Name = StringTable.Lookup(-1251568002)
        Me.CancelButton.Size = New System.Drawing.Size(75, 29)
        Me.CancelButton.TabIndex = 3
        Me.CancelButton.Text = StringTable.Lookup(-1251581166)
        Me.CancelButton.UseVisualStyleBackColor = False
        '
        'OptionSelectionForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(263, 359)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.OptionsPanel)
        Me.Icon = CType(resources.GetObject(StringTable.Lookup(-1251568381)), System.Drawing.Icon)
        Me.Name = StringTable.Lookup(-1251611603)
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = StringTable.Lookup(-1251611639)
        Me.OptionsPanel.ResumeLayout(False)
        Me.OptionsPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents OptionsPanel As Panel
    Friend WithEvents SeventhOption As CheckBox
    Friend WithEvents SixthOption As CheckBox
    Friend WithEvents FifthOption As CheckBox
    Friend WithEvents FourthOption As CheckBox
    Friend WithEvents ThirdOption As CheckBox
    Friend WithEvents SecondOption As CheckBox
    Friend WithEvents FirstOption As CheckBox
    Friend WithEvents SelectAllBox As CheckBox
    Friend WithEvents TitleLabel As Label
    Friend WithEvents OkButton As Button
    Friend WithEvents CancelButton As Button
End Class
