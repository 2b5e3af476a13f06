<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLauncher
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmLauncher))
        Me.HeaderPanel = New AdvantageControls.AdvantageHeaderPanel()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.BottomPanel = New System.Windows.Forms.Panel()
        Me.AboutButton = New System.Windows.Forms.Button()
        Me.LogsButton = New System.Windows.Forms.Button()
        Me.SettingsButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.LauncherPanel = New System.Windows.Forms.FlowLayoutPanel()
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
        Me.HeaderPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.HeaderPanel.MinimumSize = New System.Drawing.Size(310, 111)
        Me.HeaderPanel.Name = "AdvantageHeaderPanel1"
        Me.HeaderPanel.Size = New System.Drawing.Size(883, 111)
        Me.HeaderPanel.TabIndex = 41
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.Black
        Me.TitleLabel.Location = New System.Drawing.Point(25, 30)
        Me.TitleLabel.Name = "LblBodyText"
        Me.TitleLabel.Size = New System.Drawing.Size(285, 43)
        Me.TitleLabel.TabIndex = 2
        Me.TitleLabel.Text = "Productivity Suite"
        '
        'BottomPanel
        '
        Me.BottomPanel.BackColor = System.Drawing.Color.LightGray
        Me.BottomPanel.Controls.Add(Me.AboutButton)
        Me.BottomPanel.Controls.Add(Me.LogsButton)
        Me.BottomPanel.Controls.Add(Me.SettingsButton)
        Me.BottomPanel.Controls.Add(Me.CloseButton)
        Me.BottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomPanel.Location = New System.Drawing.Point(0, 354)
        Me.BottomPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.BottomPanel.Name = "Panel1"
        Me.BottomPanel.Size = New System.Drawing.Size(883, 64)
        Me.BottomPanel.TabIndex = 66
        '
        'AboutButton
        '
        Me.AboutButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AboutButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AboutButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AboutButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.AboutButton.Location = New System.Drawing.Point(184, 16)
        Me.AboutButton.Margin = New System.Windows.Forms.Padding(4)
        Me.AboutButton.Name = "AboutButton"
        Me.AboutButton.Size = New System.Drawing.Size(145, 32)
        Me.AboutButton.TabIndex = 2
        Me.AboutButton.Text = "About"
        Me.AboutButton.UseVisualStyleBackColor = True
        '
        'LogsButton
        '
        Me.LogsButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LogsButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LogsButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.LogsButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.LogsButton.Location = New System.Drawing.Point(337, 16)
        Me.LogsButton.Margin = New System.Windows.Forms.Padding(4)
        Me.LogsButton.Name = "LogsButton"
        Me.LogsButton.Size = New System.Drawing.Size(145, 32)
        Me.LogsButton.TabIndex = 3
        Me.LogsButton.Text = "Logs"
        Me.LogsButton.UseVisualStyleBackColor = True
        '
        'SettingsButton
        '
        Me.SettingsButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SettingsButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.SettingsButton.Image = Resources2.GetImage26()
        Me.SettingsButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SettingsButton.Location = New System.Drawing.Point(31, 16)
        Me.SettingsButton.Margin = New System.Windows.Forms.Padding(4)
        Me.SettingsButton.Name = "SettingsButton"
        Me.SettingsButton.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.SettingsButton.Size = New System.Drawing.Size(145, 32)
        Me.SettingsButton.TabIndex = 1
        Me.SettingsButton.Text = "Settings"
        Me.SettingsButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CloseButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CloseButton.Location = New System.Drawing.Point(713, 16)
        Me.CloseButton.Margin = New System.Windows.Forms.Padding(4)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(145, 32)
        Me.CloseButton.TabIndex = 4
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'LauncherPanel
        '
        Me.LauncherPanel.Location = New System.Drawing.Point(119, 142)
        Me.LauncherPanel.Name = "FlowLayoutPanel1"
        Me.LauncherPanel.Size = New System.Drawing.Size(652, 182)
        Me.LauncherPanel.TabIndex = 67
        '
        'FrmLauncher
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(883, 418)
        Me.Controls.Add(Me.LauncherPanel)
        Me.Controls.Add(Me.BottomPanel)
        Me.Controls.Add(Me.HeaderPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmLauncher"
        Me.Text = "Complete Title Launcher"
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderPanel.PerformLayout()
        Me.BottomPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents HeaderPanel As AdvantageControls.AdvantageHeaderPanel
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents BottomPanel As System.Windows.Forms.Panel
    Friend WithEvents SettingsButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents AboutButton As System.Windows.Forms.Button
    Friend WithEvents LogsButton As System.Windows.Forms.Button
    Friend WithEvents LauncherPanel As System.Windows.Forms.FlowLayoutPanel
End Class
