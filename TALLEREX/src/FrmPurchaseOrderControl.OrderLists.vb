' Fills and refreshes the purchase order grids on the form. These are the main order list, the
' open-order summary grid and a grid with one row per delivery line. The same code also decides
' which tabs and buttons the current user rights, system settings and licence allow.
' InitialiseForm runs first: on its first call it loads both lists, and on every call it hides or
' removes controls that are not allowed. LoadPurchaseOrders and LoadOrderSummaries fetch orders
' into shared lists on PurchaseOrderModule and pass them to the fill methods, which add rows built
' cell by cell through GridHelper. A pending-refresh flag reloads both lists on closing, and
' clicks on the order grid's action columns run an order action and then queue a reload.
Imports AdvantageCommonCode
Imports AdvantageCommonCode.Licencing
Imports TALLEREX.PurchaseOrderFunctions
Imports TALLEREX.SupplierFunctions
Imports TALLEREX.CurrencyFunctions
Imports TALLEREX.LineItemFunctions
Imports TALLEREX.ProductFunctions

Partial Public Class FrmPurchaseOrderControl
    Inherits AdvantageControls.FrmAdvantageBaseForm

    Friend WithEvents ColumnId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnAttachment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnAwaitingGroup As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnAccountRef As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnSupplierName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnNetTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnTaxTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnGrossTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnOrderNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnOrderDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnRaisedBy As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnApprover As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnDeliveryDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnStockCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnQuantity As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ButtonPanel2 As System.Windows.Forms.Panel
    Friend WithEvents PrimaryButton As System.Windows.Forms.Button
    Friend WithEvents SecondaryButton As System.Windows.Forms.Button

#Region "Listeners"

#End Region

