' Builds and drives two tabs of the ledger document form: an items tab listing each order line
' with its ordered, delivered and invoiced quantities, and a documents tab listing attachments.
' Each items row keeps its LineItem in the row Tag, and items are numbered by position.
' ReceiveSelectedLines sends the selected lines to PurchaseOrderModule.LinkHeaderDataToPoc and
' writes the returned invoiced quantities back by matching those numbers. Other helpers read
' columns 4 and 5 of _activeGrid to set button visibility or build a PoDelivery for saving. The
' attachment grid is rebuilt from _currentDocument.documents after every upload or removal, and
' buttons are created once and shown or hidden by tab Enter and Leave handlers.
Imports AdvantageCommonCode
Imports AdvantageCommonCode.TransportClasses

Partial Public NotInheritable Class LedgerDocumentForm
    Inherits AdvantageControls.FrmAdvantageBaseForm

#Region "Declarations"

#End Region

#Region "Form private methods"

    ''' <summary>
    ''' Scans every row of _activeGrid and returns two flags that start False and are only ever
    ''' switched on, so one matching row is enough to set a flag for the whole grid.
    ''' </summary>
    Private Function GetLineStatusFlags() As Dictionary(Of String, Boolean)
        Dim ret As New Dictionary(Of String, Boolean)
        ret.Add("LineContains0Price", False)
        ret.Add("LineContainsMoreDeliveredThanOrdered", False)

        For Each row As DataGridViewRow In _activeGrid.Rows

            ' A numeric column 5 sets the "LineContains0Price" key, and the other flag is set when
            ' column 5 differs from column 4. For example, 4 against 4 sets only the first key,
            ' while 3 against 4 sets both.
            If IsNumeric(row.Cells(5).Value) Then
                ' If the delivery quantity has been populated with a number value
                ret!LineContains0Price = True
                If CDec(row.Cells(5).Value) <> CDec(row.Cells(4).Value) Then
                    ret!LineContainsMoreDeliveredThanOrdered = True
                End If
            Else
                ' A blank or non-numeric column 5 sets the second flag only when column 4 is
                ' non-zero. CDec needs column 4 to hold a number here, so a blank column 4 in such
                ' a row raises a conversion error.
                If CDec(row.Cells(4).Value) <> 0 Then
                    ret!LineContainsMoreDeliveredThanOrdered = True
                End If
            End If
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Keeps the visibility of _actionButton2 and the _deliverAllVisible field in step, both
    ''' following whether any row still has an outstanding quantity.
    ''' </summary>
    Private Sub UpdateReceiveAllButton()
        Dim hasLinesWith0Price = HasOutstandingQuantities()
        _actionButton2.Visible = hasLinesWith0Price
        _deliverAllVisible = hasLinesWith0Price
    End Sub

    ''' <summary>
    ''' Returns True as soon as one row has column 4 above column 5, or has a positive column 4 with
    ''' a non-numeric column 5. Rows with five cells or fewer are skipped, and an empty grid returns
    ''' False.
    ''' </summary>
    Private Function HasOutstandingQuantities() As Boolean
        Dim ret As Boolean = False

        For Counter As Integer = 0 To _activeGrid.Rows.Count - 1
            Dim row As DataGridViewRow = _activeGrid.Rows.Item(Counter)

            If row.Cells.Count > 5 Then

                If IsNumeric(row.Cells(5).Value) Then
                    ' Example: column 4 = 10 and column 5 = 4 gives True. Column 5 = 10 gives no
                    ' hit for that row, so the loop moves to the next row.
                    If CDec(row.Cells(4).Value) > CDec(row.Cells(5).Value) Then
                        ret = True
                        Exit For
                    End If
                Else
                    ' With column 5 blank, the whole column 4 value counts as outstanding. The
                    ' comparison uses late binding on the cell value, so a numeric string such as
                    ' "3" is converted before it is compared with 0.
                    If row.Cells(4).Value > 0 Then
                        ret = True
                        Exit For
                    End If
                End If

            End If

        Next

        Return ret

    End Function

    ''' <summary>
    ''' Copies column 4 into column 5 for every row whose column 4 is positive. Rows with zero or
    ''' negative values keep whatever column 5 already holds.
    ''' </summary>
    Private Sub FillReceivedQuantities(sender As Object, e As System.EventArgs)
        For Counter As Integer = 0 To _activeGrid.Rows.Count - 1
            Dim row As DataGridViewRow = _activeGrid.Rows.Item(Counter)

            If row.Cells(4).Value > 0 Then
                row.Cells(5).Value = row.Cells(4).Value
            End If
        Next
    End Sub

    Private Sub SaveDelivery(sender As Object, e As EventArgs)
        ' Asks for confirmation only when the order is being marked complete while
        ' HasOutstandingQuantities still finds open quantities. Answering No leaves the form
        ' untouched and sends nothing.
        If _orderCompleteCheckBox.Checked And HasOutstandingQuantities() Then
            If MessageBox.Show(My.Resources.markCompleteWarning, My.Resources.warningTitle, MessageBoxButtons.YesNo,
                               MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            End If
        End If

        Dim deliveryTime As DateTime = Now
        ' The current user's rights are fetched three times, once each for email, name and
        ' initials. Now is read again for one argument, apart from the single reading held in
        ' deliveryTime.
        Dim delivery As PurchaseOrderFunctions.PoDelivery = New PurchaseOrderFunctions.PoDelivery(_currentDocument.id, PurchaseOrderModule.GetUserRights().emailAddress, PurchaseOrderModule.GetUserRights().getName(), PurchaseOrderModule.GetUserRights().getInitials(), Now, deliveryTime)

        Dim count As Integer = 0
        With _activeGrid
            ' count goes up for every row, not just delivery lines, so each PoDeliveryLine carries
            ' the row's position in the grid. For example, if row 0 is blank and row 1 holds 5,
            ' the only line added is (1, 5).
            For Each row As DataGridViewRow In .Rows

                If IsNumeric(row.Cells(5).Value) Then
                    ' If the No of Units cell contains a valid number then this is a delivery line
                    Dim qtyDelivered As Decimal = CDec(row.Cells(5).Value)
                    delivery.lines.Add(New PurchaseOrderFunctions.PoDeliveryLine(count, qtyDelivered))
                End If
                count += 1
            Next row
        End With

        delivery.supplierGrn = _noteTextBox.Text
        delivery.orderComplete = _orderCompleteCheckBox.Checked
        ' The informational popup appears before the save is attempted, so it still shows if the
        ' save then fails.
        If delivery.orderComplete AndAlso PurchaseOrderModule.GetSystemSettings().showPopupWhenMarkedComplete Then
            MessageBox.Show(My.Resources.markCompleteInformation, My.Resources.information, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ' The value returned by SavePurchaseOrderDelivery is shown as the message text. The form
        ' only closes and sets _documentSaved after that call returns. A RecoverableException
        ' leaves the form open with _documentSaved unchanged, and any other exception propagates.
        Try
            MessageBox.Show(PurchaseOrderModule.SavePurchaseOrderDelivery(CType(_currentDocument, PurchaseOrderFunctions.PurchaseOrder), delivery), My.Resources.StockTakeSaved, MessageBoxButtons.OK,
                            MessageBoxIcon.Information)

            Me._documentSaved = True
            Me.Close()
        Catch ex As RecoverableException
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the items tab from scratch. Removing any existing "items" page first stops repeated
    ''' calls from stacking duplicate tabs. The grid and layout fields are replaced each time, while
    ''' the buttons are reused.
    ''' </summary>
    Private Sub BuildItemsTab(ByVal order As PurchaseOrderFunctions.PurchaseOrder)

        If Me.DocumentTabControl.TabPages.ContainsKey("items") Then
            Me.DocumentTabControl.TabPages.RemoveByKey("items")
        End If

        Dim tp As New TabPage(My.Resources.tpItems)
        tp.Name = "items"

        Me._deliveryLayout = New AdvantageControls.AdvantageTableLayoutPanel
        Me._deliveryLayout.BackColor = Color.White
        Me._deliveryLayout.Dock = DockStyle.Fill
        Me._deliveryLayout.RowCount = 5
        Me._deliveryLayout.ColumnCount = 1
        Me._deliveryLayout.AutoScroll = True

        ' Set the row styles
        Me._deliveryLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 60))
        ' Only the first two rows get styles: a 60-pixel header row and an auto-sized grid row.
        ' Those two are the rows collapsed below when the grid is empty.
        Me._deliveryLayout.RowStyles.Add(New RowStyle(SizeType.AutoSize))

        Dim documentsLabel As Label = GridHelper.CreateHeaderLabel(My.Resources.tpItems, FontStyle.Regular)
        documentsLabel.Padding = New Padding(0, 10, 0, 10) ' To allocate some space between the header and the table
        Me._deliveryLayout.Controls.Add(documentsLabel, 0, 0)

        Me._deliveryGrid = CreateDeliveryGrid(order)
        _deliveryGrid.MultiSelect = True
        Me._deliveryLayout.Controls.Add(Me._deliveryGrid, 0, 1)

        ' With no line items, the header is hidden and both layout rows are set to zero height.
        ' The grid control itself stays Visible.
        If Me._deliveryGrid.Rows.Count = 0 Then
            Me._deliveryLayout.RowStyles.Item(0).Height = 0
            documentsLabel.Visible = False
            documentsLabel.Padding = New Padding(0)

            Me._deliveryLayout.RowStyles.Item(1).Height = 0
            _deliveryGrid.Visible = True

        End If

        ' Create add item buttons
        Me.AddFillQuantitiesButton()
        ' Create remove stock item buttons
        Me.AddRemoveLineButton()

        ' Need to call the selection change event manually as it doesn't happen the first time round
        Me.UpdateDeliveryButtonState(_deliveryGrid, New EventArgs)

        ' The Enter and Leave handlers toggle the shared buttons in ButtonPanel, so they show only
        ' while this tab is active.
        tp.Controls.Add(Me._deliveryLayout)
        Me.DocumentTabControl.TabPages.Add(tp)
        AddHandler tp.Enter, AddressOf OnDeliveryTabEnter
        AddHandler tp.Leave, AddressOf OnDeliveryTabLeave
    End Sub

    ''' <summary>
    ''' Creates six read-only, non-sortable columns. Column 4 holds QTY_INVOICED, and column 5 holds
    ''' QTY_DELIVERED minus QTY_INVOICED, the quantity still to invoice. Columns 4 and 5 are the
    ''' indexes ReceiveSelectedLines updates.
    ''' </summary>
    Private Function CreateDeliveryGrid(ByVal order As PurchaseOrderFunctions.PurchaseOrder) As DataGridView
        Dim dgv As New DataGridView
        GridHelper.StyleGrid(dgv, True)
        dgv.Cursor = Cursors.Hand

        dgv.Columns.Add(GridHelper.CreateTextColumn(My.Resources.icStockCode, 100, True, DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft))
        dgv.Columns.Add(GridHelper.CreateTextColumn(My.Resources.stockDescription, 300, True, DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft))

        dgv.Columns.Add(GridHelper.CreateTextColumn(My.Resources.quantityOrdered, 100, True, DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleRight))
        dgv.Columns.Add(GridHelper.CreateTextColumn(My.Resources.quantityDelivered, 100, True, DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleRight))

        dgv.Columns.Add(GridHelper.CreateTextColumn(My.Resources.quantity, 100, True, DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleRight))
        dgv.Columns.Add(GridHelper.CreateTextColumn(My.Resources.noOfUnits, 100, True, DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleRight))

        Dim row As DataGridViewRow

        Dim itemNumber As Integer = 0
        For Each item As LineItemFunctions.LineItem In order.lineItems
            row = New DataGridViewRow
            row.Cells.Add(GridHelper.CreateTextCell(item.STOCK_CODE))
            row.Cells.Add(GridHelper.CreateTextCell(item.DESCRIPTION))
            row.Cells.Add(GridHelper.CreateTextCell(Format(item.QTY_ORDER, SetupDataFunctions.SetupData.getQuantityFormat)))
            row.Cells.Add(GridHelper.CreateTextCell(Format(item.QTY_DELIVERED, SetupDataFunctions.SetupData.getQuantityFormat)))
            row.Cells.Add(GridHelper.CreateTextCell(Format(item.QTY_INVOICED, SetupDataFunctions.SetupData.getQuantityFormat)))

            ' Example: delivered 10 and invoiced 4 shows 6 in column 5. Every quantity is
            ' formatted with the setup quantity format, and code that reads these cells back
            ' relies on CDec being able to parse that text.
            row.Cells.Add(GridHelper.CreateTextCell(Format(item.QTY_DELIVERED - item.QTY_INVOICED, SetupDataFunctions.SetupData.getQuantityFormat)))
            ' ITEM_NUMBER is overwritten with the row's position from 0. ReceiveSelectedLines
            ' later matches split.poItemId against this number to find the row to update. CShort
            ' limits the numbering to the Short range.
            item.ITEM_NUMBER = CShort(itemNumber)
            row.Tag = item
            dgv.Rows.Add(row)

            ' Rows that still have a positive quantity to invoice start selected. Fully invoiced
            ' rows start unselected.
            If item.QTY_DELIVERED - item.QTY_INVOICED > 0 Then
                row.Selected = True
            Else
                row.Selected = False
            End If
            itemNumber += 1
        Next

        ' The handler is attached after the rows are pre-selected, so that pre-selection never
        ' raises it; BuildItemsTab calls it directly instead.
        AddHandler dgv.SelectionChanged, AddressOf Me.UpdateDeliveryButtonState

        Return dgv
    End Function

    ''' <summary>
    ''' Enables the remove button only while at least one row is selected. Deselecting rows in
    ''' ReceiveSelectedLines raises SelectionChanged and can disable it again.
    ''' </summary>
    Private Sub UpdateDeliveryButtonState(sender As Object, e As EventArgs)
        Dim dgv As DataGridView = CType(sender, DataGridView)
        If dgv.SelectedRows.Count > 0 Then
            Me._addToDeliveryButton.Enabled = True
        Else
            Me._addToDeliveryButton.Enabled = False
        End If
    End Sub

    Private Sub AddFillQuantitiesButton()

        ' Created only once, and only when the Purchase_AddLineItemsToPurchase operation is
        ' licensed. Without the licence _buttonConfirm stays Nothing, which is why the tab
        ' handlers test it first.
        If Me._buttonConfirm Is Nothing And Licencing.Licence.getLicence.isOperationLicensed(Licencing.Operation.getOperationById(Licencing.OperationId.Purchase_AddLineItemsToPurchase)) = True Then
            Me._buttonConfirm = GridHelper.CreateButton(My.Resources.btLineItemSelection)
            ' The button is placed to the right of the remove button at (27, 18) and starts hidden
            ' until the tab is entered.
            Me._buttonConfirm.Location = New Point(205, 18)
            Me._buttonConfirm.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            Me._buttonConfirm.Visible = False
            ButtonPanel.Controls.Add(Me._buttonConfirm)
        End If

    End Sub

    Private Sub AddRemoveLineButton()

        ' The Click handler is attached only when the button is first created, so rebuilding the
        ' tab never wires ReceiveSelectedLines twice.
        If Me._addToDeliveryButton Is Nothing Then
            Me._addToDeliveryButton = GridHelper.CreateButton(My.Resources.removeStockItem)
            Me._addToDeliveryButton.Location = New Point(27, 18)
            Me._addToDeliveryButton.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            AddHandler Me._addToDeliveryButton.Click, AddressOf Me.ReceiveSelectedLines
        End If
        ' Every rebuild resets the button to hidden and disabled. BuildItemsTab then enables it
        ' through UpdateDeliveryButtonState if any rows are pre-selected.
        Me._addToDeliveryButton.Visible = False
        Me._addToDeliveryButton.Enabled = False
        ButtonPanel.Controls.Add(Me._addToDeliveryButton)

    End Sub

    ' Results layout buttons handling section

    Private Sub OnDeliveryTabEnter(ByVal c As Object, ByVal d As EventArgs)
        ' _buttonConfirm may be Nothing when the licence check failed, but _addToDeliveryButton
        ' always exists once BuildItemsTab has run.
        If Me._buttonConfirm IsNot Nothing Then
            Me._buttonConfirm.Show()
        End If
        Me._addToDeliveryButton.Show()

        ' While _allowBlankAsZero is False, entering the tab hides the other tab panels and
        ' _actionButton2. The two assignments that follow leave the flag False afterwards.
        If _allowBlankAsZero = False Then
            HideTabPanels()

            If Me._actionButton2 IsNot Nothing Then
                Me._actionButton2.Hide()
            End If
            _allowBlankAsZero = True
            _allowBlankAsZero = False
        End If
    End Sub

    Private Sub OnDeliveryTabLeave(ByVal c As Object, ByVal d As EventArgs)
        ' Once CurrentDocumentState.hasCreatedDelivery is set, the buttons stay visible after
        ' leaving the tab.
        If Not CurrentDocumentState.hasCreatedDelivery Then
            If Me._buttonConfirm IsNot Nothing Then
                Me._buttonConfirm.Hide()
            End If
            Me._addToDeliveryButton.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Gathers the selected lines that can still be invoiced, links them through
    ''' PurchaseOrderModule.LinkHeaderDataToPoc, and then updates the grid and each LineItem with
    ''' the invoiced quantities it returns.
    ''' </summary>
    Private Sub ReceiveSelectedLines(ByVal c As Object, ByVal d As EventArgs)

        Dim itemsToDelete As New List(Of LineItemFunctions.LineItem)

        For Each row As DataGridViewRow In Me._deliveryGrid.Rows

            If row.Selected Then
                Dim selectedItem As LineItemFunctions.LineItem = CType(row.Tag, LineItemFunctions.LineItem)
                ' If the item is already completely invoiced it is not added
                If selectedItem.NET_AMOUNT + selectedItem.TAX_AMOUNT > 0 AndAlso selectedItem.QTY_DELIVERED - selectedItem.QTY_INVOICED > 0 Then
                    ' Lines without a parentDocument are pointed at the current document before
                    ' being handed to LinkHeaderDataToPoc.
                    If selectedItem.parentDocument Is Nothing Then
                        selectedItem.parentDocument = Me._currentDocument
                    End If
                    itemsToDelete.Add(selectedItem)
                End If
            End If
        Next

        ' The message is shown and nothing is linked when no selected row qualifies, including
        ' when no row is selected at all.
        If itemsToDelete.Count = 0 Then
            MessageBox.Show(My.Resources.itemCannotDelete, My.Resources.error, MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' The carriage line is added only after at least one stock line has qualified, and only
        ' when carriage is positive and not yet invoiced.
        If Not Me._currentDocument.deliveryInvoiced And Me._currentDocument.CARR_NET > 0 Then
            ' Delivery has not already been invoiced
            ' Add the delivery line
            Dim deliveryLine = _currentDocument.createDeliveryLineItem()
            itemsToDelete.Add(deliveryLine)
        End If

        ' When the result is Nothing, the grid is left unchanged. Only splits whose poId equals
        ' this document's id affect it.
        Dim deliverySplits As List(Of HeaderData) = CType(PurchaseOrderModule.LinkHeaderDataToPoc(itemsToDelete), List(Of HeaderData))

        Const QUANTITY As Integer = 4
        Const QUANTITY_TO_INVOICE As Integer = 5

        ' Reduce quantity to invoice by quantity invoiced
        If deliverySplits IsNot Nothing Then
            For Each header As HeaderData In deliverySplits
                For Each split As SplitData In header.splits
                    If split.poId = Me._currentDocument.id Then
                        Dim itemNo As Integer = split.poItemId
                        For Each row As DataGridViewRow In Me._deliveryGrid.Rows
                            Dim item As LineItemFunctions.LineItem = CType(row.Tag, LineItemFunctions.LineItem)

                            ' Example: column 4 = 2, column 5 = 4, split.qtyInvoiced = 3 gives
                            ' column 4 = 5 and column 5 = max(0, 4 - 3) = 1. With a split of 6,
                            ' column 5 is clamped to 0.
                            If item.ITEM_NUMBER = itemNo Then
                                Dim qtyInvoiced As Decimal = CDec(row.Cells(QUANTITY).Value)
                                qtyInvoiced += split.qtyInvoiced
                                row.Cells(QUANTITY).Value = Format(qtyInvoiced, SetupDataFunctions.SetupData.getQuantityFormat)
                                ' The LineItem in the row Tag is kept in step with the cell, so
                                ' later reads of QTY_INVOICED see the new total.
                                item.QTY_INVOICED = qtyInvoiced

                                Dim qtyToInvoice As Decimal = CDec(row.Cells(QUANTITY_TO_INVOICE).Value)
                                qtyToInvoice = Math.Max(0, qtyToInvoice - split.qtyInvoiced)
                                row.Cells(QUANTITY_TO_INVOICE).Value = Format(qtyToInvoice, SetupDataFunctions.SetupData.getQuantityFormat)

                                ' deselect the row if it has been completely invoiced
                                If row.Selected And qtyToInvoice = 0 Then
                                    row.Selected = False
                                End If
                                ' Only the first row with a matching ITEM_NUMBER is updated for
                                ' each split.
                                Exit For
                            End If
                        Next
                    End If
                Next
            Next
        End If


    End Sub

#End Region

#Region "documents dgv"

    ''' <summary>
    ''' Rebuilds the documents tab. Removing any existing "documents" page stops repeated calls from
    ''' adding duplicates.
    ''' </summary>
    Private Sub BuildAttachmentsTab(ByVal order As PurchaseOrderFunctions.PurchaseOrder)

        ' Is there a tab already there?
        If Me.DocumentTabControl.TabPages.ContainsKey("documents") Then
            Me.DocumentTabControl.TabPages.RemoveByKey("documents")
        End If

        Dim tp As New TabPage(My.Resources.tpDocuments)
        tp.Name = "documents"

        Me._attachmentLayout = New AdvantageControls.AdvantageTableLayoutPanel
        Me._attachmentLayout.BackColor = Color.White
        Me._attachmentLayout.Dock = DockStyle.Fill
        Me._attachmentLayout.RowCount = 5
        Me._attachmentLayout.ColumnCount = 1
        Me._attachmentLayout.AutoScroll = True

        ' Set the row styles
        Me._attachmentLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 60))
        Me._attachmentLayout.RowStyles.Add(New RowStyle(SizeType.AutoSize))

        Dim documentsLabel As Label = GridHelper.CreateHeaderLabel(My.Resources.tpDocuments, FontStyle.Regular)
        documentsLabel.Padding = New Padding(0, 10, 0, 10) ' To allocate some space between the header and the table
        Me._attachmentLayout.Controls.Add(documentsLabel, 0, 0)

        Me._attachmentGrid = CreateAttachmentGrid(order)
        Me._attachmentGrid.MultiSelect = False
        Me._attachmentLayout.Controls.Add(Me._attachmentGrid, 0, 1)

        ' With no attachments, the header and grid rows collapse to zero height and the grid is
        ' hidden, leaving only the attach button.
        If order.documents Is Nothing OrElse order.documents.Count = 0 Then

            Me._attachmentLayout.RowStyles.Item(0).Height = 0
            documentsLabel.Visible = False
            documentsLabel.Padding = New Padding(0)

            Me._attachmentLayout.RowStyles.Item(1).Height = 0
            Me._attachmentGrid.Visible = False

        End If

        Me.AddAttachButton()

        tp.Controls.Add(Me._attachmentLayout)
        Me.DocumentTabControl.TabPages.Add(tp)
        ' The attach button lives in the shared ButtonPanel, so it is shown only while this tab is
        ' active.
        AddHandler tp.Enter, AddressOf ShowAttachButton
        AddHandler tp.Leave, AddressOf HideAttachButton
    End Sub

    ''' <summary>
    ''' Column 3 is a link cell showing the document name, which OnAttachmentCellClick relies on.
    ''' Each row's Tag holds an AttachmentTag pairing the attachment with its order.
    ''' </summary>
    Private Function CreateAttachmentGrid(ByVal order As PurchaseOrderFunctions.PurchaseOrder) As DataGridView
        Dim dgv As New DataGridView
        GridHelper.StyleGrid(dgv, True)
        dgv.Cursor = Cursors.Hand

        dgv.Columns.Add(GridHelper.CreateTextColumn(My.Resources.attachedDate, 100, True, DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft))
        dgv.Columns.Add(GridHelper.CreateTextColumn(My.Resources.user, 100, True, DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft))
        dgv.Columns.Add(GridHelper.CreateTextColumn(My.Resources.category, 100, True, DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft))
        dgv.Columns.Add(GridHelper.CreateTextColumn(My.Resources.documentName, 200, True, DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft))

        Dim row As DataGridViewRow

        If order.documents IsNot Nothing AndAlso order.documents.Count > 0 Then

            For Each item As AttachedDocument In order.documents
                row = New DataGridViewRow
                row.Cells.Add(GridHelper.CreateTextCell(item.attachDate.ToString(My.Resources.DateFormat)))
                row.Cells.Add(GridHelper.CreateTextCell(item.userFullName))
                row.Cells.Add(GridHelper.CreateTextCell(item.category))
                row.Cells.Add(GridHelper.CreateLinkCell(item.name))

                Dim documentStructure As New PurchaseOrderFunctions.AttachmentTag(item, order)
                row.Tag = documentStructure
                dgv.Rows.Add(row)

                ' The delete context menu is added only for the user who attached the file, or
                ' when the DeleteAttachmentFromDocument action is licensed.
                If Licencing.Licence.getUser.emailAddress = item.userEmailAddress OrElse
                    Licencing.Licence.getLicence.isActionLicensed(Licencing.ProductAction.ProductActions.DeleteAttachmentFromDocument) Then
                    AddAttachmentContextMenu(row, item)
                End If
            Next

            ' Both click handlers are attached only when there are attachments, so an empty grid
            ' reacts to no clicks.
            AddHandler dgv.CellContentClick, AddressOf Me.OnAttachmentCellClick
            AddHandler dgv.CellDoubleClick, AddressOf Me.OnGridCellClick

        End If

        Return dgv
    End Function

    ''' <summary>
    ''' Stores the document name in the menu item's Tag. RemoveAttachment matches on that name, so
    ''' when two attachments share a name the first one in the list is removed.
    ''' </summary>
    Private Sub AddAttachmentContextMenu(ByRef item As DataGridViewRow, ByVal doc As AttachedDocument)
        Dim deleteItem As New ToolStripMenuItem
        deleteItem.Text = String.Format(My.Resources.deleteActionName, doc.name)
        deleteItem.Tag = doc.name
        AddHandler deleteItem.Click, AddressOf OnRemoveAttachmentClick

        Dim rowMenu As New ContextMenuStrip
        rowMenu.Items.Add(deleteItem)
        item.ContextMenuStrip = rowMenu
    End Sub

    Private Sub OnRemoveAttachmentClick(ByVal sender As ToolStripMenuItem, ByVal e As EventArgs)
        RemoveAttachment(CStr(sender.Tag))
    End Sub

    ''' <summary>
    ''' Removes the first attachment whose name matches. Exit For is needed because the list has
    ''' just been changed, and continuing the For Each over it would throw.
    ''' </summary>
    Private Sub RemoveAttachment(ByVal itemName As String)
        For Each item As AttachedDocument In _currentDocument.documents
            If item.name = itemName Then
                _currentDocument.documents.Remove(item)
                ' Unsaved documents (id 0 or less) change only in memory. Saved ones bump
                ' poVersion before resubmitting the purchase order.
                If _currentDocument.id > 0 Then
                    ' Only update the document repository table if there is an id, i.e. the document has been created
                    _currentDocument.poVersion += 1
                    PurchaseOrderModule.SubmitPurchaseOrder(CType(_currentDocument, PurchaseOrderFunctions.PurchaseOrder))
                End If
                Exit For
            End If
        Next

        ' Re-create the grid
        Me._attachmentLayout.Controls.Remove(Me._attachmentGrid)
        Me._attachmentGrid = CreateAttachmentGrid(CType(_currentDocument, PurchaseOrderFunctions.PurchaseOrder))
        Me._attachmentLayout.Controls.Add(Me._attachmentGrid, 0, 1)
        Me._attachmentLayout.Refresh()
    End Sub

    ' Handle the documents grid column clicking
    Private Sub OnAttachmentCellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' RowIndex >= 0 excludes the header row, which reports -1. Column 3 is the link column
        ' holding the document name.
        If e.ColumnIndex = 3 And e.RowIndex >= 0 Then
            Dim documentStructure As PurchaseOrderFunctions.AttachmentTag = CType(Me._attachmentGrid.Rows.Item(e.RowIndex).Tag, PurchaseOrderFunctions.AttachmentTag)
            OpenAttachedDocument(documentStructure.getDocument, documentStructure.getPurchaseOrder)
        End If
    End Sub

