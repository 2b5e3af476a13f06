' Edits one set of purchase-order rights in place on the object passed to LoadUserRights; that
' object is either a named group policy or one user's rights. LoadUserRights must be called before
' the form is shown, because the Load handler reads currentRights to preselect the authorisation
' group. LoadUserRights fills every control through LoadGuiData. For a user, choosing a group
' policy copies that policy's settings into currentRights and locks most controls, and each Select
' button replaces one allowed-code list as soon as its picker is confirmed. SaveButton_Click
' copies the control states back into currentRights and closes with DialogResult.OK, after which
' the caller fetches the edited object through GetUserRights.
Imports AdvantageCommonCode
Imports PurchaseOrderFunctions
Imports TALLEREX.PurchaseOrderFunctions.PurchaseOrderUserRights
Public Class FrmEditUserRights

    ''' <summary>
    ''' True only while LoadUserRights is applying stored values, so ShowNotice stays silent for
    ''' checkbox changes made by loading.
    ''' </summary>
    Dim rightsLoaded As Boolean = False
    ''' <summary>
    ''' The rights being edited. LoadUserRights sets it, and the save, LostFocus, Select-button and
    ''' group policy handlers all write to it directly before GetUserRights hands it back.
    ''' </summary>
    Dim currentRights As PurchaseOrderUserRights

    ''' <summary>
    ''' True when LoadUserRights received no user, meaning a group policy is being edited. The save
    ''' then renames the policy instead of recording a chosen group policy id.
    ''' </summary>
    Dim policy As Boolean = False

