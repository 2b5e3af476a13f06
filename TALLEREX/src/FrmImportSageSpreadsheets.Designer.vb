<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmImportSageSpreadsheets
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmImportSageSpreadsheets))
        Me.importProgress = New System.Windows.Forms.ProgressBar()
        Me.statusLabel = New System.Windows.Forms.Label()
        Me.logTextBox = New System.Windows.Forms.TextBox()
        Me.importButton = New System.Windows.Forms.Button()
        Me.closeButton = New System.Windows.Forms.Button()
        Me.pathTextBox = New System.Windows.Forms.TextBox()
        Me.pathLabel = New System.Windows.Forms.Label()
        Me.browseButton = New System.Windows.Forms.Button()
        Me.headerPanel = New AdvantageControls.AdvantageHeaderPanel()
        Me.SuspendLayout()
        '
        'importProgress
        '
        Me.importProgress.Location = New System.Drawing.Point(334, 462)
        Me.importProgress.Name = "pb_Progress"
        Me.importProgress.Size = New System.Drawing.Size(345, 23)
        Me.importProgress.TabIndex = 1
        '
        'statusLabel
        '
        Me.statusLabel.AutoSize = True
        Me.statusLabel.Location = New System.Drawing.Point(27, 466)
        Me.statusLabel.Name = "lbl_Task"
        Me.statusLabel.Size = New System.Drawing.Size(0, 13)
        Me.statusLabel.TabIndex = 2
        '
        'logTextBox
        '
        Me.logTextBox.Location = New System.Drawing.Point(12, 118)
        Me.logTextBox.Multiline = True
        Me.logTextBox.Name = "txt_LogWindow"
        Me.logTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.logTextBox.Size = New System.Drawing.Size(667, 268)
        Me.logTextBox.TabIndex = 3
        '
        'importButton
        '
        Me.importButton.Location = New System.Drawing.Point(226, 398)
        Me.importButton.Name = "btn_StartStop"
        Me.importButton.Size = New System.Drawing.Size(107, 47)
        Me.importButton.TabIndex = 4
        Me.importButton.Text = "Spreadsheet Auto-Import"
        Me.importButton.UseVisualStyleBackColor = True
        '
        'closeButton
        '
        Me.closeButton.Location = New System.Drawing.Point(357, 397)
        Me.closeButton.Name = "btn_DbStartStop"
        Me.closeButton.Size = New System.Drawing.Size(107, 48)
        Me.closeButton.TabIndex = 5
        Me.closeButton.Text = "Sage Rebuild && Inline Accounting"
        Me.closeButton.UseVisualStyleBackColor = True
        '
        'pathTextBox
        '
        Me.pathTextBox.Location = New System.Drawing.Point(116, 90)
        Me.pathTextBox.Name = "txt_AutoImportDir"
        Me.pathTextBox.Size = New System.Drawing.Size(514, 20)
        Me.pathTextBox.TabIndex = 6
        '
        'pathLabel
        '
        Me.pathLabel.AutoSize = True
        Me.pathLabel.Location = New System.Drawing.Point(11, 93)
        Me.pathLabel.Name = "label1"
        Me.pathLabel.Size = New System.Drawing.Size(99, 13)
        Me.pathLabel.TabIndex = 7
        Me.pathLabel.Text = "Auto-import Folder:"
        '
        'browseButton
        '
        Me.browseButton.Location = New System.Drawing.Point(647, 87)
        Me.browseButton.Name = "btn_Browse"
        Me.browseButton.Size = New System.Drawing.Size(32, 23)
        Me.browseButton.TabIndex = 8
        Me.browseButton.Text = "..."
        Me.browseButton.UseVisualStyleBackColor = True
        '
        'headerPanel
        '
        Me.headerPanel.BackColor = System.Drawing.Color.White
        Me.headerPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.headerPanel.Location = New System.Drawing.Point(0, 0)
        Me.headerPanel.MinimumSize = New System.Drawing.Size(207, 80)
        Me.headerPanel.Name = "advantageHeaderPanel1"
        Me.headerPanel.Size = New System.Drawing.Size(691, 80)
        Me.headerPanel.TabIndex = 9
        '
        'FrmImportSageSpreadsheets
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(691, 491)
        Me.Controls.Add(Me.headerPanel)
        Me.Controls.Add(Me.browseButton)
        Me.Controls.Add(Me.pathLabel)
        Me.Controls.Add(Me.pathTextBox)
        Me.Controls.Add(Me.closeButton)
        Me.Controls.Add(Me.importButton)
        Me.Controls.Add(Me.logTextBox)
        Me.Controls.Add(Me.statusLabel)
        Me.Controls.Add(Me.importProgress)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmImportSageSpreadsheets"
        Me.Text = "Import and Accounting Interface"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents importProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents statusLabel As System.Windows.Forms.Label
    Friend WithEvents logTextBox As System.Windows.Forms.TextBox
    Friend WithEvents importButton As System.Windows.Forms.Button
    Friend WithEvents closeButton As System.Windows.Forms.Button
    Friend WithEvents pathTextBox As Windows.Forms.TextBox
    Friend WithEvents pathLabel As Windows.Forms.Label
    Friend WithEvents browseButton As Windows.Forms.Button
    Friend WithEvents headerPanel As AdvantageControls.AdvantageHeaderPanel
End Class
