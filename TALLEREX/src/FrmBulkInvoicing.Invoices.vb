' Turns grouped bin-collection data into one sales invoice per site and drives the
' collection-scheduling screen around it. BuildInvoices walks each site's collections, prices them
' from the site's own product list and orders the resulting lines by date and stock code.
' ApplyBinCollections then stamps each collection with the invoiced flag and saves it against its
' route for the given month. The event handlers pick which inputs the chosen run type needs, check
' them before calling BulkInvoicing.WriteReport, block closing or leaving a tab while the shared
' _hasUnsavedChanges flag is set, and let a right-click on a day column remove that day's
' collections from the preview grid.
Partial Public Class FrmBulkInvoicing
    Inherits AdvantageControls.FrmAdvantageBaseForm

    ''' <summary>
    ''' Each site key yields exactly one invoice, billed to the customer found by the site's account
    ''' ref and delivered to the site's own address. Flat-fee products give one quantity-1 line per
    ''' invoice, while all other products give one line per collection entry with the collected
    ''' count as quantity. A missing site price throws RecoverableException, which abandons the
    ''' whole list being built, whereas a duplicate line only shows a warning and drops that line.
    ''' </summary>
    Private Function BuildInvoices(costDictionary As Dictionary(Of BulkInvoicingFunctions.BinSite, Dictionary(Of String, List(Of BulkInvoicingFunctions.BinCollection))), invoiceDate As Date) As List(Of SalesInvoiceFunctions.Invoice)

        Dim invList As New List(Of SalesInvoiceFunctions.Invoice)
        ' The setting is split on commas only, so any spaces around an entry stay part of it and
        ' must match the product code exactly.
        Dim strFlatFeeList As List(Of String) = Split(AdvantageCommonCode.Settings.getValue("bulkBinInvoicingFlathireCodes"), ",").ToList()

        For Each site As BulkInvoicingFunctions.BinSite In costDictionary.Keys

            Dim currentInv As New SalesInvoiceFunctions.Invoice

            ' Keys are an eight-digit date followed by the stock code, so lines sort by date and
            ' then by code, e.g. "20240305BIN1" comes before "20240312BIN1"; a repeated key makes
            ' Add throw.
            Dim currentLineItems As New SortedList(Of String, LineItemFunctions.LineItem)

            'Get tax code and nominal code
            Dim cust = CustomerFunctions.Customer.findByAccountRef(site.accountRef)

            currentInv.ACCOUNT_REF = site.accountRef
            currentInv.NAME = cust.NAME
            currentInv.ADDRESS_1 = cust.ADDRESS_1
            currentInv.ADDRESS_2 = cust.ADDRESS_2
            currentInv.ADDRESS_3 = cust.ADDRESS_3
            currentInv.ADDRESS_4 = cust.ADDRESS_4
            currentInv.ADDRESS_5 = cust.ADDRESS_5

            currentInv.DELIVERY_NAME = site.name
            currentInv.DEL_ADDRESS_1 = site.address1
            currentInv.DEL_ADDRESS_2 = site.address2
            currentInv.DEL_ADDRESS_3 = site.address3
            currentInv.DEL_ADDRESS_4 = site.address4
            currentInv.DEL_ADDRESS_5 = site.address5

            currentInv.CUST_ORDER_NUMBER = site.poNumber

            currentInv.INVOICE_DATE = invoiceDate

            For Each prodList In costDictionary(site).Values
                For Each currentCollection In prodList

                    ' Product details supply the fallback nominal code, the department, the
                    ' description and the stock code used in the sort key.
                    Dim prodInf = ProductFunctions.ProductCode.getProductInfoFromList(currentCollection.productCode)

                    ' The flat-fee flag is recomputed here and written back onto the caller's
                    ' collection object, overwriting any earlier value.
                    If strFlatFeeList.Contains(currentCollection.productCode) Then
                        currentCollection.flatFee = True
                    Else
                        currentCollection.flatFee = False
                    End If

                    If currentCollection.flatFee Then

                        Dim added As Boolean = False

                        ' Any existing line on this invoice with the same stock code blocks a new
                        ' flat-fee line, whatever its date, so the flat fee is charged once per
                        ' invoice however many collections there are.
                        For Each line In currentLineItems.Values
                            If line.STOCK_CODE = currentCollection.productCode Then
                                added = True
                                Exit For
                            End If
                        Next

                        If Not added Then
                            Dim newLine As New LineItemFunctions.LineItem(currentInv)
                            newLine.STOCK_CODE = currentCollection.productCode

                            Dim selectedProduct As BulkInvoicingFunctions.ProductPrice = Nothing

                            Dim productFound = False

                            ' The first site product with a matching code supplies the price;
                            ' products are not looked up globally.
                            For Each prod In site.products
                                If prod.productCode = currentCollection.productCode Then
                                    selectedProduct = prod
                                    productFound = True
                                    Exit For
                                End If
                            Next

                            If productFound Then
                                newLine.UNIT_PRICE = selectedProduct.price
                            Else
                                ' Nothing is caught inside this method, so the exception leaves
                                ' BuildInvoices and every invoice built so far is discarded.
                                Throw New AdvantageCommonCode.RecoverableException("Price not found for product code " + currentCollection.productCode + " in Site " + site.ref + ", unable to compute costs. Scheduled invoicing product/prices may be out of date, check settings or supplier.")
                            End If

                            newLine.QTY_ORDER = 1
                            ' The customer's default nominal code wins and the product's is used
                            ' only when the customer's is empty; the tax code always comes from
                            ' the customer.
                            newLine.NOMINAL_CODE = cust.DEF_NOM_CODE
                            newLine.TAX_CODE = cust.DEF_TAX_CODE
                            If newLine.NOMINAL_CODE = String.Empty Then newLine.NOMINAL_CODE = prodInf.NOMINAL_CODE

                            newLine.DEPT_NUMBER = prodInf.DEPT_NUMBER
                            newLine.DESCRIPTION = prodInf.DESCRIPTION

                            ' With no collection entries the flat-fee line is dated the 1st, e.g.
                            ' year 2024 and month 3 give key prefix "20240301"; otherwise the
                            ' first entry's day is used, which is the earliest only if the list is
                            ' ordered.
                            Dim lineDate As Integer = 1
                            If Not currentCollection.siteCollections Is Nothing Then
                                If currentCollection.siteCollections.Count > 0 Then
                                    lineDate = currentCollection.siteCollections.First.d
                                End If
                            End If

                            ' The Date constructor throws ArgumentOutOfRangeException if the day
                            ' does not exist in that month, such as day 31 in April.
                            Dim collectionDate As Date = New Date(currentCollection.year, currentCollection.month, lineDate)

                            ' Net amount is computed only after price and quantity are both set,
                            ' so it must stay after those assignments.
                            newLine.updateNetAmount()

                            Dim stockCodeKey As String = collectionDate.ToString("yyyyMMdd") + prodInf.STOCK_CODE
                            currentLineItems.Add(stockCodeKey, newLine)
                        End If


                    Else


                        ' Each entry in siteCollections becomes its own line, so two entries on
                        ' different days give two lines for the same product.
                        For Each siteCollection In currentCollection.siteCollections

                            Dim collectionLine As New LineItemFunctions.LineItem(currentInv)
                            collectionLine.STOCK_CODE = currentCollection.productCode

                            Dim selectedProduct As BulkInvoicingFunctions.ProductPrice = Nothing

                            Dim productFound = False

                            For Each prod In site.products
                                If prod.productCode = currentCollection.productCode Then
                                    selectedProduct = prod
                                    productFound = True
                                    Exit For
                                End If
                            Next

                            If productFound Then
                                collectionLine.UNIT_PRICE = selectedProduct.price
                            Else
                                Throw New AdvantageCommonCode.RecoverableException("Price not found for product code " + currentCollection.productCode + " in Site " + site.ref + ", unable to compute costs. Scheduled invoicing product/prices may be out of date, check settings or supplier.")
                            End If

                            Dim collectionDate As Date = New Date(currentCollection.year, currentCollection.month, siteCollection.d)


                            ' The collected count cb becomes the quantity, and the net amount is
                            ' that count times the site unit price.
                            collectionLine.QTY_ORDER = siteCollection.cb
                            ' The result reads like "Collection Date: 05/03/2024  PO: 123 ", with
                            ' the PO part added only when the site has a non-empty PO number.
                            collectionLine.COMMENT_1 = "Collection Date: " + collectionDate.ToString("dd/MM/yyyy")
                            If site.poNumber <> String.Empty Then
                                collectionLine.COMMENT_1 += "  PO: " + site.poNumber + " "
                            End If
                            collectionLine.COMMENT_2 = site.name
                            ' The site name is first capped at 50 characters so the appended town
                            ' still fits. A 55-character name plus ", Town" becomes 50 + 6 = 56
                            ' characters, under the 60 cap applied next.
                            If collectionLine.COMMENT_2 IsNot Nothing AndAlso collectionLine.COMMENT_2.Length > 50 Then
                                collectionLine.COMMENT_2 = collectionLine.COMMENT_2.Substring(0, 50)
                            End If

                            ' VB string concatenation treats Nothing as empty, so a missing name
                            ' still yields ", " plus address5, and Trim then removes edge spaces.
                            collectionLine.COMMENT_2 += ", " + site.address5
                            If collectionLine.COMMENT_2 IsNot Nothing AndAlso collectionLine.COMMENT_2.Length > 60 Then
                                collectionLine.COMMENT_2 = collectionLine.COMMENT_2.Substring(0, 60)
                            End If
                            collectionLine.COMMENT_2 = collectionLine.COMMENT_2.Trim()

                            collectionLine.NOMINAL_CODE = cust.DEF_NOM_CODE
                            collectionLine.TAX_CODE = cust.DEF_TAX_CODE
                            If collectionLine.NOMINAL_CODE = String.Empty Then collectionLine.NOMINAL_CODE = prodInf.NOMINAL_CODE

                            collectionLine.DEPT_NUMBER = prodInf.DEPT_NUMBER
                            collectionLine.DESCRIPTION = prodInf.DESCRIPTION

                            collectionLine.updateNetAmount()

                            ' Two entries for the same product on the same day produce the same
                            ' key, which sends the Add below into the duplicate handler.
                            Dim stockCodeKey As String = collectionDate.ToString("yyyyMMdd") + prodInf.STOCK_CODE

                            Try
                                ' On a duplicate key the warning is shown and this line is simply
                                ' not added; the loop continues and the invoice is still returned
                                ' with its other lines.
                                currentLineItems.Add(stockCodeKey, collectionLine)
                            Catch ex As Exception

                                ' Numeric ids are the fallback text. If a lookup fails, the
                                ' swallowed exception keeps whatever was resolved so far, so the
                                ' route name can appear alongside a raw site id.
                                Dim routeName As String = CStr(currentCollection.routeId)
                                Dim binSiteName As String = CStr(currentCollection.siteId)
                                Try
                                    routeName = BulkInvoicingFunctions.Route.getRouteById(currentCollection.routeId).name
                                    binSiteName = BulkInvoicingFunctions.BinSite.getSiteById(currentCollection.siteId).name
                                Catch exm As Exception

                                End Try

                                MessageBox.Show("Duplicate invoice line dated " + prodInf.STOCK_CODE + " at " + collectionDate.ToString("dd/MM/yyyy") + " for site " + routeName + " " + binSiteName + ". Check for duplicate collections if setting up for this month or check manual set up lines if already invoicing.", "Bulk Invoicing Duplicate Line, Order Cancelled", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End Try

                        Next
                    End If
                Next
            Next

            ' Values come out in sorted key order, which fixes the invoice line order by date and
            ' then stock code.
            currentInv.lineItems = currentLineItems.Values.ToList
            ' Totals are recalculated only after the full line list is assigned, so they cover
            ' every added line.
            currentInv.calculateInvoiceTotals()

            invList.Add(currentInv)

        Next

        Return invList

    End Function

    ''' <summary>
    ''' Each collection gets the given invoicesCreated value and is saved individually against its
    ''' route, which is looked up by routeId for every collection, for the stated year and month.
    ''' </summary>
    Private Sub ApplyBinCollections(binCollections As List(Of BulkInvoicingFunctions.BinCollection), invoiceYear As Integer, invoiceMonth As Integer, invoiceCreated As Boolean)
        For Each currentCollection In binCollections
            currentCollection.invoicesCreated = invoiceCreated
            BulkInvoicingClient.SaveBinCollection(BulkInvoicingFunctions.Route.getRouteById(currentCollection.routeId), invoiceYear, invoiceMonth, currentCollection)
        Next

    End Sub

    ''' <summary>
    ''' The run-type index decides which input pairs are shown. With nothing selected, only the
    ''' add-route button is hidden and the other controls keep their previous visibility.
    ''' </summary>
    Private Sub OnRunTypeChanged(sender As Object, e As EventArgs)

        If GetSiteFilterBox.SelectedIndex < 0 Then
            GetAddRouteButton.Visible = False
            Exit Sub
        End If

        Dim headerText As String

        Dim showDate As Boolean = False
        Dim showMonth As Boolean = False
        Dim showSingle As Boolean = False
        Dim showDailyForumula As Boolean = False

        headerText = Nothing

        ' Index 0 shows no extra inputs; 1 and 5 show the date pair; 2 and 3 add the month pair; 4
        ' shows only the route-select and due-date pairs. An index outside 0 to 5 leaves the
        ' header empty and hides every pair.
        Select Case GetSiteFilterBox.SelectedIndex

            Case 0
                headerText = "Month Only Collection Set Up"

            Case 1
                headerText = "Edit Scheduled Set Up For Repeating Collections."
                showDate = True

            Case 2
                headerText = "Set Up Repeating Collections For Specified Days of Each Month"
                showDate = True
                showMonth = True

            Case 3
                headerText = "Set Up Repeating Collections For Specified Days, Alternating With Months, Starting With Current Month"
                showDate = True
                showMonth = True

            Case 4
                headerText = "Set Up Repeating Collections Repeating On the First, Second, Third Or Fourth of a Given Month (Starting This Month)"
                showSingle = True
                showDailyForumula = True

            Case 5
                headerText = "Set Up Repeating Collections For The Days Of The Month Alternating With Specified Months (starting with this month)"
                showDate = True

        End Select

        GetHeaderLabel.Text = headerText

        GetDueLabel.Visible = showDate
        GetInvoiceDatePicker.Visible = showDate

        GetMonthLabel.Visible = showMonth
        GetReportDatePicker.Visible = showMonth

        GetTotalLabel.Visible = showSingle
        GetRouteSelectBox.Visible = showSingle

        GetStatusLabel.Visible = showDailyForumula
        GetDueDatePicker.Visible = showDailyForumula

        GetAddRouteButton.Visible = True

    End Sub

    ''' <summary>
    ''' The checks mirror OnRunTypeChanged, so each run type is validated only on the inputs that
    ''' type makes visible.
    ''' </summary>
    Private Sub OnRunButtonClick(sender As Object, e As EventArgs)

        Dim selectionIndex As Integer = GetSiteFilterBox.SelectedIndex

        If selectionIndex < 0 Or selectionIndex > 5 Then
            MessageBox.Show("Collection Method Selected is invalid, cannot setup collections. Contact support.", "Invalid Collection Method", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        ' For indices 2 and 3 the month picker must not be earlier than the start-date picker; for
        ' example, a month of 1 March with a start of 10 March is rejected.
        If (selectionIndex >= 2 And selectionIndex <= 3) AndAlso GetReportDatePicker.Value < GetInvoiceDatePicker.Value Then
            MessageBox.Show("The start date must be on or after the start month. (Months Value and Start Date do not make sense)", "Invalid Selection", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        If selectionIndex = 4 AndAlso GetRouteSelectBox.SelectedItem Is Nothing Then
            MessageBox.Show("Please choose a day number to repeat.", "Invalid Selection", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        Cursor.Current = Cursors.WaitCursor

        Try

            ' The route selection is passed for every run type, so it may be Nothing for types
            ' other than 4, which are not checked for it.
            BulkInvoicing.WriteReport(selectionIndex, GetInvoiceDatePicker.Value, GetReportDatePicker.Value, CType(GetRouteSelectBox.SelectedItem, BulkInvoicingFunctions.Route), GetDueDatePicker.Value)

        Catch rex As AdvantageCommonCode.RecoverableException
            Cursor.Current = Cursors.Arrow
            ' A recoverable exception with an empty message ends the run silently without any
            ' dialog.
            If rex.Message <> "" Then MessageBox.Show(rex.Message, "Premie Routes.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub

        Catch ex As Exception
            Cursor.Current = Cursors.Arrow
            MessageBox.Show(ex.Message, "Premie Routes.", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            Exit Sub

        Finally
            ' Finally runs even after the Exit Sub statements in the Catch blocks, so the wait
            ' cursor is always restored.
            Cursor.Current = Cursors.Arrow
        End Try

    End Sub

    Private Sub OnClosingWithUnsavedSchedule(sender As Object, e As FormClosingEventArgs)

        ' Closing is cancelled for as long as the flag is set, so the form cannot close until the
        ' flag is cleared.
        If Me._hasUnsavedChanges Then

            MessageBox.Show("Schedule has changed, please save changes before closing.", "Schedule Changed", MessageBoxButtons.OK, MessageBoxIcon.Information)
            e.Cancel = True

        End If

    End Sub

    Private Sub OnTabSelecting(sender As TabControl, e As System.ComponentModel.CancelEventArgs)

        ' The tab change is cancelled only when the tab the control reports as selected is not the
        ' review tab and changes are unsaved.
        If Not sender.SelectedTab Is Nothing AndAlso (sender.SelectedTab.Name <> ReviewTab.Name And Me._hasUnsavedChanges) Then
            MessageBox.Show("Schedule has changed, please save changes before closing.", "Schedule Changed", MessageBoxButtons.OK, MessageBoxIcon.Information)
            e.Cancel = True
        End If

    End Sub

    Private Sub OnGridCellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs)

        ' Only the first data row responds, and a right-click there moves the current cell under
        ' the pointer.
        If e.RowIndex = 0 AndAlso e.ColumnIndex >= 0 Then

            If e.Button = Windows.Forms.MouseButtons.Right Then
                PreviewGrid.CurrentCell = PreviewGrid.Rows(e.RowIndex).Cells(e.ColumnIndex)
            End If

        End If
    End Sub

    Private Sub OnColumnHeaderMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs)

        ' RowIndex -1 is the header row. Column 0 is skipped and the column index is taken as the
        ' day number, so column 5 means day 5.
        If e.RowIndex = -1 AndAlso e.ColumnIndex > 0 Then

            If e.Button = Windows.Forms.MouseButtons.Right Then
                'show options
                Dim dayNumber As Integer = e.ColumnIndex
                Dim colOptions As New List(Of String)
                colOptions.Add("Add Collection")
                ShowSiteContextMenu(dayNumber, New Point(MousePosition.X, MousePosition.Y - 20), colOptions)
            End If

        End If

    End Sub

    ''' <summary>
    ''' A fresh menu is built on each call. Disposal is deferred with BeginInvoke so it runs after
    ''' the Closed event has finished, not during it.
    ''' </summary>
    Private Sub ShowSiteContextMenu(dayNumber As Integer, pos As Point, options As List(Of String))
        Dim cmsMenu As New ContextMenuStrip
        If options.Contains("Add Collection") Then
            Dim tsmOption As New ToolStripMenuItem
            tsmOption.Text = "Add Collection Exclude site to day " & dayNumber
            tsmOption.Tag = dayNumber
            AddHandler tsmOption.Click, AddressOf OnRemoveSiteMenuClick
            cmsMenu.Items.Add(tsmOption)
        End If
        ' The lambda captures this menu instance, so each menu disposes only itself.
        AddHandler cmsMenu.Closed, Sub(s As Object, ev As ToolStripDropDownClosedEventArgs) Me.BeginInvoke(New MethodInvoker(AddressOf cmsMenu.Dispose))
        cmsMenu.Show(pos)

    End Sub

    Private Sub OnRemoveSiteMenuClick(sender As Object, e As EventArgs)

        ' The day number travels in the menu item's Tag, set when the menu was built, and is read
        ' late-bound from sender.
        Dim dayNumber As Integer = sender.Tag
        Try
            RemoveSiteCollections(dayNumber)
        Catch rex As AdvantageCommonCode.RecoverableException
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Nothing happens without a route filter selection. Otherwise only the first entry with the
    ''' given day is removed from each collection, so with two day-5 entries one remains after a
    ''' single removal.
    ''' </summary>
    Private Sub RemoveSiteCollections(dayNumber As Integer)

        Dim removed As Boolean = False

        If GetRouteFilterBox.SelectedItem Is Nothing Then Exit Sub

        'process days
        Dim days As List(Of BulkInvoicingFunctions.BinCollection) = ReadGridCollections()

        Dim collectionFound As Boolean
        Dim collectionPos As Integer

        For Each currentCollection In days

            collectionFound = False
            collectionPos = 0

            For i = 0 To currentCollection.siteCollections.Count - 1
                If currentCollection.siteCollections(i).d = dayNumber Then
                    collectionFound = True
                    collectionPos = i
                    Exit For
                End If
            Next

            If collectionFound = True Then
                currentCollection.siteCollections.RemoveAt(collectionPos)
                removed = True
            End If
        Next

        ' The grid is restyled and refilled, and the action buttons shown, only when at least one
        ' entry was actually removed.
        If removed Then

            'update date grid
            GridHelper.StyleGrid(PreviewGrid, False)
            PopulateGrid(days)
            SetActionButtonsVisible(True)

        End If


    End Sub

End Class
