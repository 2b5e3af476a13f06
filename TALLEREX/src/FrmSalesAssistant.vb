' Drives a tabbed sales form. It fills filter combo boxes, shows or hides buttons according to
' licensed operations and server parameters, and pages a grid of sales orders loaded from the
' server with a server-side sort. First page, previous page, next page, column sorting and the
' default sort all go through LoadOrdersPage. That method reads the shared _pageCounter,
' SortedColumn and CurrentSortOrder state and refills PaymentsGrid through the private
' FillOrdersGrid overload. Each grid row carries its SalesOrder in Tag, which the document-opening
' handler and the right-click menu read back. Only one order context menu is kept alive at a time.
Imports AdvantageCommonCode
Imports AdvantageCommonCode.Licencing
Imports AdvantageControls
Imports System.ComponentModel

Partial Public Class FrmSalesAssistant
    Inherits FrmAdvantageBaseForm

    ''' <summary>
    ''' Designer-created grid columns, held as WithEvents fields so handlers can be attached to
    ''' them.
    ''' </summary>
    Friend WithEvents GetTextColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetTextColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetTextColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetTextColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetTextColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetTextColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetTextColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetLinkColumn1 As System.Windows.Forms.DataGridViewLinkColumn
    Friend WithEvents SetLinkColumn2 As System.Windows.Forms.DataGridViewLinkColumn
    Friend WithEvents GetTextColumn11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetTextColumn12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetCheckColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents GetCheckColumn2 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents GetCheckColumn3 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents GetCheckColumn4 As System.Windows.Forms.DataGridViewCheckBoxColumn

    ''' <summary>
    ''' Set once ApplyDefaultSort has run, so that later switches to DetailTab in
    ''' ValidateTabSelection do not reload and re-sort the orders.
    ''' </summary>
    Private DefaultSortApplied As Boolean
    Private SecondTabLoaded As Boolean
    ''' <summary>
    ''' Zero-based index of the order page on screen. LoadOrdersPage adds each step to it and
    ''' multiplies it by the page size to get the server offset.
    ''' </summary>
    Private _pageCounter As Integer
    ''' <summary>
    ''' The most recently built order context menu. It is kept so that the next right-click can
    ''' dispose it before creating a replacement.
    ''' </summary>
    Private _orderMenu As ContextMenuStrip


    ''' <summary>
    ''' SortedColumn and CurrentSortOrder remember the active server sort. Paging handlers pass them
    ''' back through ColumnSortKey and GetSortOrderText so that moving between pages keeps the sort.
    ''' </summary>
    Private SortedColumn As DataGridViewColumn
    Private CurrentSortOrder As SortOrder

    ''' <summary>
    ''' Agencies keyed by code. It is rebuilt on every call to the agency overload of
    ''' FillOrdersGrid.
    ''' </summary>
    Private AgencyByCode As Dictionary(Of String, CreditControllerFunctions.CcAgency)

    ''' <summary>
    ''' Prepares the form for the tab that is currently selected. It styles both grids and binds the
    ''' save button's status text. Licensed operations can only make GetButton23 and
    ''' ViewEnquiriesButton visible; nothing here hides them again. After HideRestrictedPanel runs,
    ''' the selected tab decides whether the default sort or ResetSorting is applied.
    ''' </summary>
    Private Sub ShowSelectedTab()



        GridHelper.StyleGrid(OrdersGrid, False)
        GridHelper.StyleGrid(ItemsGrid, False)


        GridHelper.BindButtonLink(SaveButton, AppEnvironment.DefaultStatus & StringTable.Lookup(-1251671623))

        If Licence.getLicence().isOperationLicensed(Operation.getOperationById(OperationId.sales_assistant_create_enquiries)) Then
            GetButton23.Visible = True
        End If
        If Licence.getLicence().isOperationLicensed(Operation.getOperationById(OperationId.sales_assistant_view_enquiries_only)) Then
            ViewEnquiriesButton.Visible = True
        End If



        HideRestrictedPanel()


        Dim tabName As String = MainTabControl.SelectedTab.Name

        ' ParametersTab and CustomersTab need no loading here, so their cases are empty.
        Select Case tabName
            Case DetailTab.Name
                ApplyDefaultSort()
            Case HistoryTab.Name
                ResetSorting()
            Case ParametersTab.Name

            Case CustomersTab.Name

        End Select


    End Sub


    ''' <summary>
    ''' Refills GetComboBox52 with an allDepartments entry first, whose DEPT_REF is "-1" (CStr(-1)),
    ''' followed by every department code. Selecting index 0 makes that first entry the initial
    ''' choice.
    ''' </summary>
    Friend Sub LoadDepartments()

        'add the department code to the filter
        Dim allDepartments As New DepartmentFunctions.DepartmentCode
        allDepartments.DEPT_REF = CStr(-1)
        allDepartments.NAME = StringTable.Lookup(-1251671637)
        GetComboBox52.Items.Clear()
        GetComboBox52.Items.Add(allDepartments)
        For Each department In DepartmentFunctions.DepartmentCode.getDepartmentCodes
            GetComboBox52.Items.Add(department)
        Next
        GetComboBox52.SelectedIndex = 0


    End Sub

    ''' <summary>
    ''' Refills GetComboBox63 with an allAgencies entry that has an empty code, followed by the
    ''' given agencies, and selects the first entry. It also rebuilds AgencyByCode from the same
    ''' list. ToDictionary throws if two agencies share a code or a code is Nothing.
    ''' </summary>
    Friend Sub FillOrdersGrid(ByVal agencies As List(Of CreditControllerFunctions.CcAgency))

        Dim allAgencies As New CreditControllerFunctions.CcAgency
        allAgencies.code = String.Empty
        allAgencies.name = StringTable.Lookup(-1251671679)
        GetComboBox63.Items.Clear()
        GetComboBox63.Items.Add(allAgencies)
        For Each agency In agencies
            GetComboBox63.Items.Add(agency)
        Next
        GetComboBox63.SelectedIndex = 0


        AgencyByCode = agencies.ToDictionary(Function(x) x.code)

    End Sub


    ''' <summary>
    ''' Hides GetButton27 when either of two server parameters, compared in upper case, matches a
    ''' looked-up value. Any exception, either while fetching the parameters or while reading them
    ''' from the dictionary (for example a missing key or a Nothing value), also hides it. The
    ''' button therefore stays visible only when both reads succeed and neither value matches.
    ''' </summary>
    Private Sub HideRestrictedPanel()

        Dim hidePanel As Boolean = False

        Try
            Dim parameters As Dictionary(Of String, Settings.Parameter) = Settings.getServerParameters(New List(Of Settings.ServerParameter) From {New Settings.ServerParameter(StringTable.Lookup(-1251671681), True), New Settings.ServerParameter(StringTable.Lookup(-1251671733), True)})

            Try
                If (parameters.Item(StringTable.Lookup(-1251671681)).value.ToUpper = StringTable.Lookup(-1251671777) Or parameters.Item(StringTable.Lookup(-1251671733)).value.ToUpper = StringTable.Lookup(-1251671777)) Then
                    hidePanel = True
                End If
            Catch
                hidePanel = True
            End Try

        Catch
            hidePanel = True
        End Try

        If hidePanel = True Then


            GetButton27.Visible = False

        End If

    End Sub


    ''' <summary>
    ''' Tab-change guard. For each protected tab it shows an information message and sets
    ''' args.Cancel when the matching operation is not licensed. ParametersTab and CustomersTab both
    ''' check the Parameters operation. Only those two cases leave the method immediately after
    ''' cancelling.
    ''' </summary>
    Private Sub ValidateTabSelection(ByVal tabs As TabControl, ByVal args As CancelEventArgs)

        Dim tabName As String = tabs.SelectedTab.Name


        Select Case tabName
            Case DetailTab.Name
                If Licence.getLicence().isOperationLicensed(Operation.getOperationById(OperationId.sales_assistant_enquiries)) = False Then
                    MessageBox.Show(StringTable.Lookup(-1251671808), StringTable.Lookup(-1251582943), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    args.Cancel = True
                End If


                If DefaultSortApplied = False Then
                    ApplyDefaultSort()
                End If
            Case HistoryTab.Name
                If Licence.getLicence().isOperationLicensed(Operation.getOperationById(OperationId.sales_assistant_midmarket)) = False Then
                    MessageBox.Show(StringTable.Lookup(-1251671808), StringTable.Lookup(-1251582943), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    args.Cancel = True
                End If

                If SecondTabLoaded = False Then
                    ResetSorting()
                End If
            Case ParametersTab.Name
                If Licence.getLicence().isOperationLicensed(Operation.getOperationById(OperationId.Parameters)) = False Then
                    MessageBox.Show(StringTable.Lookup(-1251671808), StringTable.Lookup(-1251582943), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    args.Cancel = True
                    Exit Sub
                End If

            Case CustomersTab.Name


                If Licence.getLicence().isOperationLicensed(Operation.getOperationById(OperationId.Parameters)) = False Then
                    MessageBox.Show(StringTable.Lookup(-1251671808), StringTable.Lookup(-1251582943), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    args.Cancel = True
                    Exit Sub
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Resets the page counter before loading with step 0, so the first page is shown whatever page
    ''' was current. The remembered sort is kept.
    ''' </summary>
    Private Sub ShowFirstPage(ByVal sender As Object, ByVal e As EventArgs)

        _pageCounter = 0
        LoadOrdersPage(0, ColumnSortKey(SortedColumn), GetSortOrderText(CurrentSortOrder))

    End Sub


    ''' <summary>
    ''' Steps the page counter back by one and reloads with the remembered column and direction.
    ''' </summary>
    Private Sub ShowPreviousPage(ByVal sender As Object, ByVal e As EventArgs)

        LoadOrdersPage(-1, ColumnSortKey(SortedColumn), GetSortOrderText(CurrentSortOrder))

    End Sub

    ''' <summary>
    ''' Steps the page counter forward by one and reloads with the remembered column and direction.
    ''' </summary>
    Private Sub ShowNextPage(ByVal sender As Object, ByVal e As EventArgs)

        LoadOrdersPage(1, ColumnSortKey(SortedColumn), GetSortOrderText(CurrentSortOrder))

    End Sub

    ''' <summary>
    ''' Header-click handler for PaymentsGrid. Clicking the sorted column while it is ascending
    ''' switches to descending. Any other click sorts ascending and clears the old column's glyph.
    ''' For example, clicking column A three times gives ascending, then descending, then ascending
    ''' again. The load uses step 0, so the page counter is left unchanged rather than reset.
    ''' </summary>
    Private Sub SortByColumn(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)


        Dim clickedColumn As DataGridViewColumn = PaymentsGrid.Columns(e.ColumnIndex)


        Dim previousColumn As DataGridViewColumn = SortedColumn
        Dim direction As System.ComponentModel.ListSortDirection
        If Not previousColumn Is Nothing Then
            If previousColumn.Name = clickedColumn.Name And CurrentSortOrder = System.Windows.Forms.SortOrder.Ascending Then
                direction = ComponentModel.ListSortDirection.Descending
            Else
                direction = ComponentModel.ListSortDirection.Ascending
                previousColumn.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        Else
            direction = ComponentModel.ListSortDirection.Ascending
        End If


        Dim newSortOrder As SortOrder = IIf(direction = ComponentModel.ListSortDirection.Ascending, SortOrder.Ascending, SortOrder.Descending)

        Dim sortKey As String = ColumnSortKey(clickedColumn)
        Dim sortOrderText As String = GetSortOrderText(newSortOrder)

        ' SortedColumn and CurrentSortOrder are updated only after the load returns. If the load
        ' throws, the remembered sort still describes the previous grid contents.
        LoadOrdersPage(0, sortKey, sortOrderText)
        SortedColumn = clickedColumn

        CurrentSortOrder = newSortOrder


        clickedColumn.HeaderCell.SortGlyphDirection = newSortOrder
        Return
    End Sub

    ''' <summary>
    ''' Maps a grid column name to the sort key sent to the server. A Nothing column, and the column
    ''' matched by the first empty Case, keep the default key, which is the same key
    ''' ApplyDefaultSort uses. Any column name that is not listed raises a RecoverableException that
    ''' includes the column name.
    ''' </summary>
    Private Function ColumnSortKey(ByVal column As DataGridViewColumn) As String

        Dim sortKey As String = StringTable.Lookup(-1251510417)

        If Not column Is Nothing Then

            Select Case column.Name

                Case StringTable.Lookup(-1251658732)

                Case StringTable.Lookup(-1251593108)
                    sortKey = StringTable.Lookup(-1251523711)
                Case StringTable.Lookup(-1251658738)
                    sortKey = StringTable.Lookup(-1251482664)
                Case StringTable.Lookup(-1251668998)
                    sortKey = StringTable.Lookup(-1251478984)
                Case StringTable.Lookup(-1251669037)
                    sortKey = StringTable.Lookup(-1251512264)
                Case StringTable.Lookup(-1251669056)
                    sortKey = StringTable.Lookup(-1251512280)
                Case StringTable.Lookup(-1251669071)
                    sortKey = StringTable.Lookup(-1251663662)
                Case Else
                    Throw New RecoverableException(StringTable.Lookup(-1251663667) & column.Name & StringTable.Lookup(-1251663693))

            End Select
        End If


        Return (sortKey)
    End Function

    ''' <summary>
    ''' Loads the first page sorted descending by the default key, then records NotesColumn as the
    ''' sorted column so that its header glyph and later paging match. It sets DefaultSortApplied so
    ''' the tab guard does not repeat this.
    ''' </summary>
    Friend Sub ApplyDefaultSort()

        _pageCounter = 0

        LoadOrdersPage(0, StringTable.Lookup(-1251510417), StringTable.Lookup(-1251663704))


        SortedColumn = NotesColumn

        CurrentSortOrder = SortOrder.Descending
        NotesColumn.HeaderCell.SortGlyphDirection = SortOrder.Descending

        DefaultSortApplied = True

    End Sub

    ''' <summary>
    ''' Fetches one page of sales orders. The offset is pageSize multiplied by the counter after the
    ''' step is added. For example, with a page size of 50 and a counter of 1, a next-page step
    ''' makes the counter 2, requests orders from offset 100 and labels the page 3. The counter is
    ''' changed before the load, so a failed load still leaves it moved.
    ''' </summary>
    Friend Sub LoadOrdersPage(ByVal pageStep As Integer, ByVal sortKey As String, ByVal sortOrderText As String)

        Dim pageSize As Integer = Settings.getNumericValue(StringTable.Lookup(-1251671909))

        _pageCounter += pageStep

        Dim emailAddress As String = Licence.getUser().emailAddress

        Dim orders As SalesOrderFunctions.SalesOrderList = DataLoader.LoadSalesOrders(False, pageSize, pageSize * _pageCounter, sortKey, sortOrderText)

        FillOrdersGrid(orders.salesOrderList)

        TotalValueLabel.Text = StringTable.Lookup(-1251663746) & CStr(_pageCounter + 1)

        ' This button is enabled only when the counter is above zero, meaning there is an earlier
        ' page.
        If _pageCounter > 0 Then
            PrintButton.Enabled = True
        Else
            PrintButton.Enabled = False
        End If


        ' This button is enabled only when the server reports more rows after this page.
        If orders.moreDataAvailable Then
            RefreshButton.Enabled = True
        Else
            RefreshButton.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Builds one PaymentsGrid row per order. The cells are number, formatted date, account,
    ''' document description, and then net, tax and gross amounts. Each amount is shown as currency
    ''' code, separator, symbol and formatted value. A Nothing list only styles the grid and adds no
    ''' rows.
    ''' </summary>
    Private Sub FillOrdersGrid(ByVal orders As List(Of SalesOrderFunctions.SalesOrder))

        GridHelper.StyleGrid(PaymentsGrid, False)

        If Not orders Is Nothing Then

            Dim row As DataGridViewRow
            For Each order As SalesOrderFunctions.SalesOrder In orders


                row = New DataGridViewRow
                ' Both calculations run before the cells are built, because grossTotal is read
                ' from the order in the last amount cell.
                order.calculateInvoiceTotals()

                order.checkExchangeRateAndGrossTotal()

                row.Cells.Add(GridHelper.CreateTextCell(order.ORDER_NUMBER))
                row.Cells.Add(GridHelper.CreateTextCell(order.ORDER_DATE.ToString(StringTable.Lookup(-1251574787))))
                row.Cells.Add(GridHelper.CreateTextCell(order.ACCOUNT_REF))
                row.Cells.Add(GridHelper.CreateTextCell(order.getLedgerDocumentDescription(False)))
                row.Cells.Add(GridHelper.CreateTextCell(CurrencyFunctions.Currency.getCurrencyById(order.CURRENCYID).CODE & StringTable.Lookup(-1251479249) & CurrencyFunctions.Currency.getCurrencyById(order.CURRENCYID).SYMBOL & Format(order.ITEMS_NET, StringTable.Lookup(-1251573808))))
                row.Cells.Add(GridHelper.CreateTextCell(CurrencyFunctions.Currency.getCurrencyById(order.CURRENCYID).CODE & StringTable.Lookup(-1251479249) & CurrencyFunctions.Currency.getCurrencyById(order.CURRENCYID).SYMBOL & Format(order.ITEMS_TAX, StringTable.Lookup(-1251573808))))
                row.Cells.Add(GridHelper.CreateTextCell(CurrencyFunctions.Currency.getCurrencyById(order.CURRENCYID).CODE & StringTable.Lookup(-1251479249) & CurrencyFunctions.Currency.getCurrencyById(order.CURRENCYID).SYMBOL & Format(order.grossTotal, StringTable.Lookup(-1251573808))))

                'add the sales order object to the tag
                row.Tag = order

                PaymentsGrid.Rows.Add(row)

            Next

        End If

    End Sub

    ''' <summary>
    ''' Opens the order in the ledger document editor when a data cell is activated. Header cells
    ''' have a row or column index of -1 and are ignored. The context opens an existing sales order
    ''' in invoice mode, editable and not as a copy. The edit runs through
    ''' OperationMenu.RunInSession.
    ''' </summary>
    Private Sub OpenOrderDocument(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)

        Dim document As LedgerDocumentFunctions.LedgerDocument


        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            document = PaymentsGrid.Rows(e.RowIndex).Tag

            Dim context As New LedgerDocumentFunctions.DocumentContext
            context.SetDocumentType(LedgerDocumentFunctions.SageDocumentType.SALES_ORDER)
            context.SetDocumentMode(LedgerDocumentFunctions.DocumentMode.invoice)
            context.SetIsNewDocument(False)
            context.SetIsCopy(False)
            context.SetIsReadOnly(False)

            OperationMenu.RunInSession(Sub() PurchaseOrderModule.EditLedgerDocument(document, context))

        End If

    End Sub

    ''' <summary>
    ''' Makes the right-clicked cell current and its row selected, so that the row under the pointer
    ''' is the one acted on.
    ''' </summary>
    Private Sub SelectRowOnRightClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)

        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso e.Button = MouseButtons.Right Then
            ' Set the drop down to the row that was clicked
            PaymentsGrid.CurrentCell = PaymentsGrid.Rows(e.RowIndex).Cells(e.ColumnIndex)
            ' Then make sure that row is selected
            PaymentsGrid.Rows(e.RowIndex).Selected = True
        End If


    End Sub

    ''' <summary>
    ''' On a right-click over a data cell, reads the row's order from Tag and requests all three
    ''' menu options. The menu is placed 20 pixels above the pointer's screen position.
    ''' </summary>
    Private Sub ShowOrderContextMenu(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
        ' Did the user click on a non-empty row
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            If e.Button = MouseButtons.Right Then
                Dim order As SalesOrderFunctions.SalesOrder = PaymentsGrid.Rows(e.RowIndex).Tag
                Dim options As New List(Of String)


                options.Add(StringTable.Lookup(-1251663782))
                options.Add(StringTable.Lookup(-1251663817))
                options.Add(StringTable.Lookup(-1251671940))
                BuildOrderContextMenu(order, New Point(MousePosition.X, MousePosition.Y - 20), options)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces any previous context menu with a new one that holds only the items whose option
    ''' keys appear in options. Each item carries its order, or an OrderEmailRequest, in Tag for its
    ''' click handler.
    ''' </summary>
    Private Sub BuildOrderContextMenu(ByVal order As SalesOrderFunctions.SalesOrder, ByVal location As Point, ByVal options As List(Of String))

        If Not _orderMenu Is Nothing Then
            _orderMenu.Dispose()
        End If
        Dim menu As New ContextMenuStrip
        _orderMenu = menu


        If options.Contains(StringTable.Lookup(-1251663782)) Then

            Dim item As New ToolStripMenuItem
            item.Text = StringTable.Lookup(-1251671984) & order.ORDER_NUMBER
            item.Tag = order

            AddHandler item.Click, AddressOf SendSalesOrder

            menu.Items.Add(item)

        End If

        If options.Contains(StringTable.Lookup(-1251663817)) Then

            Dim item As New ToolStripMenuItem
            item.Text = StringTable.Lookup(-1251672002) & order.ORDER_NUMBER & StringTable.Lookup(-1251501373) & Licence.getUser().name

            item.Tag = order

            AddHandler item.Click, AddressOf SendSalesOrderInternal

            menu.Items.Add(item)

        End If

        ' Customer email items are numbered 1 to 3 after the E_MAIL fields. In VB, a Nothing
        ' address compares equal to String.Empty, so it is skipped the same way as a blank one.
        If options.Contains(StringTable.Lookup(-1251671940)) Then

            'we will need to get the customer details to find email addresses for their contacts
            Dim customer As CustomerFunctions.Customer
            customer = CustomerFunctions.Customer.findByAccountRef(order.ACCOUNT_REF)

            Dim emailNumbers As New List(Of Integer)
            Dim emailAddresses As New List(Of String)

            'email address 1
            If customer.E_MAIL <> String.Empty Then

                Dim item As New ToolStripMenuItem
                item.Text = StringTable.Lookup(-1251672037) & order.ORDER_NUMBER & StringTable.Lookup(-1251670043) & customer.E_MAIL
                item.Tag = New SalesOrderFunctions.OrderEmailRequest(order, New List(Of Integer) From {1})

                AddHandler item.Click, AddressOf SendSalesOrderToCustomer

                menu.Items.Add(item)

                emailNumbers.Add(1)
                emailAddresses.Add(customer.E_MAIL)

            End If

            If customer.E_MAIL2 <> String.Empty Then

                Dim item As New ToolStripMenuItem
                item.Text = StringTable.Lookup(-1251672037) & order.ORDER_NUMBER & StringTable.Lookup(-1251670064) & customer.E_MAIL2
                item.Tag = New SalesOrderFunctions.OrderEmailRequest(order, New List(Of Integer) From {2})

                AddHandler item.Click, AddressOf SendSalesOrderToCustomer

                menu.Items.Add(item)

                emailNumbers.Add(2)
                emailAddresses.Add(customer.E_MAIL2)

            End If

            If customer.E_MAIL3 <> String.Empty Then

                Dim item As New ToolStripMenuItem
                item.Text = StringTable.Lookup(-1251672037) & order.ORDER_NUMBER & StringTable.Lookup(-1251670095) & customer.E_MAIL3
                item.Tag = New SalesOrderFunctions.OrderEmailRequest(order, New List(Of Integer) From {3})

                AddHandler item.Click, AddressOf SendSalesOrderToCustomer

                menu.Items.Add(item)

                emailNumbers.Add(3)
                emailAddresses.Add(customer.E_MAIL3)

            End If

            ' With at least two addresses, an extra item sends to all of them. For example, if
            ' E_MAIL and E_MAIL3 are set, the menu offers items for 1, for 3, and a combined item
            ' for {1, 3}.
            If emailNumbers.Count >= 2 Then

                Dim item As New ToolStripMenuItem
                item.Text = StringTable.Lookup(-1251672037) & order.ORDER_NUMBER & StringTable.Lookup(-1251670122) & String.Join(StringTable.Lookup(-1251481603), emailAddresses)
                item.Tag = New SalesOrderFunctions.OrderEmailRequest(order, emailNumbers)

                AddHandler item.Click, AddressOf SendSalesOrderToCustomer

                menu.Items.Add(item)

            End If

        End If

        ' The menu is shown at screen coordinates, matching the MousePosition-based point passed
        ' in.
        menu.Show(location)

    End Sub



End Class
