' The settings dialog's controls that the designer creates but no part declares, the controls its
' load and save code names that the designer does not create, and the constructor it lacks.
Partial Class FrmSystemSettings

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Each field from here down to the tool tips is filled by InitializeComponent. The constructor
    ''' then points the load code's names at the same objects, so both names reach one control.
    ''' </summary>
    Friend WithEvents GetAutoEscalateIfNoApproverCanGiveFinalApproval As System.Windows.Forms.Label
    ''' <summary>
    ''' Aliased as showDueDatesInEmails, which LoadSettings fills with the stored bccAllEmailsTo
    ''' text.
    ''' </summary>
    Friend WithEvents GetBccAllEmailsTo As System.Windows.Forms.TextBox
    Friend WithEvents GetShowDepartmentsInEmails As System.Windows.Forms.CheckBox
    Friend WithEvents GetShowNominalsInEmails As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox272 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox172 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox35 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox36 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox37 As System.Windows.Forms.CheckBox
    Friend WithEvents GetUsePocIdAsSageOrderNumber As System.Windows.Forms.PictureBox
    Friend WithEvents GetPullThroughSupplierAnalysisValuesToNotes As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBox342 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox38 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox39 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox32 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox292 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox222 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox21 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox40 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox41 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox42 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox43 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The only send-to-address checkbox the designer makes. Addresses 1 and 3 come from
    ''' AddNamedControls, and all three are aliased in the constructor.
    ''' </summary>
    Friend WithEvents GetSendSupplierEmailsToAddress2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox44 As System.Windows.Forms.CheckBox
    Friend WithEvents GetAllowNotes1And2ToBeUsable As System.Windows.Forms.PictureBox
    Friend WithEvents GetShowUnitsInEmails As System.Windows.Forms.Label
    ''' <summary>
    ''' Aliased as showProjectsInEmails, which LoadSettings fills with the stored poEmailSubject
    ''' text.
    ''' </summary>
    Friend WithEvents GetShowProjectsInEmails As System.Windows.Forms.TextBox
    Friend WithEvents GetShowCostCodesInEmails As System.Windows.Forms.Label
    ''' <summary>
    ''' Aliased as showSagePoNumberInEmails, which LoadSettings fills with the stored pdfFilename
    ''' text.
    ''' </summary>
    Friend WithEvents GetPdfFilename As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Aliased as groupUnderOneHeader, whose Checked LoadSettings sets from the stored value of
    ''' that name. The two invoice-grouping boxes below follow the same pattern.
    ''' </summary>
    Friend WithEvents GetGroupUnderOneHeader As System.Windows.Forms.CheckBox
    Friend WithEvents GetGroupInvoicesByProduct As System.Windows.Forms.CheckBox
    Friend WithEvents GetGroupInvoicesByNominal As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox45 As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBox23 As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBox202 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox18 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox13 As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckBox46 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox47 As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents CheckBox48 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The Get-prefixed hide checkboxes in this group are aliased in the constructor and loaded
    ''' through the alias names. The unit-price and net-on-lines boxes come from AddNamedControls
    ''' instead.
    ''' </summary>
    Friend WithEvents GetHideDueDateOnLineItems As System.Windows.Forms.CheckBox
    Friend WithEvents GetHideDueDateOnHeader As System.Windows.Forms.CheckBox
    Friend WithEvents GetHideUnits As System.Windows.Forms.CheckBox
    Friend WithEvents GetHideVatOnLineItems As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox49 As System.Windows.Forms.CheckBox
    Friend WithEvents GetHideDiscountFields As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox262 As System.Windows.Forms.CheckBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox142 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox15 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox162 As System.Windows.Forms.CheckBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox122 As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox50 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox112 As System.Windows.Forms.CheckBox
    Friend WithEvents GetRestrictToPurchaseNominalsThroughout As System.Windows.Forms.Label
    Friend WithEvents GetSendOvernightSageReconciliationEmail As System.Windows.Forms.PictureBox
    Friend WithEvents GetShowProductCodesInEmails As System.Windows.Forms.TextBox
    Friend WithEvents GetAllowBudgetsToBeExceeded As System.Windows.Forms.ListBox
    Friend WithEvents GetCombinePOsIntoOnePdfPerSupplier As System.Windows.Forms.Label
    Friend WithEvents GetRestrictedSettingsLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Aliased as priceChangeTolerance. LoadSettings assigns the stored tolerance to its Text, and
    ''' the delivery tolerance below is loaded the same way.
    ''' </summary>
    Friend WithEvents GetPriceChangeTolerance As AdvantageControls.NumericTextbox
    Friend WithEvents GetDeliveryChangeTolerance As AdvantageControls.NumericTextbox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Four plain tool tips, then one aliased as disableEmailNotifications. LoadSettings puts the
    ''' stored disableEmailNotifications value into CheckBox06.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip3 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip4 As System.Windows.Forms.ToolTip
    Friend WithEvents GetDisableEmailNotifications As System.Windows.Forms.ToolTip


    ' Named by the load and save code, not created by the designer.
    Friend WithEvents RestrictSuppliersCheckBox As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' These stay Nothing until AddNamedControls creates them. An AddHandler on one of them, or an
    ''' alias copied from one, before that call would throw or copy Nothing.
    ''' </summary>
    Friend WithEvents RestrictProjectsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents IntegratePOImporterCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ShowProductCodesInEmailsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ShowPrepayLineItemCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SetCarriageDepartmentCheckBox As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Aliased as sendSupplierEmailsToAddress1, so LoadSettings sets its Checked through that name.
    ''' </summary>
    Friend WithEvents SendToAddress1CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SendToAddress3CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents RestrictProductsByDefaultSupplierCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents RequireApprovalInOriginalTeamCheckBox As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' LoadSettings sets this box directly from pullThroughSupplierAnalysisValuesToNotes, while the
    ''' alias of that name points at the designer's picture box.
    ''' </summary>
    Friend WithEvents PullThroughSupplierAnalysisCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents HideUnitPriceCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents HideNominalDropdownCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents HideNetOnLineItemsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CombinePOsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AutoEmailSupplierAfterUpdatesCheckBox As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Unlike the three captions built inline in AddNamedControls, this label has a field, so code
    ''' can reach it after construction.
    ''' </summary>
    Friend WithEvents HighValueTeamLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' LoadSettings puts the stored highValueThreshold here as text. ValidateHighValueThreshold
    ''' runs on Validated, which fires only after focus leaves the box and validation succeeds, so
    ''' typing alone never calls it.
    ''' </summary>
    Friend WithEvents HighValueThresholdTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SupplierTelephoneLabelTextBox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The DropDownList style lets the user pick only items that were added, never type a stock
    ''' code.
    ''' </summary>
    Friend WithEvents DefaultProductComboBox As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' The order matters. Designer controls are created first and the added controls next; only
    ''' then are aliases copied and handlers attached, because an assignment copies the reference a
    ''' field holds at that moment and AddHandler on Nothing throws.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Adds to SettingsTabs, which must already exist, so it has to follow InitializeComponent.
        AddNamedControls()
        ' The load code's names for the designer's controls (it drops their Get prefix).
        combinePOsIntoOnePdfPerSupplier = GetCombinePOsIntoOnePdfPerSupplier
        restrictedSettingsLabel = GetRestrictedSettingsLabel
        priceChangeTolerance = GetPriceChangeTolerance
        deliveryChangeTolerance = GetDeliveryChangeTolerance
        restrictToPurchaseNominalsThroughout = GetRestrictToPurchaseNominalsThroughout
        sendOvernightSageReconciliationEmail = GetSendOvernightSageReconciliationEmail
        usePocIdAsSageOrderNumber = GetUsePocIdAsSageOrderNumber
        showProductCodesInEmails = GetShowProductCodesInEmails
        allowBudgetsToBeExceeded = GetAllowBudgetsToBeExceeded
        groupInvoicesByNominal = GetGroupInvoicesByNominal
        groupInvoicesByProduct = GetGroupInvoicesByProduct
        groupUnderOneHeader = GetGroupUnderOneHeader
        showUnitsInEmails = GetShowUnitsInEmails
        showProjectsInEmails = GetShowProjectsInEmails
        showCostCodesInEmails = GetShowCostCodesInEmails
        showSagePoNumberInEmails = GetPdfFilename
        pullThroughSupplierAnalysisValuesToNotes = GetPullThroughSupplierAnalysisValuesToNotes
        allowNotes1And2ToBeUsable = GetAllowNotes1And2ToBeUsable
        disableEmailNotifications = GetDisableEmailNotifications
        showDepartmentsInEmails = GetShowDepartmentsInEmails
        showNominalsInEmails = GetShowNominalsInEmails
        autoEscalateIfNoApproverCanGiveFinalApproval = GetAutoEscalateIfNoApproverCanGiveFinalApproval
        showDueDatesInEmails = GetBccAllEmailsTo
        ' Addresses 3 and 1 alias controls made by AddNamedControls, address 2 a designer control.
        ' LoadSettings sets all three through these alias names.
        sendSupplierEmailsToAddress3 = SendToAddress3CheckBox
        sendSupplierEmailsToAddress2 = GetSendSupplierEmailsToAddress2
        sendSupplierEmailsToAddress1 = SendToAddress1CheckBox
        hideDueDateOnHeader = GetHideDueDateOnHeader
        hideUnits = GetHideUnits
        hideVatOnLineItems = GetHideVatOnLineItems
        hideNetOnLineItems = HideNetOnLineItemsCheckBox
        hideDiscountFields = GetHideDiscountFields
        hideDueDateOnLineItems = GetHideDueDateOnLineItems
        hideUnitPrice = HideUnitPriceCheckBox
        approvalNotesToolTip = ToolTip
        ' The handlers the save code names, on the controls their names show.
        AddHandler CheckBox02.CheckedChanged, AddressOf OnDeliveryManagementChanged
        ' Each constructor call attaches each handler once. Running these AddHandler lines again
        ' on the same form would make each handler run twice per event.
        AddHandler FirstButton.Click, AddressOf SaveSettings
        AddHandler CheckBox16.CheckedChanged, AddressOf OnReapprovalOptionChanged
        AddHandler RestrictSuppliersCheckBox.CheckedChanged, AddressOf OnRestrictSuppliersChanged
        AddHandler RestrictProjectsCheckBox.CheckedChanged, AddressOf OnRestrictProjectsChanged
        AddHandler CheckBox5.CheckedChanged, AddressOf OnUseHighValueApprovalChanged
        AddHandler CheckBox322.CheckedChanged, AddressOf OnRestrictNominalsChanged
        AddHandler CheckBox28.CheckedChanged, AddressOf OnUnitsAsDropDownChanged
        AddHandler SecondListBox.SelectedIndexChanged, AddressOf OnUnitSelectionChanged
        AddHandler ThirdPictureBox.Click, AddressOf RemoveUnitClicked
        AddHandler SecondTextBox.TextChanged, AddressOf OnUnitTextChanged
        AddHandler SecondPictureBox.Click, AddressOf AddUnitClicked
        AddHandler ThirdButton.Click, AddressOf LoadNominalCodes
        AddHandler HighValueThresholdTextBox.Validated, AddressOf ValidateHighValueThreshold
        ' LoadSettings first moves this combo from no selection to the blank entry and then to any
        ' matching stock code. Each change raises this event, so OnProductDropdownChanged can run
        ' twice in one load.
        AddHandler DefaultProductComboBox.SelectedIndexChanged, AddressOf OnProductDropdownChanged
        AddHandler CheckBox30.CheckedChanged, AddressOf OnMandatoryHeaderChanged
    End Sub

    ''' <summary>Puts the controls the designer lacks on a tab of their own.</summary>
    Private Sub AddNamedControls()
        ' TopDown flow stacks the controls in AddRange order. With WrapContents at its default
        ' True, controls past the tab's height start a new column, and AutoScroll adds scroll bars
        ' when the columns outgrow the tab.
        Dim panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .AutoScroll = True}
        ' AutoSize lets each checkbox widen to its caption, so long texts are not clipped inside
        ' the flow panel.
        RestrictSuppliersCheckBox = New CheckBox With {.Text = "Restrict suppliers", .AutoSize = True}
        RestrictProjectsCheckBox = New CheckBox With {.Text = "Restrict projects", .AutoSize = True}
        IntegratePOImporterCheckBox = New CheckBox With {.Text = "Integrate the purchase order importer", .AutoSize = True}
        ShowProductCodesInEmailsCheckBox = New CheckBox With {.Text = "Show product codes in e-mails", .AutoSize = True}
        ShowPrepayLineItemCheckBox = New CheckBox With {.Text = "Show the prepayment line button", .AutoSize = True}
        SetCarriageDepartmentCheckBox = New CheckBox With {.Text = "Carriage department from the first line", .AutoSize = True}
        SendToAddress1CheckBox = New CheckBox With {.Text = "Send supplier e-mails to address 1", .AutoSize = True}
        SendToAddress3CheckBox = New CheckBox With {.Text = "Send supplier e-mails to address 3", .AutoSize = True}
        RestrictProductsByDefaultSupplierCheckBox = New CheckBox With {.Text = "Restrict products by default supplier", .AutoSize = True}
        RequireApprovalInOriginalTeamCheckBox = New CheckBox With {.Text = "Require approval in the original team", .AutoSize = True}
        PullThroughSupplierAnalysisCheckBox = New CheckBox With {.Text = "Pull supplier analysis values through to notes", .AutoSize = True}
        HideUnitPriceCheckBox = New CheckBox With {.Text = "Hide unit price", .AutoSize = True}
        HideNominalDropdownCheckBox = New CheckBox With {.Text = "Hide the nominal drop-down on lines", .AutoSize = True}
        HideNetOnLineItemsCheckBox = New CheckBox With {.Text = "Hide net on lines", .AutoSize = True}
        CombinePOsCheckBox = New CheckBox With {.Text = "Combine orders into one PDF per supplier", .AutoSize = True}
        AutoEmailSupplierAfterUpdatesCheckBox = New CheckBox With {.Text = "E-mail the supplier after updates", .AutoSize = True}
        HighValueTeamLabel = New Label With {.Text = "High value team", .AutoSize = True}
        ' Text boxes and the combo do not size to their content, so each gets a fixed width of 200
        ' pixels.
        HighValueThresholdTextBox = New TextBox With {.Width = 200}
        SupplierTelephoneLabelTextBox = New TextBox With {.Width = 200}
        DefaultProductComboBox = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 200}
        ' The AddRange order is the on-screen order. Each inline caption sits just before the box
        ' it names and HighValueTeamLabel follows the threshold box, so reordering must keep those
        ' pairs together. The inline captions have no field and cannot be reached by name later.
        panel.Controls.AddRange(New Control() {RestrictSuppliersCheckBox, RestrictProjectsCheckBox, IntegratePOImporterCheckBox, ShowProductCodesInEmailsCheckBox, ShowPrepayLineItemCheckBox, SetCarriageDepartmentCheckBox, SendToAddress1CheckBox, SendToAddress3CheckBox, RestrictProductsByDefaultSupplierCheckBox, RequireApprovalInOriginalTeamCheckBox, PullThroughSupplierAnalysisCheckBox, HideUnitPriceCheckBox, HideNominalDropdownCheckBox, HideNetOnLineItemsCheckBox, CombinePOsCheckBox, AutoEmailSupplierAfterUpdatesCheckBox, New Label With {.Text = "High value threshold", .AutoSize = True}, HighValueThresholdTextBox, HighValueTeamLabel, New Label With {.Text = "Supplier telephone label", .AutoSize = True}, SupplierTelephoneLabelTextBox, New Label With {.Text = "Default product", .AutoSize = True}, DefaultProductComboBox})
        ' TabPages.Add appends, so this tab appears after every tab the designer made in
        ' SettingsTabs.
        Dim page As New TabPage With {.Text = "More"}
        page.Controls.Add(panel)
        SettingsTabs.TabPages.Add(page)
    End Sub

End Class