#Region "Functions-general"
    ''' <summary>
    ''' Reads and clears the skip flag in one step. A caller that gets True skips exactly one
    ''' refresh, and later calls return False until the flag is set again.
    ''' </summary>
    Private Function TakeSkipNextRefresh() As Boolean
        If _skipNextRefresh Then
            _skipNextRefresh = False
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Used to set up either user rights or levels of permissions or system parameters
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub InitialiseForm()

        ' The lists are fetched only on the first call. Later calls repeat the rights and licence
        ' checks below without loading orders again.
        If Not _initialised Then
            LoadInitialLists()
            _initialised = True
        End If

        ' Rights are read on every call, so the button is hidden whenever the current user lacks
        ' the budget-editing right.
        If Not PurchaseOrderModule.GetUserRights().canEditBudgets Then
            ActionButton9.Hide()
        End If
        ' The guard flag makes ApplyAccessLevel run once per form instance, even if InitialiseForm
        ' is called again.
        If Not _budgetTabLoaded Then
            ApplyAccessLevel()
            _budgetTabLoaded = True
        End If
        ' When delivery management is off, the tab page is removed and its editing area is never
        ' built. When it is on, the area is set up only once, guarded by _deliveryTabLoaded.
        If Not PurchaseOrderModule.GetSystemSettings().enableDeliveryManagement Then
            ContentTabs.TabPages.Remove(AttachmentsTab)
        ElseIf Not _deliveryTabLoaded Then
            setupDeliveryEditingArea()
            _deliveryTabLoaded = True
        End If
        ' Both conditions must hold to keep the tab, so delivery management on but no invoice
        ' right still removes it. And is the non-short-circuit form, so both getters are called
        ' either way.
        If Not (PurchaseOrderModule.GetSystemSettings().enableDeliveryManagement And PurchaseOrderModule.GetUserRights().canProcessInvoices) Then
            ContentTabs.TabPages.Remove(GetHistoryTab)
        ElseIf Not _invoiceTabLoaded Then
            setUpInvoiceEditingArea()
            _invoiceTabLoaded = True
        End If

        If Not Licence.getLicence.isOperationLicensed(Operation.getOperationById(OperationId.AutoAuth)) Then
            ContentTabs.TabPages.Remove(GetDetailsTab)
        End If


        ' The template menu is built only under the same licence that keeps this tab.
        If Not Licence.getLicence.isActionLicensed(ProductAction.ProductActions.PURCHASES_COPY_PURCHASE_ORDER) Then
            ContentTabs.TabPages.Remove(GeneralTab)
        Else
            BuildTemplateMenu()
        End If

        If Not Licence.getLicence.isActionLicensed(ProductAction.ProductActions.PURCHASES_CURRENCY_SUPPLIER) Then
            ContentTabs.TabPages.Remove(GetReceiptsTab)
        End If
        ' The tab is kept if either of the two actions is licensed and removed only when neither
        ' is.
        If Not (Licence.getLicence.isActionLicensed(ProductAction.ProductActions.PURCHASES_COPY_PURCHASE_ORDER) Or Licence.getLicence.isActionLicensed(ProductAction.ProductActions.ORDER_DOCUMENT_ATTACHMENTS)) Then
            ContentTabs.TabPages.Remove(DocumentsTab)
        End If

        ShowUserTitle()

        ' Each button is linked under AppEnvironment.DefaultStatus joined with a fixed suffix,
        ' such as "-Front" for EditButton.
        GridHelper.BindButtonLink(EditButton, AppEnvironment.DefaultStatus & "-Front")
        GridHelper.BindButtonLink(RemoveButton, AppEnvironment.DefaultStatus & "-SplitLines")
        GridHelper.BindButtonLink(ClearButton, AppEnvironment.DefaultStatus & "-Misc")

        ' KeyPreview lets the form's KeyDown handler see keys before the focused control does,
        ' which HandleF5Refresh depends on.
        Me.KeyPreview = True

    End Sub

    ''' <summary>
    ''' User rights are read from the module at each call, so the label reflects whoever is logged
    ''' on when this runs.
    ''' </summary>
    Private Sub ShowUserTitle()
        'sets the logged on username
        If PurchaseOrderModule.GetUserRights().userRightsSet Then
            DateLabel.Text = "Current User - " & PurchaseOrderModule.GetUserRights().name & "  Auth Group - " & PurchaseOrderModule.GetUserRights().authorisationGroupName
        Else
            DateLabel.Text = "No user logged in"
        End If
    End Sub

    ''' <summary>
    ''' Maps F5 to a button click chosen by the selected tab's Name. Tabs not listed ignore the key.
    ''' KeyData includes modifier keys, so Shift+F5 does not match Keys.F5.
    ''' </summary>
    Private Sub HandleF5Refresh(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        'Want to be able to refresh by clicking F5
        If e.KeyData = Windows.Forms.Keys.F5 Then

            Select Case ContentTabs.SelectedTab.Name

                Case ItemsTab.Name

                    SaveButton.PerformClick()

                Case SummaryTab.Name

                    PrintButton.PerformClick()

                Case AttachmentsTab.Name

                    GetCancelButton.PerformClick()

                Case GetHistoryTab.Name

                    GetAuditButton.PerformClick()

            End Select

        End If

    End Sub

#End Region

#Region "Functions-General"
    ''' <summary>
    ''' Runs on FormClosing. When MarkRefreshPending has set the flag, both lists are reloaded and
    ''' the flag is cleared, so each marking causes at most one reload.
    ''' </summary>
    Private Sub RefreshIfPending(sender As Object, e As EventArgs) Handles Me.FormClosing
        If _refreshPending Then
            LoadPurchaseOrders()
            LoadOrderSummaries()
            _refreshPending = False
        End If
    End Sub

    ''' <summary>
    ''' Has an event-handler signature but no Handles clause, so it runs only when attached with
    ''' AddHandler.
    ''' </summary>
    Private Sub MarkRefreshPending(sender As Object, e As EventArgs)
        _refreshPending = True
    End Sub

#End Region

#Region "Functions-Populate POs"
    ''' <summary>
    ''' Does the same two reloads as RefreshIfPending, but always. The signature lets it be attached
    ''' to a button's Click event.
    ''' </summary>
    Private Sub ReloadLists(ByVal btn As Object, ByVal e As System.EventArgs)
        LoadPurchaseOrders()
        LoadOrderSummaries()
    End Sub

    ''' <summary>
    ''' The order list is loaded first, then ItemsGrid is shown before LoadOrderSummaries fills it.
    ''' </summary>
    Private Sub LoadInitialLists()
        LoadPurchaseOrders()
        ItemsGrid.Visible = True
        LoadOrderSummaries()
    End Sub

    ''' <summary>
    ''' The search result replaces the shared _purchaseOrders list. OnGridCellClicked later passes
    ''' that list to the order actions, so this list and the LinesGrid rows are built from the same
    ''' data.
    ''' </summary>
    Friend Sub LoadPurchaseOrders()
        'loads all purchase orders into a list and displays them in the datagrid
        PurchaseOrderModule._purchaseOrders = PurchaseOrderModule.SearchPurchaseOrders(Licence.getUser().emailAddress, String.Empty, StringTable.Lookup(-1251660735), 1000, 0, StringTable.Lookup(-1251630292), StringTable.Lookup(-1251660751), String.Empty, String.Empty).poList
        ' Draws the list into LinesGrid in OrderList mode, whose first cell is the order id read
        ' back on clicks.
        FillOrderGrid(PurchaseOrderModule._purchaseOrders, LinesGrid, GridDisplayMode.OrderList)

    End Sub

    ''' <summary>
    ''' Replaces the shared open-order list, then redraws ItemsGrid from it.
    ''' </summary>
    Friend Sub LoadOrderSummaries()
        PurchaseOrderModule._openPurchaseOrders = PurchaseOrderModule.GetOpenPurchaseOrders().poList
        FillOrderSummaryGrid(PurchaseOrderModule._openPurchaseOrders)

    End Sub

    ''' <summary>
    ''' Styles the grid, then adds one row per order with the order object kept in the row's Tag. A
    ''' Nothing list adds no rows. The cells written depend on flag.
    ''' </summary>
    Friend Sub FillOrderGrid(ByVal theList As List(Of PurchaseOrder), ByRef theGrid As DataGridView, ByVal flag As GridDisplayMode)
        GridHelper.StyleGrid(theGrid, False)
        If theList IsNot Nothing Then
            For Each po As PurchaseOrder In theList
                Dim lineInfoToAdd As New DataGridViewRow

                ' Rates and gross total are refreshed before the totals are read into cells below,
                ' so the gross column shows the refreshed figure.
                po.checkExchangeRateAndGrossTotal() 'Now multicurrency exchange rate changes enough to warrant this.

                Dim awaitingAuthInGroup As String = String.Empty
                ' A group name is shown only for statuses in awaitingAuthosation, and other
                ' statuses leave the cell blank. Any exception in the lookup, such as no group
                ' matching the id, shows "n/a" instead.
                If PurchaseOrderStatusRules.awaitingAuthosation.Contains(po.poStatus) Then
                    Try
                        awaitingAuthInGroup = PurchaseOrderAuthorisationGroup.getGroupById(PurchaseOrderModule._authorisationGroups, po.awaitingAuthorisationInGroup).name
                    Catch ex As Exception
                        awaitingAuthInGroup = "n/a"
                    End Try
                End If

                ' Starts as the account reference, so an exception from the supplier lookup leaves
                ' the reference in the supplier column.
                Dim theSupplierName As String = po.ACCOUNT_REF
                Try
                    theSupplierName = SupplierCode.getSupplierByAccountRef(po.ACCOUNT_REF).NAME
                Catch ex As Exception

                End Try

                ' The image cell stays Nothing for an order with no documents. An order with one
                ' or more gets the bitmap from GetImage10.
                Dim hasDocument As Bitmap = Nothing
                If Not po.documents Is Nothing AndAlso po.documents.Count > 0 Then
                    hasDocument = Resources2.GetImage10()
                End If

                ' OrderList writes 10 cells: id, status, document image, group, account ref,
                ' supplier, description, net, tax and gross. OrderHistory writes 7. The id is cell
                ' 0 in both. Any other flag value adds a row with no cells.
                Select Case (flag)
                    Case GridDisplayMode.OrderList
                        lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(po.id))
                        lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(po.poStatus))
                        lineInfoToAdd.Cells.Add(GridHelper.CreateImageCell(hasDocument))
                        lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(awaitingAuthInGroup))
                        lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(po.ACCOUNT_REF))
                        lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(theSupplierName))
                        lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(po.getLedgerDocumentDescription(PurchaseOrderModule.GetSystemSettings().showDetailsInLists)))
                        ' Each money cell is the currency code, a space, the symbol and the amount
                        ' in the looked-up format. For example, code "EUR" and symbol "€" give
                        ' "EUR €" followed by the amount.
                        lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(Currency.getCurrencyById(po.CURRENCYID).CODE & " " & Currency.getCurrencyById(po.CURRENCYID).SYMBOL & Format(po.ITEMS_NET, StringTable.Lookup(-1251573808))))
                        lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(Currency.getCurrencyById(po.CURRENCYID).CODE & " " & Currency.getCurrencyById(po.CURRENCYID).SYMBOL & Format(po.ITEMS_TAX, StringTable.Lookup(-1251573808))))
                        lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(Currency.getCurrencyById(po.CURRENCYID).CODE & " " & Currency.getCurrencyById(po.CURRENCYID).SYMBOL & Format(po.grossTotal, StringTable.Lookup(-1251573808))))
                    Case GridDisplayMode.OrderHistory
                        lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(po.id))
                        lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(po.ORDER_NUMBER))
                        lineInfoToAdd.Cells.Add(GridHelper.CreateImageCell(hasDocument))
                        lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(po.ORDER_DATE.ToString("dd MMM yy")))
                        lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(po.raisedByName))
                        lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(po.poStatus))
                        lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(po.getFinalApproverOrRejecter()))
                End Select


                ' The Tag gives access to the whole order from a row without a second lookup by
                ' id.
                lineInfoToAdd.Tag = po
                theGrid.Rows.Add(lineInfoToAdd)

            Next
        End If

    End Sub

#End Region

#Region "Functions-Populate Deliveries"

    ''' <summary>
    ''' Adds one row per line of each delivery of each order, not one per order. Orders whose
    ''' deliveries are Nothing add no rows. Each row gets 14 cells and, unlike FillOrderGrid, no
    ''' Tag.
    ''' </summary>
    Friend Sub FillOrderLineGrid(ByVal theList As List(Of PurchaseOrder), ByRef theGrid As DataGridView)
        GridHelper.StyleGrid(theGrid, False)

        If theList IsNot Nothing Then
            For Each po As PurchaseOrder In theList

                po.checkExchangeRateAndGrossTotal() 'Now multicurrency exchange rate changes enough to warrant this.

                Dim poSupplier As String = po.ACCOUNT_REF
                Try
                    poSupplier = SupplierCode.getSupplierByAccountRef(po.ACCOUNT_REF).NAME
                Catch ex As Exception

                End Try

                If po.deliveries IsNot Nothing Then
                    ' The document image is chosen once per order and reused on every
                    ' delivery-line row of that order.
                    Dim hasDocument As Bitmap = Nothing
                    If Not po.documents Is Nothing AndAlso po.documents.Count > 0 Then
                        hasDocument = Resources2.GetImage10()
                    End If

                    For Each delivery As PoDelivery In po.deliveries
                        For Each deliveryLine As PoDeliveryLine In delivery.lines
                            Dim lineInfoToAdd As New DataGridViewRow
                            lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(po.id))
                            lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(po.ORDER_NUMBER))
                            lineInfoToAdd.Cells.Add(GridHelper.CreateImageCell(hasDocument))
                            lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(po.ORDER_DATE.ToString("dd MMM yy")))
                            lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(po.ACCOUNT_REF))
                            lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(poSupplier))
                            lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(delivery.deliveryDate.ToString("dd MMM yy")))
                            ' The blank cell keeps the later cells in their column positions.
                            lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(String.Empty))
                            lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(delivery.supplierGrn))

                            ' deliveryLine.line is used directly as an index into po.lineItems, so
                            ' it must be a valid position in that list.
                            Dim item As LineItem = po.lineItems(deliveryLine.line)
                            Dim supplierPartNumber As String = String.Empty
                            ' An exception from the product lookup leaves the supplier part number
                            ' blank.
                            Try
                                supplierPartNumber = ProductCode.getProductInfoFromList(item.STOCK_CODE).SUPPLIER_PART_NUMBER
                            Catch ex As Exception

                            End Try

                            lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(item.STOCK_CODE))
                            lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(supplierPartNumber))
                            ' These three cells show the order line's QTY_ORDER, this delivery
                            ' line's qty and the line item's QTY_DELIVERED, in that order.
                            lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(item.QTY_ORDER))
                            lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(deliveryLine.qty))
                            lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(item.QTY_DELIVERED))
                            theGrid.Rows.Add(lineInfoToAdd)
                        Next
                    Next
                End If

            Next
        End If

    End Sub

