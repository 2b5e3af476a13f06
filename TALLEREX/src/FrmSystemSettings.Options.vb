' Edits purchase order system settings: SaveSettings copies each checkbox, text box, combo box and
' list into the _currentSettings object, then closes the form with DialogResult.OK so the caller
' can read the result through GetSettings. Most other handlers react to a controlling checkbox by
' calling an Update...Visibility method that shows or hides the dependent controls, so the same
' logic can be rerun from several places. A small editor maintains the unit list, showing its add
' and remove icons only when they apply. Purchase nominals are picked in a separate
' FrmAccountRestriction dialog and held in _purchaseNominals until saving.
Partial Public Class FrmSystemSettings
    Inherits AdvantageControls.FrmAdvantageBaseForm

    ''' <summary>
    ''' The notification recipient grid and its label appear only while delivery management is
    ''' enabled; hiding them does not clear the ticks, and SaveSettings still reads every row.
    ''' </summary>
    Private Sub OnDeliveryManagementChanged(sender As Object, e As EventArgs)
        GridLabel.Visible = CheckBox02.Checked
        SettingsGrid.Visible = CheckBox02.Checked
    End Sub

    ''' <summary>
    ''' Meant to be read after the form closes with DialogResult.OK; before SaveSettings runs, the
    ''' object holds whatever _currentSettings held before any edits.
    ''' </summary>
    Friend Function GetSettings() As PurchaseOrderFunctions.PocSystemSettings
        Return _currentSettings
    End Function

    ''' <summary>
    ''' Every control is read whatever its visibility, so options hidden by the visibility handlers
    ''' are still saved with their last state.
    ''' </summary>
    Private Sub SaveSettings(sender As Object, e As EventArgs)
        _currentSettings.showDetailsInLists = CheckBox01.Checked
        _currentSettings.allowBudgetsToBeExceeded = CheckBox03.Checked
        _currentSettings.enableDeliveryManagement = CheckBox02.Checked

        _currentSettings.showSagePoNumberInEmails = CheckBox212.Checked
        _currentSettings.showProductCodesInEmails = ShowProductCodesInEmailsCheckBox.Checked
        _currentSettings.showNominalsInEmails = GetShowNominalsInEmails.Checked
        _currentSettings.showDepartmentsInEmails = GetShowDepartmentsInEmails.Checked
        _currentSettings.showProjectsInEmails = CheckBox20.Checked
        _currentSettings.showDueDatesInEmails = CheckBox22.Checked
        _currentSettings.dueDateMandatory = CheckBox232.Checked
        _currentSettings.showPopupWhenMarkedComplete = CheckBox04.Checked
        _currentSettings.enableApprovalNotes = CheckBox05.Checked
        _currentSettings.disableEmailNotifications = CheckBox06.Checked
        _currentSettings.integratePOImporterWithPOC = IntegratePOImporterCheckBox.Checked
        _currentSettings.sendOvernightSageReconciliationEmail = CheckBox08.Checked
        _currentSettings.usePocIdAsSageOrderNumber = CheckBox09.Checked
        _currentSettings.overwriteOrderDateWithCreationDate = CheckBox14.Checked
        _currentSettings.allowNotes1And2ToBeUsable = CheckBox11.Checked
        _currentSettings.pullThroughSupplierAnalysisValuesToNotes = PullThroughSupplierAnalysisCheckBox.Checked
        _currentSettings.lockDescriptionForDefaultSageProductCodes = CheckBox132.Checked
        _currentSettings.disableTabSwitchingInDeliveryView = CheckBox12.Checked
        _currentSettings.automaticallyOrderNewPOs = CheckBox152.Checked
        ' These casts use the combo box position directly, so the item order in each dropdown must
        ' match the enum's numeric values; with no selection, SelectedIndex is -1 and that value
        ' is stored.
        _currentSettings.piRefSetFrom = CType(FirstDropdown.SelectedIndex, PurchaseOrderFunctions.PocSystemSettingsRefOption)
        _currentSettings.piExRefSetFrom = CType(ThirdDropdown.SelectedIndex, PurchaseOrderFunctions.PocSystemSettingsExRefOption)
        _currentSettings.piInvoiceDateSetFrom = CType(SecondDropdown.SelectedIndex, PurchaseOrderFunctions.PocSystemSettingsPiDateOption)
        ' With no nominal selected, SelectedItem is Nothing, the cast yields Nothing and reading
        ' ACCOUNT_REF raises NullReferenceException, which is turned into an empty code.
        Try
            _currentSettings.defaultCarriageNominalCode = CType(ModeComboBox.SelectedItem, NominalFunctions.NominalCode).ACCOUNT_REF
        Catch ex As NullReferenceException
            _currentSettings.defaultCarriageNominalCode = String.Empty
        End Try
        _currentSettings.enableAdminEditing = CheckBox16.Checked
        _currentSettings.requireReapprovalWhenValueIncreases = CheckBox17.Checked
        _currentSettings.requireReapprovalWhenProductsChange = CheckBox182.Checked
        _currentSettings.requireReapprovalWhenLinesAreAdded = CheckBox19.Checked
        _currentSettings.notificationEmailList = New List(Of String)
        ' Column index 2 holds the tick for each recipient, and the row's Tag holds the address
        ' string; only ticked rows are kept, so an all-unticked grid saves an empty list.
        For Each row As DataGridViewRow In SettingsGrid.Rows()
            If row.Cells(2).Value = True Then
                _currentSettings.notificationEmailList.Add(CType(row.Tag, String))
            End If
        Next
        _currentSettings.restrictSuppliers = RestrictSuppliersCheckBox.Checked
        _currentSettings.restrictSuppliersByFieldName = SecondComboBox.SelectedItem
        _currentSettings.restrictSuppliersRuleType = CType(ThirdComboBox.SelectedIndex, DataLoadFunctions.RestrictionRuleType)
        _currentSettings.restrictSuppliersByFieldValue = InputTextBox.Text
        _currentSettings.restrictProjects = RestrictProjectsCheckBox.Checked
        ' The list is rebuilt from the selected statuses' display text, so with no statuses
        ' selected an empty list is saved.
        _currentSettings.restrictProjectsByStatus = New List(Of String)
        For i As Integer = 0 To OptionsListBox.SelectedIndices().Count - 1
            _currentSettings.restrictProjectsByStatus.Add(OptionsListBox.Items(OptionsListBox.SelectedIndices(i)).ToString)
        Next
        _currentSettings.projectMandatory = CheckBox26.Checked
        _currentSettings.unitsAsDropDown = CheckBox28.Checked
        _currentSettings.showUnitsInEmails = CheckBox33.Checked
        _currentSettings.showCostCodesInEmails = CheckBox34.Checked
        ' Units are saved in list box order, including any added or removed in this session.
        _currentSettings.unitValues = New List(Of String)
        For i As Integer = 0 To SecondListBox.Items().Count - 1
            _currentSettings.unitValues.Add(SecondListBox.Items(i).ToString)
        Next
        _currentSettings.automaticallyEmailSupplierOnceApproved = CheckBox29.Checked
        _currentSettings.automaticallyEmailSupplierAfterUpdates = AutoEmailSupplierAfterUpdatesCheckBox.Checked
        _currentSettings.combinePOsIntoOnePdfPerSupplier = CombinePOsCheckBox.Checked

        _currentSettings.restrictToPurchaseNominalsThroughout = CheckBox322.Checked
        ' This holds whatever the last confirmed FrmAccountRestriction dialog returned, or the
        ' earlier value if that dialog was cancelled or never opened.
        _currentSettings.purchaseNominals = _purchaseNominals
        _currentSettings.deliverSelectedLabel = TextBox7.Text
        _currentSettings.deliverAndInvoiceSelectedLabel = TextBox6.Text
        _currentSettings.firstLineOfDeliveryAddressMandatory = CheckBox27.Checked
        _currentSettings.comment1Label = TextBox5.Text
        _currentSettings.comment2Label = TextBox4.Text

        _currentSettings.supplierOrderNumberVisible = CheckBox8.Checked
        _currentSettings.changeDeliveryAddressButtonLabel = TextBox3.Text
        _currentSettings.changeDeliveryAddressButtonAboveAddress = CheckBox7.Checked

        _currentSettings.autoEscalateIfNoApproverCanGiveFinalApproval = CheckBox2.Checked
        _currentSettings.hideCarriageSection = CheckBox6.Checked
        _currentSettings.actualsDate = CType(ComboBox1.SelectedIndex, PurchaseOrderFunctions.PocSystemSettingsActualsDateOption)
        _currentSettings.orderTakenByLabel = TextBox2.Text
        _currentSettings.hideNominalDropdownOnLineItems = HideNominalDropdownCheckBox.Checked
        _currentSettings.hideDepartmentDropdownOnLineItems = CheckBox10.Checked
        _currentSettings.hideTaxCodeDropdownOnLineItems = CheckBox112.Checked
        _currentSettings.makeProjectAndCostCodeMandatoryOnHeader = CheckBox30.Checked
        _currentSettings.showPrepayLineItemButton = ShowPrepayLineItemCheckBox.Checked
        _currentSettings.useHighValueApprovalTeam = CheckBox5.Checked
        ' ValidateHighValueThreshold resets any non-integer or negative entry to "0", so this
        ' conversion normally sees a non-negative whole number.
        _currentSettings.highValueThreshold = CInt(HighValueThresholdTextBox.Text)
        ' The team id is read even when the high value team option is unchecked and its combo box
        ' is hidden.
        _currentSettings.highValuesApprovalTeamId = CType(ComboBox2.SelectedItem, PurchaseOrderFunctions.PurchaseOrderAuthorisationGroup).id
        _currentSettings.requireApprovalInOriginalTeam = RequireApprovalInOriginalTeamCheckBox.Checked
        _currentSettings.suppressWarningsWhenBudgetsAreExceeded = CheckBox13.Checked
        _currentSettings.deliverAllButtonLabel = TextBox8.Text
        _currentSettings.defaultProduct = DefaultProductComboBox.SelectedItem
        _currentSettings.productDropdownVisible = CheckBox162.Checked
        _currentSettings.lineInformationVisible = CheckBox122.Checked
        _currentSettings.dueDateLabel = TextBox9.Text
        _currentSettings.supplierTelephoneNumberVisible = CheckBox142.Checked
        _currentSettings.supplierContactVisible = CheckBox15.Checked
        _currentSettings.supplierOrderNumberLabel = TextBox10.Text
        _currentSettings.supplierTelephoneNumberLabel = SupplierTelephoneLabelTextBox.Text
        _currentSettings.supplierContactLabel = TextBox16.Text
        _currentSettings.notesSectionHeading = TextBox15.Text
        _currentSettings.notes1Placeholder = TextBox14.Text
        _currentSettings.notes2Placeholder = TextBox13.Text
        _currentSettings.notes3Placeholder = TextBox12.Text

        _currentSettings.includeVatColumnInNotificationEmails = CheckBox172.Checked
        _currentSettings.referenceMandatory = CheckBox222.Checked
        _currentSettings.useSagePONumberInPdfFilenameAndEmailSubject = CheckBox18.Checked

        _currentSettings.useNetAmountForApprovalThresholds = CheckBox202.Checked
        _currentSettings.orderTakenByMandatory = CheckBox21.Checked
        _currentSettings.splitLineItemHoldQuantityOne = CheckBox23.Checked
        _currentSettings.comment1MandatoryIfProjectSelected = CheckBox24.Checked
        _currentSettings.comment2MandatoryIfProjectSelected = CheckBox25.Checked
        _currentSettings.showSupplierAccountStatusOnChange = CheckBox262.Checked
        _currentSettings.includeAttachmentsOnRequestEmails = CheckBox272.Checked
        _currentSettings.allowBlankProjectOnHeader = CheckBox292.Checked
        _currentSettings.restrictProductsByDefaultSupplier = RestrictProductsByDefaultSupplierCheckBox.Checked
        _currentSettings.hideSuppliersOnHold = CheckBox32.Checked
        _currentSettings.setCarriageDepartmentFromFirstLineItem = SetCarriageDepartmentCheckBox.Checked
        _currentSettings.setDeliveryAddressToCompanyAddress = CheckBox342.Checked

        ' Decimal.Parse uses the current culture, so the decimal separator the user types must
        ' match the machine's regional settings.
        _currentSettings.priceChangeTolerance = Decimal.Parse(GetPriceChangeTolerance.Text)
        _currentSettings.deliveryChangeTolerance = Decimal.Parse(GetDeliveryChangeTolerance.Text)
        _currentSettings.groupInvoicesByNominal = GetGroupInvoicesByNominal.Checked
        _currentSettings.groupInvoicesByProduct = GetGroupInvoicesByProduct.Checked
        _currentSettings.groupUnderOneHeader = GetGroupUnderOneHeader.Checked
        _currentSettings.pdfFilename = GetPdfFilename.Text

        _currentSettings.poEmailSubject = GetShowProjectsInEmails.Text
        _currentSettings.bccAllEmailsTo = GetBccAllEmailsTo.Text
        _currentSettings.sendSupplierEmailsToAddress1 = SendToAddress1CheckBox.Checked
        _currentSettings.sendSupplierEmailsToAddress2 = GetSendSupplierEmailsToAddress2.Checked
        _currentSettings.sendSupplierEmailsToAddress3 = SendToAddress3CheckBox.Checked

        _currentSettings.hideDiscountFields = GetHideDiscountFields.Checked
        _currentSettings.hideDueDateOnHeader = GetHideDueDateOnHeader.Checked
        _currentSettings.hideDueDateOnLineItems = GetHideDueDateOnLineItems.Checked
        _currentSettings.hideUnitPrice = HideUnitPriceCheckBox.Checked
        _currentSettings.hideNetOnLineItems = HideNetOnLineItemsCheckBox.Checked
        _currentSettings.hideVatOnLineItems = GetHideVatOnLineItems.Checked
        _currentSettings.hideUnits = GetHideUnits.Checked

        ' Setting DialogResult before Close lets the code that opened the form as a dialog tell
        ' saving apart from cancelling.
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub OnReapprovalOptionChanged(sender As Object, e As EventArgs)
        UpdateReapprovalVisibility()
    End Sub

    ''' <summary>
    ''' The three reapproval options only make sense when admin editing is allowed, so they follow
    ''' CheckBox16.
    ''' </summary>
    Private Sub UpdateReapprovalVisibility()
        CheckBox17.Visible = CheckBox16.Checked
        CheckBox182.Visible = CheckBox16.Checked
        CheckBox19.Visible = CheckBox16.Checked
    End Sub

    Private Sub OnRestrictSuppliersChanged(sender As Object, e As EventArgs)
        UpdateSupplierRestrictionVisibility()
    End Sub

    ''' <summary>
    ''' All five supplier restriction controls (field name, rule type, value and their labels)
    ''' follow the single restrict suppliers checkbox.
    ''' </summary>
    Private Sub UpdateSupplierRestrictionVisibility()
        SecondComboBox.Visible = RestrictSuppliersCheckBox.Checked
        InputTextBox.Visible = RestrictSuppliersCheckBox.Checked
        ThirdComboBox.Visible = RestrictSuppliersCheckBox.Checked
        InputLabel.Visible = RestrictSuppliersCheckBox.Checked
        SecondInputLabel.Visible = RestrictSuppliersCheckBox.Checked
    End Sub

    Private Sub OnRestrictProjectsChanged(sender As Object, e As EventArgs)
        UpdateProjectRestrictionVisibility()
    End Sub

    Private Sub UpdateProjectRestrictionVisibility()
        OptionsListBox.Visible = RestrictProjectsCheckBox.Checked
        ThirdLabel.Visible = RestrictProjectsCheckBox.Checked
    End Sub

    Private Sub OnUseHighValueApprovalChanged(sender As Object, e As EventArgs)
        UpdateHighValueControlsVisibility()
    End Sub

    Private Sub UpdateHighValueControlsVisibility()
        Label3.Visible = CheckBox5.Checked
        HighValueThresholdTextBox.Visible = CheckBox5.Checked
        HighValueTeamLabel.Visible = CheckBox5.Checked
        ComboBox2.Visible = CheckBox5.Checked
    End Sub

    Private Sub OnRestrictNominalsChanged(sender As Object, e As EventArgs)
        UpdatePurchaseNominalVisibility()
    End Sub

    Private Sub UpdatePurchaseNominalVisibility()
        ThirdButton.Visible = CheckBox322.Checked
    End Sub

    Private Sub OnUnitsAsDropDownChanged(sender As Object, e As EventArgs)
        UpdateUnitControlsVisibility()
    End Sub

    ''' <summary>
    ''' Besides its own controls, the add and remove icons are recalculated here, because both
    ''' depend on CheckBox28 too.
    ''' </summary>
    Private Sub UpdateUnitControlsVisibility()
        SecondListBox.Visible = CheckBox28.Checked
        FourthLabel.Visible = CheckBox28.Checked
        SecondTextBox.Visible = CheckBox28.Checked
        UpdateUnitSelectionVisibility()
        UpdateAddUnitVisibility()
    End Sub

    Private Sub OnUnitSelectionChanged(sender As Object, e As EventArgs)
        UpdateUnitSelectionVisibility()
    End Sub

    Private Sub UpdateUnitSelectionVisibility()
        ' SelectedIndex is -1 when no unit is selected, so the icon shows only when the unit
        ' editor is active and an item is picked.
        ThirdPictureBox.Visible = CheckBox28.Checked And SecondListBox.SelectedIndex >= 0
    End Sub

    Private Sub UpdateAddUnitVisibility()
        ' The add icon shows only for non-empty text not already listed; with "Each" in the list,
        ' typing "Each" hides it while "Box" shows it, and since string equality is
        ' case-sensitive, "each" would still show it.
        SecondPictureBox.Visible = (
                CheckBox28.Checked And
                (False Or SecondTextBox.Text <> String.Empty) And
                Not SecondListBox.Items.Contains(SecondTextBox.Text)
                )
    End Sub

    Private Sub RemoveUnitClicked(sender As Object, e As EventArgs)
        ' After removal the typed text may no longer be a duplicate, so the add icon is
        ' recalculated.
        SecondListBox.Items.RemoveAt(SecondListBox.SelectedIndex)
        UpdateAddUnitVisibility()
    End Sub

    Private Sub OnUnitTextChanged(sender As Object, e As EventArgs)
        UpdateAddUnitVisibility()
    End Sub

    Private Sub AddUnitClicked(sender As Object, e As EventArgs)
        ' Items are stored as plain strings, which is what SaveSettings reads back through
        ' ToString.
        SecondListBox.Items.Add(SecondTextBox.Text)
        SecondTextBox.Clear()
    End Sub

    Private Sub LoadNominalCodes(sender As Object, e As EventArgs)
        Try
            Dim Nominals As New List(Of SageDataObject)
            Nominals.AddRange(NominalFunctions.NominalCode.getNominalCodes(Constants.AccountFilter.email, False, False, Nothing)) 'False means all nominals - restriction is only enforced when adding auth levels
            ' If the dialog is cancelled, SelectNominals throws RecoverableException, the empty
            ' Catch swallows it and _purchaseNominals keeps its previous value.
            _purchaseNominals = SelectNominals(Nominals, _purchaseNominals)
        Catch ex As AdvantageCommonCode.RecoverableException

        End Try
    End Sub

    ''' <summary>
    ''' Marks the current selection on the nominal list, shows it in FrmAccountRestriction and
    ''' returns the newly chosen codes; cancelling is reported by exception rather than by a return
    ''' value.
    ''' </summary>
    Private Function SelectNominals(
        nominalList As List(Of SageDataObject),
        existingList As List(Of String)
        ) As List(Of String)

        ' This runs before the dialog is built, so the dialog opens with the existing choices
        ' already applied to nominalList.
        SageDataObject.populateSelectedList(nominalList, existingList)

        Dim dlgRestriction As New FrmAccountRestriction

        dlgRestriction.Initialise(nominalList)

        If dlgRestriction.ShowDialog = DialogResult.OK Then
            Return SageDataObject.populateSelectedList(dlgRestriction.GetValue)
        Else
            ' Throwing here instead of returning Nothing leaves the caller's existing list
            ' untouched, because the assignment in LoadNominalCodes never completes.
            Throw New AdvantageCommonCode.RecoverableException
        End If
    End Function


    ''' <summary>
    ''' The threshold must be a whole number of zero or more: "abc" fails TryParse, "-5" parses but
    ''' is negative, and both show the warning and reset the text to "0"; "0" and "2500" pass.
    ''' </summary>
    Private Sub ValidateHighValueThreshold(sender As Object, e As EventArgs)
        Dim _IsValid As Boolean = True
        Dim _noVal As Integer = -1
        If Not Integer.TryParse(HighValueThresholdTextBox.Text, _noVal) Then
            _IsValid = False
        End If
        If _IsValid AndAlso _noVal < 0 Then
            _IsValid = False
        End If
        If Not _IsValid Then
            MessageBox.Show("Please enter a valid number", "Invalid High Value Threshold", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Resetting to "0" keeps the box valid for the CInt conversion in SaveSettings, and
            ' Focus returns the user to the field.
            HighValueThresholdTextBox.Text = "0"
            HighValueThresholdTextBox.Focus()
        End If
    End Sub

    Private Sub OnProductDropdownChanged(sender As Object, e As EventArgs)
        UpdateProductDropdownVisibility()
    End Sub

    Private Sub UpdateProductDropdownVisibility()
        ' With Option Strict off, Nothing compares equal to an empty string, so no default product
        ' and an empty item are treated alike: the checkbox is hidden and forced on, so the
        ' product dropdown stays visible when no default product exists.
        CheckBox162.Visible = DefaultProductComboBox.SelectedItem <> String.Empty
        If (DefaultProductComboBox.SelectedItem = String.Empty) Then
            CheckBox162.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Allowing a blank project only applies when project and cost code are mandatory on the
    ''' header, so turning that off also clears the option, and SaveSettings then stores
    ''' allowBlankProjectOnHeader as False.
    ''' </summary>
    Private Sub OnMandatoryHeaderChanged(sender As Object, e As EventArgs)
        UpdateAllowBlankProjectVisibility()
        If Not CheckBox30.Checked Then
            CheckBox292.Checked = False
        End If
    End Sub

    Private Sub UpdateAllowBlankProjectVisibility()
        CheckBox292.Visible = CheckBox30.Checked
    End Sub

End Class
