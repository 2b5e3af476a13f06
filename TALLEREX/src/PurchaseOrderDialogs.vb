Imports AdvantageCommonCode
Imports TALLEREX.PurchaseOrderFunctions

''' <summary>
''' The purchase-order control's small dialogs that no file holds: the line editor, the supplier
''' invoice batch and the approval team editor. Each is a plain window with the members its callers use.
''' </summary>
Friend Module PurchaseOrderDialogLayout

    ''' <summary>A two-column layout of labelled fields above OK and Cancel buttons.</summary>
    Friend Function BuildFieldForm(form As Form, title As String, fields As List(Of KeyValuePair(Of String, Control)), Optional fill As Control = Nothing) As Button
        ' Builds three modal dialogs on one shared layout helper, which lays out labelled inputs,
        ' an optional fill control and OK and Cancel buttons, then hands back the OK button so
        ' each form decides how OK closes. LineItemForm and FrmEditPocTeam handle OK's Click,
        ' validate, and only then set DialogResult, so bad input keeps the dialog open.
        ' FrmBatchSupplierInvoices closes on OK directly and validates later, when its invoices
        ' are requested. Each form edits or builds its data and returns it through a getter;
        ' FrmEditPocTeam needs loadData before OK, and FrmBatchSupplierInvoices needs
        ' setItemsToBeAdded before getSupplierInvoices.
        form.Text = title
        form.StartPosition = FormStartPosition.CenterParent
        ' Height grows 30 pixels per field on top of 110 for the title bar and buttons, so four
        ' fields give 230; a fill control fixes the height at 420.
        form.Size = New Size(520, If(fill Is Nothing, 110 + fields.Count * 30, 420))
        ' With two columns, controls added in turn fill each row left to right, so every label
        ' lands in the first column and its input in the second.
        Dim table As New TableLayoutPanel With {.Dock = DockStyle.Top, .ColumnCount = 2, .AutoSize = True}
        table.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
        table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        For Each field In fields
            table.Controls.Add(New Label With {.Text = field.Key, .AutoSize = True, .Anchor = AnchorStyles.Left})
            field.Value.Dock = DockStyle.Fill
            table.Controls.Add(field.Value)
        Next
        ' OK gets no DialogResult here, so each caller either sets one or handles Click and sets
        ' the form's DialogResult after validating.
        Dim okButton As New Button With {.Text = "OK", .Dock = DockStyle.Right}
        ' Cancel closes the form through its DialogResult with no handler; as the form's
        ' CancelButton below, Escape does the same.
        Dim cancelButton As New Button With {.Text = "Cancel", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}
        Dim buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        buttons.Controls.AddRange(New Control() {okButton, cancelButton})
        ' The fill control is added before the table and button panel so that it is docked last
        ' and takes only the space left between them.
        If fill IsNot Nothing Then
            fill.Dock = DockStyle.Fill
            form.Controls.Add(fill)
        End If
        form.Controls.AddRange(New Control() {table, buttons})
        form.CancelButton = cancelButton
        Return okButton
    End Function

End Module

''' <summary>Edits one line of an order: product, description, quantity and unit price.</summary>
Friend NotInheritable Class LineItemForm
    Inherits Form

    ''' <summary>
    ''' The line passed in is edited in place, and getLineItem returns that same object.
    ''' </summary>
    Private ReadOnly item As LineItemFunctions.LineItem
    Private ReadOnly context As LedgerDocumentFunctions.DocumentContext
    Private addingNewItem As Boolean
    Private ReadOnly stockCode As New TextBox
    Private ReadOnly description As New TextBox
    Private ReadOnly quantity As New TextBox
    Private ReadOnly unitPrice As New TextBox

    Friend Sub New(item As LineItemFunctions.LineItem, context As LedgerDocumentFunctions.DocumentContext)
        Me.item = item
        Me.context = context
        Dim okButton = BuildFieldForm(Me, "Line item", New List(Of KeyValuePair(Of String, Control)) From {
            New KeyValuePair(Of String, Control)("Product", stockCode), New KeyValuePair(Of String, Control)("Description", description),
            New KeyValuePair(Of String, Control)("Quantity", quantity), New KeyValuePair(Of String, Control)("Unit price", unitPrice)})
        ' Values are shown with ToString and read back with Decimal.TryParse, both in the current
        ' culture.
        stockCode.Text = item.STOCK_CODE
        description.Text = item.DESCRIPTION
        quantity.Text = item.QTY_ORDER.ToString()
        unitPrice.Text = item.UNIT_PRICE.ToString()
        AddHandler okButton.Click, AddressOf SaveLine
    End Sub

    Friend Sub setAddingNewItem(adding As Boolean)
        addingNewItem = adding
        Text = If(adding, "New line item", "Line item")
    End Sub

    ''' <summary>A line with no nominal code takes the first nominal the document is restricted to.</summary>
    Friend Sub setNominalDefaults()
        ' Only an empty nominal code is filled, and only when the context has at least one
        ' restricted nominal; otherwise the line is left unchanged.
        If item.NOMINAL_CODE = String.Empty AndAlso context IsNot Nothing AndAlso context.restrictedNominals IsNot Nothing AndAlso context.restrictedNominals.Count > 0 Then
            item.NOMINAL_CODE = context.restrictedNominals(0)
        End If
    End Sub

    Friend Function getLineItem() As LineItemFunctions.LineItem
        Return item
    End Function

    Private Sub SaveLine(sender As Object, e As EventArgs)
        Dim qty, price As Decimal
        ' If either box fails to parse, the form stays open because DialogResult is not set, and
        ' nothing on the line has changed yet.
        If Not Decimal.TryParse(quantity.Text, qty) OrElse Not Decimal.TryParse(unitPrice.Text, price) Then
            MessageBox.Show("Enter the quantity and unit price as numbers.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        item.STOCK_CODE = stockCode.Text
        item.DESCRIPTION = description.Text
        item.QTY_ORDER = qty
        item.UNIT_PRICE = price
        ' Net is quantity times price rounded to two places with Math.Round's default rounding to
        ' even, so 3 × 1.335 = 4.005 gives 4.00.
        item.NET_AMOUNT = Math.Round(qty * price, 2)
        DialogResult = DialogResult.OK
    End Sub
End Class

''' <summary>Links received order lines to supplier invoices: one invoice per supplier, of the reference and date entered.</summary>
Friend NotInheritable Class FrmBatchSupplierInvoices
    Inherits Form

    ''' <summary>
    ''' Replaced wholesale by setItemsToBeAdded; the caller's list itself is kept, not a copy.
    ''' </summary>
    Private items As New List(Of LineItemFunctions.LineItem)
    Private ReadOnly reference As New TextBox
    Private ReadOnly invoiceDate As New DateTimePicker
    Private ReadOnly linesGrid As New DataGridView With {.ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False}

    Friend Sub New()
        Dim okButton = BuildFieldForm(Me, "Supplier invoices", New List(Of KeyValuePair(Of String, Control)) From {
            New KeyValuePair(Of String, Control)("Invoice reference", reference), New KeyValuePair(Of String, Control)("Invoice date", invoiceDate)}, linesGrid)
        linesGrid.Columns.Add("Order", "Order")
        linesGrid.Columns.Add("Account", "Account")
        linesGrid.Columns.Add("Product", "Product")
        linesGrid.Columns.Add("Quantity", "Quantity")
        linesGrid.Columns.Add("Net", "Net")
        ' OK closes the dialog without checks; the reference is validated only when
        ' getSupplierInvoices runs.
        okButton.DialogResult = DialogResult.OK
    End Sub

    Friend Sub setItemsToBeAdded(itemsToAdd As List(Of LineItemFunctions.LineItem))
        ' A null or empty list throws before any row is added, so the grid is never shown empty.
        If itemsToAdd Is Nothing OrElse itemsToAdd.Count = 0 Then Throw New RecoverableException("There are no received lines to invoice.")
        items = itemsToAdd
        For Each item In items
            ' A line with no parent document shows order 0 and a blank account; the quantity shown
            ' is what is delivered but not yet invoiced.
            linesGrid.Rows.Add(If(item.parentDocument?.id, 0), item.parentDocument?.ACCOUNT_REF, item.STOCK_CODE, item.QTY_DELIVERED - item.QTY_INVOICED, UninvoicedNet(item))
        Next
    End Sub

    Private Shared Function UninvoicedNet(item As LineItemFunctions.LineItem) As Decimal
        ' Net is prorated by the uninvoiced share of the ordered quantity: net 100, ordered 10,
        ' delivered 6, invoiced 2 gives 100 × 4 / 10 = 40.00. A zero ordered quantity returns 0
        ' instead of dividing by zero.
        Return If(item.QTY_ORDER = 0, 0D, Math.Round(item.NET_AMOUNT * (item.QTY_DELIVERED - item.QTY_INVOICED) / item.QTY_ORDER, 2))
    End Function

    ''' <summary>One invoice per supplier account of the lines, for their received net, a split per line; no reference is
    ''' refused. The invoices are linked to their orders on the maker's server.</summary>
    Friend Function getSupplierInvoices() As List(Of HeaderData)
        ' A blank reference throws before any invoice is built or linked.
        If reference.Text.Trim() = String.Empty Then Throw New RecoverableException("Enter the supplier's invoice reference.")
        ' Lines are grouped by supplier account, with lines lacking a parent falling under an
        ' empty account. Each group becomes one invoice with the shared reference and date, the
        ' sum of its prorated nets, the distinct order ids in its details (lines on orders 5, 5
        ' and 7 give "Orders 5,7") and one split per line.
        Dim invoices = items.GroupBy(Function(i) If(i.parentDocument?.ACCOUNT_REF, String.Empty)).Select(Function(g) New HeaderData With {
            .ACCOUNT_REF = g.Key, .INV_REF = reference.Text.Trim(), .[DATE] = invoiceDate.Value.Date, .NET_AMOUNT = g.Sum(Function(i) UninvoicedNet(i)),
            .DETAILS = "Orders " & String.Join(",", g.Select(Function(i) i.parentDocument?.id).Distinct()),
            .splits = g.Select(Function(i) New SplitData With {.poId = If(i.parentDocument?.id, 0), .poItemId = i.ITEM_NUMBER, .qtyInvoiced = i.QTY_DELIVERED - i.QTY_INVOICED, .netAmount = UninvoicedNet(i)}).ToList()}).ToList()
        ' The linking result is only displayed; the invoices are returned whatever the message
        ' says.
        MessageBox.Show(PurchaseOrderModule.LinkHeaderDataToPoc(invoices), "Supplier invoices", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return invoices
    End Function
End Class

''' <summary>Edits an approval team: its name, the team above it and who approves for it.</summary>
Friend NotInheritable Class FrmEditPocTeam
    Inherits Form

    ''' <summary>
    ''' Set by loadData; SaveTeam writes the edits into this same object, which
    ''' getAuthorisationGroup then returns.
    ''' </summary>
    Private group As PurchaseOrderAuthorisationGroup
    Private ReadOnly teamName As New TextBox
    Private ReadOnly parentTeam As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly approvers As New CheckedListBox With {.CheckOnClick = True}

    Friend Sub New()
        Dim okButton = BuildFieldForm(Me, "Approval team", New List(Of KeyValuePair(Of String, Control)) From {
            New KeyValuePair(Of String, Control)("Team", teamName), New KeyValuePair(Of String, Control)("Parent team", parentTeam)}, approvers)
        AddHandler okButton.Click, AddressOf SaveTeam
    End Sub

    Friend Sub loadData(poag As PurchaseOrderAuthorisationGroup, isNew As Boolean)
        group = poag
        Text = If(isNew, "New approval team", "Approval team " & poag.name)
        teamName.Text = poag.name
        ' "None" sits at index 0 and stands for no parent team, which SaveTeam stores as -1.
        parentTeam.Items.Add("None")
        ' The team itself is left out so it cannot become its own parent; a null group list is
        ' treated as empty.
        For Each other In If(PurchaseOrderModule._authorisationGroups, New List(Of PurchaseOrderAuthorisationGroup)).Where(Function(g) g.id <> poag.id)
            parentTeam.Items.Add(other)
            If other.id = poag.parentGroupId Then parentTeam.SelectedItem = other
        Next
        ' If no listed team matches the current parent id, the selection falls back to "None".
        If parentTeam.SelectedIndex < 0 Then parentTeam.SelectedIndex = 0
        Dim users = If(PurchaseOrderModule.LoadUsers(False), New List(Of AdvantageCommonCode.Licencing.User))
        For Each user In users
            Dim approver As New PurchaseOrderAuthoriser With {.name = user.name, .emailAddress = user.emailAddress}
            ' Each user becomes a new authoriser entry, ticked when an existing authoriser has the
            ' same email address, compared without regard to case.
            approvers.Items.Add(approver, If(poag.authorisers, New List(Of PurchaseOrderAuthoriser)).Any(Function(a) String.Equals(a.emailAddress, user.emailAddress, StringComparison.OrdinalIgnoreCase)))
        Next
    End Sub

    Friend Function getAuthorisationGroup() As PurchaseOrderAuthorisationGroup
        Return group
    End Function

    Private Sub SaveTeam(sender As Object, e As EventArgs)
        If teamName.Text.Trim() = String.Empty Then
            MessageBox.Show("Enter the team's name.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        group.name = teamName.Text.Trim()
        ' Any selection that is not a team, which here means "None", is saved as -1.
        group.parentGroupId = If(TypeOf parentTeam.SelectedItem Is PurchaseOrderAuthorisationGroup, CType(parentTeam.SelectedItem, PurchaseOrderAuthorisationGroup).id, -1)
        ' The authorisers are replaced by the ticked entries, which are the new objects built in
        ' loadData, so only name and email address are carried over.
        group.authorisers = approvers.CheckedItems.Cast(Of PurchaseOrderAuthoriser).ToList()
        DialogResult = DialogResult.OK
    End Sub
End Class
