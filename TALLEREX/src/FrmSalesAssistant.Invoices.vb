' Drives the invoice tab of the sales assistant form, plus the print, email and template menus
' that its sales order list shares. LoadInvoicePage reads one page of invoices from DataLoader
' using the page size setting, the shared _pageIndex, and a sort key and direction from
' GetSortColumnKey and GetSortOrderText. FillOrdersGrid then writes one row per invoice and stores
' the Invoice object in the row's Tag. Header clicks, the paging buttons, a changed page size and
' list resets all reload through LoadInvoicePage. Right-clicks build a fresh context menu whose
' items carry the invoice, or an InvoiceEmailRequest, in their Tag for the print and email
' handlers.
Imports AdvantageCommonCode
Imports AdvantageCommonCode.Licencing
Imports SalesOrderFunctions
Imports SalesInvoiceFunctions
Imports CustomerFunctions
Imports LedgerDocumentFunctions
Imports CreditControllerFunctions
Imports CurrencyFunctions

Partial Public Class FrmSalesAssistant
    Inherits AdvantageControls.FrmAdvantageBaseForm

    ''' <summary>
    ''' Zero-based number of the invoice page on screen. LoadInvoicePage adds the paging direction
    ''' to it and multiplies it by the page size to get the row offset.
    ''' </summary>
    Private _pageIndex As Integer
    ''' <summary>
    ''' Column and direction of the last invoice sort. They are reused on paging and reloads so the
    ''' order carries over; a Nothing column makes GetSortColumnKey fall back to SALES_ORDER_NUMBER.
    ''' </summary>
    Private _invoiceSortColumn As DataGridViewColumn
    Private _invoiceSortOrder As SortOrder
    ''' <summary>
    ''' Holds the last invoice context menu so it can be disposed when the next right-click builds a
    ''' replacement.
    ''' </summary>
    Private _invoiceMenu As ContextMenuStrip

