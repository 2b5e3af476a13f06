<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmProduceCommissionStatements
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmProduceCommissionStatements))
        Me.HeaderPanel = New AdvantageControls.AdvantageHeaderPanel()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.ButtonPanel = New System.Windows.Forms.Panel()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.AdvantageLabel1 = New System.Windows.Forms.Label()
        Me.StartDatePicker = New System.Windows.Forms.DateTimePicker()
        Me.EndDatePicker = New System.Windows.Forms.DateTimePicker()
        Me.EndDateCaption = New System.Windows.Forms.Label()
        Me.SupplierCaption = New System.Windows.Forms.Label()
        Me.SupplierDropdown = New AdvantageControls.AdvantageDropdown()
        Me.PeriodCaption = New System.Windows.Forms.Label()
        Me.DefaultPeriodRadio = New System.Windows.Forms.RadioButton()
        Me.AlternatePeriodRadio = New System.Windows.Forms.RadioButton()
        Me.HeaderPanel.SuspendLayout()
        Me.ButtonPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'HeaderPanel
        '
        Me.HeaderPanel.BackColor = System.Drawing.Color.White
        Me.HeaderPanel.Controls.Add(Me.TitleLabel)
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderPanel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanel.MinimumSize = New System.Drawing.Size(207, 80)
        Me.HeaderPanel.Name = "AdvantagePanel1"
        Me.HeaderPanel.Size = New System.Drawing.Size(701, 80)
        Me.HeaderPanel.TabIndex = 11
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.Black
        Me.TitleLabel.Location = New System.Drawing.Point(25, 20)
        Me.TitleLabel.Name = "AdvantageLabel4"
        Me.TitleLabel.Size = New System.Drawing.Size(509, 37)
        Me.TitleLabel.TabIndex = 2
        Me.TitleLabel.Text = "Produce Commission Statements"
        '
        'ButtonPanel
        '
        Me.ButtonPanel.BackColor = System.Drawing.Color.LightGray
        Me.ButtonPanel.Controls.Add(Me.CloseButton)
        Me.ButtonPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ButtonPanel.Location = New System.Drawing.Point(0, 282)
        Me.ButtonPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonPanel.Name = "Panel1"
        Me.ButtonPanel.Size = New System.Drawing.Size(701, 64)
        Me.ButtonPanel.TabIndex = 69
        '
        'CloseButton
        '
        Me.CloseButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CloseButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.CloseButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.CloseButton.Location = New System.Drawing.Point(18, 16)
        Me.CloseButton.Name = "Button2"
        Me.CloseButton.Size = New System.Drawing.Size(248, 32)
        Me.CloseButton.TabIndex = 8
        Me.CloseButton.Text = "&OK"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'AdvantageLabel1
        '
        Me.AdvantageLabel1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.AdvantageLabel1.AutoSize = True
        Me.AdvantageLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.AdvantageLabel1.Location = New System.Drawing.Point(154, 146)
        Me.AdvantageLabel1.Name = "AdvantageLabel1"
        Me.AdvantageLabel1.Size = New System.Drawing.Size(178, 17)
        Me.AdvantageLabel1.TabIndex = 102
        Me.AdvantageLabel1.Text = "Statement From Period"
        '
        'StartDatePicker
        '
        Me.StartDatePicker.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.StartDatePicker.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.StartDatePicker.CustomFormat = "yyyy-MMMM"
        Me.StartDatePicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.StartDatePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.StartDatePicker.Location = New System.Drawing.Point(362, 143)
        Me.StartDatePicker.Name = "dtStartDate"
        Me.StartDatePicker.ShowUpDown = True
        Me.StartDatePicker.Size = New System.Drawing.Size(142, 23)
        Me.StartDatePicker.TabIndex = 101
        '
        'EndDatePicker
        '
        Me.EndDatePicker.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.EndDatePicker.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.EndDatePicker.CustomFormat = String.Empty
        Me.EndDatePicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.EndDatePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.EndDatePicker.Location = New System.Drawing.Point(362, 184)
        Me.EndDatePicker.Name = "AdvantageLabel2"
        Me.EndDatePicker.Size = New System.Drawing.Size(142, 23)
        Me.EndDatePicker.TabIndex = 103
        '
        'EndDateCaption
        '
        Me.EndDateCaption.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.EndDateCaption.AutoSize = True
        Me.EndDateCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.EndDateCaption.Location = New System.Drawing.Point(118, 186)
        Me.EndDateCaption.Name = "Label3"
        Me.EndDateCaption.Size = New System.Drawing.Size(214, 17)
        Me.EndDateCaption.TabIndex = 104
        Me.EndDateCaption.Text = "Statement To Period"
        '
        'SupplierCaption
        '
        Me.SupplierCaption.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.SupplierCaption.AutoSize = True
        Me.SupplierCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.SupplierCaption.Location = New System.Drawing.Point(243, 226)
        Me.SupplierCaption.Name = "Label4"
        Me.SupplierCaption.Size = New System.Drawing.Size(89, 17)
        Me.SupplierCaption.TabIndex = 105
        Me.SupplierCaption.Text = "Supplier By"
        '
        'SupplierDropdown
        '
        Me.SupplierDropdown.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.SupplierDropdown.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SupplierDropdown.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.SupplierDropdown.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SupplierDropdown.FormattingEnabled = True
        Me.SupplierDropdown.Location = New System.Drawing.Point(362, 223)
        Me.SupplierDropdown.Name = "cboSupplierSelect"
        Me.SupplierDropdown.RestrictContentToListItems = True
        Me.SupplierDropdown.Size = New System.Drawing.Size(268, 24)
        Me.SupplierDropdown.TabIndex = 106
        '
        'PeriodCaption
        '
        Me.PeriodCaption.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.PeriodCaption.AutoSize = True
        Me.PeriodCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.PeriodCaption.Location = New System.Drawing.Point(179, 105)
        Me.PeriodCaption.Name = "Label2"
        Me.PeriodCaption.Size = New System.Drawing.Size(153, 17)
        Me.PeriodCaption.TabIndex = 108
        Me.PeriodCaption.Text = "Period Type Mode"
        '
        'DefaultPeriodRadio
        '
        Me.DefaultPeriodRadio.AutoSize = True
        Me.DefaultPeriodRadio.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DefaultPeriodRadio.Location = New System.Drawing.Point(362, 105)
        Me.DefaultPeriodRadio.Name = "rbCalendar"
        Me.DefaultPeriodRadio.Size = New System.Drawing.Size(80, 20)
        Me.DefaultPeriodRadio.TabIndex = 109
        Me.DefaultPeriodRadio.TabStop = True
        Me.DefaultPeriodRadio.Text = "Calendar"
        Me.DefaultPeriodRadio.UseVisualStyleBackColor = True
        '
        'AlternatePeriodRadio
        '
        Me.AlternatePeriodRadio.AutoSize = True
        Me.AlternatePeriodRadio.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlternatePeriodRadio.Location = New System.Drawing.Point(468, 105)
        Me.AlternatePeriodRadio.Name = "rbFiscal"
        Me.AlternatePeriodRadio.Size = New System.Drawing.Size(72, 20)
        Me.AlternatePeriodRadio.TabIndex = 110
        Me.AlternatePeriodRadio.TabStop = True
        Me.AlternatePeriodRadio.Text = "Fiscal"
        Me.AlternatePeriodRadio.UseVisualStyleBackColor = True
        '
        'FrmProduceCommissionStatements
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(701, 346)
        Me.Controls.Add(Me.AlternatePeriodRadio)
        Me.Controls.Add(Me.DefaultPeriodRadio)
        Me.Controls.Add(Me.PeriodCaption)
        Me.Controls.Add(Me.SupplierDropdown)
        Me.Controls.Add(Me.SupplierCaption)
        Me.Controls.Add(Me.EndDateCaption)
        Me.Controls.Add(Me.EndDatePicker)
        Me.Controls.Add(Me.AdvantageLabel1)
        Me.Controls.Add(Me.StartDatePicker)
        Me.Controls.Add(Me.ButtonPanel)
        Me.Controls.Add(Me.HeaderPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(717, 385)
        Me.Name = "FrmProduceCommissionStatements"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Produce Commission Statements"
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderPanel.PerformLayout()
        Me.ButtonPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents HeaderPanel As AdvantageControls.AdvantageHeaderPanel
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents ButtonPanel As System.Windows.Forms.Panel
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents AdvantageLabel1 As System.Windows.Forms.Label
    Friend WithEvents StartDatePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents EndDatePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents EndDateCaption As System.Windows.Forms.Label
    Friend WithEvents SupplierCaption As System.Windows.Forms.Label
    Friend WithEvents SupplierDropdown As AdvantageControls.AdvantageDropdown
    Friend WithEvents PeriodCaption As System.Windows.Forms.Label
    Friend WithEvents DefaultPeriodRadio As System.Windows.Forms.RadioButton
    Friend WithEvents AlternatePeriodRadio As System.Windows.Forms.RadioButton
End Class