#End Region

#Region "Functions-Auth to receive PO"
    ''' <summary>
    ''' Always writes to ItemsGrid, whatever list is passed. It adds 10 cells per order and sets no
    ''' Tag, so rows here carry only the displayed values.
    ''' </summary>
    Friend Sub FillOrderSummaryGrid(ByVal theList As List(Of PurchaseOrder))

        GridHelper.StyleGrid(ItemsGrid, False)

        If theList IsNot Nothing Then
            For Each po As PurchaseOrder In theList
                Dim lineInfoToAdd As New DataGridViewRow

                po.checkExchangeRateAndGrossTotal() 'Now multicurrency exchange rate changes enough to warrant this.

                ' Falls back to the account reference when the supplier lookup throws.
                Dim poSupplier As String = po.ACCOUNT_REF
                Try
                    poSupplier = SupplierCode.getSupplierByAccountRef(po.ACCOUNT_REF).NAME
                Catch ex As Exception

                End Try

                Dim hasDocument As Bitmap = Nothing
                If Not po.documents Is Nothing AndAlso po.documents.Count > 0 Then
                    hasDocument = Resources2.GetImage10()
                End If

                lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(po.id))
                lineInfoToAdd.Cells.Add(GridHelper.CreateImageCell(hasDocument))
                lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(po.raisedByName))
                ' Lists every approver of the order by full name in a single cell.
                lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(po.getApproverList(PurchaseOrderAuthorisation.ApproverScope.allApprovers, PurchaseOrderAuthorisation.ApproverNameFormat.fullName)))
                lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(po.ACCOUNT_REF))
                lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(poSupplier))
                lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(po.getLedgerDocumentDescription(PurchaseOrderModule.GetSystemSettings().showDetailsInLists)))
                ' Money cells follow the same code, space, symbol and formatted amount pattern as
                ' FillOrderGrid.
                lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(Currency.getCurrencyById(po.CURRENCYID).CODE & " " & Currency.getCurrencyById(po.CURRENCYID).SYMBOL & Format(po.ITEMS_NET, StringTable.Lookup(-1251573808))))
                lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(Currency.getCurrencyById(po.CURRENCYID).CODE & " " & Currency.getCurrencyById(po.CURRENCYID).SYMBOL & Format(po.ITEMS_TAX, StringTable.Lookup(-1251573808))))
                lineInfoToAdd.Cells.Add(GridHelper.CreateTextCell(Currency.getCurrencyById(po.CURRENCYID).CODE & " " & Currency.getCurrencyById(po.CURRENCYID).SYMBOL & Format(po.grossTotal, StringTable.Lookup(-1251573808))))

                ItemsGrid.Rows.Add(lineInfoToAdd)

            Next
        End If

    End Sub