#Region "Salesman Templates Form Layout Smart Code"
    ''' <summary>
    ''' The sender's Tag must hold a SalesOrder; it is read through late binding because sender is
    ''' typed Object. A RecoverableException from printing is caught and dropped, so the click ends
    ''' without a message.
    ''' </summary>
    Private Sub SendSalesOrder(sender As Object, e As EventArgs)
        Dim s As SalesOrder = sender.Tag

        Try
            DataService.PrintDocument(s)
        Catch ex As RecoverableException

        End Try

    End Sub

    ''' <summary>
    ''' Same Tag contract as SendSalesOrder, but emails the order to the internal target.
    ''' </summary>
    Private Sub SendSalesOrderInternal(sender As Object, e As EventArgs)
        Dim s As SalesOrder = sender.Tag

        Try
            DataService.EmailDocument(s, EmailTarget.INTERNAL)
        Catch ex As RecoverableException

        End Try
    End Sub

    ''' <summary>
    ''' The Tag holds an OrderEmailRequest. The order taken from it gets its targetCustomerEmailIds
    ''' assigned before EmailDocument runs, so the customer send sees those ids.
    ''' </summary>
    Private Sub SendSalesOrderToCustomer(sender As Object, e As EventArgs)
        Dim t As OrderEmailRequest = sender.Tag
        Dim s As SalesOrder = t.lht()

        s.targetCustomerEmailIds = t.jnd()

        Try
            DataService.EmailDocument(s, EmailTarget.CUSTOMER)
        Catch ex As RecoverableException

        End Try
    End Sub

    ''' <summary>
    ''' The page size is read before and after the settings form. The order list goes back to its
    ''' first page and reloads only when the value has changed, so closing the form with no change
    ''' costs no reload.
    ''' </summary>
    Private Sub ShowSettingsAndReload(sender As Object, e As EventArgs)
        Dim x As Integer = Settings.getNumericValue("SALES_ASSISTANT_ORDER_LIST_PAGE_SIZE")
        AppEnvironment.CommonLibrary.showSettingsForm(Settings.SettingsSection.SALESORDERS, ProgramTab.OUTSTANDING_REPORTS, Operation.getOperationById(OperationId.SALES_ASSISTANT_SALES_ORDERS))
        If x <> Settings.getNumericValue("SALES_ASSISTANT_ORDER_LIST_PAGE_SIZE") Then
            Me._pageCounter = 0
            Me.LoadOrdersPage(0, Me.ColumnSortKey(Me.SortedColumn), Me.GetSortOrderText(Me.CurrentSortOrder))
        End If
    End Sub

    ''' <summary>
    ''' Fills the sales order template menu with the PDF file, covering email and internal email template items.
    ''' </summary>
    Friend Sub BuildSalesOrderMenus()
        ' Clearing first keeps repeated builds from stacking duplicate template items.
        GetContextMenu9.Items.Clear()
        Me.AddTemplateMenuItem(SalesAssistantTemplateTypes.SALES_ORDER_PDF, GetContextMenu9)

        Me.AddTemplateMenuItem(SalesAssistantTemplateTypes.COVERING_EMAIL_SALES_ORDER, GetContextMenu9)

        Me.AddTemplateMenuItem(SalesAssistantTemplateTypes.INTERNAL_EMAIL_SALES_ORDER, GetContextMenu9)

    End Sub

    ''' <summary>
    ''' This event will show for this user the Sales Orders Assistant smart codes
    ''' </summary>
    Private Sub ShowTemplateMenu(sender As Object, e As EventArgs)
        ' Opens the menu at 40 pixels right and 60 up from the clicked control's origin; the
        ' sender must be a Control or the cast throws.
        GetContextMenu9.Show(CType(sender, Control), 40, -60)
    End Sub
#End Region

    ''' <summary>
    ''' Drops the cached sales orders, then reloads with direction 0 and the current sort column and
    ''' order.
    ''' </summary>
    Private Sub ResetSalesOrderList(sender As Object, e As EventArgs)
        InvoiceListRefresher.ClearSalesOrders()

        Me.LoadOrdersPage(0, Me.ColumnSortKey(Me.SortedColumn), Me.GetSortOrderText(Me.CurrentSortOrder))
    End Sub

    ''' <summary>
    ''' Opens the form modelessly, so each click creates another independent instance.
    ''' </summary>
    Private Sub OpenStockCategoryDiscounts(sender As Object, e As EventArgs)
        Dim discountForm As FrmStockCategoryDiscountScheduling = New FrmStockCategoryDiscountScheduling()
        discountForm.Show()
    End Sub

    Private Sub OpenRestrictProduct(sender As Object, e As EventArgs)
        Dim restrictFrom As FrmRestrictProduct = New FrmRestrictProduct
        restrictFrom.Show()
    End Sub
    ''' <summary>
    ''' Direction 0 leaves _pageIndex as it is, so this refetches the page on screen with the
    ''' remembered sort.
    ''' </summary>
    Private Sub ReloadCurrentPage(sender As Object, e As EventArgs)
        LoadInvoicePage(0, GetSortColumnKey(_invoiceSortColumn), GetSortOrderText(_invoiceSortOrder))
    End Sub
    ''' <summary>
    ''' LoadInvoicePage applies the -1 to _pageIndex before it computes the offset.
    ''' </summary>
    Private Sub GoToPreviousPage(sender As Object, e As EventArgs)
        LoadInvoicePage(-1, GetSortColumnKey(_invoiceSortColumn), GetSortOrderText(_invoiceSortOrder))
    End Sub
    ''' <summary>
    ''' Steps forward one page with the current sort.
    ''' </summary>
    Private Sub GoToNextPage(sender As Object, e As EventArgs)
        LoadInvoicePage(1, GetSortColumnKey(_invoiceSortColumn), GetSortOrderText(_invoiceSortOrder))
    End Sub
    ''' <summary>
    ''' A click on the column already sorted ascending switches it to descending; any other click
    ''' sorts ascending. For example, three clicks on the same header give ascending, descending,
    ''' then ascending again.
    ''' </summary>
    Private Sub SortByColumnHeader(sender As Object, e As DataGridViewCellMouseEventArgs)
        Dim lpstClickedColumn As DataGridViewColumn = HistoryGrid.Columns(e.ColumnIndex)
        Dim lpeOldSortedOrderDescending As System.ComponentModel.ListSortDirection

        If _invoiceSortColumn IsNot Nothing Then
            If (_invoiceSortColumn.Name = lpstClickedColumn.Name) And _invoiceSortOrder = SortOrder.Ascending Then
                lpeOldSortedOrderDescending = System.ComponentModel.ListSortDirection.Descending
            Else
                lpeOldSortedOrderDescending = System.ComponentModel.ListSortDirection.Ascending
                ' Clears the old header's glyph. When the same column is clicked again, the glyph
                ' is set back at the end of the method.
                _invoiceSortColumn.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        Else
            lpeOldSortedOrderDescending = System.ComponentModel.ListSortDirection.Ascending
        End If

        ' IIf returns Object; this turns the chosen ListSortDirection into the matching grid
        ' SortOrder.
        Dim lpeSortGlyphDirection As SortOrder = IIf(lpeOldSortedOrderDescending = System.ComponentModel.ListSortDirection.Ascending, SortOrder.Ascending, SortOrder.Descending)
        Dim lpsColumnName As String = GetSortColumnKey(lpstClickedColumn)
        Dim lpsSortOrder As String = GetSortOrderText(lpeSortGlyphDirection)

        ' Direction 0 keeps the current _pageIndex, so a new sort reloads the same page number
        ' rather than the first page.
        LoadInvoicePage(0, lpsColumnName, lpsSortOrder)

        '## Remember the old column and order for later
        _invoiceSortColumn = lpstClickedColumn
        ' Stored after loading so that later paging and reloads use the new column and order.
        _invoiceSortOrder = lpeSortGlyphDirection

        lpstClickedColumn.HeaderCell.SortGlyphDirection = lpeSortGlyphDirection
    End Sub

    Private Function GetSortColumnKey(c As DataGridViewColumn) As String
        ' This is the fallback for no column and for the invoice-number column, which leaves it unchanged. An
        ' unrecognised column name stops in the debugger and then also sorts by this key.
        Dim d As String = "SALES_ORDER_NUMBER"

        If c IsNot Nothing Then
            ' Maps grid column names to server sort keys. For example, a click on
            ' NoteIDDataGridViewTextBoxColumn sorts by NETT.
            Select Case c.Name
                Case "CreatedDataGridViewTextBoxColumn"

                Case "DateDataGridViewTextBoxColumn"
                    d = "ACCOUNT_REF"

                Case "NoteDataGridViewTextBoxColumn"
                    d = "ORDER_DATE"

                Case "COMPANY"
                    d = "COMPANY"

                Case "CREDIT_LIMIT"
                    d = "CREDIT_LIMIT"

                Case "EMAIL_ADDRESS"
                    d = "EMAIL_ADDRESS"

                Case "NoteIDDataGridViewTextBoxColumn"
                    d = "NETT"

                Case Else
                    Debugger.Break()
            End Select
        End If

        Return d
    End Function

    ''' <summary>
    ''' _pageIndex is zeroed before the load so that direction 0 fetches the first page, sorted by
    ''' SALES_ORDER_NUMBER descending. QuantityColumn is then recorded as the sorted column, so
    ''' later paging sorts by whatever key GetSortColumnKey gives that column.
    ''' </summary>
    Friend Sub ResetSorting()
        Me._pageIndex = 0
        LoadInvoicePage(0, "SALES_ORDER_NUMBER", "DESC")
        _invoiceSortColumn = Me.QuantityColumn
        _invoiceSortOrder = SortOrder.Descending
        Me.QuantityColumn.HeaderCell.SortGlyphDirection = SortOrder.Descending

        Me.SecondTabLoaded = True
    End Sub

