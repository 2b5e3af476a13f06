<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomerHierarchyForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomerHierarchyForm))
        Me.ContentPanel = New System.Windows.Forms.Panel()
        Me.CustomerPanels = New AdvantageControls.CollapsiblePanelContainer()
        Me.OpenButton = New System.Windows.Forms.Button()
        Me.ReleaseButton = New System.Windows.Forms.Button()
        Me.RemoveButton = New System.Windows.Forms.Button()
        Me.DiscardButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.ConfirmButton = New System.Windows.Forms.Button()
        Me.HeaderPanel = New AdvantageControls.AdvantageHeaderPanel()
        Me.ContentPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContentPanel
        '
        Me.ContentPanel.Controls.Add(Me.CustomerPanels)
        Me.ContentPanel.Location = New System.Drawing.Point(23, 112)
        Me.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ContentPanel.Name = "adC"
        Me.ContentPanel.Size = New System.Drawing.Size(404, 298)
        Me.ContentPanel.TabIndex = 0
        '
        'CustomerPanels
        '
        Me.CustomerPanels.AutoScroll = True
        Me.CustomerPanels.BackColor = System.Drawing.Color.White
        Me.CustomerPanels.DefaultBackColour = System.Drawing.Color.Transparent
        Me.CustomerPanels.DefaultForeColour = System.Drawing.Color.Black
        Me.CustomerPanels.DefaultHighlightBackColour = System.Drawing.Color.White
        Me.CustomerPanels.DefaultHighlightForeColour = System.Drawing.Color.Blue
        Me.CustomerPanels.DefaultHoverBackColour = System.Drawing.Color.AliceBlue
        Me.CustomerPanels.DefaultHoverForeColour = System.Drawing.Color.Black
        Me.CustomerPanels.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomerPanels.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.CustomerPanels.Location = New System.Drawing.Point(0, 0)
        Me.CustomerPanels.Margin = New System.Windows.Forms.Padding(4)
        Me.CustomerPanels.Name = "adG"
        Me.CustomerPanels.Size = New System.Drawing.Size(404, 298)
        Me.CustomerPanels.TabIndex = 0
        Me.CustomerPanels.WrapContents = False
        '
        'OpenButton
        '
        Me.OpenButton.BackColor = System.Drawing.SystemColors.Control
        Me.OpenButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OpenButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OpenButton.Location = New System.Drawing.Point(452, 112)
        Me.OpenButton.Margin = New System.Windows.Forms.Padding(4)
        Me.OpenButton.Name = "adH"
        Me.OpenButton.Size = New System.Drawing.Size(123, 26)
        Me.OpenButton.TabIndex = 1
        Me.OpenButton.Text = "Show Details"
        Me.OpenButton.UseVisualStyleBackColor = False
        '
        'ReleaseButton
        '
        Me.ReleaseButton.BackColor = System.Drawing.SystemColors.Control
        Me.ReleaseButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ReleaseButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ReleaseButton.Location = New System.Drawing.Point(452, 155)
        Me.ReleaseButton.Margin = New System.Windows.Forms.Padding(4)
        Me.ReleaseButton.Name = "adJ"
        Me.ReleaseButton.Size = New System.Drawing.Size(123, 26)
        Me.ReleaseButton.TabIndex = 2
        Me.ReleaseButton.Text = "Clear Selection"
        Me.ReleaseButton.UseVisualStyleBackColor = False
        '
        'RemoveButton
        '
        Me.RemoveButton.BackColor = System.Drawing.SystemColors.Control
        Me.RemoveButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RemoveButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RemoveButton.Location = New System.Drawing.Point(452, 200)
        Me.RemoveButton.Margin = New System.Windows.Forms.Padding(4)
        Me.RemoveButton.Name = "adI"
        Me.RemoveButton.Size = New System.Drawing.Size(123, 26)
        Me.RemoveButton.TabIndex = 3
        Me.RemoveButton.Text = "Expand All"
        Me.RemoveButton.UseVisualStyleBackColor = False
        '
        'DiscardButton
        '
        Me.DiscardButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.DiscardButton.Location = New System.Drawing.Point(178, 429)
        Me.DiscardButton.Name = "adK"
        Me.DiscardButton.Size = New System.Drawing.Size(123, 26)
        Me.DiscardButton.TabIndex = 15
        Me.DiscardButton.Text = "&Cancel"
        Me.DiscardButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CloseButton.Location = New System.Drawing.Point(452, 429)
        Me.CloseButton.Name = "adL"
        Me.CloseButton.Size = New System.Drawing.Size(123, 26)
        Me.CloseButton.TabIndex = 14
        Me.CloseButton.Text = "Select"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'ConfirmButton
        '
        Me.ConfirmButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ConfirmButton.Location = New System.Drawing.Point(304, 429)
        Me.ConfirmButton.Name = "adM"
        Me.ConfirmButton.Size = New System.Drawing.Size(123, 26)
        Me.ConfirmButton.TabIndex = 13
        Me.ConfirmButton.Text = "&Search by Name"
        Me.ConfirmButton.UseVisualStyleBackColor = True
        '
        'HeaderPanel
        '
        Me.HeaderPanel.BackColor = System.Drawing.Color.White
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderPanel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanel.MinimumSize = New System.Drawing.Size(295, 96)
        Me.HeaderPanel.Name = "adF"
        Me.HeaderPanel.Size = New System.Drawing.Size(596, 96)
        Me.HeaderPanel.TabIndex = 6
        '
        'CustomerHierarchyForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(596, 472)
        Me.Controls.Add(Me.DiscardButton)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.ConfirmButton)
        Me.Controls.Add(Me.HeaderPanel)
        Me.Controls.Add(Me.RemoveButton)
        Me.Controls.Add(Me.ReleaseButton)
        Me.Controls.Add(Me.OpenButton)
        Me.Controls.Add(Me.ContentPanel)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "LinkExistingSubscriptionSchedules"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Link Customer Subscription Schedule(s)"
        Me.ContentPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ContentPanel As System.Windows.Forms.Panel
    Friend WithEvents CustomerPanels As AdvantageControls.CollapsiblePanelContainer
    Friend WithEvents OpenButton As System.Windows.Forms.Button
    Friend WithEvents ReleaseButton As System.Windows.Forms.Button
    Friend WithEvents RemoveButton As System.Windows.Forms.Button
    Friend WithEvents HeaderPanel As AdvantageControls.AdvantageHeaderPanel
    Friend WithEvents DiscardButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents ConfirmButton As System.Windows.Forms.Button
End Class
