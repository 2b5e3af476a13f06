' Imports purchase orders from a spreadsheet, groups the rows into orders, lists them for the user
' to pick, and posts the ones picked. RunImport drives LoadImport, which reads the sheet through
' ReadSpreadsheet and ImportRows. ReadRow parses each data row into a pending row; ShowRowErrors
' lists the rejected rows, and AddRowToOrders merges the accepted ones into orders. The orders
' live in the module-level importedOrders list, whose order matches the rows of the match grid
' built by ShowPurchaseOrderRows, and ordersById indexes the orders that have an explicit order
' number. RunPostSelectedOrders reads the grid's check boxes back onto the orders, posts them
' through PostOrdersToLedger and clears the import, while ResetImport clears it without posting.
Imports AdvantageCommonCode
Imports TALLEREX.LedgerDocumentFunctions

Module PurchaseOrderImport


#Region "Vars"
    ''' <summary>
    ''' Orders built by the current import, in the order their first row appeared. Index i here is
    ''' row i of the match grid, and PostSelectedOrders and ViewPurchaseOrder rely on that. It is
    ''' Nothing until LoadImport runs, and again after ResetImport or a completed posting.
    ''' </summary>
    Private importedOrders As List(Of TALLEREX.PurchaseOrderFunctions.PurchaseOrder) = Nothing
    ''' <summary>
    ''' Orders that carry an explicit order number, keyed by that number, so rows sharing a number
    ''' join the same order however far apart they are in the sheet. Orders without a number are
    ''' never entered here.
    ''' </summary>
    Private ordersById As Dictionary(Of Integer, TALLEREX.PurchaseOrderFunctions.PurchaseOrder) = Nothing
    ''' <summary>
    ''' Set True only once a load has produced at least one order. While it stays True, LoadImport
    ''' keeps the existing lists, so a further import appends to them instead of replacing them.
    ''' </summary>
    Friend ImportLoaded As Boolean = False
    Friend ImportCancelled As Boolean = False
    ''' <summary>
    ''' This and the next four fields hold the keys of the most recently started order.
    ''' AddRowToOrders compares them for rows without an order number, and ImportRows resets them
    ''' before each sheet.
    ''' </summary>
    Private lastOrderId As Integer = 0
    Private lastSupplierOrder As String = StringTable.Lookup(-1251782716)
    Private lastOrderDate As DateTime = Date.MinValue
    Private lastAccountRef As String = Nothing
    Private lastGroupingValue As String = String.Empty
    ''' <summary>
    ''' Order numbers checked on the server during this load, each mapped to whether an order with
    ''' that number exists. ValidateOrderId fills it, and LoadImport replaces it with an empty
    ''' dictionary on every run.
    ''' </summary>
    Private existingOrders As Dictionary(Of Integer, Boolean) = Nothing

    ''' <summary>
    ''' Progress controls cached by RunImport and RunPostSelectedOrders. Every ProgressReporter call
    ''' in the module passes the cached bar and label, so they must be set before any import or
    ''' posting step runs.
    ''' </summary>
    Private importProgressPanel As Panel = Nothing
    Private importProgressBar As ProgressBar = Nothing
    Private importProgressLabel As Label = Nothing
#End Region

#Region "Import Purchase Orders"
    ''' <summary>
    ''' Returns the form to its pre-import state. The grid that ShowRowErrors fills loses its rows
    ''' and is hidden, and the order grid, the match panel and the approve and reject buttons
    ''' disappear.
    ''' </summary>
    Private Sub HideImportControls()
        PurchaseOrderModule.PurchaseOrderForm.GetReceiptsGrid().Rows.Clear()
        PurchaseOrderModule.PurchaseOrderForm.GetReceiptsGrid().Hide()
        PurchaseOrderModule.PurchaseOrderForm.GetReceiptsLabel().Visible = False
        PurchaseOrderModule.PurchaseOrderForm.GetMatchGrid().Visible = False
        PurchaseOrderModule.PurchaseOrderForm.GetMatchPanel().Visible = False
        PurchaseOrderModule.PurchaseOrderForm.GetRejectButton().Visible = False
        PurchaseOrderModule.PurchaseOrderForm.GetApproveButton().Visible = False
    End Sub

    ''' <summary>
    ''' Entry point for loading a spreadsheet. A RecoverableException with an empty message ends the
    ''' load with no dialog. One with text is shown as a warning and logged at INFO, and any other
    ''' exception is logged as an error and shown. Whatever happens, the Finally restores the
    ''' cursor, sets progress back to 0 and hides the progress panel.
    ''' </summary>
    Friend Sub RunImport()
        Cursor.Current = Cursors.WaitCursor

        PurchaseOrderModule.PurchaseOrderForm.GetProgressPanel().Show()

        ' Cached for the ProgressReporter calls in the import steps, which read these fields
        ' rather than the form.
        importProgressPanel = PurchaseOrderModule.PurchaseOrderForm.GetProgressPanel()
        importProgressBar = PurchaseOrderModule.PurchaseOrderForm.GetProgressBar()
        importProgressLabel = PurchaseOrderModule.PurchaseOrderForm.GetProgressLabel()

        Try
            Call LoadImport()
        Catch recoverable As AdvantageCommonCode.RecoverableException
            If recoverable.Message <> String.Empty Then
                MessageBox.Show(recoverable.Message, StringTable.Lookup(-1251479590), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Logger.WriteLog(Logger.LogLevel.INFO, recoverable.Message, 0, 0, 0)
            End If
        Catch ex As Exception

            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)

            MessageBox.Show(ex.Message, StringTable.Lookup(-1251479590), MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally

            Cursor.Current = Cursors.Arrow

            ProgressReporter.ReportProgress(0, String.Empty, importProgressBar, importProgressLabel, PurchaseOrderModule.PurchaseOrderForm)
            PurchaseOrderModule.PurchaseOrderForm.GetProgressPanel().Hide()
        End Try
    End Sub

    ''' <summary>
    ''' Entry point for posting. The import is discarded only when PostSelectedOrders returns
    ''' normally, and that includes the case where some orders failed to post, because
    ''' PostSelectedOrders catches that exception itself. When nothing is ticked, it throws a
    ''' RecoverableException with no message, so no second dialog appears and the loaded orders stay
    ''' on screen.
    ''' </summary>
    Friend Sub RunPostSelectedOrders()

        Cursor.Current = Cursors.WaitCursor

        PurchaseOrderModule.PurchaseOrderForm.GetProgressPanel().Show()

        importProgressPanel = PurchaseOrderModule.PurchaseOrderForm.GetProgressPanel()
        importProgressBar = PurchaseOrderModule.PurchaseOrderForm.GetProgressBar()
        importProgressLabel = PurchaseOrderModule.PurchaseOrderForm.GetProgressLabel()


        Try
            Call PostSelectedOrders()

            ' Same clearing as ResetImport, so the next LoadImport builds fresh lists and restyles
            ' both grids.
            ImportLoaded = False
            importedOrders = Nothing
            ordersById = Nothing
            HideImportControls()
        Catch recoverable As AdvantageCommonCode.RecoverableException
            If recoverable.Message <> String.Empty Then
                MessageBox.Show(recoverable.Message, StringTable.Lookup(-1251479590), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Logger.WriteLog(Logger.LogLevel.INFO, recoverable.Message, 0, 0, 0)
            End If
        Catch ex As Exception

            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            MessageBox.Show(ex.Message, StringTable.Lookup(-1251479590), MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally

            Cursor.Current = Cursors.Arrow

            ProgressReporter.ReportProgress(0, String.Empty, importProgressBar, importProgressLabel, PurchaseOrderModule.PurchaseOrderForm)
        End Try
    End Sub

    ''' <summary>
    ''' Drops the loaded orders without posting. Clearing ImportLoaded makes the next LoadImport
    ''' start from new lists rather than appending to these.
    ''' </summary>
    Friend Sub ResetImport()

        ImportLoaded = False
        importedOrders = Nothing
        ordersById = Nothing
        HideImportControls()
    End Sub

    ''' <summary>
    ''' Prepares state and runs one spreadsheet read. On a fresh import it creates empty order lists
    ''' and styles both grids. If an earlier import is still loaded, it skips that step, so orders
    ''' from this sheet join those already listed and ordersById still holds the earlier numbers.
    ''' ImportLoaded becomes True, and the orders are displayed, only when the list ends up
    ''' non-empty.
    ''' </summary>
    Private Sub LoadImport()

        If ImportLoaded = False Then

            importedOrders = New List(Of TALLEREX.PurchaseOrderFunctions.PurchaseOrder)
            ordersById = New Dictionary(Of Integer, TALLEREX.PurchaseOrderFunctions.PurchaseOrder)

            Dim grid As DataGridView

            ' Each grid is fetched, styled and handed back to the form only on a fresh import; an
            ' appended import keeps the earlier styling.
            With PurchaseOrderModule.PurchaseOrderForm

                grid = .GetReceiptsGrid()
                GridHelper.StyleGrid(grid, False)
                .SetReceiptsGrid(grid)

            End With

            With PurchaseOrderModule.PurchaseOrderForm

                grid = .GetMatchGrid()
                GridHelper.StyleGrid(grid, False)
                .SetMatchGrid(grid)

            End With

        End If

        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251695703), 0, 0, 0)
        ProgressReporter.ReportProgress(10, StringTable.Lookup(-1251782733), importProgressBar, importProgressLabel, PurchaseOrderModule.PurchaseOrderForm)

        ' Renewed on every run, so existence answers from an earlier sheet are not kept.
        existingOrders = New Dictionary(Of Integer, Boolean)

        Call ReadSpreadsheet()

        ' On a fresh import where the read stopped early or every row was rejected or skipped, the
        ' list is empty and no orders are shown, leaving just the row errors in view.
        If Not importedOrders Is Nothing AndAlso importedOrders.Count > 0 Then

            ImportLoaded = True
            ShowImportedOrders()

        End If
    End Sub

    ''' <summary>
    ''' Opens the selected worksheet through the Excel service and hands it to ImportRows. A
    ''' RecoverableException while opening returns quietly, so LoadImport finds no new orders, and a
    ''' sheet with no rows is reported by throwing. A RecoverableException from ImportRows, such as
    ''' a configured column the sheet lacks, is shown and logged here. Any other exception is
    ''' rethrown, and in both cases the Finally disposes the document first.
    ''' </summary>
    Private Sub ReadSpreadsheet()
        Dim document As ExcelDocument
        Dim worksheet As ExcelWorksheet

        Try
            document = AppEnvironment.ExcelService.getExcelFileContents()
            worksheet = document.getSelectedWorksheet()
        Catch ex As AdvantageCommonCode.RecoverableException
            Exit Sub
        End Try

        ' This throw is outside the Try below, so its message travels up to RunImport's handler.
        If worksheet.spreadsheetRows.Count = 0 Then
            Throw New AdvantageCommonCode.RecoverableException(StringTable.Lookup(-1251767275))
        End If

        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251769386), 0, 0, 0)
        ProgressReporter.ReportProgress(50, StringTable.Lookup(-1251782761), importProgressBar, importProgressLabel, PurchaseOrderModule.PurchaseOrderForm)

        Try
            ImportRows(worksheet)
        Catch recoverable As AdvantageCommonCode.RecoverableException
            If recoverable.Message <> String.Empty Then
                MessageBox.Show(recoverable.Message, StringTable.Lookup(-1251479590), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Logger.WriteLog(Logger.LogLevel.INFO, recoverable.Message, 0, 0, 0)
            End If
        Catch
            Throw
        Finally
            document.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Header-matching path. It builds the full column list, reads each column's stored setting
    ''' into a dictionary keyed by settingsParameterName, and lets the worksheet match the header
    ''' row's captions against them. Dictionary.Add throws ArgumentException on a repeated key, so
    ''' every column from GetImportColumns needs a distinct settingsParameterName.
    ''' </summary>
    Private Function GetMatchedColumnsByHeading(ByRef worksheet As ExcelWorksheet, ByVal headerRow As SpreadsheetRow) As List(Of SpreadsheetColumn)

        Dim columns As List(Of SpreadsheetColumn) = GetImportColumns()

        'Get the import settings into a dictionary
        Dim settingValues As New Dictionary(Of String, String)

        For Each column As SpreadsheetColumn In columns
            settingValues.Add(column.settingsParameterName, AdvantageCommonCode.Settings.getValue(column.settingsParameterName))
        Next

        ' The match result carries both a summary line for the log and the full column list, which
        ' ImportRows installs as the worksheet's matched columns.
        Dim matchInfo As MatchedColumnInformation = worksheet.getColumnHeadersInImportSpreadsheet(headerRow, columns, settingValues)

        Logger.WriteLog(Logger.LogLevel.INFO, matchInfo.infoLine, 0, 0, 0)

        Return matchInfo.fullColumnList
    End Function

    ''' <summary>
    ''' Settings path: each field's column position comes from its own setting, not from the header
    ''' row, whose cell count is used only to word the error message. All indices are resolved
    ''' before any column is assigned, so one configured position outside the sheet raises a
    ''' RecoverableException and no columns are matched at all. Each column from GetImportColumns
    ''' then takes the index for its field type.
    ''' </summary>
    Private Function GetMatchedColumnsFromSettings(ByRef worksheet As ExcelWorksheet, ByVal headerRow As SpreadsheetRow) As List(Of SpreadsheetColumn)

        Dim column As SpreadsheetColumn

        Dim settingsPrefix As String = Nothing
        settingsPrefix = StringTable.Lookup(-1251782799)

        Dim columnCount As Integer = headerRow.cells.Count

        Dim extraIndex As Integer

        ' The only field passed as required, so its setting is converted even when blank. Every
        ' other field yields -1 when its setting is empty.
        Dim salesOrderNumberColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251782803), StringTable.Lookup(-1251782822), columnCount, True)

        Dim departmentColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251782857), StringTable.Lookup(-1251486272), columnCount, False)

        Dim analysisColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251782865), StringTable.Lookup(-1251782886), columnCount, False)
        Dim projectColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251782901), StringTable.Lookup(-1251782939), columnCount, False)

        Dim costCenterColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251782935), StringTable.Lookup(-1251782970), columnCount, False)

        Dim vatRateColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251782992), StringTable.Lookup(-1251729173), columnCount, False)

        Dim descriptionColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251782993), StringTable.Lookup(-1251783010), columnCount, False)
        Dim netAmountColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251783030), StringTable.Lookup(-1251783070), columnCount, False)

        Dim quantityColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251783073), StringTable.Lookup(-1251783093), columnCount, False)
        Dim unitPriceColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251783112), StringTable.Lookup(-1251783144), columnCount, False)
        Dim vatAmountColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251783172), StringTable.Lookup(-1251783189), columnCount, False)

        Dim nominalColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251783205), StringTable.Lookup(-1251783242), columnCount, False)

        Dim accountColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251783258), StringTable.Lookup(-1251637702), columnCount, False)
        Dim analysis1Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251783279), StringTable.Lookup(-1251783284), columnCount, False)
        Dim analysis2Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251783300), StringTable.Lookup(-1251783317), columnCount, False)
        Dim analysis3Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251783333), StringTable.Lookup(-1251783370), columnCount, False)
        Dim analysis4Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251783386), StringTable.Lookup(-1251783395), columnCount, False)
        Dim analysis5Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251783411), StringTable.Lookup(-1251783429), columnCount, False)
        Dim analysis6Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251783445), StringTable.Lookup(-1251783503), columnCount, False)
        Dim analysis7Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251783510), StringTable.Lookup(-1251783538), columnCount, False)
        Dim analysis8Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251783553), StringTable.Lookup(-1251573217), columnCount, False)
        Dim analysis9Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251783593), StringTable.Lookup(-1251783605), columnCount, False)
        Dim analysis10Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251783648), StringTable.Lookup(-1251783651), columnCount, False)

        Dim currencyCodeColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251783677), StringTable.Lookup(-1251785732), columnCount, False)
        Dim currencyRateColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251785758), StringTable.Lookup(-1251785761), columnCount, False)

        Dim nominalCtrlColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251785779), StringTable.Lookup(-1251785820), columnCount, False)
        Dim vatCtrlColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251785827), StringTable.Lookup(-1251785866), columnCount, False)

        Dim apControlColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251785876), StringTable.Lookup(-1251785917), columnCount, False)
        Dim exchangeRateColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251785936), StringTable.Lookup(-1251785956), columnCount, False)

        Dim vatCurrencyCodeColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251785975), StringTable.Lookup(-1251786031), columnCount, False)
        Dim vatCurrencyRateColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251786059), StringTable.Lookup(-1251786094), columnCount, False)

        Dim vatCurrencyExchangeColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251786124), StringTable.Lookup(-1251786155), columnCount, False)
        Dim invoiceNumberColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251786172), StringTable.Lookup(-1251786201), columnCount, False)
        Dim orderNumberColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251786221), StringTable.Lookup(-1251786255), columnCount, False)
        Dim lineCodeColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251786272), StringTable.Lookup(-1251786292), columnCount, False)
        Dim lineDescription1Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251786332), StringTable.Lookup(-1251786337), columnCount, False)
        Dim lineDescription2Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251786357), StringTable.Lookup(-1251783284), columnCount, False)
        Dim lineDescription3Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251786386), StringTable.Lookup(-1251783317), columnCount, False)
        Dim lineDescription4Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251786419), StringTable.Lookup(-1251783370), columnCount, False)
        Dim lineDescription5Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251786464), StringTable.Lookup(-1251783395), columnCount, False)
        Dim lineDescription6Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251786489), StringTable.Lookup(-1251786502), columnCount, False)
        Dim lineDescription7Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251786518), StringTable.Lookup(-1251786554), columnCount, False)
        Dim lineDescription8Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251786572), StringTable.Lookup(-1251786592), columnCount, False)
        Dim lineDescription9Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251786602), StringTable.Lookup(-1251786611), columnCount, False)
        Dim lineDescription10Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251786627), StringTable.Lookup(-1251786645), columnCount, False)
        Dim lineQuantity1Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251786662), StringTable.Lookup(-1251786704), columnCount, False)
        Dim deliveryAddress1Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251786717), StringTable.Lookup(-1251786727), columnCount, False)
        ' The order number, grouping, delivery-name and second quantity/price columns, at the positions their settings give (the settings GetImportColumns names).
        Dim purchaseOrderNumberColumn As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251785601), StringTable.Lookup(-1251584311), columnCount, False)
        Dim heading12Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251780141), StringTable.Lookup(-1251618922), columnCount, False)
        Dim heading13Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251780179), StringTable.Lookup(-1251780170), columnCount, False)
        Dim boundedQuantity2Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251785313), StringTable.Lookup(-1251785299), columnCount, False)
        Dim boundedUnitPrice2Column As Integer = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251785360), StringTable.Lookup(-1251572442), columnCount, False)


        'Create a new SpreadsheetColumn collection.
        'This is a central collection that we'll populate with the "matched" columns that
        'we've just discovered.
        Dim columns As List(Of SpreadsheetColumn) = GetImportColumns()

        For Each column In columns
            With column

                If .columnType = SpreadsheetImportFields.SalesOrderNumber Then
                    .columnIndex = salesOrderNumberColumn
                End If

                If .columnType = SpreadsheetImportFields.Department Then
                    .columnIndex = departmentColumn
                End If

                If .columnType = SpreadsheetImportFields.Analysis Then
                    .columnIndex = analysisColumn
                End If

                If .columnType = SpreadsheetImportFields.Project Then
                    .columnIndex = projectColumn
                End If

                If .columnType = SpreadsheetImportFields.CostCenter Then
                    .columnIndex = costCenterColumn
                End If

                If .columnType = SpreadsheetImportFields.VATRateYN Then
                    .columnIndex = vatRateColumn
                End If


                If .columnType = SpreadsheetImportFields.lineItemDescription Then
                    .columnIndex = descriptionColumn
                End If

                If .columnType = SpreadsheetImportFields.NetAmount Then
                    .columnIndex = netAmountColumn
                End If


                If .columnType = SpreadsheetImportFields.Quantity Then
                    .columnIndex = quantityColumn
                End If

                If .columnType = SpreadsheetImportFields.UnitPrice Then
                    .columnIndex = unitPriceColumn
                End If

                If .columnType = SpreadsheetImportFields.VATAmount Then
                    .columnIndex = vatAmountColumn
                End If


                If .columnType = SpreadsheetImportFields.Nominal Then
                    .columnIndex = nominalColumn
                End If

                If .columnType = SpreadsheetImportFields.Account Then
                    .columnIndex = accountColumn
                End If

                If .columnType = SpreadsheetImportFields.Analysis_1 Then
                    .columnIndex = analysis1Column
                End If

                If .columnType = SpreadsheetImportFields.Analysis_2 Then
                    .columnIndex = analysis2Column
                End If

                If .columnType = SpreadsheetImportFields.Analysis_3 Then
                    .columnIndex = analysis3Column
                End If

                If .columnType = SpreadsheetImportFields.Analysis_4 Then
                    .columnIndex = analysis4Column
                End If

                If .columnType = SpreadsheetImportFields.Analysis_5 Then
                    .columnIndex = analysis5Column
                End If

                If .columnType = SpreadsheetImportFields.Analysis_6 Then
                    .columnIndex = analysis6Column
                End If

                If .columnType = SpreadsheetImportFields.NominalCtrl Then
                    .columnIndex = nominalCtrlColumn
                End If

                If .columnType = SpreadsheetImportFields.VATCtrl Then
                    .columnIndex = vatCtrlColumn
                End If

                If .columnType = SpreadsheetImportFields.APControlCtrl Then
                    .columnIndex = apControlColumn
                End If

                If .columnType = SpreadsheetImportFields.ExchangeRate Then
                    .columnIndex = exchangeRateColumn
                End If

                If .columnType = SpreadsheetImportFields.VATCurrencyCode Then
                    .columnIndex = vatCurrencyCodeColumn
                End If

                If .columnType = SpreadsheetImportFields.VATCurrencyRate Then
                    .columnIndex = vatCurrencyRateColumn
                End If

                If .columnType = SpreadsheetImportFields.VATCurrencyExchangeRate Then
                    .columnIndex = vatCurrencyExchangeColumn
                End If

                If .columnType = SpreadsheetImportFields.SinvoiceNumber Then
                    .columnIndex = invoiceNumberColumn
                End If

                If .columnType = SpreadsheetImportFields.OrderNumber Then
                    .columnIndex = orderNumberColumn
                End If

                If .columnType = SpreadsheetImportFields.AnalysisLineCode Then
                    .columnIndex = lineCodeColumn
                End If

                If .columnType = SpreadsheetImportFields.AnalysisLineDescription1 Then
                    .columnIndex = lineDescription1Column
                End If

                If .columnType = SpreadsheetImportFields.AnalysisLineDescription2 Then
                    .columnIndex = lineDescription2Column
                End If

                If .columnType = SpreadsheetImportFields.AnalysisLineDescription3 Then
                    .columnIndex = lineDescription3Column
                End If

                If .columnType = SpreadsheetImportFields.AnalysisLineDescription4 Then
                    .columnIndex = lineDescription4Column
                End If

                If .columnType = SpreadsheetImportFields.AnalysisLineDescription5 Then
                    .columnIndex = lineDescription5Column
                End If

                If .columnType = SpreadsheetImportFields.AnalysisLineDescription6 Then
                    .columnIndex = lineDescription6Column
                End If

                If .columnType = SpreadsheetImportFields.AnalysisLineDescription7 Then
                    .columnIndex = lineDescription7Column
                End If

                If .columnType = SpreadsheetImportFields.AnalysisLineDescription Then
                    .columnIndex = vatCtrlColumn
                End If

                If .columnType = SpreadsheetImportFields.AnalysisLineDescription8 Then
                    .columnIndex = lineDescription8Column
                End If

                If .columnType = SpreadsheetImportFields.AnalysisLineDescription9 Then
                    .columnIndex = lineDescription9Column
                End If

                If .columnType = SpreadsheetImportFields.Analysis_7 Then
                    .columnIndex = analysis7Column
                End If

                If .columnType = SpreadsheetImportFields.Analysis_8 Then
                    .columnIndex = analysis8Column
                End If

                If .columnType = SpreadsheetImportFields.Analysis_9 Then
                    .columnIndex = analysis9Column
                End If

                If .columnType = SpreadsheetImportFields.Analysis_10 Then
                    .columnIndex = analysis10Column
                End If

                If .columnType = SpreadsheetImportFields.CurrencyCode Then
                    .columnIndex = currencyCodeColumn
                End If

                If .columnType = SpreadsheetImportFields.CurrencyRate Then
                    .columnIndex = currencyRateColumn
                End If

                ' The number of extra column sets, read again for every column. Extra-set columns
                ' have the type 1000 × (set − 1) plus the base field, as in GetImportColumns. For
                ' example, with 3 sets, a column of type 2000 + Department is resolved from the
                ' Department setting name with "3" appended. With a value below 2, the loop body
                ' never runs.
                Dim extraColumnSets As Integer

                extraColumnSets = AdvantageCommonCode.Settings.getNumericValue(settingsPrefix & StringTable.Lookup(-1251703510))

                For extraIndex = 2 To extraColumnSets

                    If .columnType = 1000 * (extraIndex - 1) + SpreadsheetImportFields.NetAmount Then
                        .columnIndex = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251783030) & CStr(extraIndex), StringTable.Lookup(-1251786744) & CStr(extraIndex) & StringTable.Lookup(-1251478114), columnCount, False)
                    End If

                    If .columnType = 1000 * (extraIndex - 1) + SpreadsheetImportFields.Department Then
                        .columnIndex = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251782857) & CStr(extraIndex), StringTable.Lookup(-1251784729) & CStr(extraIndex) & StringTable.Lookup(-1251478114), columnCount, False)
                    End If

                    If .columnType = 1000 * (extraIndex - 1) + SpreadsheetImportFields.Project Then
                        .columnIndex = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251782901) & CStr(extraIndex), StringTable.Lookup(-1251784749) & CStr(extraIndex) & StringTable.Lookup(-1251478114), columnCount, False)
                    End If

                    If .columnType = 1000 * (extraIndex - 1) + SpreadsheetImportFields.CostCenter Then
                        .columnIndex = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251784755) & CStr(extraIndex), StringTable.Lookup(-1251784773) & CStr(extraIndex) & StringTable.Lookup(-1251478114), columnCount, False)
                    End If

                    If .columnType = 1000 * (extraIndex - 1) + SpreadsheetImportFields.Analysis Then
                        .columnIndex = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251782865) & CStr(extraIndex), StringTable.Lookup(-1251784812) & CStr(extraIndex) & StringTable.Lookup(-1251478114), columnCount, False)
                    End If

                    If .columnType = 1000 * (extraIndex - 1) + SpreadsheetImportFields.Quantity Then
                        .columnIndex = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251783073) & CStr(extraIndex), StringTable.Lookup(-1251784825) & CStr(extraIndex) & StringTable.Lookup(-1251478114), columnCount, False)
                    End If

                    If .columnType = 1000 * (extraIndex - 1) + SpreadsheetImportFields.VATAmount Then
                        .columnIndex = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251783172) & CStr(extraIndex), StringTable.Lookup(-1251784842) & CStr(extraIndex) & StringTable.Lookup(-1251478114), columnCount, False)
                    End If

                    If .columnType = 1000 * (extraIndex - 1) + SpreadsheetImportFields.Nominal Then
                        .columnIndex = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251783205) & CStr(extraIndex), StringTable.Lookup(-1251784864) & CStr(extraIndex) & StringTable.Lookup(-1251478114), columnCount, False)
                    End If

                    If .columnType = 1000 * (extraIndex - 1) + SpreadsheetImportFields.AnalysisLineCode Then
                        .columnIndex = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251784878) & CStr(extraIndex), StringTable.Lookup(-1251784906) & CStr(extraIndex) & StringTable.Lookup(-1251478114), columnCount, False)
                    End If

                    If .columnType = 1000 * (extraIndex - 1) + SpreadsheetImportFields.OrderNumber Then
                        .columnIndex = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251786221) & CStr(extraIndex), StringTable.Lookup(-1251784920) & CStr(extraIndex) & StringTable.Lookup(-1251478114), columnCount, False)
                    End If

                    If .columnType = 1000 * (extraIndex - 1) + SpreadsheetImportFields.Analysis_6 Then
                        .columnIndex = GetSettingColumnIndex(worksheet, settingsPrefix & StringTable.Lookup(-1251783445) & CStr(extraIndex), StringTable.Lookup(-1251784955) & CStr(extraIndex) & StringTable.Lookup(-1251478114), columnCount, False)
                    End If

                Next

                If .columnType = SpreadsheetImportFields.AnalysisLineDescription10 Then
                    .columnIndex = lineDescription10Column
                End If

                If .columnType = SpreadsheetImportFields.AnalysisLineQuantity1 Then
                    .columnIndex = lineQuantity1Column
                End If

                If .columnType = SpreadsheetImportFields.DeliveryAddress1 Then
                    .columnIndex = deliveryAddress1Column
                End If

                If .columnType = SpreadsheetImportFields.PurchaseOrderNumber Then .columnIndex = purchaseOrderNumberColumn
                If .columnType = SpreadsheetImportFields.headingDescription12 Then .columnIndex = heading12Column
                If .columnType = SpreadsheetImportFields.headingDescription13 Then .columnIndex = heading13Column
                If .columnType = SpreadsheetImportFields.BoundedQuantity2 Then .columnIndex = boundedQuantity2Column
                If .columnType = SpreadsheetImportFields.BoundedUnitPrice2 Then .columnIndex = boundedUnitPrice2Column

                ' An index of -1 comes from an unset optional setting and leaves the column
                ' unmatched. Field types with no branch above, such as headingDescription, keep
                ' whatever columnIndex the SpreadsheetColumn was built with.
                If .columnIndex <> -1 Then

                    .isColumnMatched = True

                End If

            End With
        Next

        Return columns
    End Function

    ''' <summary>
    ''' Turns one column setting into a column index through ExcelWorksheet.getColumnIndex. An
    ''' optional field with an empty setting returns -1. Otherwise the index must exist in the
    ''' worksheet, or a RecoverableException is thrown whose text holds the setting's value, the
    ''' heading and columnCount (for example 12 for a header row of 12 cells).
    ''' </summary>
    Private Function GetSettingColumnIndex(ByRef worksheet As ExcelWorksheet, settingName As String, heading As String, columnCount As Integer, required As Boolean) As Integer

        Dim result As Integer

        ' Only an optional field short-circuits on an empty setting. The value is read from the
        ' settings again below for the conversion and for the message.
        If required = False AndAlso AdvantageCommonCode.Settings.getValue(settingName).Equals(String.Empty) Then
            result = -1
        Else

            Dim index As Integer = ExcelWorksheet.getColumnIndex(AdvantageCommonCode.Settings.getValue(settingName))

            If worksheet.checkColumnExists(index) = False Then

                Throw New AdvantageCommonCode.RecoverableException(StringTable.Lookup(-1251769277) & AdvantageCommonCode.Settings.getValue(settingName) & StringTable.Lookup(-1251533523) & heading & StringTable.Lookup(-1251769321) & CStr(columnCount) & StringTable.Lookup(-1251763243))

            End If

            result = index
        End If
        Return result

    End Function

    ''' <summary>
    ''' Builds the complete field list used by both matching paths, new on every call. Each base
    ''' field gets one SpreadsheetColumn with a heading, a setting name under the shared prefix, a
    ''' required flag and, for most, a trailing number. The required flag is True only for
    ''' SalesOrderNumber.
    ''' </summary>
    Private Function GetImportColumns() As List(Of SpreadsheetColumn)

        Dim columns As New List(Of SpreadsheetColumn)
        Dim settingsPrefix As String

        settingsPrefix = StringTable.Lookup(-1251782799)
        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.SalesOrderNumber, StringTable.Lookup(-1251480173), settingsPrefix & StringTable.Lookup(-1251784968), True, 8))
        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.NetAmount, StringTable.Lookup(-1251483294), settingsPrefix & StringTable.Lookup(-1251785019), False, 30))
        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.Department, StringTable.Lookup(-1251479977), settingsPrefix & StringTable.Lookup(-1251785031), False, 60))
        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.Project, StringTable.Lookup(-1251785059), settingsPrefix & StringTable.Lookup(-1251785075), False))
        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.CostCenter, StringTable.Lookup(-1251785116), settingsPrefix & StringTable.Lookup(-1251785129), False))
        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.Analysis, StringTable.Lookup(-1251581253), settingsPrefix & StringTable.Lookup(-1251785143), False))
        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.Quantity, StringTable.Lookup(-1251611800), settingsPrefix & StringTable.Lookup(-1251785184), False))
        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.UnitPrice, StringTable.Lookup(-1251680955), settingsPrefix & StringTable.Lookup(-1251785192), False, 60))
        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.VATAmount, StringTable.Lookup(-1251617225), settingsPrefix & StringTable.Lookup(-1251785244), False, 60))
        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.Nominal, StringTable.Lookup(-1251617277), settingsPrefix & StringTable.Lookup(-1251785249), False, 60))
        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.Account, StringTable.Lookup(-1251479966), settingsPrefix & StringTable.Lookup(-1251785290), False, 60))


        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.BoundedQuantity2, StringTable.Lookup(-1251785299), settingsPrefix & StringTable.Lookup(-1251785313), False, 60))
        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.BoundedUnitPrice2, StringTable.Lookup(-1251572442), settingsPrefix & StringTable.Lookup(-1251785360), False, 60))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.Analysis_1, StringTable.Lookup(-1251625262), settingsPrefix & StringTable.Lookup(-1251785368), False, 60))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.Analysis_2, StringTable.Lookup(-1251625198), settingsPrefix & StringTable.Lookup(-1251785405), False, 60))
        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.Analysis_3, StringTable.Lookup(-1251625214), settingsPrefix & StringTable.Lookup(-1251785414), False, 60))
        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.Analysis_4, StringTable.Lookup(-1251625230), settingsPrefix & StringTable.Lookup(-1251785443), False, 60))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.VATRateYN, StringTable.Lookup(-1251572530), settingsPrefix & StringTable.Lookup(-1251785484), False, 60))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.Analysis_5, StringTable.Lookup(-1251480044), settingsPrefix & StringTable.Lookup(-1251785489), False, 30))
        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.Analysis_6, StringTable.Lookup(-1251785535), settingsPrefix & StringTable.Lookup(-1251785537), False, 8))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.NominalCtrl, StringTable.Lookup(-1251785571), settingsPrefix & StringTable.Lookup(-1251785588), False))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.PurchaseOrderNumber, StringTable.Lookup(-1251584311), settingsPrefix & StringTable.Lookup(-1251785601), False, 7))


        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.VATCtrl, StringTable.Lookup(-1251785624), settingsPrefix & StringTable.Lookup(-1251785657), False, 7))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.APControlCtrl, StringTable.Lookup(-1251609491), settingsPrefix & StringTable.Lookup(-1251785671), False))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.ExchangeRate, StringTable.Lookup(-1251785708), settingsPrefix & StringTable.Lookup(-1251785716), False))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.VATCurrencyCode, StringTable.Lookup(-1251779616), settingsPrefix & StringTable.Lookup(-1251779644), False))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.VATCurrencyRate, StringTable.Lookup(-1251779676), settingsPrefix & StringTable.Lookup(-1251779682), False))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.VATCurrencyExchangeRate, StringTable.Lookup(-1251575584), settingsPrefix & StringTable.Lookup(-1251779713), False))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.SinvoiceNumber, StringTable.Lookup(-1251779756), settingsPrefix & StringTable.Lookup(-1251779776), False))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.OrderNumber, StringTable.Lookup(-1251779781), settingsPrefix & StringTable.Lookup(-1251779798), False))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.AnalysisLineCode, StringTable.Lookup(-1251779840), settingsPrefix & StringTable.Lookup(-1251784878), False, 30000))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.AnalysisLineDescription8, StringTable.Lookup(-1251480727), settingsPrefix & StringTable.Lookup(-1251786572), False, 12))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.AnalysisLineDescription9, StringTable.Lookup(-1251644353), settingsPrefix & StringTable.Lookup(-1251786602), False, 12))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.Analysis_7, StringTable.Lookup(-1251779848), settingsPrefix & StringTable.Lookup(-1251779863), False))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.Analysis_8, StringTable.Lookup(-1251605703), settingsPrefix & StringTable.Lookup(-1251779899), False, 30))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.Analysis_9, StringTable.Lookup(-1251779911), settingsPrefix & StringTable.Lookup(-1251779946), False, 60))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.Analysis_10, StringTable.Lookup(-1251779978), settingsPrefix & StringTable.Lookup(-1251779996), False, 60))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.CurrencyCode, StringTable.Lookup(-1251780003), settingsPrefix & StringTable.Lookup(-1251780029), False, 60))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.CurrencyRate, StringTable.Lookup(-1251780040), settingsPrefix & StringTable.Lookup(-1251780050), False, 60))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.headingDescription, StringTable.Lookup(-1251780089), settingsPrefix & StringTable.Lookup(-1251780099), False))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.headingDescription12, StringTable.Lookup(-1251618922), settingsPrefix & StringTable.Lookup(-1251780141), False, 60))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.headingDescription13, StringTable.Lookup(-1251780170), settingsPrefix & StringTable.Lookup(-1251780179), False))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.AnalysisLineDescription1, StringTable.Lookup(-1251780221), settingsPrefix & StringTable.Lookup(-1251780225), False, 60))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.AnalysisLineDescription2, StringTable.Lookup(-1251780270), settingsPrefix & StringTable.Lookup(-1251780299), False, 60))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.AnalysisLineDescription3, StringTable.Lookup(-1251780332), settingsPrefix & StringTable.Lookup(-1251780337), False, 60))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.AnalysisLineDescription4, StringTable.Lookup(-1251780370), settingsPrefix & StringTable.Lookup(-1251780415), False, 60))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.AnalysisLineDescription5, StringTable.Lookup(-1251780448), settingsPrefix & StringTable.Lookup(-1251780453), False, 60))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.AnalysisLineDescription6, StringTable.Lookup(-1251780486), settingsPrefix & StringTable.Lookup(-1251780515), False, 60))

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.AnalysisLineDescription7, StringTable.Lookup(-1251780548), settingsPrefix & StringTable.Lookup(-1251780574), False))


        ' Sets 2 through the configured count each add eleven columns. Their type is 1000 × (set −
        ' 1) plus the base field, and their heading and setting name carry the set number. For
        ' example, set 2 gives NetAmount + 1000 with the NetAmount setting name plus "2". Set 1 is
        ' the base columns above, and a count below 2 adds nothing.
        Dim setIndex, setCount As Integer
        setCount = AdvantageCommonCode.Settings.getNumericValue(settingsPrefix & StringTable.Lookup(-1251703510))

        For setIndex = 2 To setCount
            columns.Add(New SpreadsheetColumn(1000 * (setIndex - 1) + SpreadsheetImportFields.NetAmount, StringTable.Lookup(-1251780582) & CStr(setIndex) & StringTable.Lookup(-1251478114), settingsPrefix & StringTable.Lookup(-1251785019) & CStr(setIndex), False, 30))
            columns.Add(New SpreadsheetColumn(1000 * (setIndex - 1) + SpreadsheetImportFields.Department, StringTable.Lookup(-1251780598) & CStr(setIndex) & StringTable.Lookup(-1251478114), settingsPrefix & StringTable.Lookup(-1251785031) & CStr(setIndex), False, 60))
            columns.Add(New SpreadsheetColumn(1000 * (setIndex - 1) + SpreadsheetImportFields.Project, StringTable.Lookup(-1251778586) & CStr(setIndex) & StringTable.Lookup(-1251478114), settingsPrefix & StringTable.Lookup(-1251785075) & CStr(setIndex), False))
            columns.Add(New SpreadsheetColumn(1000 * (setIndex - 1) + SpreadsheetImportFields.CostCenter, StringTable.Lookup(-1251778608) & CStr(setIndex) & StringTable.Lookup(-1251478114), settingsPrefix & StringTable.Lookup(-1251785129) & CStr(setIndex), False))
            columns.Add(New SpreadsheetColumn(1000 * (setIndex - 1) + SpreadsheetImportFields.Analysis, StringTable.Lookup(-1251778611) & CStr(setIndex) & StringTable.Lookup(-1251478114), settingsPrefix & StringTable.Lookup(-1251785143) & CStr(setIndex), False))
            columns.Add(New SpreadsheetColumn(1000 * (setIndex - 1) + SpreadsheetImportFields.Quantity, StringTable.Lookup(-1251778628) & CStr(setIndex) & StringTable.Lookup(-1251478114), settingsPrefix & StringTable.Lookup(-1251785184) & CStr(setIndex), False))
            columns.Add(New SpreadsheetColumn(1000 * (setIndex - 1) + SpreadsheetImportFields.VATAmount, StringTable.Lookup(-1251778641) & CStr(setIndex) & StringTable.Lookup(-1251478114), settingsPrefix & StringTable.Lookup(-1251785244) & CStr(setIndex), False, 60))
            columns.Add(New SpreadsheetColumn(1000 * (setIndex - 1) + SpreadsheetImportFields.Nominal, StringTable.Lookup(-1251778663) & CStr(setIndex) & StringTable.Lookup(-1251478114), settingsPrefix & StringTable.Lookup(-1251785249) & CStr(setIndex), False, 60))
            columns.Add(New SpreadsheetColumn(1000 * (setIndex - 1) + SpreadsheetImportFields.AnalysisLineCode, StringTable.Lookup(-1251778677) & CStr(setIndex) & StringTable.Lookup(-1251478114), settingsPrefix & StringTable.Lookup(-1251784878) & CStr(setIndex), False, 30000))
            columns.Add(New SpreadsheetColumn(1000 * (setIndex - 1) + SpreadsheetImportFields.OrderNumber, StringTable.Lookup(-1251778707) & CStr(setIndex) & StringTable.Lookup(-1251478114), settingsPrefix & StringTable.Lookup(-1251779798) & CStr(setIndex), False))
            columns.Add(New SpreadsheetColumn(1000 * (setIndex - 1) + SpreadsheetImportFields.Analysis_6, StringTable.Lookup(-1251778722) & CStr(setIndex) & StringTable.Lookup(-1251478114), settingsPrefix & StringTable.Lookup(-1251785537) & CStr(setIndex), False, 8))
        Next

        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.AnalysisLineDescription10, StringTable.Lookup(-1251619234), settingsPrefix & StringTable.Lookup(-1251778762), False, 30))
        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.AnalysisLineQuantity1, StringTable.Lookup(-1251619199), settingsPrefix & StringTable.Lookup(-1251778776), False, 30))
        columns.Add(New SpreadsheetColumn(SpreadsheetImportFields.DeliveryAddress1, StringTable.Lookup(-1251619128), settingsPrefix & StringTable.Lookup(-1251778814), False, 30))

        Return columns
    End Function

    ''' <summary>
    ''' Reads every data row below the header row. It clears the grouping keys and fills in the
    ''' grouping mode if blank. It then matches columns by heading or by settings and parses each
    ''' row. Rows with errors are collected under their one-based row number for ShowRowErrors, and
    ''' error-free rows with line items are merged into orders.
    ''' </summary>
    Private Sub ImportRows(ByVal worksheet As ExcelWorksheet)

        Dim headerRow = 0

        Dim rowErrors As Dictionary(Of Integer, List(Of String))

        ' Reset for each sheet, so the first row of this sheet never continues an order from an
        ' earlier sheet through the last-key comparisons.
        lastOrderId = 0
        lastSupplierOrder = CStr(0)
        lastOrderDate = New Date()
        lastAccountRef = String.Empty
        lastGroupingValue = String.Empty

        rowErrors = New Dictionary(Of Integer, List(Of String))

        ' The header-row setting is one-based. For example, a setting of 1 gives index 0, and data
        ' then starts at index 1.
        headerRow = AdvantageCommonCode.Settings.getNumericValue(StringTable.Lookup(-1251778844)) - 1

        ' True selects header matching and False the per-field settings path; either way, the same
        ' row index is passed as the header row.
        Dim useColumnHeadings As Boolean = AdvantageCommonCode.Settings.getBooleanValue(StringTable.Lookup(-1251778875))

        Dim createDocumentsBasedOn As String

        createDocumentsBasedOn = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251778905))

        ' A blank mode is replaced by a default and saved, so later runs find it set. That default
        ' is the value matched by the second Case in AddRowToOrders, which compares order number,
        ' account and date.
        If createDocumentsBasedOn = String.Empty Then
            createDocumentsBasedOn = StringTable.Lookup(-1251778913)
            AdvantageCommonCode.Settings.setValue(StringTable.Lookup(-1251778905), createDocumentsBasedOn)
            AdvantageCommonCode.Settings.saveSettings()
        End If

        ProgressReporter.ReportProgress(20, StringTable.Lookup(-1251778989), importProgressBar, importProgressLabel, PurchaseOrderModule.PurchaseOrderForm)


        If useColumnHeadings = True Then
            ' Every getMatchedColumn lookup in ReadRow resolves against the columns installed
            ' here.
            worksheet.setMatchedColumns(GetMatchedColumnsByHeading(worksheet, worksheet.spreadsheetRows(headerRow)))
        Else
            worksheet.setMatchedColumns(GetMatchedColumnsFromSettings(worksheet, worksheet.spreadsheetRows(headerRow)))
        End If


        Dim rowIndex As Integer
        ' The loop runs to the last row, so a header on the final row leaves no data rows and no
        ' orders.
        For rowIndex = headerRow + 1 To worksheet.spreadsheetRows.Count - 1

            ' Moves from 50 towards 60 across the rows, and the division gives a Double. For
            ' example, row index 100 of 200 rows reports 50 + 1000 / 200 = 55.
            ProgressReporter.ReportProgress(50 + rowIndex * 10 / worksheet.spreadsheetRows.Count, StringTable.Lookup(-1251779011) & CStr(rowIndex) & StringTable.Lookup(-1251574260), importProgressBar, importProgressLabel, PurchaseOrderModule.PurchaseOrderForm)

            ' A RecoverableException ends only this row and is dropped without a message. ReadRow
            ' throws one with no text when the account column is blank or unreadable, so blank
            ' rows, such as trailing ones, are skipped quietly. One thrown by AddRowToOrders for
            ' an unrecognised grouping mode is dropped the same way.
            Try
                Dim pendingRow As TALLEREX.LineItemFunctions.PendingOrderRow = ReadRow(worksheet, rowIndex, createDocumentsBasedOn)

                ' Any error rejects the whole row, even one caused only by truncating the project,
                ' and its line items are not added. Row numbers are unique within one call, so the
                ' Add cannot collide.
                If pendingRow.GetErrors().Count > 0 Then
                    rowErrors.Add(pendingRow.GetRowNumber(), pendingRow.GetErrors())
                Else

                    ' A row with no errors and no line items contributes nothing, so it is passed
                    ' over.
                    If pendingRow.GetLineItems() Is Nothing OrElse pendingRow.GetLineItems().Count = 0 Then Continue For

                    Call AddRowToOrders(pendingRow, createDocumentsBasedOn)

                End If

            Catch ex As AdvantageCommonCode.RecoverableException

            End Try

        Next

        ShowRowErrors(rowErrors)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251768363), 0, 0, 0)

        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251779059), 0, 0, 0)

    End Sub

    ''' <summary>
    ''' Parses one sheet row into a PendingOrderRow. Header values come from the matched columns by
    ''' field type, and problems are added to the row's error list instead of being thrown. Line
    ''' items are read through LineItem.importLineItems. A blank or unreadable account column throws
    ''' a message-less RecoverableException, which ImportRows treats as a skipped row. The worksheet
    ''' is attached to the row only when it ends with no errors.
    ''' </summary>
    Private Function ReadRow(ByRef worksheet As ExcelWorksheet, rowIndex As Integer, createDocumentsBasedOn As String) As TALLEREX.LineItemFunctions.PendingOrderRow

        Dim orderRow As New TALLEREX.LineItemFunctions.PendingOrderRow
        Dim ledgerDoc As LedgerDocument

        Dim settingsPrefix As String = StringTable.Lookup(-1251782799)

        orderRow.SetDocumentType(SageDocumentType.PURCHASE_ORDER)
        ' Stored one-based for user messages; for example, index 4 becomes row 5, which ImportRows
        ' uses as the error key.
        orderRow.SetRowNumber(rowIndex + 1)

        Try
            ' The account ref is read from the column matched as SalesOrderNumber and upper-cased.
            ' ToUpper on a Nothing cell value raises NullReferenceException, which is turned into
            ' the skip signal.
            orderRow.SetAccountRef(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.SalesOrderNumber)).ToUpper)
        Catch ex As NullReferenceException
            Throw New AdvantageCommonCode.RecoverableException
        End Try

        ' A cell that reads as empty skips the row in the same way.
        If orderRow.GetAccountRef() Is Nothing OrElse orderRow.GetAccountRef() = String.Empty Then
            Throw New AdvantageCommonCode.RecoverableException
        End If

        ' The project value starts from the column matched as Account.
        orderRow.SetProject(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.Account)))

        ' With this setting on, the two bounded columns are appended to the project text, each
        ' preceded by a separator only when text is already present. For example, project "P",
        ' first "Q" and an empty second part give P, separator, Q. An empty project with both
        ' parts gives the first part, separator, second part.
        If AdvantageCommonCode.Settings.getBooleanValue(settingsPrefix & StringTable.Lookup(-1251779077)) = True Then
            Dim firstPart As String
            Dim secondPart As String

            firstPart = worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.BoundedQuantity2))
            secondPart = worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.BoundedUnitPrice2))

            If firstPart <> String.Empty Then
                If orderRow.GetProject() <> String.Empty Then orderRow.SetProject(orderRow.GetProject() & StringTable.Lookup(-1251479249))
                orderRow.SetProject(orderRow.GetProject() & firstPart)
            End If

            If secondPart <> String.Empty Then
                If orderRow.GetProject() <> String.Empty Then orderRow.SetProject(orderRow.GetProject() & StringTable.Lookup(-1251479249))
                orderRow.SetProject(orderRow.GetProject() & secondPart)
            End If
        End If

        ' A value over 60 characters records an error and is truncated, and the error alone makes
        ' ImportRows reject the row. For example, a 75-character value is cut to 60 and reported.
        If orderRow.GetProject() IsNot Nothing AndAlso orderRow.GetProject().Length > 60 Then
            orderRow.GetErrors().Add(StringTable.Lookup(-1251779117) & orderRow.GetProject() & StringTable.Lookup(-1251779134) & CStr(rowIndex) & StringTable.Lookup(-1251779139))
            orderRow.SetProject(orderRow.GetProject().Substring(0, 60))
        End If

        ' The analysis fields and the line descriptions below are copied as text from their
        ' matched columns; this method makes no error checks on them.
        orderRow.SetAnalysis1(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.Analysis_1)))
        orderRow.SetAnalysis2(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.Analysis_2)))
        orderRow.SetAnalysis3(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.Analysis_3)))
        orderRow.SetAnalysis4(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.Analysis_4)))

        orderRow.SetVatRateText(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.VATRateYN)))
        orderRow.SetAnalysis5(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.Analysis_5)))

        orderRow.SetAnalysis6(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.Analysis_6)))

        orderRow.SetLineDescription1(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.AnalysisLineDescription1)))
        orderRow.SetLineDescription2(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.AnalysisLineDescription2)))
        orderRow.SetLineDescription3(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.AnalysisLineDescription3)))
        orderRow.SetLineDescription4(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.AnalysisLineDescription4)))
        orderRow.SetLineDescription5(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.AnalysisLineDescription5)))
        orderRow.SetLineDescription6(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.AnalysisLineDescription6)))

        ' The line code comes from the column matched as AnalysisLineDescription7 and is narrowed
        ' with CShort outside any Try. A value beyond the Short range therefore leaves ReadRow as
        ' an OverflowException, which the per-row handler in ImportRows does not catch.
        orderRow.SetLineCode(CShort(worksheet.getCellValueInteger(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.AnalysisLineDescription7), False)))


        ' With this setting on, the order date comes from the column matched as NominalCtrl. An
        ' empty cell is replaced by the current time formatted with a stored pattern, text that
        ' IsDate rejects becomes a row error, and any exception adds a generic error. With the
        ' setting off, every row is dated today.
        If AdvantageCommonCode.Settings.getBooleanValue(StringTable.Lookup(-1251779217)) = True Then

            Try
                Dim dateText As String
                dateText = worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.NominalCtrl))

                If dateText = String.Empty Then dateText = Format(Now, StringTable.Lookup(-1251574787))

                If IsDate(dateText) Then
                    orderRow.SetOrderDate(CDate(dateText))
                Else
                    orderRow.GetErrors().Add(dateText & StringTable.Lookup(-1251703100))
                End If

            Catch
                orderRow.GetErrors().Add(StringTable.Lookup(-1251703268))
            End Try
        Else
            orderRow.SetOrderDate(Today)
        End If

        ' The order number drives grouping. A cell that fails integer validation counts as 0 (no
        ' number) when it is empty; otherwise its validation message becomes a row error.
        Try
            orderRow.SetOrderId(worksheet.getCellValueInteger(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.PurchaseOrderNumber), False))
        Catch ex As AdvantageCommonCode.CellValidationException

            If worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.PurchaseOrderNumber)) = String.Empty Then
                orderRow.SetOrderId(0)
            Else
                orderRow.GetErrors().Add(ex.Message)
            End If
        End Try

        orderRow.SetReference(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.VATCtrl)))

        Try
            ' The amount comes from the column matched as APControlCtrl, read as a Double and
            ' converted to Decimal; a validation failure becomes a row error.
            orderRow.SetAmount(CDec(worksheet.getCellValueDouble(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.APControlCtrl), False)))
        Catch ex As AdvantageCommonCode.CellValidationException
            orderRow.GetErrors().Add(ex.Message)
        End Try

        Try
            ' Any exception while parsing or narrowing the tax code falls back to code 1 and adds
            ' no error.
            orderRow.SetTaxCode(CShort(TALLEREX.TransactionFunctions.ParseTaxCode(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.ExchangeRate)))))
        Catch
            orderRow.SetTaxCode(1)
        End Try

        orderRow.SetLedgerCode(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.VATCurrencyCode)))

        ' An empty ledger code takes the configured default from the settings.
        If orderRow.GetLedgerCode() = String.Empty Then
            orderRow.SetLedgerCode(AdvantageCommonCode.Settings.getValue(settingsPrefix & StringTable.Lookup(-1251779279)))
        End If

        ' Narrowing to Short raises OverflowException above 32767 (for example 40000), and that
        ' message, like a validation failure, becomes a row error.
        Try
            orderRow.SetDepartmentNumber(CShort(worksheet.getCellValueInteger(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.VATCurrencyRate), False)))
        Catch ex As Exception
            orderRow.GetErrors().Add(ex.Message)
        End Try

        ' The supplier order number comes from the column matched as UnitPrice. For a row that
        ' starts an order, AddRowToOrders copies it to SUPP_ORDER_NUMBER and into
        ' lastSupplierOrder.
        orderRow.SetSupplierOrderNumber(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.UnitPrice)))

        ' The delivery name and grouping value come from the two heading columns; the grouping
        ' value is what the last Case in AddRowToOrders compares.
        orderRow.SetDeliveryName(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.headingDescription12)))
        orderRow.SetGroupingValue(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.headingDescription13)))
        ' The contact, notes and header analysis values are held on the row and reach the order
        ' header only when this row starts a new order.
        orderRow.SetContactName(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.Analysis_8)))
        orderRow.SetNotes1(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.Analysis_10)))
        orderRow.SetNotes2(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.CurrencyCode)))
        orderRow.SetNotes3(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.CurrencyRate)))

        orderRow.SetHeaderAnalysis1(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.AnalysisLineDescription10)))
        orderRow.SetHeaderAnalysis2(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.AnalysisLineQuantity1)))
        orderRow.SetHeaderAnalysis3(worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.DeliveryAddress1)))


        ' Errors the PendingOrderRow reports for its fields are merged into the row's list before
        ' the line items are read.
        orderRow.GetErrors().AddRange(orderRow.GetFieldErrors())


        ' A purchase order carrying the account, rate and currency, passed only to
        ' importLineItems. The order actually kept comes from orderRow.GetLedgerDocument in
        ' AddRowToOrders.
        ledgerDoc = New TALLEREX.PurchaseOrderFunctions.PurchaseOrder

        ledgerDoc.documentType = SageDocumentType.PURCHASE_ORDER
        ledgerDoc.ACCOUNT_REF = orderRow.GetAccountRef()
        ' The rate and currency are taken from the row object, not from any cell read in this
        ' method.
        ledgerDoc.FOREIGN_RATE = CDec(orderRow.GetForeignRate())
        ledgerDoc.CURRENCYID = CShort(orderRow.GetCurrencyId())

        Dim importOrigin As TALLEREX.LineItemFunctions.ImportOrigin
        importOrigin = TALLEREX.LineItemFunctions.ImportOrigin.EST_FULL
        Dim errorMessage As String = String.Empty

        ' Any exception from the line-item import becomes a row error instead of ending the sheet.
        Try
            orderRow.SetLineItems(TALLEREX.LineItemFunctions.LineItem.importLineItems(worksheet, rowIndex, ledgerDoc, settingsPrefix, importOrigin, orderRow.GetSourceDocumentType(), createDocumentsBasedOn, errorMessage))
        Catch ex As Exception
            orderRow.GetErrors().Add(ex.Message)
        End Try


        ' A row with no line items returns here, before the line-item errors and the order-number
        ' check, and without the worksheet attached.
        If orderRow.GetLineItems() Is Nothing OrElse orderRow.GetLineItems().Count = 0 Then

            ReadRow = orderRow

        Else

            ' Line-item errors are merged only for rows that produced items.
            orderRow.GetErrors().AddRange(orderRow.GetLineItemErrors())

            ' For an Integer, Nothing equals 0, so this runs for any row with an order number
            ' unless this setting is True. It can mean one server call for each such row.
            If orderRow.GetOrderId() <> Nothing AndAlso AdvantageCommonCode.Settings.getBooleanValue(StringTable.Lookup(-1251779298)) = False Then
                orderRow.GetErrors().AddRange(ValidateOrderId(orderRow.GetOrderId()))
            End If


            If orderRow.GetErrors().Count = 0 Then
                orderRow.SetWorksheet(worksheet)
            End If

            ReadRow = orderRow

        End If


    End Function


    ''' <summary>
    ''' Accepts order numbers from 0 to 9999999. Outside that range, for example 10000000 or -5, it
    ''' returns one message and makes no server call. Inside it, it asks the server whether the
    ''' number already exists, returns a message if so, and records the answer in existingOrders. An
    ''' empty result means no problem was found.
    ''' </summary>
    Friend Function ValidateOrderId(ByVal orderId As Integer) As List(Of String)

        Dim messages As New List(Of String)

        If orderId < 0 Or orderId > 9999999 Then
            messages.Add(StringTable.Lookup(-1251779336) & CStr(orderId) & StringTable.Lookup(-1251697875))
        Else

            Dim orderExists As Boolean = PurchaseOrderExists(orderId)

            If orderExists Then messages.Add(StringTable.Lookup(-1251779349) & CStr(orderId) & StringTable.Lookup(-1251697989))

            existingOrders(orderId) = orderExists

        End If

        Return messages
    End Function

    ''' <summary>
    ''' Sends a request carrying only the order number and returns the server's responseFlag as the
    ''' existence answer. A failed exchange throws FatalException with the server's message
    ''' appended; ReadRow has no handler around this call.
    ''' </summary>
    Private Function PurchaseOrderExists(orderId As Integer) As Boolean
        Dim request As New PurchaseOrderFunctions.PurchaseOrderMessage

        request.command = StringTable.Lookup(-1251779391)
        request.po = New PurchaseOrderFunctions.PurchaseOrder
        request.po.id = orderId

        Dim response As PurchaseOrderFunctions.PurchaseOrderMessage

        response = New AdvantageCommonCode.ServerCommunication.ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(request, 3).sendWithErrorHandler(True)

        Cursor.Current = Cursors.Arrow

        If Not response.operationSucceeded Then Throw New AdvantageCommonCode.FatalException(StringTable.Lookup(-1251779405) & response.message)

        Return response.responseFlag
    End Function

    ''' <summary>
    ''' Merges one accepted row into importedOrders. A row with an order number joins the order
    ''' already holding that number or starts one. A row without a number is placed by the grouping
    ''' mode, which either compares its keys with those of the last started order or always starts a
    ''' new one. A new order takes its header from the row; a continuing row adds only its line
    ''' items and, when enabled, carriage.
    ''' </summary>
    Private Sub AddRowToOrders(orderRow As TALLEREX.LineItemFunctions.PendingOrderRow, create As String)


        Dim isNewOrder As Boolean = False

        Dim order As PurchaseOrderFunctions.PurchaseOrder

        Dim settingsPrefix As String = StringTable.Lookup(-1251782799)

        ' A non-zero order number takes precedence over the grouping mode.
        If orderRow.GetOrderId() <> 0 Then
            If ordersById.ContainsKey(orderRow.GetOrderId()) Then
                isNewOrder = False
            Else
                isNewOrder = True
            End If
        Else

            ' Each Case compares against the keys of the last started order. ImportRows clears
            ' those keys and ReadRow rejects a blank account, so the first numberless row of a
            ' sheet starts an order in every mode.
            Select Case create
                Case StringTable.Lookup(-1251703038)

                    ' One order per run of consecutive rows with the same account. For example,
                    ' accounts A, A, B, A give three orders.
                    isNewOrder = orderRow.GetAccountRef() <> lastAccountRef

                Case StringTable.Lookup(-1251778913)
                    ' A change of account or date starts a new order. For example, rows for A on
                    ' the 1st, A on the 1st and A on the 2nd give two orders. The order-number
                    ' term compares 0 with the stored number, so it also starts one after an order
                    ' that had a number.
                    isNewOrder = orderRow.GetOrderId() <> lastOrderId Or orderRow.GetAccountRef() <> lastAccountRef Or orderRow.GetOrderDate() <> lastOrderDate

                Case StringTable.Lookup(-1251779502)
                    ' Compares the row's customer order number with lastSupplierOrder, along with
                    ' the account and date; any difference starts a new order.
                    isNewOrder = orderRow.GetCustomerOrderNumber() <> lastSupplierOrder Or orderRow.GetAccountRef() <> lastAccountRef Or orderRow.GetOrderDate() <> lastOrderDate

                Case StringTable.Lookup(-1251779559)
                    ' Every numberless row becomes an order of its own.
                    isNewOrder = True

                Case StringTable.Lookup(-1251781676)
                    ' Consecutive rows with the same non-empty grouping value share an order, and
                    ' an empty value always starts a new one. For example, G, G, empty, empty give
                    ' three orders.
                    isNewOrder = orderRow.GetGroupingValue() <> lastGroupingValue Or orderRow.GetGroupingValue() = String.Empty


                ' An unrecognised mode throws here, and the per-row handler in ImportRows drops
                ' the row without a message.
                Case Else
                    Throw New AdvantageCommonCode.RecoverableException(StringTable.Lookup(-1251781721) & create & StringTable.Lookup(-1251481103))
            End Select
        End If

        order = Nothing

        If isNewOrder = True Then

            ' The row's ledger document becomes the order. Its header fields are set only here,
            ' from this first row, and later rows of the order leave them alone.
            order = orderRow.GetLedgerDocument()
            importedOrders.Add(order)

            If orderRow.GetOrderId() <> 0 Then
                ' Registered so that later rows with the same number, even non-adjacent ones, find
                ' this order.
                ordersById.Add(orderRow.GetOrderId(), order)
            End If

            ' Recorded for the numberless grouping comparisons. A numbered row also becomes the
            ' last order, which a following numberless row may continue.
            lastOrderId = orderRow.GetOrderId()
            lastSupplierOrder = orderRow.GetSupplierOrderNumber()
            lastAccountRef = orderRow.GetAccountRef()
            lastOrderDate = orderRow.GetOrderDate()
            lastGroupingValue = orderRow.GetGroupingValue()

            ' ReadRow sets every row's type to PURCHASE_ORDER, so rows arriving from ImportRows
            ' take the supplier branch.
            Select Case orderRow.GetDocumentType()
                Case SageDocumentType.SALES_INVOICE, SageDocumentType.SALES_ORDER
                    order.CUST_ORDER_NUMBER = orderRow.GetCustomerOrderNumber()
                Case SageDocumentType.PURCHASE_ORDER
                    order.SUPP_ORDER_NUMBER = orderRow.GetSupplierOrderNumber()
            End Select

            order.CONTACT_NAME = orderRow.GetContactName()
            order.NOTES_1 = orderRow.GetNotes1()
            order.NOTES_2 = orderRow.GetNotes2()
            order.NOTES_3 = orderRow.GetNotes3()
            order.ANALYSIS_1 = orderRow.GetHeaderAnalysis1()
            order.ANALYSIS_2 = orderRow.GetHeaderAnalysis2()
            order.ANALYSIS_3 = orderRow.GetHeaderAnalysis3()


        Else

            ' A numbered row continues its own order from ordersById; a numberless one continues
            ' whichever order was started last.
            If orderRow.GetOrderId() <> 0 Then
                order = ordersById.Item(orderRow.GetOrderId())
            Else
                order = importedOrders.Last
            End If

            ' With this setting on, carriage from continuing rows is added to the order's totals;
            ' for example, CARR_NET 5 plus a row's 3 gives 8. With it off, their carriage is not
            ' added.
            If AdvantageCommonCode.Settings.getBooleanValue(settingsPrefix & StringTable.Lookup(-1251781746)) Then
                order.CARR_NET = order.CARR_NET + orderRow.GetCarriageNet()
                order.CARR_TAX = order.CARR_TAX + orderRow.GetCarriageTax()
            End If

        End If

        ' New and continuing rows alike contribute their line items.
        For Each item As LineItemFunctions.LineItem In orderRow.GetLineItems()
            order.addLineItem(item)
        Next

    End Sub

    ''' <summary>
    ''' Lists rejected rows in the receipts grid, one text row per message that
    ''' ImportDialogs.CollectMessages produces from the map of row numbers to errors. Rows already
    ''' in the grid are not removed here and count towards the check below.
    ''' </summary>
    Private Sub ShowRowErrors(ByVal rowErrors As Dictionary(Of Integer, List(Of String)))
        Dim grid As DataGridView = PurchaseOrderModule.PurchaseOrderForm.GetReceiptsGrid()
        Dim gridRow As DataGridViewRow

        If rowErrors.Count > 0 Then
            Dim messages As List(Of String)

            messages = ImportDialogs.CollectMessages(rowErrors, 100, StringTable.Lookup(-1251693376))
            For Each message As String In messages
                gridRow = New DataGridViewRow
                gridRow.Cells.Add(GridHelper.CreateTextCell(message))
                grid.Rows.Add(gridRow)
            Next

        End If


        ' With no rows, the grid is hidden and collapsed to zero height; otherwise it is shown
        ' with a red header.
        If grid.Rows.Count = 0 Then
            grid.Hide()
            grid.Height = 0
        Else
            grid.Show()
            grid.ColumnHeadersDefaultCellStyle.BackColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Final load step. Unless this setting is True, the match panel is shown and every order takes
    ''' the date picker's date, replacing the dates read from the rows. The orders are then listed.
    ''' </summary>
    Private Sub ShowImportedOrders()

        ProgressReporter.ReportProgress(90, StringTable.Lookup(-1251781791), importProgressBar, importProgressLabel, PurchaseOrderModule.PurchaseOrderForm)

        If AdvantageCommonCode.Settings.getBooleanValue(StringTable.Lookup(-1251781822) & StringTable.Lookup(-1251781836) & StringTable.Lookup(-1251781856)) = False Then

            PurchaseOrderModule.PurchaseOrderForm.GetMatchPanel().Show()
            SetOrderDates(PurchaseOrderModule.PurchaseOrderForm.GetDatePicker().Value)
        End If

        ShowPurchaseOrderRows()

    End Sub


    ''' <summary>
    ''' Overwrites both the order date and the invoice date of every loaded order with the one given
    ''' date.
    ''' </summary>
    Friend Sub SetOrderDates(ByVal orderDate As Date)
        For Each order As TALLEREX.PurchaseOrderFunctions.PurchaseOrder In importedOrders
            order.ORDER_DATE = orderDate
            order.INVOICE_DATE = orderDate
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the match grid from importedOrders, one row per order in list order: the selection
    ''' check box in column 0, then account, description, net, tax and gross. The grid row index
    ''' must stay equal to the list index, because PostSelectedOrders reads check box i into order i
    ''' and ViewPurchaseOrder opens importedOrders(index).
    ''' </summary>
    Friend Sub ShowPurchaseOrderRows()
        Dim grid As DataGridView = PurchaseOrderModule.PurchaseOrderForm.GetMatchGrid()
        grid.Rows.Clear()

        ' With no list loaded, the grid stays empty, but the controls below are still made
        ' visible.
        If Not importedOrders Is Nothing Then
            For Each order As TALLEREX.PurchaseOrderFunctions.PurchaseOrder In importedOrders

                Dim orderGridRow As New DataGridViewRow
                orderGridRow.Cells.Add(GridHelper.CreateCheckBoxCell(order.selected))
                orderGridRow.Cells.Add(GridHelper.CreateTextCell(order.ACCOUNT_REF))
                orderGridRow.Cells.Add(GridHelper.CreateTextCell(order.getLedgerDocumentDescription(False)))

                orderGridRow.Cells.Add(GridHelper.CreateTextCell(order.ITEMS_NET))
                orderGridRow.Cells.Add(GridHelper.CreateTextCell(order.ITEMS_TAX))
                orderGridRow.Cells.Add(GridHelper.CreateTextCell(order.grossTotal))

                grid.Rows.Add(orderGridRow)

            Next
        End If


        PurchaseOrderModule.PurchaseOrderForm.GetReceiptsLabel().Visible = True
        PurchaseOrderModule.PurchaseOrderForm.GetMatchGrid().Visible = True
        PurchaseOrderModule.PurchaseOrderForm.GetRejectButton().Visible = True
        PurchaseOrderModule.PurchaseOrderForm.GetApproveButton().Visible = True

    End Sub

    ''' <summary>
    ''' Opens the loaded order at the given grid row in the ledger document editor, in view mode and
    ''' not read-only. The index is a list index and has to match the grid row.
    ''' </summary>
    Friend Sub ViewPurchaseOrder(ByVal index As Integer)
        Dim context As New DocumentContext

        context.SetDocumentType(SageDocumentType.PURCHASE_ORDER)
        context.SetMode(DocumentMode.View)
        context.SetIsNewDocument(False)
        context.SetIsCopy(False)
        context.SetIsReadOnly(False)

        Call PurchaseOrderModule.EditLedgerDocument(importedOrders.Item(index), context)
    End Sub

    ''' <summary>
    ''' Copies every grid check box onto its order, walking importedOrders and the grid rows
    ''' together, then posts. A RecoverableException from posting is answered here with a progress
    ''' message and a warning and is not passed on. RunPostSelectedOrders therefore still clears the
    ''' import afterwards.
    ''' </summary>
    Private Sub PostSelectedOrders()
        Dim anySelected As Boolean = False
        Dim rowIndex As Integer = 0
        Dim checkCell As DataGridViewCheckBoxCell

        ' Assumes the grid still has one row per order, in the same order; a missing row makes the
        ' Item lookup fail.
        For Each order As PurchaseOrderFunctions.PurchaseOrder In importedOrders

            checkCell = PurchaseOrderModule.PurchaseOrderForm.GetMatchGrid().Item(0, rowIndex)

            ' The cell's Value is an Object that is converted to the Boolean selected, replacing
            ' the order's earlier selection.
            order.selected = checkCell.Value

            If order.selected Then anySelected = True

            rowIndex = rowIndex + 1
        Next

        ' The notice is shown here, so the exception carries no message and RunPostSelectedOrders
        ' keeps the import loaded.
        If anySelected = False Then
            MessageBox.Show(StringTable.Lookup(-1251781862), StringTable.Lookup(-1251591348), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Throw New AdvantageCommonCode.RecoverableException
        End If

        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251781910), 0, 0, 0)

        Try

            PostOrdersToLedger()

            ProgressReporter.ReportProgress(100, StringTable.Lookup(-1251712554), importProgressBar, importProgressLabel, PurchaseOrderModule.PurchaseOrderForm)
            MessageBox.Show(StringTable.Lookup(-1251781966), StringTable.Lookup(-1251712554), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch recoverable As AdvantageCommonCode.RecoverableException
            ProgressReporter.ReportProgress(100, StringTable.Lookup(-1251781986), importProgressBar, importProgressLabel, PurchaseOrderModule.PurchaseOrderForm)
            MessageBox.Show(StringTable.Lookup(-1251782044), StringTable.Lookup(-1251782176), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Posts every selected order in list order. A RecoverableException on one order is logged and
    ''' the loop goes on, as does an order the server refuses; after the loop, a single
    ''' RecoverableException reports that some failed.
    ''' Other exceptions stop the loop and leave later orders unposted.
    ''' </summary>
    Friend Sub PostOrdersToLedger()

        Dim documentName As String
        Dim orderCount As Integer
        Dim standalone As Boolean

        Dim hadErrors As Boolean = False

        ' Used only to word the progress and log messages.
        documentName = StringTable.Lookup(-1251703752)
        orderCount = 0

        For Each order As PurchaseOrderFunctions.PurchaseOrder In importedOrders


            orderCount = orderCount + 1

            ' Every order is counted, selected or not, so the bar reaches 100 on the last one. For
            ' example, 4 orders report 25, 50, 75 and 100.
            ProgressReporter.ReportProgress(orderCount * 100 / importedOrders.Count, StringTable.Lookup(-1251782182) & documentName & StringTable.Lookup(-1251782198), importProgressBar, importProgressLabel, PurchaseOrderModule.PurchaseOrderForm)
            If order.selected Then


                Try

                    order.poVersion = 1

                    standalone = Not PurchaseOrderModule.GetSystemSettings().integratePOImporterWithPOC

                    If Not PurchaseOrderModule.UpdatePurchaseOrder(order, PurchaseOrderModule.GetUserRights().authorisationGroup, standalone, True, Nothing) Then hadErrors = True

                Catch recoverable As AdvantageCommonCode.RecoverableException

                    Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251782226) & documentName & StringTable.Lookup(-1251576210) & order.ToString & StringTable.Lookup(-1251782266), 0, 0, 0)

                    hadErrors = True

                End Try
            End If
        Next

        ' The message-less exception tells PostSelectedOrders that at least one order failed,
        ' after the failure has been logged and shown on the progress label.
        If hadErrors Then
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251782309), 0, 0, 0)
            ProgressReporter.ReportProgress(100, StringTable.Lookup(-1251782350) & documentName & StringTable.Lookup(-1251782358), importProgressBar, importProgressLabel, PurchaseOrderModule.PurchaseOrderForm)
            Throw New AdvantageCommonCode.RecoverableException
        End If

        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251593960), 0, 0, 0)
        ProgressReporter.ReportProgress(100, StringTable.Lookup(-1251782399) & documentName & StringTable.Lookup(-1251643674), importProgressBar, importProgressLabel, PurchaseOrderModule.PurchaseOrderForm)

    End Sub

#End Region


End Module
