<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.MainTabs = New System.Windows.Forms.TabControl()
        Me.ProductsTab = New System.Windows.Forms.TabPage()
        Me.LogButton = New System.Windows.Forms.Button()
        Me.AccountingSettingsButton = New System.Windows.Forms.Button()
        Me.LicenceToggleButton = New System.Windows.Forms.Button()
        Me.ResetButton = New System.Windows.Forms.Button()
        Me.HelpLinkButton = New System.Windows.Forms.Button()
        Me.OpenButton = New System.Windows.Forms.Button()
        Me.MessageLabel = New System.Windows.Forms.Label()
        Me.ProductHeadingLabel = New System.Windows.Forms.Label()
        Me.DetailsPanel = New System.Windows.Forms.Panel()
        Me.ProductsLicenceTab = New System.Windows.Forms.TabPage()
        Me.AboutButton = New System.Windows.Forms.Button()
        Me.FirstHelpButton = New System.Windows.Forms.Button()
        Me.HelpButton = New System.Windows.Forms.Button()
        Me.DescriptionLabel = New System.Windows.Forms.Label()
        Me.HeadingLabel = New System.Windows.Forms.Label()
        Me.ResultsPanel = New System.Windows.Forms.Panel()
        Me.AccountsTab = New System.Windows.Forms.TabPage()
        Me.RegisterButton = New System.Windows.Forms.Button()
        Me.AccountsSetupButton = New System.Windows.Forms.Button()
        Me.HelpLabel = New System.Windows.Forms.Label()
        Me.ConnectButton = New System.Windows.Forms.Button()
        Me.ProductFlowPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.OptionsTab = New System.Windows.Forms.TabPage()
        Me.SystemGroup = New System.Windows.Forms.GroupBox()
        Me.ShowSettingsButton = New System.Windows.Forms.Button()
        Me.WebsiteLink = New System.Windows.Forms.LinkLabel()
        Me.SupportLink = New System.Windows.Forms.LinkLabel()
        Me.VersionLabel = New System.Windows.Forms.Label()
        Me.ProductNameLabel = New System.Windows.Forms.Label()
        Me.ConnectionGroup = New System.Windows.Forms.GroupBox()
        Me.ConnectionStatusLabel = New System.Windows.Forms.Label()
        Me.PasswordTextBox = New System.Windows.Forms.TextBox()
        Me.UserNameTextBox = New System.Windows.Forms.TextBox()
        Me.UserLabel = New System.Windows.Forms.Label()
        Me.ServerLabel = New System.Windows.Forms.Label()
        Me.InfoLabel = New System.Windows.Forms.Label()
        Me.SettingsButton = New System.Windows.Forms.Button()
        Me.LicenceGroup = New System.Windows.Forms.GroupBox()
        Me.DataLabel = New System.Windows.Forms.Label()
        Me.ConnectionTestButton = New System.Windows.Forms.Button()
        Me.ServerValueLabel = New System.Windows.Forms.Label()
        Me.CountLabel = New System.Windows.Forms.Label()
        Me.KeyLabel = New System.Windows.Forms.Label()
        Me.NameLabel = New System.Windows.Forms.Label()
        Me.HeaderLabel = New System.Windows.Forms.Label()
        Me.ProductLabel = New System.Windows.Forms.Label()
        Me.ValueLabel = New System.Windows.Forms.Label()
        Me.LogsTab = New System.Windows.Forms.TabPage()
        Me.NavigationPanel = New System.Windows.Forms.Panel()
        Me.ContentPanel = New System.Windows.Forms.Panel()
        Me.StatusBar = New System.Windows.Forms.StatusStrip()
        Me.ProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.StatusText = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MainToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SecondaryToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SettingsToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.HintToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ButtonToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ServerToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainTabs.SuspendLayout()
        Me.ProductsTab.SuspendLayout()
        Me.ProductsLicenceTab.SuspendLayout()
        Me.AccountsTab.SuspendLayout()
        Me.OptionsTab.SuspendLayout()
        Me.SystemGroup.SuspendLayout()
        Me.ConnectionGroup.SuspendLayout()
        Me.LicenceGroup.SuspendLayout()
        Me.LogsTab.SuspendLayout()
        Me.StatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainTabs
        '
        Me.MainTabs.Controls.Add(Me.ProductsTab)
        Me.MainTabs.Controls.Add(Me.ProductsLicenceTab)
        Me.MainTabs.Controls.Add(Me.AccountsTab)
        Me.MainTabs.Controls.Add(Me.OptionsTab)
        Me.MainTabs.Controls.Add(Me.LogsTab)
        Me.MainTabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTabs.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainTabs.ItemSize = New System.Drawing.Size(100, 40)
        Me.MainTabs.Location = New System.Drawing.Point(0, 0)
        Me.MainTabs.Name = "MainTabs"
        Me.MainTabs.Padding = New System.Drawing.Point(20, 3)
        Me.MainTabs.SelectedIndex = 0
        Me.MainTabs.Size = New System.Drawing.Size(780, 541)
        Me.MainTabs.TabIndex = 1
        '
        'ProductsTab
        '
        Me.ProductsTab.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ProductsTab.Controls.Add(Me.LogButton)
        Me.ProductsTab.Controls.Add(Me.AccountingSettingsButton)
        Me.ProductsTab.Controls.Add(Me.LicenceToggleButton)
        Me.ProductsTab.Controls.Add(Me.ResetButton)
        Me.ProductsTab.Controls.Add(Me.HelpLinkButton)
        Me.ProductsTab.Controls.Add(Me.OpenButton)
        Me.ProductsTab.Controls.Add(Me.MessageLabel)
        Me.ProductsTab.Controls.Add(Me.ProductHeadingLabel)
        Me.ProductsTab.Controls.Add(Me.DetailsPanel)
        Me.ProductsTab.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProductsTab.Location = New System.Drawing.Point(4, 44)
        Me.ProductsTab.Name = "ProductsTab"
        Me.ProductsTab.Padding = New System.Windows.Forms.Padding(3)
        Me.ProductsTab.Size = New System.Drawing.Size(772, 493)
        Me.ProductsTab.TabIndex = 0
        Me.ProductsTab.Text = "Product"
        '
        'LogButton
        '
        Me.LogButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LogButton.BackColor = System.Drawing.Color.White
        Me.LogButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LogButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LogButton.Location = New System.Drawing.Point(23, 324)
        Me.LogButton.Name = "LogButton"
        Me.LogButton.Size = New System.Drawing.Size(107, 24)
        Me.LogButton.TabIndex = 17
        Me.LogButton.Text = "Request New Licence"
        Me.LogButton.UseVisualStyleBackColor = False
        Me.LogButton.Visible = False
        '
        'AccountingSettingsButton
        '
        Me.AccountingSettingsButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AccountingSettingsButton.BackColor = System.Drawing.Color.Transparent
        Me.AccountingSettingsButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AccountingSettingsButton.FlatAppearance.BorderSize = 0
        Me.AccountingSettingsButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.AccountingSettingsButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.AccountingSettingsButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AccountingSettingsButton.Image = Resources2.GetImage25()
        Me.AccountingSettingsButton.Location = New System.Drawing.Point(54, 395)
        Me.AccountingSettingsButton.Name = "AccountingSettingsButton"
        Me.AccountingSettingsButton.Size = New System.Drawing.Size(46, 47)
        Me.AccountingSettingsButton.TabIndex = 16
        Me.ServerToolTip.SetToolTip(Me.AccountingSettingsButton, "Click to display the users guide.")
        Me.AccountingSettingsButton.UseVisualStyleBackColor = False
        Me.AccountingSettingsButton.Visible = False
        '
        'LicenceToggleButton
        '
        Me.LicenceToggleButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LicenceToggleButton.BackColor = System.Drawing.Color.White
        Me.LicenceToggleButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LicenceToggleButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LicenceToggleButton.Location = New System.Drawing.Point(263, 354)
        Me.LicenceToggleButton.Name = "LicenceToggleButton"
        Me.LicenceToggleButton.Size = New System.Drawing.Size(107, 24)
        Me.LicenceToggleButton.TabIndex = 15
        Me.LicenceToggleButton.Text = "Request New Licence"
        Me.LicenceToggleButton.UseVisualStyleBackColor = False
        Me.LicenceToggleButton.Visible = False
        '
        'ResetButton
        '
        Me.ResetButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ResetButton.BackColor = System.Drawing.Color.White
        Me.ResetButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ResetButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ResetButton.Location = New System.Drawing.Point(263, 324)
        Me.ResetButton.Name = "ResetButton"
        Me.ResetButton.Size = New System.Drawing.Size(107, 24)
        Me.ResetButton.TabIndex = 14
        Me.ResetButton.Text = "Run New Profile Wizard"
        Me.ResetButton.UseVisualStyleBackColor = False
        Me.ResetButton.Visible = False
        '
        'HelpLinkButton
        '
        Me.HelpLinkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.HelpLinkButton.BackColor = System.Drawing.Color.Transparent
        Me.HelpLinkButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HelpLinkButton.FlatAppearance.BorderSize = 0
        Me.HelpLinkButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.HelpLinkButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.HelpLinkButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HelpLinkButton.Image = Resources2.GetImage06()
        Me.HelpLinkButton.Location = New System.Drawing.Point(23, 406)
        Me.HelpLinkButton.Name = "HelpLinkButton"
        Me.HelpLinkButton.Size = New System.Drawing.Size(25, 25)
        Me.HelpLinkButton.TabIndex = 13
        Me.MainToolTip.SetToolTip(Me.HelpLinkButton, "Click to display settings page")
        Me.HelpLinkButton.UseVisualStyleBackColor = False
        Me.HelpLinkButton.Visible = False
        '
        'OpenButton
        '
        Me.OpenButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OpenButton.BackColor = System.Drawing.Color.Transparent
        Me.OpenButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OpenButton.FlatAppearance.BorderSize = 0
        Me.OpenButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.OpenButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.OpenButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OpenButton.Image = Resources2.GetImage14()
        Me.OpenButton.Location = New System.Drawing.Point(324, 395)
        Me.OpenButton.Name = "OpenButton"
        Me.OpenButton.Size = New System.Drawing.Size(46, 47)
        Me.OpenButton.TabIndex = 11
        Me.ButtonToolTip.SetToolTip(Me.OpenButton, "Run the accounting program.")
        Me.OpenButton.UseVisualStyleBackColor = False
        Me.OpenButton.Visible = False
        '
        'MessageLabel
        '
        Me.MessageLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MessageLabel.ForeColor = System.Drawing.Color.Black
        Me.MessageLabel.Location = New System.Drawing.Point(20, 104)
        Me.MessageLabel.Name = "MessageLabel"
        Me.MessageLabel.Size = New System.Drawing.Size(350, 199)
        Me.MessageLabel.TabIndex = 7
        Me.MessageLabel.Text = resources.GetString("MessageLabel.Text")
        '
        'ProductHeadingLabel
        '
        Me.ProductHeadingLabel.AutoSize = True
        Me.ProductHeadingLabel.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProductHeadingLabel.ForeColor = System.Drawing.Color.Black
        Me.ProductHeadingLabel.Location = New System.Drawing.Point(20, 19)
        Me.ProductHeadingLabel.MaximumSize = New System.Drawing.Size(340, 0)
        Me.ProductHeadingLabel.Name = "ProductHeadingLabel"
        Me.ProductHeadingLabel.Padding = New System.Windows.Forms.Padding(0, 0, 40, 0)
        Me.ProductHeadingLabel.Size = New System.Drawing.Size(183, 18)
        Me.ProductHeadingLabel.TabIndex = 1
        Me.ProductHeadingLabel.Text = "Select product to run:"
        '
        'DetailsPanel
        '
        Me.DetailsPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DetailsPanel.AutoScroll = True
        Me.DetailsPanel.BackColor = System.Drawing.Color.White
        Me.DetailsPanel.Location = New System.Drawing.Point(387, 0)
        Me.DetailsPanel.Name = "DetailsPanel"
        Me.DetailsPanel.Size = New System.Drawing.Size(385, 475)
        Me.DetailsPanel.TabIndex = 0
        '
        'ProductsLicenceTab
        '
        Me.ProductsLicenceTab.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ProductsLicenceTab.Controls.Add(Me.AboutButton)
        Me.ProductsLicenceTab.Controls.Add(Me.FirstHelpButton)
        Me.ProductsLicenceTab.Controls.Add(Me.HelpButton)
        Me.ProductsLicenceTab.Controls.Add(Me.DescriptionLabel)
        Me.ProductsLicenceTab.Controls.Add(Me.HeadingLabel)
        Me.ProductsLicenceTab.Controls.Add(Me.ResultsPanel)
        Me.ProductsLicenceTab.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProductsLicenceTab.Location = New System.Drawing.Point(4, 44)
        Me.ProductsLicenceTab.Margin = New System.Windows.Forms.Padding(0)
        Me.ProductsLicenceTab.Name = "ProductsLicenceTab"
        Me.ProductsLicenceTab.Size = New System.Drawing.Size(772, 493)
        Me.ProductsLicenceTab.TabIndex = 1
        Me.ProductsLicenceTab.Text = "tpVerticalSettings"
        '
        'AboutButton
        '
        Me.AboutButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AboutButton.BackColor = System.Drawing.Color.Transparent
        Me.AboutButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AboutButton.FlatAppearance.BorderSize = 0
        Me.AboutButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.AboutButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.AboutButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AboutButton.Image = Resources2.GetImage25()
        Me.AboutButton.Location = New System.Drawing.Point(54, 395)
        Me.AboutButton.Name = "AboutButton"
        Me.AboutButton.Size = New System.Drawing.Size(46, 47)
        Me.AboutButton.TabIndex = 17
        Me.ServerToolTip.SetToolTip(Me.AboutButton, "Click to display the users guide.")
        Me.AboutButton.UseVisualStyleBackColor = False
        Me.AboutButton.Visible = False
        '
        'FirstHelpButton
        '
        Me.FirstHelpButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FirstHelpButton.BackColor = System.Drawing.Color.Transparent
        Me.FirstHelpButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.FirstHelpButton.FlatAppearance.BorderSize = 0
        Me.FirstHelpButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.FirstHelpButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.FirstHelpButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.FirstHelpButton.Image = Resources2.GetImage06()
        Me.FirstHelpButton.Location = New System.Drawing.Point(23, 406)
        Me.FirstHelpButton.Name = "FirstHelpButton"
        Me.FirstHelpButton.Size = New System.Drawing.Size(25, 25)
        Me.FirstHelpButton.TabIndex = 14
        Me.SecondaryToolTip.SetToolTip(Me.FirstHelpButton, "Click to display settings page")
        Me.FirstHelpButton.UseVisualStyleBackColor = False
        Me.FirstHelpButton.Visible = False
        '
        'HelpButton
        '
        Me.HelpButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpButton.BackColor = System.Drawing.Color.Transparent
        Me.HelpButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HelpButton.FlatAppearance.BorderSize = 0
        Me.HelpButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.HelpButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.HelpButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HelpButton.Image = Resources2.GetImage14()
        Me.HelpButton.Location = New System.Drawing.Point(324, 395)
        Me.HelpButton.Name = "HelpButton"
        Me.HelpButton.Size = New System.Drawing.Size(46, 47)
        Me.HelpButton.TabIndex = 10
        Me.ButtonToolTip.SetToolTip(Me.HelpButton, "Run the accounting program.")
        Me.HelpButton.UseVisualStyleBackColor = False
        Me.HelpButton.Visible = False
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescriptionLabel.ForeColor = System.Drawing.Color.Black
        Me.DescriptionLabel.Location = New System.Drawing.Point(20, 104)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(339, 198)
        Me.DescriptionLabel.TabIndex = 6
        Me.DescriptionLabel.Text = resources.GetString("DescriptionLabel.Text")
        '
        'HeadingLabel
        '
        Me.HeadingLabel.AutoSize = True
        Me.HeadingLabel.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeadingLabel.ForeColor = System.Drawing.Color.Black
        Me.HeadingLabel.Location = New System.Drawing.Point(20, 19)
        Me.HeadingLabel.MaximumSize = New System.Drawing.Size(320, 0)
        Me.HeadingLabel.Name = "HeadingLabel"
        Me.HeadingLabel.Size = New System.Drawing.Size(143, 18)
        Me.HeadingLabel.TabIndex = 5
        Me.HeadingLabel.Text = "Select product to run:"
        '
        'ResultsPanel
        '
        Me.ResultsPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ResultsPanel.AutoScroll = True
        Me.ResultsPanel.BackColor = System.Drawing.Color.White
        Me.ResultsPanel.Location = New System.Drawing.Point(387, 0)
        Me.ResultsPanel.Name = "ResultsPanel"
        Me.ResultsPanel.Size = New System.Drawing.Size(385, 475)
        Me.ResultsPanel.TabIndex = 4
        '
        'AccountsTab
        '
        Me.AccountsTab.BackColor = System.Drawing.Color.LightGray
        Me.AccountsTab.Controls.Add(Me.RegisterButton)
        Me.AccountsTab.Controls.Add(Me.AccountsSetupButton)
        Me.AccountsTab.Controls.Add(Me.HelpLabel)
        Me.AccountsTab.Controls.Add(Me.ConnectButton)
        Me.AccountsTab.Controls.Add(Me.ProductFlowPanel)
        Me.AccountsTab.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AccountsTab.Location = New System.Drawing.Point(4, 44)
        Me.AccountsTab.Name = "AccountsTab"
        Me.AccountsTab.Size = New System.Drawing.Size(772, 493)
        Me.AccountsTab.TabIndex = 2
        Me.AccountsTab.Text = StringTable.Lookup(-1251611639)
        '
        'RegisterButton
        '
        Me.RegisterButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RegisterButton.Location = New System.Drawing.Point(131, 333)
        Me.RegisterButton.Name = "RegisterButton"
        Me.RegisterButton.Size = New System.Drawing.Size(106, 34)
        Me.RegisterButton.TabIndex = 4
        Me.RegisterButton.Text = StringTable.Lookup(-1251645735)
        Me.HintToolTip.SetToolTip(Me.RegisterButton, StringTable.Lookup(-1251645771))
        Me.RegisterButton.UseVisualStyleBackColor = True
        '
        'AccountsSetupButton
        '
        Me.AccountsSetupButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AccountsSetupButton.Location = New System.Drawing.Point(19, 333)
        Me.AccountsSetupButton.Name = "AccountsSetupButton"
        Me.AccountsSetupButton.Size = New System.Drawing.Size(106, 34)
        Me.AccountsSetupButton.TabIndex = 3
        Me.AccountsSetupButton.Text = StringTable.Lookup(-1251645953)
        Me.SettingsToolTip.SetToolTip(Me.AccountsSetupButton, StringTable.Lookup(-1251645973))
        Me.AccountsSetupButton.UseVisualStyleBackColor = True
        '
        'HelpLabel
        '
        Me.HelpLabel.AutoSize = True
        Me.HelpLabel.Location = New System.Drawing.Point(328, 343)
        Me.HelpLabel.Name = "HelpLabel"
        Me.HelpLabel.Size = New System.Drawing.Size(100, 15)
        Me.HelpLabel.TabIndex = 2
        Me.HelpLabel.Text = "HelpLabel"
        '
        'ConnectButton
        '
        Me.ConnectButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ConnectButton.Location = New System.Drawing.Point(488, 333)
        Me.ConnectButton.Name = "ConnectButton"
        Me.ConnectButton.Size = New System.Drawing.Size(212, 34)
        Me.ConnectButton.TabIndex = 1
        Me.ConnectButton.Text = StringTable.Lookup(-1251627702)
        Me.ConnectButton.UseVisualStyleBackColor = True
        '
        'ProductFlowPanel
        '
        Me.ProductFlowPanel.AutoScroll = True
        Me.ProductFlowPanel.BackColor = System.Drawing.Color.White
        Me.ProductFlowPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.ProductFlowPanel.Location = New System.Drawing.Point(0, 0)
        Me.ProductFlowPanel.Name = "ProductFlowPanel"
        Me.ProductFlowPanel.Size = New System.Drawing.Size(712, 318)
        Me.ProductFlowPanel.TabIndex = 0
        Me.ProductFlowPanel.WrapContents = False
        '
        'OptionsTab
        '
        Me.OptionsTab.Controls.Add(Me.SystemGroup)
        Me.OptionsTab.Controls.Add(Me.ConnectionGroup)
        Me.OptionsTab.Controls.Add(Me.LicenceGroup)
        Me.OptionsTab.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptionsTab.Location = New System.Drawing.Point(4, 44)
        Me.OptionsTab.Name = "OptionsTab"
        Me.OptionsTab.Size = New System.Drawing.Size(772, 493)
        Me.OptionsTab.TabIndex = 3
        Me.OptionsTab.Text = "Help"
        Me.OptionsTab.UseVisualStyleBackColor = True
        '
        'SystemGroup
        '
        Me.SystemGroup.Controls.Add(Me.ShowSettingsButton)
        Me.SystemGroup.Controls.Add(Me.WebsiteLink)
        Me.SystemGroup.Controls.Add(Me.SupportLink)
        Me.SystemGroup.Controls.Add(Me.VersionLabel)
        Me.SystemGroup.Controls.Add(Me.ProductNameLabel)
        Me.SystemGroup.Location = New System.Drawing.Point(15, 283)
        Me.SystemGroup.Name = "SystemGroup"
        Me.SystemGroup.Size = New System.Drawing.Size(681, 79)
        Me.SystemGroup.TabIndex = 7
        Me.SystemGroup.TabStop = False
        Me.SystemGroup.Text = "Useful Links"
        '
        'ShowSettingsButton
        '
        Me.ShowSettingsButton.BackColor = System.Drawing.Color.Transparent
        Me.ShowSettingsButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ShowSettingsButton.FlatAppearance.BorderSize = 0
        Me.ShowSettingsButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ShowSettingsButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ShowSettingsButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ShowSettingsButton.Image = Resources2.GetImage06()
        Me.ShowSettingsButton.Location = New System.Drawing.Point(15, 30)
        Me.ShowSettingsButton.Name = "ShowSettingsButton"
        Me.ShowSettingsButton.Size = New System.Drawing.Size(25, 25)
        Me.ShowSettingsButton.TabIndex = 14
        Me.MainToolTip.SetToolTip(Me.ShowSettingsButton, "Click to display settings page")
        Me.ShowSettingsButton.UseVisualStyleBackColor = False
        '
        'WebsiteLink
        '
        Me.WebsiteLink.AutoSize = True
        Me.WebsiteLink.Cursor = System.Windows.Forms.Cursors.Hand
        Me.WebsiteLink.Location = New System.Drawing.Point(408, 47)
        Me.WebsiteLink.Name = "WebsiteLink"
        Me.WebsiteLink.Size = New System.Drawing.Size(240, 15)
        Me.WebsiteLink.TabIndex = 6
        Me.WebsiteLink.TabStop = True
        Me.WebsiteLink.Text = "mailto:support@vendor.example"
        '
        'SupportLink
        '
        Me.SupportLink.AutoSize = True
        Me.SupportLink.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SupportLink.Location = New System.Drawing.Point(59, 47)
        Me.SupportLink.Name = "SupportLink"
        Me.SupportLink.Size = New System.Drawing.Size(316, 15)
        Me.SupportLink.TabIndex = 5
        Me.SupportLink.TabStop = True
        Me.SupportLink.Text = "http://docs.vendor.example/_layouts/15/ONENOTE.EXE?"
        '
        'VersionLabel
        '
        Me.VersionLabel.AutoSize = True
        Me.VersionLabel.Location = New System.Drawing.Point(408, 26)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(110, 15)
        Me.VersionLabel.TabIndex = 4
        Me.VersionLabel.Text = "Development Board:"
        '
        'ProductNameLabel
        '
        Me.ProductNameLabel.AutoSize = True
        Me.ProductNameLabel.Location = New System.Drawing.Point(59, 26)
        Me.ProductNameLabel.Name = "ProductNameLabel"
        Me.ProductNameLabel.Size = New System.Drawing.Size(233, 15)
        Me.ProductNameLabel.TabIndex = 3
        Me.ProductNameLabel.Text = "Vendor One Note Database:"
        '
        'ConnectionGroup
        '
        Me.ConnectionGroup.Controls.Add(Me.ConnectionStatusLabel)
        Me.ConnectionGroup.Controls.Add(Me.PasswordTextBox)
        Me.ConnectionGroup.Controls.Add(Me.UserNameTextBox)
        Me.ConnectionGroup.Controls.Add(Me.UserLabel)
        Me.ConnectionGroup.Controls.Add(Me.ServerLabel)
        Me.ConnectionGroup.Controls.Add(Me.InfoLabel)
        Me.ConnectionGroup.Controls.Add(Me.SettingsButton)
        Me.ConnectionGroup.Location = New System.Drawing.Point(15, 156)
        Me.ConnectionGroup.Name = "ConnectionGroup"
        Me.ConnectionGroup.Size = New System.Drawing.Size(681, 121)
        Me.ConnectionGroup.TabIndex = 6
        Me.ConnectionGroup.TabStop = False
        Me.ConnectionGroup.Text = "Program Setup"
        '
        'ConnectionStatusLabel
        '
        Me.ConnectionStatusLabel.AutoSize = True
        Me.ConnectionStatusLabel.Location = New System.Drawing.Point(439, 83)
        Me.ConnectionStatusLabel.Name = "ConnectionStatusLabel"
        Me.ConnectionStatusLabel.Size = New System.Drawing.Size(0, 15)
        Me.ConnectionStatusLabel.TabIndex = 6
        '
        'PasswordTextBox
        '
        Me.PasswordTextBox.Location = New System.Drawing.Point(147, 83)
        Me.PasswordTextBox.Name = "PasswordTextBox"
        Me.PasswordTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordTextBox.Size = New System.Drawing.Size(275, 21)
        Me.PasswordTextBox.TabIndex = 2
        '
        'UserNameTextBox
        '
        Me.UserNameTextBox.Location = New System.Drawing.Point(147, 53)
        Me.UserNameTextBox.Name = "UserNameTextBox"
        Me.UserNameTextBox.Size = New System.Drawing.Size(275, 21)
        Me.UserNameTextBox.TabIndex = 1
        '
        'UserLabel
        '
        Me.UserLabel.AutoSize = True
        Me.UserLabel.Location = New System.Drawing.Point(75, 86)
        Me.UserLabel.Name = "UserLabel"
        Me.UserLabel.Size = New System.Drawing.Size(66, 15)
        Me.UserLabel.TabIndex = 5
        Me.UserLabel.Text = "Password:"
        '
        'ServerLabel
        '
        Me.ServerLabel.AutoSize = True
        Me.ServerLabel.Location = New System.Drawing.Point(50, 56)
        Me.ServerLabel.Name = "ServerLabel"
        Me.ServerLabel.Size = New System.Drawing.Size(91, 15)
        Me.ServerLabel.TabIndex = 4
        Me.ServerLabel.Text = "User Name ID:"
        '
        'InfoLabel
        '
        Me.InfoLabel.AutoSize = True
        Me.InfoLabel.Location = New System.Drawing.Point(23, 26)
        Me.InfoLabel.Name = "InfoLabel"
        Me.InfoLabel.Size = New System.Drawing.Size(590, 15)
        Me.InfoLabel.TabIndex = 3
        Me.InfoLabel.Text = "Setup connection to Sage 300C Extreme of Vendor Automation Software"
        '
        'SettingsButton
        '
        Me.SettingsButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SettingsButton.Location = New System.Drawing.Point(442, 53)
        Me.SettingsButton.Name = "SettingsButton"
        Me.SettingsButton.Size = New System.Drawing.Size(171, 21)
        Me.SettingsButton.TabIndex = 3
        Me.SettingsButton.Text = "Unselect all files to run"
        Me.SettingsButton.UseVisualStyleBackColor = True
        '
        'LicenceGroup
        '
        Me.LicenceGroup.Controls.Add(Me.DataLabel)
        Me.LicenceGroup.Controls.Add(Me.ConnectionTestButton)
        Me.LicenceGroup.Controls.Add(Me.ServerValueLabel)
        Me.LicenceGroup.Controls.Add(Me.CountLabel)
        Me.LicenceGroup.Controls.Add(Me.KeyLabel)
        Me.LicenceGroup.Controls.Add(Me.NameLabel)
        Me.LicenceGroup.Controls.Add(Me.HeaderLabel)
        Me.LicenceGroup.Controls.Add(Me.ProductLabel)
        Me.LicenceGroup.Controls.Add(Me.ValueLabel)
        Me.LicenceGroup.Location = New System.Drawing.Point(15, 17)
        Me.LicenceGroup.Name = "LicenceGroup"
        Me.LicenceGroup.Size = New System.Drawing.Size(681, 133)
        Me.LicenceGroup.TabIndex = 5
        Me.LicenceGroup.TabStop = False
        Me.LicenceGroup.Text = "Smart Inventory Updating"
        '
        'DataLabel
        '
        Me.DataLabel.AutoSize = True
        Me.DataLabel.Location = New System.Drawing.Point(439, 57)
        Me.DataLabel.Name = "DataLabel"
        Me.DataLabel.Size = New System.Drawing.Size(0, 15)
        Me.DataLabel.TabIndex = 10
        '
        'ConnectionTestButton
        '
        Me.ConnectionTestButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ConnectionTestButton.Location = New System.Drawing.Point(442, 20)
        Me.ConnectionTestButton.Name = "ConnectionTestButton"
        Me.ConnectionTestButton.Size = New System.Drawing.Size(171, 21)
        Me.ConnectionTestButton.TabIndex = 7
        Me.ConnectionTestButton.Text = "Request New Licence"
        Me.ConnectionTestButton.UseVisualStyleBackColor = True
        '
        'ServerValueLabel
        '
        Me.ServerValueLabel.AutoSize = True
        Me.ServerValueLabel.Location = New System.Drawing.Point(157, 107)
        Me.ServerValueLabel.Name = "ServerValueLabel"
        Me.ServerValueLabel.Size = New System.Drawing.Size(0, 15)
        Me.ServerValueLabel.TabIndex = 9
        '
        'CountLabel
        '
        Me.CountLabel.AutoSize = True
        Me.CountLabel.Location = New System.Drawing.Point(47, 107)
        Me.CountLabel.Name = "CountLabel"
        Me.CountLabel.Size = New System.Drawing.Size(96, 15)
        Me.CountLabel.TabIndex = 8
        Me.CountLabel.Text = "Company Name:"
        '
        'KeyLabel
        '
        Me.KeyLabel.AutoSize = True
        Me.KeyLabel.Location = New System.Drawing.Point(157, 80)
        Me.KeyLabel.Name = "KeyLabel"
        Me.KeyLabel.Size = New System.Drawing.Size(0, 15)
        Me.KeyLabel.TabIndex = 7
        '
        'NameLabel
        '
        Me.NameLabel.AutoSize = True
        Me.NameLabel.Location = New System.Drawing.Point(157, 57)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(0, 15)
        Me.NameLabel.TabIndex = 6
        '
        'HeaderLabel
        '
        Me.HeaderLabel.AutoSize = True
        Me.HeaderLabel.Location = New System.Drawing.Point(157, 26)
        Me.HeaderLabel.Name = "HeaderLabel"
        Me.HeaderLabel.Size = New System.Drawing.Size(34, 15)
        Me.HeaderLabel.TabIndex = 5
        Me.HeaderLabel.Text = "00000"
        '
        'ProductLabel
        '
        Me.ProductLabel.AutoSize = True
        Me.ProductLabel.Location = New System.Drawing.Point(92, 26)
        Me.ProductLabel.Name = "ProductLabel"
        Me.ProductLabel.Size = New System.Drawing.Size(51, 15)
        Me.ProductLabel.TabIndex = 3
        Me.ProductLabel.Text = "Version:"
        '
        'ValueLabel
        '
        Me.ValueLabel.AutoSize = True
        Me.ValueLabel.Location = New System.Drawing.Point(70, 57)
        Me.ValueLabel.Name = "ValueLabel"
        Me.ValueLabel.Size = New System.Drawing.Size(74, 15)
        Me.ValueLabel.TabIndex = 4
        Me.ValueLabel.Text = "Instance Id:"
        '
        'LogsTab
        '
        Me.LogsTab.Controls.Add(Me.NavigationPanel)
        Me.LogsTab.Controls.Add(Me.ContentPanel)
        Me.LogsTab.Location = New System.Drawing.Point(4, 44)
        Me.LogsTab.Name = "LogsTab"
        Me.LogsTab.Size = New System.Drawing.Size(772, 493)
        Me.LogsTab.TabIndex = 4
        Me.LogsTab.Text = "tpAccounting"
        Me.LogsTab.UseVisualStyleBackColor = True
        '
        'NavigationPanel
        '
        Me.NavigationPanel.AutoScroll = True
        Me.NavigationPanel.BackColor = System.Drawing.Color.White
        Me.NavigationPanel.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NavigationPanel.Location = New System.Drawing.Point(0, 0)
        Me.NavigationPanel.Name = "NavigationPanel"
        Me.NavigationPanel.Size = New System.Drawing.Size(194, 378)
        Me.NavigationPanel.TabIndex = 5
        '
        'ContentPanel
        '
        Me.ContentPanel.AutoScroll = True
        Me.ContentPanel.BackColor = System.Drawing.Color.White
        Me.ContentPanel.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContentPanel.Location = New System.Drawing.Point(200, 3)
        Me.ContentPanel.Name = "ContentPanel"
        Me.ContentPanel.Size = New System.Drawing.Size(514, 375)
        Me.ContentPanel.TabIndex = 1
        '
        'StatusBar
        '
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProgressBar, Me.StatusText})
        Me.StatusBar.Location = New System.Drawing.Point(0, 519)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Size = New System.Drawing.Size(780, 22)
        Me.StatusBar.TabIndex = 2
        Me.StatusBar.Text = "StatusBar"
        '
        'ProgressBar
        '
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(100, 16)
        '
        'StatusText
        '
        Me.StatusText.Name = "StatusText"
        Me.StatusText.Size = New System.Drawing.Size(0, 17)
        '
        'SettingsToolTip
        '
        Me.SettingsToolTip.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.SettingsToolTip.ToolTipTitle = "Select the apropriate directory"
        '
        'HintToolTip
        '
        Me.HintToolTip.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.HintToolTip.ToolTipTitle = "Select the apropriate directory"
        '
        'ButtonToolTip
        '
        Me.ButtonToolTip.ToolTipTitle = StringTable.Lookup(-1251641296)
        '
        'ServerToolTip
        '
        Me.ServerToolTip.ToolTipTitle = StringTable.Lookup(-1251641300)
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(780, 541)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.MainTabs)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(741, 498)
        Me.Name = "FrmMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Productivity Suite"
        Me.MainTabs.ResumeLayout(False)
        Me.ProductsTab.ResumeLayout(False)
        Me.ProductsTab.PerformLayout()
        Me.ProductsLicenceTab.ResumeLayout(False)
        Me.ProductsLicenceTab.PerformLayout()
        Me.AccountsTab.ResumeLayout(False)
        Me.AccountsTab.PerformLayout()
        Me.OptionsTab.ResumeLayout(False)
        Me.SystemGroup.ResumeLayout(False)
        Me.SystemGroup.PerformLayout()
        Me.ConnectionGroup.ResumeLayout(False)
        Me.ConnectionGroup.PerformLayout()
        Me.LicenceGroup.ResumeLayout(False)
        Me.LicenceGroup.PerformLayout()
        Me.LogsTab.ResumeLayout(False)
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MainTabs As TabControl
    Friend WithEvents ProductsTab As TabPage
    Friend WithEvents ProductsLicenceTab As TabPage
    Friend WithEvents AccountsTab As TabPage
    Friend WithEvents OptionsTab As TabPage
    Friend WithEvents SettingsButton As Button
    Friend WithEvents ProductFlowPanel As FlowLayoutPanel
    Friend WithEvents LicenceGroup As GroupBox
    Friend WithEvents HeaderLabel As Label
    Friend WithEvents ProductLabel As Label
    Friend WithEvents ValueLabel As Label
    Friend WithEvents KeyLabel As Label
    Friend WithEvents NameLabel As Label
    Friend WithEvents ServerValueLabel As Label
    Friend WithEvents CountLabel As Label
    Friend WithEvents ConnectionGroup As GroupBox
    Friend WithEvents InfoLabel As Label
    Friend WithEvents UserNameTextBox As TextBox
    Friend WithEvents UserLabel As Label
    Friend WithEvents ServerLabel As Label
    Friend WithEvents PasswordTextBox As TextBox
    Friend WithEvents StatusBar As StatusStrip
    Friend WithEvents ProgressBar As ToolStripProgressBar
    Friend WithEvents StatusText As ToolStripStatusLabel
    Friend WithEvents ConnectionStatusLabel As Label
    Friend WithEvents ConnectButton As Button
    Friend WithEvents HelpLabel As Label
    Friend WithEvents ResultsPanel As Panel
    Friend WithEvents DetailsPanel As Panel
    Friend WithEvents ProductHeadingLabel As Label
    Friend WithEvents HeadingLabel As Label
    Friend WithEvents DescriptionLabel As Label
    Friend WithEvents MessageLabel As Label
    Friend WithEvents HelpButton As Button
    Friend WithEvents OpenButton As Button
    Friend WithEvents LogsTab As TabPage
    Friend WithEvents ContentPanel As Panel
    Friend WithEvents NavigationPanel As Panel
    Friend WithEvents HelpLinkButton As Button
    Friend WithEvents MainToolTip As ToolTip
    Friend WithEvents SecondaryToolTip As ToolTip
    Friend WithEvents FirstHelpButton As Button
    Friend WithEvents ResetButton As Button
    Friend WithEvents DataLabel As Label
    Friend WithEvents ConnectionTestButton As Button
    Friend WithEvents SystemGroup As GroupBox
    Friend WithEvents WebsiteLink As LinkLabel
    Friend WithEvents SupportLink As LinkLabel
    Friend WithEvents VersionLabel As Label
    Friend WithEvents ProductNameLabel As Label
    Friend WithEvents ShowSettingsButton As Button
    Friend WithEvents RegisterButton As Button
    Friend WithEvents HintToolTip As ToolTip
    Friend WithEvents AccountsSetupButton As Button
    Friend WithEvents SettingsToolTip As ToolTip
    Friend WithEvents LicenceToggleButton As Button
    Friend WithEvents AccountingSettingsButton As Button
    Friend WithEvents ServerToolTip As ToolTip
    Friend WithEvents ButtonToolTip As ToolTip
    Friend WithEvents AboutButton As Button
    Friend WithEvents LogButton As Button
End Class
