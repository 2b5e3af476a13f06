Imports System.ComponentModel
''' <summary>
''' Joins the names the editor's parts give one control: the accessors of LedgerDocumentForm.Saving.vb
''' point at the control the designer part (LedgerDocumentForm.InitializeComponent.vb) creates or at the
''' field LedgerDocumentForm.PopulateFromDocument.vb declares, which JoinDesignerControls sets to the
''' designer's control; it also attaches the handlers nothing attaches.
''' </summary>
Partial Public NotInheritable Class LedgerDocumentForm

    ' The accessors of LedgerDocumentForm.Saving.vb
    Private ReadOnly GetAccountComboBox As Func(Of Object) = Function() AccountComboBox
    ''' <summary>
    ''' Each getter is a lambda that reads its field when it is called, not when the form is built,
    ''' so it returns whatever JoinDesignerControls has since put in that field.
    ''' </summary>
    Private ReadOnly GetActionButton As Func(Of Object) = Function() ActionButton
    Private ReadOnly GetAddress1TextBox As Func(Of Object) = Function() Address1TextBox
    Private ReadOnly GetAddress2TextBox As Func(Of Object) = Function() Address2TextBox
    Private ReadOnly GetAddress3TextBox As Func(Of Object) = Function() Address3TextBox
    Private ReadOnly GetAddress4TextBox As Func(Of Object) = Function() Address4TextBox
    Private ReadOnly GetAddress5TextBox As Func(Of Object) = Function() Address5TextBox
    Private ReadOnly GetAnalysis3TextBox As Func(Of Object) = Function() Analysis3TextBox
    ''' <summary>
    ''' This getter returns CarriageNetTotalTextBox, which JoinDesignerControls points at
    ''' SummaryTextBox3, not the entry box CarriageNetTextBox.
    ''' </summary>
    Private ReadOnly GetCarriageNetSummaryTextBox As Func(Of Object) = Function() CarriageNetTotalTextBox
    Private ReadOnly GetCarriageNetTextBox As Func(Of Object) = Function() CarriageNetTextBox
    Private ReadOnly GetCarriageTaxSummaryTextBox As Func(Of Object) = Function() CarriageTaxTotalTextBox
    ''' <summary>
    ''' This getter and GetReferenceNumberTextBox both return ReferenceTextBox, so the two names
    ''' read the same control, which also gets the OnAmountFieldLeave handler.
    ''' </summary>
    Private ReadOnly GetCarriageTaxTextBox As Func(Of Object) = Function() ReferenceTextBox
    Private ReadOnly GetCategoryComboBox As Func(Of Object) = Function() CategoryComboBox
    Private ReadOnly GetCommentTextBox As Func(Of Object) = Function() CommentTextBox
    Private ReadOnly GetContactNameTextBox As Func(Of Object) = Function() ContactTextBox
    Private ReadOnly GetCostCodeComboBox As Func(Of Object) = Function() CostCodeComboBox
    Private ReadOnly GetDeliveryAddress1TextBox As Func(Of Object) = Function() DeliveryAddress1TextBox
    Private ReadOnly GetDeliveryAddress2TextBox As Func(Of Object) = Function() DeliveryAddress2TextBox
    Private ReadOnly GetDeliveryAddress3TextBox As Func(Of Object) = Function() DeliveryAddress3TextBox
    Private ReadOnly GetDeliveryAddress4TextBox As Func(Of Object) = Function() DeliveryAddress4TextBox
    Private ReadOnly GetDeliveryAddress5TextBox As Func(Of Object) = Function() DeliveryAddress5TextBox
    Private ReadOnly GetDocumentTabControl As Func(Of Object) = Function() DocumentTabControl
    Private ReadOnly GetDueDatePicker As Func(Of Object) = Function() DueDatePicker
    Private ReadOnly GetDueDateTextBox As Func(Of Object) = Function() DueDateTextBox
    Private ReadOnly GetGrossTotalTextBox As Func(Of Object) = Function() SummaryTotalTextBox
    Private ReadOnly GetItemsNetTextBox As Func(Of Object) = Function() ItemsNetTextBox
    Private ReadOnly GetItemsTaxTextBox As Func(Of Object) = Function() ItemsTaxTextBox
    Private ReadOnly GetLineItemsGrid As Func(Of Object) = Function() LineItemsGrid
    Private ReadOnly GetNameTextBox As Func(Of Object) = Function() AccountNameTextBox
    Private ReadOnly GetNetCurrencyLabel As Func(Of Object) = Function() SummaryLabel1
    Private ReadOnly GetNotes1TextBox As Func(Of Object) = Function() Notes1TextBox
    Private ReadOnly GetNotes2TextBox As Func(Of Object) = Function() Notes2TextBox
    Private ReadOnly GetNotes3TextBox As Func(Of Object) = Function() Notes3TextBox
    Private ReadOnly GetOrderDatePicker As Func(Of Object) = Function() OrderDatePicker
    Private ReadOnly GetOrderNumberTextBox As Func(Of Object) = Function() OrderNumberTextBox
    Private ReadOnly GetProjectComboBox As Func(Of Object) = Function() ProjectComboBox
    Private ReadOnly GetReferenceNumberTextBox As Func(Of Object) = Function() ReferenceTextBox
    Private ReadOnly GetStatusComboBox As Func(Of Object) = Function() StatusComboBox
    Private ReadOnly GetSupplierTextBox As Func(Of Object) = Function() SupplierTextBox
    Private ReadOnly GetTakenByTextBox As Func(Of Object) = Function() TakenByTextBox
    Private ReadOnly GetTaxCurrencyLabel As Func(Of Object) = Function() SummaryLabel2
    Private ReadOnly GetTelephoneTextBox As Func(Of Object) = Function() TelephoneTextBox
    Private ReadOnly GetTotalCurrencyLabel As Func(Of Object) = Function() SummaryTotalLabel
    Private ReadOnly GetTotalTextBox As Func(Of Object) = Function() TotalTextBox
    Private ReadOnly GetTypeComboBox As Func(Of Object) = Function() TypeComboBox
    ''' <summary>
    ''' Each setter replaces the field itself, so every getter reading that field returns the new
    ''' control from then on; for example, SetReferenceTextBox changes what both
    ''' GetCarriageTaxTextBox and GetReferenceNumberTextBox return.
    ''' </summary>
    Private ReadOnly SetActionButton As Action(Of Object) = Sub(value) ActionButton = value
    Private ReadOnly SetCarriageNetTextBox As Action(Of Object) = Sub(value) CarriageNetTextBox = value
    Private ReadOnly SetNetCurrencyLabel As Action(Of Object) = Sub(value) SummaryLabel1 = value
    Private ReadOnly SetReferenceTextBox As Action(Of Object) = Sub(value) ReferenceTextBox = value
    Private ReadOnly SetTaxCurrencyLabel As Action(Of Object) = Sub(value) SummaryLabel2 = value
    Private ReadOnly SetTotalCurrencyLabel As Action(Of Object) = Sub(value) SummaryTotalLabel = value

    ' Names no part creates: plain controls, not shown on the form
    Private btnCancelled As New Button
    Private btnSaveAsPendingDevelopment As New Button
    Private cboPriceList As New ComboBox
    Private cboPrintTemplate As New ComboBox
    Private cboProductList As New ComboBox
    Private cboSageDelAct1 As New ComboBox
    Private cmdRaiseInOtherGroup As New Button
    Private lblPendingDevelopment As New Label
    Private lblPrice As New Label
    Private lblProduct As New Label
    Private lblQty As New Label
    Private txtCISXXRate As New TextBox
    Private txtElecRate As New TextBox
    Private txtGasRate As New TextBox
    ''' <summary>
    ''' OnAmountFieldLeave compares its sender to this instance by reference, so only this exact box
    ''' makes it pass True to RecalculateTotals.
    ''' </summary>
    Private txtHeaderDiscount As New TextBox
    Private txtInvoiceStatus As New TextBox
    Private txtLiftAndAccessories As New TextBox
    Private txtOnHold As New TextBox
    Private txtPOLocation As New TextBox
    Private txtProjectRef As New TextBox
    Private txtProjectRef2 As New TextBox
    Private txtQuantity As New TextBox
    Private txtTransactionsPosted As New TextBox
    Private txtWaterRate As New TextBox

    ' ---- The members the memorise and recall dialogs call ----
    ''' <summary>The order as it would be written, set by queryPoToWrite.</summary>
    Friend aPO As PurchaseOrderFunctions.PurchaseOrder = Nothing

    ''' <summary>Copies the form into the document and takes it as the order to write.</summary>
    Friend Sub queryPoToWrite()
        ' The copy must run first so the order taken below holds the form's current values, not
        ' the last saved ones.
        CopyFormToDocument()
        ' CType throws an InvalidCastException when the current document is not a PurchaseOrder,
        ' so aPO is not set on other document types.
        aPO = CType(_currentDocument, PurchaseOrderFunctions.PurchaseOrder)
    End Sub

    ''' <summary>Puts the document in place of the one being edited.</summary>
    Friend Sub CancelDocument(document As LedgerDocumentFunctions.LedgerDocument, skipLineItems As Boolean)
        ' skipLineItems is passed through unchanged.
        PopulateFromDocument(document, skipLineItems)
    End Sub

    ''' <summary>
    ''' Points the fields LedgerDocumentForm.PopulateFromDocument.vb declares at the controls
    ''' InitializeComponent creates; a field with no such
    ''' control gets a plain control of its type that is not shown.
    ''' </summary>
    Private Sub JoinDesignerControls()
        ' These joins must run before the loop below, which fills only properties still Nothing,
        ' and before the AddHandler calls, which attach to whichever object each name holds at
        ' that moment.
        DocumentTabControl = MainTabControl : OrderDatePicker = DocumentDatePicker : DueDatePicker = OptionalDatePicker
        AccountComboBox = HeaderDropdown1 : ProjectComboBox = HeaderDropdown2 : CostCodeComboBox = HeaderDropdown3
        DocumentNumberTextBox = HeaderCodeTextBox : AccountNameTextBox = AdditionalLeftTextBox1
        Address1TextBox = AdditionalLeftTextBox2 : Address2TextBox = AdditionalLeftTextBox3 : Address3TextBox = AdditionalLeftTextBox4 : Address4TextBox = AdditionalLeftTextBox5
        DeliveryAddress1TextBox = AdditionalRightTextBox1 : DeliveryAddress2TextBox = AdditionalRightTextBox2 : DeliveryAddress3TextBox = AdditionalRightTextBox3 : DeliveryAddress4TextBox = AdditionalCodeTextBox
        Notes1TextBox = FooterLine1TextBox : Notes2TextBox = FooterLine2TextBox : Notes3TextBox = FooterLine3TextBox
        OrderNumberTextBox = ToolTextBox1 : TelephoneTextBox = ToolTextBox2 : ContactTextBox = ToolTextBox3 : TakenByTextBox = ToolTextBox4
        SupplierOrderNumberLabel = ToolLabel1 : TelephoneLabel = ToolLabel2 : ContactLabel = ToolLabel3 : TakenByLabel = ToolLabel4
        CarriageNetTextBox = OptionsTextBox1 : Analysis3TextBox = FooterLine4TextBox
        ItemsNetTextBox = SummaryTextBox1 : ItemsTaxTextBox = SummaryTextBox2 : CarriageNetTotalTextBox = SummaryTextBox3 : CarriageTaxTotalTextBox = SummaryTextBox4
        SaveButton = BottomButton3 : ChangeDeliveryAddressButton = AdditionalButton
        ' DeclaredOnly limits the scan to members of this class, so controls inherited from the
        ' base form are never filled here.
        For Each p In GetType(LedgerDocumentForm).GetProperties(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.DeclaredOnly)
            ' For example, a writable, non-indexed property of type TextBox that is still Nothing
            ' gets a new TextBox; an abstract type or a property that already holds a control is
            ' skipped. Activator.CreateInstance needs a public parameterless constructor, or it
            ' throws.
            If p.CanWrite AndAlso p.GetIndexParameters().Length = 0 AndAlso GetType(Component).IsAssignableFrom(p.PropertyType) AndAlso Not p.PropertyType.IsAbstract AndAlso p.GetValue(Me) Is Nothing Then p.SetValue(Me, Activator.CreateInstance(p.PropertyType))
        Next
        ' The handlers nothing attaches: the buttons, the account, project and cost code boxes, the
        ' carriage fields and the line grid.
        AddHandler SaveButton.Click, AddressOf RefreshAuthorisedGroup
        ' BottomButton2 is the clear-document button: its handler asks Yes/No and, on Yes, resets
        ' the form and recalculates totals.
        AddHandler BottomButton2.Click, AddressOf AskChangeDeliveryAddress
        AddHandler BottomButton4.Click, AddressOf OnMemoriseOrderClick
        AddHandler BottomButton1.Click, AddressOf CreateDocumentCopy
        AddHandler BottomButton5.Click, AddressOf OnRecallMemorisedOrderClick
        ' A double click on the line grid's header adds a line (Mono raises no header double click event).
        AddHandler LineItemsGrid.MouseDoubleClick, Sub(s, e) If LineItemsGrid.HitTest(e.X, e.Y).RowIndex < 0 Then AddLineItem(s, e)
        ' AdditionalButton, joined as ChangeDeliveryAddressButton above, opens the delivery
        ' address picker, which fills the document's delivery fields and the delivery boxes.
        AddHandler ChangeDeliveryAddressButton.Click, AddressOf SelectDeliveryAddress
        AddHandler AccountComboBox.SelectedIndexChanged, AddressOf OnAccountSelectionChanged
        AddHandler ProjectComboBox.SelectedIndexChanged, AddressOf OnProjectChanged
        AddHandler CostCodeComboBox.SelectedIndexChanged, AddressOf OnCostCodeChanged
        ' StatusComboBox holds the carriage tax code, which OnAccountSelectionChanged sets from
        ' the account's default tax code; a change recalculates totals unless _allowBlankAsZero is
        ' True.
        AddHandler StatusComboBox.SelectedIndexChanged, AddressOf RefreshTotals
        ' Both boxes reformat valid amounts on Leave and recalculate; text that does not parse is
        ' left as typed.
        AddHandler CarriageNetTextBox.Leave, AddressOf OnAmountFieldLeave
        AddHandler ReferenceTextBox.Leave, AddressOf OnAmountFieldLeave
        ' The grid asks for each cell's value on demand, and the handler reads lineItems at the
        ' row's index, so row N must always match lineItems(N).
        AddHandler LineItemsGrid.CellValueNeeded, AddressOf OnLineItemCellValueNeeded
        AddHandler LineItemsGrid.CellValuePushed, AddressOf OnLineItemCellValuePushed
        ' Adding and removing rows both refit the grid height and recalculate totals; removal also
        ' drops the matching lineItems entry unless _allowBlankAsZero is True.
        AddHandler LineItemsGrid.RowsAdded, AddressOf OnLineItemRowsAdded
        AddHandler LineItemsGrid.RowsRemoved, AddressOf OnLineItemRowsRemoved
        ' UserDeletingRow is raised for deletions the user makes in the grid itself, not for
        ' Rows.RemoveAt calls from code such as OnDeleteLineItemClick.
        AddHandler LineItemsGrid.UserDeletingRow, AddressOf OnLineItemRowDeleting
        ' The right-click path builds and assigns the menu directly, and the request below serves
        ' platforms that raise CellContextMenuStripNeeded.
        AddHandler LineItemsGrid.CellMouseDown, AddressOf OnLineItemRightClickSelect
        AddHandler LineItemsGrid.CellContextMenuStripNeeded, AddressOf OnLineItemContextMenuNeeded
        ' Shift+F10 and the Applications key show the current cell's menu at its bottom-right
        ' corner.
        AddHandler LineItemsGrid.KeyDown, AddressOf OnGridKeyDown
        ' The tooltip changes only when the mouse enters a new cell, and its text depends on
        ' whether editing is enabled.
        AddHandler LineItemsGrid.CellMouseMove, AddressOf OnLineItemCellMouseMove
        ' A double click on a cell raises both this event and MouseDoubleClick. The header lambda
        ' acts only when HitTest gives a row below 0, and this handler only for rows from 0 up, so
        ' each double click reaches one of them. A double click on empty grid space below the last
        ' row also hits row -1 and adds a line.
        AddHandler LineItemsGrid.CellMouseDoubleClick, AddressOf OnLineItemCellCommitEdit
    End Sub

End Class
