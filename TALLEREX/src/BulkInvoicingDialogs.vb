Imports TALLEREX.BulkInvoicingFunctions

''' <summary>The small dialogs of bulk invoicing, laid out in code: one row per field, OK and Cancel below.</summary>
Friend Class BulkInvoicingDialog
    Inherits Form

    ''' <summary>
    ''' With two columns and one label plus one control per AddField call, each call fills exactly
    ''' one row. The order in which a subclass calls AddField is therefore the top-to-bottom order
    ''' of its form.
    ''' </summary>
    Private ReadOnly layout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoSize = True}
    ''' <summary>
    ''' Protected so subclasses can append their own buttons. With right-to-left flow, the first
    ''' control added sits at the right edge and each later one lands to its left.
    ''' </summary>
    Protected ReadOnly buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}

    Friend Sub New(ByVal title As String)
        Text = title
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        Width = 460
        Height = 420
        Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        ' Cancel goes in first, so it ends up rightmost with OK to its left, and any button a
        ' subclass adds later appears further left. Each button carries a DialogResult, so a click
        ' closes a ShowDialog call with that result without any handler.
        buttons.Controls.AddRange({cancel, ok})
        AcceptButton = ok
        CancelButton = cancel
        ' Docking is laid out from the last control in the collection back to the first. Adding
        ' the fill table before the bottom strip lets the strip take its 36 pixels first and
        ' leaves the table only the space that remains; in the other order the table would cover
        ' the buttons.
        Controls.Add(layout)
        Controls.Add(buttons)
    End Sub

    ''' <summary>
    ''' The New constraint lets one method build any control type, and returning it typed lets the
    ''' caller keep a reference for reading the value back. Every field starts 280 wide; callers can
    ''' change other sizes afterwards, as the grids do with Height.
    ''' </summary>
    Protected Function AddField(Of T As {Control, New})(ByVal caption As String) As T
        Dim field As New T With {.Width = 280}
        layout.Controls.Add(New Label With {.Text = caption, .AutoSize = True})
        layout.Controls.Add(field)
        Return field
    End Function

    ''' <summary>
    ''' Minimum and Maximum are set before Value because NumericUpDown throws
    ''' ArgumentOutOfRangeException for a value outside its current range, which starts at 0 to 100.
    ''' Setting 250 first would therefore throw. The minimum of -1 lets a not-yet-recorded -1 load,
    ''' while anything below -1 or above 100000 still throws.
    ''' </summary>
    Protected Function AddNumber(ByVal caption As String, ByVal value As Integer) As NumericUpDown
        Dim field = AddField(Of NumericUpDown)(caption)
        field.Minimum = -1
        field.Maximum = 100000
        field.Value = value
        Return field
    End Function

End Class

''' <summary>Edits a bin site: its ref, customer account, name, address, PO number and product prices.</summary>
Friend Class FrmEditSite
    Inherits BulkInvoicingDialog

    ''' <summary>
    ''' The form has no field for the id, so it is carried here from LoadSite to GetSite; it stays 0
    ''' if LoadSite was never called.
    ''' </summary>
    Private siteId As Integer
    Private ReadOnly refBox, accountBox, nameBox, poBox As TextBox
    Private ReadOnly addressBoxes As New List(Of TextBox)
    Private ReadOnly priceGrid As DataGridView

    Friend Sub New()
        MyBase.New("Bin Site")
        refBox = AddField(Of TextBox)("Site ref")
        accountBox = AddField(Of TextBox)("Account ref")
        nameBox = AddField(Of TextBox)("Name")
        For line = 1 To 5
            addressBoxes.Add(AddField(Of TextBox)("Address " & line))
        Next
        poBox = AddField(Of TextBox)("PO number")
        ' GetSite reads the product code from cell 0 and the price from cell 1, so these two
        ' columns must stay in this order.
        priceGrid = AddField(Of DataGridView)("Products")
        priceGrid.Height = 100
        priceGrid.Columns.Add("productCode", "Product code")
        priceGrid.Columns.Add("price", "Price")
    End Sub

    Friend Sub LoadSite(ByVal site As BinSite)
        siteId = site.id
        refBox.Text = site.ref
        accountBox.Text = site.accountRef
        nameBox.Text = site.name
        Dim lines = {site.address1, site.address2, site.address3, site.address4, site.address5}
        For i = 0 To 4
            addressBoxes(i).Text = lines(i)
        Next
        poBox.Text = site.poNumber
        ' Rows are appended to whatever the grid already holds, so each call adds the site's
        ' products again.
        For Each product In site.products
            priceGrid.Rows.Add(product.productCode, product.price)
        Next
    End Sub

    Friend Function GetSite() As BinSite
        Dim site As New BinSite With {.id = siteId, .ref = refBox.Text, .accountRef = accountBox.Text, .name = nameBox.Text, .poNumber = poBox.Text,
            .address1 = addressBoxes(0).Text, .address2 = addressBoxes(1).Text, .address3 = addressBoxes(2).Text, .address4 = addressBoxes(3).Text, .address5 = addressBoxes(4).Text}
        For Each row As DataGridViewRow In priceGrid.Rows
            ' The grid's blank entry row is skipped, and so is any row without a product code, so
            ' a price typed without a code is dropped.
            If row.IsNewRow OrElse String.IsNullOrEmpty(CStr(row.Cells(0).Value)) Then Continue For
            ' Val reads the leading number with '.' as the decimal point and stops at the first
            ' character it cannot use. So "12.50" gives 12.5, "3,50" gives 3, and text with no
            ' leading number gives 0.
            site.products.Add(New ProductPrice With {.productCode = CStr(row.Cells(0).Value), .price = CDec(Val(row.Cells(1).Value))})
        Next
        Return site
    End Function