#Region "Load"
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Runs when the form is first shown, after LoadUserRights. It lists every authorisation group
    ''' and preselects the one whose id matches currentRights.authorisationGroup.
    ''' </summary>
    Private Sub FrmEditUserRights_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.AuthorisationGroupComboBox.Items.Clear()
        Dim foundGroup As Boolean = False
        For Each purchaseOrderAuthGroup As PurchaseOrderAuthorisationGroup In PurchaseOrderModule._authorisationGroups
            Me.AuthorisationGroupComboBox.Items.Add(purchaseOrderAuthGroup)
            If purchaseOrderAuthGroup.id = currentRights.authorisationGroup Then
                Me.AuthorisationGroupComboBox.SelectedItem = purchaseOrderAuthGroup
                foundGroup = True
            End If
        Next
        ' Falls back to the first group when none matches. For example, an id of 0 with groups 3,
        ' 5 and 8 selects group 3. This needs at least one group, because an empty list has no
        ' index 0.
        If Not foundGroup Then Me.AuthorisationGroupComboBox.SelectedIndex = 0

        ' The & "" turns a Nothing status into an empty string before it is passed on.
        GridHelper.BindButtonLink(HelpButton, AppEnvironment.DefaultStatus & "")
    End Sub

    ''' <summary>
    ''' Pass in the selected user (Nothing for a group policy) and the rights to edit
    ''' </summary>
    ''' <param name="selectedUser"></param>
    ''' <remarks></remarks>
    Friend Sub LoadUserRights(ByVal selectedUser As AdvantageCommonCode.Licencing.User, ByVal userRights As PurchaseOrderUserRights)
        ' Raised before any control is touched, so the CheckedChanged notices in ShowNotice are
        ' suppressed while the stored values are applied. It is cleared again at the end of this
        ' method.
        rightsLoaded = True
        currentRights = userRights

        ' No user means a group policy. The policy name becomes editable, and the per-user
        ' controls (authorisation group, group policy choice and block button) are hidden.
        If selectedUser Is Nothing Then
            policy = True
            UserNameLabel.Text = "Policy: " & userRights.name & "    (values restricted or blocked on all users in team)"
            GroupPolicyLabel.Visible = False
            GroupPolicyComboBox.Visible = False
            NewUserNameLabel.Visible = True
            NewUserNameTextBox.Visible = True
            NewUserNameTextBox.Text = userRights.name
            AuthorisationGroupComboBox.Visible = False
            AuthorisationGroupLabel.Visible = False
            ToggleAccessButton.Visible = False
        Else
            policy = False
            ' Policy name
            UserNameLabel.Text = "User:  " & selectedUser.name

            Dim foundPolicy As Boolean = False
            ' Lists the existing policies behind a freshly constructed entry, which is the item
            ' selected when the user's groupPolicyId matches none of them.
            Dim groupPolicies As List(Of PurchaseOrderUserRights) = getGroupPolicies(False)
            GroupPolicyComboBox.Items.Add(New PurchaseOrderUserRights)
            For Each purchaseOrderPolicy As PurchaseOrderUserRights In groupPolicies
                GroupPolicyComboBox.Items.Add(purchaseOrderPolicy)
                ' Selecting an item here raises GroupPolicyComboBox_SelectedIndexChanged while
                ' rightsLoaded is still True. A linked policy's settings are therefore copied into
                ' currentRights before LoadGuiData runs below.
                If purchaseOrderPolicy.id = userRights.groupPolicyId Then
                    GroupPolicyComboBox.SelectedItem = purchaseOrderPolicy
                    foundPolicy = True
                End If
            Next
            If Not foundPolicy Then
                GroupPolicyComboBox.SelectedIndex = 0
            End If
            ' Only the label's text and visibility change here. The name text box itself is shown
            ' only in the policy branch.
            NewUserNameLabel.Text = "Save template as"
            NewUserNameLabel.Visible = True
        End If

        ' Load the data into the GUI
        LoadGuiData()
        ' Runs after LoadGuiData so that the team controls' visibility follows the loaded
        ' canRaiseInOtherGroup and restrictTeams values.
        EnableDisableRestrictManageButtons_SizeChange()

        Me.rightsLoaded = False
    End Sub

    ''' <summary>
    ''' Apply loaded Rights to form
    ''' </summary>
    Private Sub LoadGuiData()

        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        ' Nominal codes
        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        If currentRights.areNominalsRestricted = True Then
            ' Each restriction category maps to a pair of radios. Checking one unchecks its
            ' partner and fires the CheckedChanged handler that shows or hides the matching Select
            ' button.
            NominalsRestrictedRadio.Checked = True
        Else
            NominalsOpenRadio.Checked = True
        End If

        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        ' Suppliers
        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        If currentRights.areSuppliersRestricted = True Then
            SuppliersRestrictedRadio.Checked = True
        Else
            SuppliersOpenRadio.Checked = True
        End If

        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        ' Departments
        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        If currentRights.areDepartmentsRestricted = True Then
            DepartmentsRestrictedRadio.Checked = True
        Else
            DepartmentsOpenRadio.Checked = True
        End If

        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        ' Products
        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        If currentRights.areProductsRestricted = True Then
            ProductsRestrictedRadio.Checked = True
        Else
            ProductsOpenRadio.Checked = True
        End If

        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        ' Funds
        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        If currentRights.areFundsRestricted = True Then
            FundsRestrictedRadio.Checked = True
        Else
            FundsOpenRadio.Checked = True
        End If

        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        ' Projects
        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        If currentRights.areProjectsRestricted = True Then
            ProjectsRestrictedRadio.Checked = True
        Else
            ProjectsOpenRadio.Checked = True
        End If

        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        ' Cost Codes
        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        If currentRights.areCostCodesRestricted = True Then
            CostCodesRestrictedRadio.Checked = True
        Else
            CostCodesOpenRadio.Checked = True
        End If

        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        ' Max value of unathorised orders
        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        MaxOrderValueTextBox.Text = Format(currentRights.maxUnauthorisedPurchaseOrderValue, "#0.00")

        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        ' Other options
        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        CanRaiseInOtherGroupCheckBox.Checked = currentRights.canRaiseInOtherGroup
        CanProcessInvoicesCheckBox.Checked = currentRights.canProcessInvoices
        ' The stored access levels are the combo indexes themselves, so the order of items in
        ' these three combo boxes defines what each stored number means. The save reads
        ' SelectedIndex back in the same way.
        PoAccessComboBox.SelectedIndex = currentRights.poAccess
        DeliveriesAccessComboBox.SelectedIndex = currentRights.poAccessDeliveries
        GrniAccessComboBox.SelectedIndex = currentRights.poAccessGrni
        ' The rights store negative flags, so the checkboxes show the inverse:
        ' cannotEditSupplierAddress = True leaves the box unchecked.
        EditSupplierAddressCheckBox.Checked = Not currentRights.cannotEditSupplierAddress
        EditDeliveryAddressCheckBox.Checked = Not currentRights.cannotEditDeliveryAddress
        CanEditPurchaseOrdersCheckBox.Checked = currentRights.canEditPurchaseOrders
        CanCancelPurchaseOrdersCheckBox.Checked = currentRights.canCancelPurchaseOrders
        CanUncancelPurchaseOrdersCheckBox.Checked = currentRights.canUncancelPurchaseOrders
        ' These three flags are always loaded and saved, but their checkboxes are visible only
        ' when the system settings enable admin editing.
        Dim isAdmin As Boolean = PurchaseOrderModule.GetSystemSettings().enableAdminEditing
        CanEditPurchaseOrdersCheckBox.Visible = isAdmin
        CanCancelPurchaseOrdersCheckBox.Visible = isAdmin
        CanUncancelPurchaseOrdersCheckBox.Visible = isAdmin
        CanEditBudgetsCheckBox.Checked = currentRights.canEditBudgets
        ' The button's Tag holds the blocked flag as a Boolean, and both SetBlockButtonAppearance
        ' and the save read it from there.
        ToggleAccessButton.Tag = currentRights.accessBlocked
        SetBlockButtonAppearance()
        RestrictTeamsCheckBox.Checked = currentRights.restrictTeams
        CanSeeSensitiveNominalsCheckBox.Checked = currentRights.canSeeSensitiveNominals
        CanUpdatePriceCheckBox.Checked = currentRights.canUpdatePriceWhenDelivering

        ' Rebuilt from scratch on each call, because LoadGuiData also runs whenever a group policy
        ' is chosen.
        TeamsListBox.Items.Clear()
        For Each purchaseOrderAuthGroup As PurchaseOrderAuthorisationGroup In PurchaseOrderModule._authorisationGroups
            Dim index As Integer = TeamsListBox.Items.Add(purchaseOrderAuthGroup)
            ' A Nothing list leaves every team unselected. Example: groups 3, 5 and 8 with
            ' teamsCanRaiseIn {5} select only index 1.
            If Not currentRights.teamsCanRaiseIn Is Nothing Then
                If currentRights.teamsCanRaiseIn.Contains(purchaseOrderAuthGroup.id) Then
                    TeamsListBox.SelectedIndices.Add(index)
                End If
            End If
        Next
    End Sub

