Imports AdvantageCommonCode

Partial Module ConsolidatedBilling
  Private frmConsBilling As FrmConsolidatedBilling = Nothing
  Private m_unpostedInvoices As List(Of SalesInvoiceFunctions.Invoice) = Nothing
#Region "Consolidated Billing"
  Friend Sub ShowBillingForm()
    ' The form must exist before loadData, because loadData reports progress to its controls,
    ' including in Finally.
    frmConsBilling = New FrmConsolidatedBilling()
    loadData()
    ' Not reached when loadData throws. After an exclusive-mode failure the form still opens with
    ' an empty grid.
    frmConsBilling.Show()
  End Sub

  Private Sub loadData()
    Try
      UpdateRunner.ConfirmOrCancel()

      'if not open exclusive then message to user the file is open, please close it and retry
      SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.OPEN_FOR_MODIFY, False, 0S, 0, False, True)

      'get invoice list
      getInvoicesList()
    Catch ex As SageAccountsExclusiveModeException
      MessageBox.Show(StringTable.Lookup(-1251666246), StringTable.Lookup(-1251666360), MessageBoxButtons.OK, MessageBoxIcon.Information)
    Catch ex As RecoverableException

      If Not ex.Message = String.Empty Then
        MessageBox.Show(ex.Message, StringTable.Lookup(-1251479590), MessageBoxButtons.OK, MessageBoxIcon.Warning)

        Logger.WriteLog(Logger.LogLevel.INFO, ex.Message, 0US, 0, 0)
      End If

      ' The message has already been shown and logged, so the rethrown exception carries none.
      ' Handlers that skip an empty message will not show it again.
      Throw New RecoverableException()
    Catch ex As Exception
      Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0US, 0, 0)

      MessageBox.Show(ex.Message, StringTable.Lookup(-1251479590), MessageBoxButtons.OK, MessageBoxIcon.Error)
      Throw New RecoverableException()
    Finally
      ' Runs on every path, so the session is always closed and the progress panel hidden, even
      ' after an error.
      System.Windows.Forms.Cursor.Current = Cursors.Arrow

      ProgressReporter.ReportProgress(0, String.Empty, frmConsBilling.progressBar_Progress, frmConsBilling.label_ProgressPercent, frmConsBilling)
      frmConsBilling.panel_Progress.Hide()
      SageAccountsSession.CloseSession(False, True, False)
    End Try
  End Sub

  Private Sub getInvoicesList()
    Dim salesInvoice As SalesInvoiceFunctions.Invoice
    Dim invoicesListToFilter As List(Of SalesInvoiceFunctions.Invoice)

    CustomErrors.AccountsLists.getProductCodeList()

    'update progress bar
    ProgressReporter.ReportProgress(10, StringTable.Lookup(-1251666392), frmConsBilling.progressBar_Progress, frmConsBilling.label_ProgressPercent, frmConsBilling)
    System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

    'get a list of all sales invoices
    invoicesListToFilter = SalesInvoiceFunctions.Invoice.getInvoices(TALLEREX.Constants.AccountFilter.LOCK_FOR_VIEWING_ONLY, False, 0)
    m_unpostedInvoices = New List(Of SalesInvoiceFunctions.Invoice)

    For Each salesInvoice In invoicesListToFilter
      Select Case salesInvoice.INVOICE_TYPE_CODE
        ' These invoice types are never offered for consolidation.
        Case 3, 4, 6, 8, 9
          Continue For
      End Select

      ' Only unposted invoices (POSTED_CODE 0) are listed.
      If salesInvoice.POSTED_CODE = 0 Then
        m_unpostedInvoices.Add(salesInvoice)
      End If
    Next

    System.Windows.Forms.Cursor.Current = Cursors.Arrow

    'update grid view with list of invoices
    PopulateInvoiceGrid()
  End Sub

  Friend Sub PopulateInvoiceGrid()
    Dim salesInvoice As SalesInvoiceFunctions.Invoice
    Dim gridRow As DataGridViewRow
    Dim maxRows As Integer
    Dim row As Integer

    GridHelper.StyleGrid(frmConsBilling.gridview_InvoiceSelection, False)

    'Only display (and process) a maximum number of invoices
    maxRows = Settings.getNumericValue(StringTable.Lookup(-1251764900))
    row = 0
    If Not m_unpostedInvoices Is Nothing Then
      For Each salesInvoice In m_unpostedInvoices
        ' The setting caps both display and processing, since only displayed rows can be selected.
        ' A cap of 0 shows nothing.
        If Not row < maxRows Then Exit For

        For Each item As LineItemFunctions.LineItem In salesInvoice.lineItems
          item.taxCodeIsOverridden = True
        Next

        ' Totals are recalculated after every line is flagged, so the grid shows these
        ' recalculated totals.
        salesInvoice.calculateInvoiceTotals()

        gridRow = New DataGridViewRow
        gridRow.Cells.Add(GridHelper.CreateCheckBoxCell(False))
        gridRow.Cells.Add(GridHelper.CreateTextCell(salesInvoice.INVOICE_NUMBER_FOR_INVOICES))
        gridRow.Cells.Add(GridHelper.CreateTextCell(salesInvoice.INVOICE_DATE.ToString(StringTable.Lookup(-1251574787)))) 'date format
        gridRow.Cells.Add(GridHelper.CreateTextCell(salesInvoice.CUST_ORDER_NUMBER))
        gridRow.Cells.Add(GridHelper.CreateTextCell(salesInvoice.ACCOUNT_REF))
        gridRow.Cells.Add(GridHelper.CreateTextCell(salesInvoice.getLedgerDocumentDescription(False)))
        gridRow.Cells.Add(GridHelper.CreateTextCell(salesInvoice.ITEMS_NET))
        gridRow.Cells.Add(GridHelper.CreateTextCell(salesInvoice.ITEMS_TAX))
        gridRow.Cells.Add(GridHelper.CreateTextCell(salesInvoice.grossTotal))
        ' The row keeps the invoice object itself, and getSelectedInvoices returns these same
        ' objects for merging and deleting.
        gridRow.Tag = salesInvoice
        frmConsBilling.gridview_InvoiceSelection.Rows.Add(gridRow)

        row = row + 1
      Next
    End If
  End Sub

  Friend Sub ProcessSelectedInvoices(ByVal varInvoiceSelectionType As SelectionMode2)
    Dim invoicesList As List(Of SalesInvoiceFunctions.Invoice)

    invoicesList = getSelectedInvoices(varInvoiceSelectionType)

    ' Invoices are generated only when ShowDemoWarning returns False.
    If Not OperationMenu.ShowDemoWarning() Then generateInvoices(invoicesList)
  End Sub

  Private Sub generateInvoices(ByVal invoices As List(Of SalesInvoiceFunctions.Invoice))
    Try
      ProgressReporter.ReportProgress(20, StringTable.Lookup(-1251764931), frmConsBilling.progressBar_Progress, frmConsBilling.label_ProgressPercent, frmConsBilling)
      SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.OPEN_FOR_MODIFY, False, 0S, 0, False, False)

      'get list of selected invoices
      Dim selectedInvoices = getInvoicesForGroups(invoices)

      'sort line items by selected field
      Dim currentInvoice As Integer = 0

      For Each selectedInvoice In selectedInvoices
        ' The / operator gives a Double, which is rounded into the Integer. For example, the
        ' second of three invoices gives 20 + (1 / 3 * 80) = 46.67, which is shown as 47. Progress
        ' stays within 20..99 until the final 100.
        Dim percentComplete As Integer = 20 + (currentInvoice / selectedInvoices.Count * 80)
        ProgressReporter.ReportProgress(percentComplete, StringTable.Lookup(-1251765003), frmConsBilling.progressBar_Progress, frmConsBilling.label_ProgressPercent, frmConsBilling)

        ' The setting is read again for each invoice. An unrecognised value leaves the lines
        ' unsorted.
        Dim lineItemSortOption As String = Settings.getValue(StringTable.Lookup(-1251765010))
        Select Case lineItemSortOption
          Case Settings.ConsolidatedBillingSortOptions.NONE
          'Don't sort
          Case Settings.ConsolidatedBillingSortOptions.ASCENDING
            'Sort line items by ascending selected field option
            selectedInvoice.sortLineItems(LineItemFunctions.SortOrder.ASC)
          Case Settings.ConsolidatedBillingSortOptions.DESCENDING
            'sort line items by descending selected field option
            selectedInvoice.sortLineItems(LineItemFunctions.SortOrder.DESC)
          Case Else
        End Select

        'create invoice
        selectedInvoice.createInvoice()
        currentInvoice = currentInvoice + 1
      Next

      ProgressReporter.ReportProgress(100, StringTable.Lookup(-1251765054), frmConsBilling.progressBar_Progress, frmConsBilling.label_ProgressPercent, frmConsBilling)
    Catch ex As SageAccountsExclusiveModeException
      MessageBox.Show(StringTable.Lookup(-1251666246), StringTable.Lookup(-1251666360), MessageBoxButtons.OK, MessageBoxIcon.Information)
    Catch ex As RecoverableException
      If Not ex.Message = String.Empty Then
        MessageBox.Show(ex.Message, StringTable.Lookup(-1251479590), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Logger.WriteLog(Logger.LogLevel.INFO, ex.Message, 0US, 0, 0)
      End If
      Throw ex
    Catch ex As Exception
      Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0US, 0, 0)
      MessageBox.Show(ex.Message, StringTable.Lookup(-1251479590), MessageBoxButtons.OK, MessageBoxIcon.Error)
      Throw New RecoverableException()
    Finally
      System.Windows.Forms.Cursor.Current = Cursors.Arrow
      ProgressReporter.ReportProgress(0, String.Empty, frmConsBilling.progressBar_Progress, frmConsBilling.label_ProgressPercent, frmConsBilling)
      frmConsBilling.panel_Progress.Hide()
      SageAccountsSession.CloseSession(False, True, False)
    End Try
  End Sub

  Private Function getInvoicesForGroups(ByVal invoicesToProcess As List(Of SalesInvoiceFunctions.Invoice)) As List(Of SalesInvoiceFunctions.Invoice)
    ProductFunctions.ProductCode.getProductInfoFromList(StringTable.Lookup(-1251627528))

    Dim mergedInvoices As New SortedDictionary(Of String, SalesInvoiceFunctions.Invoice)
    Dim salesInvoice As SalesInvoiceFunctions.Invoice

    For Each salesInvoice In invoicesToProcess
      ' VB evaluates And before Or, so this reads as (new account And per-account mode) Or (no
      ' bucket yet And single-bucket mode). In single-bucket mode only the first invoice opens a
      ' bucket, keyed by its own ACCOUNT_REF, and every later invoice goes to the else branch.
      ' Both And and Or evaluate every operand, so each setting is read on every pass.
      If Not mergedInvoices.ContainsKey(salesInvoice.ACCOUNT_REF) And Not Settings.getBooleanValue(StringTable.Lookup(-1251765075)) _
          Or (mergedInvoices.Count = 0 And Settings.getBooleanValue(StringTable.Lookup(-1251765075))) Then

        ' Cannot hit a duplicate key. In per-account mode the key was just checked, and in
        ' single-bucket mode the dictionary is empty.
        mergedInvoices.Add(salesInvoice.ACCOUNT_REF, salesInvoice)
        ' Records the original invoice type before any later switch to a product invoice.
        salesInvoice.theInvoiceType = salesInvoice.INVOICE_TYPE_CODE

        Dim lineItemCount As Integer = 0
        ' The index only advances when nothing was removed, because RemoveAt shifts the following
        ' lines down one place. A plain For Each would fail once the list changes.
        While lineItemCount < salesInvoice.lineItems.Count
          Dim currentLineItem As LineItemFunctions.LineItem = salesInvoice.lineItems(lineItemCount)

          ' Zero-value lines are dropped only when the setting is on, and lines using the two
          ' special stock codes are always kept.
          If currentLineItem.NET_AMOUNT = 0 And Settings.getBooleanValue(StringTable.Lookup(-1251765122)) _
                              And (Not currentLineItem.STOCK_CODE = StringTable.Lookup(-1251627528) And Not currentLineItem.STOCK_CODE = StringTable.Lookup(-1251616794)) Then

            salesInvoice.lineItems.RemoveAt(lineItemCount)
          Else
            lineItemCount = lineItemCount + 1
          End If

        End While

        For Each item In salesInvoice.lineItems
          updateLineItem(item)
        Next

        If Settings.getBooleanValue(StringTable.Lookup(-1251765177)) Then
          'Add a text-based line item (to invoice record) at the start of every invoice
          Dim textLineItem As New LineItemFunctions.LineItem(salesInvoice)
          textLineItem.STOCK_CODE = StringTable.Lookup(-1251627528)
          ' The bucket's own text line gets no leading blank line, while text lines for merged-in
          ' invoices do.
          textLineItem.serviceItemText = createTextLineItemDescription(salesInvoice, False)

          salesInvoice.addLineItem(textLineItem, True)
        End If
      Else
        'invoice already has a bucket, so add this line's text to the bucket
        Dim bucket As SalesInvoiceFunctions.Invoice = Nothing

        If Settings.getBooleanValue(StringTable.Lookup(-1251765075)) Then
          ' In single-bucket mode the dictionary only ever holds one entry, so First is that
          ' bucket whatever account the invoice has.
          bucket = mergedInvoices.Values.First
        Else
          bucket = mergedInvoices(salesInvoice.ACCOUNT_REF)
        End If

        Dim invoiceIsServiceInvoice As Boolean = False
        Dim textBasedLineAdded As Boolean = False

        For Each item In salesInvoice.lineItems
          If item.NET_AMOUNT = 0 And Settings.getBooleanValue(StringTable.Lookup(-1251765122)) _
                              And (Not item.STOCK_CODE = StringTable.Lookup(-1251627528) And Not item.STOCK_CODE = StringTable.Lookup(-1251616794)) Then
            'exclude zero valued lines from group
          Else
            ' One address text line is added per merged invoice, just before its first kept line.
            ' If every line is excluded, that invoice adds no text line.
            If Settings.getBooleanValue(StringTable.Lookup(-1251765177)) And Not textBasedLineAdded Then
              'Add a text-based line item (to invoice record) at the start of every invoice
              Dim textLineItem As New LineItemFunctions.LineItem(salesInvoice)
              textLineItem.STOCK_CODE = StringTable.Lookup(-1251627528)
              textLineItem.serviceItemText = createTextLineItemDescription(salesInvoice, True)

              bucket.addLineItem(textLineItem, False)

              textBasedLineAdded = True
            End If

            'attempt to merge, matched lines will be increased in quantity and line total
            If Not tryMergingLineItem(bucket, item) Then

              If item.SERVICE_FLAG = 2 Then
                'This item is a goods invoice and includes a product that could not be merged
                'must use the text based product code
                If LedgerDocumentFunctions.InvoiceTypes.isProformaInvoice(salesInvoice.INVOICE_TYPE_CODE) Then 'Regitered as proforma invoice type
                  item.STOCK_CODE = StringTable.Lookup(-1251627528)
                End If
              Else
                'This item is a service invoice, must create a goods invoice to list these products
                invoiceIsServiceInvoice = True
              End If

              ' Lines that cannot be merged move to the bucket and take its invoice number.
              item.INVOICE_NUMBER = CInt(bucket.INVOICE_NUMBER)

              updateLineItem(item)
              bucket.addLineItem(item, False)
            End If

            ' The bucket takes the latest date of the invoices merged into it. The date only moves
            ' for invoices that contribute at least one kept line.
            If bucket.INVOICE_DATE < salesInvoice.INVOICE_DATE Then
              bucket.INVOICE_DATE = salesInvoice.INVOICE_DATE
            End If

          End If 'exclude zero value line item check
        Next

        If invoiceIsServiceInvoice Then
          'If the first invoice to be merged into an invoice bucket is a service based invoice, then all 
          'subsequent lines will be added based on whether or not they can be merged without conversion.
          'However, where the first invoice to be merged into an invoice bucket is a goods (product) based
          'invoice, subsequent lines are added depending on whether or not they can be merged (as above)
          'or by converting to a text based line (assuming the invoice bucket will become a goods invoice)

          'Set variable isProductInvoice to True on goods invoices (but not proforma invoices)
          Dim isProductInvoice As Boolean = salesInvoice.INVOICE_TYPE_CODE = 1
          ' The switch uses the type of the invoice just merged, not the bucket's type.
          bucket.switchServiceInvoiceToProductInvoice(isProductInvoice)
        End If

        ' Only merged-in invoices are deleted here, before any consolidated invoice is created in
        ' generateInvoices. The first invoice of each bucket is never deleted because it becomes
        ' the bucket itself.
        salesInvoice.delete()

        ' Analysis codes are written only to buckets that received at least one merged invoice. A
        ' bucket holding a single invoice keeps its own analysis codes.
        Dim analysisCodeOption As String = Settings.getValue(StringTable.Lookup(-1251765231))
        Select Case analysisCodeOption
          Case Settings.ConsolidatedBillingOptions.DO_NOT_SAVE
            ' do nothing
          Case Settings.ConsolidatedBillingOptions.SAVE_IN_ANALYSIS_1
            bucket.ANALYSIS_1 = Settings.getValue(StringTable.Lookup(-1251765238))
          Case Settings.ConsolidatedBillingOptions.SAVE_IN_ANALYSIS_2
            bucket.ANALYSIS_2 = Settings.getValue(StringTable.Lookup(-1251765238))
          Case Settings.ConsolidatedBillingOptions.SAVE_IN_ANALYSIS_3
            bucket.ANALYSIS_3 = Settings.getValue(StringTable.Lookup(-1251765238))
          Case Else
        End Select
      End If
    Next

    ' SortedDictionary returns the buckets ordered by account reference, so consolidated invoices
    ' are created in that order.
    Return mergedInvoices.Values.ToList
  End Function

  Private Function createTextLineItemDescription(ByVal salesInvoice As SalesInvoiceFunctions.Invoice, ByVal addEmptyLine As Boolean) As String
    Dim sb As New System.Text.StringBuilder

    'blank line at top makes for easier UI reading, particularly when line item is secondary in an invoice
    If addEmptyLine Then sb.Append(StringTable.Lookup(-1251505488))

    ' Empty address parts are skipped, and each part that is added is followed by the same
    ' separator.
    If Not salesInvoice.DELIVERY_NAME = String.Empty Then sb.Append(salesInvoice.DELIVERY_NAME + StringTable.Lookup(-1251505488))
    If Not salesInvoice.DEL_ADDRESS_1 = String.Empty Then sb.Append(salesInvoice.DEL_ADDRESS_1 + StringTable.Lookup(-1251505488))
    If Not salesInvoice.DEL_ADDRESS_2 = String.Empty Then sb.Append(salesInvoice.DEL_ADDRESS_2 + StringTable.Lookup(-1251505488))
    If Not salesInvoice.DEL_ADDRESS_3 = String.Empty Then sb.Append(salesInvoice.DEL_ADDRESS_3 + StringTable.Lookup(-1251505488))
    If Not salesInvoice.DEL_ADDRESS_4 = String.Empty Then sb.Append(salesInvoice.DEL_ADDRESS_4 + StringTable.Lookup(-1251505488))
    If Not salesInvoice.DEL_ADDRESS_5 = String.Empty Then sb.Append(salesInvoice.DEL_ADDRESS_5 + StringTable.Lookup(-1251505488))

    Return sb.ToString
  End Function

  ''' <summary>
  ''' Every option here fills a field only when it is still empty, so the earlier order-number
  ''' options win over the later invoice-number and GDN options. The final Select below overwrites
  ''' its field even if it is already filled, possibly with an empty string.
  ''' </summary>
  Private Sub updateLineItem(ByRef item As LineItemFunctions.LineItem)
    'Do the following, one item at a time as per user required in new comment/job etc.
    'autofill comment 1 with line's order number
    If String.IsNullOrEmpty(item.COMMENT_1) AndAlso Settings.getBooleanValue(StringTable.Lookup(-1251775523)) Then
      item.COMMENT_1 = item.parentDocument.ORDER_NUMBER
    End If

    'autofill comment 2 with line's order date
    If String.IsNullOrEmpty(item.COMMENT_2) AndAlso Settings.getBooleanValue(StringTable.Lookup(-1251775558)) AndAlso item.parentDocument.ORDER_NUMBER IsNot Nothing Then 'need to get order date from the order details
      ' Lookup failures are swallowed. COMMENT_2 then stays empty, so the invoice-date option
      ' below can still fill it.
      Try
        Dim foundOrder As SalesOrderFunctions.SalesOrder = SalesOrderFunctions.SalesOrder.getSalesOrderByOrderNumber(item.parentDocument.ORDER_NUMBER)
        If Not foundOrder.fullyLoaded Then foundOrder.loadFullData(TALLEREX.Constants.AccountFilter.LOCK_FOR_VIEWING_ONLY)
        item.COMMENT_2 = foundOrder.ORDER_DATE.ToString(StringTable.Lookup(-1251574787))
      Catch
        'No order date found
      End Try

    End If

    'autofill job reference with linie's order number
    If String.IsNullOrEmpty(item.JOB_REFERENCE) AndAlso Settings.getBooleanValue(StringTable.Lookup(-1251775615)) Then
      item.JOB_REFERENCE = item.parentDocument.ORDER_NUMBER
    End If

    'autofill comment 1 with line's invoice number
    If String.IsNullOrEmpty(item.COMMENT_1) AndAlso Settings.getBooleanValue(StringTable.Lookup(-1251775652)) Then
      item.COMMENT_1 = item.parentDocument.INVOICE_NUMBER
    End If

    'autofill comment 2 with line's invoice date
    If String.IsNullOrEmpty(item.COMMENT_2) AndAlso Settings.getBooleanValue(StringTable.Lookup(-1251775684)) Then
      item.COMMENT_2 = item.parentDocument.INVOICE_DATE.ToString(StringTable.Lookup(-1251574787))
    End If

    'autofill job reference with linie's GDN number
    If String.IsNullOrEmpty(item.JOB_REFERENCE) AndAlso Settings.getBooleanValue(StringTable.Lookup(-1251775726)) Then
      ' A GDN number of 0 gives an empty string, so JOB_REFERENCE stays empty.
      Dim gdnNumber = getLineGdnNumber(item)
      item.JOB_REFERENCE = gdnNumber
    End If

    Select Case Settings.getValue(StringTable.Lookup(-1251775747))
      Case Settings.ConsolidatedBillingOptions.DO_NOT_SAVE
      ' save nothing
      Case Settings.ConsolidatedBillingOptions.SAVE_IN_COMMENT_1
        item.COMMENT_1 = getCustomerOrderNumber(item.parentDocument)
      Case Settings.ConsolidatedBillingOptions.SAVE_IN_COMMENT_2
        item.COMMENT_2 = getCustomerOrderNumber(item.parentDocument)
      Case Settings.ConsolidatedBillingOptions.SAVE_IN_JOB_REFERENCE
        item.JOB_REFERENCE = getCustomerOrderNumber(item.parentDocument)
    End Select
  End Sub

  ''' <summary>
  ''' Returns an empty string when there is no order number or the order lookup fails.
  ''' </summary>
  Private Function getCustomerOrderNumber(ByRef parent As LedgerDocumentFunctions.LedgerDocument) As String
    Dim result As String = String.Empty
    If parent.ORDER_NUMBER IsNot Nothing Then
      Try
        Dim foundOrder As SalesOrderFunctions.SalesOrder = SalesOrderFunctions.SalesOrder.getSalesOrderByOrderNumber(parent.ORDER_NUMBER)
        If Not foundOrder.fullyLoaded Then foundOrder.loadFullData(TALLEREX.Constants.AccountFilter.LOCK_FOR_VIEWING_ONLY)
        result = foundOrder.CUST_ORDER_NUMBER
      Catch
        'No order number found
      End Try
    End If

    Return result
  End Function

  Private Function getLineGdnNumber(ByVal item As LineItemFunctions.LineItem) As String
    Dim re As String
    Dim gdnNo As Integer = 0

    gdnNo = item.parentDocument.GDN_NUMBER

    ' For example, 0 gives an empty string and 1234 gives "1234".
    If gdnNo = 0 Then
      re = String.Empty
    Else
      re = gdnNo.ToString
    End If

    Return re
  End Function

  ''' <summary>
  ''' Returns False without changing anything when merging is switched off, or when the line is a
  ''' service or special product.
  ''' </summary>
  Private Function tryMergingLineItem(ByRef parentInvoice As SalesInvoiceFunctions.Invoice, ByVal newLineItem As LineItemFunctions.LineItem) As Boolean
    Dim hasBeenMerged As Boolean = False

    If Not Settings.getBooleanValue(StringTable.Lookup(-1251775804)) Then Return hasBeenMerged

    'Only stock lines can be mergeable at this time
    If newLineItem.lineProduct.isServiceProduct Or ProductFunctions.ProductCode.isSpecialProduct(newLineItem.STOCK_CODE) Then Return hasBeenMerged

    ' Only the first line with the same stock code is merged. The new line's comments and other
    ' fields are not carried over.
    For Each existingItem As LineItemFunctions.LineItem In parentInvoice.lineItems
      'if the product codes match then merge
      If existingItem.STOCK_CODE = newLineItem.STOCK_CODE Then
        'increment the quantities and totals of this line as per the stock code treatment
        existingItem.QTY_ORDER = existingItem.QTY_ORDER + newLineItem.QTY_ORDER
        existingItem.QTY_ALLOCATED = existingItem.QTY_ALLOCATED + newLineItem.QTY_ALLOCATED
        existingItem.QTY_DELIVERED = existingItem.QTY_DELIVERED + newLineItem.QTY_DELIVERED
        existingItem.QTY_DESPATCH = existingItem.QTY_DESPATCH + newLineItem.QTY_DESPATCH
        existingItem.QTY_INTRASTAT_CONFIRMED = existingItem.QTY_INTRASTAT_CONFIRMED + newLineItem.QTY_INTRASTAT_CONFIRMED
        ' Only the quantities are added, so the net amount must be recalculated from them here.
        existingItem.updateNetAmount()

        hasBeenMerged = True
        Exit For
      End If
    Next

    Return hasBeenMerged
  End Function

  Private Function getSelectedInvoices(ByVal varInvoiceSelectionType As SelectionMode2) As List(Of SalesInvoiceFunctions.Invoice)
    Dim invoicesList As New List(Of SalesInvoiceFunctions.Invoice)
    Dim dataGridRow As System.Windows.Forms.DataGridViewRow
    Dim selectedCheckBox As System.Windows.Forms.DataGridViewCheckBoxCell

    For Each dataGridRow In frmConsBilling.gridview_InvoiceSelection.Rows

      ' Column 0 is the checkbox cell added first in PopulateInvoiceGrid.
      selectedCheckBox = dataGridRow.Cells(0)
      ' Or and And evaluate every operand, so the checkbox value is read even when all rows are
      ' processed.
      If varInvoiceSelectionType = SelectionMode2.processAllInvoicesToShow Or
                  (varInvoiceSelectionType = SelectionMode2.processSelectedInvoices And
                  selectedCheckBox.Value) Then

        invoicesList.Add(dataGridRow.Tag)
      End If
    Next
    Return invoicesList
  End Function

#End Region
End Module
