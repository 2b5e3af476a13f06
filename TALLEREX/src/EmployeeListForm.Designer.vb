<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class EmployeeListForm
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
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmployeeListForm))
        Me.panelControls = New System.Windows.Forms.Panel()
        Me.lblChosenDate = New System.Windows.Forms.Label()
        Me.cboDate = New System.Windows.Forms.ComboBox()
        Me.ViewEditEmailButton = New System.Windows.Forms.Button()
        Me.CreateEngagementStarterPackPDFs = New System.Windows.Forms.Button()
        Me.btnCreateInsuranceDeclinedLetters = New System.Windows.Forms.Button()
        Me.cmdLoadEmployees = New System.Windows.Forms.Button()
        Me.panelButtons = New System.Windows.Forms.Panel()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblProgressText = New System.Windows.Forms.Label()
        Me.dgvEmployees = New System.Windows.Forms.DataGridView()
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.clmnReference = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmnTitle = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmnFirstname = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmnSurname = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmnAddress1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmnAddress2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmnPostCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LabelSelectEmployees = New System.Windows.Forms.Label()
        Me.HeaderPanel = New AdvantageControls.AdvantageHeaderPanel()
        Me.button_Help = New System.Windows.Forms.Button()
        Me.labelWizardTitle = New System.Windows.Forms.Label()
        Me.panelControls.SuspendLayout()
        Me.panelButtons.SuspendLayout()
        CType(Me.dgvEmployees, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.HeaderPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelControls
        '
        Me.panelControls.BackColor = System.Drawing.Color.LightGray
        Me.panelControls.Controls.Add(Me.lblChosenDate)
        Me.panelControls.Controls.Add(Me.cboDate)
        Me.panelControls.Controls.Add(Me.ViewEditEmailButton)
        Me.panelControls.Controls.Add(Me.CreateEngagementStarterPackPDFs)
        Me.panelControls.Controls.Add(Me.btnCreateInsuranceDeclinedLetters)
        Me.panelControls.Controls.Add(Me.cmdLoadEmployees)
        Me.panelControls.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panelControls.Location = New System.Drawing.Point(0, 429)
        Me.panelControls.Margin = New System.Windows.Forms.Padding(4)
        Me.panelControls.Name = "panelControls"
        Me.panelControls.Size = New System.Drawing.Size(863, 64)
        Me.panelControls.TabIndex = 71
        '
        'lblChosenDate
        '
        Me.lblChosenDate.AutoSize = True
        Me.lblChosenDate.Font = New System.Drawing.Font("Open Sans", 10.0!)
        Me.lblChosenDate.Location = New System.Drawing.Point(586, 24)
        Me.lblChosenDate.Name = "lblChosenDate"
        Me.lblChosenDate.Size = New System.Drawing.Size(93, 17)
        Me.lblChosenDate.TabIndex = 14
        Me.lblChosenDate.Text = "Choose Date:"
        '
        'cboDate
        '
        Me.cboDate.AllowDrop = True
        Me.cboDate.Font = New System.Drawing.Font("Open Sans", 10.0!)
        Me.cboDate.FormattingEnabled = True
        Me.cboDate.Location = New System.Drawing.Point(685, 21)
        Me.cboDate.Name = "cboDate"
        Me.cboDate.Size = New System.Drawing.Size(111, 24)
        Me.cboDate.TabIndex = 13
        '
        'ViewEditEmailButton
        '
        Me.ViewEditEmailButton.BackColor = System.Drawing.Color.LightGray
        Me.ViewEditEmailButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ViewEditEmailButton.Font = New System.Drawing.Font("Open Sans", 10.0!)
        Me.ViewEditEmailButton.Location = New System.Drawing.Point(365, 16)
        Me.ViewEditEmailButton.Name = "ViewEditEmailButton"
        Me.ViewEditEmailButton.Size = New System.Drawing.Size(166, 32)
        Me.ViewEditEmailButton.TabIndex = 10
        Me.ViewEditEmailButton.Text = "View/Edit Email Letter"
        Me.ViewEditEmailButton.UseVisualStyleBackColor = True
        '
        'CreateEngagementStarterPackPDFs
        '
        Me.CreateEngagementStarterPackPDFs.BackColor = System.Drawing.Color.Transparent
        Me.CreateEngagementStarterPackPDFs.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CreateEngagementStarterPackPDFs.FlatAppearance.BorderSize = 0
        Me.CreateEngagementStarterPackPDFs.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.CreateEngagementStarterPackPDFs.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.CreateEngagementStarterPackPDFs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CreateEngagementStarterPackPDFs.Image = Resources2.GetImage25()
        Me.CreateEngagementStarterPackPDFs.Location = New System.Drawing.Point(815, 16)
        Me.CreateEngagementStarterPackPDFs.Name = "CreateEngagementStarterPackPDFs"
        Me.CreateEngagementStarterPackPDFs.Size = New System.Drawing.Size(31, 32)
        Me.CreateEngagementStarterPackPDFs.TabIndex = 9
        Me.CreateEngagementStarterPackPDFs.UseVisualStyleBackColor = False
        Me.CreateEngagementStarterPackPDFs.Visible = False
        '
        'btnCreateInsuranceDeclinedLetters
        '
        Me.btnCreateInsuranceDeclinedLetters.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCreateInsuranceDeclinedLetters.Font = New System.Drawing.Font("Open Sans", 10.0!)
        Me.btnCreateInsuranceDeclinedLetters.Location = New System.Drawing.Point(193, 16)
        Me.btnCreateInsuranceDeclinedLetters.Name = "btnCreateInsuranceDeclinedLetters"
        Me.btnCreateInsuranceDeclinedLetters.Size = New System.Drawing.Size(166, 32)
        Me.btnCreateInsuranceDeclinedLetters.TabIndex = 8
        Me.btnCreateInsuranceDeclinedLetters.Text = "Create PDF Letters"
        Me.btnCreateInsuranceDeclinedLetters.UseVisualStyleBackColor = True
        '
        'cmdLoadEmployees
        '
        Me.cmdLoadEmployees.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdLoadEmployees.Font = New System.Drawing.Font("Open Sans", 10.0!)
        Me.cmdLoadEmployees.Location = New System.Drawing.Point(21, 16)
        Me.cmdLoadEmployees.Name = "cmdLoadEmployees"
        Me.cmdLoadEmployees.Size = New System.Drawing.Size(166, 32)
        Me.cmdLoadEmployees.TabIndex = 7
        Me.cmdLoadEmployees.Text = "Load Employees"
        Me.cmdLoadEmployees.UseVisualStyleBackColor = True
        '
        'panelButtons
        '
        Me.panelButtons.Controls.Add(Me.ProgressBar1)
        Me.panelButtons.Controls.Add(Me.lblProgressText)
        Me.panelButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panelButtons.Location = New System.Drawing.Point(0, 400)
        Me.panelButtons.Name = "panelButtons"
        Me.panelButtons.Size = New System.Drawing.Size(863, 29)
        Me.panelButtons.TabIndex = 75
        Me.panelButtons.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(5, 5)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(100, 21)
        Me.ProgressBar1.TabIndex = 70
        '
        'lblProgressText
        '
        Me.lblProgressText.AutoSize = True
        Me.lblProgressText.Font = New System.Drawing.Font("Open Sans", 8.5!)
        Me.lblProgressText.Location = New System.Drawing.Point(111, 8)
        Me.lblProgressText.Name = "lblProgressText"
        Me.lblProgressText.Size = New System.Drawing.Size(0, 15)
        Me.lblProgressText.TabIndex = 71
        '
        'dgvEmployees
        '
        Me.dgvEmployees.AllowUserToAddRows = False
        Me.dgvEmployees.AllowUserToDeleteRows = False
        Me.dgvEmployees.AllowUserToResizeColumns = False
        Me.dgvEmployees.AllowUserToResizeRows = False
        Me.dgvEmployees.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvEmployees.BackgroundColor = System.Drawing.Color.White
        Me.dgvEmployees.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvEmployees.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dgvEmployees.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dgvEmployees.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEmployees.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewCheckBoxColumn1, Me.clmnReference, Me.clmnTitle, Me.clmnFirstname, Me.clmnSurname, Me.clmnAddress1, Me.clmnAddress2, Me.clmnPostCode})
        Me.dgvEmployees.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvEmployees.EnableHeadersVisualStyles = False
        Me.dgvEmployees.Location = New System.Drawing.Point(0, 124)
        Me.dgvEmployees.Name = "dgvEmployees"
        Me.dgvEmployees.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dgvEmployees.RowHeadersVisible = False
        Me.dgvEmployees.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvEmployees.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvEmployees.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvEmployees.ShowEditingIcon = False
        Me.dgvEmployees.Size = New System.Drawing.Size(863, 276)
        Me.dgvEmployees.TabIndex = 76
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.HeaderText = "Select"
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        '
        'clmnReference
        '
        Me.clmnReference.HeaderText = "Payroll Id"
        Me.clmnReference.Name = "clmnReference"
        Me.clmnReference.ReadOnly = True
        '
        'clmnTitle
        '
        Me.clmnTitle.FillWeight = 50.0!
        Me.clmnTitle.HeaderText = "Title"
        Me.clmnTitle.Name = "clmnTitle"
        Me.clmnTitle.ReadOnly = True
        '
        'clmnFirstname
        '
        Me.clmnFirstname.FillWeight = 150.0!
        Me.clmnFirstname.HeaderText = "First Name"
        Me.clmnFirstname.Name = "clmnFirstname"
        Me.clmnFirstname.ReadOnly = True
        '
        'clmnSurname
        '
        Me.clmnSurname.FillWeight = 150.0!
        Me.clmnSurname.HeaderText = "Last Name"
        Me.clmnSurname.Name = "clmnSurname"
        Me.clmnSurname.ReadOnly = True
        '
        'clmnAddress1
        '
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.clmnAddress1.DefaultCellStyle = DataGridViewCellStyle12
        Me.clmnAddress1.FillWeight = 150.0!
        Me.clmnAddress1.HeaderText = "Address 1"
        Me.clmnAddress1.Name = "clmnAddress1"
        Me.clmnAddress1.ReadOnly = True
        '
        'clmnAddress2
        '
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.clmnAddress2.DefaultCellStyle = DataGridViewCellStyle13
        Me.clmnAddress2.FillWeight = 150.0!
        Me.clmnAddress2.HeaderText = "Address 2"
        Me.clmnAddress2.Name = "clmnAddress2"
        Me.clmnAddress2.ReadOnly = True
        '
        'clmnPostCode
        '
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.clmnPostCode.DefaultCellStyle = DataGridViewCellStyle14
        Me.clmnPostCode.HeaderText = "Post Code"
        Me.clmnPostCode.Name = "clmnPostCode"
        Me.clmnPostCode.ReadOnly = True
        '
        'LabelSelectEmployees
        '
        Me.LabelSelectEmployees.AutoSize = True
        Me.LabelSelectEmployees.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelSelectEmployees.Font = New System.Drawing.Font("Open Sans", 14.25!)
        Me.LabelSelectEmployees.Location = New System.Drawing.Point(0, 80)
        Me.LabelSelectEmployees.Name = "LabelSelectEmployees"
        Me.LabelSelectEmployees.Padding = New System.Windows.Forms.Padding(0, 10, 0, 10)
        Me.LabelSelectEmployees.Size = New System.Drawing.Size(415, 44)
        Me.LabelSelectEmployees.TabIndex = 77
        Me.LabelSelectEmployees.Text = "Select employees to create leaver reports for"
        '
        'HeaderPanel
        '
        Me.HeaderPanel.BackColor = System.Drawing.Color.White
        Me.HeaderPanel.Controls.Add(Me.button_Help)
        Me.HeaderPanel.Controls.Add(Me.labelWizardTitle)
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderPanel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanel.MinimumSize = New System.Drawing.Size(207, 80)
        Me.HeaderPanel.Name = "HeaderPanel"
        Me.HeaderPanel.Size = New System.Drawing.Size(863, 80)
        Me.HeaderPanel.TabIndex = 12
        '
        'button_Help
        '
        Me.button_Help.BackColor = System.Drawing.Color.Transparent
        Me.button_Help.Cursor = System.Windows.Forms.Cursors.Hand
        Me.button_Help.FlatAppearance.BorderSize = 0
        Me.button_Help.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.button_Help.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.button_Help.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button_Help.Image = Resources2.GetImage06()
        Me.button_Help.Location = New System.Drawing.Point(331, 25)
        Me.button_Help.Margin = New System.Windows.Forms.Padding(3, 20, 20, 3)
        Me.button_Help.Name = "button_Help"
        Me.button_Help.Size = New System.Drawing.Size(25, 25)
        Me.button_Help.TabIndex = 116
        Me.button_Help.UseVisualStyleBackColor = False
        Me.button_Help.Visible = False
        '
        'labelWizardTitle
        '
        Me.labelWizardTitle.AutoSize = True
        Me.labelWizardTitle.Font = New System.Drawing.Font("Open Sans", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelWizardTitle.ForeColor = System.Drawing.Color.Black
        Me.labelWizardTitle.Location = New System.Drawing.Point(25, 20)
        Me.labelWizardTitle.Name = "labelWizardTitle"
        Me.labelWizardTitle.Size = New System.Drawing.Size(289, 37)
        Me.labelWizardTitle.TabIndex = 2
        Me.labelWizardTitle.Text = "Employee Leavers"
        '
        'EmployeeListForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(863, 493)
        Me.Controls.Add(Me.dgvEmployees)
        Me.Controls.Add(Me.LabelSelectEmployees)
        Me.Controls.Add(Me.panelButtons)
        Me.Controls.Add(Me.panelControls)
        Me.Controls.Add(Me.HeaderPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(780, 530)
        Me.Name = "FrmEngagementLeaversReport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Employee Leavers"
        Me.panelControls.ResumeLayout(False)
        Me.panelControls.PerformLayout()
        Me.panelButtons.ResumeLayout(False)
        Me.panelButtons.PerformLayout()
        CType(Me.dgvEmployees, System.ComponentModel.ISupportInitialize).EndInit()
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents HeaderPanel As AdvantageControls.AdvantageHeaderPanel
    Friend WithEvents button_Help As Button
    Friend WithEvents labelWizardTitle As Label
    Friend WithEvents panelControls As Panel
    Friend WithEvents ViewEditEmailButton As Button
    Friend WithEvents CreateEngagementStarterPackPDFs As Button
    Friend WithEvents btnCreateInsuranceDeclinedLetters As Button
    Friend WithEvents cmdLoadEmployees As Button
    Friend WithEvents panelButtons As Panel
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents lblProgressText As Label
    Friend WithEvents dgvEmployees As DataGridView
    Friend WithEvents LabelSelectEmployees As Label
    Friend WithEvents DataGridViewCheckBoxColumn1 As DataGridViewCheckBoxColumn
    Friend WithEvents clmnReference As DataGridViewTextBoxColumn
    Friend WithEvents clmnTitle As DataGridViewTextBoxColumn
    Friend WithEvents clmnFirstname As DataGridViewTextBoxColumn
    Friend WithEvents clmnSurname As DataGridViewTextBoxColumn
    Friend WithEvents clmnAddress1 As DataGridViewTextBoxColumn
    Friend WithEvents clmnAddress2 As DataGridViewTextBoxColumn
    Friend WithEvents clmnPostCode As DataGridViewTextBoxColumn
    Friend WithEvents cboDate As ComboBox
    Friend WithEvents lblChosenDate As Label
End Class
