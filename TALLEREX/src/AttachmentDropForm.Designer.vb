<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AttachmentDropForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AttachmentDropForm))
        Me.ButtonPanel = New System.Windows.Forms.Panel()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.ClearButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.HeaderPanel = New AdvantageControls.AdvantageHeaderPanel()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.HintLabel = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DropTargetLabel = New System.Windows.Forms.Label()
        Me.FolderDropdown = New AdvantageControls.AdvantageDropdown()
        Me.FileListPanel = New System.Windows.Forms.Panel()
        Me.ButtonPanel.SuspendLayout()
        Me.HeaderPanel.SuspendLayout()
        Me.FileListPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonPanel
        '
        Me.ButtonPanel.BackColor = System.Drawing.Color.LightGray
        Me.ButtonPanel.Controls.Add(Me.BrowseButton)
        Me.ButtonPanel.Controls.Add(Me.ClearButton)
        Me.ButtonPanel.Controls.Add(Me.OkButton)
        Me.ButtonPanel.Controls.Add(Me.CancelButton)
        Me.ButtonPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ButtonPanel.Location = New System.Drawing.Point(0, 324)
        Me.ButtonPanel.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.ButtonPanel.Name = "ButtonPanel"
        Me.ButtonPanel.Size = New System.Drawing.Size(651, 60)
        Me.ButtonPanel.TabIndex = 60
        '
        'BrowseButton
        '
        Me.BrowseButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BrowseButton.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.BrowseButton.Location = New System.Drawing.Point(12, 15)
        Me.BrowseButton.Name = "BrowseButton"
        Me.BrowseButton.Size = New System.Drawing.Size(145, 32)
        Me.BrowseButton.TabIndex = 2
        Me.BrowseButton.Text = "Clear All"
        Me.BrowseButton.UseVisualStyleBackColor = True
        '
        'ClearButton
        '
        Me.ClearButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ClearButton.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.ClearButton.Location = New System.Drawing.Point(163, 16)
        Me.ClearButton.Name = "ClearButton"
        Me.ClearButton.Size = New System.Drawing.Size(145, 32)
        Me.ClearButton.TabIndex = 3
        Me.ClearButton.Text = "Open Folder"
        Me.ClearButton.UseVisualStyleBackColor = True
        Me.ClearButton.Visible = False
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OkButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OkButton.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.OkButton.Location = New System.Drawing.Point(343, 15)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(145, 32)
        Me.OkButton.TabIndex = 4
        Me.OkButton.Text = "Open Files"
        Me.OkButton.UseVisualStyleBackColor = True
        Me.OkButton.Visible = False
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.CancelButton.Location = New System.Drawing.Point(494, 15)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(145, 32)
        Me.CancelButton.TabIndex = 5
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'HeaderPanel
        '
        Me.HeaderPanel.BackColor = System.Drawing.Color.White
        Me.HeaderPanel.Controls.Add(Me.TitleLabel)
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderPanel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanel.MinimumSize = New System.Drawing.Size(207, 80)
        Me.HeaderPanel.Name = "HeaderPanel"
        Me.HeaderPanel.Size = New System.Drawing.Size(651, 80)
        Me.HeaderPanel.TabIndex = 66
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("Century Gothic", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.Black
        Me.TitleLabel.Location = New System.Drawing.Point(25, 20)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(274, 37)
        Me.TitleLabel.TabIndex = 2
        Me.TitleLabel.Text = "Kit Assembly - Drop"
        '
        'HintLabel
        '
        Me.HintLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.HintLabel.AutoSize = True
        Me.HintLabel.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.HintLabel.Location = New System.Drawing.Point(154, 115)
        Me.HintLabel.Name = "HintLabel"
        Me.HintLabel.Size = New System.Drawing.Size(65, 17)
        Me.HintLabel.TabIndex = 80
        Me.HintLabel.Text = "Kit Name:"
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.Label2.Location = New System.Drawing.Point(91, 213)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 17)
        Me.Label2.TabIndex = 82
        Me.Label2.Text = "Drop File Box ----->"
        '
        'DropTargetLabel
        '
        Me.DropTargetLabel.AllowDrop = True
        Me.DropTargetLabel.AutoEllipsis = True
        Me.DropTargetLabel.AutoSize = True
        Me.DropTargetLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.DropTargetLabel.Font = New System.Drawing.Font("Century Gothic", 10.0!)
        Me.DropTargetLabel.Location = New System.Drawing.Point(0, 0)
        Me.DropTargetLabel.Name = "DropTargetLabel"
        Me.DropTargetLabel.Size = New System.Drawing.Size(20, 17)
        Me.DropTargetLabel.TabIndex = 83
        Me.DropTargetLabel.Text = "- "
        Me.DropTargetLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FolderDropdown
        '
        Me.FolderDropdown.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.FolderDropdown.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.FolderDropdown.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.FolderDropdown.BackColor = System.Drawing.SystemColors.Window
        Me.FolderDropdown.Font = New System.Drawing.Font("Century Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FolderDropdown.FormattingEnabled = True
        Me.FolderDropdown.Location = New System.Drawing.Point(225, 111)
        Me.FolderDropdown.Name = "FolderDropdown"
        Me.FolderDropdown.RestrictContentToListItems = False
        Me.FolderDropdown.Size = New System.Drawing.Size(234, 24)
        Me.FolderDropdown.TabIndex = 1
        '
        'FileListPanel
        '
        Me.FileListPanel.AllowDrop = True
        Me.FileListPanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.FileListPanel.AutoScroll = True
        Me.FileListPanel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.FileListPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FileListPanel.Controls.Add(Me.DropTargetLabel)
        Me.FileListPanel.Location = New System.Drawing.Point(225, 141)
        Me.FileListPanel.Name = "FileListPanel"
        Me.FileListPanel.Size = New System.Drawing.Size(391, 159)
        Me.FileListPanel.TabIndex = 87
        '
        'AttachmentDropForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(651, 384)
        Me.Controls.Add(Me.FileListPanel)
        Me.Controls.Add(Me.FolderDropdown)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.HintLabel)
        Me.Controls.Add(Me.HeaderPanel)
        Me.Controls.Add(Me.ButtonPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(667, 423)
        Me.Name = "AttachmentDropForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Kit Assembly - Drop"
        Me.ButtonPanel.ResumeLayout(False)
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderPanel.PerformLayout()
        Me.FileListPanel.ResumeLayout(False)
        Me.FileListPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonPanel As System.Windows.Forms.Panel
    Friend WithEvents HeaderPanel As AdvantageControls.AdvantageHeaderPanel
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents HintLabel As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DropTargetLabel As System.Windows.Forms.Label
    Friend WithEvents FolderDropdown As AdvantageControls.AdvantageDropdown
    Friend WithEvents FileListPanel As System.Windows.Forms.Panel
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents ClearButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
End Class