End Class

''' <summary>Edits a route: its name and whether it is active.</summary>
Friend Class FrmEditRoute
    Inherits BulkInvoicingDialog

    Private routeId As Integer
    Private ReadOnly nameBox As TextBox
    Private ReadOnly activeBox As CheckBox

    Friend Sub New()
        MyBase.New("Route")
        nameBox = AddField(Of TextBox)("Name")
        activeBox = AddField(Of CheckBox)("Active")
    End Sub

    Friend Sub LoadRoute(ByVal route As Route)
        routeId = route.id
        nameBox.Text = route.name
        activeBox.Checked = route.active
    End Sub

    Friend Function GetRoute() As Route
        Return New Route With {.id = routeId, .name = nameBox.Text, .active = activeBox.Checked}
    End Function

End Class

''' <summary>Edits one day's visit of a collection: bins and weight planned and collected, and the issue; an existing visit can be deleted.</summary>
Friend Class FrmEditCollectionSite
    Inherits BulkInvoicingDialog

    ''' <summary>
    ''' Set by the Delete button. Delete closes the dialog with DialogResult.OK just as OK does, so
    ''' a caller must test this flag to tell a delete from a save.
    ''' </summary>
    Friend deleteCol As Boolean
    Private visit As CollectionSite
    Private plannedBins, plannedWeight, actualBins, actualWeight, issue As NumericUpDown
    Private ReadOnly deleteButton As New Button With {.Text = "Delete", .DialogResult = DialogResult.OK}

    Friend Sub New()
        MyBase.New("Collection")
        ' Added after Cancel and OK, so with right-to-left flow it sits to the left of OK.
        buttons.Controls.Add(deleteButton)
        AddHandler deleteButton.Click, Sub() deleteCol = True
    End Sub

    ''' <summary>
    ''' The number fields are created here, not in the constructor. This must therefore run before
    ''' the dialog is shown and before CollectionSiteReturn is read, and each further call adds five
    ''' more rows.
    ''' </summary>
    Friend Sub initialise(ByVal collection As BinCollection, ByVal coll As CollectionSite, ByVal month As Integer, ByVal year As Integer, ByVal collExists As Boolean)
        visit = coll
        ' New Date throws ArgumentOutOfRangeException when the visit's day does not exist in the
        ' month, for example day 31 with month 4. getSiteById throws RecoverableException when no
        ' loaded site has the collection's siteId.
        Text = BinSite.getSiteById(collection.siteId).ref & " " & collection.productCode & " " & New Date(year, month, coll.day).ToShortDateString()
        plannedBins = AddNumber("Planned bins", coll.plannedBins)
        plannedWeight = AddNumber("Planned weight", coll.plannedWeight)
        actualBins = AddNumber("Actual bins", coll.actualBins)
        actualWeight = AddNumber("Actual weight", coll.actualWeight)
        issue = AddNumber("Issue", coll.issue)
        deleteButton.Visible = collExists
    End Sub

    ''' <summary>The visit with the values entered.</summary>
    Friend ReadOnly Property CollectionSiteReturn As CollectionSite
        Get
            ' id and day are copied from the visit given to initialise, since the form cannot edit
            ' them; the counts come back from Decimal through CInt.
            Return New CollectionSite With {.id = visit.id, .day = visit.day, .plannedBins = CInt(plannedBins.Value), .plannedWeight = CInt(plannedWeight.Value),
                .actualBins = CInt(actualBins.Value), .actualWeight = CInt(actualWeight.Value), .issue = CInt(issue.Value)}
        End Get
    End Property

End Class

''' <summary>Shows a collection's visits for the month; the collection's row can be removed from the grid.</summary>
Friend Class FrmShowCollection
    Inherits BulkInvoicingDialog

    ''' <summary>
    ''' Set by the Remove button, which also closes with DialogResult.OK, so the caller must read
    ''' this flag to tell a removal from an ordinary close.
    ''' </summary>
    Friend deleteRow As Boolean
    Private ReadOnly visits As DataGridView

    Friend Sub New()
        MyBase.New("Collections")
        visits = AddField(Of DataGridView)("Visits")
        visits.Height = 260
        visits.ReadOnly = True
        For Each heading In {"Day", "Planned bins", "Planned weight", "Actual bins", "Actual weight", "Issue"}
            visits.Columns.Add(heading, heading)
        Next
        Dim removeButton As New Button With {.Text = "Remove", .DialogResult = DialogResult.OK}
        AddHandler removeButton.Click, Sub() deleteRow = True
        buttons.Controls.Add(removeButton)
    End Sub

    Friend Sub initialise(ByVal collection As BinCollection)
        ' The price is shown with two decimals, so 12.5 appears as 12.50, and the invoiced marker
        ' is added only when invoicesCreated is set.
        Text = collection.productCode & " " & collection.price.ToString("0.00") & If(collection.invoicesCreated, " (invoiced)", String.Empty)
        For Each visit In collection.siteCollections
            visits.Rows.Add(visit.day, visit.plannedBins, visit.plannedWeight, visit.actualBins, visit.actualWeight, visit.issue)
        Next
    End Sub

End Class