#End Region

#Region "Listeners"

    ''' <summary>
    ''' Has no Handles clause, so it must be attached with AddHandler to a grid's RowsAdded event.
    ''' It refits that grid's height after rows change.
    ''' </summary>
    Private Sub OnGridRowsAdded(ByVal sender As Object, ByVal e As DataGridViewRowsAddedEventArgs)
        Dim dgv As DataGridView = sender
        GridHelper.FitGridHeight(dgv, 0)
        sender = dgv
    End Sub

    ''' <summary>
    ''' Refits the grid height after rows are removed, so the grid shrinks as well as grows.
    ''' </summary>
    Private Sub OnGridRowsRemoved(ByVal sender As Object, ByVal e As DataGridViewRowsRemovedEventArgs)
        Dim dgv As DataGridView = sender
        GridHelper.FitGridHeight(dgv, 0)
        sender = dgv
    End Sub

    ''' <summary>
    ''' Reacts only to clicks on data rows (RowIndex 0 or more) in column index 10 or higher. Column
    ''' 10 runs one order action and column 11 runs the copy action. A click on any of these
    ''' columns, including higher ones, queues a reload.
    ''' </summary>
    Private Sub OnGridCellClicked(sender As Object, e As DataGridViewCellMouseEventArgs)

        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 10 Then

            If e.ColumnIndex = 10 Then
                Try
                    ' The order id is read from cell 0 of the clicked row of LinesGrid and
                    ' converted with CInt. A RecoverableException skips the message box and is
                    ' swallowed, while other exceptions propagate.
                    PurchaseOrderModule.ProcessPurchaseOrderAction(PurchaseOrderModule._purchaseOrders, CInt(LinesGrid.Rows(e.RowIndex).Cells(0).Value), StringTable.Lookup(-1251660741))
                    MessageBox.Show("Ready to Print - Preview printed document on screen", "Print Document", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch ex As RecoverableException
                End Try
            End If

            If e.ColumnIndex = 11 Then
                'copy order to a new order
                Try
                    ' Takes the id from the same cell as column 10, but passes a different
                    ' looked-up action name.
                    PurchaseOrderModule.ProcessPurchaseOrderAction(PurchaseOrderModule._purchaseOrders, CInt(LinesGrid.Rows(e.RowIndex).Cells(0).Value), StringTable.Lookup(-1251662904))
                    MessageBox.Show("Please add invoices, debit notes and credit notes to the new purchase order manually", "Copy Purchase Order", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch ex As RecoverableException
                End Try

            End If
            ' The list is reloaded after every click on a button column, even when the action
            ' failed, once the click is done: Mono's grid reads the clicked cell after this handler.
            BeginInvoke(New MethodInvoker(AddressOf LoadPurchaseOrders))
        End If

    End Sub

#End Region

End Class
