' Fills the ledger document form from a LedgerDocument and switches its layout between a purchase
' order and an invoice or sales order according to the document type. PopulateFromDocument stores
' the document in _currentDocument and sets the dates, the account, the header labels and the
' access rights. It then copies addresses, formatted totals, optional grid rows, notes, analysis
' values and carriage values into the controls. Finally it recalculates totals, builds the
' type-specific tabs through ConfigureDocumentSections, which reads the same _currentDocument, and
' picks the starting tab. _allowBlankAsZero stays True while the controls are filled and is set
' back to False at the end.
Imports System.ComponentModel
Imports TALLEREX.Constants
Imports TALLEREX.CurrencyFunctions
Imports TALLEREX.CustomerFunctions
Imports TALLEREX.CostCodeFunctions
Imports TALLEREX.DepartmentFunctions
Imports TALLEREX.LedgerDocumentFunctions
Imports TALLEREX.LineItemFunctions
Imports TALLEREX.NominalFunctions
Imports TALLEREX.ProjectFunctions
Imports TALLEREX.PurchaseDeliveryBatchFunctions
Imports TALLEREX.PurchaseDeliveryFunctions
Imports TALLEREX.PurchaseDeliveryLineItemFunctions
Imports TALLEREX.PurchaseOrderFunctions
Imports TALLEREX.SetupDataFunctions
Imports TALLEREX.SupplierFunctions

