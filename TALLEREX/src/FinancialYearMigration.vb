''' <summary>
''' Moves the company's stored dates onto a new financial year. RunYearConversion opens an accounts
''' session, runs MigrateLedgerData and closes the session in Finally. MigrateLedgerData reads the
''' new start year from the settings and calls migrateFinyear, which saves that year into the setup
''' and loads the start month. It then runs a fixed sequence of passes over raw record tables and
''' typed record lists, reporting progress between them. Every pass rewrites its date fields through
''' newDate, which reads the module's newStartYear and newStartMonth. Where a shifted date falls
''' before the date it belongs to, it is pushed on by one year before the record is saved.
''' </summary>
Module FinancialYearMigration
    ''' <summary>
    ''' Module-level state shared by every step. Both values stay 0 until migrateFinyear runs.
    ''' </summary>
    Dim newStartYear As Integer = 0
    Dim newStartMonth As Integer = 0

    Friend Sub RunYearConversion()
        Cursor.Current = Cursors.WaitCursor
        ProgressReporter.ReportProgress(20, "Starting XMLTypeTransfer...", Nothing, Nothing, Nothing)
        ' The session is opened outside the Try, so if opening fails, neither the migration nor
        ' the CloseSession call in Finally runs.
        SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.YearEnd, False, 0, 0, False, False)
        Try
            MigrateLedgerData()
        Catch ex As Exception
            ' The failure is logged and then rethrown to the caller.
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            Throw
        Finally
            ' The session is closed whether the migration succeeds or fails.
            SageAccountsSession.CloseSession(False, True, False)
        End Try
        ' These lines run only after a migration without error. On an exception, the rethrow
        ' leaves before them, so the progress display and cursor are not reset here.
        ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)
        Cursor.Current = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Each pass calls Update or update on its records as it goes. An exception in a later pass
    ''' therefore reaches RunYearConversion after earlier passes have already written their changes.
    ''' </summary>
    Private Sub MigrateLedgerData()
        ProgressReporter.ReportProgress(30, "Starting Ledger Data Migration...", Nothing, Nothing, Nothing)
        ' CInt throws here if the setting is missing or not numeric, before anything is written.
        newStartYear = CInt(AdvantageCommonCode.Settings.getValue("newstartyear"))
        ' Must run before any step that calls newDate, because it loads newStartMonth.
        migrateFinyear()

        ProgressReporter.ReportProgress(35, "Starting SPLIT_LEDGER (2f) Data Migration...", Nothing, Nothing, Nothing)
        migrateSplitRecords()

        ProgressReporter.ReportProgress(40, "Starting HEADER (2e) Data Migration...", Nothing, Nothing, Nothing)
        migrateHeaderRecords()

        ProgressReporter.ReportProgress(45, "Starting Sales Invoice (SL) Data Migration...", Nothing, Nothing, Nothing)
        migrateInvoiceRecords()

        dtDocTransfer("", "SL_LINE_ITEM")
        ProgressReporter.ReportProgress(48, "Starting Sales Order (SO) Data Migration...", Nothing, Nothing, Nothing)
        migrateOrderRecords()

        ProgressReporter.ReportProgress(50, "Starting Sales Order Line Item (SO) Data Migration...", Nothing, Nothing, Nothing)
        migrateSplitAndHeaderData()

        ProgressReporter.ReportProgress(60, "Starting Customer Data Migration...", Nothing, Nothing, Nothing)
        ' Invoices are migrated before their line items, so the line checks compare against
        ' invoice dates that are already shifted. The same order is kept for sales orders and
        ' purchase orders below.
        migrateSLInvoice()
        migrateSLLineItem()

        ProgressReporter.ReportProgress(65, "Starting Purchase Order (PO) Data Migration...", Nothing, Nothing, Nothing)
        migrateSalesOrder()
        migrateSOLineItem()

        ProgressReporter.ReportProgress(68, "Starting Purchase Order Line Item (PO) Data Migration...", Nothing, Nothing, Nothing)
        migrateCustomerData()

        ProgressReporter.ReportProgress(70, "Starting Supplier Data Migration...", Nothing, Nothing, Nothing)
        migratePurchaseOrder()
        migratePOLineItem()

        ProgressReporter.ReportProgress(78, "Starting Stock Update Data Migration...", Nothing, Nothing, Nothing)
        migrateSupplierData()

        ProgressReporter.ReportProgress(80, "Starting Recurring Entry Migration...", Nothing, Nothing, Nothing)
        migrateStockUpdate()

        ProgressReporter.ReportProgress(90, "Starting Line Item Reorder Migration...", Nothing, Nothing, Nothing)
        migrateLineItemReorder()

        ProgressReporter.ReportProgress(95, "Starting Sage Document Reorder Migration...", Nothing, Nothing, Nothing)
        migrateSageDocumentReorder()

        ProgressReporter.ReportProgress(100, "Finished", Nothing, Nothing, Nothing)
        ' MessageBox.Show blocks until the user dismisses it, so the progress reset below waits
        ' for that.
        System.Windows.Forms.MessageBox.Show("Migration Completed.", "Finished", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
        ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Works on the accounts object directly: fields are read and written by name through late
    ''' binding, and each change goes through Edit and then Update with the current record number.
    ''' </summary>
    Private Sub migrateSplitRecords()
        Dim records As Object = SageAccountsSession.GetAccountsObject(False, False).CreateObject("SPLIT_DATA")
        records.MoveFirst()
        ' The loop body runs once before MoveNext is tested, starting from the first record.
        Do
            ' The record is written only when Edit succeeds. A record that cannot be edited is not
            ' written.
            If records.Edit(CInt(records.RecordNumber)) Then
                records.Fields("DATE").Value = newDate(records.Fields("DATE").Value)
                records.Update(CInt(records.RecordNumber))
            End If
        Loop Until Not records.MoveNext
        records = Nothing
    End Sub

    ''' <summary>
    ''' Same Edit and Update walk as the SPLIT_DATA pass, shifting DATE on each HEADER_DATA record.
    ''' </summary>
    Private Sub migrateHeaderRecords()
        Dim records As Object = SageAccountsSession.GetAccountsObject(False, False).CreateObject("HEADER_DATA")
        records.MoveFirst()
        Do
            If records.Edit(CInt(records.RecordNumber)) Then
                records.Fields("DATE").Value = newDate(records.Fields("DATE").Value)
                records.Update(CInt(records.RecordNumber))
            End If
        Loop Until Not records.MoveNext
        records = Nothing
    End Sub

    ''' <summary>
    ''' Same walk over INVOICE records, shifting only ORDER_DATE.
    ''' </summary>
    Private Sub migrateInvoiceRecords()
        Dim records As Object = SageAccountsSession.GetAccountsObject(False, False).CreateObject("INVOICE")
        records.MoveFirst()
        Do
            If records.Edit(CInt(records.RecordNumber)) Then
                records.Fields("ORDER_DATE").Value = newDate(records.Fields("ORDER_DATE").Value)
                records.Update(CInt(records.RecordNumber))
            End If
        Loop Until Not records.MoveNext
        records = Nothing
    End Sub

    ''' <summary>
    ''' Same walk over SOP_DATA records, shifting only DESPATCH_DATE.
    ''' </summary>
    Private Sub migrateOrderRecords()
        Dim records As Object = SageAccountsSession.GetAccountsObject(False, False).CreateObject("SOP_DATA")
        records.MoveFirst()
        Do
            If records.Edit(CInt(records.RecordNumber)) Then
                records.Fields("DESPATCH_DATE").Value = newDate(records.Fields("DESPATCH_DATE").Value)
                records.Update(CInt(records.RecordNumber))
            End If
        Loop Until Not records.MoveNext
        records = Nothing
    End Sub

    ''' <summary>
    ''' Writes the new start year into the company setup and keeps the start month for newDate.
    ''' </summary>
    Private Sub migrateFinyear()
        Dim setup As TALLEREX.SetupDataFunctions.SetupData = TALLEREX.SetupDataFunctions.SetupData.getSetupData(TALLEREX.Constants.AccountFilter.None, True) 'Get Setup Data
        setup.FINYEAR_YEAR = newStartYear
        ' The month is read from a second setup fetch, so only the year is changed in the saved
        ' setup.
        newStartMonth = TALLEREX.SetupDataFunctions.SetupData.getSetupData(TALLEREX.Constants.AccountFilter.None, False).FINYEAR_MONTH
        ' saveSetupData takes no setup argument, so the changed object is handed over with
        ' setSetupData first.
        TALLEREX.SetupDataFunctions.SetupData.setSetupData(setup)
        TALLEREX.SetupDataFunctions.SetupData.saveSetupData(TALLEREX.Constants.AccountFilter.None)
    End Sub

    ''' <summary>
    ''' Shifts the typed split and header records and saves each one with a single update call after
    ''' all of its fields are set.
    ''' </summary>
    Private Sub migrateSplitAndHeaderData()
        Dim sles = TALLEREX.SplitData.getSplits(TALLEREX.Constants.AccountFilter.None, True)
        For Each sle In sles
            sle.transactionDate = newDate(sle.transactionDate)
            ' Every split also has its VAT return state cleared: the flag, the reconciled date and
            ' the return id.
            sle.vatDetailsSet = True
            sle.VAT_FLAG = 0
            sle.VAT_RECONCILED_DATE = 0
            sle.VAT_RETURN_ID = 0
            sle.update()
        Next

        Dim slhs = TALLEREX.HeaderData.getHeaders(TALLEREX.Constants.AccountFilter.None, True)
        For Each slh In slhs
            slh.DATE = newDate(slh.DATE)
            slh.postedDateSet = True
            ' POSTED_DATE and RECON_DATE are shifted but are not checked against DATE.
            slh.POSTED_DATE = newDate(slh.POSTED_DATE)
            slh.DATE_DUE = newDate(slh.DATE_DUE)
            ' Shifting can put a due date before its document date when their months fall either
            ' side of the year split. Adding one year restores the order. Empty dates are left
            ' alone.
            If slh.DATE_DUE < slh.DATE AndAlso slh.DATE_DUE <> Nothing Then
                ' Example with start year 2024 and start month 4: a document dated 15 March moves
                ' to 15 March 2024, and its due date of 14 April moves to 14 April 2023. The due
                ' date is now earlier, so it becomes 14 April 2024.
                slh.DATE_DUE = slh.DATE_DUE.AddYears(1)
            End If
            slh.bankReconDateSet = True
            slh.RECON_DATE = newDate(slh.RECON_DATE)
            slh.update()
        Next
    End Sub

    ''' <summary>
    ''' Only INVOICE_DATE is moved here. Each invoice is saved with update(False).
    ''' </summary>
    Private Sub migrateSLInvoice()
        Dim slis = TALLEREX.SalesInvoiceFunctions.Invoice.getInvoices(TALLEREX.Constants.AccountFilter.None, True, 0)
        For Each sli In slis
            sli.INVOICE_DATE = newDate(sli.INVOICE_DATE)
            sli.update(False)
        Next
    End Sub

    Private Sub migrateSLLineItem()
        Dim solis = TALLEREX.LineItemFunctions.LineItem.getLineItems(TALLEREX.LedgerDocumentFunctions.SageDocumentType.INVOICE, TALLEREX.Constants.AccountFilter.None, True)
        For Each soli In solis
            soli.DELIVERY_DATE = newDate(soli.DELIVERY_DATE)
            Try
                ' If the lookup by the line's INVOICE_NUMBER raises InvoiceLookupException, the
                ' comparison is skipped. The line keeps its shifted date without correction and is
                ' still saved below.
                If soli.DELIVERY_DATE < TALLEREX.SalesInvoiceFunctions.Invoice.getInvoiceByInvRef(soli.INVOICE_NUMBER).INVOICE_DATE AndAlso
                    soli.DELIVERY_DATE <> Nothing Then soli.DELIVERY_DATE = soli.DELIVERY_DATE.AddYears(1)
            Catch ex As TALLEREX.SalesInvoiceFunctions.InvoiceLookupException
            End Try
            soli.updateLineItem(TALLEREX.LedgerDocumentFunctions.SageDocumentType.INVOICE)
        Next
    End Sub

    ''' <summary>
    ''' All three dates are shifted before either comparison, so both checks compare against the
    ''' ORDER_DATE that has already been moved.
    ''' </summary>
    Private Sub migrateSalesOrder()
        Dim slis = TALLEREX.SalesOrderFunctions.SalesOrder.getSalesOrders(TALLEREX.Constants.AccountFilter.None, True, TALLEREX.Constants.OpenStatus.All)
        For Each sli In slis
            sli.DESPATCH_DATE = newDate(sli.DESPATCH_DATE)
            sli.DUE_DATE = newDate(sli.DUE_DATE)
            sli.ORDER_DATE = newDate(sli.ORDER_DATE)
            If sli.DESPATCH_DATE < sli.ORDER_DATE AndAlso sli.DESPATCH_DATE <> Nothing Then sli.DESPATCH_DATE = sli.DESPATCH_DATE.AddYears(1)
            If sli.DUE_DATE < sli.ORDER_DATE AndAlso sli.DUE_DATE <> Nothing Then sli.DUE_DATE = sli.DUE_DATE.AddYears(1)
            sli.update()
        Next
    End Sub

    ''' <summary>
    ''' Each comparison looks the order up again by the line's INVOICE_NUMBER, so every line makes
    ''' two lookups.
    ''' </summary>
    Private Sub migrateSOLineItem()
        Dim solis = TALLEREX.LineItemFunctions.LineItem.getLineItems(TALLEREX.LedgerDocumentFunctions.SageDocumentType.SALES_ORDER, TALLEREX.Constants.AccountFilter.None, True)
        For Each soli In solis
            soli.DELIVERY_DATE = newDate(soli.DELIVERY_DATE)
            soli.DUE_DATE = newDate(soli.DUE_DATE)
            ' The order lookup is not guarded here. A failed lookup ends the whole run through the
            ' rethrow in RunYearConversion.
            If soli.DELIVERY_DATE < TALLEREX.SalesOrderFunctions.SalesOrder.getSalesOrderByOrderNumber(soli.INVOICE_NUMBER).DELIVERY_DATE AndAlso
                soli.DELIVERY_DATE <> Nothing Then soli.DELIVERY_DATE = soli.DELIVERY_DATE.AddYears(1)
            If soli.DUE_DATE < TALLEREX.SalesOrderFunctions.SalesOrder.getSalesOrderByOrderNumber(soli.INVOICE_NUMBER).DUE_DATE AndAlso
                soli.DUE_DATE <> Nothing Then soli.DUE_DATE = soli.DUE_DATE.AddYears(1)
            soli.updateLineItem(TALLEREX.LedgerDocumentFunctions.SageDocumentType.SALES_ORDER)
        Next
    End Sub

    ''' <summary>
    ''' Last invoice and payment dates are shifted with no ordering check. Each customer is written
    ''' back with updateSalesRecord(True).
    ''' </summary>
    Private Sub migrateCustomerData()
        Dim cusas = TALLEREX.CustomerFunctions.Customer.getCustomers(TALLEREX.Constants.AccountFilter.None, True, False, TALLEREX.Constants.OpenStatus.All, Nothing)
        For Each cus In cusas
            cus.LAST_INV_DATE = newDate(cus.LAST_INV_DATE)
            cus.LAST_PAY_DATE = newDate(cus.LAST_PAY_DATE)
            cus.updateSalesRecord(True)
        Next
    End Sub


    ''' <summary>
    ''' Same shifting and one-year correction as for sales orders, here with DELIVERY_DATE. Each
    ''' order is saved with UpdateMode.Full.
    ''' </summary>
    Private Sub migratePurchaseOrder()
        Dim slis = TALLEREX.PurchaseOrderFunctions.PurchaseOrder.getPurchaseOrders(TALLEREX.Constants.AccountFilter.None, True, TALLEREX.Constants.OpenStatus.All)
        For Each sli In slis
            sli.DELIVERY_DATE = newDate(sli.DELIVERY_DATE)
            sli.DUE_DATE = newDate(sli.DUE_DATE)
            sli.ORDER_DATE = newDate(sli.ORDER_DATE)
            If sli.DELIVERY_DATE < sli.ORDER_DATE AndAlso sli.DELIVERY_DATE <> Nothing Then sli.DELIVERY_DATE = sli.DELIVERY_DATE.AddYears(1)
            If sli.DUE_DATE < sli.ORDER_DATE AndAlso sli.DUE_DATE <> Nothing Then sli.DUE_DATE = sli.DUE_DATE.AddYears(1)
            sli.update(TALLEREX.PurchaseOrderFunctions.UpdateMode.Full)
        Next
    End Sub

    ''' <summary>
    ''' As with sales order lines, the two order lookups are not guarded, so a failed lookup here
    ''' also ends the whole run.
    ''' </summary>
    Private Sub migratePOLineItem()
        Dim solis = TALLEREX.LineItemFunctions.LineItem.getLineItems(TALLEREX.LedgerDocumentFunctions.SageDocumentType.PURCHASE_ORDER, TALLEREX.Constants.AccountFilter.None, True)
        For Each soli In solis
            soli.DELIVERY_DATE = newDate(soli.DELIVERY_DATE)
            soli.DUE_DATE = newDate(soli.DUE_DATE)
            If soli.DELIVERY_DATE < TALLEREX.PurchaseOrderFunctions.PurchaseOrder.getPurchaseOrderByOrderNumber(soli.INVOICE_NUMBER).DELIVERY_DATE AndAlso
                soli.DELIVERY_DATE <> Nothing Then soli.DELIVERY_DATE = soli.DELIVERY_DATE.AddYears(1)
            If soli.DUE_DATE < TALLEREX.PurchaseOrderFunctions.PurchaseOrder.getPurchaseOrderByOrderNumber(soli.INVOICE_NUMBER).DUE_DATE AndAlso
                soli.DUE_DATE <> Nothing Then soli.DUE_DATE = soli.DUE_DATE.AddYears(1)
            soli.updateLineItem(TALLEREX.LedgerDocumentFunctions.SageDocumentType.PURCHASE_ORDER)
        Next
    End Sub

    ''' <summary>
    ''' Supplier last invoice and payment dates are shifted with no ordering check, then saved with
    ''' updatePurchaseRecord(True).
    ''' </summary>
    Private Sub migrateSupplierData()
        Dim succ = TALLEREX.SupplierFunctions.SupplierCode.getSupplierCodes(TALLEREX.Constants.AccountFilter.None, True, False, True, False, Nothing, Nothing)
        For Each suc In succ
            suc.LAST_INV_DATE = newDate(suc.LAST_INV_DATE)
            suc.LAST_PAY_DATE = newDate(suc.LAST_PAY_DATE)
            suc.updatePurchaseRecord(True)
        Next
    End Sub

    ''' <summary>
    ''' Only DATE is shifted on each stock transaction.
    ''' </summary>
    Private Sub migrateStockUpdate()
        Dim sust = TALLEREX.StockUpdateFunctions.StockTransaction.getStockTransactions(TALLEREX.Constants.AccountFilter.None, True)

        For Each stock In sust
            stock.DATE = newDate(stock.DATE)
            stock.update()
        Next
    End Sub

    ''' <summary>
    ''' Shifts START_DATE and END_DATE on each RECURRING_ENTRY record, using the same Edit and
    ''' Update walk as the raw passes above.
    ''' </summary>
    Private Sub migrateSageDocumentReorder()
        Dim records As Object = SageAccountsSession.GetAccountsObject(False, False).CreateObject("RECURRING_ENTRY")
        records.MoveFirst()
        Do
            If records.Edit(CInt(records.RecordNumber)) Then
                records.Fields("START_DATE").Value = newDate(records.Fields("START_DATE").Value)
                records.Fields("END_DATE").Value = newDate(records.Fields("END_DATE").Value)
                ' The same one-year correction as for documents. Here an empty end date is detected as
                ' Date.MinValue.
                If records.Fields("END_DATE").Value < records.Fields("START_DATE").Value AndAlso records.Fields("END_DATE").Value <> Date.MinValue Then
                    ' Example with start year 2024 and start month 4: a start of 1 January becomes
                    ' 1 January 2024, and an end of 31 December becomes 31 December 2023. The end
                    ' is earlier, so it moves to 31 December 2024.
                    records.Fields("END_DATE").Value = records.Fields("END_DATE").Value.AddYears(1)
                End If
                records.Update(CInt(records.RecordNumber))
            End If
        Loop Until Not records.MoveNext
        records = Nothing
    End Sub

    ''' <summary>
    ''' Walks the accounts object's Documents collection with its enumerator. For each document it
    ''' shifts ORDER_DATE and DUE_DATE, corrects the due date by a year when needed, and saves.
    ''' </summary>
    Private Sub migrateLineItemReorder()
        Dim document As Object = SageAccountsSession.GetAccountsObject(False, False).DefaultDocument
        Dim documents As IEnumerator = SageAccountsSession.GetAccountsObject(False, False).Documents.GetEnumerator
        While documents.MoveNext()
            document = documents.Current
            document.ORDER_DATE = newDate(document.ORDER_DATE)
            document.DUE_DATE = newDate(document.DUE_DATE)
            If document.DUE_DATE < document.ORDER_DATE AndAlso document.DUE_DATE <> Date.MinValue Then
                document.DUE_DATE = document.DUE_DATE.AddYears(1)
            End If
            ' Save failures are ignored. That document keeps its stored dates and the loop
            ' continues.
            Try
                document.Save()
            Catch ex As Exception
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Maps a date onto the new financial year, keeping its month and day. The default Date is
    ''' returned as is, so empty dates stay empty. Relies on newStartYear and newStartMonth being
    ''' set first.
    ''' </summary>
    Private Function newDate(ByVal oldDate As Date) As Date
        If oldDate = Nothing Then Return oldDate

        ' Only the month and day of oldDate are used, so its year does not matter. A date that has
        ' already been shifted maps to itself, but a date later pushed on by one year would be
        ' brought back by a second call.
        Dim yearint As Integer = newStartYear
        Dim mon As Integer = oldDate.Month
        Dim daint As Integer = oldDate.Day

        ' Months from newStartMonth onward go to the year before newStartYear. Example: start
        ' year 2024, start month 4: April becomes 2023, March and earlier become 2024.
        If mon >= newStartMonth Then
            ' With start month 1, every month passes this test, so every date lands in
            ' newStartYear minus 1.
            yearint -= 1
        End If

        Dim x As New Date
        Try
            ' A month and day taken from a real date fail here only as 29 February in a target
            ' year that is not a leap year, or when yearint is outside the years Date allows.
            x = New Date(yearint, mon, daint)
        Catch ex As Exception
            ' Example: 29 February 2020 with start year 2023 and start month 4 keeps year 2023,
            ' which has no 29 February, so 28 February 2023 is returned.
            If mon = 2 And daint = 29 Then
                Try
                    x = New Date(yearint, mon, daint - 1)
                Catch ex2 As Exception
                    ' Reached only if the 28th also fails, which happens when yearint is outside
                    ' the range Date allows. The unshifted date is then returned.
                    x = oldDate
                End Try
            End If
        End Try
        Return x
    End Function

    Private Sub dtDocTransfer(ByVal path As String, ByVal docName As String)

    End Sub

End Module