#End Region

#Region "documents buttons"

    ' Documents layout and button handling

    Private Sub AddAttachButton()
        ' The Click handler is wired only on first creation, so repeated calls to
        ' BuildAttachmentsTab never attach AttachFiles twice.
        If Me._attachButton Is Nothing Then
            Me._attachButton = GridHelper.CreateButton(My.Resources.uploadFile)
            Me._attachButton.Location = New Point(27, 18)
            Me._attachButton.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            AddHandler Me._attachButton.Click, AddressOf Me.AttachFiles
        End If
        Me._attachButton.Visible = False
        Me.ButtonPanel.Controls.Add(Me._attachButton)
    End Sub

    ' Documents layout button handling section

    Private Sub ShowAttachButton(ByVal c As Object, ByVal d As EventArgs)
        Me._attachButton.Show()
    End Sub

    Private Sub HideAttachButton(ByVal c As Object, ByVal d As EventArgs)
        Me._attachButton.Hide()
    End Sub

    ''' <summary>
    ''' Each chosen file is read, uploaded through PurchaseOrderModule.UploadAttachedDocument and
    ''' appended to _currentDocument.documents. A read or upload failure propagates, and files
    ''' handled before it stay attached.
    ''' </summary>
    Private Sub AttachFiles(ByVal c As Object, ByVal d As EventArgs)
        Dim dropForm As New AttachmentDropForm
        If dropForm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim category As String = dropForm.GetSelectedFolder
            Dim paths As List(Of String) = dropForm.GetAttachedFiles

            For Each path As String In paths
                Dim user As PurchaseOrderFunctions.PurchaseOrderUserRights = PurchaseOrderModule.GetUserRights()
                Dim fInfo As New System.IO.FileInfo(path)
                Dim bytes() As Byte = My.Computer.FileSystem.ReadAllBytes(path)
                ' The attachment is tied to the order's poGuid and uses the file name without its
                ' directory.
                Dim newDoc As New AttachedDocument(user.emailAddress, user.getName,
                                 user.getInitials, System.DateTime.Now, category, fInfo.Name, path, CType(Me._currentDocument, PurchaseOrderFunctions.PurchaseOrder).poGuid)
                newDoc.websiteKey = CStr(LicenceKeyReader.getSageOrderWebsiteKey())
                newDoc.fileDownloaded = True
                If _currentDocument.documents Is Nothing Then
                    _currentDocument.documents = New List(Of AttachedDocument)
                End If

                ' filename and fileUploaded come from the upload result, so the stored record
                ' reflects what the upload reported.
                Dim saveInfo As SaveFileInformation = PurchaseOrderModule.UploadAttachedDocument(newDoc, bytes)

                newDoc.filename = saveInfo.filename
                newDoc.fileUploaded = saveInfo.fileUploaded

                _currentDocument.documents.Add(newDoc)

                ' The trailing backslash makes only files inside the temp directory match, not a
                ' sibling directory whose name merely starts the same. Only those temp copies are
                ' deleted after upload.
                If path.StartsWith(AdvantageCommonCode.Settings.getValue(ApplicationSetting.tempDirectory) & "\") Then
                    System.IO.File.Delete(path)
                End If
            Next
            ' Only purchase orders with an id are resubmitted, once for the whole batch with
            ' poVersion raised by one. Invoices and sales orders are left unsubmitted.
            Select Case _currentDocument.documentType
                Case LedgerDocumentFunctions.SageDocumentType.PURCHASE_ORDER
                    If _currentDocument.id > 0 Then
                        _currentDocument.poVersion += 1
                        PurchaseOrderModule.SubmitPurchaseOrder(CType(_currentDocument, PurchaseOrderFunctions.PurchaseOrder))
                    End If
                Case LedgerDocumentFunctions.SageDocumentType.INVOICE
                Case LedgerDocumentFunctions.SageDocumentType.SALES_ORDER
            End Select

            ' Re-create the grid
            Me._attachmentLayout.Controls.Remove(Me._attachmentGrid)
            ' The grid is recreated from the updated document list so the new attachments appear,
            ' with their context menus and click handlers attached again.
            Me._attachmentGrid = CreateAttachmentGrid(CType(_currentDocument, PurchaseOrderFunctions.PurchaseOrder))
            Me._attachmentLayout.Controls.Add(Me._attachmentGrid, 0, 1)
            Me._attachmentLayout.Refresh()
        End If
    End Sub

#End Region

End Class
