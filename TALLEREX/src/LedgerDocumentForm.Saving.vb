' Collects and checks what the user entered on a ledger document form, copies it onto the current
' document and saves it as a purchase order, sales invoice or sales order; it also handles line
' item entry, copying orders and closing the form. SaveDocument runs a chain of checks, calls
' CopyFormToDocument to move every control value onto _currentDocument, then hands the document to
' the purchase order module or to the sales document itself. A successful save sets
' _documentSaved, which ConfirmClose reads so that closing after a save does not prompt.
' AddLineItem, RecalculateTotals and RefreshCurrencyLabels keep the grid, totals and labels in
' step with the document between saves.
Imports System.IO
Imports AdvantageCommonCode.Licencing

Partial Public NotInheritable Class LedgerDocumentForm
    Inherits AdvantageControls.FrmAdvantageBaseForm


#Region " Private Methods "

#Region " Private Methods - Save Document Methods "

    ''' <summary>
    ''' Each failed check shows a message and leaves the method before anything is written, so the
    ''' form stays open with the user's input intact. Only the final block sets _documentSaved and
    ''' closes the dialog.
    ''' </summary>
    Private Sub SaveDocument(ByVal saveAction As Integer)

        ' A negative SelectedIndex means no customer or supplier is chosen, and every later step
        ' reads the account from this combo.
        If DirectCast(GetAccountComboBox(), ComboBox).SelectedIndex < 0 Then
            MessageBox.Show(StringTable.Lookup(-1251614812), StringTable.Lookup(-1251614837), MessageBoxButtons.OK, MessageBoxIcon.Error)
            DirectCast(GetAccountComboBox(), Control).Focus()
            Return
        End If

        ' The gross total is parsed here as an early gate. If the text cannot be parsed, the
        ' method returns without a message of its own. CopyFormToDocument parses the same box
        ' again later.
        Try
            _currentDocument.grossTotal = NumericInputHelpers.ParseDecimalText(GetGrossTotalTextBox().Text)
        Catch ex As AdvantageCommonCode.RecoverableException
            Return
        End Try

        If _currentDocument.documentType = LedgerDocumentFunctions.SageDocumentType.PURCHASE_ORDER Then

            ' Index 0 of the project and cost code combos is treated as no selection throughout
            ' this form. A project therefore needs a cost code, and a cost code needs a project.
            If DirectCast(GetProjectComboBox(), ComboBox).SelectedIndex > 0 And DirectCast(GetCostCodeComboBox(), ComboBox).SelectedIndex <= 0 _
            Then
                MessageBox.Show(StringTable.Lookup(-1251614868), StringTable.Lookup(-1251614955), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If DirectCast(GetCostCodeComboBox(), ComboBox).SelectedIndex > 0 And DirectCast(GetProjectComboBox(), ComboBox).SelectedIndex <= 0 _
            Then
                MessageBox.Show(StringTable.Lookup(-1251614967), StringTable.Lookup(-1251615052), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Once the pairing checks pass, either both a project and a cost code are chosen or
            ' neither is. The project's StatusPostings flag decides whether the order may be
            ' posted against it.
            Dim selectedProject As ProjectFunctions.Project = DirectCast(GetProjectComboBox(), ComboBox).SelectedItem

            If selectedProject.StatusPostings = False Then
                MessageBox.Show(StringTable.Lookup(-1251615058) & selectedProject.Name & StringTable.Lookup(-1251615111) & selectedProject.StatusReference & StringTable.Lookup(-1251615150), StringTable.Lookup(-1251615052), MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Assigning Nothing to a DateTime gives its default value, so this comparison tests
            ' whether the picker still holds the default date.
            If PurchaseOrderModule.GetSystemSettings().dueDateMandatory = True AndAlso GetDueDatePicker().Value = Nothing Then
                MessageBox.Show(StringTable.Lookup(-1251615163), StringTable.Lookup(-1251615199), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' This check and the two after it are each switched on by a separate system setting.
            ' An entry made only of spaces counts as empty because of Trim.
            If PurchaseOrderModule.GetSystemSettings().firstLineOfDeliveryAddressMandatory = True And GetDeliveryAddress1TextBox().Text.Trim = String.Empty Then
                MessageBox.Show(StringTable.Lookup(-1251615208), StringTable.Lookup(-1251615266), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If PurchaseOrderModule.GetSystemSettings().referenceMandatory = True And GetReferenceNumberTextBox().Text.Trim = String.Empty Then
                MessageBox.Show(StringTable.Lookup(-1251615303), StringTable.Lookup(-1251615356), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If PurchaseOrderModule.GetSystemSettings().orderTakenByMandatory = True And GetTakenByTextBox().Text.Trim = String.Empty Then
                MessageBox.Show(StringTable.Lookup(-1251615362), StringTable.Lookup(-1251615416), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

        End If

        ' Line items are checked only after the header fields, so the user sees header problems
        ' first.
        If GetLineItemsGrid().Rows.Count = 0 Then
            MessageBox.Show(StringTable.Lookup(-1251615447), StringTable.Lookup(-1251615537), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Control values are copied onto the document here, after all checks pass and before any
        ' branch saves it.
        CopyFormToDocument()

        Select Case _currentDocument.documentType
            Case LedgerDocumentFunctions.SageDocumentType.PURCHASE_ORDER

                If PurchaseOrderModule.GetUserRights().userRightsSet = False Then

                    MessageBox.Show(StringTable.Lookup(-1251615580), StringTable.Lookup(-1251617897), MessageBoxButtons.OK, MessageBoxIcon.Information)

                    Exit Sub
                End If

                ' The version is raised on every save. An order copied as new starts at 0 in
                ' CreateDocumentCopy, so its first save stores version 1. Clearing memorisedName
                ' means the saved order is not stored under a memorised name.
                _currentDocument.poVersion += 1
                _currentDocument.memorisedName = String.Empty

                ' The admin edit flag is set only when the state is in admin mode. It is never
                ' cleared here.
                If CurrentDocumentState.IsAdminMode() = True Then CType(_currentDocument, PurchaseOrderFunctions.PurchaseOrder).isAdminEdit = True

                ' After the update, the purchase order list is reloaded so other views read the
                ' saved version.
                PurchaseOrderModule.UpdatePurchaseOrder(CType(_currentDocument, PurchaseOrderFunctions.PurchaseOrder), saveAction, False, False, CType(_linkedDocument, PurchaseOrderFunctions.PurchaseOrder))
                PurchaseOrderModule.LoadPurchaseOrders()

            Case LedgerDocumentFunctions.SageDocumentType.INVOICE, LedgerDocumentFunctions.SageDocumentType.SALES_ORDER

                ' The operation id passed to the licence check depends on the document type. An
                ' invoice uses one id and a sales order uses another.
                Dim document As LedgerDocumentFunctions.LedgerDocument = Nothing
                Dim operationNumber As Integer = 0

                Select Case _currentDocument.documentType
                    Case LedgerDocumentFunctions.SageDocumentType.INVOICE

                        ' CType on a reference returns the same object, so document and
                        ' _currentDocument are one instance. Changes made by createInvoice are
                        ' therefore visible through _currentDocument below.
                        document = CType(_currentDocument, SalesInvoiceFunctions.Invoice)
                        operationNumber = 39
                    Case LedgerDocumentFunctions.SageDocumentType.SALES_ORDER

                        document = CType(_currentDocument, SalesOrderFunctions.SalesOrder)
                        operationNumber = 40
                End Select

                ' If the licence lacks the operation, the user is told and nothing is saved.
                If Licence.getLicence().isOperationLicensed(Operation.getOperationById(CType(operationNumber, OperationId))) = False Then

                    MessageBox.Show(StringTable.Lookup(-1251617921) & document.getDocumentTypeAsString(False) & StringTable.Lookup(-1251617994), StringTable.Lookup(-1251617897), MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information)

                    Exit Sub
                End If

                Try

                    ' The currency is taken from the customer record before the document is
                    ' created or handed on.
                    document.setCurrencyFromCustomerRecord()

                    ' In Invoice mode the document is created straight away and its new number is
                    ' reported. In any other mode it is passed to SetParentDocument.
                    If CurrentDocumentState.GetDocumentMode() = LedgerDocumentFunctions.DocumentMode.Invoice Then

                        document.createInvoice()
                        Dim documentNumber As Integer

                        Dim documentType As LedgerDocumentFunctions.SageDocumentType = _currentDocument.documentType

                        Select Case documentType
                            Case LedgerDocumentFunctions.SageDocumentType.INVOICE
                                ' The number is read after createInvoice, so it is the value that
                                ' call left on the document. An invoice reports its invoice
                                ' number, and a sales order reports its order number converted to
                                ' Integer.
                                documentNumber = _currentDocument.INVOICE_NUMBER_FOR_INVOICES
                            Case LedgerDocumentFunctions.SageDocumentType.SALES_ORDER
                                documentNumber = CInt(_currentDocument.ORDER_NUMBER)
                        End Select


                        MessageBox.Show(StringTable.Lookup(-1251618092) & document.getDocumentTypeAsString(False) & StringTable.Lookup(-1251618087) & CType(documentNumber, String), _
                                        document.getDocumentTypeAsString(True) & StringTable.Lookup(-1251618146), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else

                        SetParentDocument(document)
                    End If
                Catch ex As Exception

                    ' Any failure while creating or handing on the document is shown with its
                    ' message. The method then returns, so _documentSaved stays False and the form
                    ' stays open.
                    MessageBox.Show(StringTable.Lookup(-1251618161) & ex.Message, StringTable.Lookup(-1251598253), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
        End Select

        ' Setting _documentSaved before Close stops ConfirmClose from asking about unsaved
        ' changes.
        _documentSaved = True
        DialogResult = DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' Copies every control on the form onto _currentDocument and derives the dependent values: due
    ''' dates, base-currency totals and the combined description. Where a combo has no selection,
    ''' the cast returns Nothing and reading its member throws NullReferenceException; the catches
    ''' turn that into 0 or an empty string.
    ''' </summary>
    Friend Sub CopyFormToDocument()

        _currentDocument.NAME = GetNameTextBox().Text
        _currentDocument.ADDRESS_1 = GetAddress1TextBox().Text
        _currentDocument.ADDRESS_2 = GetAddress2TextBox().Text
        _currentDocument.ADDRESS_3 = GetAddress3TextBox().Text
        _currentDocument.ADDRESS_4 = GetAddress4TextBox().Text
        _currentDocument.ADDRESS_5 = GetAddress5TextBox().Text
        ' The invoice date always mirrors the order date taken from the picker's date part.
        _currentDocument.ORDER_DATE = GetOrderDatePicker().Value.Date.ToString
        _currentDocument.INVOICE_DATE = _currentDocument.ORDER_DATE

        Select Case _currentDocument.documentType

            Case LedgerDocumentFunctions.SageDocumentType.INVOICE

                _currentDocument.PAYMENT_DUE_DATE = GetDueDatePicker().Value

                ' If the picker holds the default date, the customer's own payment terms work out
                ' the due date from the invoice date. Any error falls back to the invoice date
                ' itself.
                If _currentDocument.PAYMENT_DUE_DATE = Nothing Then

                    Try

                        Dim selectedCustomer As CustomerFunctions.Customer = DirectCast(GetAccountComboBox(), ComboBox).SelectedItem
                        _currentDocument.PAYMENT_DUE_DATE = selectedCustomer.getPaymentDueDate(_currentDocument.INVOICE_DATE)
                    Catch
                        _currentDocument.PAYMENT_DUE_DATE = _currentDocument.INVOICE_DATE
                    End Try
                End If

            Case LedgerDocumentFunctions.SageDocumentType.SALES_ORDER

                _currentDocument.DUE_DATE = GetDueDatePicker().Value
            Case LedgerDocumentFunctions.SageDocumentType.PURCHASE_ORDER

                _currentDocument.DUE_DATE = GetDueDatePicker().Value

                Try

                    ' The payment due date is the supplier's PAYMENT_DUE_DAYS counted from the due
                    ' date, or from the order date if no due date is set. For example, 30 days
                    ' gives a date 30 days after that start. If no supplier is selected, the
                    ' payment due date becomes the order date.
                    If _currentDocument.DUE_DATE <> Nothing Then

                        _currentDocument.PAYMENT_DUE_DATE = _currentDocument.DUE_DATE.AddDays(DirectCast(DirectCast(GetAccountComboBox(), ComboBox).SelectedItem, SupplierFunctions.SupplierCode).PAYMENT_DUE_DAYS)
                    Else
                        _currentDocument.PAYMENT_DUE_DATE = _currentDocument.ORDER_DATE.AddDays(DirectCast(DirectCast(GetAccountComboBox(), ComboBox).SelectedItem, SupplierFunctions.SupplierCode).PAYMENT_DUE_DAYS)

                    End If
                Catch

                    _currentDocument.PAYMENT_DUE_DATE = _currentDocument.ORDER_DATE
                End Try
        End Select

        Try

            Select Case _currentDocument.documentType

                Case LedgerDocumentFunctions.SageDocumentType.PURCHASE_ORDER

                    ' Purchase orders read the account reference from a supplier entry, and every
                    ' other type reads it from a customer entry.
                    _currentDocument.ACCOUNT_REF = DirectCast(DirectCast(GetAccountComboBox(), ComboBox).SelectedItem, SupplierFunctions.SupplierCode).ACCOUNT_REF
                Case Else

                    _currentDocument.ACCOUNT_REF = DirectCast(DirectCast(GetAccountComboBox(), ComboBox).SelectedItem, CustomerFunctions.Customer).ACCOUNT_REF
            End Select
        Catch ex As NullReferenceException

            _currentDocument.ACCOUNT_REF = String.Empty
        End Try

        _currentDocument.INVOICE_NUMBER = GetReferenceNumberTextBox().Text

        ' Project and cost code ids are copied only for purchase orders. A missing selection
        ' stores 0.
        If _currentDocument.documentType = LedgerDocumentFunctions.SageDocumentType.PURCHASE_ORDER Then

            Try

                _currentDocument.PROJECT_ID = DirectCast(DirectCast(GetProjectComboBox(), ComboBox).SelectedItem, ProjectFunctions.Project).PROJECT_ID
            Catch ex As NullReferenceException

                _currentDocument.PROJECT_ID = 0
            End Try

            Try

                _currentDocument.COST_CODE_ID = DirectCast(DirectCast(GetCostCodeComboBox(), ComboBox).SelectedItem, CostCodeFunctions.CostCode).COST_CODE_ID
            Catch ex As NullReferenceException

                _currentDocument.COST_CODE_ID = 0
            End Try
        End If

        _currentDocument.ITEMS_NET = NumericInputHelpers.ParseDecimalText(GetItemsNetTextBox().Text)
        _currentDocument.ITEMS_TAX = NumericInputHelpers.ParseDecimalText(GetItemsTaxTextBox().Text)
        _currentDocument.CARR_NET = NumericInputHelpers.ParseDecimalText(GetCarriageNetTextBox().Text)
        _currentDocument.CARR_TAX = NumericInputHelpers.ParseDecimalText(GetCarriageTaxTextBox().Text)
        _currentDocument.grossTotal = NumericInputHelpers.ParseDecimalText(GetGrossTotalTextBox().Text)

        ' A zero or negative rate is forced to 1 so that the divisions below cannot divide by
        ' zero. With a rate of 1, base values equal the entered values.
        If _currentDocument.FOREIGN_RATE <= 0 Then _currentDocument.FOREIGN_RATE = 1

        ' Base amounts are the entered amounts divided by the foreign rate. For example, items net
        ' 120 at rate 1.2 gives a base net of 100.
        _currentDocument.BASE_TOT_NET = _currentDocument.ITEMS_NET / _currentDocument.FOREIGN_RATE
        _currentDocument.BASE_TOT_TAX = _currentDocument.ITEMS_TAX / _currentDocument.FOREIGN_RATE
        _currentDocument.BASE_CARR_NET = _currentDocument.CARR_NET / _currentDocument.FOREIGN_RATE
        _currentDocument.BASE_CARR_TAX = _currentDocument.CARR_TAX / _currentDocument.FOREIGN_RATE
        _currentDocument.baseGrossTotal = _currentDocument.grossTotal / _currentDocument.FOREIGN_RATE

        Dim description As String = String.Empty
        Dim isFirstDesc As Boolean = True

        ' The separator is added before every description except the first. Descriptions A, B and
        ' C give A, separator, B, separator, C. No line items give an empty description.
        For Each liDesc As LineItemFunctions.LineItem In _currentDocument.lineItems

            If isFirstDesc Then

                isFirstDesc = False
            Else

                description &= StringTable.Lookup(-1251475760)
            End If

            description &= liDesc.DESCRIPTION
        Next

        _currentDocument.ensureLineItemNumbersAreSetCorrectly()
        _currentDocument.description = description
        _currentDocument.DELIVERY_NAME = GetCommentTextBox().Text
        _currentDocument.DEL_ADDRESS_1 = GetDeliveryAddress1TextBox().Text
        _currentDocument.DEL_ADDRESS_2 = GetDeliveryAddress2TextBox().Text
        _currentDocument.DEL_ADDRESS_3 = GetDeliveryAddress3TextBox().Text
        _currentDocument.DEL_ADDRESS_4 = GetDeliveryAddress4TextBox().Text
        _currentDocument.DEL_ADDRESS_5 = GetDeliveryAddress5TextBox().Text
        _currentDocument.NOTES_1 = GetNotes1TextBox().Text
        _currentDocument.NOTES_2 = GetNotes2TextBox().Text
        _currentDocument.NOTES_3 = GetNotes3TextBox().Text
        ' The analysis fields are filled from the total, due date and third analysis text boxes,
        ' in that order.
        _currentDocument.ANALYSIS_1 = GetTotalTextBox().Text
        _currentDocument.ANALYSIS_2 = GetDueDateTextBox().Text
        _currentDocument.ANALYSIS_3 = GetAnalysis3TextBox().Text

        Select Case _currentDocument.documentType

            ' The same order number and telephone boxes feed the supplier fields on purchase
            ' orders and the customer fields on every other type.
            Case LedgerDocumentFunctions.SageDocumentType.PURCHASE_ORDER

                _currentDocument.SUPP_ORDER_NUMBER = GetOrderNumberTextBox().Text
                _currentDocument.SUPP_TEL_NUMBER = GetTelephoneTextBox().Text
            Case Else

                _currentDocument.CUST_ORDER_NUMBER = GetOrderNumberTextBox().Text
                _currentDocument.CUST_TEL_NUMBER = GetTelephoneTextBox().Text
        End Select

        _currentDocument.CONTACT_NAME = GetContactNameTextBox().Text
        _currentDocument.TAKEN_BY = GetTakenByTextBox().Text

        Try

            ' The carriage tax code, nominal code and department come from the status, category
            ' and type combos. An empty selection stores 0 or an empty string.
            _currentDocument.CARR_TAX_CODE = CType(DirectCast(GetStatusComboBox().SelectedItem, TaxFunctions.TaxCode).CODE, Short)
        Catch ex As NullReferenceException

            _currentDocument.CARR_TAX_CODE = 0
        End Try

        Try

            _currentDocument.CARR_NOM_CODE = DirectCast(GetCategoryComboBox().SelectedItem, NominalFunctions.NominalCode).ACCOUNT_REF
        Catch ex As NullReferenceException

            _currentDocument.CARR_NOM_CODE = String.Empty
        End Try

        Try

            _currentDocument.CARR_DEPT_NUMBER = CType(DirectCast(GetTypeComboBox().SelectedItem, DepartmentFunctions.DepartmentCode).DEPT_REF, Short)
        Catch ex As NullReferenceException

            _currentDocument.CARR_DEPT_NUMBER = 0
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Builds the net, tax and total label texts by adding the currency symbol and code between
    ''' fixed prefix and suffix strings. Each label is fetched, updated and written back through its
    ''' setter. The currency is looked up once by id and shared by all three labels.
    ''' </summary>
    Private Sub RefreshCurrencyLabels(ByVal currencyId As Integer)

        Dim selectedCurrency As CurrencyFunctions.Currency = CurrencyFunctions.Currency.getCurrencyById(currencyId)
        Dim currencyLabel As Label = GetNetCurrencyLabel()
        GridHelper.SetRightAlignedText(currencyLabel, StringTable.Lookup(-1251618289) & selectedCurrency.SYMBOL & StringTable.Lookup(-1251533523) & selectedCurrency.CODE & StringTable.Lookup(-1251489823))
        SetNetCurrencyLabel(currencyLabel)
        currencyLabel = GetTaxCurrencyLabel()
        GridHelper.SetRightAlignedText(currencyLabel, StringTable.Lookup(-1251618318) & selectedCurrency.SYMBOL & StringTable.Lookup(-1251533523) & selectedCurrency.CODE & StringTable.Lookup(-1251489823))
        SetTaxCurrencyLabel(currencyLabel)
        currencyLabel = GetTotalCurrencyLabel()
        GridHelper.SetRightAlignedText(currencyLabel, StringTable.Lookup(-1251618334) & selectedCurrency.SYMBOL & StringTable.Lookup(-1251533523) & selectedCurrency.CODE & StringTable.Lookup(-1251489823))
        SetTotalCurrencyLabel(currencyLabel)
    End Sub

    ''' <summary>
    ''' Blanks the name, address, order number, telephone and contact boxes. Delivery address and
    ''' notes are left unchanged.
    ''' </summary>
    Private Sub ClearAddressFields()

        GetNameTextBox().Text = String.Empty
        GetAddress1TextBox().Text = String.Empty
        GetAddress2TextBox().Text = String.Empty
        GetAddress3TextBox().Text = String.Empty
        GetAddress4TextBox().Text = String.Empty
        GetAddress5TextBox().Text = String.Empty
        GetOrderNumberTextBox().Text = String.Empty
        GetTelephoneTextBox().Text = String.Empty
        GetContactNameTextBox().Text = String.Empty
    End Sub

    ''' <summary>
    ''' Recalculates the carriage tax and total, then calls the parameterless overload so the
    ''' document totals include carriage. When useEnteredTax is False, tax is worked out from the
    ''' selected tax code's rate and written back to the tax box.
    ''' </summary>
    Private Sub RecalculateTotals(ByVal useEnteredTax As Boolean)

        Dim amountControl As Control = GetCarriageNetTextBox()
        ' With _allowBlankAsZero set, a blank box is read as zero.
        Dim net As Decimal = NumericInputHelpers.ParseControlDecimal(amountControl, _allowBlankAsZero)
        SetCarriageNetTextBox(CType(amountControl, TextBox))
        Dim tax As Decimal = 0

        If useEnteredTax = True Then

            amountControl = GetCarriageTaxTextBox()
            tax = NumericInputHelpers.ParseControlDecimal(amountControl, _allowBlankAsZero)
            SetReferenceTextBox(CType(amountControl, TextBox))
        Else

            Dim taxRate As Decimal = Convert.ToDecimal(DirectCast(GetStatusComboBox().SelectedItem, TaxFunctions.TaxCode).RATE)
            ' Tax is net times rate over 100, rounded to two places. For example, net 50 at rate
            ' 20 gives 10.00.
            tax = Math.Round(net * taxRate / 100, 2)
            GetCarriageTaxTextBox().Text = Format(tax, StringTable.Lookup(-1251573808))
        End If

        ' The rounded carriage total goes to the supplier text box. The net and tax boxes are then
        ' copied into their summary boxes.
        Dim total As Decimal = Math.Round(net + tax, 2)
        GetSupplierTextBox().Text = Format(total, StringTable.Lookup(-1251573808))
        GetCarriageNetSummaryTextBox().Text = GetCarriageNetTextBox().Text
        GetCarriageTaxSummaryTextBox().Text = GetCarriageTaxTextBox().Text

        RecalculateTotals()
    End Sub

    ''' <summary>
    ''' Runs on form load to set the action button text from the default status plus a suffix for
    ''' sales or purchase documents. For any other type the suffix stays Nothing, which adds no
    ''' text.
    ''' </summary>
    Private Sub UpdateSaveButtonText(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Dim suffix As String = Nothing

        Select Case _currentDocument.documentType

            Case LedgerDocumentFunctions.SageDocumentType.INVOICE, LedgerDocumentFunctions.SageDocumentType.SALES_ORDER
                suffix = StringTable.Lookup(-1251618351)
            Case LedgerDocumentFunctions.SageDocumentType.PURCHASE_ORDER
                suffix = StringTable.Lookup(-1251618373)
        End Select

        Dim actionButton As Button = GetActionButton()
        GridHelper.BindButtonLink(actionButton, AppEnvironment.DefaultStatus & suffix)
        SetActionButton(actionButton)
        SaveTabVisibility()
    End Sub

    ''' <summary>
    ''' Asks before closing when there are unsaved changes and no successful save. Answering No
    ''' cancels the close and returns before the temporary files are deleted, so they remain while
    ''' the form is open.
    ''' </summary>
    Private Sub ConfirmClose(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        If CurrentDocumentState.HasUnsavedChanges() And _documentSaved = False Then

            Dim result As DialogResult = MessageBox.Show(StringTable.Lookup(-1251618427), StringTable.Lookup(-1251618511), MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            If result = DialogResult.No Then

                e.Cancel = True

                Exit Sub
            End If
        End If

        ' Each opened temporary file is deleted once the close goes ahead. Errors are ignored so
        ' that one locked or missing file neither stops the rest nor blocks the close.
        For Each tempFile As String In _openedFiles

            Try

                File.Delete(tempFile)
            Catch
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Creates a line item with the header's account, due date, project and cost code, then lets
    ''' the user edit it in LineItemForm. If the dialog is cancelled, the item is removed from
    ''' lineItems so it does not stay on the document.
    ''' </summary>
    Private Sub AddLineItem(ByVal sender As Object, ByVal e As MouseEventArgs)

        ' TryCast gives Nothing when the selection is of the other type, so at most one of these
        ' holds a value.
        Dim selectedCustomer As CustomerFunctions.Customer = TryCast(DirectCast(GetAccountComboBox(), ComboBox).SelectedItem, CustomerFunctions.Customer)
        Dim selectedSupplier As SupplierFunctions.SupplierCode = TryCast(DirectCast(GetAccountComboBox(), ComboBox).SelectedItem, SupplierFunctions.SupplierCode)

        If _currentDocument.documentType = LedgerDocumentFunctions.SageDocumentType.PURCHASE_ORDER AndAlso PurchaseOrderModule.GetSystemSettings().makeProjectAndCostCodeMandatoryOnHeader AndAlso _
        (DirectCast(GetProjectComboBox(), ComboBox).SelectedIndex <= 0 Or DirectCast(GetCostCodeComboBox(), ComboBox).SelectedIndex <= 0) Then

            MessageBox.Show(StringTable.Lookup(-1251618513), StringTable.Lookup(-1251618616), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim projectCodeId As Integer = 0
        Dim costCodeId As Integer = 0
        Dim newLineItem As LineItemFunctions.LineItem = Nothing

        ' If either combo has no selection, the exception is ignored and that id, plus any not yet
        ' read, stays 0.
        Try

            projectCodeId = DirectCast(DirectCast(GetProjectComboBox(), ComboBox).SelectedItem, ProjectFunctions.Project).PROJECT_ID
            costCodeId = DirectCast(DirectCast(GetCostCodeComboBox(), ComboBox).SelectedItem, CostCodeFunctions.CostCode).COST_CODE_ID
        Catch
        End Try

        newLineItem = _currentDocument.addNewLineItemData(selectedCustomer, selectedSupplier, GetDueDatePicker().Value, projectCodeId, costCodeId)

        ' Nothing from addNewLineItemData stops the add before any dialog is shown.
        If newLineItem Is Nothing Then Return

        newLineItem.STOCK_CODE = PurchaseOrderModule.GetSystemSettings().defaultProduct

        ' The default product's description is filled in unless it is a special product and the
        ' lock setting is on. A failed lookup keeps whatever description the item already had.
        If ProductFunctions.ProductCode.isSpecialProduct(newLineItem.STOCK_CODE) = False OrElse PurchaseOrderModule.GetSystemSettings().lockDescriptionForDefaultSageProductCodes = False Then

            Try

                newLineItem.DESCRIPTION = ProductFunctions.ProductCode.getProductInfoFromList(newLineItem.STOCK_CODE).DESCRIPTION
            Catch
            End Try
        End If

        Dim frmLineItemDetails1 As New LineItemForm(newLineItem, CurrentDocumentState)

        frmLineItemDetails1.setAddingNewItem(True)

        If frmLineItemDetails1.ShowDialog() = DialogResult.OK Then

            newLineItem = frmLineItemDetails1.GetLineItem()

            ' A completed purchase order is reopened when the new line has a positive ordered
            ' quantity.
            If _currentDocument.documentType = LedgerDocumentFunctions.SageDocumentType.PURCHASE_ORDER AndAlso CType(_currentDocument, PurchaseOrderFunctions.PurchaseOrder).orderComplete _
            AndAlso newLineItem.QTY_ORDER > 0 Then

                CType(_currentDocument, PurchaseOrderFunctions.PurchaseOrder).orderComplete = False
            End If

            _currentDocument.applyAdditionalDiscounts(newLineItem)
            ' One grid row is added, then every row is rewritten from lineItems by index. This
            ' relies on the grid row count matching the number of line items.
            GetLineItemsGrid().Rows.Add()

            For a As Integer = 0 To CType(GetLineItemsGrid().Rows.Count - 1, Integer)

                SetLineItemRow(a, _currentDocument.lineItems.Item(a))
            Next

            RecalculateTotals()

            Return
        End If

        _currentDocument.lineItems.Remove(newLineItem)
    End Sub

    Private Sub CreateDocumentCopy(ByVal sender As Object, ByVal e As EventArgs)

        ' The form state is switched before the clone is made and shown.
        ApplyDocumentState(True, CurrentDocumentState.IsExistingDocument(), True, GetDocumentType(), CurrentDocumentState.GetDocumentMode())

        ' The copy keeps header and line details but resets status, workflow records, notes, the
        ' reference and the order number, so it starts as a fresh order.
        Dim poClone As PurchaseOrderFunctions.PurchaseOrder = CType(CType(_currentDocument, PurchaseOrderFunctions.PurchaseOrder).Clone(), PurchaseOrderFunctions.PurchaseOrder)

        poClone.STATUS = 0
        poClone.poStatus = String.Empty
        poClone.orderComplete = False
        poClone.authorisations = Nothing
        poClone.deliveries = Nothing
        poClone.documents = Nothing
        poClone.supplierInvoices = Nothing
        poClone.deliveryInvoiced = False
        poClone.NOTES_1 = String.Empty
        poClone.NOTES_2 = String.Empty
        poClone.INVOICE_NUMBER = String.Empty
        poClone.ORDER_NUMBER = Nothing

        ' Quantities already allocated, delivered, despatched, confirmed or invoiced are zeroed on
        ' each cloned line, along with the line's invoice number.
        For Each li As LineItemFunctions.LineItem In poClone.lineItems

            li.QTY_ALLOCATED = 0
            li.QTY_DELIVERED = 0
            li.QTY_DESPATCH = 0
            li.QTY_INTRASTAT_CONFIRMED = 0
            li.QTY_INVOICED = 0
            li.INVOICE_NUMBER = 0
        Next

        poClone.EMAILED = 0
        poClone.POSTED_CODE = 0

        ' When the source order has authorisations, every tab after the first two is removed.
        ' Removal errors are ignored.
        If CType(_currentDocument, PurchaseOrderFunctions.PurchaseOrder).authorisations IsNot Nothing Then

            Do While GetDocumentTabControl().TabPages.Count > 2

                Try

                    GetDocumentTabControl().TabPages.RemoveAt(2)
                Catch
                End Try
            Loop

        End If

        ' The copy gets a new identity only when the state says the document is not existing.
        ' Otherwise it keeps the source's id, guid and version.
        If CurrentDocumentState.IsExistingDocument() = False Then

            poClone.id = 0
            poClone.poGuid = Guid.NewGuid.ToString()
            poClone.poVersion = 0
        End If

        ' The copy is loaded into the form and becomes what the user edits and later saves.
        PopulateFromDocument(poClone, True)
    End Sub

#End Region

End Class