Partial Public NotInheritable Class LedgerDocumentForm
    Inherits AdvantageControls.FrmAdvantageBaseForm

    ''' <summary>
    ''' Form controls declared WithEvents, so handlers can be bound to their events;
    ''' PopulateFromDocument writes document values into them and changes their text, visibility and
    ''' enabled state.
    ''' </summary>
    Friend WithEvents OrderDatePicker As DateTimePicker
    Friend WithEvents DueDatePicker As DateTimePicker
    Friend WithEvents AccountComboBox As AdvantageControls.AdvantageDropdown
    Friend WithEvents ProjectComboBox As AdvantageControls.AdvantageDropdown
    Friend WithEvents CostCodeComboBox As AdvantageControls.AdvantageDropdown
    Friend WithEvents DocumentNumberTextBox As TextBox
    Friend WithEvents SupplierOrderNumberLabel As Label
    Friend WithEvents OrderNumberTextBox As TextBox
    Friend WithEvents TelephoneLabel As Label
    Friend WithEvents TelephoneTextBox As TextBox
    Friend WithEvents ContactLabel As Label
    Friend WithEvents ContactTextBox As TextBox
    Friend WithEvents ChangeDeliveryAddressButton As Button
    Friend WithEvents TakenByLabel As Label
    Friend WithEvents CarriageLabel As Label
    Friend WithEvents CarriageDetailsLabel As Label
    Friend WithEvents AccountNameTextBox As TextBox
    Friend WithEvents Address1TextBox As TextBox
    Friend WithEvents Address2TextBox As TextBox
    Friend WithEvents Address3TextBox As TextBox
    Friend WithEvents Address4TextBox As TextBox
    Friend WithEvents Address5TextBox As TextBox
    Friend WithEvents CommentTextBox As TextBox
    Friend WithEvents DeliveryAddress1TextBox As TextBox
    Friend WithEvents DeliveryAddress2TextBox As TextBox
    Friend WithEvents DeliveryAddress3TextBox As TextBox
    Friend WithEvents DeliveryAddress4TextBox As TextBox
    Friend WithEvents DeliveryAddress5TextBox As TextBox
    Friend WithEvents DueDateCaptionLabel As Label
    Friend WithEvents NotesHeadingLabel As Label
    Friend WithEvents ProjectLabel As Label
    Friend WithEvents CostCodeLabel As Label
    Friend WithEvents DocumentNumberLabel As Label
    Friend WithEvents PurchaseOnlyLabel As Label
    Friend WithEvents PurchaseOnlyValueLabel As Label
    ''' <summary>
    ''' Moved to the left edge of PurchaseOnlyLabel when that label is hidden for invoices and sales
    ''' orders, so it takes the label's place.
    ''' </summary>
    Friend WithEvents AlignedComboBox As ComboBox
    Friend WithEvents SaveButton As Button
    Friend WithEvents FooterLabel As Label
    Friend WithEvents NotesLabel As Label
    Friend WithEvents ItemsNetTextBox As TextBox
    Friend WithEvents ItemsTaxTextBox As TextBox
    Friend WithEvents CarriageNetTotalTextBox As TextBox
    Friend WithEvents CarriageTaxTotalTextBox As TextBox
    Friend WithEvents GrossTotalLabel As Label
    Friend WithEvents LineItemsGrid As DataGridView
    Friend WithEvents Notes1TextBox As TextBox
    Friend WithEvents Notes2TextBox As TextBox
    Friend WithEvents Notes3TextBox As TextBox
    Friend WithEvents TotalTextBox As TextBox
    Friend WithEvents DueDateTextBox As TextBox
    Friend WithEvents Analysis3TextBox As TextBox
    Friend WithEvents TotalLabel As Label
    Friend WithEvents Analysis2Label As Label
    Friend WithEvents ApprovalLabel As Label
    Friend WithEvents TakenByTextBox As TextBox
    Friend WithEvents CarriageNetTextBox As TextBox
    Friend WithEvents ReferenceTextBox As TextBox
    Friend WithEvents SupplierTextBox As TextBox
    Friend WithEvents TypeComboBox As ComboBox
    Friend WithEvents CategoryComboBox As ComboBox
    Friend WithEvents StatusComboBox As ComboBox
    Friend WithEvents DocumentInfoLabel As Label
    Friend WithEvents DocumentTabControl As TabControl

    ''' <summary>
    ''' Loads a document into the form. When skipLineItems is True the grid keeps its current rows
    ''' and the items are not renumbered here. The document is held in _currentDocument, which
    ''' ConfigureDocumentSections and the later steps read.
    ''' </summary>
    Friend Sub PopulateFromDocument(ByVal document As LedgerDocument, skipLineItems As Boolean)

        Me._currentDocument = document

        ' Held True for the whole fill and reset at the end of this method, so control updates
        ' made during population can tell they are part of it.
        Me._allowBlankAsZero = True

        ' Runs before anything is shown, so the items the grid lists below already carry
        ' consistent numbers.
        Me._currentDocument.ensureLineItemNumbersAreSetCorrectly()

        Try
            ' The date that goes in the order date picker depends on the type: invoices use
            ' INVOICE_DATE, while sales and purchase orders use ORDER_DATE. Any other type leaves
            ' the picker unchanged.
            Select Case Me._currentDocument.documentType
                Case SageDocumentType.INVOICE
                    Me.OrderDatePicker.Value = Me._currentDocument.INVOICE_DATE
                Case SageDocumentType.SALES_ORDER
                    Me.OrderDatePicker.Value = Me._currentDocument.ORDER_DATE
                Case SageDocumentType.PURCHASE_ORDER
                    Me.OrderDatePicker.Value = Me._currentDocument.ORDER_DATE
            End Select
        Catch
            ' A DateTimePicker throws when given a value outside its MinDate to MaxDate range, so
            ' a date it cannot show falls back to today instead of stopping the load.
            Me.OrderDatePicker.Value = Today
        End Try

        Try
            Me.DueDatePicker.Value = Me._currentDocument.DUE_DATE
        Catch
            Me.DueDatePicker.Value = Today
        End Try

        ' Purchase orders look up a supplier and apply configurable captions and user rights.
        ' Every other type looks up a customer and uses fixed captions.
        Select Case Me._currentDocument.documentType

            Case SageDocumentType.PURCHASE_ORDER

                Try
                    ' If the supplier lookup throws, the account selection is cleared rather than
                    ' left on the previous document's account.
                    Me.AccountComboBox.SelectedItem = SupplierCode.findByAccountRef(Me._currentDocument.ACCOUNT_REF)
                Catch
                    Me.AccountComboBox.SelectedIndex = -1
                End Try

                Try
                    ' Project and cost code follow the same pattern: select the matching list
                    ' entry, or clear the selection if the lookup throws.
                    Me.ProjectComboBox.SelectedItem = ProjectFunctions.Project.getProjectFromList(Me._currentDocument.PROJECT_ID, True)
                Catch
                    Me.ProjectComboBox.SelectedIndex = -1
                End Try

                Try
                    Me.CostCodeComboBox.SelectedItem = CostCodeFunctions.CostCode.getCostCodeFromList(Me._currentDocument.COST_CODE_ID, True)
                Catch
                    Me.CostCodeComboBox.SelectedIndex = -1
                End Try

                Me.DocumentNumberTextBox.Text = Me._currentDocument.INVOICE_NUMBER
                ' Caption text and visibility come from the purchase order system settings, and
                ' each label is shown or hidden together with the box it describes.
                Me.SupplierOrderNumberLabel.Text = PurchaseOrderModule.GetSystemSettings().supplierOrderNumberLabel
                Me.SupplierOrderNumberLabel.Visible = PurchaseOrderModule.GetSystemSettings().supplierOrderNumberVisible
                Me.OrderNumberTextBox.Visible = PurchaseOrderModule.GetSystemSettings().supplierOrderNumberVisible

                Me.TelephoneLabel.Text = PurchaseOrderModule.GetSystemSettings().supplierTelephoneNumberLabel
                Me.TelephoneLabel.Visible = PurchaseOrderModule.GetSystemSettings().supplierTelephoneNumberVisible
                Me.TelephoneTextBox.Visible = PurchaseOrderModule.GetSystemSettings().supplierTelephoneNumberVisible


                Me.ContactLabel.Text = PurchaseOrderModule.GetSystemSettings().supplierContactLabel
                Me.ContactLabel.Visible = PurchaseOrderModule.GetSystemSettings().supplierContactVisible
                Me.ContactTextBox.Visible = PurchaseOrderModule.GetSystemSettings().supplierContactVisible

                Me.ChangeDeliveryAddressButton.Text = PurchaseOrderModule.GetSystemSettings().changeDeliveryAddressButtonLabel

                Me.TakenByLabel.Text = PurchaseOrderModule.GetSystemSettings().orderTakenByLabel

                Dim aboveAddress = PurchaseOrderModule.GetSystemSettings().changeDeliveryAddressButtonAboveAddress

                ' The carriage section is only hidden here and never shown again, so an earlier
                ' hidden state carries over.
                If PurchaseOrderModule.GetSystemSettings().hideCarriageSection Then
                    Me.CarriageLabel.Visible = False
                    Me.CarriageDetailsLabel.Visible = False
                End If

                ' User rights can only disable the supplier address boxes. When the right is
                ' absent their enabled state is left as it was.
                If PurchaseOrderModule.GetUserRights().cannotEditSupplierAddress Then
                    Me.AccountNameTextBox.Enabled = False
                    Me.Address1TextBox.Enabled = False
                    Me.Address2TextBox.Enabled = False
                    Me.Address3TextBox.Enabled = False
                    Me.Address4TextBox.Enabled = False
                    Me.Address5TextBox.Enabled = False
                End If

                ' Same rule for the delivery name and delivery address boxes.
                If PurchaseOrderModule.GetUserRights().cannotEditDeliveryAddress Then
                    Me.CommentTextBox.Enabled = False
                    Me.DeliveryAddress1TextBox.Enabled = False
                    Me.DeliveryAddress2TextBox.Enabled = False
                    Me.DeliveryAddress3TextBox.Enabled = False
                    Me.DeliveryAddress4TextBox.Enabled = False
                    Me.DeliveryAddress5TextBox.Enabled = False
                End If

                Me.DueDateCaptionLabel.Text = PurchaseOrderModule.GetSystemSettings().dueDateLabel

                Me.SupplierOrderNumberLabel.Text = PurchaseOrderModule.GetSystemSettings().supplierOrderNumberLabel
                Me.ContactLabel.Text = PurchaseOrderModule.GetSystemSettings().supplierContactLabel
                Me.TelephoneLabel.Text = PurchaseOrderModule.GetSystemSettings().supplierTelephoneNumberLabel
                Me.NotesHeadingLabel.Text = PurchaseOrderModule.GetSystemSettings().notesSectionHeading

            Case Else

                Try
                    ' For invoices and sales orders the account list is matched by customer, and a
                    ' failed lookup clears the selection.
                    Me.AccountComboBox.SelectedItem = Customer.findByAccountRef(Me._currentDocument.ACCOUNT_REF)
                Catch
                    Me.AccountComboBox.SelectedIndex = -1
                End Try

                ' Project and cost code apply only to purchase orders, so the boxes and their
                ' captions are hidden.
                Me.ProjectComboBox.Hide()
                Me.ProjectLabel.Hide()
                Me.CostCodeComboBox.Hide()
                Me.CostCodeLabel.Hide()

                Select Case Me._currentDocument.documentType
                    Case SageDocumentType.INVOICE
                        ' Keeps the label's right edge fixed while its text changes. If the right
                        ' edge was 200 and the new text widens the label so it ends at 220, Left
                        ' moves back by 20 and the label again ends at 200, next to its text box.
                        Dim labelRight As Integer = Me.DocumentNumberLabel.Right
                        Me.DocumentNumberLabel.Text = "Invoice Number"
                        Me.DocumentNumberLabel.Left -= Me.DocumentNumberLabel.Right - labelRight
                        ' Invoices have no due date on this form, so the caption and picker are
                        ' hidden. The picker was still given a value above.
                        Me.DueDateCaptionLabel.Visible = False
                        Me.DueDatePicker.Visible = False
                        Me.DocumentNumberTextBox.Text = Me._currentDocument.INVOICE_NUMBER
                    Case SageDocumentType.SALES_ORDER
                        Dim labelRight As Integer = Me.DocumentNumberLabel.Right
                        Me.DocumentNumberLabel.Text = "Order Number"
                        Me.DocumentNumberLabel.Left -= Me.DocumentNumberLabel.Right - labelRight
                        ' A sales order's number is shown but cannot be edited.
                        Me.DocumentNumberTextBox.Enabled = False
                        Me.DocumentNumberTextBox.Text = Me._currentDocument.ORDER_NUMBER
                End Select

                Me.PurchaseOnlyLabel.Hide()
                Me.PurchaseOnlyValueLabel.Hide()

                ' Takes the position of the now-hidden purchase-only label so that spot on the
                ' form is not left empty.
                Me.AlignedComboBox.Left = Me.PurchaseOnlyLabel.Left

                Select Case Me._currentDocument.documentType
                    Case SageDocumentType.INVOICE
                        Me.SaveButton.Text = "Save Invoice"
                        Me.Text = "Invoice"
                    Case SageDocumentType.SALES_ORDER
                        Me.SaveButton.Text = "Save Sales Order"
                        Me.Text = "Sales Order"
                End Select

                ' In a WinForms label a single ampersand marks a mnemonic key, so it is doubled to
                ' show one literal ampersand.
                Me.FooterLabel.Text = "Name && Address"
                Me.SupplierOrderNumberLabel.Text = "Delivery or POD Date"
                Me.TelephoneLabel.Text = "Telephone"
                Me.ContactLabel.Text = "Contact"
                Me.NotesLabel.Text = "Notes"

        End Select

        Me.AccountNameTextBox.Text = Me._currentDocument.NAME
        Me.Address1TextBox.Text = Me._currentDocument.ADDRESS_1
        Me.Address2TextBox.Text = Me._currentDocument.ADDRESS_2
        Me.Address3TextBox.Text = Me._currentDocument.ADDRESS_3
        Me.Address4TextBox.Text = Me._currentDocument.ADDRESS_4
        Me.Address5TextBox.Text = Me._currentDocument.ADDRESS_5

        ' Header totals use the shared format string from the string table without a currency
        ' symbol. The grid cells below add the symbol.
        Me.ItemsNetTextBox.Text = Format(Me._currentDocument.ITEMS_NET, StringTable.Lookup(-1251573808))
        Me.ItemsTaxTextBox.Text = Format(Me._currentDocument.ITEMS_TAX, StringTable.Lookup(-1251573808))
        Me.CarriageNetTotalTextBox.Text = Format(Me._currentDocument.CARR_NET, StringTable.Lookup(-1251573808))
        Me.CarriageTaxTotalTextBox.Text = Format(Me._currentDocument.CARR_TAX, StringTable.Lookup(-1251573808))
        Me.GrossTotalLabel.Text = Format(Me._currentDocument.grossTotal, StringTable.Lookup(-1251573808))

        If skipLineItems = False Then

            ' The grid is cleared and rebuilt in the document's item order.
            Me.LineItemsGrid.Rows.Clear()

            Dim x As Integer = 0

            For Each item As LineItem In Me._currentDocument.lineItems
                Me.LineItemsGrid.Rows.Add()
                ' Rows.Add appends a row, and its index is taken as the last row in the
                ' collection.
                Dim rowIndex As Integer = Me.LineItemsGrid.Rows.Count - 1
                Me.LineItemsGrid.Rows.Item(rowIndex).Cells(0).Value = item.STOCK_CODE
                Me.LineItemsGrid.Rows.Item(rowIndex).Cells(1).Value = item.DESCRIPTION
                Me.LineItemsGrid.Rows.Item(rowIndex).Cells(2).Value = CommonHelpers.FormatQuantity(item.QTY_ORDER)
                ' The symbol comes from the document's currency and is looked up again for each
                ' money cell. Price, net and tax are prefixed with it, while quantity is not.
                Me.LineItemsGrid.Rows.Item(rowIndex).Cells(3).Value = Currency.getCurrencyById(Me._currentDocument.CURRENCYID).SYMBOL & CommonHelpers.FormatUnitPrice(item.UNIT_PRICE)
                Me.LineItemsGrid.Rows.Item(rowIndex).Cells(4).Value = Currency.getCurrencyById(Me._currentDocument.CURRENCYID).SYMBOL & Format(item.NET_AMOUNT, StringTable.Lookup(-1251573808))
                Me.LineItemsGrid.Rows.Item(rowIndex).Cells(5).Value = Currency.getCurrencyById(Me._currentDocument.CURRENCYID).SYMBOL & Format(item.TAX_AMOUNT, StringTable.Lookup(-1251573808))

                ' Renumbers items from zero in grid order, so item k matches grid row k; three
                ' items get 0, 1 and 2. Code that maps a grid row back to an item depends on this.
                item.ITEM_NUMBER = x
                x += 1
            Next
        End If

        ' update delivery address
        Me.CommentTextBox.Text = Me._currentDocument.DELIVERY_NAME
        Me.DeliveryAddress1TextBox.Text = Me._currentDocument.DEL_ADDRESS_1
        Me.DeliveryAddress2TextBox.Text = Me._currentDocument.DEL_ADDRESS_2
        Me.DeliveryAddress3TextBox.Text = Me._currentDocument.DEL_ADDRESS_3
        Me.DeliveryAddress4TextBox.Text = Me._currentDocument.DEL_ADDRESS_4
        Me.DeliveryAddress5TextBox.Text = Me._currentDocument.DEL_ADDRESS_5

        Me.Notes1TextBox.Text = Me._currentDocument.NOTES_1
        Me.Notes2TextBox.Text = Me._currentDocument.NOTES_2
        Me.Notes3TextBox.Text = Me._currentDocument.NOTES_3

        ' The three analysis values go into TotalTextBox, DueDateTextBox and Analysis3TextBox in
        ' that order, and their captions come from setup data by document type and slot 1, 2 or 3.
        Me.TotalTextBox.Text = Me._currentDocument.ANALYSIS_1
        Me.DueDateTextBox.Text = Me._currentDocument.ANALYSIS_2
        Me.Analysis3TextBox.Text = Me._currentDocument.ANALYSIS_3

        Me.TotalLabel.Text = SetupDataFunctions.SetupData.getAnalysisLabel(Me._currentDocument.documentType, 1)
        Me.Analysis2Label.Text = SetupDataFunctions.SetupData.getAnalysisLabel(Me._currentDocument.documentType, 2)
        Me.ApprovalLabel.Text = SetupDataFunctions.SetupData.getAnalysisLabel(Me._currentDocument.documentType, 3)

        Dim showAnalysis As Boolean = False

        Dim setup As SetupData

        setup = SetupData.getSetupData(AccountFilter.All, False)

        ' The analysis boxes are shown only when the setup reports MAJOR_VERSION 22 or higher; 21
        ' hides them and 22 shows them. Their captions are set either way.
        If setup.MAJOR_VERSION >= 22 Then
            showAnalysis = True
        End If

        Me.TotalTextBox.Visible = showAnalysis
        Me.DueDateTextBox.Visible = showAnalysis
        Me.Analysis3TextBox.Visible = showAnalysis

        ' Purchase orders show the supplier order number and telephone, and every other type shows
        ' the customer's.
        Select Case Me._currentDocument.documentType

            Case SageDocumentType.PURCHASE_ORDER

                Me.OrderNumberTextBox.Text = Me._currentDocument.SUPP_ORDER_NUMBER
                Me.TelephoneTextBox.Text = Me._currentDocument.SUPP_TEL_NUMBER

            Case Else

                Me.OrderNumberTextBox.Text = Me._currentDocument.CUST_ORDER_NUMBER
                Me.TelephoneTextBox.Text = Me._currentDocument.CUST_TEL_NUMBER

        End Select

        Me.ContactTextBox.Text = Me._currentDocument.CONTACT_NAME

        Me.TakenByTextBox.Text = Me._currentDocument.TAKEN_BY

        ' Carriage net, carriage tax and their sum, all in the shared format; net 10.00 with tax
        ' 2.00 shows 12.00 in SupplierTextBox.
        Me.CarriageNetTextBox.Text = Format(Me._currentDocument.CARR_NET, StringTable.Lookup(-1251573808))
        Me.ReferenceTextBox.Text = Format(Me._currentDocument.CARR_TAX, StringTable.Lookup(-1251573808))
        Me.SupplierTextBox.Text = Format((Me._currentDocument.CARR_NET + Me._currentDocument.CARR_TAX), StringTable.Lookup(-1251573808))

        ' A department number of zero means none was stored, so the first list entry is picked. A
        ' failed lookup, or an empty list at index 0, only shows a warning and leaves the current
        ' selection as it was.
        If Not Me._currentDocument.CARR_DEPT_NUMBER = 0 Then
            Try
                Me.TypeComboBox.SelectedItem = DepartmentCode.getDepartmentFromList(Me._currentDocument.CARR_DEPT_NUMBER)
            Catch
                MessageBox.Show("Department code for carriage entry cannot be found", "Sage not updated with this information", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        Else
            Try
                Me.TypeComboBox.SelectedIndex = 0
            Catch
                MessageBox.Show("Department code for carriage entry cannot be found", "Sage not updated with this information", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If

        ' With an empty nominal code the category selection is not touched at all. A code that
        ' cannot be found shows a warning that includes the code.
        If Not Me._currentDocument.CARR_NOM_CODE = String.Empty Then
            Try
                Me.CategoryComboBox.SelectedItem = NominalCode.getNominalAccountInfoFromList(Me._currentDocument.CARR_NOM_CODE)
            Catch
                MessageBox.Show("Nominal code for carriage entry cannot be found " & Me._currentDocument.CARR_NOM_CODE & StringTable.Lookup(-1251622370), "Sage not updated with this information", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If

        ' The tax code is used directly as the list index, so the items must be in tax code order;
        ' code 1 selects the second item. An index outside the list throws here, because this line
        ' has no Try.
        Me.StatusComboBox.SelectedIndex = Me._currentDocument.CARR_TAX_CODE

        ' If both irl() and isNewDocument are True, the info label keeps its previous text.
        If CurrentDocumentState.irl() = False Then

            ' A memorised record name takes priority over the type-based text.
            If Not Me._currentDocument.memorisedName = String.Empty Then
                Me.DocumentInfoLabel.Text = "Details of carriage entry from memorised " & Me._currentDocument.memorisedName & " record"
            Else
                Select Case Me._currentDocument.documentType
                    Case SageDocumentType.INVOICE
                        Me.DocumentInfoLabel.Text = "Details of carriage entry from Invoice"
                    Case SageDocumentType.SALES_ORDER
                        Me.DocumentInfoLabel.Text = "Details of carriage entry from Sales Order"
                    Case SageDocumentType.PURCHASE_ORDER
                        Me.DocumentInfoLabel.Text = "Details of orders created from this purchase order"
                        ' Each purchase order reference line is added only when its number is not
                        ' zero, so the label may show none, one or both extra lines.
                        If Not Me._currentDocument.id = 0 Then
                            Me.DocumentInfoLabel.Text &= vbNewLine & "The reference number for these installation site sheets is job " & Me._currentDocument.id
                        End If
                        If Not Me._currentDocument.ORDER_NUMBER = 0 Then
                            Me.DocumentInfoLabel.Text &= vbNewLine & "The reference number for these orders is order " & Me._currentDocument.ORDER_NUMBER & " - please write this number on any goods inwards notes"
                        End If
                End Select
            End If

        ElseIf CurrentDocumentState.isNewDocument = False Then
            ' Here the label shows only a short name for the document type.
            Select Case Me._currentDocument.documentType
                Case SageDocumentType.INVOICE
                    Me.DocumentInfoLabel.Text = "Invoice"
                Case SageDocumentType.SALES_ORDER
                    Me.DocumentInfoLabel.Text = "Sales Order"
                Case SageDocumentType.PURCHASE_ORDER
                    Me.DocumentInfoLabel.Text = "Complete purchase order"
            End Select
        End If

        ' Totals are recalculated only after every field has been filled. The section tabs are
        ' built next, and tab visibility is saved after that, so it includes any tabs just added.
        Me.RecalculateTotals()
        Me.ConfigureDocumentSections()
        Me.SaveTabVisibility()

        ' The handlers are attached before the starting tab is chosen below, so choosing that tab
        ' raises Selecting and Selected through them.
        AddHandler Me.DocumentTabControl.Selecting, AddressOf OnTabSelecting
        AddHandler Me.DocumentTabControl.Selected, AddressOf OnSelectedTabChanged

        ' The starting tab is found by its TabPages key. Any other InitialTab value leaves the
        ' current tab selected.
        Select Case CurrentDocumentState.InitialTab
            Case "delivery"
                Me.DocumentTabControl.SelectedTab = Me.DocumentTabControl.TabPages.Item("TabPage59")
            Case "supplier_delivery_note"
                Me.DocumentTabControl.SelectedTab = Me.DocumentTabControl.TabPages.Item("supplier_delivery_note")
        End Select

        ' Population is finished, so from here on blank handling returns to its normal setting.
        Me._allowBlankAsZero = False

    End Sub

    ''' <summary>
    ''' Adds tabs that depend on the document type. Invoices and sales orders get none. A purchase
    ''' order gets an authorisation tab when it has authorisations, and a delivery tab when its
    ''' status is in the allowed list and delivery management is enabled. It gets an items tab when
    ''' the status is allowed and the user can process invoices, and an attachments tab in every
    ''' case.
    ''' </summary>
    Private Sub ConfigureDocumentSections()

        Select Case Me._currentDocument.documentType
            Case SageDocumentType.INVOICE
            Case SageDocumentType.SALES_ORDER
            Case SageDocumentType.PURCHASE_ORDER
                ' A document whose type is PURCHASE_ORDER must be a PurchaseOrder object;
                ' otherwise this conversion throws.
                Dim order As PurchaseOrder = Me._currentDocument

                If order.authorisations Is Nothing = False Then
                    Me.BuildAuthorisationTab(order)
                End If

                If PurchaseOrderStatusRules.orderStatuses.Contains(order.poStatus) And PurchaseOrderModule.GetSystemSettings().enableDeliveryManagement Then
                    Me.BuildDeliveryTab(order)
                End If

                If PurchaseOrderStatusRules.orderStatuses.Contains(order.poStatus) AndAlso PurchaseOrderModule.GetUserRights().canProcessInvoices Then
                    Me.BuildItemsTab(order)
                End If

                Me.BuildAttachmentsTab(order)

        End Select

    End Sub

End Class
