<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEditUserRights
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEditUserRights))
        Me.CancelButton = New System.Windows.Forms.Button
        Me.SaveButton = New System.Windows.Forms.Button
        Me.NominalsGroupBox = New System.Windows.Forms.GroupBox
        Me.SelectNominalsButton = New System.Windows.Forms.Button
        Me.NominalsHintLabel = New System.Windows.Forms.Label
        Me.NominalsRestrictedRadio = New System.Windows.Forms.RadioButton
        Me.NominalsOpenRadio = New System.Windows.Forms.RadioButton
        Me.SuppliersGroupBox = New System.Windows.Forms.GroupBox
        Me.SelectSuppliersButton = New System.Windows.Forms.Button
        Me.SuppliersHintLabel = New System.Windows.Forms.Label
        Me.SuppliersRestrictedRadio = New System.Windows.Forms.RadioButton
        Me.SuppliersOpenRadio = New System.Windows.Forms.RadioButton
        Me.DepartmentsGroupBox = New System.Windows.Forms.GroupBox
        Me.SelectDepartmentsButton = New System.Windows.Forms.Button
        Me.DepartmentsHintLabel = New System.Windows.Forms.Label
        Me.DepartmentsRestrictedRadio = New System.Windows.Forms.RadioButton
        Me.DepartmentsOpenRadio = New System.Windows.Forms.RadioButton
        Me.ProductsGroupBox = New System.Windows.Forms.GroupBox
        Me.SelectProductsButton = New System.Windows.Forms.Button
        Me.ProductsHintLabel = New System.Windows.Forms.Label
        Me.ProductsRestrictedRadio = New System.Windows.Forms.RadioButton
        Me.ProductsOpenRadio = New System.Windows.Forms.RadioButton
        Me.FundsGroupBox = New System.Windows.Forms.GroupBox
        Me.SelectFundsButton = New System.Windows.Forms.Button
        Me.FundsHintLabel = New System.Windows.Forms.Label
        Me.FundsRestrictedRadio = New System.Windows.Forms.RadioButton
        Me.FundsOpenRadio = New System.Windows.Forms.RadioButton
        Me.ProjectsGroupBox = New System.Windows.Forms.GroupBox
        Me.SelectProjectsButton = New System.Windows.Forms.Button
        Me.ProjectsHintLabel = New System.Windows.Forms.Label
        Me.ProjectsRestrictedRadio = New System.Windows.Forms.RadioButton
        Me.ProjectsOpenRadio = New System.Windows.Forms.RadioButton
        Me.CostCodesGroupBox = New System.Windows.Forms.GroupBox
        Me.SelectCostCodesButton = New System.Windows.Forms.Button
        Me.CostCodesHintLabel = New System.Windows.Forms.Label
        Me.CostCodesRestrictedRadio = New System.Windows.Forms.RadioButton
        Me.CostCodesOpenRadio = New System.Windows.Forms.RadioButton
        Me.RestrictionsHeaderLabel = New System.Windows.Forms.Label
        Me.MaxOrderValueTextBox = New System.Windows.Forms.TextBox
        Me.AuthorisationGroupComboBox = New System.Windows.Forms.ComboBox
        Me.AuthorisationGroupLabel = New System.Windows.Forms.Label
        Me.FooterPanel = New System.Windows.Forms.Panel
        Me.ToggleAccessButton = New System.Windows.Forms.Button
        Me.UserInfoPanel = New System.Windows.Forms.Panel
        Me.HelpButton = New System.Windows.Forms.Button
        Me.UserNameLabel = New System.Windows.Forms.Label
        Me.CanRaiseInOtherGroupLabel = New System.Windows.Forms.Label
        Me.CanRaiseInOtherGroupCheckBox = New System.Windows.Forms.CheckBox
        Me.GroupPolicyComboBox = New System.Windows.Forms.ComboBox
        Me.GroupPolicyLabel = New System.Windows.Forms.Label
        Me.NewUserNameLabel = New System.Windows.Forms.Label
        Me.NewUserNameTextBox = New System.Windows.Forms.TextBox
        Me.CanProcessInvoicesCheckBox = New System.Windows.Forms.CheckBox
        Me.AccessLevelLabel = New System.Windows.Forms.Label
        Me.GrniAccessComboBox = New System.Windows.Forms.ComboBox
        Me.GrniAccessLabel = New System.Windows.Forms.Label
        Me.HeaderPanel = New AdvantageControls.AdvantageHeaderPanel
        Me.HeaderTitleLabel = New System.Windows.Forms.Label
        Me.PoAccessComboBox = New System.Windows.Forms.ComboBox
        Me.PoAccessLabel = New System.Windows.Forms.Label
        Me.DeliveriesAccessComboBox = New System.Windows.Forms.ComboBox
        Me.DeliveriesAccessLabel = New System.Windows.Forms.Label
        Me.EditSupplierAddressCheckBox = New System.Windows.Forms.CheckBox
        Me.EditSupplierAddressLabel = New System.Windows.Forms.Label
        Me.EditDeliveryAddressCheckBox = New System.Windows.Forms.CheckBox
        Me.EditDeliveryAddressLabel = New System.Windows.Forms.Label
        Me.CanEditPurchaseOrdersCheckBox = New System.Windows.Forms.CheckBox
        Me.CanEditPurchaseOrdersLabel = New System.Windows.Forms.Label
        Me.CanCancelPurchaseOrdersCheckBox = New System.Windows.Forms.CheckBox
        Me.CanCancelPurchaseOrdersLabel = New System.Windows.Forms.Label
        Me.CanUncancelPurchaseOrdersCheckBox = New System.Windows.Forms.CheckBox
        Me.CanUncancelPurchaseOrdersLabel = New System.Windows.Forms.Label
        Me.InfoPictureBox = New System.Windows.Forms.PictureBox
        Me.ToolTipHelper = New System.Windows.Forms.ToolTip(Me.components)
        Me.EditBudgetsLabel = New System.Windows.Forms.Label
        Me.CanEditBudgetsCheckBox = New System.Windows.Forms.CheckBox
        Me.TeamsListBox = New System.Windows.Forms.ListBox
        Me.RestrictTeamsCheckBox = New System.Windows.Forms.CheckBox
        Me.CanSeeSensitiveNominalsCheckBox = New System.Windows.Forms.CheckBox
        Me.CanSeeSensitiveNominalsLabel = New System.Windows.Forms.Label
        Me.CanUpdatePriceCheckBox = New System.Windows.Forms.CheckBox
        Me.CanUpdatePriceLabel = New System.Windows.Forms.Label
        Me.NominalsGroupBox.SuspendLayout()
        Me.SuppliersGroupBox.SuspendLayout()
        Me.DepartmentsGroupBox.SuspendLayout()
        Me.ProductsGroupBox.SuspendLayout()
        Me.FundsGroupBox.SuspendLayout()
        Me.ProjectsGroupBox.SuspendLayout()
        Me.CostCodesGroupBox.SuspendLayout()
        Me.FooterPanel.SuspendLayout()
        Me.UserInfoPanel.SuspendLayout()
        Me.HeaderPanel.SuspendLayout()
        CType(Me.InfoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelButton.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.CancelButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.MediumTurquoise
        Me.CancelButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.MediumTurquoise
        Me.CancelButton.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.CancelButton.Location = New System.Drawing.Point(433, 16)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(145, 32)
        Me.CancelButton.TabIndex = 32
        Me.CancelButton.Text = "Discard Changes"
        Me.CancelButton.UseVisualStyleBackColor = False
        '
        'SaveButton
        '
        Me.SaveButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SaveButton.BackColor = System.Drawing.SystemColors.Control
        Me.SaveButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SaveButton.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.SaveButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.MediumTurquoise
        Me.SaveButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.MediumTurquoise
        Me.SaveButton.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.SaveButton.Location = New System.Drawing.Point(584, 16)
        Me.SaveButton.Margin = New System.Windows.Forms.Padding(3, 3, 3, 30)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(145, 32)
        Me.SaveButton.TabIndex = 31
        Me.SaveButton.Text = "Save"
        Me.SaveButton.UseVisualStyleBackColor = False
        '
        'NominalsGroupBox
        '
        Me.NominalsGroupBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.NominalsGroupBox.Controls.Add(Me.SelectNominalsButton)
        Me.NominalsGroupBox.Controls.Add(Me.NominalsHintLabel)
        Me.NominalsGroupBox.Controls.Add(Me.NominalsRestrictedRadio)
        Me.NominalsGroupBox.Controls.Add(Me.NominalsOpenRadio)
        Me.NominalsGroupBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NominalsGroupBox.Location = New System.Drawing.Point(397, 145)
        Me.NominalsGroupBox.Name = "NominalsGroupBox"
        Me.NominalsGroupBox.Size = New System.Drawing.Size(345, 38)
        Me.NominalsGroupBox.TabIndex = 41
        Me.NominalsGroupBox.TabStop = False
        '
        'SelectNominalsButton
        '
        Me.SelectNominalsButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SelectNominalsButton.Location = New System.Drawing.Point(263, 11)
        Me.SelectNominalsButton.Name = "SelectNominalsButton"
        Me.SelectNominalsButton.Size = New System.Drawing.Size(75, 23)
        Me.SelectNominalsButton.TabIndex = 40
        Me.SelectNominalsButton.Text = "Manage"
        Me.SelectNominalsButton.UseVisualStyleBackColor = True
        Me.SelectNominalsButton.Visible = False
        '
        'NominalsHintLabel
        '
        Me.NominalsHintLabel.AutoSize = True
        Me.NominalsHintLabel.Location = New System.Drawing.Point(8, 16)
        Me.NominalsHintLabel.Name = "NominalsHintLabel"
        Me.NominalsHintLabel.Size = New System.Drawing.Size(114, 13)
        Me.NominalsHintLabel.TabIndex = 39
        Me.NominalsHintLabel.Text = "Permitted Nominals"
        '
        'NominalsRestrictedRadio
        '
        Me.NominalsRestrictedRadio.AutoSize = True
        Me.NominalsRestrictedRadio.Location = New System.Drawing.Point(214, 14)
        Me.NominalsRestrictedRadio.Name = "NominalsRestrictedRadio"
        Me.NominalsRestrictedRadio.Size = New System.Drawing.Size(43, 17)
        Me.NominalsRestrictedRadio.TabIndex = 38
        Me.NominalsRestrictedRadio.TabStop = True
        Me.NominalsRestrictedRadio.Text = "Yes"
        Me.NominalsRestrictedRadio.UseVisualStyleBackColor = True
        '
        'NominalsOpenRadio
        '
        Me.NominalsOpenRadio.AutoSize = True
        Me.NominalsOpenRadio.Location = New System.Drawing.Point(159, 14)
        Me.NominalsOpenRadio.Name = "NominalsOpenRadio"
        Me.NominalsOpenRadio.Size = New System.Drawing.Size(39, 17)
        Me.NominalsOpenRadio.TabIndex = 37
        Me.NominalsOpenRadio.TabStop = True
        Me.NominalsOpenRadio.Text = "No"
        Me.NominalsOpenRadio.UseVisualStyleBackColor = True
        '
        'SuppliersGroupBox
        '
        Me.SuppliersGroupBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.SuppliersGroupBox.Controls.Add(Me.SelectSuppliersButton)
        Me.SuppliersGroupBox.Controls.Add(Me.SuppliersHintLabel)
        Me.SuppliersGroupBox.Controls.Add(Me.SuppliersRestrictedRadio)
        Me.SuppliersGroupBox.Controls.Add(Me.SuppliersOpenRadio)
        Me.SuppliersGroupBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuppliersGroupBox.Location = New System.Drawing.Point(397, 189)
        Me.SuppliersGroupBox.Name = "SuppliersGroupBox"
        Me.SuppliersGroupBox.Size = New System.Drawing.Size(345, 38)
        Me.SuppliersGroupBox.TabIndex = 42
        Me.SuppliersGroupBox.TabStop = False
        '
        'SelectSuppliersButton
        '
        Me.SelectSuppliersButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SelectSuppliersButton.Location = New System.Drawing.Point(263, 11)
        Me.SelectSuppliersButton.Name = "SelectSuppliersButton"
        Me.SelectSuppliersButton.Size = New System.Drawing.Size(75, 23)
        Me.SelectSuppliersButton.TabIndex = 44
        Me.SelectSuppliersButton.Text = "Manage"
        Me.SelectSuppliersButton.UseVisualStyleBackColor = True
        Me.SelectSuppliersButton.Visible = False
        '
        'SuppliersHintLabel
        '
        Me.SuppliersHintLabel.AutoSize = True
        Me.SuppliersHintLabel.Location = New System.Drawing.Point(8, 16)
        Me.SuppliersHintLabel.Name = "SuppliersHintLabel"
        Me.SuppliersHintLabel.Size = New System.Drawing.Size(114, 13)
        Me.SuppliersHintLabel.TabIndex = 43
        Me.SuppliersHintLabel.Text = "Permitted Suppliers"
        '
        'SuppliersRestrictedRadio
        '
        Me.SuppliersRestrictedRadio.AutoSize = True
        Me.SuppliersRestrictedRadio.Location = New System.Drawing.Point(214, 14)
        Me.SuppliersRestrictedRadio.Name = "SuppliersRestrictedRadio"
        Me.SuppliersRestrictedRadio.Size = New System.Drawing.Size(43, 17)
        Me.SuppliersRestrictedRadio.TabIndex = 42
        Me.SuppliersRestrictedRadio.TabStop = True
        Me.SuppliersRestrictedRadio.Text = "Yes"
        Me.SuppliersRestrictedRadio.UseVisualStyleBackColor = True
        '
        'SuppliersOpenRadio
        '
        Me.SuppliersOpenRadio.AutoSize = True
        Me.SuppliersOpenRadio.Location = New System.Drawing.Point(159, 14)
        Me.SuppliersOpenRadio.Name = "SuppliersOpenRadio"
        Me.SuppliersOpenRadio.Size = New System.Drawing.Size(39, 17)
        Me.SuppliersOpenRadio.TabIndex = 41
        Me.SuppliersOpenRadio.TabStop = True
        Me.SuppliersOpenRadio.Text = "No"
        Me.SuppliersOpenRadio.UseVisualStyleBackColor = True
        '
        'DepartmentsGroupBox
        '
        Me.DepartmentsGroupBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.DepartmentsGroupBox.Controls.Add(Me.SelectDepartmentsButton)
        Me.DepartmentsGroupBox.Controls.Add(Me.DepartmentsHintLabel)
        Me.DepartmentsGroupBox.Controls.Add(Me.DepartmentsRestrictedRadio)
        Me.DepartmentsGroupBox.Controls.Add(Me.DepartmentsOpenRadio)
        Me.DepartmentsGroupBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DepartmentsGroupBox.Location = New System.Drawing.Point(397, 233)
        Me.DepartmentsGroupBox.Name = "DepartmentsGroupBox"
        Me.DepartmentsGroupBox.Size = New System.Drawing.Size(345, 38)
        Me.DepartmentsGroupBox.TabIndex = 42
        Me.DepartmentsGroupBox.TabStop = False
        '
        'SelectDepartmentsButton
        '
        Me.SelectDepartmentsButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SelectDepartmentsButton.Location = New System.Drawing.Point(263, 11)
        Me.SelectDepartmentsButton.Name = "SelectDepartmentsButton"
        Me.SelectDepartmentsButton.Size = New System.Drawing.Size(75, 23)
        Me.SelectDepartmentsButton.TabIndex = 41
        Me.SelectDepartmentsButton.Text = "Manage"
        Me.SelectDepartmentsButton.UseVisualStyleBackColor = True
        Me.SelectDepartmentsButton.Visible = False
        '
        'DepartmentsHintLabel
        '
        Me.DepartmentsHintLabel.AutoSize = True
        Me.DepartmentsHintLabel.Location = New System.Drawing.Point(8, 16)
        Me.DepartmentsHintLabel.Name = "DepartmentsHintLabel"
        Me.DepartmentsHintLabel.Size = New System.Drawing.Size(104, 13)
        Me.DepartmentsHintLabel.TabIndex = 39
        Me.DepartmentsHintLabel.Text = "Permitted Depts"
        '
        'DepartmentsRestrictedRadio
        '
        Me.DepartmentsRestrictedRadio.AutoSize = True
        Me.DepartmentsRestrictedRadio.Location = New System.Drawing.Point(214, 14)
        Me.DepartmentsRestrictedRadio.Name = "DepartmentsRestrictedRadio"
        Me.DepartmentsRestrictedRadio.Size = New System.Drawing.Size(43, 17)
        Me.DepartmentsRestrictedRadio.TabIndex = 38
        Me.DepartmentsRestrictedRadio.TabStop = True
        Me.DepartmentsRestrictedRadio.Text = "Yes"
        Me.DepartmentsRestrictedRadio.UseVisualStyleBackColor = True
        '
        'DepartmentsOpenRadio
        '
        Me.DepartmentsOpenRadio.AutoSize = True
        Me.DepartmentsOpenRadio.Location = New System.Drawing.Point(159, 14)
        Me.DepartmentsOpenRadio.Name = "DepartmentsOpenRadio"
        Me.DepartmentsOpenRadio.Size = New System.Drawing.Size(39, 17)
        Me.DepartmentsOpenRadio.TabIndex = 37
        Me.DepartmentsOpenRadio.TabStop = True
        Me.DepartmentsOpenRadio.Text = "No"
        Me.DepartmentsOpenRadio.UseVisualStyleBackColor = True
        '
        'ProductsGroupBox
        '
        Me.ProductsGroupBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ProductsGroupBox.Controls.Add(Me.SelectProductsButton)
        Me.ProductsGroupBox.Controls.Add(Me.ProductsHintLabel)
        Me.ProductsGroupBox.Controls.Add(Me.ProductsRestrictedRadio)
        Me.ProductsGroupBox.Controls.Add(Me.ProductsOpenRadio)
        Me.ProductsGroupBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ProductsGroupBox.Location = New System.Drawing.Point(397, 277)
        Me.ProductsGroupBox.Name = "ProductsGroupBox"
        Me.ProductsGroupBox.Size = New System.Drawing.Size(345, 38)
        Me.ProductsGroupBox.TabIndex = 42
        Me.ProductsGroupBox.TabStop = False
        '
        'SelectProductsButton
        '
        Me.SelectProductsButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SelectProductsButton.Location = New System.Drawing.Point(263, 11)
        Me.SelectProductsButton.Name = "SelectProductsButton"
        Me.SelectProductsButton.Size = New System.Drawing.Size(75, 23)
        Me.SelectProductsButton.TabIndex = 41
        Me.SelectProductsButton.Text = "Manage"
        Me.SelectProductsButton.UseVisualStyleBackColor = True
        Me.SelectProductsButton.Visible = False
        '
        'ProductsHintLabel
        '
        Me.ProductsHintLabel.AutoSize = True
        Me.ProductsHintLabel.Location = New System.Drawing.Point(8, 16)
        Me.ProductsHintLabel.Name = "ProductsHintLabel"
        Me.ProductsHintLabel.Size = New System.Drawing.Size(87, 13)
        Me.ProductsHintLabel.TabIndex = 39
        Me.ProductsHintLabel.Text = "Permitted Prods"
        '
        'ProductsRestrictedRadio
        '
        Me.ProductsRestrictedRadio.AutoSize = True
        Me.ProductsRestrictedRadio.Location = New System.Drawing.Point(214, 14)
        Me.ProductsRestrictedRadio.Name = "ProductsRestrictedRadio"
        Me.ProductsRestrictedRadio.Size = New System.Drawing.Size(43, 17)
        Me.ProductsRestrictedRadio.TabIndex = 38
        Me.ProductsRestrictedRadio.TabStop = True
        Me.ProductsRestrictedRadio.Text = "Yes"
        Me.ProductsRestrictedRadio.UseVisualStyleBackColor = True
        '
        'ProductsOpenRadio
        '
        Me.ProductsOpenRadio.AutoSize = True
        Me.ProductsOpenRadio.Location = New System.Drawing.Point(159, 14)
        Me.ProductsOpenRadio.Name = "ProductsOpenRadio"
        Me.ProductsOpenRadio.Size = New System.Drawing.Size(39, 17)
        Me.ProductsOpenRadio.TabIndex = 37
        Me.ProductsOpenRadio.TabStop = True
        Me.ProductsOpenRadio.Text = "No"
        Me.ProductsOpenRadio.UseVisualStyleBackColor = True
        '
        'FundsGroupBox
        '
        Me.FundsGroupBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.FundsGroupBox.Controls.Add(Me.SelectFundsButton)
        Me.FundsGroupBox.Controls.Add(Me.FundsHintLabel)
        Me.FundsGroupBox.Controls.Add(Me.FundsRestrictedRadio)
        Me.FundsGroupBox.Controls.Add(Me.FundsOpenRadio)
        Me.FundsGroupBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FundsGroupBox.Location = New System.Drawing.Point(397, 321)
        Me.FundsGroupBox.Name = "FundsGroupBox"
        Me.FundsGroupBox.Size = New System.Drawing.Size(345, 38)
        Me.FundsGroupBox.TabIndex = 43
        Me.FundsGroupBox.TabStop = False
        '
        'SelectFundsButton
        '
        Me.SelectFundsButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SelectFundsButton.Location = New System.Drawing.Point(263, 11)
        Me.SelectFundsButton.Name = "SelectFundsButton"
        Me.SelectFundsButton.Size = New System.Drawing.Size(75, 23)
        Me.SelectFundsButton.TabIndex = 41
        Me.SelectFundsButton.Text = "Manage"
        Me.SelectFundsButton.UseVisualStyleBackColor = True
        Me.SelectFundsButton.Visible = False
        '
        'FundsHintLabel
        '
        Me.FundsHintLabel.AutoSize = True
        Me.FundsHintLabel.Location = New System.Drawing.Point(8, 16)
        Me.FundsHintLabel.Name = "FundsHintLabel"
        Me.FundsHintLabel.Size = New System.Drawing.Size(72, 13)
        Me.FundsHintLabel.TabIndex = 39
        Me.FundsHintLabel.Text = "Permitted Funds"
        '
        'FundsRestrictedRadio
        '
        Me.FundsRestrictedRadio.AutoSize = True
        Me.FundsRestrictedRadio.Location = New System.Drawing.Point(214, 14)
        Me.FundsRestrictedRadio.Name = "FundsRestrictedRadio"
        Me.FundsRestrictedRadio.Size = New System.Drawing.Size(43, 17)
        Me.FundsRestrictedRadio.TabIndex = 38
        Me.FundsRestrictedRadio.TabStop = True
        Me.FundsRestrictedRadio.Text = "Yes"
        Me.FundsRestrictedRadio.UseVisualStyleBackColor = True
        '
        'FundsOpenRadio
        '
        Me.FundsOpenRadio.AutoSize = True
        Me.FundsOpenRadio.Location = New System.Drawing.Point(159, 14)
        Me.FundsOpenRadio.Name = "FundsOpenRadio"
        Me.FundsOpenRadio.Size = New System.Drawing.Size(39, 17)
        Me.FundsOpenRadio.TabIndex = 37
        Me.FundsOpenRadio.TabStop = True
        Me.FundsOpenRadio.Text = "No"
        Me.FundsOpenRadio.UseVisualStyleBackColor = True
        '
        'ProjectsGroupBox
        '
        Me.ProjectsGroupBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ProjectsGroupBox.Controls.Add(Me.SelectProjectsButton)
        Me.ProjectsGroupBox.Controls.Add(Me.ProjectsHintLabel)
        Me.ProjectsGroupBox.Controls.Add(Me.ProjectsRestrictedRadio)
        Me.ProjectsGroupBox.Controls.Add(Me.ProjectsOpenRadio)
        Me.ProjectsGroupBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ProjectsGroupBox.Location = New System.Drawing.Point(397, 365)
        Me.ProjectsGroupBox.Name = "ProjectsGroupBox"
        Me.ProjectsGroupBox.Size = New System.Drawing.Size(345, 38)
        Me.ProjectsGroupBox.TabIndex = 44
        Me.ProjectsGroupBox.TabStop = False
        '
        'SelectProjectsButton
        '
        Me.SelectProjectsButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SelectProjectsButton.Location = New System.Drawing.Point(264, 11)
        Me.SelectProjectsButton.Name = "SelectProjectsButton"
        Me.SelectProjectsButton.Size = New System.Drawing.Size(75, 23)
        Me.SelectProjectsButton.TabIndex = 41
        Me.SelectProjectsButton.Text = "Manage"
        Me.SelectProjectsButton.UseVisualStyleBackColor = True
        Me.SelectProjectsButton.Visible = False
        '
        'ProjectsHintLabel
        '
        Me.ProjectsHintLabel.AutoSize = True
        Me.ProjectsHintLabel.Location = New System.Drawing.Point(8, 16)
        Me.ProjectsHintLabel.Name = "ProjectsHintLabel"
        Me.ProjectsHintLabel.Size = New System.Drawing.Size(83, 13)
        Me.ProjectsHintLabel.TabIndex = 39
        Me.ProjectsHintLabel.Text = "Permitted Projects"
        '
        'ProjectsRestrictedRadio
        '
        Me.ProjectsRestrictedRadio.AutoSize = True
        Me.ProjectsRestrictedRadio.Location = New System.Drawing.Point(214, 14)
        Me.ProjectsRestrictedRadio.Name = "ProjectsRestrictedRadio"
        Me.ProjectsRestrictedRadio.Size = New System.Drawing.Size(43, 17)
        Me.ProjectsRestrictedRadio.TabIndex = 38
        Me.ProjectsRestrictedRadio.TabStop = True
        Me.ProjectsRestrictedRadio.Text = "Yes"
        Me.ProjectsRestrictedRadio.UseVisualStyleBackColor = True
        '
        'ProjectsOpenRadio
        '
        Me.ProjectsOpenRadio.AutoSize = True
        Me.ProjectsOpenRadio.Location = New System.Drawing.Point(159, 14)
        Me.ProjectsOpenRadio.Name = "ProjectsOpenRadio"
        Me.ProjectsOpenRadio.Size = New System.Drawing.Size(39, 17)
        Me.ProjectsOpenRadio.TabIndex = 37
        Me.ProjectsOpenRadio.TabStop = True
        Me.ProjectsOpenRadio.Text = "No"
        Me.ProjectsOpenRadio.UseVisualStyleBackColor = True
        '
        'CostCodesGroupBox
        '
        Me.CostCodesGroupBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CostCodesGroupBox.Controls.Add(Me.SelectCostCodesButton)
        Me.CostCodesGroupBox.Controls.Add(Me.CostCodesHintLabel)
        Me.CostCodesGroupBox.Controls.Add(Me.CostCodesRestrictedRadio)
        Me.CostCodesGroupBox.Controls.Add(Me.CostCodesOpenRadio)
        Me.CostCodesGroupBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CostCodesGroupBox.Location = New System.Drawing.Point(397, 409)
        Me.CostCodesGroupBox.Name = "CostCodesGroupBox"
        Me.CostCodesGroupBox.Size = New System.Drawing.Size(345, 38)
        Me.CostCodesGroupBox.TabIndex = 42
        Me.CostCodesGroupBox.TabStop = False
        '
        'SelectCostCodesButton
        '
        Me.SelectCostCodesButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SelectCostCodesButton.Location = New System.Drawing.Point(263, 11)
        Me.SelectCostCodesButton.Name = "SelectCostCodesButton"
        Me.SelectCostCodesButton.Size = New System.Drawing.Size(75, 23)
        Me.SelectCostCodesButton.TabIndex = 41
        Me.SelectCostCodesButton.Text = "Manage"
        Me.SelectCostCodesButton.UseVisualStyleBackColor = True
        Me.SelectCostCodesButton.Visible = False
        '
        'CostCodesHintLabel
        '
        Me.CostCodesHintLabel.AutoSize = True
        Me.CostCodesHintLabel.Location = New System.Drawing.Point(8, 16)
        Me.CostCodesHintLabel.Name = "CostCodesHintLabel"
        Me.CostCodesHintLabel.Size = New System.Drawing.Size(98, 13)
        Me.CostCodesHintLabel.TabIndex = 39
        Me.CostCodesHintLabel.Text = "Permitted Codes"
        '
        'CostCodesRestrictedRadio
        '
        Me.CostCodesRestrictedRadio.AutoSize = True
        Me.CostCodesRestrictedRadio.Location = New System.Drawing.Point(214, 14)
        Me.CostCodesRestrictedRadio.Name = "CostCodesRestrictedRadio"
        Me.CostCodesRestrictedRadio.Size = New System.Drawing.Size(43, 17)
        Me.CostCodesRestrictedRadio.TabIndex = 38
        Me.CostCodesRestrictedRadio.TabStop = True
        Me.CostCodesRestrictedRadio.Text = "Yes"
        Me.CostCodesRestrictedRadio.UseVisualStyleBackColor = True
        '
        'CostCodesOpenRadio
        '
        Me.CostCodesOpenRadio.AutoSize = True
        Me.CostCodesOpenRadio.Location = New System.Drawing.Point(159, 14)
        Me.CostCodesOpenRadio.Name = "CostCodesOpenRadio"
        Me.CostCodesOpenRadio.Size = New System.Drawing.Size(39, 17)
        Me.CostCodesOpenRadio.TabIndex = 37
        Me.CostCodesOpenRadio.TabStop = True
        Me.CostCodesOpenRadio.Text = "No"
        Me.CostCodesOpenRadio.UseVisualStyleBackColor = True
        '
        'RestrictionsHeaderLabel
        '
        Me.RestrictionsHeaderLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.RestrictionsHeaderLabel.AutoSize = True
        Me.RestrictionsHeaderLabel.Location = New System.Drawing.Point(18, 218)
        Me.RestrictionsHeaderLabel.Name = "RestrictionsHeaderLabel"
        Me.RestrictionsHeaderLabel.Size = New System.Drawing.Size(218, 13)
        Me.RestrictionsHeaderLabel.TabIndex = 46
        Me.RestrictionsHeaderLabel.Text = "Maximum value of unauthorised Purchase Orders"
        '
        'MaxOrderValueTextBox
        '
        Me.MaxOrderValueTextBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.MaxOrderValueTextBox.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaxOrderValueTextBox.Location = New System.Drawing.Point(248, 213)
        Me.MaxOrderValueTextBox.MaxLength = 12
        Me.MaxOrderValueTextBox.Name = "MaxOrderValueTextBox"
        Me.MaxOrderValueTextBox.Size = New System.Drawing.Size(118, 23)
        Me.MaxOrderValueTextBox.TabIndex = 45
        Me.MaxOrderValueTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AuthorisationGroupComboBox
        '
        Me.AuthorisationGroupComboBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.AuthorisationGroupComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AuthorisationGroupComboBox.FormattingEnabled = True
        Me.AuthorisationGroupComboBox.Location = New System.Drawing.Point(206, 461)
        Me.AuthorisationGroupComboBox.Name = "AuthorisationGroupComboBox"
        Me.AuthorisationGroupComboBox.Size = New System.Drawing.Size(160, 21)
        Me.AuthorisationGroupComboBox.TabIndex = 56
        '
        'AuthorisationGroupLabel
        '
        Me.AuthorisationGroupLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.AuthorisationGroupLabel.AutoSize = True
        Me.AuthorisationGroupLabel.Location = New System.Drawing.Point(18, 464)
        Me.AuthorisationGroupLabel.Name = "AuthorisationGroupLabel"
        Me.AuthorisationGroupLabel.Size = New System.Drawing.Size(94, 13)
        Me.AuthorisationGroupLabel.TabIndex = 55
        Me.AuthorisationGroupLabel.Text = "Authorisation Team"
        '
        'FooterPanel
        '
        Me.FooterPanel.BackColor = System.Drawing.Color.LightGray
        Me.FooterPanel.Controls.Add(Me.ToggleAccessButton)
        Me.FooterPanel.Controls.Add(Me.SaveButton)
        Me.FooterPanel.Controls.Add(Me.CancelButton)
        Me.FooterPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FooterPanel.Location = New System.Drawing.Point(0, 566)
        Me.FooterPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.FooterPanel.Name = "FooterPanel"
        Me.FooterPanel.Size = New System.Drawing.Size(754, 64)
        Me.FooterPanel.TabIndex = 66
        '
        'ToggleAccessButton
        '
        Me.ToggleAccessButton.BackColor = System.Drawing.SystemColors.Control
        Me.ToggleAccessButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ToggleAccessButton.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ToggleAccessButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.MediumTurquoise
        Me.ToggleAccessButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.MediumTurquoise
        Me.ToggleAccessButton.Font = New System.Drawing.Font("MS Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToggleAccessButton.Location = New System.Drawing.Point(23, 16)
        Me.ToggleAccessButton.Name = "ToggleAccessButton"
        Me.ToggleAccessButton.Size = New System.Drawing.Size(145, 32)
        Me.ToggleAccessButton.TabIndex = 33
        Me.ToggleAccessButton.Text = "Block"
        Me.ToggleAccessButton.UseVisualStyleBackColor = False
        '
        'UserInfoPanel
        '
        Me.UserInfoPanel.BackColor = System.Drawing.Color.LightGray
        Me.UserInfoPanel.Controls.Add(Me.HelpButton)
        Me.UserInfoPanel.Controls.Add(Me.UserNameLabel)
        Me.UserInfoPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.UserInfoPanel.Location = New System.Drawing.Point(0, 80)
        Me.UserInfoPanel.Name = "UserInfoPanel"
        Me.UserInfoPanel.Size = New System.Drawing.Size(754, 59)
        Me.UserInfoPanel.TabIndex = 116
        '
        'HelpButton
        '
        Me.HelpButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpButton.BackColor = System.Drawing.Color.Transparent
        Me.HelpButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HelpButton.FlatAppearance.BorderSize = 0
        Me.HelpButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.HelpButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.HelpButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HelpButton.Image = CType(Resources2.GetImage06(), System.Drawing.Image)
        Me.HelpButton.Location = New System.Drawing.Point(714, 17)
        Me.HelpButton.Name = "HelpButton"
        Me.HelpButton.Size = New System.Drawing.Size(25, 25)
        Me.HelpButton.TabIndex = 67
        Me.HelpButton.UseVisualStyleBackColor = False
        '
        'UserNameLabel
        '
        Me.UserNameLabel.AutoSize = True
        Me.UserNameLabel.Font = New System.Drawing.Font("MS Sans Serif", 14.25!)
        Me.UserNameLabel.Location = New System.Drawing.Point(17, 17)
        Me.UserNameLabel.Name = "UserNameLabel"
        Me.UserNameLabel.Size = New System.Drawing.Size(84, 24)
        Me.UserNameLabel.TabIndex = 56
        Me.UserNameLabel.Text = "Settings"
        '
        'CanRaiseInOtherGroupLabel
        '
        Me.CanRaiseInOtherGroupLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CanRaiseInOtherGroupLabel.AutoSize = True
        Me.CanRaiseInOtherGroupLabel.Location = New System.Drawing.Point(18, 248)
        Me.CanRaiseInOtherGroupLabel.Name = "CanRaiseInOtherGroupLabel"
        Me.CanRaiseInOtherGroupLabel.Size = New System.Drawing.Size(221, 13)
        Me.CanRaiseInOtherGroupLabel.TabIndex = 117
        Me.CanRaiseInOtherGroupLabel.Text = "Can raise purchase order in other teams"
        '
        'CanRaiseInOtherGroupCheckBox
        '
        Me.CanRaiseInOtherGroupCheckBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CanRaiseInOtherGroupCheckBox.AutoSize = True
        Me.CanRaiseInOtherGroupCheckBox.Location = New System.Drawing.Point(351, 247)
        Me.CanRaiseInOtherGroupCheckBox.Name = "CanRaiseInOtherGroupCheckBox"
        Me.CanRaiseInOtherGroupCheckBox.Size = New System.Drawing.Size(15, 14)
        Me.CanRaiseInOtherGroupCheckBox.TabIndex = 118
        Me.CanRaiseInOtherGroupCheckBox.UseVisualStyleBackColor = True
        '
        'GroupPolicyComboBox
        '
        Me.GroupPolicyComboBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.GroupPolicyComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GroupPolicyComboBox.FormattingEnabled = True
        Me.GroupPolicyComboBox.Location = New System.Drawing.Point(206, 185)
        Me.GroupPolicyComboBox.Name = "GroupPolicyComboBox"
        Me.GroupPolicyComboBox.Size = New System.Drawing.Size(160, 21)
        Me.GroupPolicyComboBox.TabIndex = 120
        '
        'GroupPolicyLabel
        '
        Me.GroupPolicyLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.GroupPolicyLabel.AutoSize = True
        Me.GroupPolicyLabel.Location = New System.Drawing.Point(18, 188)
        Me.GroupPolicyLabel.Name = "GroupPolicyLabel"
        Me.GroupPolicyLabel.Size = New System.Drawing.Size(93, 13)
        Me.GroupPolicyLabel.TabIndex = 119
        Me.GroupPolicyLabel.Text = "Copy settings from"
        '
        'NewUserNameLabel
        '
        Me.NewUserNameLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.NewUserNameLabel.AutoSize = True
        Me.NewUserNameLabel.Location = New System.Drawing.Point(18, 158)
        Me.NewUserNameLabel.Name = "NewUserNameLabel"
        Me.NewUserNameLabel.Size = New System.Drawing.Size(95, 13)
        Me.NewUserNameLabel.TabIndex = 122
        Me.NewUserNameLabel.Text = "Save template as:"
        Me.NewUserNameLabel.Visible = False
        '
        'NewUserNameTextBox
        '
        Me.NewUserNameTextBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.NewUserNameTextBox.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewUserNameTextBox.Location = New System.Drawing.Point(248, 153)
        Me.NewUserNameTextBox.MaxLength = 20
        Me.NewUserNameTextBox.Name = "NewUserNameTextBox"
        Me.NewUserNameTextBox.Size = New System.Drawing.Size(118, 23)
        Me.NewUserNameTextBox.TabIndex = 121
        Me.NewUserNameTextBox.Visible = False
        '
        'CanProcessInvoicesCheckBox
        '
        Me.CanProcessInvoicesCheckBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CanProcessInvoicesCheckBox.AutoSize = True
        Me.CanProcessInvoicesCheckBox.Location = New System.Drawing.Point(351, 357)
        Me.CanProcessInvoicesCheckBox.Name = "CanProcessInvoicesCheckBox"
        Me.CanProcessInvoicesCheckBox.Size = New System.Drawing.Size(15, 14)
        Me.CanProcessInvoicesCheckBox.TabIndex = 124
        Me.CanProcessInvoicesCheckBox.UseVisualStyleBackColor = True
        '
        'AccessLevelLabel
        '
        Me.AccessLevelLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.AccessLevelLabel.AutoSize = True
        Me.AccessLevelLabel.Location = New System.Drawing.Point(18, 358)
        Me.AccessLevelLabel.Name = "AccessLevelLabel"
        Me.AccessLevelLabel.Size = New System.Drawing.Size(108, 13)
        Me.AccessLevelLabel.TabIndex = 123
        Me.AccessLevelLabel.Text = "Allow to process invoices"
        '
        'GrniAccessComboBox
        '
        Me.GrniAccessComboBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.GrniAccessComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GrniAccessComboBox.FormattingEnabled = True
        Me.GrniAccessComboBox.Items.AddRange(New Object() {"Edit", "View", "Blocked", "Hide", "Hide All"})
        Me.GrniAccessComboBox.Location = New System.Drawing.Point(206, 433)
        Me.GrniAccessComboBox.Name = "GrniAccessComboBox"
        Me.GrniAccessComboBox.Size = New System.Drawing.Size(160, 21)
        Me.GrniAccessComboBox.TabIndex = 126
        '
        'GrniAccessLabel
        '
        Me.GrniAccessLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.GrniAccessLabel.AutoSize = True
        Me.GrniAccessLabel.Location = New System.Drawing.Point(18, 436)
        Me.GrniAccessLabel.Name = "GrniAccessLabel"
        Me.GrniAccessLabel.Size = New System.Drawing.Size(148, 13)
        Me.GrniAccessLabel.TabIndex = 125
        Me.GrniAccessLabel.Text = "Purchase Orders Access"
        '
        'HeaderPanel
        '
        Me.HeaderPanel.BackColor = System.Drawing.Color.White
        Me.HeaderPanel.Controls.Add(Me.HeaderTitleLabel)
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderPanel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanel.MinimumSize = New System.Drawing.Size(207, 80)
        Me.HeaderPanel.Name = "HeaderPanel"
        Me.HeaderPanel.Size = New System.Drawing.Size(754, 80)
        Me.HeaderPanel.TabIndex = 70
        '
        'HeaderTitleLabel
        '
        Me.HeaderTitleLabel.AutoSize = True
        Me.HeaderTitleLabel.Font = New System.Drawing.Font("MS Sans Serif", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderTitleLabel.ForeColor = System.Drawing.Color.Black
        Me.HeaderTitleLabel.Location = New System.Drawing.Point(25, 20)
        Me.HeaderTitleLabel.Name = "HeaderTitleLabel"
        Me.HeaderTitleLabel.Size = New System.Drawing.Size(183, 37)
        Me.HeaderTitleLabel.TabIndex = 2
        Me.HeaderTitleLabel.Text = "User Rights"
        '
        'PoAccessComboBox
        '
        Me.PoAccessComboBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.PoAccessComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PoAccessComboBox.FormattingEnabled = True
        Me.PoAccessComboBox.Items.AddRange(New Object() {"Edit", "View", "Blocked", "Hide", "Hide All"})
        Me.PoAccessComboBox.Location = New System.Drawing.Point(206, 377)
        Me.PoAccessComboBox.Name = "PoAccessComboBox"
        Me.PoAccessComboBox.Size = New System.Drawing.Size(160, 21)
        Me.PoAccessComboBox.TabIndex = 128
        '
        'PoAccessLabel
        '
        Me.PoAccessLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.PoAccessLabel.AutoSize = True
        Me.PoAccessLabel.Location = New System.Drawing.Point(18, 380)
        Me.PoAccessLabel.Name = "PoAccessLabel"
        Me.PoAccessLabel.Size = New System.Drawing.Size(77, 13)
        Me.PoAccessLabel.TabIndex = 127
        Me.PoAccessLabel.Text = "Goods Access"
        '
        'DeliveriesAccessComboBox
        '
        Me.DeliveriesAccessComboBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.DeliveriesAccessComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DeliveriesAccessComboBox.FormattingEnabled = True
        Me.DeliveriesAccessComboBox.Items.AddRange(New Object() {"Edit", "View", "Blocked", "Hide", "Hide All"})
        Me.DeliveriesAccessComboBox.Location = New System.Drawing.Point(206, 405)
        Me.DeliveriesAccessComboBox.Name = "DeliveriesAccessComboBox"
        Me.DeliveriesAccessComboBox.Size = New System.Drawing.Size(160, 21)
        Me.DeliveriesAccessComboBox.TabIndex = 130
        '
        'DeliveriesAccessLabel
        '
        Me.DeliveriesAccessLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.DeliveriesAccessLabel.AutoSize = True
        Me.DeliveriesAccessLabel.Location = New System.Drawing.Point(18, 408)
        Me.DeliveriesAccessLabel.Name = "DeliveriesAccessLabel"
        Me.DeliveriesAccessLabel.Size = New System.Drawing.Size(130, 13)
        Me.DeliveriesAccessLabel.TabIndex = 129
        Me.DeliveriesAccessLabel.Text = "GRNI (Un-invoiced) Access"
        '
        'EditSupplierAddressCheckBox
        '
        Me.EditSupplierAddressCheckBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.EditSupplierAddressCheckBox.AutoSize = True
        Me.EditSupplierAddressCheckBox.Location = New System.Drawing.Point(351, 489)
        Me.EditSupplierAddressCheckBox.Name = "EditSupplierAddressCheckBox"
        Me.EditSupplierAddressCheckBox.Size = New System.Drawing.Size(15, 14)
        Me.EditSupplierAddressCheckBox.TabIndex = 132
        Me.EditSupplierAddressCheckBox.UseVisualStyleBackColor = True
        '
        'EditSupplierAddressLabel
        '
        Me.EditSupplierAddressLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.EditSupplierAddressLabel.AutoSize = True
        Me.EditSupplierAddressLabel.Location = New System.Drawing.Point(18, 490)
        Me.EditSupplierAddressLabel.Name = "EditSupplierAddressLabel"
        Me.EditSupplierAddressLabel.Size = New System.Drawing.Size(125, 13)
        Me.EditSupplierAddressLabel.TabIndex = 131
        Me.EditSupplierAddressLabel.Text = "Can edit supplier address"
        '
        'EditDeliveryAddressCheckBox
        '
        Me.EditDeliveryAddressCheckBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.EditDeliveryAddressCheckBox.AutoSize = True
        Me.EditDeliveryAddressCheckBox.Location = New System.Drawing.Point(351, 508)
        Me.EditDeliveryAddressCheckBox.Name = "EditDeliveryAddressCheckBox"
        Me.EditDeliveryAddressCheckBox.Size = New System.Drawing.Size(15, 14)
        Me.EditDeliveryAddressCheckBox.TabIndex = 134
        Me.EditDeliveryAddressCheckBox.UseVisualStyleBackColor = True
        '
        'EditDeliveryAddressLabel
        '
        Me.EditDeliveryAddressLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.EditDeliveryAddressLabel.AutoSize = True
        Me.EditDeliveryAddressLabel.Location = New System.Drawing.Point(18, 509)
        Me.EditDeliveryAddressLabel.Name = "EditDeliveryAddressLabel"
        Me.EditDeliveryAddressLabel.Size = New System.Drawing.Size(125, 13)
        Me.EditDeliveryAddressLabel.TabIndex = 133
        Me.EditDeliveryAddressLabel.Text = "Can edit delivery address"
        '
        'CanEditPurchaseOrdersCheckBox
        '
        Me.CanEditPurchaseOrdersCheckBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CanEditPurchaseOrdersCheckBox.AutoSize = True
        Me.CanEditPurchaseOrdersCheckBox.Location = New System.Drawing.Point(727, 473)
        Me.CanEditPurchaseOrdersCheckBox.Name = "CanEditPurchaseOrdersCheckBox"
        Me.CanEditPurchaseOrdersCheckBox.Size = New System.Drawing.Size(15, 14)
        Me.CanEditPurchaseOrdersCheckBox.TabIndex = 136
        Me.CanEditPurchaseOrdersCheckBox.UseVisualStyleBackColor = True
        '
        'CanEditPurchaseOrdersLabel
        '
        Me.CanEditPurchaseOrdersLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CanEditPurchaseOrdersLabel.AutoSize = True
        Me.CanEditPurchaseOrdersLabel.Location = New System.Drawing.Point(394, 474)
        Me.CanEditPurchaseOrdersLabel.Name = "CanEditPurchaseOrdersLabel"
        Me.CanEditPurchaseOrdersLabel.Size = New System.Drawing.Size(125, 13)
        Me.CanEditPurchaseOrdersLabel.TabIndex = 135
        Me.CanEditPurchaseOrdersLabel.Text = "Can edit purchase order"
        '
        'CanCancelPurchaseOrdersCheckBox
        '
        Me.CanCancelPurchaseOrdersCheckBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CanCancelPurchaseOrdersCheckBox.AutoSize = True
        Me.CanCancelPurchaseOrdersCheckBox.Location = New System.Drawing.Point(727, 500)
        Me.CanCancelPurchaseOrdersCheckBox.Name = "CanCancelPurchaseOrdersCheckBox"
        Me.CanCancelPurchaseOrdersCheckBox.Size = New System.Drawing.Size(15, 14)
        Me.CanCancelPurchaseOrdersCheckBox.TabIndex = 138
        Me.CanCancelPurchaseOrdersCheckBox.UseVisualStyleBackColor = True
        '
        'CanCancelPurchaseOrdersLabel
        '
        Me.CanCancelPurchaseOrdersLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CanCancelPurchaseOrdersLabel.AutoSize = True
        Me.CanCancelPurchaseOrdersLabel.Location = New System.Drawing.Point(394, 501)
        Me.CanCancelPurchaseOrdersLabel.Name = "CanCancelPurchaseOrdersLabel"
        Me.CanCancelPurchaseOrdersLabel.Size = New System.Drawing.Size(140, 13)
        Me.CanCancelPurchaseOrdersLabel.TabIndex = 137
        Me.CanCancelPurchaseOrdersLabel.Text = "Can cancel purchase order"
        '
        'CanUncancelPurchaseOrdersCheckBox
        '
        Me.CanUncancelPurchaseOrdersCheckBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CanUncancelPurchaseOrdersCheckBox.AutoSize = True
        Me.CanUncancelPurchaseOrdersCheckBox.Location = New System.Drawing.Point(727, 527)
        Me.CanUncancelPurchaseOrdersCheckBox.Name = "CanUncancelPurchaseOrdersCheckBox"
        Me.CanUncancelPurchaseOrdersCheckBox.Size = New System.Drawing.Size(15, 14)
        Me.CanUncancelPurchaseOrdersCheckBox.TabIndex = 140
        Me.CanUncancelPurchaseOrdersCheckBox.UseVisualStyleBackColor = True
        '
        'CanUncancelPurchaseOrdersLabel
        '
        Me.CanUncancelPurchaseOrdersLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CanUncancelPurchaseOrdersLabel.AutoSize = True
        Me.CanUncancelPurchaseOrdersLabel.Location = New System.Drawing.Point(394, 528)
        Me.CanUncancelPurchaseOrdersLabel.Name = "CanUncancelPurchaseOrdersLabel"
        Me.CanUncancelPurchaseOrdersLabel.Size = New System.Drawing.Size(152, 13)
        Me.CanUncancelPurchaseOrdersLabel.TabIndex = 139
        Me.CanUncancelPurchaseOrdersLabel.Text = "Can un-cancel purchase orders"
        '
        'InfoPictureBox
        '
        Me.InfoPictureBox.BackgroundImage = CType(Resources2.GetImage07(), System.Drawing.Image)
        Me.InfoPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.InfoPictureBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.InfoPictureBox.Location = New System.Drawing.Point(525, 469)
        Me.InfoPictureBox.Name = "InfoPictureBox"
        Me.InfoPictureBox.Size = New System.Drawing.Size(20, 20)
        Me.InfoPictureBox.TabIndex = 141
        Me.InfoPictureBox.TabStop = False
        Me.ToolTipHelper.SetToolTip(Me.InfoPictureBox, "PLACEHOLDER!")
        '
        'EditBudgetsLabel
        '
        Me.EditBudgetsLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.EditBudgetsLabel.AutoSize = True
        Me.EditBudgetsLabel.Location = New System.Drawing.Point(18, 528)
        Me.EditBudgetsLabel.Name = "EditBudgetsLabel"
        Me.EditBudgetsLabel.Size = New System.Drawing.Size(87, 13)
        Me.EditBudgetsLabel.TabIndex = 142
        Me.EditBudgetsLabel.Text = "Can edit budgets"
        '
        'CanEditBudgetsCheckBox
        '
        Me.CanEditBudgetsCheckBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CanEditBudgetsCheckBox.AutoSize = True
        Me.CanEditBudgetsCheckBox.Location = New System.Drawing.Point(351, 527)
        Me.CanEditBudgetsCheckBox.Name = "CanEditBudgetsCheckBox"
        Me.CanEditBudgetsCheckBox.Size = New System.Drawing.Size(15, 14)
        Me.CanEditBudgetsCheckBox.TabIndex = 143
        Me.CanEditBudgetsCheckBox.UseVisualStyleBackColor = True
        '
        'TeamsListBox
        '
        Me.TeamsListBox.FormattingEnabled = True
        Me.TeamsListBox.Location = New System.Drawing.Point(156, 272)
        Me.TeamsListBox.Name = "TeamsListBox"
        Me.TeamsListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.TeamsListBox.Size = New System.Drawing.Size(210, 69)
        Me.TeamsListBox.Sorted = True
        Me.TeamsListBox.TabIndex = 145
        Me.TeamsListBox.Visible = False
        '
        'RestrictTeamsCheckBox
        '
        Me.RestrictTeamsCheckBox.AutoSize = True
        Me.RestrictTeamsCheckBox.Location = New System.Drawing.Point(40, 272)
        Me.RestrictTeamsCheckBox.Name = "RestrictTeamsCheckBox"
        Me.RestrictTeamsCheckBox.Size = New System.Drawing.Size(93, 17)
        Me.RestrictTeamsCheckBox.TabIndex = 144
        Me.RestrictTeamsCheckBox.Text = "Restrict Teams"
        Me.RestrictTeamsCheckBox.UseVisualStyleBackColor = True
        Me.RestrictTeamsCheckBox.Visible = False
        '
        'CanSeeSensitiveNominalsCheckBox
        '
        Me.CanSeeSensitiveNominalsCheckBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CanSeeSensitiveNominalsCheckBox.AutoSize = True
        Me.CanSeeSensitiveNominalsCheckBox.Location = New System.Drawing.Point(351, 546)
        Me.CanSeeSensitiveNominalsCheckBox.Name = "CanSeeSensitiveNominalsCheckBox"
        Me.CanSeeSensitiveNominalsCheckBox.Size = New System.Drawing.Size(15, 14)
        Me.CanSeeSensitiveNominalsCheckBox.TabIndex = 147
        Me.CanSeeSensitiveNominalsCheckBox.UseVisualStyleBackColor = True
        '
        'CanSeeSensitiveNominalsLabel
        '
        Me.CanSeeSensitiveNominalsLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CanSeeSensitiveNominalsLabel.AutoSize = True
        Me.CanSeeSensitiveNominalsLabel.Location = New System.Drawing.Point(18, 547)
        Me.CanSeeSensitiveNominalsLabel.Name = "CanSeeSensitiveNominalsLabel"
        Me.CanSeeSensitiveNominalsLabel.Size = New System.Drawing.Size(134, 13)
        Me.CanSeeSensitiveNominalsLabel.TabIndex = 146
        Me.CanSeeSensitiveNominalsLabel.Text = "Can see sensitive nominals"
        '
        'CanUpdatePriceCheckBox
        '
        Me.CanUpdatePriceCheckBox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CanUpdatePriceCheckBox.AutoSize = True
        Me.CanUpdatePriceCheckBox.Location = New System.Drawing.Point(727, 546)
        Me.CanUpdatePriceCheckBox.Name = "CanUpdatePriceCheckBox"
        Me.CanUpdatePriceCheckBox.Size = New System.Drawing.Size(15, 14)
        Me.CanUpdatePriceCheckBox.TabIndex = 149
        Me.CanUpdatePriceCheckBox.UseVisualStyleBackColor = True
        '
        'CanUpdatePriceLabel
        '
        Me.CanUpdatePriceLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CanUpdatePriceLabel.AutoSize = True
        Me.CanUpdatePriceLabel.Location = New System.Drawing.Point(394, 547)
        Me.CanUpdatePriceLabel.Name = "CanUpdatePriceLabel"
        Me.CanUpdatePriceLabel.Size = New System.Drawing.Size(165, 13)
        Me.CanUpdatePriceLabel.TabIndex = 148
        Me.CanUpdatePriceLabel.Text = "Can update price, deliver"
        '
        'FrmEditUserRights
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        MyBase.CancelButton = Me.CancelButton
        Me.ClientSize = New System.Drawing.Size(754, 630)
        Me.Controls.Add(Me.CanUpdatePriceCheckBox)
        Me.Controls.Add(Me.CanUpdatePriceLabel)
        Me.Controls.Add(Me.CanSeeSensitiveNominalsCheckBox)
        Me.Controls.Add(Me.CanSeeSensitiveNominalsLabel)
        Me.Controls.Add(Me.TeamsListBox)
        Me.Controls.Add(Me.RestrictTeamsCheckBox)
        Me.Controls.Add(Me.CanEditBudgetsCheckBox)
        Me.Controls.Add(Me.EditBudgetsLabel)
        Me.Controls.Add(Me.InfoPictureBox)
        Me.Controls.Add(Me.CanUncancelPurchaseOrdersCheckBox)
        Me.Controls.Add(Me.CanUncancelPurchaseOrdersLabel)
        Me.Controls.Add(Me.CanCancelPurchaseOrdersCheckBox)
        Me.Controls.Add(Me.CanCancelPurchaseOrdersLabel)
        Me.Controls.Add(Me.CanEditPurchaseOrdersCheckBox)
        Me.Controls.Add(Me.CanEditPurchaseOrdersLabel)
        Me.Controls.Add(Me.EditDeliveryAddressCheckBox)
        Me.Controls.Add(Me.EditDeliveryAddressLabel)
        Me.Controls.Add(Me.EditSupplierAddressCheckBox)
        Me.Controls.Add(Me.EditSupplierAddressLabel)
        Me.Controls.Add(Me.DeliveriesAccessComboBox)
        Me.Controls.Add(Me.DeliveriesAccessLabel)
        Me.Controls.Add(Me.PoAccessComboBox)
        Me.Controls.Add(Me.PoAccessLabel)
        Me.Controls.Add(Me.GrniAccessComboBox)
        Me.Controls.Add(Me.GrniAccessLabel)
        Me.Controls.Add(Me.CanProcessInvoicesCheckBox)
        Me.Controls.Add(Me.AccessLevelLabel)
        Me.Controls.Add(Me.NewUserNameLabel)
        Me.Controls.Add(Me.NewUserNameTextBox)
        Me.Controls.Add(Me.GroupPolicyComboBox)
        Me.Controls.Add(Me.GroupPolicyLabel)
        Me.Controls.Add(Me.CanRaiseInOtherGroupCheckBox)
        Me.Controls.Add(Me.CanRaiseInOtherGroupLabel)
        Me.Controls.Add(Me.UserInfoPanel)
        Me.Controls.Add(Me.HeaderPanel)
        Me.Controls.Add(Me.FooterPanel)
        Me.Controls.Add(Me.AuthorisationGroupComboBox)
        Me.Controls.Add(Me.AuthorisationGroupLabel)
        Me.Controls.Add(Me.RestrictionsHeaderLabel)
        Me.Controls.Add(Me.MaxOrderValueTextBox)
        Me.Controls.Add(Me.CostCodesGroupBox)
        Me.Controls.Add(Me.ProjectsGroupBox)
        Me.Controls.Add(Me.FundsGroupBox)
        Me.Controls.Add(Me.ProductsGroupBox)
        Me.Controls.Add(Me.DepartmentsGroupBox)
        Me.Controls.Add(Me.SuppliersGroupBox)
        Me.Controls.Add(Me.NominalsGroupBox)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(770, 636)
        Me.Name = "FrmEditUserRights"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit User Rights"
        Me.NominalsGroupBox.ResumeLayout(False)
        Me.NominalsGroupBox.PerformLayout()
        Me.SuppliersGroupBox.ResumeLayout(False)
        Me.SuppliersGroupBox.PerformLayout()
        Me.DepartmentsGroupBox.ResumeLayout(False)
        Me.DepartmentsGroupBox.PerformLayout()
        Me.ProductsGroupBox.ResumeLayout(False)
        Me.ProductsGroupBox.PerformLayout()
        Me.FundsGroupBox.ResumeLayout(False)
        Me.FundsGroupBox.PerformLayout()
        Me.ProjectsGroupBox.ResumeLayout(False)
        Me.ProjectsGroupBox.PerformLayout()
        Me.CostCodesGroupBox.ResumeLayout(False)
        Me.CostCodesGroupBox.PerformLayout()
        Me.FooterPanel.ResumeLayout(False)
        Me.UserInfoPanel.ResumeLayout(False)
        Me.UserInfoPanel.PerformLayout()
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderPanel.PerformLayout()
        CType(Me.InfoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents NominalsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents NominalsHintLabel As System.Windows.Forms.Label
    Friend WithEvents NominalsRestrictedRadio As System.Windows.Forms.RadioButton
    Friend WithEvents NominalsOpenRadio As System.Windows.Forms.RadioButton
    Friend WithEvents SuppliersGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SuppliersHintLabel As System.Windows.Forms.Label
    Friend WithEvents SuppliersRestrictedRadio As System.Windows.Forms.RadioButton
    Friend WithEvents SuppliersOpenRadio As System.Windows.Forms.RadioButton
    Friend WithEvents DepartmentsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents DepartmentsHintLabel As System.Windows.Forms.Label
    Friend WithEvents DepartmentsRestrictedRadio As System.Windows.Forms.RadioButton
    Friend WithEvents DepartmentsOpenRadio As System.Windows.Forms.RadioButton
    Friend WithEvents ProductsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ProductsHintLabel As System.Windows.Forms.Label
    Friend WithEvents ProductsRestrictedRadio As System.Windows.Forms.RadioButton
    Friend WithEvents ProductsOpenRadio As System.Windows.Forms.RadioButton
    Friend WithEvents FundsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents FundsHintLabel As System.Windows.Forms.Label
    Friend WithEvents FundsRestrictedRadio As System.Windows.Forms.RadioButton
    Friend WithEvents FundsOpenRadio As System.Windows.Forms.RadioButton
    Friend WithEvents ProjectsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ProjectsHintLabel As System.Windows.Forms.Label
    Friend WithEvents ProjectsRestrictedRadio As System.Windows.Forms.RadioButton
    Friend WithEvents ProjectsOpenRadio As System.Windows.Forms.RadioButton
    Friend WithEvents CostCodesGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents CostCodesHintLabel As System.Windows.Forms.Label
    Friend WithEvents CostCodesRestrictedRadio As System.Windows.Forms.RadioButton
    Friend WithEvents CostCodesOpenRadio As System.Windows.Forms.RadioButton
    Friend WithEvents RestrictionsHeaderLabel As System.Windows.Forms.Label
    Friend WithEvents MaxOrderValueTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AuthorisationGroupComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents AuthorisationGroupLabel As System.Windows.Forms.Label
    Friend WithEvents FooterPanel As System.Windows.Forms.Panel
    Friend WithEvents HeaderPanel As AdvantageControls.AdvantageHeaderPanel
    Friend WithEvents HeaderTitleLabel As System.Windows.Forms.Label
    Friend WithEvents UserInfoPanel As System.Windows.Forms.Panel
    Friend WithEvents HelpButton As System.Windows.Forms.Button
    Friend WithEvents UserNameLabel As System.Windows.Forms.Label
    Friend WithEvents SelectNominalsButton As System.Windows.Forms.Button
    Friend WithEvents SelectSuppliersButton As System.Windows.Forms.Button
    Friend WithEvents SelectDepartmentsButton As System.Windows.Forms.Button
    Friend WithEvents SelectProductsButton As System.Windows.Forms.Button
    Friend WithEvents SelectFundsButton As System.Windows.Forms.Button
    Friend WithEvents SelectProjectsButton As System.Windows.Forms.Button
    Friend WithEvents SelectCostCodesButton As System.Windows.Forms.Button
    Friend WithEvents CanRaiseInOtherGroupLabel As System.Windows.Forms.Label
    Friend WithEvents CanRaiseInOtherGroupCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents GroupPolicyComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents GroupPolicyLabel As System.Windows.Forms.Label
    Friend WithEvents NewUserNameLabel As System.Windows.Forms.Label
    Friend WithEvents NewUserNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CanProcessInvoicesCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AccessLevelLabel As System.Windows.Forms.Label
    Friend WithEvents GrniAccessComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents GrniAccessLabel As System.Windows.Forms.Label
    Friend WithEvents PoAccessComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents PoAccessLabel As System.Windows.Forms.Label
    Friend WithEvents DeliveriesAccessComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DeliveriesAccessLabel As System.Windows.Forms.Label
    Friend WithEvents EditSupplierAddressCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents EditSupplierAddressLabel As System.Windows.Forms.Label
    Friend WithEvents EditDeliveryAddressCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents EditDeliveryAddressLabel As System.Windows.Forms.Label
    Friend WithEvents CanEditPurchaseOrdersCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CanEditPurchaseOrdersLabel As System.Windows.Forms.Label
    Friend WithEvents CanCancelPurchaseOrdersCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CanCancelPurchaseOrdersLabel As System.Windows.Forms.Label
    Friend WithEvents CanUncancelPurchaseOrdersCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CanUncancelPurchaseOrdersLabel As System.Windows.Forms.Label
    Friend WithEvents InfoPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTipHelper As System.Windows.Forms.ToolTip
    Friend WithEvents EditBudgetsLabel As System.Windows.Forms.Label
    Friend WithEvents CanEditBudgetsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ToggleAccessButton As System.Windows.Forms.Button
    Friend WithEvents TeamsListBox As System.Windows.Forms.ListBox
    Friend WithEvents RestrictTeamsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CanSeeSensitiveNominalsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CanSeeSensitiveNominalsLabel As System.Windows.Forms.Label
    Friend WithEvents CanUpdatePriceCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CanUpdatePriceLabel As System.Windows.Forms.Label
End Class
