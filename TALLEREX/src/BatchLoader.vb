' Maps a table name to the loader for that table and returns its rows as a SageDataBatch. Each
' Case compares tableName with a string from StringTable.Lookup. For tables that have a paged
' loader, loadAllRecords chooses between the full record set and a batch starting at
' startRecordNumber. The other tables are always read in full and ignore both paging arguments.
' When no paged batch was produced, the collected records are wrapped into one final batch with no
' further data, so each call ends with a SageDataBatch or an exception.
Imports TALLEREX.Constants

''' <summary>
''' Loads Sage data either completely or in batches for a given table.
''' </summary>
Public NotInheritable Class BatchLoader

    ''' <summary>
    ''' Returns a batch of records for the given table.
    ''' </summary>
    ''' <param name="tableName"></param>
    ''' <param name="startRecordNumber"></param>
    ''' <param name="loadAllRecords"></param>
    ''' <returns></returns>
    Friend Shared Function LoadBatch(ByVal tableName As String, ByVal startRecordNumber As Integer, ByVal loadAllRecords As Boolean) As SageDataBatch

        ' The Select Case sets only one of these two: batch when a paged loader ran, and records
        ' otherwise. The step after the Select Case tells the two outcomes apart by checking
        ' whether batch is Nothing.
        Dim batch As SageDataBatch = Nothing
        Dim records As IEnumerable(Of SageDataObject) = Nothing

        ' There is no Case Else, so a name that matches none of the cases leaves both variables
        ' Nothing.
        Select Case tableName
            Case StringTable.Lookup(-1251476771)
                ' Tables like this one have no paged branch, so they are read in full even when
                ' loadAllRecords is False, and startRecordNumber is ignored.
                records = BankFunctions.BankCode.getBankCodes(AccountFilter.ALL, True)
            Case StringTable.Lookup(-1251477049)
                If loadAllRecords Then
                    records = BankRemittanceData.getBankRemittances(AccountFilter.ALL, True)
                Else
                    ' On the paged path the loader builds the SageDataBatch itself, including its
                    ' rows and whatever paging values it sets, so the fallback after the Select
                    ' Case is skipped for it.
                    batch = BankRemittanceData.loadBatchFromSageFile(startRecordNumber)
                End If
            Case StringTable.Lookup(-1251574181)
                records = CategoryFunctions.Category.getCategories(AccountFilter.ALL, True)
            Case StringTable.Lookup(-1251479346)
                records = ChartOfAccountsFunctions.ChartData.getCharts(AccountFilter.ALL, True)
            Case StringTable.Lookup(-1251492032)
                records = CountryFunctions.Country.getCountries(AccountFilter.ALL, True)
            Case StringTable.Lookup(-1251480605)
                If loadAllRecords Then
                    records = SupplierFunctions.SupplierCode.getSupplierCodes(AccountFilter.ALL, True, False, True, False, Nothing, Nothing)
                Else
                    batch = SupplierFunctions.SupplierCode.loadBatchFromSageFile(startRecordNumber)
                End If
            Case StringTable.Lookup(-1251480591)
                If loadAllRecords Then
                    records = CustomerFunctions.Customer.getCustomers(AccountFilter.ALL, True, False, OpenStatus.ALL, Nothing)
                Else
                    batch = CustomerFunctions.Customer.loadBatchFromSageFile(startRecordNumber)
                End If
            Case StringTable.Lookup(-1251480610)
                records = NominalFunctions.NominalCode.getNominalCodes(AccountFilter.ALL, True, False, Nothing)
            Case StringTable.Lookup(-1251480667)
                records = DepartmentFunctions.DepartmentCode.getDepartmentCodes(AccountFilter.ALL, True, False, False, Nothing)
            Case StringTable.Lookup(-1251480727)
                If loadAllRecords Then
                    records = ProjectFunctions.Project.getProjects(AccountFilter.ALL, True, False, False, Nothing, Nothing)
                Else
                    batch = ProjectFunctions.Project.loadBatchFromSageFile(startRecordNumber)
                End If
            Case StringTable.Lookup(-1251646509)
                records = CostCodeFunctions.CostCode.getCostCodes(AccountFilter.ALL, True, False, False, Nothing)
            Case StringTable.Lookup(-1251480705)
                If loadAllRecords Then
                    records = ProductFunctions.ProductCode.getProductCodes(AccountFilter.ALL, True, True, OpenStatus.ALL, True, False, Nothing)
                Else
                    batch = ProductFunctions.ProductCode.loadBatchFromSageFile(startRecordNumber)
                    ' Special products are inserted only into the batch that starts at record 1,
                    ' and at index 0, so across a paging run they are added once and placed ahead
                    ' of the rows read from the file. A batch with any other start number gets
                    ' none, and the full-load branch above adds none here.
                    If startRecordNumber = 1 Then
                        batch.GetRows().InsertRange(0, ProductFunctions.ProductCode.getSpecialProductsListWithHash())
                    End If
                End If
            Case StringTable.Lookup(-1251514402)
                records = TaxFunctions.TaxCode.getTaxCodes(AccountFilter.ALL, True)
            Case StringTable.Lookup(-1251913185)
                ' Control data is a single object, so it is wrapped in a one-element list and goes
                ' through the same records path as the multi-row tables.
                records = New List(Of SageDataObject) From {TaxFunctions.ControlData.getControlData(AccountFilter.ALL, True)}
            Case StringTable.Lookup(-1251480688)
                If loadAllRecords Then
                    records = CharityFundFunctions.CharityFund.getCharityFunds(AccountFilter.ALL, True, False, False, Nothing)
                Else
                    batch = CharityFundFunctions.CharityFund.loadBatchFromSageFile(startRecordNumber)
                End If
            Case StringTable.Lookup(-1251509732)
                ' Setup data is likewise one object, wrapped in a list so the fallback below can
                ' turn it into a one-row batch.
                records = New List(Of SageDataObject) From {SetupDataFunctions.SetupData.getSetupData(AccountFilter.ALL, True)}
            Case StringTable.Lookup(-1251491153)
                If loadAllRecords Then
                    records = HeaderData.getHeaders(AccountFilter.ALL, True)
                Else
                    batch = HeaderData.loadBatchFromSageFile(startRecordNumber)
                End If
            Case StringTable.Lookup(-1251491097)
                If loadAllRecords Then
                    records = SplitData.getSplits(AccountFilter.ALL, True)
                Else
                    batch = SplitData.loadBatchFromSageFile(startRecordNumber)
                End If
            Case StringTable.Lookup(-1251859549)
                records = ProductFunctions.StockCategory.getStockCategories(AccountFilter.ALL, True)
            Case StringTable.Lookup(-1251480702)
                records = CurrencyFunctions.Currency.getCurrencies(AccountFilter.ALL, True)
            Case StringTable.Lookup(-1251857352)
                records = PriceList.getPriceLists(AccountFilter.ALL, True)
            Case StringTable.Lookup(-1251488753)
                records = Price.getPrices(AccountFilter.ALL, OpenStatus.ALL, True)
            Case StringTable.Lookup(-1251512536)
                ' Company addresses have no paged branch. The customer and supplier address tables
                ' below do have one, and they pass their address type to both the full loader and
                ' the paged loader.
                records = AddressFunctions.SageAddress.getAddresses(AccountFilter.ALL, AddressFunctions.SageAddressTypes.COMPANY, True, Nothing)
            Case StringTable.Lookup(-1251859498)
                If loadAllRecords Then
                    records = AddressFunctions.SageAddress.getAddresses(AccountFilter.ALL, AddressFunctions.SageAddressTypes.CUSTOMER, True, Nothing)
                Else
                    batch = AddressFunctions.SageAddress.loadBatchFromSageFile(startRecordNumber, AddressFunctions.SageAddressTypes.CUSTOMER)
                End If
            Case StringTable.Lookup(-1251857402)
                If loadAllRecords Then
                    records = AddressFunctions.SageAddress.getAddresses(AccountFilter.ALL, AddressFunctions.SageAddressTypes.SUPPLIER, True, Nothing)
                Else
                    batch = AddressFunctions.SageAddress.loadBatchFromSageFile(startRecordNumber, AddressFunctions.SageAddressTypes.SUPPLIER)
                End If
            Case StringTable.Lookup(-1251857150)
                If loadAllRecords Then
                    records = FinancialBudgetFunctions.FinancialBudget.getFinancialBudgets(AccountFilter.ALL, True)
                Else
                    batch = FinancialBudgetFunctions.FinancialBudget.loadBatchFromSageFile(startRecordNumber)
                End If
            Case StringTable.Lookup(-1251488687)
                If loadAllRecords Then
                    records = SalesInvoiceFunctions.Invoice.getInvoices(AccountFilter.ALL, True, 0)
                Else
                    batch = SalesInvoiceFunctions.Invoice.loadBatchFromSageFile(startRecordNumber)
                End If
            Case StringTable.Lookup(-1251516291)
                If loadAllRecords Then
                    ' The same line item loader serves invoice, sales order and purchase order
                    ' lines. Only the SageDocumentType argument, passed identically in both
                    ' branches, selects which document's lines are read.
                    records = LineItemFunctions.LineItem.getLineItems(LedgerDocumentFunctions.SageDocumentType.INVOICE, AccountFilter.ALL, True)
                Else
                    batch = LineItemFunctions.LineItem.loadBatchFromSageFile(startRecordNumber, LedgerDocumentFunctions.SageDocumentType.INVOICE)
                End If
            Case StringTable.Lookup(-1251490870)
                If loadAllRecords Then
                    records = SalesOrderFunctions.SalesOrder.getSalesOrders(AccountFilter.ALL, True, OpenStatus.ALL)
                Else
                    batch = SalesOrderFunctions.SalesOrder.loadBatchFromSageFile(startRecordNumber)
                End If
            Case StringTable.Lookup(-1251515879)
                If loadAllRecords Then
                    records = LineItemFunctions.LineItem.getLineItems(LedgerDocumentFunctions.SageDocumentType.SALES_ORDER, AccountFilter.ALL, True)
                Else
                    batch = LineItemFunctions.LineItem.loadBatchFromSageFile(startRecordNumber, LedgerDocumentFunctions.SageDocumentType.SALES_ORDER)
                End If
            Case StringTable.Lookup(-1251488727)
                If loadAllRecords Then
                    records = PurchaseOrderFunctions.PurchaseOrder.getPurchaseOrders(AccountFilter.ALL, True, OpenStatus.ALL)
                Else
                    batch = PurchaseOrderFunctions.PurchaseOrder.loadBatchFromSageFile(startRecordNumber)
                End If
            Case StringTable.Lookup(-1251516099)
                If loadAllRecords Then
                    records = LineItemFunctions.LineItem.getLineItems(LedgerDocumentFunctions.SageDocumentType.PURCHASE_ORDER, AccountFilter.ALL, True)
                Else
                    batch = LineItemFunctions.LineItem.loadBatchFromSageFile(startRecordNumber, LedgerDocumentFunctions.SageDocumentType.PURCHASE_ORDER)
                End If
            Case StringTable.Lookup(-1251913223)
                If loadAllRecords Then
                    records = SageRecord.GetCachedRecords()
                Else
                    ' This paged branch builds its batch from the company version returned by the
                    ' session instead of from startRecordNumber. Every call with this table and
                    ' loadAllRecords False therefore builds its batch the same way, whatever start
                    ' number is given.
                    batch = SageRecord.CreateDataBatch(SageAccountsSession.GetCompanyVersion())
                End If
            Case StringTable.Lookup(-1251859602)
                If loadAllRecords Then
                    records = ProjectTransaction.GetAllTransactions()
                Else
                    ' Here the start number goes to CreateBatch, so this table pages through its
                    ' own batch builder instead of a loadBatchFromSageFile method.
                    batch = ProjectTransaction.CreateBatch(startRecordNumber)
                End If
            Case StringTable.Lookup(-1251913252)
                records = ProjectStatus.getProjectStatuses(AccountFilter.ALL, True)
            Case StringTable.Lookup(-1251488627)
                If loadAllRecords Then
                    records = GoodsNoteFunctions.GoodsReceivedNote.getGoodsNotes(AccountFilter.ALL, True)
                Else
                    batch = GoodsNoteFunctions.GoodsReceivedNote.loadBatchFromSageFile(startRecordNumber)
                End If
            Case StringTable.Lookup(-1251509748)
                If loadAllRecords Then
                    records = StockUpdateFunctions.StockTransaction.getStockTransactions(AccountFilter.ALL, True)
                Else
                    batch = StockUpdateFunctions.StockTransaction.loadBatchFromSageFile(startRecordNumber)
                End If
        End Select

        ' This is reached with batch still Nothing after a full load, after any table without a
        ' paged branch, or for an unmatched name.
        If batch Is Nothing Then
            batch = New SageDataBatch()
            ' HasMoreData False together with a next start of 0 marks this as the only and last
            ' batch, because every collected record is already in it.
            batch.SetHasMoreData(False)
            batch.SetNextBatchStartRecordNumber(0)
            Try
                ' Each record is wrapped with a hash of 0UI, and no hash is computed here. For
                ' example, three records become three rows, each holding its record and hash 0.
                batch.SetRows(records.ToList().ConvertAll(Of SageDataObjectWithHash)(Function(record) New SageDataObjectWithHash(record, 0UI)))
            Catch ex As Exception
                ' An unknown table name leaves records as Nothing, so ToList throws. That failure,
                ' and any error while reading the records, is passed on to the caller so it is
                ' not mistaken for an empty table.
                Throw
            End Try
        End If

        ' The result is either the paged loader's batch, returned as it was built, or the single
        ' complete batch made above.
        Return batch

    End Function

End Class
