' Fills the system settings form from a PocSystemSettings object. LoadSettings keeps the object in
' _currentSettings, copies each flag, label text and stored index onto a control, and fills lookup
' lists (nominal codes, project statuses, approval groups, stock products) so the stored choice
' can be preselected. After each related group of controls is set it calls an Update…Visibility
' helper, so those helpers see the loaded values. LoadNotificationUsers reads
' notificationEmailList from _currentSettings, so that field must be assigned before it runs.
Partial Public Class FrmSystemSettings
    Inherits AdvantageControls.FrmAdvantageBaseForm

    Friend WithEvents approvalNotesToolTip As ToolTip
    Friend WithEvents combinePOsIntoOnePdfPerSupplier As Label
    Friend WithEvents restrictedSettingsLabel As Label
    Friend WithEvents priceChangeTolerance As AdvantageControls.NumericTextbox
    Friend WithEvents deliveryChangeTolerance As AdvantageControls.NumericTextbox
    Friend WithEvents restrictToPurchaseNominalsThroughout As Label
    Friend WithEvents sendOvernightSageReconciliationEmail As PictureBox
    Friend WithEvents usePocIdAsSageOrderNumber As PictureBox
    Friend WithEvents showProductCodesInEmails As TextBox
    Friend WithEvents allowBudgetsToBeExceeded As ListBox
    Friend WithEvents groupInvoicesByNominal As CheckBox
    Friend WithEvents groupInvoicesByProduct As CheckBox
    Friend WithEvents groupUnderOneHeader As CheckBox
    Friend WithEvents showUnitsInEmails As Label
    Friend WithEvents showProjectsInEmails As TextBox
    Friend WithEvents showCostCodesInEmails As Label
    Friend WithEvents showSagePoNumberInEmails As TextBox
    Friend WithEvents pullThroughSupplierAnalysisValuesToNotes As PictureBox
    Friend WithEvents allowNotes1And2ToBeUsable As PictureBox
    Friend WithEvents disableEmailNotifications As ToolTip
    Friend WithEvents showDepartmentsInEmails As CheckBox
    Friend WithEvents showNominalsInEmails As CheckBox
    Friend WithEvents autoEscalateIfNoApproverCanGiveFinalApproval As Label
    Friend WithEvents showDueDatesInEmails As TextBox
    Friend WithEvents sendSupplierEmailsToAddress3 As CheckBox
    Friend WithEvents sendSupplierEmailsToAddress2 As CheckBox
    Friend WithEvents sendSupplierEmailsToAddress1 As CheckBox
    Friend WithEvents hideDueDateOnHeader As CheckBox
    Friend WithEvents hideUnits As CheckBox
    Friend WithEvents hideVatOnLineItems As CheckBox
    Friend WithEvents hideNetOnLineItems As CheckBox
    Friend WithEvents hideDiscountFields As CheckBox
    Friend WithEvents hideDueDateOnLineItems As CheckBox
    Friend WithEvents hideUnitPrice As CheckBox

    ''' <summary>
    ''' Settings object passed to LoadSettings; every control value below is read from it, and
    ''' LoadNotificationUsers reads its notification list.
    ''' </summary>
    Private _currentSettings As PurchaseOrderFunctions.PocSystemSettings
    ''' <summary>
    ''' Purchase nominal list taken from the loaded settings, held for use after loading.
    ''' </summary>
    Private _purchaseNominals As List(Of String)

#Region "Load Form Data"

    ''' <summary>
    ''' Copies the given settings onto the form's controls in one pass. Stored integers are used
    ''' directly as SelectedIndex values, so each must be -1 or within its dropdown's item range,
    ''' otherwise WinForms throws ArgumentOutOfRangeException.
    ''' </summary>
    Friend Sub LoadSettings(ByVal systemSettings As PurchaseOrderFunctions.PocSystemSettings)

        ' Must come first: every later line, including LoadNotificationUsers, reads from this
        ' field.
        _currentSettings = systemSettings

        CheckBox01.Checked = _currentSettings.showDetailsInLists
        CheckBox03.Checked = _currentSettings.allowBudgetsToBeExceeded
        CheckBox02.Checked = _currentSettings.enableDeliveryManagement
        CheckBox212.Checked = _currentSettings.showSagePoNumberInEmails
        CheckBox232.Checked = _currentSettings.dueDateMandatory
        ShowProductCodesInEmailsCheckBox.Checked = _currentSettings.showProductCodesInEmails
        showNominalsInEmails.Checked = _currentSettings.showNominalsInEmails
        showDepartmentsInEmails.Checked = _currentSettings.showDepartmentsInEmails
        CheckBox20.Checked = _currentSettings.showProjectsInEmails
        CheckBox22.Checked = _currentSettings.showDueDatesInEmails
        CheckBox04.Checked = _currentSettings.showPopupWhenMarkedComplete
        CheckBox05.Checked = _currentSettings.enableApprovalNotes
        CheckBox06.Checked = _currentSettings.disableEmailNotifications
        IntegratePOImporterCheckBox.Checked = _currentSettings.integratePOImporterWithPOC
        CheckBox08.Checked = _currentSettings.sendOvernightSageReconciliationEmail
        CheckBox09.Checked = _currentSettings.usePocIdAsSageOrderNumber
        CheckBox14.Checked = _currentSettings.overwriteOrderDateWithCreationDate
        CheckBox11.Checked = _currentSettings.allowNotes1And2ToBeUsable
        PullThroughSupplierAnalysisCheckBox.Checked = _currentSettings.pullThroughSupplierAnalysisValuesToNotes
        CheckBox132.Checked = _currentSettings.lockDescriptionForDefaultSageProductCodes
        CheckBox12.Checked = _currentSettings.disableTabSwitchingInDeliveryView
        CheckBox152.Checked = _currentSettings.automaticallyOrderNewPOs
        ' The three invoice-source dropdowns are restored by position, not by item value.
        FirstDropdown.SelectedIndex = _currentSettings.piRefSetFrom
        ThirdDropdown.SelectedIndex = _currentSettings.piExRefSetFrom
        SecondDropdown.SelectedIndex = _currentSettings.piInvoiceDateSetFrom
        ' The list is cleared and a blank NominalCode is placed first, so an empty choice is
        ' available ahead of the live production nominals added below.
        ModeComboBox.Items.Clear()
        ModeComboBox.Items.Add(New NominalFunctions.NominalCode)
        For Each nominal In NominalFunctions.NominalCode.getNominalCodes(Constants.AccountFilter.ProductionLive, False, False, Nothing)
            ModeComboBox.Items.Add(nominal)
        Next
        ' A lookup is only attempted when a carriage nominal code is stored.
        If _currentSettings.defaultCarriageNominalCode <> String.Empty Then
            Try
                ModeComboBox.SelectedItem = NominalFunctions.NominalCode.getNominalAccountInfoFromList(_currentSettings.defaultCarriageNominalCode)
            Catch ex As CustomErrors.AppException
                ' When the lookup throws an AppException the user is warned and loading carries
                ' on, leaving the combo without a selected nominal.
                MessageBox.Show("The stored Default Carriage Nominal of '" & _currentSettings.defaultCarriageNominalCode & "' could not be found in the Purchase Nominals list.", "Default Carriage Nominal Incorrect", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End If
        CheckBox16.Checked = _currentSettings.enableAdminEditing
        CheckBox17.Checked = _currentSettings.requireReapprovalWhenValueIncreases
        CheckBox182.Checked = _currentSettings.requireReapprovalWhenProductsChange
        CheckBox19.Checked = _currentSettings.requireReapprovalWhenLinesAreAdded

        ' Runs after the four reapproval-related boxes are set, so it works from the loaded
        ' values.
        UpdateReapprovalVisibility()

        LoadNotificationUsers()

        ' The delivery grid and its label are shown only when delivery management is enabled.
        GridLabel.Visible = _currentSettings.enableDeliveryManagement
        SettingsGrid.Visible = _currentSettings.enableDeliveryManagement
        ' The importer option is shown only when the licence reports the operation with id 55 as
        ' licensed.
        IntegratePOImporterCheckBox.Visible = AdvantageCommonCode.Licencing.Licence.getLicence.isOperationLicensed(AdvantageCommonCode.Licencing.Operation.getOperationById(CType(55, AdvantageCommonCode.Licencing.OperationId)))

        RestrictSuppliersCheckBox.Checked = _currentSettings.restrictSuppliers
        ' A stored field name is selected by value. If none is stored, or the assignment throws,
        ' the first entry is selected instead.
        Try
            If _currentSettings.restrictSuppliersByFieldName IsNot Nothing Then
                SecondComboBox.SelectedItem = _currentSettings.restrictSuppliersByFieldName
            Else
                SecondComboBox.SelectedIndex = 0
            End If
        Catch
            SecondComboBox.SelectedIndex = 0
        End Try
        ' The rule type is stored as the position of the entry in the dropdown.
        ThirdComboBox.SelectedIndex = _currentSettings.restrictSuppliersRuleType
        InputTextBox.Text = _currentSettings.restrictSuppliersByFieldValue

        UpdateSupplierRestrictionVisibility()

        RestrictProjectsCheckBox.Checked = _currentSettings.restrictProjects
        ' Each project status reference becomes one entry. Items.Add returns the new entry's
        ' index, and that index is added to SelectedIndices when the reference is in the stored
        ' list. With a null stored list nothing is preselected.
        OptionsListBox.Items.Clear()
        Dim pStatuses As List(Of ProjectStatus) = ProjectStatus.getProjectStatuses(Constants.AccountFilter.ProductionLive, False)
        For Each statusObject As ProjectStatus In pStatuses
            Dim index As Integer = OptionsListBox.Items.Add(statusObject.reference)

            If _currentSettings.restrictProjectsByStatus IsNot Nothing AndAlso _currentSettings.restrictProjectsByStatus.Contains(statusObject.reference) Then
                OptionsListBox.SelectedIndices.Add(index)
            End If
        Next

        UpdateProjectRestrictionVisibility()

        SecondListBox.Items.Clear()
        ' A null unit list leaves the list box empty rather than failing.
        If _currentSettings.unitValues IsNot Nothing Then
            For Each unitValue As String In _currentSettings.unitValues
                SecondListBox.Items.Add(unitValue)
            Next
        End If

        CheckBox26.Checked = _currentSettings.projectMandatory
        CheckBox28.Checked = _currentSettings.unitsAsDropDown
        CheckBox33.Checked = _currentSettings.showUnitsInEmails
        CheckBox34.Checked = _currentSettings.showCostCodesInEmails

        ' Called after the unit checkboxes are set so visibility follows the loaded values.
        UpdateUnitControlsVisibility()

        CheckBox29.Checked = _currentSettings.automaticallyEmailSupplierOnceApproved
        AutoEmailSupplierAfterUpdatesCheckBox.Checked = _currentSettings.automaticallyEmailSupplierAfterUpdates
        CombinePOsCheckBox.Checked = _currentSettings.combinePOsIntoOnePdfPerSupplier
        CheckBox322.Checked = _currentSettings.restrictToPurchaseNominalsThroughout
        _purchaseNominals = _currentSettings.purchaseNominals

        ' Runs after the purchase-nominal checkbox and list are loaded.
        UpdatePurchaseNominalVisibility()

        'Controls on the deliveries user interface
        TextBox7.Text = _currentSettings.deliverSelectedLabel
        TextBox6.Text = _currentSettings.deliverAndInvoiceSelectedLabel
        CheckBox27.Checked = _currentSettings.firstLineOfDeliveryAddressMandatory
        TextBox5.Text = _currentSettings.comment1Label
        TextBox4.Text = _currentSettings.comment2Label
        CheckBox8.Checked = _currentSettings.supplierOrderNumberVisible
        TextBox3.Text = _currentSettings.changeDeliveryAddressButtonLabel
        CheckBox7.Checked = _currentSettings.changeDeliveryAddressButtonAboveAddress
        CheckBox2.Checked = _currentSettings.autoEscalateIfNoApproverCanGiveFinalApproval
        CheckBox6.Checked = _currentSettings.hideCarriageSection
        ' The actuals-date choice is restored by dropdown position.
        ComboBox1.SelectedIndex = _currentSettings.actualsDate
        TextBox2.Text = _currentSettings.orderTakenByLabel
        HideNominalDropdownCheckBox.Checked = _currentSettings.hideNominalDropdownOnLineItems
        CheckBox10.Checked = _currentSettings.hideDepartmentDropdownOnLineItems
        CheckBox112.Checked = _currentSettings.hideTaxCodeDropdownOnLineItems
        CheckBox30.Checked = _currentSettings.makeProjectAndCostCodeMandatoryOnHeader
        ShowPrepayLineItemCheckBox.Checked = _currentSettings.showPrepayLineItemButton
        CheckBox5.Checked = _currentSettings.useHighValueApprovalTeam
        HighValueThresholdTextBox.Text = _currentSettings.highValueThreshold
        ' Each authorisation group is added, and the one whose id matches the stored high-value
        ' team id is selected. For example, if the stored id matches none of the groups, index 0
        ' (the first group) is selected. At least one group must exist, since index 0 on an empty
        ' list throws.
        ComboBox2.Items.Clear()
        Dim highValuesGroupFound As Boolean = False
        For Each approvalGroup As PurchaseOrderFunctions.PurchaseOrderAuthorisationGroup In PurchaseOrderModule._authorisationGroups
            ComboBox2.Items.Add(approvalGroup)
            If approvalGroup.id = _currentSettings.highValuesApprovalTeamId Then
                ComboBox2.SelectedItem = approvalGroup
                highValuesGroupFound = True
            End If
        Next
        If Not highValuesGroupFound Then
            ComboBox2.SelectedIndex = 0
        End If
        RequireApprovalInOriginalTeamCheckBox.Checked = _currentSettings.requireApprovalInOriginalTeam

        ' Called only after the high-value checkbox, threshold and team are set.
        UpdateHighValueControlsVisibility()

        CheckBox13.Checked = _currentSettings.suppressWarningsWhenBudgetsAreExceeded
        TextBox8.Text = _currentSettings.deliverAllButtonLabel

        ' A blank entry goes first and is selected, so it stays selected when no stock code equals
        ' the stored default product.
        DefaultProductComboBox.Items.Add(String.Empty)
        DefaultProductComboBox.SelectedIndex = 0
        Dim products As List(Of ProductFunctions.ProductCode) = ProductFunctions.ProductCode.getProductCodes(Constants.AccountFilter.StockItems, False, True, Constants.OpenStatus.All, False, False, Nothing)
        For Each product As ProductFunctions.ProductCode In products
            ' Items.Add returns the position of the new stock code, which is selected on a match.
            ' If stock codes repeat, the last matching entry ends up selected.
            Dim productIndex As Integer = DefaultProductComboBox.Items.Add(product.STOCK_CODE)
            If _currentSettings.defaultProduct = product.STOCK_CODE Then
                DefaultProductComboBox.SelectedIndex = productIndex
            End If
        Next

        UpdateProductDropdownVisibility()

        CheckBox162.Checked = _currentSettings.productDropdownVisible
        CheckBox122.Checked = _currentSettings.lineInformationVisible
        TextBox9.Text = _currentSettings.dueDateLabel
        CheckBox142.Checked = _currentSettings.supplierTelephoneNumberVisible
        CheckBox15.Checked = _currentSettings.supplierContactVisible
        TextBox10.Text = _currentSettings.supplierOrderNumberLabel
        SupplierTelephoneLabelTextBox.Text = _currentSettings.supplierTelephoneNumberLabel
        TextBox16.Text = _currentSettings.supplierContactLabel
        TextBox15.Text = _currentSettings.notesSectionHeading
        TextBox14.Text = _currentSettings.notes1Placeholder
        TextBox13.Text = _currentSettings.notes2Placeholder
        TextBox12.Text = _currentSettings.notes3Placeholder
        CheckBox172.Checked = _currentSettings.includeVatColumnInNotificationEmails
        CheckBox222.Checked = _currentSettings.referenceMandatory
        CheckBox18.Checked = _currentSettings.useSagePONumberInPdfFilenameAndEmailSubject
        CheckBox202.Checked = _currentSettings.useNetAmountForApprovalThresholds
        CheckBox21.Checked = _currentSettings.orderTakenByMandatory
        CheckBox23.Checked = _currentSettings.splitLineItemHoldQuantityOne
        CheckBox24.Checked = _currentSettings.comment1MandatoryIfProjectSelected
        CheckBox25.Checked = _currentSettings.comment2MandatoryIfProjectSelected
        CheckBox262.Checked = _currentSettings.showSupplierAccountStatusOnChange
        CheckBox272.Checked = _currentSettings.includeAttachmentsOnRequestEmails
        CheckBox292.Checked = _currentSettings.allowBlankProjectOnHeader

        ' Follows the allow-blank-project checkbox so the helper sees its loaded state.
        UpdateAllowBlankProjectVisibility()

        RestrictProductsByDefaultSupplierCheckBox.Checked = _currentSettings.restrictProductsByDefaultSupplier
        CheckBox32.Checked = _currentSettings.hideSuppliersOnHold
        SetCarriageDepartmentCheckBox.Checked = _currentSettings.setCarriageDepartmentFromFirstLineItem
        CheckBox342.Checked = _currentSettings.setDeliveryAddressToCompanyAddress
        ' Both tolerance values are written into the numeric text boxes as text.
        priceChangeTolerance.Text = _currentSettings.priceChangeTolerance
        deliveryChangeTolerance.Text = _currentSettings.deliveryChangeTolerance
        groupInvoicesByNominal.Checked = _currentSettings.groupInvoicesByNominal
        groupInvoicesByProduct.Checked = _currentSettings.groupInvoicesByProduct
        groupUnderOneHeader.Checked = _currentSettings.groupUnderOneHeader
        ' These text boxes are used as they stand: they receive the PDF filename, the PO email
        ' subject and the BCC address setting.
        showSagePoNumberInEmails.Text = _currentSettings.pdfFilename
        showProjectsInEmails.Text = _currentSettings.poEmailSubject
        showDueDatesInEmails.Text = _currentSettings.bccAllEmailsTo
        ' Each of the three supplier address flags maps to its own checkbox.
        sendSupplierEmailsToAddress1.Checked = _currentSettings.sendSupplierEmailsToAddress1
        sendSupplierEmailsToAddress2.Checked = _currentSettings.sendSupplierEmailsToAddress2
        sendSupplierEmailsToAddress3.Checked = _currentSettings.sendSupplierEmailsToAddress3
        ' The line-item field hiding flags are copied one to one onto their checkboxes.
        hideDiscountFields.Checked = _currentSettings.hideDiscountFields
        hideDueDateOnHeader.Checked = _currentSettings.hideDueDateOnHeader
        hideDueDateOnLineItems.Checked = _currentSettings.hideDueDateOnLineItems
        hideUnitPrice.Checked = _currentSettings.hideUnitPrice
        hideNetOnLineItems.Checked = _currentSettings.hideNetOnLineItems
        hideVatOnLineItems.Checked = _currentSettings.hideVatOnLineItems
        hideUnits.Checked = _currentSettings.hideUnits
    End Sub

#End Region

#Region "Load Notification Distribution Lists"

    ''' <summary>
    ''' Builds one grid row per licensed user from PurchaseOrderModule.LoadUsers. The tick cell is
    ''' checked when that user's email address is in the stored notification list.
    ''' </summary>
    Private Sub LoadNotificationUsers()

        'Load the user datagrid used to determine whether or not a user wants to receive system notifications
        Dim licensedUserList As List(Of AdvantageCommonCode.Licencing.User) = PurchaseOrderModule.LoadUsers(False)
        ' The grid is styled through a local variable and then assigned back; since DataGridView
        ' is a reference type, SettingsGrid ends up holding the same styled grid.
        Dim dg As DataGridView = SettingsGrid
        GridHelper.StyleGrid(dg, False)
        SettingsGrid = dg

        For Each user In licensedUserList
            Dim matchingEmailAddress As Boolean = False
            ' A null notification list leaves every user unticked. A user whose address appears in
            ' the list gets a ticked box, and Contains matches the whole address exactly.
            If _currentSettings.notificationEmailList IsNot Nothing AndAlso _currentSettings.notificationEmailList.Contains(user.emailAddress) Then matchingEmailAddress = True
            Dim newRow As New DataGridViewRow()
            ' Cells are added in the order name, email, tick, and the grid's columns must follow
            ' that order.
            newRow.Cells.Add(GridHelper.CreateTextCell(user.name))
            newRow.Cells.Add(GridHelper.CreateTextCell(user.emailAddress))
            newRow.Cells.Add(GridHelper.CreateCheckBoxCell(matchingEmailAddress))
            ' The row's Tag keeps the email address, so the row can be tied to a user without
            ' reading its cells.
            newRow.Tag = user.emailAddress

            SettingsGrid.Rows.Add(newRow)
        Next

    End Sub

#End Region

End Class
