' Imports bin collection data from Excel worksheets into BinCollection records, writes six kinds
' of Excel report from stored collections, and opens the bulk invoicing form and the site and
' route edit dialogs. RunBulkInvoicing stores a new form in the module field and hands a routine
' that prepares it and a routine that shows it to ConnectToServer. Both import paths follow the
' same steps: a Friend reader opens the selected worksheet, matches the header row against saved
' column settings, turns each data row into a record and then disposes the document. Unexpected
' errors come back as RecoverableException. Reports go through WriteReport, which packs a
' parameter dictionary that BuildReportRows reads back to choose its row builders. Visits imported
' from the bin layout carry -1 actual values, and the monthly reports stop with an error when they
' meet one.
Imports AdvantageCommonCode
Imports TALLEREX.BulkInvoicingFunctions
Imports OfficeOpenXml.DataValidation

Module BulkInvoicing
    ''' <summary>
    ''' Shared by the preparation and display routines that ConnectToServer receives, so
    ''' RunBulkInvoicing must assign it before that call. Each run replaces it with a fresh form.
    ''' </summary>
    Friend BulkInvoicingForm As FrmBulkInvoicing = Nothing

    Friend Sub RunBulkInvoicing()
        BulkInvoicingForm = New FrmBulkInvoicing
        ' The two AddressOf delegates are the preparation step (frmBulkInvoicingLoadMethod) and
        ' the display step (loadExcelDocumentMethod). Neither routine takes parameters; both reach
        ' the form through the module field.
        ServerConnectionModule.ConnectToServer(BulkInvoicingForm, AddressOf frmBulkInvoicingLoadMethod, AddressOf loadExcelDocumentMethod, 23)
    End Sub

    ''' <summary>
    ''' The order puts the form's defaults first, then the shared data loads, then the form
    ''' refreshes, so RefreshSites and LoadRoutes run after doResourceInitialisation has loaded bin
    ''' sites and routes.
    ''' </summary>
    Private Sub frmBulkInvoicingLoadMethod()
        ProgressReporter.ReportProgress(35, "Loading frmUpdateCustomers", Nothing, Nothing, Nothing)
        BulkInvoicingForm.LoadDefaults()
        doResourceInitialisation()
        BulkInvoicingForm.RefreshSites()
        BulkInvoicingForm.LoadRoutes()
        BulkInvoicingForm.RefreshGrid()
    End Sub

    ''' <summary>
    ''' Loads customers and product codes through DataLoader and bin sites and routes through
    ''' BulkInvoicingClient. All four finish before the form lists are refreshed.
    ''' </summary>
    Private Sub doResourceInitialisation()
        DataLoader.LoadCustomers()
        DataLoader.LoadProductCodes()
        BulkInvoicingClient.LoadBinSites()
        BulkInvoicingClient.LoadRoutes()
    End Sub

    Private Sub loadExcelDocumentMethod()
        ' In demo mode the user gets only a warning, and the bulk invoicing dialog is never
        ' opened.
        If OperationMenu.IsInDemoMode() Then
            MessageBox.Show("Please save any work and QUIT Fabrikam immediately.  Otherwise changes made may be lost or mailing departments may fail", "WARNING!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            ' A RecoverableException that escapes the dialog ends it without a message. Any other
            ' exception restores the arrow cursor, writes an error, a blank line, a timestamp and
            ' a marker line to the log, and then shows the message to the user.
            Try
                BulkInvoicingForm.ShowDialog()
            Catch operationCancelled As RecoverableException
            Catch unexpected As Exception
                Cursor.Current = Cursors.Arrow
                Logger.WriteLog(Logger.LogLevel.ERROR, "Unexpected error occurred: " + unexpected.Message, 0, 0, 0)
                Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
                Logger.WriteLog(Logger.LogLevel.WARNING, "Date and Time: " & Now().ToString(StringTable.Lookup(-1251481498)), 0, 0, 0)
                Logger.WriteLog(Logger.LogLevel.NONE, "------------------------BEGIN ERROR RECORD------------------------", 0, 0, 0)
                MessageBox.Show("Unexpected Error: " + unexpected.Message + vbNewLine + "Some changes have been rolled back. If the problem continues, contact Fabrikam.", "Error in frmBulkInvoicing.ShowDialog()", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reads the bin layout, in which each record uses two rows: planned bin counts per day, then
    ''' planned weights per day beneath them. Returns one BinCollection per row pair, or throws
    ''' RecoverableException.
    ''' </summary>
    Friend Function ReadBinCollectionsFromExcel() As List(Of BinCollection)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251695703), 0, 0, 0)
        Dim document As ExcelDocument
        Dim worksheet As ExcelWorksheet
        Try
            ' Only RecoverableException is caught here, and it is rethrown unchanged. Any other
            ' failure propagates without wrapping, and no document is held yet, so nothing needs
            ' disposing.
            document = AppEnvironment.CommonLibrary.getExcelFileContents()
            worksheet = document.getSelectedWorksheet()
        Catch ex As RecoverableException
            Throw
        End Try
        ' This early exit is outside the later Try/Finally, so it disposes the document itself
        ' before throwing.
        If worksheet.spreadsheetRows.Count = 0 Then
            document.Dispose()
            Throw New RecoverableException(StringTable.Lookup(-1251767275))
        End If
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251769386), 0, 0, 0)
        Cursor.Current = Cursors.WaitCursor
        ' Return inside Try still runs the Finally, so the document is disposed and the cursor
        ' restored whether ReadBinCollections returns or throws. RecoverableException passes
        ' through as it is. Any other exception becomes one, with a looked-up prefix in front of
        ' its message.
        Try
            Return ReadBinCollections(worksheet)
        Catch ex As RecoverableException
            Throw
        Catch ex As Exception
            Throw New RecoverableException(StringTable.Lookup(-1251769435) + ex.Message)
        Finally
            document.Dispose()
            Cursor.Current = Cursors.Arrow
        End Try
    End Function

    ''' <summary>
    ''' Returns the full column list that getColumnHeadersInImportSpreadsheet produces after
    ''' matching the header row against the definitions. The saved setting for each column is passed
    ''' along so the match can use it, and the match summary is logged.
    ''' </summary>
    Private Function GetBinCollectionColumns(ByRef worksheet As ExcelWorksheet, headerRow As SpreadsheetRow) As List(Of SpreadsheetColumn)
        Dim columns As List(Of SpreadsheetColumn) = GetBinCollectionColumnDefinitions()
        Dim savedColumns As New Dictionary(Of String, String)
        Dim matchInformation As MatchedColumnInformation
        For Each column As SpreadsheetColumn In columns
            ' Dictionary.Add throws ArgumentException on a repeated key, so every column
            ' definition needs a distinct settingsParameterName.
            savedColumns.Add(column.settingsParameterName, Settings.getValue(column.settingsParameterName))
        Next
        matchInformation = worksheet.getColumnHeadersInImportSpreadsheet(headerRow, columns, savedColumns)
        Logger.WriteLog(Logger.LogLevel.INFO, matchInformation.infoLine, 0, 0, 0)
        Return matchInformation.fullColumnList
    End Function

    Private Function GetBinCollectionColumnDefinitions() As List(Of SpreadsheetColumn)
        ' Defines 34 columns: site reference, product code, price and one column for each day from
        ' 1 to 31. The first three pass True as the fourth argument and the day columns pass
        ' False, and only the first two pass a fifth argument. ReadSiteVisits does not name the
        ' day fields directly; it reaches them by parsing an enum name built from a looked-up
        ' prefix and the day number.
        Return New List(Of SpreadsheetColumn) From {
            New SpreadsheetColumn(SpreadsheetImportFields.SiteRef, StringTable.Lookup(-1251769479), StringTable.Lookup(-1251769490), True, 11),
            New SpreadsheetColumn(SpreadsheetImportFields.ProductCode, StringTable.Lookup(-1251589593), StringTable.Lookup(-1251769527), True, 30),
            New SpreadsheetColumn(SpreadsheetImportFields.Price, StringTable.Lookup(-1251769580), StringTable.Lookup(-1251769575), True),
            New SpreadsheetColumn(SpreadsheetImportFields.Day1, StringTable.Lookup(-1251512496), StringTable.Lookup(-1251769616), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day2, StringTable.Lookup(-1251481611), StringTable.Lookup(-1251769624), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day3, StringTable.Lookup(-1251512488), StringTable.Lookup(-1251769664), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day4, StringTable.Lookup(-1251512512), StringTable.Lookup(-1251769672), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day5, StringTable.Lookup(-1251512504), StringTable.Lookup(-1251769712), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day6, StringTable.Lookup(-1251596156), StringTable.Lookup(-1251769720), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day7, StringTable.Lookup(-1251596148), StringTable.Lookup(-1251769760), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day8, StringTable.Lookup(-1251596172), StringTable.Lookup(-1251769768), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day9, StringTable.Lookup(-1251596164), StringTable.Lookup(-1251769808), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day10, StringTable.Lookup(-1251596188), StringTable.Lookup(-1251769816), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day11, StringTable.Lookup(-1251596177), StringTable.Lookup(-1251769853), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day12, StringTable.Lookup(-1251596220), StringTable.Lookup(-1251769862), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day13, StringTable.Lookup(-1251596227), StringTable.Lookup(-1251769891), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day14, StringTable.Lookup(-1251596246), StringTable.Lookup(-1251769932), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day15, StringTable.Lookup(-1251596285), StringTable.Lookup(-1251769937), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day16, StringTable.Lookup(-1251594245), StringTable.Lookup(-1251769978), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day17, StringTable.Lookup(-1251594285), StringTable.Lookup(-1251769991), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day18, StringTable.Lookup(-1251594293), StringTable.Lookup(-1251770032), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day19, StringTable.Lookup(-1251594333), StringTable.Lookup(-1251770037), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day20, StringTable.Lookup(-1251594341), StringTable.Lookup(-1251770078), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day21, StringTable.Lookup(-1251594381), StringTable.Lookup(-1251770107), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day22, StringTable.Lookup(-1251594389), StringTable.Lookup(-1251770116), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day23, StringTable.Lookup(-1251594429), StringTable.Lookup(-1251770153), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day24, StringTable.Lookup(-1251512528), StringTable.Lookup(-1251770162), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day25, StringTable.Lookup(-1251594456), StringTable.Lookup(-1251770207), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day26, StringTable.Lookup(-1251594496), StringTable.Lookup(-1251770216), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day27, StringTable.Lookup(-1251594504), StringTable.Lookup(-1251770253), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day28, StringTable.Lookup(-1251594544), StringTable.Lookup(-1251770262), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day29, StringTable.Lookup(-1251594552), StringTable.Lookup(-1251770291), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day30, StringTable.Lookup(-1251594585), StringTable.Lookup(-1251770332), False),
            New SpreadsheetColumn(SpreadsheetImportFields.Day31, StringTable.Lookup(-1251594606), StringTable.Lookup(-1251770337), False)
        }
    End Function

    ''' <summary>
    ''' The saved first-row setting marks where data starts, and the header sits one row above it at
    ''' index firstRow - 1. A value below 1 is replaced by 1 and saved, so the header is never read
    ''' from index -1.
    ''' </summary>
    Private Function ReadBinCollections(worksheet As ExcelWorksheet) As List(Of BinCollection)
        Dim firstRow As Integer = Settings.getNumericValue(StringTable.Lookup(-1251768330))
        If firstRow < 1 Then
            firstRow = 1
            Settings.setValue(StringTable.Lookup(-1251768330), CStr(1))
            Settings.saveSettings()
        End If
        Dim collectionRecords As New List(Of BinCollection)
        ' Column matching has to happen before any row is read, because ReadBinCollection and
        ' ReadSiteVisits find every cell through getMatchedColumn.
        worksheet.setMatchedColumns(GetBinCollectionColumns(worksheet, worksheet.spreadsheetRows(firstRow - 1)))
        ' Steps by two because each record owns a counts row and the weights row below it. With
        ' firstRow 1 and 7 rows (indices 0 to 6), records start at 1, 3 and 5 and read weights
        ' from 2, 4 and 6.
        For rowIndex As Integer = firstRow To worksheet.spreadsheetRows.Count - 1 Step 2
            ' The first row that throws ends the whole import, and no partial list is returned.
            Try
                Dim collectionRecord As BinCollection = ReadBinCollection(worksheet, rowIndex)
                collectionRecords.Add(collectionRecord)
            Catch ex As RecoverableException
                Throw
            End Try
        Next
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251768363), 0, 0, 0)
        Return collectionRecords
    End Function

    Private Function ReadBinCollection(ByRef worksheet As ExcelWorksheet, rowIndex As Integer) As BinCollection
        Dim collectionRecord As New BinCollection
        ' The flat-fee code list comes from a setting, split on a looked-up separator, and is
        ' rebuilt for every record. The Contains test below is an exact, case-sensitive match on
        ' the whole product code.
        Dim flatFeeCodes As List(Of String) = Split(Settings.getValue(StringTable.Lookup(-1251591884)), StringTable.Lookup(-1251481603)).ToList()
        Dim siteRef As String = worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.SiteRef))
        ' A failed site lookup is not caught here. It goes up to ReadBinCollectionsFromExcel,
        ' which passes a RecoverableException through and wraps any other exception.
        collectionRecord.siteId = BinSite.getSiteByRef(siteRef).id
        collectionRecord.productCode = worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.ProductCode))
        If flatFeeCodes.Contains(collectionRecord.productCode) Then
            collectionRecord.flatFee = True
        Else
            collectionRecord.flatFee = False
        End If
        Try
            ' The price cell is read as a decimal. Any failure becomes a RecoverableException that
            ' gives the row as rowIndex + 1, so index 4 is shown as row 5.
            collectionRecord.price = worksheet.getCellValueDecimal(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.Price), True)
        Catch ex As Exception
            Throw New RecoverableException(StringTable.Lookup(-1251768372) + CStr(rowIndex + 1))
        End Try
        collectionRecord.siteCollections = ReadSiteVisits(worksheet, rowIndex)
        Return collectionRecord
    End Function

    ''' <summary>
    ''' Builds the planned visits for a row pair. Counts come from rowIndex and weights from
    ''' rowIndex + 1, both in the same day column.
    ''' </summary>
    Private Function ReadSiteVisits(ByRef worksheet As ExcelWorksheet, rowIndex As Integer) As List(Of CollectionSite)
        Dim siteVisit As CollectionSite
        Dim dayNumber As Integer
        Dim siteVisits As New List(Of CollectionSite)
        For dayNumber = 1 To 31
            Try
                ' Turns the day number into its SpreadsheetImportFields member by parsing the enum
                ' by name. A name that does not parse throws, and the Catch below then drops that
                ' day.
                Dim dayField As SpreadsheetImportFields = CType([Enum].Parse(GetType(SpreadsheetImportFields), StringTable.Lookup(-1251768414) + dayNumber.ToString()), SpreadsheetImportFields)
                Dim binCount As Integer = worksheet.getCellValueInteger(rowIndex, worksheet.getMatchedColumn(dayField), True)
                Dim binWeight As Integer = worksheet.getCellValueInteger(rowIndex + 1, worksheet.getMatchedColumn(dayField), True)
                siteVisit = New CollectionSite
                siteVisit.day = dayNumber
                siteVisit.plannedBins = binCount
                siteVisit.plannedWeight = binWeight
                ' -1 marks an actual value not yet recorded. GetMissedBinRows, GetSiteWeightRows,
                ' GetIssueRows and GetExtraBinRows stop with a RecoverableException when a stored
                ' visit still has it.
                siteVisit.actualBins = -1
                siteVisit.actualWeight = -1
                siteVisits.Add(siteVisit)
            Catch ex As Exception
            End Try
        Next
        Return siteVisits
    End Function

    ''' <summary>
    ''' Same open, empty-check, read and dispose sequence as ReadBinCollectionsFromExcel, with the
    ''' same exception handling. The difference is that rows go through ReadRouteCollections, one
    ''' row per site visit for a single route and date.
    ''' </summary>
    Friend Function ReadRouteBinCollections() As List(Of BinCollection)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251695703), 0, 0, 0)
        Dim document As ExcelDocument
        Dim worksheet As ExcelWorksheet
        Try
            document = AppEnvironment.CommonLibrary.getExcelFileContents()
            worksheet = document.getSelectedWorksheet()
        Catch ex As RecoverableException
            Throw
        End Try
        If worksheet.spreadsheetRows.Count = 0 Then
            document.Dispose()
            Throw New RecoverableException(StringTable.Lookup(-1251767275))
        End If
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251769386), 0, 0, 0)
        Cursor.Current = Cursors.WaitCursor
        Try
            Return ReadRouteCollections(worksheet)
        Catch ex As RecoverableException
            Throw
        Catch ex As Exception
            Throw New RecoverableException(StringTable.Lookup(-1251769435) + ex.Message)
        Finally
            document.Dispose()
            Cursor.Current = Cursors.Arrow
        End Try
    End Function

    ''' <summary>
    ''' Works like GetBinCollectionColumns but matches against the route-sheet column definitions.
    ''' </summary>
    Private Function GetRouteCollectionColumns(ByRef worksheet As ExcelWorksheet, headerRow As SpreadsheetRow) As List(Of SpreadsheetColumn)
        Dim columns As List(Of SpreadsheetColumn) = GetRouteCollectionColumnDefinitions()
        Dim savedColumns As New Dictionary(Of String, String)
        Dim matchInformation As MatchedColumnInformation
        For Each column As SpreadsheetColumn In columns
            savedColumns.Add(column.settingsParameterName, Settings.getValue(column.settingsParameterName))
        Next
        matchInformation = worksheet.getColumnHeadersInImportSpreadsheet(headerRow, columns, savedColumns)
        Logger.WriteLog(Logger.LogLevel.INFO, matchInformation.infoLine, 0, 0, 0)
        Return matchInformation.fullColumnList
    End Function

    ''' <summary>
    ''' Seven columns, all passing True as the fourth argument. The header texts for site reference,
    ''' product code, actual bins, actual weight and issue are the same lookups that
    ''' GetRouteSheetHeader writes, so those headers line up with these definitions.
    ''' </summary>
    Private Function GetRouteCollectionColumnDefinitions() As List(Of SpreadsheetColumn)
        Return New List(Of SpreadsheetColumn) From {
            New SpreadsheetColumn(SpreadsheetImportFields.SiteRef, StringTable.Lookup(-1251768425), StringTable.Lookup(-1251768441), True, 11),
            New SpreadsheetColumn(SpreadsheetImportFields.ProductCode, StringTable.Lookup(-1251581135), StringTable.Lookup(-1251768466), True, 30),
            New SpreadsheetColumn(SpreadsheetImportFields.PlannedBins, StringTable.Lookup(-1251768515), StringTable.Lookup(-1251768547), True),
            New SpreadsheetColumn(SpreadsheetImportFields.PlannedWeight, StringTable.Lookup(-1251768584), StringTable.Lookup(-1251768614), True),
            New SpreadsheetColumn(SpreadsheetImportFields.ActualBins, StringTable.Lookup(-1251768669), StringTable.Lookup(-1251768697), True),
            New SpreadsheetColumn(SpreadsheetImportFields.ActualWeight, StringTable.Lookup(-1251768727), StringTable.Lookup(-1251768753), True),
            New SpreadsheetColumn(SpreadsheetImportFields.CollectionIssue, StringTable.Lookup(-1251609890), StringTable.Lookup(-1251768813), True)
        }
    End Function

    Private Function ReadRouteCollections(worksheet As ExcelWorksheet) As List(Of BinCollection)
        ' This first-row setting has its own key, separate from the bin import's, so each layout
        ' keeps its own header position. Values below 1 are reset to 1 and saved, as in
        ' ReadBinCollections.
        Dim firstRow As Integer = Settings.getNumericValue(StringTable.Lookup(-1251768843))
        If firstRow < 1 Then
            firstRow = 1
            Settings.setValue(StringTable.Lookup(-1251768843), CStr(firstRow))
            Settings.saveSettings()
        End If
        Dim collectionRecord As BinCollection
        Dim dateText As String
        Dim rowIndex As Integer
        Dim routeColumn, dateColumn As SpreadsheetColumn
        Dim collectionRecords As New List(Of BinCollection)
        worksheet.setMatchedColumns(GetRouteCollectionColumns(worksheet, worksheet.spreadsheetRows(firstRow - 1)))
        Dim selectedRoute As Route = Nothing
        ' The route name is read from one fixed cell named by a saved cell reference, not from a
        ' matched column. routeRow and routeColumnIndex start at 1 and are passed for
        ' getIndicesFromCellReference to fill from that reference.
        Dim routeCellReference As String = Settings.getValue(StringTable.Lookup(-1251768880))
        Dim dateCellReference As String
        Dim routeRow As Integer = 1
        Dim routeColumnIndex As Integer = 1
        ExcelWorksheet.getIndicesFromCellReference(routeCellReference, routeRow, routeColumnIndex)
        ' A SpreadsheetColumn built by hand and marked as matched, with columnIndex set directly,
        ' lets getCellValueString read an arbitrary cell without any header matching.
        routeColumn = New SpreadsheetColumn(SpreadsheetImportFields.RouteName, String.Empty, String.Empty, True)
        routeColumn.columnIndex = routeColumnIndex
        routeColumn.isColumnMatched = True
        selectedRoute = Route.getRouteByName(worksheet.getCellValueString(routeRow, routeColumn))
        Dim collectionDate As DateTime = DateTime.MinValue
        ' The collection date comes from a second configured cell, found the same way as the route
        ' cell.
        dateCellReference = Settings.getValue(StringTable.Lookup(-1251768905))
        Dim dateRow As Integer = 1
        Dim dateColumnIndex As Integer = 1
        ExcelWorksheet.getIndicesFromCellReference(dateCellReference, dateRow, dateColumnIndex)
        dateColumn = New SpreadsheetColumn(SpreadsheetImportFields.CollectionDate, String.Empty, String.Empty, True)
        dateColumn.columnIndex = dateColumnIndex
        dateColumn.isColumnMatched = True
        dateText = worksheet.getCellValueString(dateRow, dateColumn)
        ' An empty date cell stops the import with a message that includes the configured cell
        ' reference.
        If dateText Is Nothing Then
            Throw New RecoverableException(StringTable.Lookup(-1251768940) + dateCellReference + StringTable.Lookup(-1251768987))
        End If
        Try
            ' IsDate and CDate follow the current culture's date rules. Text that is not a date
            ' gives a RecoverableException that quotes it, and any other conversion failure gives
            ' a generic one.
            If IsDate(dateText) Then
                collectionDate = CDate(dateText)
            Else
                Throw New RecoverableException(dateText + StringTable.Lookup(-1251703100))
            End If
        Catch ex As RecoverableException
            Throw
        Catch ex As Exception
            Throw New RecoverableException(StringTable.Lookup(-1251703268))
        End Try
        ' Steps by one, since each data row is a complete visit. The route, year, month and day
        ' apply to every row and come from the two fixed cells read above.
        For rowIndex = firstRow To worksheet.spreadsheetRows.Count - 1
            Try
                collectionRecord = ReadRouteCollection(worksheet, rowIndex)
                collectionRecord.year = collectionDate.Year
                collectionRecord.month = collectionDate.Month
                ' ReadRouteCollection always adds exactly one visit, so index 0 exists. Assigning
                ' through the list indexer compiles only because CollectionSite is a reference
                ' type.
                collectionRecord.siteCollections(0).day = collectionDate.Day
                collectionRecord.routeId = selectedRoute.id
                collectionRecords.Add(collectionRecord)
            Catch ex As IgnoreSiteException
            Catch ex As RecoverableException
                Throw
            End Try
        Next
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251768363), 0, 0, 0)
        Return collectionRecords
    End Function

    ''' <summary>
    ''' Reads a single route-sheet row. The site and product code are looked up against stored data,
    ''' and the price comes from the site's own product list, not from the sheet.
    ''' </summary>
    Private Function ReadRouteCollection(ByRef worksheet As ExcelWorksheet, rowIndex As Integer) As BinCollection
        Dim collectionRecord As New BinCollection
        Dim siteVisit As CollectionSite
        Dim siteRef As String = worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.SiteRef))
        ' A site reference that matches a looked-up marker, compared in upper case, skips the row.
        ' A Nothing reference does not reach ToUpper because AndAlso short-circuits.
        If siteRef IsNot Nothing AndAlso siteRef.ToUpper() = StringTable.Lookup(-1251769041) Then
            Throw New IgnoreSiteException()
        End If
        Dim site As BinSite = Nothing
        Dim matchingPrice As ProductPrice
        Dim priceFound As Boolean
        ' If the site lookup fails and both planned cells are empty, the row is treated as filler
        ' and skipped. If either planned cell holds a value, the import stops with the row number
        ' (rowIndex + 1) and the lookup's message.
        Try
            site = BinSite.getSiteByRef(siteRef)
            collectionRecord.siteId = site.id
        Catch ex As RecoverableException
            If worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.PlannedBins)) Is Nothing AndAlso worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.PlannedWeight)) Is Nothing Then
                Throw New IgnoreSiteException()
            End If
            Throw New RecoverableException(StringTable.Lookup(-1251769070) + CStr(rowIndex + 1) + StringTable.Lookup(-1251769074) + ex.Message)
        End Try
        collectionRecord.productCode = worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.ProductCode))
        matchingPrice = Nothing
        priceFound = False
        ' Linear search of the site's products. The first exact, case-sensitive product code match
        ' supplies the price, and no match stops the import with a message naming the code and the
        ' site.
        For Each candidate As ProductPrice In site.products
            If candidate.productCode = collectionRecord.productCode Then
                matchingPrice = candidate
                priceFound = True
                Exit For
            End If
        Next
        If priceFound Then
            collectionRecord.price = matchingPrice.price
        Else
            Throw New RecoverableException(StringTable.Lookup(-1251597159) + collectionRecord.productCode + StringTable.Lookup(-1251597175) + siteRef + StringTable.Lookup(-1251481103))
        End If
        ' The visit is added before its fields are set. Because CollectionSite is a reference
        ' type, the values assigned below still land in the record.
        collectionRecord.siteCollections = New List(Of CollectionSite)
        siteVisit = New CollectionSite
        collectionRecord.siteCollections.Add(siteVisit)
        ' Each of the four numeric reads has its own Try, so the error message says which value
        ' failed and gives the row as rowIndex + 1.
        Try
            siteVisit.plannedBins = worksheet.getCellValueInteger(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.PlannedBins), True)
        Catch ex As Exception
            Throw New RecoverableException(StringTable.Lookup(-1251769105) + CStr(rowIndex + 1))
        End Try
        Try
            siteVisit.plannedWeight = worksheet.getCellValueInteger(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.PlannedWeight), True)
        Catch ex As Exception
            Throw New RecoverableException(StringTable.Lookup(-1251769161) + CStr(rowIndex + 1))
        End Try
        Try
            siteVisit.actualBins = worksheet.getCellValueInteger(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.ActualBins), True)
        Catch ex As Exception
            Throw New RecoverableException(StringTable.Lookup(-1251769191) + CStr(rowIndex + 1))
        End Try
        Try
            siteVisit.actualWeight = worksheet.getCellValueInteger(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.ActualWeight), True)
        Catch ex As Exception
            Throw New RecoverableException(StringTable.Lookup(-1251769243) + CStr(rowIndex + 1))
        End Try
        Try
            Dim issueText As String = worksheet.getCellValueString(rowIndex, worksheet.getMatchedColumn(SpreadsheetImportFields.CollectionIssue))
            ' ConvertIssue turns the issue text into the value stored on the visit. Any failure is
            ' reported with the row number and the underlying message.
            siteVisit.issue = BulkInvoicingFunctions.ConvertIssue(issueText)
        Catch ex As Exception
            Throw New RecoverableException(StringTable.Lookup(-1251769070) + CStr(rowIndex + 1) + StringTable.Lookup(-1251484354) + ex.Message)
        End Try
        Return collectionRecord
    End Function

    ''' <summary>
    ''' Shows the site editor as a modal dialog. Cancel throws a RecoverableException with no
    ''' message so the caller abandons the edit; otherwise the edited site is returned as Object.
    ''' </summary>
    Friend Function EditBinSite(site As BinSite) As Object
        Dim editForm As New FrmEditSite
        editForm.LoadSite(site)
        If editForm.ShowDialog() = DialogResult.Cancel Then
            Throw New RecoverableException()
        End If
        Return editForm.GetSite()
    End Function

    ''' <summary>
    ''' Same pattern as EditBinSite, applied to a route: Cancel throws a bare RecoverableException,
    ''' and any other result returns the edited route as Object.
    ''' </summary>
    Friend Function EditRoute(selectedRoute As Route) As Object
        Dim editForm As New FrmEditRoute
        editForm.LoadRoute(selectedRoute)
        If editForm.ShowDialog() = DialogResult.Cancel Then
            Throw New RecoverableException()
        End If
        Return editForm.GetRoute()
    End Function

    ''' <summary>
    ''' Packs everything a report needs into one dictionary. Every type stores its number plus two
    ''' looked-up values; the value under the second key is what GetReportTitleRow reads as the
    ''' title.
    ''' </summary>
    Friend Sub WriteReport(reportType As Integer, startDate As DateTime, endDate As DateTime, selectedRoute As Route, collectionDate As DateTime)
        Dim parameters As New Dictionary(Of String, Object)
        parameters.Add(StringTable.Lookup(-1251763318), reportType)
        ' Types 1 and 5 also get a start date, types 2 and 3 a start and end date, and type 4 a
        ' route and a collection date. Any other number adds only the type entry, so the title
        ' lookup in GetReportTitleRow then throws KeyNotFoundException.
        Select Case reportType
            Case 0
                parameters.Add(StringTable.Lookup(-1251763353), StringTable.Lookup(-1251763376))
                parameters.Add(StringTable.Lookup(-1251763392), StringTable.Lookup(-1251595603))
            Case 1
                parameters.Add(StringTable.Lookup(-1251763353), StringTable.Lookup(-1251763406))
                parameters.Add(StringTable.Lookup(-1251763392), StringTable.Lookup(-1251597677))
                parameters.Add(StringTable.Lookup(-1251763410), startDate)
            Case 2
                parameters.Add(StringTable.Lookup(-1251763353), StringTable.Lookup(-1251763431))
                parameters.Add(StringTable.Lookup(-1251763392), StringTable.Lookup(-1251597702))
                parameters.Add(StringTable.Lookup(-1251763410), startDate)
                parameters.Add(StringTable.Lookup(-1251763444), endDate)
            Case 3
                parameters.Add(StringTable.Lookup(-1251763353), StringTable.Lookup(-1251763459))
                parameters.Add(StringTable.Lookup(-1251763392), StringTable.Lookup(-1251763488))
                parameters.Add(StringTable.Lookup(-1251763410), startDate)
                parameters.Add(StringTable.Lookup(-1251763444), endDate)
            Case 4
                parameters.Add(StringTable.Lookup(-1251763353), StringTable.Lookup(-1251763512))
                parameters.Add(StringTable.Lookup(-1251763392), StringTable.Lookup(-1251597761))
                parameters.Add(StringTable.Lookup(-1251763534), selectedRoute)
                parameters.Add(StringTable.Lookup(-1251763546), collectionDate)
            Case 5
                parameters.Add(StringTable.Lookup(-1251763353), StringTable.Lookup(-1251763564))
                parameters.Add(StringTable.Lookup(-1251763392), StringTable.Lookup(-1251597777))
                parameters.Add(StringTable.Lookup(-1251763410), startDate)
        End Select
        ' BasicReport receives BuildReportRows as a callback together with the parameters, and
        ' writeReportToExcel produces the workbook from the rows it returns.
        Dim report As New BasicReport(AppEnvironment.CommonLibrary)
        report.addReport(AddressOf BuildReportRows, parameters)
        report.writeReportToExcel()
    End Sub

    ''' <summary>
    ''' Each report starts with a title row and a blank row. Every type except 0 then adds a
    ''' parameters row and another blank row before its header and data rows.
    ''' </summary>
    Private Function BuildReportRows(ByRef document As ExcelDocument, parameters As Dictionary(Of String, Object)) As List(Of SpreadsheetRow)
        Dim rows As New List(Of SpreadsheetRow)
        rows.Add(GetReportTitleRow(parameters))
        rows.Add(SpreadsheetRow.getBlankRow())
        ' The stored type is an Object compared against integer Case values, so the comparison is
        ' late-bound.
        Select Case parameters(StringTable.Lookup(-1251763318))
            Case 0
                rows.AddRange(GetSiteListRows())
            Case 1
                rows.Add(GetReportParametersRow(parameters))
                rows.Add(SpreadsheetRow.getBlankRow())
                rows.AddRange(GetMissedBinRows(parameters))
            Case 2
                rows.Add(GetReportParametersRow(parameters))
                rows.Add(SpreadsheetRow.getBlankRow())
                rows.AddRange(GetSiteWeightRows(parameters))
            Case 3
                rows.Add(GetReportParametersRow(parameters))
                rows.Add(SpreadsheetRow.getBlankRow())
                rows.AddRange(GetIssueRows(parameters))
            Case 4
                rows.Add(GetReportParametersRow(parameters))
                rows.Add(SpreadsheetRow.getBlankRow())
                ' The route sheet also gets a hidden row of eight cells and a hidden blank row
                ' between the parameters and the visible header.
                rows.Add(GetRouteSheetHiddenRow())
                rows.Add(SpreadsheetRow.getHiddenBlankRow())
                rows.AddRange(GetRouteSheetRows(parameters))
            Case 5
                rows.Add(GetReportParametersRow(parameters))
                rows.Add(SpreadsheetRow.getBlankRow())
                rows.AddRange(GetExtraBinRows(parameters))
        End Select
        Return rows
    End Function

    ''' <summary>
    ''' The title cell uses the same looked-up style that the header rows use for their column
    ''' names.
    ''' </summary>
    Private Function GetReportTitleRow(parameters As Dictionary(Of String, Object)) As SpreadsheetRow
        Dim title As String = CStr(parameters(StringTable.Lookup(-1251763392)))
        Dim row As New SpreadsheetRow
        Dim titleCell As New SpreadsheetCell(title, StringTable.Lookup(-1251607655), 0)
        titleCell.mergeCellsColumns = 7
        row.cells.Add(titleCell)
        Return row
    End Function

    ''' <summary>
    ''' Writes label and value pairs for whichever parameters WriteReport stored for this type. All
    ''' labels share one style. Type 0 gets an empty row, though BuildReportRows never asks for it.
    ''' </summary>
    Private Function GetReportParametersRow(parameters As Dictionary(Of String, Object)) As SpreadsheetRow
        Dim row As New SpreadsheetRow
        Dim reportType As Object = parameters(StringTable.Lookup(-1251763318))
        ' reportType stays an Object, so these comparisons with integers are late-bound.
        If reportType <> 0 Then
            Dim reportRoute As Route
            If reportType = 1 OrElse reportType = 5 Then
                row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251763584), StringTable.Lookup(-1251763593), 0))
                Dim reportDate As DateTime = CDate(parameters(StringTable.Lookup(-1251763410)))
                row.cells.Add(New SpreadsheetCell(reportDate.ToString(StringTable.Lookup(-1251594841))))
            ElseIf reportType = 2 OrElse reportType = 3 Then
                row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251763610), StringTable.Lookup(-1251763593), 0))
                Dim fromDate As DateTime = CDate(parameters(StringTable.Lookup(-1251763410)))
                row.cells.Add(New SpreadsheetCell(fromDate.ToString(StringTable.Lookup(-1251594841))))
                row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251763606), StringTable.Lookup(-1251763593), 0))
                Dim toDate As DateTime = CDate(parameters(StringTable.Lookup(-1251763444)))
                row.cells.Add(New SpreadsheetCell(toDate.ToString(StringTable.Lookup(-1251594841))))
            ElseIf reportType = 4 Then
                row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251763620), StringTable.Lookup(-1251763593), 0))
                reportRoute = CType(parameters(StringTable.Lookup(-1251763534)), Route)
                row.cells.Add(New SpreadsheetCell(reportRoute.name, StringTable.Lookup(-1251607682), 0))
                row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251763645), StringTable.Lookup(-1251763593), 0))
                Dim collectionDate As DateTime = CDate(parameters(StringTable.Lookup(-1251763546)))
                ' The route sheet's collection date uses a different looked-up format from the
                ' dates on the other reports.
                row.cells.Add(New SpreadsheetCell(collectionDate.ToString(StringTable.Lookup(-1251574787)), StringTable.Lookup(-1251607682), 0))
            End If
        End If
        Return row
    End Function

    ''' <summary>
    ''' Begins from a hidden blank row and adds eight cells, the second one empty, so it sits above
    ''' the eight columns of the route-sheet header.
    ''' </summary>
    Private Function GetRouteSheetHiddenRow() As SpreadsheetRow
        Dim row As SpreadsheetRow = SpreadsheetRow.getHiddenBlankRow()
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251763661)))
        row.cells.Add(New SpreadsheetCell(String.Empty))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251475854)))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251475872)))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251475884)))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251475903)))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251475919)))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251475923)))
        Return row
    End Function

    Private Function GetSiteListRows() As List(Of SpreadsheetRow)
        Dim row As SpreadsheetRow
        Dim rows As New List(Of SpreadsheetRow)
        rows.Add(GetSiteListHeader())
        Dim sites As List(Of BinSite) = BinSite.getSites()
        For Each site As BinSite In sites
            row = New SpreadsheetRow
            row.cells.Add(New SpreadsheetCell(site.ref, StringTable.Lookup(-1251607682), 0))
            row.cells.Add(New SpreadsheetCell(site.accountRef))
            row.cells.Add(New SpreadsheetCell(site.name))
            row.cells.Add(New SpreadsheetCell(site.address1))
            row.cells.Add(New SpreadsheetCell(site.address2))
            row.cells.Add(New SpreadsheetCell(site.address3))
            row.cells.Add(New SpreadsheetCell(site.address4))
            row.cells.Add(New SpreadsheetCell(site.address5))
            rows.Add(row)
        Next
        Return rows
    End Function

    Private Function GetSiteListHeader() As SpreadsheetRow
        Dim row As New SpreadsheetRow With {.autoFilter = True}
        Dim headerStyle As String = StringTable.Lookup(-1251607655)
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251768425), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251600664), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251479966), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251625262), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251625198), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251625214), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251625230), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251625246), headerStyle, 0))
        Return row
    End Function

    ''' <summary>
    ''' Covers a single month, taken from the start date. Visits where fewer bins were collected
    ''' than planned are listed for every route, skipping records that already have invoices
    ''' created.
    ''' </summary>
    Private Function GetMissedBinRows(parameters As Dictionary(Of String, Object)) As List(Of SpreadsheetRow)
        Dim siteVisit As CollectionSite
        Dim row As SpreadsheetRow
        Dim collectionRecord As BinCollection
        Dim rows As New List(Of SpreadsheetRow)
        rows.Add(GetMissedBinHeader())
        Dim reportYear, reportMonth As Integer
        Dim currentRoute As Route
        Dim collectionRecords As List(Of BinCollection)
        Dim site As BinSite
        Dim visitDate As DateTime
        Dim reportDate As DateTime = CDate(parameters(StringTable.Lookup(-1251763410)))
        reportYear = reportDate.Year
        reportMonth = reportDate.Month
        For Each currentRoute In Route.getRoutes()
            collectionRecords = BulkInvoicingClient.LoadBinCollections(currentRoute, reportYear, reportMonth)
            For Each collectionRecord In collectionRecords
                If Not collectionRecord.invoicesCreated Then
                    For Each siteVisit In collectionRecord.siteCollections
                        ' A visit still holding -1 from the bin import stops the whole report with
                        ' a message naming its date, site and route. The check comes before the
                        ' comparison, so -1 is never counted as a shortfall.
                        If siteVisit.actualBins = -1 Or siteVisit.actualWeight = -1 Then
                            Dim missingDate As New DateTime(reportYear, reportMonth, siteVisit.day)
                            Dim missingSite As BinSite = BinSite.getSiteById(collectionRecord.siteId)
                            Throw New RecoverableException(StringTable.Lookup(-1251591786) + missingDate.ToString(StringTable.Lookup(-1251574787)) + StringTable.Lookup(-1251591811) + missingSite.ref + StringTable.Lookup(-1251591834) + currentRoute.name + StringTable.Lookup(-1251591855))
                        End If
                        ' A row is written only when actual is below planned: 4 planned and 3
                        ' actual gives a row, while 4 and 4 gives none.
                        If siteVisit.actualBins < siteVisit.plannedBins Then
                            site = BinSite.getSiteById(collectionRecord.siteId)
                            visitDate = New DateTime(reportYear, reportMonth, siteVisit.day)
                            row = New SpreadsheetRow
                            row.cells.Add(New SpreadsheetCell(currentRoute.name, StringTable.Lookup(-1251607682), 0))
                            row.cells.Add(New SpreadsheetCell(site.ref, StringTable.Lookup(-1251607682), 0))
                            row.cells.Add(New SpreadsheetCell(visitDate, StringTable.Lookup(-1251763666), 0))
                            row.cells.Add(New SpreadsheetCell(CDec(siteVisit.plannedBins), StringTable.Lookup(-1251763686), 0))
                            row.cells.Add(New SpreadsheetCell(CDec(siteVisit.actualBins), StringTable.Lookup(-1251763686), 0))
                            rows.Add(row)
                        End If
                    Next
                End If
            Next
        Next
        Return rows
    End Function

    Private Function GetMissedBinHeader() As SpreadsheetRow
        Dim row As New SpreadsheetRow With {.autoFilter = True}
        Dim headerStyle As String = StringTable.Lookup(-1251607655)
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251594809), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251768425), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251580666), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251609784), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251768669), headerStyle, 0))
        Return row
    End Function

    ''' <summary>
    ''' Adds up planned and actual weight for each site over every month from the start month to the
    ''' end date, across all routes. Unlike the missed and extra bin reports, it does not skip
    ''' invoiced records.
    ''' </summary>
    Private Function GetSiteWeightRows(parameters As Dictionary(Of String, Object)) As List(Of SpreadsheetRow)
        Dim siteVisit As CollectionSite
        Dim totals As Dictionary(Of BinSite, CollectionSite)
        Dim row As SpreadsheetRow
        Dim rows As New List(Of SpreadsheetRow)
        rows.Add(GetSiteWeightHeader())
        Dim site As BinSite
        Dim siteTotal As CollectionSite
        Dim monthDate As DateTime = CDate(parameters(StringTable.Lookup(-1251763410)))
        Dim reportYear, reportMonth As Integer
        Dim currentRoute As Route
        Dim collectionRecord As BinCollection
        Dim endDate As DateTime = CDate(parameters(StringTable.Lookup(-1251763444)))
        Dim sites As List(Of BinSite) = BinSite.getSites()
        ' Every site from getSites gets a zero total first. totals(site) below needs getSiteById
        ' to return a BinSite equal to one of these keys, or the indexer throws
        ' KeyNotFoundException.
        totals = New Dictionary(Of BinSite, CollectionSite)
        Dim collectionRecords As List(Of BinCollection)
        Dim totalSite As BinSite
        For Each listedSite As BinSite In sites
            totals.Add(listedSite, New CollectionSite)
        Next
        Dim missingDate As DateTime
        ' A month is included only while the date carried forward by AddMonths is on or before
        ' endDate. AddMonths clips to the month's last day. The date starts on the first of the
        ' start month, so start 31 Jan and end 15 Mar gives 1 Jan, 1 Feb and 1 Mar, and March is
        ' covered.
        monthDate = New DateTime(monthDate.Year, monthDate.Month, 1)
        Do While monthDate <= endDate
            reportYear = monthDate.Year
            reportMonth = monthDate.Month
            For Each currentRoute In Route.getRoutes()
                collectionRecords = BulkInvoicingClient.LoadBinCollections(currentRoute, reportYear, reportMonth)
                For Each collectionRecord In collectionRecords
                    For Each siteVisit In collectionRecord.siteCollections
                        site = BinSite.getSiteById(collectionRecord.siteId)
                        If siteVisit.actualBins = -1 Or siteVisit.actualWeight = -1 Then
                            missingDate = New DateTime(reportYear, reportMonth, siteVisit.day)
                            Throw New RecoverableException(StringTable.Lookup(-1251591786) + missingDate.ToString(StringTable.Lookup(-1251574787)) + StringTable.Lookup(-1251591811) + site.ref + StringTable.Lookup(-1251591834) + currentRoute.name + StringTable.Lookup(-1251591855))
                        End If
                        ' Visits add up per site across routes and months. Two visits of 200 and
                        ' 300 planned weight give a planned total of 500.
                        totals(site).plannedWeight += siteVisit.plannedWeight
                        totals(site).actualWeight += siteVisit.actualWeight
                    Next
                Next
            Next
            monthDate = monthDate.AddMonths(1)
        Loop
        For Each entry As KeyValuePair(Of BinSite, CollectionSite) In totals
            siteTotal = entry.Value
            ' Sites whose total actual weight is zero are left out of the report, even if they had
            ' planned weight.
            If siteTotal.actualWeight <> 0 Then
                totalSite = entry.Key
                row = New SpreadsheetRow
                row.cells.Add(New SpreadsheetCell(totalSite.ref, StringTable.Lookup(-1251607682), 0))
                row.cells.Add(New SpreadsheetCell(CDec(siteTotal.plannedWeight), StringTable.Lookup(-1251763686), 0))
                row.cells.Add(New SpreadsheetCell(CDec(siteTotal.actualWeight), StringTable.Lookup(-1251763686), 0))
                rows.Add(row)
            End If
        Next
        Return rows
    End Function

    Private Function GetSiteWeightHeader() As SpreadsheetRow
        Dim row As New SpreadsheetRow With {.autoFilter = True}
        Dim headerStyle As String = StringTable.Lookup(-1251607655)
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251768425), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251609832), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251768727), headerStyle, 0))
        Return row
    End Function

    ''' <summary>
    ''' Uses the same month-by-month walk as GetSiteWeightRows, but lists each visit with a non-zero
    ''' issue value. Any visit still holding -1 actuals stops the report, and invoiced records are
    ''' not skipped.
    ''' </summary>
    Private Function GetIssueRows(parameters As Dictionary(Of String, Object)) As List(Of SpreadsheetRow)
        Dim siteVisit As CollectionSite
        Dim row As SpreadsheetRow
        Dim rows As New List(Of SpreadsheetRow)
        rows.Add(GetIssueHeader())
        Dim reportYear, reportMonth As Integer
        Dim currentRoute As Route
        Dim collectionRecord As BinCollection
        Dim monthDate, endDate As DateTime
        Dim collectionRecords As List(Of BinCollection)
        Dim missingSite, site As BinSite
        Dim visitDate As DateTime
        monthDate = CDate(parameters(StringTable.Lookup(-1251763410)))
        endDate = CDate(parameters(StringTable.Lookup(-1251763444)))
        monthDate = New DateTime(monthDate.Year, monthDate.Month, 1)
        Do While monthDate <= endDate
            reportYear = monthDate.Year
            reportMonth = monthDate.Month
            For Each currentRoute In Route.getRoutes()
                collectionRecords = BulkInvoicingClient.LoadBinCollections(currentRoute, reportYear, reportMonth)
                For Each collectionRecord In collectionRecords
                    For Each siteVisit In collectionRecord.siteCollections
                        If siteVisit.actualBins = -1 Or siteVisit.actualWeight = -1 Then
                            Dim missingDate As New DateTime(reportYear, reportMonth, siteVisit.day)
                            missingSite = BinSite.getSiteById(collectionRecord.siteId)
                            Throw New RecoverableException(StringTable.Lookup(-1251591786) + missingDate.ToString(StringTable.Lookup(-1251574787)) + StringTable.Lookup(-1251591811) + missingSite.ref + StringTable.Lookup(-1251591834) + currentRoute.name + StringTable.Lookup(-1251591855))
                        End If
                        If siteVisit.issue <> 0 Then
                            site = BinSite.getSiteById(collectionRecord.siteId)
                            visitDate = New DateTime(reportYear, reportMonth, siteVisit.day)
                            row = New SpreadsheetRow
                            row.cells.Add(New SpreadsheetCell(currentRoute.name, StringTable.Lookup(-1251607682), 0))
                            row.cells.Add(New SpreadsheetCell(site.ref, StringTable.Lookup(-1251607682), 0))
                            row.cells.Add(New SpreadsheetCell(visitDate, StringTable.Lookup(-1251763666), 0))
                            ' The stored issue value goes back through ConvertIssue to produce the
                            ' text shown in the cell.
                            row.cells.Add(New SpreadsheetCell(BulkInvoicingFunctions.ConvertIssue(siteVisit.issue), StringTable.Lookup(-1251763666), 0))
                            rows.Add(row)
                        End If
                    Next
                Next
            Next
            monthDate = monthDate.AddMonths(1)
        Loop
        Return rows
    End Function

    Private Function GetIssueHeader() As SpreadsheetRow
        Dim row As New SpreadsheetRow With {.autoFilter = True}
        Dim headerStyle As String = StringTable.Lookup(-1251607655)
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251594809), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251768425), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251580666), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251609890), headerStyle, 0))
        Return row
    End Function

    ''' <summary>
    ''' Builds the editable sheet for one route on one date. Each visit on that day becomes a row
    ''' with the planned values filled in and empty cells for the actual values and the issue.
    ''' </summary>
    Private Function GetRouteSheetRows(parameters As Dictionary(Of String, Object)) As List(Of SpreadsheetRow)
        Dim row As SpreadsheetRow
        Dim validationCell As SpreadsheetCell
        Dim siteVisit As CollectionSite
        Dim rows As New List(Of SpreadsheetRow)
        rows.Add(GetRouteSheetHeader())
        Dim reportRoute As Route = CType(parameters(StringTable.Lookup(-1251763534)), Route)
        Dim collectionRecord As BinCollection
        Dim reportYear, reportMonth As Integer
        Dim site As BinSite
        Dim reportDay As Integer
        Dim collectionRecords As List(Of BinCollection)
        Dim collectionDate As DateTime = CDate(parameters(StringTable.Lookup(-1251763546)))
        reportYear = collectionDate.Year
        reportMonth = collectionDate.Month
        reportDay = collectionDate.Day
        ' Loads the whole month for the route once, and the loop keeps only the visits whose day
        ' matches the requested date.
        collectionRecords = BulkInvoicingClient.LoadBinCollections(reportRoute, reportYear, reportMonth)
        For Each collectionRecord In collectionRecords
            For Each siteVisit In collectionRecord.siteCollections
                If siteVisit.day = reportDay Then
                    site = BinSite.getSiteById(collectionRecord.siteId)
                    row = New SpreadsheetRow
                    row.cells.Add(New SpreadsheetCell(site.name, String.Empty, 0))
                    row.cells.Add(New SpreadsheetCell(site.ref, String.Empty, 0))
                    row.cells.Add(New SpreadsheetCell(collectionRecord.productCode, String.Empty, 0))
                    row.cells.Add(New SpreadsheetCell(CDec(siteVisit.plannedBins), StringTable.Lookup(-1251763686), 0))
                    row.cells.Add(New SpreadsheetCell(CDec(siteVisit.plannedWeight), StringTable.Lookup(-1251763686), 0))
                    ' The two empty cells for actual bins and actual weight take the numeric style
                    ' so entered figures are formatted like the planned values.
                    row.cells.Add(New SpreadsheetCell(String.Empty, StringTable.Lookup(-1251763686), 0))
                    row.cells.Add(New SpreadsheetCell(String.Empty, StringTable.Lookup(-1251763686), 0))
                    ' The issue cell gets a data validation with a looked-up formula. The stop
                    ' error style makes Excel reject an entry that fails the formula and show the
                    ' looked-up title and message.
                    validationCell = New SpreadsheetCell(String.Empty)
                    validationCell.cellValidation = New ValidationProperties()
                    validationCell.cellValidation.formula = StringTable.Lookup(-1251763722)
                    validationCell.cellValidation.showErrorMessage = True
                    validationCell.cellValidation.errorStyle = ExcelDataValidationWarningStyle.stop
                    validationCell.cellValidation.errorTitle = StringTable.Lookup(-1251763718)
                    validationCell.cellValidation.theError = StringTable.Lookup(-1251763769)
                    row.cells.Add(validationCell)
                    rows.Add(row)
                End If
            Next
        Next
        Return rows
    End Function

    ''' <summary>
    ''' Column order matches the row cells built in GetRouteSheetRows: name, reference, product,
    ''' planned bins, planned weight, actual bins, actual weight and issue.
    ''' </summary>
    Private Function GetRouteSheetHeader() As SpreadsheetRow
        Dim row As New SpreadsheetRow With {.autoFilter = True}
        Dim headerStyle As String = StringTable.Lookup(-1251607655)
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251595479), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251768425), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251581135), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251609784), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251609832), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251768669), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251768727), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251609890), headerStyle, 0))
        Return row
    End Function

    ''' <summary>
    ''' Works like GetMissedBinRows for a single month, including the -1 check and the skipping of
    ''' invoiced records, but lists visits where more bins were collected than planned.
    ''' </summary>
    Private Function GetExtraBinRows(parameters As Dictionary(Of String, Object)) As List(Of SpreadsheetRow)
        Dim siteVisit As CollectionSite
        Dim row As SpreadsheetRow
        Dim collectionRecord As BinCollection
        Dim rows As New List(Of SpreadsheetRow)
        rows.Add(GetExtraBinHeader())
        Dim reportYear, reportMonth As Integer
        Dim currentRoute As Route
        Dim collectionRecords As List(Of BinCollection)
        Dim site As BinSite
        Dim visitDate As DateTime
        Dim reportDate As DateTime = CDate(parameters(StringTable.Lookup(-1251763410)))
        reportYear = reportDate.Year
        reportMonth = reportDate.Month
        For Each currentRoute In Route.getRoutes()
            collectionRecords = BulkInvoicingClient.LoadBinCollections(currentRoute, reportYear, reportMonth)
            For Each collectionRecord In collectionRecords
                If Not collectionRecord.invoicesCreated Then
                    For Each siteVisit In collectionRecord.siteCollections
                        If siteVisit.actualBins = -1 Or siteVisit.actualWeight = -1 Then
                            Dim missingDate As New DateTime(reportYear, reportMonth, siteVisit.day)
                            Dim missingSite As BinSite = BinSite.getSiteById(collectionRecord.siteId)
                            Throw New RecoverableException(StringTable.Lookup(-1251591786) + missingDate.ToString(StringTable.Lookup(-1251574787)) + StringTable.Lookup(-1251591811) + missingSite.ref + StringTable.Lookup(-1251591834) + currentRoute.name + StringTable.Lookup(-1251591855))
                        End If
                        ' Here a row is written only when actual exceeds planned: 4 planned and 5
                        ' actual gives a row, while 4 and 4 gives none.
                        If siteVisit.actualBins > siteVisit.plannedBins Then
                            site = BinSite.getSiteById(collectionRecord.siteId)
                            visitDate = New DateTime(reportYear, reportMonth, siteVisit.day)
                            row = New SpreadsheetRow
                            row.cells.Add(New SpreadsheetCell(currentRoute.name, StringTable.Lookup(-1251607682), 0))
                            row.cells.Add(New SpreadsheetCell(site.ref, StringTable.Lookup(-1251607682), 0))
                            row.cells.Add(New SpreadsheetCell(visitDate, StringTable.Lookup(-1251763666), 0))
                            row.cells.Add(New SpreadsheetCell(CDec(siteVisit.plannedBins), StringTable.Lookup(-1251763686), 0))
                            row.cells.Add(New SpreadsheetCell(CDec(siteVisit.actualBins), StringTable.Lookup(-1251763686), 0))
                            rows.Add(row)
                        End If
                    Next
                End If
            Next
        Next
        Return rows
    End Function

    Private Function GetExtraBinHeader() As SpreadsheetRow
        Dim row As New SpreadsheetRow With {.autoFilter = True}
        Dim headerStyle As String = StringTable.Lookup(-1251607655)
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251594809), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251768425), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251580666), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251609784), headerStyle, 0))
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251768669), headerStyle, 0))
        Return row
    End Function
End Module