#End Region
#Region "Save"
    ''' <summary>
    ''' Returns the same object LoadUserRights received, carrying the edits made on this form. The
    ''' caller uses it once the dialog has returned OK.
    ''' </summary>
    Friend Function GetUserRights() As PurchaseOrderUserRights
        Return currentRights
    End Function
    ''' <summary>
    ''' Copies every control back into currentRights in the order shown. An early Exit Sub leaves
    ''' the form open without setting DialogResult to OK.
    ''' </summary>
    Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        ' Nominal codes
        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        If NominalsOpenRadio.Checked Then
            currentRights.areNominalsRestricted = False
        Else
            currentRights.areNominalsRestricted = True
        End If
        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        ' Suppliers
        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        If SuppliersOpenRadio.Checked Then
            currentRights.areSuppliersRestricted = False
        Else
            currentRights.areSuppliersRestricted = True
        End If

        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        ' Departments
        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        If DepartmentsOpenRadio.Checked Then
            currentRights.areDepartmentsRestricted = False
        Else
            currentRights.areDepartmentsRestricted = True
        End If

        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        ' Products
        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        If ProductsOpenRadio.Checked Then
            currentRights.areProductsRestricted = False
        Else
            currentRights.areProductsRestricted = True
        End If

        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        ' Funds
        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        If FundsOpenRadio.Checked Then
            currentRights.areFundsRestricted = False
        Else
            currentRights.areFundsRestricted = True
        End If

        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        ' Projects
        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        If ProjectsOpenRadio.Checked Then
            currentRights.areProjectsRestricted = False
        Else
            currentRights.areProjectsRestricted = True
        End If

        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        ' Cost Codes
        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        If CostCodesOpenRadio.Checked Then
            currentRights.areCostCodesRestricted = False
        Else
            currentRights.areCostCodesRestricted = True
        End If

        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        ' Max value of unathorised orders
        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        Try
            ' If parsing raises RecoverableException, the save ends here and the form stays open
            ' so the value can be corrected.
            currentRights.maxUnauthorisedPurchaseOrderValue = NumericInputHelpers.ParseDecimalText(MaxOrderValueTextBox.Text)
        Catch exit_sub As RecoverableException
            Exit Sub
        End Try

        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        ' Other options
        ' -------------------------------------------------------------------------------------------------------------------------------------------------------
        currentRights.authorisationGroup = AuthorisationGroupComboBox.SelectedItem.id
        currentRights.authorisationGroupName = AuthorisationGroupComboBox.SelectedItem.name
        currentRights.authorisationGroupParentId = DirectCast(AuthorisationGroupComboBox.SelectedItem, PurchaseOrderAuthorisationGroup).parentGroupId
        currentRights.canRaiseInOtherGroup = CanRaiseInOtherGroupCheckBox.Checked
        currentRights.canProcessInvoices = CanProcessInvoicesCheckBox.Checked
        currentRights.poAccess = PoAccessComboBox.SelectedIndex
        currentRights.poAccessDeliveries = DeliveriesAccessComboBox.SelectedIndex
        currentRights.poAccessGrni = GrniAccessComboBox.SelectedIndex
        currentRights.cannotEditSupplierAddress = Not EditSupplierAddressCheckBox.Checked
        currentRights.cannotEditDeliveryAddress = Not EditDeliveryAddressCheckBox.Checked
        currentRights.canEditPurchaseOrders = CanEditPurchaseOrdersCheckBox.Checked
        currentRights.canCancelPurchaseOrders = CanCancelPurchaseOrdersCheckBox.Checked
        currentRights.canUncancelPurchaseOrders = CanUncancelPurchaseOrdersCheckBox.Checked
        ' Policies take their name from the name box, and the name must not match another
        ' policy's. The id check lets a policy keep its own name. Example: saving policy 4 as
        ' "Buyers" stops only if a policy with a different id is already called "Buyers".
        If policy Then
            currentRights.name = NewUserNameTextBox.Text
            For Each purchaseOrderPolicy As PurchaseOrderUserRights In getGroupPolicies(False)
                If purchaseOrderPolicy.name = currentRights.name And Not purchaseOrderPolicy.id = currentRights.id Then
                    MessageBox.Show("Name already exists. A policy with this name already exists.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            Next
        Else
            ' For a user, stores the id of the chosen combo entry, which is the constructed
            ' entry's id when no policy is chosen.
            currentRights.groupPolicyId = DirectCast(GroupPolicyComboBox.SelectedItem, PurchaseOrderUserRights).id
        End If
        currentRights.canEditBudgets = CanEditBudgetsCheckBox.Checked
        currentRights.accessBlocked = CType(ToggleAccessButton.Tag, Boolean)
        currentRights.restrictTeams = RestrictTeamsCheckBox.Checked
        ' The list is replaced rather than edited, so deselected teams drop out. Example: with
        ' groups 3, 5 and 8 listed and indexes 0 and 2 selected, teamsCanRaiseIn becomes {3, 8}.
        ' Selections are saved even when the list is hidden.
        currentRights.teamsCanRaiseIn = New List(Of Integer)
        For I = 0 To TeamsListBox.SelectedIndices.Count - 1
            currentRights.teamsCanRaiseIn.Add(DirectCast(TeamsListBox.Items(TeamsListBox.SelectedIndices(I)), PurchaseOrderAuthorisationGroup).id)
        Next
        currentRights.canSeeSensitiveNominals = CanSeeSensitiveNominalsCheckBox.Checked
        currentRights.canUpdatePriceWhenDelivering = CanUpdatePriceCheckBox.Checked
        ' Setting DialogResult before Close lets a ShowDialog caller see OK and then call
        ' GetUserRights.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

#End Region
#Region "Click Events"
    ''' <summary>
    ''' Both radios of a pair share one handler because each raises CheckedChanged when the choice
    ''' flips. The Select button is shown only while the Restricted radio is checked; the handlers
    ''' below follow the same pattern.
    ''' </summary>
    Private Sub NominalsRestriction_CheckedChanged(sender As Object, e As EventArgs) Handles NominalsRestrictedRadio.CheckedChanged, NominalsOpenRadio.CheckedChanged
        SelectNominalsButton.Visible = NominalsRestrictedRadio.Checked
    End Sub
    Private Sub SuppliersRestriction_CheckedChanged(sender As Object, e As EventArgs) Handles SuppliersRestrictedRadio.CheckedChanged, SuppliersOpenRadio.CheckedChanged
        SelectSuppliersButton.Visible = SuppliersRestrictedRadio.Checked
    End Sub
    Private Sub DepartmentsRestriction_CheckedChanged(sender As Object, e As EventArgs) Handles DepartmentsRestrictedRadio.CheckedChanged, DepartmentsOpenRadio.CheckedChanged
        SelectDepartmentsButton.Visible = DepartmentsRestrictedRadio.Checked
    End Sub
    Private Sub ProductsRestriction_CheckedChanged(sender As Object, e As EventArgs) Handles ProductsRestrictedRadio.CheckedChanged, ProductsOpenRadio.CheckedChanged
        SelectProductsButton.Visible = ProductsRestrictedRadio.Checked
    End Sub
    Private Sub FundsRestriction_CheckedChanged(sender As Object, e As EventArgs) Handles FundsRestrictedRadio.CheckedChanged, FundsOpenRadio.CheckedChanged
        SelectFundsButton.Visible = FundsRestrictedRadio.Checked
    End Sub
    Private Sub ProjectsRestriction_CheckedChanged(sender As Object, e As EventArgs) Handles ProjectsRestrictedRadio.CheckedChanged, ProjectsOpenRadio.CheckedChanged
        SelectProjectsButton.Visible = ProjectsRestrictedRadio.Checked
    End Sub
    Private Sub CostCodesRestriction_CheckedChanged(sender As Object, e As EventArgs) Handles CostCodesRestrictedRadio.CheckedChanged, CostCodesOpenRadio.CheckedChanged
        SelectCostCodesButton.Visible = CostCodesRestrictedRadio.Checked
    End Sub
#End Region

#Region "Text Boxes"

    Private Sub MaxOrderValueTextBox_KeyPress(ByVal sender As TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MaxOrderValueTextBox.KeyPress
        NumericInputHelpers.FilterDecimalKeyPress(sender, e)
    End Sub

    Private Sub MaxOrderValueTextBox_LostFocus(ByVal sender As TextBox, ByVal e As System.EventArgs) Handles MaxOrderValueTextBox.LostFocus

        ' Writes the value into currentRights as soon as focus leaves the box, not only on save.
        ' It then reformats the text with two decimals, so 12.5 becomes 12.50 and 7 becomes 7.00.
        currentRights.maxUnauthorisedPurchaseOrderValue = Convert.ToDouble(NumericInputHelpers.ParseDecimalText(sender.Text))
        sender.Text = Format(currentRights.maxUnauthorisedPurchaseOrderValue, "#0.00")
    End Sub

#End Region
#Region "Manage Clicks"
    ''' <summary>
    ''' Each Select handler loads every record of its kind, lets the user pick through
    ''' performAccountRestriction and replaces the matching allowed list. A cancelled picker raises
    ''' RecoverableException, which skips the assignment and leaves the previous list in place.
    ''' </summary>
    Private Sub btnNominalsClick(sender As Object, e As EventArgs) Handles SelectNominalsButton.Click
        Try
            ' -------------------------------------------------------------------------------------------------------------------------------------------------------
            ' Nominal codes
            ' -------------------------------------------------------------------------------------------------------------------------------------------------------
            Dim nominals As List(Of SageDataObject) = New List(Of SageDataObject)
            nominals.AddRange(PurchaseOrderModule.GetPurchaseNominalCodes(False, False, Nothing))
            currentRights.allowedNominalCodes = performAccountRestriction(nominals, currentRights.allowedNominalCodes)
        Catch exit_sub As RecoverableException
            ' Do nothing.
        End Try
    End Sub
    Private Sub btnSupplierClick(sender As Object, e As EventArgs) Handles SelectSuppliersButton.Click
        Try
            ' -------------------------------------------------------------------------------------------------------------------------------------------------------
            ' Supplier codes
            ' -------------------------------------------------------------------------------------------------------------------------------------------------------
            Dim suppliers As List(Of SageDataObject) = New List(Of SageDataObject)
            suppliers.AddRange(SupplierFunctions.SupplierCode.getSupplierCodes(Constants.AccountFilter.All, False, False, False, False, Nothing, Nothing))
            currentRights.allowedSupplierCodes = performAccountRestriction(suppliers, currentRights.allowedSupplierCodes)
        Catch exit_sub As RecoverableException
            ' Do nothing.
        End Try
    End Sub
    Private Sub btnDepartmentClick(ByVal sender As Object, e As EventArgs) Handles SelectDepartmentsButton.Click
        Try
            ' -------------------------------------------------------------------------------------------------------------------------------------------------------
            ' Department codes
            ' -------------------------------------------------------------------------------------------------------------------------------------------------------
            Dim departments As List(Of SageDataObject) = New List(Of SageDataObject)
            departments.AddRange(DepartmentFunctions.DepartmentCode.getDepartmentCodes(Constants.AccountFilter.All, False, False, False, Nothing))
            Me.currentRights.allowedDepartmentCodes = performAccountRestriction(departments, Me.currentRights.allowedDepartmentCodes)
        Catch exit_sub As RecoverableException
            ' Do nothing.
        End Try
    End Sub
    Private Sub btnProductClick(ByVal sender As Object, e As EventArgs) Handles SelectProductsButton.Click
        Try
            ' -------------------------------------------------------------------------------------------------------------------------------------------------------
            ' Product codes
            ' -------------------------------------------------------------------------------------------------------------------------------------------------------
            Dim products As List(Of SageDataObject) = New List(Of SageDataObject)
            products.AddRange(ProductFunctions.ProductCode.getProductCodes(Constants.AccountFilter.All, False, True, Constants.OpenStatus.All, False, False, Nothing))
            currentRights.allowedProductRefs = performAccountRestriction(products, currentRights.allowedProductRefs)

        Catch exit_sub As RecoverableException
            ' Do nothing.
        End Try
    End Sub
    Private Sub btnFundClick(ByVal sender As Object, e As EventArgs) Handles SelectFundsButton.Click
        Try
            ' -------------------------------------------------------------------------------------------------------------------------------------------------------
            ' Fund codes
            ' -------------------------------------------------------------------------------------------------------------------------------------------------------
            Dim funds As List(Of SageDataObject) = New List(Of SageDataObject)
            funds.AddRange(CharityFundFunctions.CharityFund.getCharityFunds(Constants.AccountFilter.All, False, False, False, Nothing))
            Me.currentRights.allowedFundNumbers = performAccountRestriction(funds, Me.currentRights.allowedFundNumbers)

        Catch exit_sub As RecoverableException
            ' Do nothing.
        End Try
    End Sub

    Private Sub btnProjectsClick(ByVal sender As Object, e As EventArgs) Handles SelectProjectsButton.Click
        Try
            ' -------------------------------------------------------------------------------------------------------------------------------------------------------
            ' Project codes
            ' -------------------------------------------------------------------------------------------------------------------------------------------------------
            Dim projects As List(Of SageDataObject) = New List(Of SageDataObject)
            projects.AddRange(ProjectFunctions.Project.getProjects(Constants.AccountFilter.All, False, False, False, Nothing, Nothing))
            Me.currentRights.allowedProjectCodes = performAccountRestriction(projects, Me.currentRights.allowedProjectCodes)
        Catch exit_sub As RecoverableException
            ' Do nothing.
        End Try
    End Sub
    Private Sub btnCostCodesClick(ByVal sender As Object, e As EventArgs) Handles SelectCostCodesButton.Click
        Try
            ' -------------------------------------------------------------------------------------------------------------------------------------------------------
            ' Cost codes
            ' -------------------------------------------------------------------------------------------------------------------------------------------------------
            Dim costCodes As List(Of SageDataObject) = New List(Of SageDataObject)
            costCodes.AddRange(CostCodeFunctions.CostCode.getCostCodes(Constants.AccountFilter.All, False, False, False, Nothing))
            Me.currentRights.allowedCostCodes = performAccountRestriction(costCodes, Me.currentRights.allowedCostCodes)
        Catch exit_sub As RecoverableException
            ' Do nothing.
        End Try
    End Sub

    ''' <summary>
    ''' Shows the account picker modally over the given records and returns the picked codes.
    ''' Callers assign the result straight onto the rights, so cancelling must throw rather than
    ''' return a list that would overwrite the current codes.
    ''' </summary>
    Private Function performAccountRestriction(ByVal accounts As List(Of SageDataObject), ByVal allowedAccounts As List(Of String)) As List(Of String)
        ' ----------------------------------------------------------------------------------------------------------------------------------------------------
        ' Prepare the records for the selection form, taking the currently allowed codes into account.
        ' ----------------------------------------------------------------------------------------------------------------------------------------------------
        SageDataObject.removeAllowedCodes(accounts, allowedAccounts)

        ' A new picker is created for each call, so no selection carries over between categories.
        Dim f As FrmAccountRestriction = New FrmAccountRestriction
        f.loadForm(accounts)

        ' The user could have cancelled the selection.
        If f.ShowDialog() = DialogResult.OK Then
            ' The picker's allowed records become the List(Of String) that the calling handler
            ' stores on the rights.
            Return SageDataObject.getFilteredObjects(f.getAllowedAccounts())
        Else
            Throw New RecoverableException()
        End If

    End Function

#End Region

#Region "Purchase access"

    ''' <summary>
    ''' Applies a chosen group policy to the user being edited. Any id other than 0 copies the
    ''' policy's settings into currentRights, redraws the form from them and locks the controls the
    ''' policy governs. Choosing id 0 unlocks those controls but keeps whatever values were copied
    ''' earlier.
    ''' </summary>
    Private Sub GroupPolicyComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles GroupPolicyComboBox.SelectedIndexChanged
        Dim chosenPolicy As PurchaseOrderUserRights = DirectCast(GroupPolicyComboBox.SelectedItem, PurchaseOrderUserRights)


        ' Example: picking a policy with id 4 gives enabled = False, so every control listed below
        ' is disabled.
        Dim enabled As Boolean = chosenPolicy.id = 0
        If Not enabled Then
            currentRights.applyGroupPolicySettings(chosenPolicy)
            ' LoadGuiData changes checkboxes here. When the user picks a policy after loading,
            ' rightsLoaded is False, so ShowNotice can appear for the budget, sensitive-nominal
            ' and price boxes.
            LoadGuiData()
        End If


        ' Only the controls listed here are locked. The PO and deliveries access combos, the
        ' budget, sensitive-nominal and price checkboxes, the authorisation group and the block
        ' button stay editable under a policy.
        MaxOrderValueTextBox.Enabled = enabled
        CanRaiseInOtherGroupCheckBox.Enabled = enabled
        CanProcessInvoicesCheckBox.Enabled = enabled
        NominalsOpenRadio.Enabled = enabled
        NominalsRestrictedRadio.Enabled = enabled
        SuppliersOpenRadio.Enabled = enabled
        SuppliersRestrictedRadio.Enabled = enabled
        DepartmentsOpenRadio.Enabled = enabled
        DepartmentsRestrictedRadio.Enabled = enabled
        ProductsOpenRadio.Enabled = enabled
        ProductsRestrictedRadio.Enabled = enabled
        FundsOpenRadio.Enabled = enabled
        FundsRestrictedRadio.Enabled = enabled
        ProjectsOpenRadio.Enabled = enabled
        ProjectsRestrictedRadio.Enabled = enabled
        CostCodesOpenRadio.Enabled = enabled
        CostCodesRestrictedRadio.Enabled = enabled
        SelectNominalsButton.Enabled = enabled
        SelectSuppliersButton.Enabled = enabled
        SelectDepartmentsButton.Enabled = enabled
        SelectProductsButton.Enabled = enabled
        SelectFundsButton.Enabled = enabled
        SelectProjectsButton.Enabled = enabled
        SelectCostCodesButton.Enabled = enabled
        GrniAccessComboBox.Enabled = enabled
        EditSupplierAddressCheckBox.Enabled = enabled
        EditDeliveryAddressCheckBox.Enabled = enabled
        CanEditPurchaseOrdersCheckBox.Enabled = enabled
        CanCancelPurchaseOrdersCheckBox.Enabled = enabled
        CanUncancelPurchaseOrdersCheckBox.Enabled = enabled
        RestrictTeamsCheckBox.Enabled = enabled
        TeamsListBox.Enabled = enabled
    End Sub

    ''' <summary>
    ''' Warns whenever one of the three sensitive checkboxes changes outside LoadUserRights. The
    ''' message only informs; the new checked state is kept.
    ''' </summary>
    Private Sub ShowNotice(ByVal sender As Object, e As EventArgs) Handles CanEditBudgetsCheckBox.CheckedChanged, CanSeeSensitiveNominalsCheckBox.CheckedChanged, CanUpdatePriceCheckBox.CheckedChanged
        If Not rightsLoaded Then
            MessageBox.Show("This field cannot be updated unit the supervisor has acknowledged that they understand this access may duplicate new or existing transactions and possibly cause further issues. For additional information please reffer to the information tooltip.", "Check state change", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub


#End Region
#Region "Blocked Users"

    ''' <summary>
    ''' Flips the Boolean kept in Tag. The blocked state reaches currentRights only when the form is
    ''' saved.
    ''' </summary>
    Private Sub ToggleAccessButton_Click(sender As Object, e As EventArgs) Handles ToggleAccessButton.Click
        ToggleAccessButton.Tag = Not ToggleAccessButton.Tag
        SetBlockButtonAppearance()
    End Sub

    ''' <summary>
    ''' A red "Un-Block" button means the rights are currently blocked, and a green "Block" button
    ''' means access is open.
    ''' </summary>
    Private Sub SetBlockButtonAppearance()
        If CType(ToggleAccessButton.Tag, Boolean) Then
            ToggleAccessButton.Text = "Un-Block"
            ToggleAccessButton.BackColor = Color.OrangeRed
        Else
            ToggleAccessButton.Text = "Block"
            ToggleAccessButton.BackColor = Color.Green
        End If
    End Sub

#End Region

#Region "Teams"

    Private Sub ShowRelevantRaiseInTeams(ByVal sender As Object, e As EventArgs) Handles CanRaiseInOtherGroupCheckBox.CheckedChanged
        EnableDisableRestrictManageButtons_SizeChange()
    End Sub
    ''' <summary>
    ''' The restrict-teams option is visible only while raising in other groups is allowed. The team
    ''' list is then recomputed from both boxes.
    ''' </summary>
    Private Sub EnableDisableRestrictManageButtons_SizeChange()
        RestrictTeamsCheckBox.Visible = CanRaiseInOtherGroupCheckBox.Checked
        UpdateTeamsCanRaiseInVisibility()

    End Sub
    Private Sub RaiseInTeamChanged(ByVal sender As Object, e As EventArgs) Handles RestrictTeamsCheckBox.CheckedChanged
        UpdateTeamsCanRaiseInVisibility()
    End Sub
    ''' <summary>
    ''' The team list shows only when both boxes are checked. Example: CanRaiseInOtherGroup checked
    ''' with RestrictTeams unchecked hides the list, and unchecking CanRaiseInOtherGroup hides both
    ''' the list and the restrict box.
    ''' </summary>
    Private Sub UpdateTeamsCanRaiseInVisibility()
        TeamsListBox.Visible = CanRaiseInOtherGroupCheckBox.Checked And RestrictTeamsCheckBox.Checked
    End Sub

#End Region

End Class
