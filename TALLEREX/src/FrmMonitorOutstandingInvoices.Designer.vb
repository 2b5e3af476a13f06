<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMonitorOutstandingInvoices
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMonitorOutstandingInvoices))
        Me.StatusSlider = New System.Windows.Forms.TrackBar()
        Me.FirstStatusLabel = New System.Windows.Forms.Label()
        Me.SecondStatusLabel = New System.Windows.Forms.Label()
        Me.ActionGroup = New System.Windows.Forms.GroupBox()
        Me.AccountLabel = New System.Windows.Forms.Label()
        Me.AccountComboBox = New System.Windows.Forms.ComboBox()
        Me.SelectionHintLabel = New System.Windows.Forms.Label()
        Me.RunButton = New System.Windows.Forms.Button()
        Me.RefreshButton = New System.Windows.Forms.Button()
        Me.InvoiceCalendar = New System.Windows.Forms.MonthCalendar()
        Me.DateGroup = New System.Windows.Forms.GroupBox()
        Me.EndDateLink = New System.Windows.Forms.LinkLabel()
        Me.EndDateLabel = New System.Windows.Forms.Label()
        Me.StartDateLink = New System.Windows.Forms.LinkLabel()
        Me.StartDateLabel = New System.Windows.Forms.Label()
        Me.HeaderLabel = New System.Windows.Forms.Label()
        CType(Me.StatusSlider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ActionGroup.SuspendLayout()
        Me.DateGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusSlider
        '
        Me.StatusSlider.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusSlider.BackColor = System.Drawing.SystemColors.Control
        Me.StatusSlider.Cursor = System.Windows.Forms.Cursors.Hand
        Me.StatusSlider.LargeChange = 1
        Me.StatusSlider.Location = New System.Drawing.Point(621, 19)
        Me.StatusSlider.Maximum = 1
        Me.StatusSlider.Name = "TrkLimits"
        Me.StatusSlider.Size = New System.Drawing.Size(58, 45)
        Me.StatusSlider.TabIndex = 8
        Me.StatusSlider.TickStyle = System.Windows.Forms.TickStyle.Both
        '
        'FirstStatusLabel
        '
        Me.FirstStatusLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FirstStatusLabel.AutoSize = True
        Me.FirstStatusLabel.BackColor = System.Drawing.Color.Red
        Me.FirstStatusLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.FirstStatusLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.FirstStatusLabel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.FirstStatusLabel.Location = New System.Drawing.Point(557, 19)
        Me.FirstStatusLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.FirstStatusLabel.Name = "LblFromLimit"
        Me.FirstStatusLabel.Padding = New System.Windows.Forms.Padding(16)
        Me.FirstStatusLabel.Size = New System.Drawing.Size(61, 47)
        Me.FirstStatusLabel.TabIndex = 9
        Me.FirstStatusLabel.Text = "90 Days"
        '
        'SecondStatusLabel
        '
        Me.SecondStatusLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SecondStatusLabel.AutoSize = True
        Me.SecondStatusLabel.BackColor = System.Drawing.SystemColors.Control
        Me.SecondStatusLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SecondStatusLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SecondStatusLabel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.SecondStatusLabel.Location = New System.Drawing.Point(682, 19)
        Me.SecondStatusLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.SecondStatusLabel.Name = "LblToLimit"
        Me.SecondStatusLabel.Padding = New System.Windows.Forms.Padding(16)
        Me.SecondStatusLabel.Size = New System.Drawing.Size(57, 47)
        Me.SecondStatusLabel.TabIndex = 10
        Me.SecondStatusLabel.Text = "60 Days"
        '
        'ActionGroup
        '
        Me.ActionGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ActionGroup.Controls.Add(Me.AccountLabel)
        Me.ActionGroup.Controls.Add(Me.AccountComboBox)
        Me.ActionGroup.Controls.Add(Me.SelectionHintLabel)
        Me.ActionGroup.Controls.Add(Me.RunButton)
        Me.ActionGroup.Controls.Add(Me.RefreshButton)
        Me.ActionGroup.Controls.Add(Me.InvoiceCalendar)
        Me.ActionGroup.Location = New System.Drawing.Point(26, 158)
        Me.ActionGroup.Name = "GrpMonitor"
        Me.ActionGroup.Size = New System.Drawing.Size(754, 267)
        Me.ActionGroup.TabIndex = 12
        Me.ActionGroup.TabStop = False
        Me.ActionGroup.Text = "Actions"
        '
        'AccountLabel
        '
        Me.AccountLabel.AutoSize = True
        Me.AccountLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.AccountLabel.Location = New System.Drawing.Point(24, 214)
        Me.AccountLabel.Name = "Label2"
        Me.AccountLabel.Size = New System.Drawing.Size(175, 13)
        Me.AccountLabel.TabIndex = 18
        Me.AccountLabel.Text = "Optional Account Reference Filter"
        '
        'AccountComboBox
        '
        Me.AccountComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.AccountComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.AccountComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AccountComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.AccountComboBox.FormattingEnabled = True
        Me.AccountComboBox.Location = New System.Drawing.Point(27, 230)
        Me.AccountComboBox.Name = "cmbAccRef"
        Me.AccountComboBox.Size = New System.Drawing.Size(230, 21)
        Me.AccountComboBox.TabIndex = 17
        '
        'SelectionHintLabel
        '
        Me.SelectionHintLabel.AutoSize = True
        Me.SelectionHintLabel.Location = New System.Drawing.Point(24, 155)
        Me.SelectionHintLabel.Name = "LblChasing"
        Me.SelectionHintLabel.Size = New System.Drawing.Size(242, 39)
        Me.SelectionHintLabel.TabIndex = 15
        Me.SelectionHintLabel.Text = "You can run the Dunning Letter Process for just one customer or by selection May " &
    "be select a date to dun from:"
        '
        'RunButton
        '
        Me.RunButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RunButton.Location = New System.Drawing.Point(27, 36)
        Me.RunButton.Name = "BtnProcessAll"
        Me.RunButton.Size = New System.Drawing.Size(230, 45)
        Me.RunButton.TabIndex = 14
        Me.RunButton.Text = "Dunning Letter Process Selected Customers only"
        Me.RunButton.UseVisualStyleBackColor = True
        '
        'RefreshButton
        '
        Me.RefreshButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RefreshButton.Location = New System.Drawing.Point(27, 95)
        Me.RefreshButton.Name = "BtnProcess"
        Me.RefreshButton.Size = New System.Drawing.Size(230, 45)
        Me.RefreshButton.TabIndex = 13
        Me.RefreshButton.Text = "Dunning Letter Process from selected Date"
        Me.RefreshButton.UseVisualStyleBackColor = True
        '
        'InvoiceCalendar
        '
        Me.InvoiceCalendar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InvoiceCalendar.Location = New System.Drawing.Point(504, 32)
        Me.InvoiceCalendar.MaxSelectionCount = 1
        Me.InvoiceCalendar.MinDate = New Date(1970, 1, 1, 0, 0, 0, 0)
        Me.InvoiceCalendar.Name = "DtMonitor"
        Me.InvoiceCalendar.ShowTodayCircle = False
        Me.InvoiceCalendar.TabIndex = 12
        '
        'DateGroup
        '
        Me.DateGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DateGroup.Controls.Add(Me.EndDateLink)
        Me.DateGroup.Controls.Add(Me.EndDateLabel)
        Me.DateGroup.Controls.Add(Me.StartDateLink)
        Me.DateGroup.Controls.Add(Me.StartDateLabel)
        Me.DateGroup.Controls.Add(Me.HeaderLabel)
        Me.DateGroup.Controls.Add(Me.FirstStatusLabel)
        Me.DateGroup.Controls.Add(Me.SecondStatusLabel)
        Me.DateGroup.Controls.Add(Me.StatusSlider)
        Me.DateGroup.Location = New System.Drawing.Point(26, 12)
        Me.DateGroup.Name = "GrpLimits"
        Me.DateGroup.Size = New System.Drawing.Size(753, 140)
        Me.DateGroup.TabIndex = 13
        Me.DateGroup.TabStop = False
        Me.DateGroup.Text = "Outstanding Limits"
        '
        'EndDateLink
        '
        Me.EndDateLink.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EndDateLink.AutoSize = True
        Me.EndDateLink.Location = New System.Drawing.Point(695, 115)
        Me.EndDateLink.Name = "LblFrom"
        Me.EndDateLink.Size = New System.Drawing.Size(44, 13)
        Me.EndDateLink.TabIndex = 22
        Me.EndDateLink.TabStop = True
        Me.EndDateLink.Text = "Change"
        '
        'EndDateLabel
        '
        Me.EndDateLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EndDateLabel.AutoSize = True
        Me.EndDateLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.EndDateLabel.Location = New System.Drawing.Point(501, 115)
        Me.EndDateLabel.Name = "Label1"
        Me.EndDateLabel.Size = New System.Drawing.Size(178, 13)
        Me.EndDateLabel.TabIndex = 21
        Me.EndDateLabel.Text = "Lastly Involved Account Manager"
        '
        'StartDateLink
        '
        Me.StartDateLink.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StartDateLink.AutoSize = True
        Me.StartDateLink.Location = New System.Drawing.Point(695, 93)
        Me.StartDateLink.Name = "LblTo"
        Me.StartDateLink.Size = New System.Drawing.Size(44, 13)
        Me.StartDateLink.TabIndex = 20
        Me.StartDateLink.TabStop = True
        Me.StartDateLink.Text = "Change"
        '
        'StartDateLabel
        '
        Me.StartDateLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StartDateLabel.AutoSize = True
        Me.StartDateLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.StartDateLabel.Location = New System.Drawing.Point(495, 93)
        Me.StartDateLabel.Name = "LblFromText"
        Me.StartDateLabel.Size = New System.Drawing.Size(184, 13)
        Me.StartDateLabel.TabIndex = 19
        Me.StartDateLabel.Text = "Invoices Oustanding for longer than"
        '
        'HeaderLabel
        '
        Me.HeaderLabel.AutoSize = True
        Me.HeaderLabel.Location = New System.Drawing.Point(15, 27)
        Me.HeaderLabel.Name = "LblToText"
        Me.HeaderLabel.Size = New System.Drawing.Size(129, 13)
        Me.HeaderLabel.TabIndex = 5
        Me.HeaderLabel.Text = "Outstanding Limits"
        '
        'FrmMonitorOutstandingInvoices
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(813, 446)
        Me.Controls.Add(Me.DateGroup)
        Me.Controls.Add(Me.ActionGroup)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(625, 485)
        Me.Name = "FrmMonitorOutstandingInvoices"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Aged Debtors Monitoring"
        CType(Me.StatusSlider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ActionGroup.ResumeLayout(False)
        Me.ActionGroup.PerformLayout()
        Me.DateGroup.ResumeLayout(False)
        Me.DateGroup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents StatusSlider As System.Windows.Forms.TrackBar
    Friend WithEvents FirstStatusLabel As System.Windows.Forms.Label
    Friend WithEvents SecondStatusLabel As System.Windows.Forms.Label
    Friend WithEvents ActionGroup As System.Windows.Forms.GroupBox
    Friend WithEvents SelectionHintLabel As System.Windows.Forms.Label
    Friend WithEvents RunButton As System.Windows.Forms.Button
    Friend WithEvents RefreshButton As System.Windows.Forms.Button
    Friend WithEvents InvoiceCalendar As System.Windows.Forms.MonthCalendar
    Friend WithEvents AccountLabel As System.Windows.Forms.Label
    Friend WithEvents AccountComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DateGroup As System.Windows.Forms.GroupBox
    Friend WithEvents HeaderLabel As System.Windows.Forms.Label
    Friend WithEvents StartDateLink As System.Windows.Forms.LinkLabel
    Friend WithEvents StartDateLabel As System.Windows.Forms.Label
    Friend WithEvents EndDateLink As System.Windows.Forms.LinkLabel
    Friend WithEvents EndDateLabel As System.Windows.Forms.Label
End Class