#Region "Invoice Paging"
    ''' <summary>
    ''' The direction is applied first, then the offset is page size times _pageIndex. Example: with
    ''' a page size of 25 on index 2, a next click makes index 3, skips 75 rows and shows "Page 4".
    ''' </summary>
    Friend Sub LoadInvoicePage(pnOrderPageDirection As Integer, psClickedColumnName As String, psClickedColumnSortOrder As String)
        Dim x As Integer = Settings.getNumericValue("SALES_ASSISTANT_INVOICE_LIST_PAGE_SIZE")
        Dim l As InvoiceList

        Me._pageIndex += pnOrderPageDirection

        Dim lpsUserEmail As String = Licence.getUser().emailAddress
        l = DataLoader.LoadSalesInvoices(False, x, x * Me._pageIndex, psClickedColumnName, psClickedColumnSortOrder)

        '## Push the data to the grid.
        Me.FillOrdersGrid(l.invoiceList)

        ' The label is one-based, while _pageIndex is zero-based.
        ValidityLabel.Text = "Page " & (Me._pageIndex + 1)

        ' EditButton is enabled from the second page on, and ConfirmButton only while the loader
        ' reports more data.
        If Me._pageIndex > 0 Then
            EditButton.Enabled = True
        Else
            EditButton.Enabled = False
        End If

        If l.moreDataAvailable = True Then
            ConfirmButton.Enabled = True
        Else
            ConfirmButton.Enabled = False
        End If
    End Sub
