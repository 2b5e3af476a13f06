' Configures the ledger document form's controls from flags passed in at initialisation: which
' fields are editable, which bottom buttons appear and where, the window title and the
' pending-development label. ApplyDocumentState stores the flags in CurrentDocumentState and the
' document type, loads the dropdowns, then sets each control's Enabled state. When EditingEnabled
' is True it also greys the fields through ApplyBackColour, may attach the authorisation menu, and
' adds numeric key handlers. It ends with SaveTabVisibility. The accessor pairs wrap _documentType
' and _currentDocument2, and AttachLineItems repairs line items whose parentDocument is Nothing.
Imports AdvantageControls
Imports TALLEREX.LedgerDocumentFunctions
Imports TALLEREX.LineItemFunctions

Partial Public NotInheritable Class LedgerDocumentForm
    Inherits FrmAdvantageBaseForm

    ''' <summary>
    ''' These are declared WithEvents so Handles clauses elsewhere in the class can bind to them;
    ''' assigning a new control to one of these fields moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents _labelHeaderOne As Label
    Friend WithEvents _labelHeaderTwo As Label
    Friend WithEvents _labelHeaderThree As Label
    Friend WithEvents _labelHeaderFive As Label
    Friend WithEvents _comboBoxPaymentMethod As ComboBox
    Friend WithEvents _comboBoxPeriod As ComboBox
    Friend WithEvents _panelGrid As Panel
    Friend WithEvents _columnLineType As DataGridViewComboBoxColumn
    Friend WithEvents _columnLineDescription As DataGridViewTextBoxColumn
    Friend WithEvents _columnLineQuantity As DataGridViewTextBoxColumn
    Friend WithEvents _columnLineUnitPrice As DataGridViewTextBoxColumn
    Friend WithEvents _columnLineAmount As DataGridViewTextBoxColumn
    Friend WithEvents _columnLineTax As DataGridViewTextBoxColumn
    Friend WithEvents _columnLineAccount As DataGridViewComboBoxColumn
    Friend WithEvents _contextMenuLines As ContextMenuStrip
    Friend WithEvents _panelStatus As Panel
    Friend WithEvents _textBoxStatusThree As TextBox
    Friend WithEvents _labelStatusThree As Label
    Friend WithEvents _numberTextBox As TextBox

    ' Sage related variables

    ' Accessors
    ' =========
    Private Function GetDocumentType() As SageDocumentType
        ' Holds whatever SetDocumentType last stored; ApplyDocumentState sets it from its
        ' sageDocType argument.
        Return _documentType
    End Function

    Private Sub SetDocumentType(ByVal newDocumentType As SageDocumentType)
        Me._documentType = newDocumentType
    End Sub

    Private Function GetParentDocument() As LedgerDocument
        ' Reads _currentDocument2, which is a different field from the _currentDocument that
        ' AttachLineItems walks.
        Return _currentDocument2
    End Function

    Private Sub SetParentDocument(ByVal newSageDocument As LedgerDocument)
        Me._currentDocument2 = newSageDocument
    End Sub

    ' Ensure each line item refers back to the current document
    Private Sub AttachLineItems()
        ' Only items whose parentDocument is Nothing are changed; an item that already points at
        ' another document is left alone. With three disconnected items, three warnings are logged
        ' and all three are re-pointed.
        For Each item As LineItem In _currentDocument.lineItems
            If item.parentDocument Is Nothing Then
                ' The warning is written before the reference is repaired, so each repair leaves a
                ' log entry.
                Logger.WriteLog(Logger.LogLevel.WARNING, "internal document object is disconnected", 48099, 0, 0)
                item.parentDocument = _currentDocument
            End If
        Next
    End Sub

    Friend Function GetDocument() As LedgerDocument
        ' Friend wrapper so code outside the class gets the document through the same accessor.
        Return GetParentDocument()
    End Function

    ' This will finalise most of the form during the form's initialisation
    ' ====================================================================
    Friend Sub ApplyDocumentState(ByVal editingEnabled As Boolean, ByVal customNominalLedgersMode As Boolean, ByVal copyMode As Boolean, ByVal sageDocType As SageDocumentType, ByVal documentMode As DocumentMode)

        ' Store the info received at initialisation in the class variables
        ' ----------------------------------------------------------------
        Me.CurrentDocumentState.EditingEnabled = editingEnabled
        ' The rest of the method reads EditingEnabled back from CurrentDocumentState, but it reads
        ' customNominalLedgersMode and copyMode from the parameters directly.
        Me.CurrentDocumentState.HasCustomNominalLedgers = customNominalLedgersMode
        Me.CurrentDocumentState.CopyMode = copyMode
        SetDocumentType(sageDocType)
        Me.CurrentDocumentState.Mode = documentMode

        ' Passes True only when editing is enabled and the type is PURCHASE_ORDER; for example, an
        ' enabled INVOICE passes False.
        LoadDropdowns(CurrentDocumentState.EditingEnabled And sageDocType = SageDocumentType.PURCHASE_ORDER)

        ' Set the form's title
        ' --------------------
        If CurrentDocumentState.EditingEnabled Then
            ' When EditingEnabled is True, the title is this fixed text whatever the document
            ' type.
            Me.Text = "Viewing Customer Account"
        Else
            ' A document type not listed in these cases leaves Me.Text unchanged.
            Select Case sageDocType

                Case SageDocumentType.PURCHASE_ORDER
                    Me.Text = "Editing Development Cost"

                Case SageDocumentType.INVOICE
                    Me.Text = "Editing Invoice"

                Case SageDocumentType.SALES_ORDER
                    Me.Text = "Editing Client Account"
            End Select
        End If

        ' Enable/Disable editing
        ' ----------------------
        Me._numberTextBox.Enabled = CurrentDocumentState.EditingEnabled
        ' Each control's Enabled tracks EditingEnabled directly, so changing one of these lines
        ' affects both modes at once.
        Me.cboPrintTemplate.Enabled = CurrentDocumentState.EditingEnabled
        Me.lblProduct.Enabled = CurrentDocumentState.EditingEnabled
        Me.cboProductList.Enabled = CurrentDocumentState.EditingEnabled
        Me.lblPrice.Enabled = CurrentDocumentState.EditingEnabled
        Me.cboPriceList.Enabled = CurrentDocumentState.EditingEnabled
        Me.lblQty.Enabled = CurrentDocumentState.EditingEnabled
        Me.txtQuantity.Enabled = CurrentDocumentState.EditingEnabled
        Me.CategoryComboBox.Enabled = CurrentDocumentState.EditingEnabled
        Me.ItemsNetTextBox.Enabled = CurrentDocumentState.EditingEnabled
        Me.ItemsTaxTextBox.Enabled = CurrentDocumentState.EditingEnabled
        Me.SummaryTotalTextBox.Enabled = CurrentDocumentState.EditingEnabled
        Me._commentTextBox.Enabled = CurrentDocumentState.EditingEnabled
        Me.AccountNameTextBox.Enabled = CurrentDocumentState.EditingEnabled
        Me.Address1TextBox.Enabled = CurrentDocumentState.EditingEnabled
        Me.Address2TextBox.Enabled = CurrentDocumentState.EditingEnabled
        Me.Address3TextBox.Enabled = CurrentDocumentState.EditingEnabled
        Me.Address4TextBox.Enabled = CurrentDocumentState.EditingEnabled
        Me.btnCancelled.Visible = CurrentDocumentState.EditingEnabled

        ' The notes fields follow EditingEnabled only when this system setting is on; otherwise
        ' they stay disabled even in editing mode.
        If PurchaseOrderModule.GetSystemSettings().allowNotes1And2ToBeUsable Then
            Me.Notes1TextBox.Enabled = CurrentDocumentState.EditingEnabled
            Me.Notes2TextBox.Enabled = CurrentDocumentState.EditingEnabled
        Else
            ' Notes 1 & 2
            Notes1TextBox.Enabled = False
            Notes2TextBox.Enabled = False
        End If

        Me.cboSageDelAct1.Enabled = CurrentDocumentState.EditingEnabled
        Me._textBoxStatusThree.Enabled = CurrentDocumentState.EditingEnabled
        Me._dueDateTextBox.Enabled = CurrentDocumentState.EditingEnabled
        Me._approvalTextBox.Enabled = CurrentDocumentState.EditingEnabled
        Me.DeliveryAddress1TextBox.Enabled = CurrentDocumentState.EditingEnabled
        Me.DeliveryAddress2TextBox.Enabled = CurrentDocumentState.EditingEnabled
        Me.DeliveryAddress3TextBox.Enabled = CurrentDocumentState.EditingEnabled
        Me.OrderDatePicker.Enabled = CurrentDocumentState.EditingEnabled
        Me.txtLiftAndAccessories.Enabled = CurrentDocumentState.EditingEnabled
        Me._referenceTextBox.Enabled = CurrentDocumentState.EditingEnabled
        Me._comboBoxPeriod.Enabled = CurrentDocumentState.EditingEnabled
        Me._categoryComboBox.Enabled = CurrentDocumentState.EditingEnabled
        Me._comboBoxPaymentMethod.Enabled = CurrentDocumentState.EditingEnabled

        If CurrentDocumentState.EditingEnabled Then
            ApplyBackColour()
            ' The buttons are laid out at fixed pixel positions on one row at Top 18.
            ' BottomButton4, btnSaveAsPendingDevelopment and BottomButton5 sit 148 pixels apart
            ' (27, 175, 323), and BottomButton3 sits at 619.
            Me.BottomButton1.Visible = False
            Me.BottomButton2.Visible = False
            Me.cmdRaiseInOtherGroup.Visible = True
            Me.BottomButton3.Visible = True
            Me.BottomButton4.Visible = True
            Me.btnSaveAsPendingDevelopment.Visible = True
            Me.BottomButton5.Visible = True
            Me.BottomButton4.Left = 27
            Me.BottomButton4.Top = 18
            Me.btnSaveAsPendingDevelopment.Left = 175
            Me.btnSaveAsPendingDevelopment.Top = 18
            Me.BottomButton5.Left = 323
            Me.BottomButton5.Top = 18
            Me.BottomButton3.Left = 619
            Me.BottomButton3.Top = 18

            If sageDocType = SageDocumentType.PURCHASE_ORDER Then
                ' Both conditions must hold: the user has the canRaiseInOtherGroup right, and
                ' authorisationGroupParentId is not -1. GetUserRights is called once for each
                ' check.
                If (PurchaseOrderModule.GetUserRights().canRaiseInOtherGroup And Not PurchaseOrderModule.GetUserRights().authorisationGroupParentId = -1) Then
                    ' If the user can raise the doc for other group(s), allow him/her
                    ' to select that other grp
                    BottomButton3.ContextMenuStrip = _contextMenuLines
                    ' In every other case BottomButton3 keeps whatever ContextMenuStrip it already
                    ' had.
                    BuildAuthorisationMenu()
                End If
            End If

            ' Pending development
            If Not (customNominalLedgersMode Or copyMode) Then
                ' Only customNominalLedgersMode yields "Yes" with the id of _currentDocument. For
                ' example, copyMode True with customNominalLedgersMode False falls to the ElseIf
                ' branch and shows "No", the same as when both flags are False.
                lblPendingDevelopment.Text = "Pending Development: " & "No"
            ElseIf Not customNominalLedgersMode Then
                lblPendingDevelopment.Text = "Pending Development: " & "No"

            Else
                lblPendingDevelopment.Text = "Pending Development:  " & "Yes: " & CStr(_currentDocument.id)
            End If
            ' Save As
            InfoToolTip.ToolTipTitle = "Save As..."
            ' AddHandler adds another subscription each time it runs, so these handlers accumulate
            ' if this branch runs more than once on the same form.
            AddHandler Me.txtLiftAndAccessories.KeyPress, AddressOf NumericInputHelpers.FilterAmountKeyPress
            AddHandler Me._referenceTextBox.KeyPress, AddressOf NumericInputHelpers.FilterAmountKeyPress
            AddHandler Me.txtLiftAndAccessories.Enter, AddressOf NumericInputHelpers.StripSeparatorsAndSelect
            AddHandler Me._referenceTextBox.Enter, AddressOf NumericInputHelpers.StripSeparatorsAndSelect
        Else
            ' In this branch exactly one of BottomButton1 and BottomButton2 is shown: copyMode
            ' selects BottomButton2, otherwise BottomButton1.
            Me.BottomButton3.Visible = False
            Me.BottomButton4.Visible = False
            Me.btnSaveAsPendingDevelopment.Visible = False
            Me.BottomButton5.Visible = False
            If copyMode Then
                Me.BottomButton2.Visible = True
                Me.BottomButton1.Visible = False
            Else
                Me.BottomButton2.Visible = False
                Me.BottomButton1.Visible = True
            End If

            ' Both buttons are positioned even though one of them is hidden, so the layout is the
            ' same whichever one copyMode shows.
            Me.BottomButton2.Left = 27
            Me.BottomButton2.Top = 18
            Me.BottomButton1.Left = 603
            Me.BottomButton1.Top = 18
        End If

        ' This runs after both branches, so the relabelling applies whether or not editing is
        ' enabled.
        If customNominalLedgersMode Then
            Me.BottomButton2.Text = "Cancel"
            Me.BottomButton3.Text = "Save"
        End If

        ' Called last, after every Visible and Enabled change above has been made.
        SaveTabVisibility()
    End Sub


    ' Give the fields a gray background
    ' =================================
    Private Sub ApplyBackColour()

        ' The three-argument FromArgb overload gives an opaque colour (alpha 255) in a light grey.
        Dim grayColor As Color = Color.FromArgb(240, 240, 240)

        Me._numberTextBox.BackColor = grayColor
        Me.cboPrintTemplate.BackColor = grayColor
        Me.lblProduct.BackColor = grayColor
        Me.cboProductList.BackColor = grayColor
        Me.lblPrice.BackColor = grayColor
        Me.cboPriceList.BackColor = grayColor
        Me.ItemsNetTextBox.BackColor = grayColor
        Me._commentTextBox.BackColor = grayColor
        Me.AccountNameTextBox.BackColor = grayColor
        Me.Address1TextBox.BackColor = grayColor
        Me.Address2TextBox.BackColor = grayColor
        Me.Address3TextBox.BackColor = grayColor
        Me.Address4TextBox.BackColor = grayColor

        ' Matches the Enabled logic above: with the setting off, the notes fields keep their own
        ' background.
        If PurchaseOrderModule.GetSystemSettings().allowNotes1And2ToBeUsable Then
            ' NOTES 1 & 2
            Me.Notes1TextBox.BackColor = grayColor
            Me.Notes2TextBox.BackColor = grayColor
        End If

        Me.cboSageDelAct1.BackColor = grayColor
        Me._textBoxStatusThree.BackColor = grayColor
        Me._dueDateTextBox.BackColor = grayColor
        Me._approvalTextBox.BackColor = grayColor
        ' The recoloured set is not identical to the set ApplyDocumentState enables.
        ' OrderNumberTextBox is recoloured here, while controls such as txtQuantity,
        ' _comboBoxPeriod and _comboBoxPaymentMethod keep their colour.
        Me.OrderNumberTextBox.BackColor = grayColor
        Me.DeliveryAddress1TextBox.BackColor = grayColor
        Me.DeliveryAddress2TextBox.BackColor = grayColor
        Me.DeliveryAddress3TextBox.BackColor = grayColor
        Me.OrderDatePicker.BackColor = grayColor
        Me.txtLiftAndAccessories.BackColor = grayColor
        Me._referenceTextBox.BackColor = grayColor

    End Sub

End Class
