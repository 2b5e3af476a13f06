<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmImportInvoicesWarning
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmImportInvoicesWarning))
        Me.HeaderPanel = New AdvantageControls.AdvantageHeaderPanel()
        Me.MessageLabel = New System.Windows.Forms.Label()
        Me.FileButtonsPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'HeaderPanel
        '
        Me.HeaderPanel.BackColor = System.Drawing.Color.White
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderPanel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanel.MinimumSize = New System.Drawing.Size(207, 80)
        Me.HeaderPanel.Name = "advantageHeaderPanel1"
        Me.HeaderPanel.Size = New System.Drawing.Size(884, 80)
        Me.HeaderPanel.TabIndex = 5
        '
        'MessageLabel
        '
        Me.MessageLabel.BackColor = System.Drawing.Color.Transparent
        Me.MessageLabel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MessageLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MessageLabel.Location = New System.Drawing.Point(32, 88)
        Me.MessageLabel.Name = "label1"
        Me.MessageLabel.Size = New System.Drawing.Size(776, 48)
        Me.MessageLabel.TabIndex = 6
        Me.MessageLabel.Text = "Below is a list of invoices that have been interleaved. This means that the Sage " &
    "Send Service has assigned the same invoice number as a waybill number to these a" &
    "ffected invoices."
        Me.MessageLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FileButtonsPanel
        '
        Me.FileButtonsPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FileButtonsPanel.AutoScroll = True
        Me.FileButtonsPanel.BackColor = System.Drawing.Color.White
        Me.FileButtonsPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FileButtonsPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FileButtonsPanel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileButtonsPanel.Location = New System.Drawing.Point(32, 151)
        Me.FileButtonsPanel.Name = "flowLayoutPanel1"
        Me.FileButtonsPanel.Size = New System.Drawing.Size(816, 354)
        Me.FileButtonsPanel.TabIndex = 8
        Me.FileButtonsPanel.WrapContents = False
        '
        'OkButton
        '
        Me.OkButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.OkButton.BackColor = System.Drawing.SystemColors.Control
        Me.OkButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OkButton.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.OkButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.MediumTurquoise
        Me.OkButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.MediumTurquoise
        Me.OkButton.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OkButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OkButton.Location = New System.Drawing.Point(333, 532)
        Me.OkButton.Name = "btn_OK"
        Me.OkButton.Size = New System.Drawing.Size(100, 26)
        Me.OkButton.TabIndex = 7
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = False
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CancelButton.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CancelButton.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.CancelButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.MediumTurquoise
        Me.CancelButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.MediumTurquoise
        Me.CancelButton.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButton.Location = New System.Drawing.Point(449, 532)
        Me.CancelButton.Name = "btn_Continue"
        Me.CancelButton.Size = New System.Drawing.Size(100, 26)
        Me.CancelButton.TabIndex = 9
        Me.CancelButton.Text = "Continue"
        Me.CancelButton.UseVisualStyleBackColor = False
        '
        'FrmImportInvoicesWarning
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(884, 582)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.FileButtonsPanel)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.MessageLabel)
        Me.Controls.Add(Me.HeaderPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(900, 900)
        Me.MinimumSize = New System.Drawing.Size(705, 400)
        Me.Name = "FrmImportInvoicesWarning"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Interleaved Invoices"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents HeaderPanel As AdvantageControls.AdvantageHeaderPanel
    Friend WithEvents MessageLabel As Windows.Forms.Label
    Friend WithEvents FileButtonsPanel As Windows.Forms.FlowLayoutPanel
    Friend WithEvents OkButton As Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As Windows.Forms.Button
End Class