#End Region

#Region "Invoice Grid"
    ''' <summary>
    ''' A Nothing list adds no rows. Cell order is number, date, account, description, net, tax and
    ''' gross, and each row's Tag keeps the Invoice for the open and menu handlers.
    ''' </summary>
    Private Sub FillOrdersGrid(c As List(Of Invoice))
        GridHelper.StyleGrid(Me.HistoryGrid, False)

        If c IsNot Nothing Then
            For Each b As Invoice In c
                Dim cNt As New DataGridViewRow()

                ' Totals are recalculated, and the exchange rate and gross checked, before
                ' ITEMS_NET, ITEMS_TAX and grossTotal are read below.
                b.calculateInvoiceTotals()
                b.checkExchangeRateAndGrossTotal()

                ' CInt throws if the invoice number cannot be converted to an Integer.
                cNt.Cells.Add(GridHelper.CreateTextCell(CInt(b.INVOICE_NUMBER)))
                cNt.Cells.Add(GridHelper.CreateTextCell(b.INVOICE_DATE.ToString("dd/MM/yyyy")))
                cNt.Cells.Add(GridHelper.CreateTextCell(b.ACCOUNT_REF))
                cNt.Cells.Add(GridHelper.CreateTextCell(b.getLedgerDocumentDescription(False)))
                ' The amount is shown as currency code, space, symbol, then the value with two
                ' decimals and no thousands separator. For example, code GBP, symbol £ and 1234.5
                ' give "GBP £1234.50".
                cNt.Cells.Add(GridHelper.CreateTextCell(Currency.getCurrencyById(b.CURRENCYID).CODE & " " & Currency.getCurrencyById(b.CURRENCYID).SYMBOL & Format(b.ITEMS_NET, "#####0.00")))
                cNt.Cells.Add(GridHelper.CreateTextCell(Currency.getCurrencyById(b.CURRENCYID).CODE & " " & Currency.getCurrencyById(b.CURRENCYID).SYMBOL & Format(b.ITEMS_TAX, "#####0.00")))
                cNt.Cells.Add(GridHelper.CreateTextCell(Currency.getCurrencyById(b.CURRENCYID).CODE & " " & Currency.getCurrencyById(b.CURRENCYID).SYMBOL & Format(b.grossTotal, "#####0.00")))
                cNt.Tag = b

                Me.HistoryGrid.Rows.Add(cNt)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Negative indexes mean the column or row header was clicked, and these are ignored. The row's
    ''' Tag, set by FillOrdersGrid, must be castable to LedgerDocument, and the document opens as an
    ''' existing, editable, non-copy document in default mode inside OperationMenu.RunInSession.
    ''' </summary>
    Private Sub OpenInvoiceDocument(c As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            Dim x As New DocumentPrintOptions()

            x.SetDocumentType(SageDocumentType.INVOICE)
            x.SetDocumentMode(DocumentMode.USE_DEFAULT)
            x.SetIsNewDocument(False)
            x.SetIsCopy(False)
            x.SetIsReadOnly(False)

            OperationMenu.RunInSession(Sub() PurchaseOrderModule.EditLedgerDocument(CType(Me.HistoryGrid.Rows(e.RowIndex).Tag, LedgerDocument), x))
        End If
    End Sub

    ''' <summary>
    ''' Moves the current cell and selection to the right-clicked row, so the row under the menu is
    ''' the one highlighted.
    ''' </summary>
    Private Sub SelectInvoiceRowOnRightClick(sender As Object, e As DataGridViewCellMouseEventArgs)
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso e.Button = MouseButtons.Right Then
            Me.HistoryGrid.CurrentCell = Me.HistoryGrid.Rows(e.RowIndex).Cells(e.ColumnIndex)
            Me.HistoryGrid.Rows(e.RowIndex).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Lists the ids of the items the menu should contain. MousePosition is in screen coordinates,
    ''' and the menu opens 20 pixels above the cursor.
    ''' </summary>
    Private Sub ShowInvoiceContextMenu(sender As Object, e As DataGridViewCellMouseEventArgs)
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso e.Button = MouseButtons.Right Then
            Dim i As Invoice = CType(Me.HistoryGrid.Rows(e.RowIndex).Tag, Invoice)
            Dim totp As New List(Of String)

            totp.Add("Open Invoice")
            totp.Add("Email Invoice")
            totp.Add("Email To Customer")


            Me.BuildInvoiceContextMenu(i, New Point(MousePosition.X, MousePosition.Y - 20), totp)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Only the ids present in mnuIds produce items. The previous menu is disposed before this one
    ''' takes its place in _invoiceMenu.
    ''' </summary>
    Private Sub BuildInvoiceContextMenu(i As Invoice, point As Point, mnuIds As List(Of String))
        Dim c As Customer
        Dim cmMenu As New ContextMenuStrip
        If _invoiceMenu IsNot Nothing Then _invoiceMenu.Dispose()
        _invoiceMenu = cmMenu
        Dim selectedEmails As List(Of Integer)

        If mnuIds.Contains("Open Invoice") Then
            Dim cm As New ToolStripMenuItem
            cm.Text = "Open Invoice: " & i.INVOICE_NUMBER
            cm.Tag = i

            ' "Open Invoice" sends through PrintDocument, with no email target.
            AddHandler cm.Click, AddressOf SendInvoice
            cmMenu.Items.Add(cm)
        End If

        If mnuIds.Contains("Email Invoice") Then
            Dim cm2 As New ToolStripMenuItem
            cm2.Text = "Email Invoice: " & i.INVOICE_NUMBER & " To You - " & Licence.getUser().name
            cm2.Tag = i

            AddHandler cm2.Click, AddressOf SendInvoiceInternal
            cmMenu.Items.Add(cm2)
        End If

        If mnuIds.Contains("Email To Customer") Then
            ' Each non-empty address field gets its own item with id 1, 2 or 3. VB string
            ' comparison treats a Nothing field as equal to String.Empty, so such a field is
            ' skipped.
            c = Customer.findByAccountRef(i.ACCOUNT_REF)

            selectedEmails = New List(Of Integer)
            Dim selectedEmailsStr As New List(Of String)

            If c.E_MAIL <> String.Empty Then
                Dim cm3 As New ToolStripMenuItem

                cm3.Text = "Email Invoice: " & i.INVOICE_NUMBER & " To - " & c.E_MAIL
                cm3.Tag = New InvoiceEmailRequest(i, New List(Of Integer) From {1})

                AddHandler cm3.Click, AddressOf SendInvoiceToCustomer
                cmMenu.Items.Add(cm3)
                selectedEmails.Add(1)
                selectedEmailsStr.Add(c.E_MAIL)
            End If
            If c.E_MAIL2 <> String.Empty Then
                Dim cm3 As New ToolStripMenuItem

                cm3.Text = "Email Invoice: " & i.INVOICE_NUMBER & " To - " & c.E_MAIL2
                cm3.Tag = New InvoiceEmailRequest(i, New List(Of Integer) From {2})

                AddHandler cm3.Click, AddressOf SendInvoiceToCustomer
                cmMenu.Items.Add(cm3)
                selectedEmails.Add(2)
                selectedEmailsStr.Add(c.E_MAIL2)
            End If
            If c.E_MAIL3 <> String.Empty Then
                Dim cm3 As New ToolStripMenuItem

                cm3.Text = "Email Invoice: " & i.INVOICE_NUMBER & " To - " & c.E_MAIL3
                cm3.Tag = New InvoiceEmailRequest(i, New List(Of Integer) From {3})

                AddHandler cm3.Click, AddressOf SendInvoiceToCustomer
                cmMenu.Items.Add(cm3)
                selectedEmails.Add(3)
                selectedEmailsStr.Add(c.E_MAIL3)
            End If

            ' With two or more addresses, one more item sends to all of them. For example, E_MAIL
            ' and E_MAIL3 set give items for {1}, {3} and {1, 3}, the last labelled with both
            ' addresses joined by " and ".
            If selectedEmails.Count >= 2 Then
                Dim cm3 As New ToolStripMenuItem

                cm3.Text = "Email Invoice: " & i.INVOICE_NUMBER & " To - " & String.Join(" and ", selectedEmailsStr)
                cm3.Tag = New InvoiceEmailRequest(i, selectedEmails)

                AddHandler cm3.Click, AddressOf SendInvoiceToCustomer
                cmMenu.Items.Add(cm3)
            End If
        End If

        ' Show(Point) takes screen coordinates, which matches the MousePosition-based point passed
        ' in.
        cmMenu.Show(point)
    End Sub
    ''' <summary>
    ''' The Tag holds an Invoice. Printing errors of type RecoverableException are caught and
    ''' dropped.
    ''' </summary>
    Private Sub SendInvoice(sender As Object, e As EventArgs)
        Dim i As Invoice = sender.Tag

        Try
            DataService.PrintDocument(i)
        Catch ex As RecoverableException

        End Try
    End Sub
    ''' <summary>
    ''' Emails the Tag's invoice to the internal target; a RecoverableException ends the action
    ''' quietly.
    ''' </summary>
    Private Sub SendInvoiceInternal(sender As Object, e As EventArgs)
        Dim i As Invoice = sender.Tag

        Try
            DataService.EmailDocument(i, EmailTarget.INTERNAL)
        Catch ex As RecoverableException

        End Try
    End Sub
    ''' <summary>
    ''' The target email ids from the request are written onto the invoice before the customer email
    ''' is sent.
    ''' </summary>
    Private Sub SendInvoiceToCustomer(sender As Object, e As EventArgs)
        Dim t As InvoiceEmailRequest = sender.Tag
        Dim i As Invoice = t.lhs()

        i.targetCustomerEmailIds = t.jmn()

        Try
            DataService.EmailDocument(i, EmailTarget.CUSTOMER)
        Catch ex As RecoverableException

        End Try
    End Sub
    ''' <summary>
    ''' Same as the order version, but for invoices: _pageIndex returns to the first page only when
    ''' the invoice page size changed in the settings form.
    ''' </summary>
    Private Sub ShowInvoiceSettingsAndReload(sender As Object, e As EventArgs)
        Dim x As Integer = Settings.getNumericValue("SALES_ASSISTANT_INVOICE_LIST_PAGE_SIZE")
        AppEnvironment.CommonLibrary.showSettingsForm(Settings.SettingsSection.SALESORDERS, ProgramTab.OUTSTANDING_REPORTS, Operation.getOperationById(OperationId.SALES_ASSISTANT_INVOICES))
        If x <> Settings.getNumericValue("SALES_ASSISTANT_INVOICE_LIST_PAGE_SIZE") Then
            Me._pageIndex = 0
            Me.LoadInvoicePage(0, Me.GetSortColumnKey(Me._invoiceSortColumn), Me.GetSortOrderText(Me._invoiceSortOrder))
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the three invoice template items from empty each time, mirroring
    ''' BuildSalesOrderMenus.
    ''' </summary>
    Friend Sub BuildInvoiceMenus()
        GetContextMenu10.Items.Clear()
        Me.AddTemplateMenuItem(SalesAssistantTemplateTypes.INVOICE_PDF, GetContextMenu10)

        Me.AddTemplateMenuItem(SalesAssistantTemplateTypes.COVERING_EMAIL_INVOICE, GetContextMenu10)

        Me.AddTemplateMenuItem(SalesAssistantTemplateTypes.INTERNAL_EMAIL_INVOICE, GetContextMenu10)
    End Sub
    Private Sub ShowInvoiceTemplateMenu(sender As Object, e As EventArgs)
        GetContextMenu10.Show(CType(sender, Control), 40, -60)
    End Sub
    ''' <summary>
    ''' Drops the cached invoices, then reloads the current page with the remembered sort.
    ''' </summary>
    Private Sub ResetInvoiceList(sender As Object, e As EventArgs)
        InvoiceListRefresher.ClearInvoices()
        Me.LoadInvoicePage(0, Me.GetSortColumnKey(Me._invoiceSortColumn), Me.GetSortOrderText(Me._invoiceSortOrder))
    End Sub

    ''' <summary>
    ''' Descending gives "DESC"; Ascending and None give "ASC".
    ''' </summary>
    Private Function GetSortOrderText(c As SortOrder) As String
        ' Starts from "ASC" so that every value other than Descending maps to ascending.
        Dim b As String = "ASC"

        If c = SortOrder.Descending Then
            b = "DESC"
        End If

        Return b
    End Function

#Region "Sales Assistant Customer Contacts Grid"
    ''' <summary>
    ''' The Tag holds the SalesAssistantTemplateTypes value stored by AddTemplateMenuItem.
    ''' </summary>
    Private Sub RunTemplateMenuItem(sender As ToolStripMenuItem, e As EventArgs)
        DataService.EditTemplate(CType(sender.Tag, SalesAssistantTemplateTypes))
    End Sub

    ''' <summary>
    ''' Sales order and invoice types of the same kind share a title. A type outside the six listed
    ''' leaves the item text as Nothing. The lambda casts the sender so that RunTemplateMenuItem
    ''' receives a ToolStripMenuItem.
    ''' </summary>
    Private Sub AddTemplateMenuItem(c As SalesAssistantTemplateTypes, ByRef t As ContextMenuStrip)
        Dim cSmTmp As System.Windows.Forms.ToolStripMenuItem = New ToolStripMenuItem()
        Dim psTitle As String = Nothing
        Select Case c
            Case SalesAssistantTemplateTypes.SALES_ORDER_PDF, SalesAssistantTemplateTypes.INVOICE_PDF
                psTitle = "PDF File Templates"

            Case SalesAssistantTemplateTypes.COVERING_EMAIL_SALES_ORDER, SalesAssistantTemplateTypes.COVERING_EMAIL_INVOICE
                psTitle = "Covering Email Templates"

            Case SalesAssistantTemplateTypes.INTERNAL_EMAIL_SALES_ORDER, SalesAssistantTemplateTypes.INTERNAL_EMAIL_INVOICE
                psTitle = "Internal Email Templates"
        End Select

        cSmTmp.Text = psTitle
        cSmTmp.Tag = c
        AddHandler cSmTmp.Click, Sub(s As Object, x As EventArgs)
                                     Me.RunTemplateMenuItem(CType(s, ToolStripMenuItem), x)
                                 End Sub
        t.Items.Add(cSmTmp)
    End Sub

    ''' <summary>
    ''' GetSelectedCustomer also reloads the credit control details. With no selection, no letter is
    ''' sent; otherwise the due list is refreshed after the letter.
    ''' </summary>
    Private Sub SendCreditControlLetter(sender As Object, e As EventArgs)

        Dim x As Customer = GetSelectedCustomer()
        If x Is Nothing Then Exit Sub

        DataService.SendLetter(x.ACCOUNT_REF, x.NAME)

        DataService.RefreshDueListAfterLetter()
    End Sub
    Private Function GetSelectedCustomer() As Customer
        ' Reads the customer chosen in FilterDropdown and refreshes its credit control details
        ' before handing it back.
        Dim s As Customer = CType(Me.FilterDropdown, ComboBox).SelectedItem
        Me.LoadCreditControlDetails(s)

        Return s
    End Function
    ''' <summary>
    ''' Three stages run in order, each in its own Try: fetch and show the credit control record,
    ''' load the transaction rows, then show the email history for those transaction ids. A
    ''' RecoverableException with a message shows a warning and stops the remaining stages.
    ''' </summary>
    Private Sub LoadCreditControlDetails(ByRef pACustomer As Customer)
        Dim pACcCustomer As CcCustomer = Nothing
        Dim myTransactionIds As List(Of Integer)

        Try
            pACcCustomer = DataService.getCcCustomer(pACustomer.ACCOUNT_REF)

            ' Replaces a Nothing held list with an empty one, so later code reading it gets a
            ' list.
            If pACcCustomer.heldTransactions Is Nothing Then
                pACcCustomer.heldTransactions = New List(Of Integer)
            End If

            Me.ShowCustomerDetails(pACustomer, pACcCustomer)
        Catch ex As RecoverableException
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, "Warning", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
                ' With an empty message, processing continues with a blank CcCustomer, though
                ' ShowCustomerDetails has been skipped.
                pACcCustomer = New CcCustomer
            End If
        Catch ex As Exception
            MessageBox.Show("Unexpected Credit Controller Grid Error - " & ex.Message & vbCrLf & vbCrLf & ex.ToString(), "Unexpected Grid Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End Try

        ' Reset so that if the transaction load fails with an empty message, ShowEmailHistory
        ' receives Nothing for the ids.
        myTransactionIds = Nothing
        Try
            myTransactionIds = Me.LoadTransactionRows(pACustomer, pACcCustomer)
        Catch ex As RecoverableException
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, "Warning", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        End Try

        Try
            Me.ShowEmailHistory(pACustomer, myTransactionIds)
        Catch ex As RecoverableException
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, "Warning", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        End Try
    End Sub

#End Region

End Class
