' Imports journal lines from a spreadsheet worksheet into the journal entry form, checks them and
' posts them as journals, with optional reversal journals. It can also write the form's lines to a
' CSV file in the same column order. One form instance, the imported HeaderData list, the pending
' flag and the lookup-loaded flag are module-level state shared by every call. Each Friend entry
' point opens an accounts session, does its work and closes the session in a Finally block. Import
' runs through getCommonData, processSpreadsheetData (which calls getLineInfoFromSpreadsheet for
' each row), enterErroneousSpreadsheetRows and enterFilteredInformation, and posting runs
' CreateAndPostTransactions over the same list.
Imports AdvantageCommonCode

''' <summary>
''' Module containing the import journal functionality.
''' </summary>
Module JournalEntryImport

#Region "Module level variables"

    ''' <summary>
    ''' Instance of the JournalEntry form.
    ''' </summary>
    Private JournalEntryForm As FrmJournalEntry = Nothing

    ''' <summary>
    ''' List of Nominal journal account lines.
    ''' </summary>
    Private importJournalEntryList As List(Of HeaderData) = Nothing

    ''' <summary>
    ''' Boolean determining if the data has been imported.
    ''' </summary>
    Friend IsImportPending As Boolean = False

    ''' <summary>
    ''' Boolean determining whether common journal data is retrieved from the database.
    ''' </summary>
    Private commonDataRetrieved As Boolean = False

    ''' <summary>
    ''' Popup panel shown whilst information is being imported.
    ''' </summary>
    Private popupPanel As Panel = Nothing

    ''' <summary>
    ''' Progress bar on the popup panel. 
    ''' </summary>
    Private popupProgress As ProgressBar = Nothing

    ''' <summary>
    ''' Label on the popup panel.
    ''' </summary>
    Private popupPanelLabel As Label = Nothing

#End Region ' "Module level variables"

#Region "Subs and functions"

    ''' <summary>
    ''' Runs at the start of the import journal function, shows the journal import form.
    ''' </summary>
    Friend Sub ShowJournalEntryForm()
        ' A new FrmJournalEntry replaces any earlier instance held in JournalEntryForm, so every
        ' later call in the module works on this form and not on one opened before.
        AppEnvironment.DefaultStatus = "Import Journal"
        JournalEntryForm = New FrmJournalEntry
        ' Puts the new form's grids and buttons into the state with no import before any lookup
        ' data is loaded.
        resetForm()
        getInitialData()
        ' commonDataRetrieved is module-level, so it can already be True from an earlier form and
        ' getCommonData then loads nothing. When loading fails the form is not shown, and
        ' getInitialData has already reported any error that carried text.
        If commonDataRetrieved Then JournalEntryForm.Show()
    End Sub

    ''' <summary>
    ''' Retrieves common data.
    ''' </summary>
    Private Sub getInitialData()
        Try
            ' getCommonData runs inside an open session. Every entry point in this module opens
            ' the session with the same arguments and closes it in its own Finally block.
            SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.nominalParameter, False, 0, 0, False, False)
            getCommonData()
        Catch ex As SageAccountsExclusiveModeException
            ' Catch clauses are tried in order, so the exclusive-mode case gets its own
            ' information message before the general recoverable and fallback handlers.
            MessageBox.Show("Other Sage Companies Open" & vbNewLine & "Set the Company to Exclusive Mode and try again.", "Import Journal", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As RecoverableException
            ' A RecoverableException raised with no text ends the operation silently: nothing is
            ' shown and nothing is logged.
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, "Import Journal Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Logger.WriteLog(Logger.LogLevel.INFO, ex.Message, 0, 0, 0)
            End If
        Catch ex As Exception
            ' Unexpected exceptions are logged at ERROR level, while recoverable ones are logged
            ' at INFO level above.
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            MessageBox.Show(ex.Message, "Import Journal Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The Finally block also runs when OpenSession itself threw, so CloseSession is called
            ' whether or not a session was opened.
            Cursor.Current = Cursors.Arrow
            ' The popup fields are assigned only in ImportSpreadsheet, PostImportedEntries and
            ' RefreshReferenceData. On the first ShowJournalEntryForm call they still hold Nothing
            ' here, and on later calls they refer to the controls of the previous form instance.
            ProgressReporter.ReportProgress(0, String.Empty, popupProgress, popupPanelLabel, JournalEntryForm)
            JournalEntryForm.ProgressPanel.Hide()
            SageAccountsSession.CloseSession(False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the form to its initial state.
    ''' </summary>
    Private Sub resetForm()
        ' TitleGrid holds the error lines for each row. enterErroneousSpreadsheetRows only appends
        ' to it, and this is the one place its rows are removed.
        JournalEntryForm.TitleGrid.Rows.Clear()
        JournalEntryForm.TitleGrid.Hide()
        ' EntriesGrid is restyled but keeps its rows; enterFilteredInformation clears them at the
        ' start of the next display.
        GridHelper.StyleGrid(JournalEntryForm.EntriesGrid, False)
        ' The Post and Header buttons are made visible here and again at the end of
        ' enterFilteredInformation.
        JournalEntryForm.PostButton.Visible = True
        JournalEntryForm.HeaderButton.Visible = True
    End Sub

    ''' <summary>
    ''' Gets the initial spreadsheet data and puts onto the form.
    ''' </summary>
    Friend Sub ImportSpreadsheet()
        ' The wait cursor and progress panel are shown before OpenSession, so they are visible
        ' during session opening and the lookup load as well.
        Cursor.Current = Cursors.WaitCursor
        JournalEntryForm.ProgressPanel.Show()
        ' The three popup fields are pointed at the current form's controls, so every
        ' ReportProgress call during this import updates this form.
        popupPanel = JournalEntryForm.ProgressPanel
        popupProgress = JournalEntryForm.Progress
        popupPanelLabel = JournalEntryForm.ProgressLabel
        Try
            SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.nominalParameter, False, 0, 0, False, False)
            ' getAndImportSpreadsheet handles a failed file selection and a recoverable
            ' row-processing error itself and returns normally. The exception for an empty sheet
            ' is not handled there and arrives at the catches below.
            getAndImportSpreadsheet()
        Catch ex As SageAccountsExclusiveModeException
            MessageBox.Show("Other Sage Companies Open" & vbNewLine & "Set the Company to Exclusive Mode and try again.", "Import Journal", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As RecoverableException
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, "Import Journal Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Logger.WriteLog(Logger.LogLevel.INFO, ex.Message, 0, 0, 0)
            End If
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            MessageBox.Show(ex.Message, "Import Journal Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor.Current = Cursors.Arrow
            ProgressReporter.ReportProgress(0, String.Empty, popupProgress, popupPanelLabel, JournalEntryForm)
            JournalEntryForm.ProgressPanel.Hide()
            SageAccountsSession.CloseSession(False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the journal list to the specified list.
    ''' </summary>
    ''' <param name="transactionImports">Transactions to set.</param>
    Friend Sub SetImportedHeaders(transactionImports As List(Of HeaderData))
        ' The list is stored by reference. It becomes the set that GetBalanceErrors checks and
        ' CreateAndPostTransactions posts, until the next import replaces it with a new list.
        importJournalEntryList = transactionImports
    End Sub

    ''' <summary>
    ''' Ensures each transaction import balances.
    ''' </summary>
    ''' <returns>List of strings detailing whether each import is OK or has errors.</returns>
    Friend Function GetBalanceErrors() As List(Of String)
        ' Checks whichever list is current: the one built by the last import or the one most
        ' recently passed to SetImportedHeaders.
        Return HeaderData.ensureTransactionImportsBalance(importJournalEntryList)
    End Function

    ''' <summary>
    ''' Posts the imported transactions and resets the form.
    ''' </summary>
    Friend Sub PostImportedEntries()
        Cursor.Current = Cursors.WaitCursor
        ' Same setup as ImportSpreadsheet, so the posting progress shows on this form's panel.
        JournalEntryForm.ProgressPanel.Show()
        popupPanel = JournalEntryForm.ProgressPanel
        popupProgress = JournalEntryForm.Progress
        popupPanelLabel = JournalEntryForm.ProgressLabel
        Try
            SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.nominalParameter, False, 0, 0, False, False)
            ' PostJournalEntries catches the RecoverableException that CreateAndPostTransactions
            ' throws when any line fails. Even after a partly failed post, control therefore
            ' reaches the two lines below and the import is cleared from the form. Only other
            ' exception types skip them.
            PostJournalEntries()
            ' Clearing the flag marks that no import is waiting to be posted. Rows already posted
            ' are not part of any later pending import.
            IsImportPending = False
            resetForm()
        Catch ex As RecoverableException
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, "Import Journal Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Logger.WriteLog(Logger.LogLevel.INFO, ex.Message, 0, 0, 0)
            End If
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            MessageBox.Show(ex.Message, "Import Journal Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor.Current = Cursors.Arrow
            ProgressReporter.ReportProgress(0, String.Empty, popupProgress, popupPanelLabel, JournalEntryForm)
            SageAccountsSession.CloseSession(False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Discards the imported data and returns the form to its initial state.
    ''' </summary>
    Friend Sub ReturnToEntryGrid()
        ' Only the flag and the form are reset. importJournalEntryList keeps its entries until the
        ' next import or a SetImportedHeaders call replaces it.
        IsImportPending = False
        resetForm()
    End Sub

    ''' <summary>
    ''' Reloads the common journal data.
    ''' </summary>
    Friend Sub RefreshReferenceData()
        Cursor.Current = Cursors.WaitCursor
        JournalEntryForm.ProgressPanel.Show()
        popupPanel = JournalEntryForm.ProgressPanel
        popupProgress = JournalEntryForm.Progress
        popupPanelLabel = JournalEntryForm.ProgressLabel
        Try
            SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.nominalParameter, False, 0, 0, False, False)
            ' Forces a fresh load of all eight lookup lists, even when they were loaded earlier in
            ' this session of the module.
            processNewSpreadsheet()
        Catch ex As RecoverableException
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, "Import Journal Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Logger.WriteLog(Logger.LogLevel.INFO, ex.Message, 0, 0, 0)
            End If
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            MessageBox.Show(ex.Message, "Import Journal Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor.Current = Cursors.Arrow
            ProgressReporter.ReportProgress(0, String.Empty, popupProgress, popupPanelLabel, JournalEntryForm)
            JournalEntryForm.ProgressPanel.Hide()
            SageAccountsSession.CloseSession(False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Retrieves the common data and hides the popup panel.
    ''' </summary>
    Private Sub processNewSpreadsheet()
        ' getCommonData loads only while commonDataRetrieved is False, so the flag is cleared
        ' first and the lists are fetched again.
        commonDataRetrieved = False
        getCommonData()
        ' The progress controls are reset and the panel hidden inside the Try block. The caller's
        ' Finally block does the same again, so a successful refresh ends with the panel hidden
        ' either way.
        ProgressReporter.ReportProgress(0, String.Empty, popupProgress, popupPanelLabel, JournalEntryForm)
        JournalEntryForm.ProgressPanel.Hide()
    End Sub

    ''' <summary>
    ''' Gets the spreadsheet and enters the information onto the Journal Entry screen.
    ''' </summary>
    Private Sub getAndImportSpreadsheet()
        ' The lookups load before the list is replaced. A failure here leaves the previous
        ' import's list untouched and no file is requested.
        getCommonData()
        ' Each import starts a new list, so entries from an earlier import are discarded even when
        ' that import was still pending.
        importJournalEntryList = New List(Of HeaderData)
        Dim importFileExcel As ExcelDocument
        Dim importSpreadsheet As ExcelWorksheet
        GridHelper.StyleGrid(JournalEntryForm.TitleGrid, False)
        GridHelper.StyleGrid(JournalEntryForm.EntriesGrid, False)
        Logger.WriteLog(Logger.LogLevel.INFO, "Start converting spreadsheet into transactions.", 0, 0, 0)
        ' Progress moves to 10 while the file is chosen and read, and to 50 once the sheet has
        ' rows.
        ProgressReporter.ReportProgress(10, "Process spreadsheet", popupProgress, popupPanelLabel, JournalEntryForm)
        Try
            ' A RecoverableException while getting the file or its selected worksheet ends the
            ' import with no message and no flag change. The list is left empty, because it was
            ' already replaced above.
            importFileExcel = AppEnvironment.CommonLibrary.getExcelFileContents()
            importSpreadsheet = importFileExcel.getSelectedWorksheet()
        Catch e As RecoverableException
            Return
        End Try

        ' A worksheet with no rows at all throws here, and the entry point shows the message. A
        ' sheet that has only its header row passes this check and produces no entries.
        If importSpreadsheet.spreadsheetRows.Count = 0 Then Throw New RecoverableException("No information present on the selected sheet of the spreadsheet.")
        Logger.WriteLog(Logger.LogLevel.INFO, "Spreadsheet loaded.", 0, 0, 0)
        ProgressReporter.ReportProgress(50, "Processing spreadsheet data.", popupProgress, popupPanelLabel, JournalEntryForm)
        Try
            processSpreadsheetData(importSpreadsheet)
        Catch ex As RecoverableException
            ' A recoverable error from row processing is shown and logged here and not passed up,
            ' and IsImportPending is not set. Any rows already added to the list stay in it.
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, "Import Journal Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Logger.WriteLog(Logger.LogLevel.INFO, ex.Message, 0, 0, 0)
            End If
            Return
        Catch
            ' Other exceptions are rethrown to the entry point after the Finally block below has
            ' disposed of the workbook.
            Throw
        Finally
            ' The workbook is disposed on every exit from this Try block, which is only reached
            ' after the sheet's rows have been read into memory.
            importFileExcel.Dispose()
        End Try
        ' The flag is set even when every row had errors and the list is empty, so an import with
        ' errors only still counts as pending.
        IsImportPending = True
        ' Entries are placed on the grid only after all rows are processed and the error grid is
        ' filled.
        enterFilteredInformation()
    End Sub

    ''' <summary>
    ''' Retrieves the common journal data.
    ''' </summary>
    Private Sub getCommonData()
        ' The lookup lists are read from the accounts once per module lifetime, and again when
        ' RefreshReferenceData clears the flag. getAndImportSpreadsheet calls this before any row
        ' is read.
        If commonDataRetrieved = False Then
            ' Progress is reported at 10 even when this runs from RefreshReferenceData, which
            ' itself starts from the panel just shown.
            ProgressReporter.ReportProgress(10, "Load common data.", popupProgress, popupPanelLabel, JournalEntryForm)
            ' The eight lookup lists load in a fixed order, all with the journal filter. If any
            ' call throws, the remaining ones do not run.
            DepartmentFunctions.DepartmentCode.getDepartmentCodes(TALLEREX.Constants.AccountFilter.Nominal_Journal, True, False, False, Nothing)
            NominalFunctions.NominalCode.getNominalCodes(TALLEREX.Constants.AccountFilter.Nominal_Journal, True, False, Nothing)
            TaxFunctions.TaxCode.getTaxCodes(TALLEREX.Constants.AccountFilter.Nominal_Journal, True)
            CharityFundFunctions.CharityFund.getCharityFunds(TALLEREX.Constants.AccountFilter.Nominal_Journal, True, False, False, Nothing)
            ProjectFunctions.Project.getProjects(TALLEREX.Constants.AccountFilter.Nominal_Journal, True, True, False, Nothing, Nothing)
            CostCodeFunctions.CostCode.getCostCodes(TALLEREX.Constants.AccountFilter.Nominal_Journal, True, True, False, Nothing)
            CurrencyFunctions.Currency.getCurrencies(TALLEREX.Constants.AccountFilter.Nominal_Journal, True)
            SetupDataFunctions.SetupData.getSetupData(TALLEREX.Constants.AccountFilter.Nominal_Journal, True)
            ' The flag is set only after all eight loads return. After a failure it stays False,
            ' so the next call reloads all eight from the start.
            commonDataRetrieved = True
        End If
    End Sub

    ''' <summary>
    ''' Retrieves the columns present in the import journal file.
    ''' </summary>
    ''' <param name="spreadsheet">The import spreadsheet.</param>
    ''' <param name="columnHeaderRow">The row that has the column headers.</param>
    ''' <returns>Column definitions of columns present in the spreadsheet.</returns>
    Private Function getImportFileHeaders(ByRef spreadsheet As ExcelWorksheet, ByVal columnHeaderRow As SpreadsheetRow) As List(Of SpreadsheetColumn)
        ' For each expected column it looks up the settings value stored under that column's
        ' parameter name and passes it to the worksheet's matching along with the definitions.
        Dim columnDefinitions As List(Of SpreadsheetColumn) = getColumnDefinitions1()
        Dim matchedSettings As New Dictionary(Of String, String)
        For Each column As SpreadsheetColumn In columnDefinitions
            matchedSettings.Add(column.settingsParameterName, Settings.getValue(column.settingsParameterName))
        Next
        Dim columnHeaders As MatchedColumnInformation = spreadsheet.getColumnHeadersInImportSpreadsheet(columnHeaderRow, columnDefinitions, matchedSettings)
        Logger.WriteLog(Logger.LogLevel.INFO, columnHeaders.infoLine, 0, 0, 0)
        ' Only the full column list is returned; the information line from the match is written to
        ' the log and then dropped.
        Return columnHeaders.fullColumnList
    End Function
    ''' <summary>
    ''' Uses the same matching as getImportFileHeaders but over getColumnDefinitions2's layout.
    ''' processSpreadsheetData uses this layout, and the export writes its header row and data cells
    ''' in the same order.
    ''' </summary>
    Private Function getImportFileHeaders2(ByRef spreadsheet As ExcelWorksheet, ByVal columnHeaderRow As SpreadsheetRow) As List(Of SpreadsheetColumn)
        Dim columnDefinitions As List(Of SpreadsheetColumn) = getColumnDefinitions2()
        Dim matchedSettings As New Dictionary(Of String, String)
        For Each column As SpreadsheetColumn In columnDefinitions
            ' Dictionary.Add throws ArgumentException on a repeated key, so every
            ' settingsParameterName in the definition list passed in must be distinct.
            matchedSettings.Add(column.settingsParameterName, Settings.getValue(column.settingsParameterName))
        Next
        ' The worksheet matches the header row against the definitions and their setting values.
        ' The returned column list is what processSpreadsheetData passes to setMatchedColumns.
        Dim columnHeaders As MatchedColumnInformation = spreadsheet.getColumnHeadersInImportSpreadsheet(columnHeaderRow, columnDefinitions, matchedSettings)
        Logger.WriteLog(Logger.LogLevel.INFO, columnHeaders.infoLine, 0, 0, 0)
        Return columnHeaders.fullColumnList
    End Function

    ''' <summary>
    ''' Retrieves the index of this particular column.
    ''' </summary>
    ''' <param name="spreadsheet">Spreadsheet to check populated column indexes.</param>
    ''' <param name="paramText">Parameter name for this column definition.</param>
    ''' <param name="columnText">Text to be imported by this column.</param>
    ''' <param name="fieldLength">Length of how long the text can be.</param>
    ''' <param name="allowBlankColumn">Whether a blank setting is looked up.</param>
    ''' <returns>Column index of the column specified.</returns>
    Private Function getColumnIndex(ByRef spreadsheet As ExcelWorksheet, ByVal paramText As String, ByVal columnText As String, ByVal fieldLength As Integer, ByVal allowBlankColumn As Boolean) As Integer
        ' When allowBlankColumn is False, an empty setting means the column is not configured and
        ' -1 is returned. When it is True, the blank setting still goes on to the index lookup.
        If allowBlankColumn = False AndAlso Settings.getValue(paramText).Equals(String.Empty) Then Return -1
        ' The column index comes from the setting's text, not from the definition's number.
        Dim columnIndex As Integer = ExcelWorksheet.getColumnIndex(Settings.getValue(paramText))
        ' A configured column that the sheet does not contain raises a RecoverableException naming
        ' the setting value, the field and fieldLength.
        If spreadsheet.checkColumnExists(columnIndex) = False Then Throw New RecoverableException("Column '" & Settings.getValue(paramText) & "' specified for " & columnText & " does not exist within the spreadsheet. Increase length of column so that it contains up to " & fieldLength & " characters.")
        Return columnIndex
    End Function

    ''' <summary>
    ''' Determines the column definitions of the import spreadsheet.
    ''' </summary>
    ''' <returns>Column definitions.</returns>
    Private Function getColumnDefinitions1() As List(Of SpreadsheetColumn)
        ' Each entry pairs a settings parameter name with a display name and a Boolean; a few
        ' entries add a trailing length.
        Return New List(Of SpreadsheetColumn) From {
            New SpreadsheetColumn(1, "JournalNominalAccountRefColumn", "Reference", True, 2), ' transaction ref
            New SpreadsheetColumn(2, "JournalNominalDateColumn", "Date", True, 8), ' journal date
            New SpreadsheetColumn(4, "JournalNominalAccountNominalCodeColumn", "Line Nominal Code", False), ' line Nominal code
            New SpreadsheetColumn(5, "JournalNominalAccountDepartmentCodeColumn", "Department", True), ' line Department code
            New SpreadsheetColumn(6, "JournalNominalAccountExtraRefColumn", "Line Ref", False, 30), ' line Ref 2
            New SpreadsheetColumn(7, "JournalNominalAccountDetailsColumn", "Line Details", False, 60), ' line Details
            New SpreadsheetColumn(8, "JournalNominalAccountDebitColumn", "Line Net (debit)", True),
            New SpreadsheetColumn(9, "JournalNominalAccountTaxCodeColumn", "Line Net (credit)", True),
            New SpreadsheetColumn(14, "JournalNominalAccountProjectOnlyJournalType", "Transaction category", False),
            New SpreadsheetColumn(16, "JournalNominalAccountCharityColumn", "Category reference", False),
            New SpreadsheetColumn(3, "JournalNominalReversalDateColumn", "Journal Reversal Date", True, 8), ' reversal date
            New SpreadsheetColumn(10, "JournalNominalReversalColumn", "Reverse Journal", True),
            New SpreadsheetColumn(11, "JournalNominalAccountTaxCodeColumn", "Line Tax Code", False), ' Tax Code
            New SpreadsheetColumn(12, "JournalNominalAccountExtraRefColumn1", "Sub Ref", False),
            New SpreadsheetColumn(13, "JournalNominalAccountExtraRefColumn2", "Tax Ref", False),
            New SpreadsheetColumn(15, "JournalNominalAccountTaxCodeColumn2", "Tax", False)
        }
    End Function
    ''' <summary>
    ''' Defines fourteen entries in the same order as CreateExportHeaderRow's labels and
    ''' getHeaderInImportFileFormat's cells, from Line Ref through Charity.
    ''' </summary>
    Private Function getColumnDefinitions2() As List(Of SpreadsheetColumn)
        Return New List(Of SpreadsheetColumn) From {
            New SpreadsheetColumn(6, "JournalNominalAccountExtraRefColumn", "Line Ref", False, 30), ' line Ref 2
            New SpreadsheetColumn(5, "JournalNominalAccountDepartmentCodeColumn", "Department", True), ' line Department code
            New SpreadsheetColumn(42, "JournalNominalAccountReverseJournalColumn", "Reverse Journal", False),
            New SpreadsheetColumn(43, "JournalNominalReversalDateColumn", "Reversal Date", False),
            New SpreadsheetColumn(3, "JournalNominalAccountRefColumn", "Reference", True, 8), ' transaction ref
            New SpreadsheetColumn(4, "JournalNominalAccountNominalCodeColumn", "Line Nominal Code", False), ' line Nominal code
            New SpreadsheetColumn(7, "JournalNominalAccountDetailsColumn", "Line Details", False, 60), ' line Details
            New SpreadsheetColumn(44, "JournalNominalAccountNetAmountDebitColumn", "Line Net (debit)", False), ' line net amount debit
            New SpreadsheetColumn(45, "JournalNominalAccountNetAmountCreditColumn", "Line Net (credit)", False), ' line net amount credit
            New SpreadsheetColumn(9, "JournalNominalAccountTaxCodeColumn", "Line Tax Code", True), ' line tax code
            New SpreadsheetColumn(14, "JournalNominalAccountProjectOnlyJournalType", "Transaction category", False),
            New SpreadsheetColumn(15, "JournalNominalAccountCostCodeRefColumn", "Category reference", False),
            New SpreadsheetColumn(46, "JournalNominalAccountJournalTypeColumn", "Journal Type", False),
            New SpreadsheetColumn(16, "JournalNominalAccountCharityColumn", "Charity", False)
        }
    End Function

    ''' <summary>
    ''' Process and validate the spreadsheet.
    ''' </summary>
    ''' <param name="spreadsheet">Spreadsheet to process.</param>
    Private Sub processSpreadsheetData(ByVal spreadsheet As ExcelWorksheet)
        ' Row 0 is taken as the header row for column matching, so data rows start at index 1.
        Dim currentRow As Integer = 0
        Dim concurrentColumnHeaders As New Dictionary(Of Integer, List(Of String))
        ProgressReporter.ReportProgress(20, "Processing header data.", popupProgress, popupPanelLabel, JournalEntryForm)
        ' The matched columns have to be registered before any getMatchedColumn call in
        ' getLineInfoFromSpreadsheet.
        spreadsheet.setMatchedColumns(getImportFileHeaders2(spreadsheet, spreadsheet.spreadsheetRows(currentRow)))
        For currentRow = 1 To spreadsheet.spreadsheetRows.Count - 1
            ' Progress during the row loop runs from 50 to just under 60. With 101 rows, row 50
            ' gives 50 + 500 / 101 = 54.95, which CInt rounds to 55.
            ProgressReporter.ReportProgress(CInt(50 + ((currentRow * 10) / spreadsheet.spreadsheetRows.Count)), "Processing row number " & currentRow & ".", popupProgress, popupPanelLabel, JournalEntryForm)
            ' A RecoverableException for one row is caught and dropped, so that row appears
            ' neither in the list nor among the errors, and the loop continues.
            Try
                Dim importSpread As HeaderData = getLineInfoFromSpreadsheet(spreadsheet, currentRow)
                ' A row with any line error goes only to the error dictionary, keyed by its
                ' one-based row number, and a clean row goes only to the import list. Each row's
                ' number is used once, so Add never sees a repeated key.
                If importSpread.lineErrors.Count > 0 Then
                    concurrentColumnHeaders.Add(importSpread.spreadsheetRowNumber, importSpread.lineErrors)
                Else
                    importJournalEntryList.Add(importSpread)
                End If
            Catch ex As RecoverableException
            End Try
        Next currentRow
        ' Errors are shown only after every row has been read, so TitleGrid receives all failing
        ' rows in one pass.
        enterErroneousSpreadsheetRows(concurrentColumnHeaders)
        Logger.WriteLog(Logger.LogLevel.INFO, "Spreadsheet processed and ready for data entry.", 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, "Start entering information or 'Export Defaults' if template required.", 0, 0, 0)
    End Sub

    ''' <summary>
    ''' Gets the transaction details from the spreadsheet and validates certain fields.
    ''' </summary>
    ''' <param name="spreadsheet">Spreadsheet to check populated column indexes.</param>
    ''' <param name="currentRow">Row to process.</param>
    ''' <returns>A structured header data object.</returns>
    Private Function getLineInfoFromSpreadsheet(ByRef spreadsheet As ExcelWorksheet, ByVal currentRow As Integer) As HeaderData
        ' Each spreadsheet row becomes one HeaderData with exactly one split, and every value
        ' below goes into splits(0) or the header itself.
        Dim header As New HeaderData
        header.splits.Add(New SplitData())
        Dim checkString As String
        ' The stored number is one-based, so row index 4 is recorded as 5. processSpreadsheetData
        ' uses this number as the error dictionary key.
        header.spreadsheetRowNumber = currentRow + 1
        ' The nominal code text is taken as it is; any check on it is left to the two validation
        ' calls at the end of this method.
        header.splits(0).nominalCode = spreadsheet.getCellValueString(currentRow, spreadsheet.getMatchedColumn(SpreadsheetImportFields.JournalNominalAccountNominalCodeColumn))
        Try
            ' Text that is not a whole number from 0 to 65535 adds a line error for this row.
            header.splits(0).departmentCode = CUShort(spreadsheet.getCellValueString(currentRow, spreadsheet.getMatchedColumn(SpreadsheetImportFields.JournalNominalAccountDepartmentCodeColumn)))
        Catch
            header.lineErrors.Add("Department code of " & spreadsheet.getCellValueString(currentRow, spreadsheet.getMatchedColumn(SpreadsheetImportFields.JournalNominalAccountDepartmentCodeColumn)) & " is not recognised")
        End Try
        Try
            ' A blank date cell is replaced with today's date as text before the IsDate test, so
            ' an empty Date column never produces an error.
            checkString = spreadsheet.getCellValueString(currentRow, spreadsheet.getMatchedColumn(SpreadsheetImportFields.JournalNominalDateColumn))
            If checkString = String.Empty Then checkString = Format(Now, "dd/MM/yyyy")
            If IsDate(checkString) Then
                header.DATE = CDate(checkString)
            Else
                header.lineErrors.Add(checkString & " is not a recognised date format.")
            End If
        Catch
            ' If reading the cell throws, checkString was never assigned, so the message starts
            ' with a space and has no value in front of it.
            header.lineErrors.Add(" is not a recognised date format.")
        End Try
        Try
            ' CBool accepts True, False or numeric text, so "1" sets the flag. A blank or
            ' unrecognised cell throws, and doReversal keeps its earlier value without any error.
            header.doReversal = CBool(spreadsheet.getCellValueString(currentRow, spreadsheet.getMatchedColumn(SpreadsheetImportFields.JournalNominalAccountReverseJournalColumn)))
        Catch
        End Try
        Try
            checkString = spreadsheet.getCellValueString(currentRow, spreadsheet.getMatchedColumn(SpreadsheetImportFields.JournalNominalReversalDateColumn))
            ' A blank reversal date also defaults to today, even when Reverse Journal is False.
            If checkString = String.Empty Then checkString = Format(Now, "dd/MM/yyyy")
            If IsDate(checkString) Then
                header.reversalDate = CDate(checkString)
            Else
                header.lineErrors.Add(checkString & " is not a recognised date format.")
            End If
        Catch
            header.lineErrors.Add(" is not a recognised date format.")
        End Try
        header.ref = spreadsheet.getCellValueString(currentRow, spreadsheet.getMatchedColumn(SpreadsheetImportFields.JournalNominalAccountRefColumn))
        header.splits(0).details = spreadsheet.getCellValueString(currentRow, spreadsheet.getMatchedColumn(SpreadsheetImportFields.JournalNominalAccountDetailsColumn))
        Try
            ' The debit is read as a Double and converted with CDec. A CellValidationException
            ' becomes a line error, while an unmatched column leaves the amount at the value
            ' HeaderData set when it was created.
            header.splits(0).netAmountDebit = CDec(spreadsheet.getCellValueDouble(currentRow, spreadsheet.getMatchedColumn(SpreadsheetImportFields.JournalNominalAccountNetAmountDebitColumn), True))
        Catch ex As CellValidationException
            header.lineErrors.Add(ex.Message)
        Catch ex As ColumnNotMatchedException
        End Try
        Try
            header.splits(0).netAmountCredit = CDec(spreadsheet.getCellValueDouble(currentRow, spreadsheet.getMatchedColumn(SpreadsheetImportFields.JournalNominalAccountNetAmountCreditColumn), True))
        Catch ex As CellValidationException
            header.lineErrors.Add(ex.Message)
        Catch ex As ColumnNotMatchedException
        End Try
        ' Any amount finer than pennies is rejected: 12.345 rounds to 12.34, which differs and
        ' adds an error, while 12.30 equals its rounded value and passes.
        If header.splits(0).netAmountDebit <> Math.Round(header.splits(0).netAmountDebit, 2) Then header.lineErrors.Add("Net debit amount of " & header.splits(0).netAmountDebit & " has too many decimal places")
        If header.splits(0).netAmountCredit <> Math.Round(header.splits(0).netAmountCredit, 2) Then header.lineErrors.Add("Net credit amount of " & header.splits(0).netAmountCredit & " has too many decimal places")
        Try
            ' Tax code text is mapped to a number by getTaxCodeNumber and then to UShort. A
            ' failure in either step is reported with the original cell text.
            header.splits(0).taxCode = CUShort(TransactionFunctions.getTaxCodeNumber(spreadsheet.getCellValueString(currentRow, spreadsheet.getMatchedColumn(SpreadsheetImportFields.JournalNominalAccountTaxCodeColumn))))
        Catch
            header.lineErrors.Add("Tax code of " & spreadsheet.getCellValueString(currentRow, spreadsheet.getMatchedColumn(SpreadsheetImportFields.JournalNominalAccountTaxCodeColumn)) & " is not recognised")
        End Try
        ' The project reference is read from the column whose parameter is
        ' JournalNominalAccountProjectOnlyJournalType. The cost code reference comes from the
        ' CostCodeRef column.
        header.splits(0).projectRef = spreadsheet.getCellValueString(currentRow, spreadsheet.getMatchedColumn(SpreadsheetImportFields.JournalNominalAccountProjectOnlyJournalType))
        header.splits(0).costCodeRef = spreadsheet.getCellValueString(currentRow, spreadsheet.getMatchedColumn(SpreadsheetImportFields.JournalNominalAccountCostCodeRefColumn))
        Try
            ' Journal Type is read only when a project is set. "Target", "Actual" or blank are
            ' kept as they are; other text goes through CBool, so True gives Target and False
            ' gives Actual. Text that CBool rejects, such as lowercase "target", throws, and the
            ' exception is swallowed, leaving the type unchanged.
            If header.splits(0).projectRef <> String.Empty Then
                Dim projectOnlyTransaction As String = spreadsheet.getCellValueString(currentRow, spreadsheet.getMatchedColumn(SpreadsheetImportFields.JournalNominalAccountJournalTypeColumn))
                If projectOnlyTransaction = "Target" Or projectOnlyTransaction = "Actual" Or projectOnlyTransaction = String.Empty Then
                    header.splits(0).projectOnlyTransactionType = projectOnlyTransaction
                ElseIf CBool(projectOnlyTransaction) Then
                    header.splits(0).projectOnlyTransactionType = "Target"
                Else
                    header.splits(0).projectOnlyTransactionType = "Actual"
                End If
            Else
                header.splits(0).projectOnlyTransactionType = String.Empty
            End If
        Catch
        End Try
        Try
            ' Only CellValidationException is turned into a line error here; any other exception
            ' from this read leaves the method.
            header.splits(0).fundNumber = spreadsheet.getCellValueInteger(currentRow, spreadsheet.getMatchedColumn(SpreadsheetImportFields.JournalNominalAccountCharityColumn), False)
        Catch ex As CellValidationException
            header.lineErrors.Add(ex.Message)
        End Try
        ' Either amount below zero fails the row. A row with both a debit and a credit above zero
        ' passes this particular check.
        If header.splits(0).netAmountDebit < 0 Or header.splits(0).netAmountCredit < 0 Then
            header.lineErrors.Add("Please put a positive value as negative values are not handled.")
        End If
        ' The required-field and account-existence checks append their own messages after the ones
        ' gathered above.
        header.lineErrors.AddRange(header.checkAllRequiredInformationIsPresent(HeaderData.ValidationLevel.Journal))
        header.lineErrors.AddRange(header.verifyAccountsExist())

        ' Text is trimmed only on rows with no errors, and Nothing becomes an empty string.
        ' Details of 75 characters keep the first 60 and set detailsTruncated; extraRef and ref
        ' are trimmed to 30 in the same way.
        If header.lineErrors.Count = 0 Then
            If header.splits(0).details Is Nothing Then
                header.splits(0).details = String.Empty
            ElseIf header.splits(0).details.Length > 60 Then
                header.splits(0).details = header.splits(0).details.Substring(0, 60)
                header.detailsTruncated = True
            End If
            If header.splits(0).extraRef Is Nothing Then
                header.splits(0).extraRef = String.Empty
            ElseIf header.splits(0).extraRef.Length > 30 Then
                header.splits(0).extraRef = header.splits(0).extraRef.Substring(0, 30)
                header.extraRefTruncated = True
            End If
            If header.ref Is Nothing Then
                header.ref = String.Empty
            ElseIf header.ref.Length > 30 Then
                header.ref = header.ref.Substring(0, 30)
                header.refTruncated = True
            End If
        End If
        Return header
    End Function

    ''' <summary>
    ''' Enter the incorrect spreadsheet rows into the errors data grid view.
    ''' </summary>
    ''' <param name="concurrentColumnHeaders">List of incorrect spreadsheet rows and the description of the error. </param>
    Private Sub enterErroneousSpreadsheetRows(ByVal concurrentColumnHeaders As Dictionary(Of Integer, List(Of String)))
        Dim errorInformation As List(Of String)
        If concurrentColumnHeaders.Count > 0 Then
            ' ImportDialogs.CollectMessages turns the dictionary of row errors into display
            ' strings, and each string becomes one single-cell row.
            errorInformation = ImportDialogs.CollectMessages(concurrentColumnHeaders, 100, "Line")
            For Each errorString As String In errorInformation
                Dim errorRow As New DataGridViewRow
                errorRow.Cells.Add(GridHelper.CreateTextCell(errorString))
                ' Rows are appended, so the grid also keeps any lines already present that
                ' resetForm has not yet cleared.
                JournalEntryForm.TitleGrid.Rows.Add(errorRow)
            Next
        End If
        ' The test counts every row in TitleGrid, not just those added in this call, so the grid
        ' is shown whenever any error line is present.
        If JournalEntryForm.TitleGrid.Rows.Count = 0 Then
            JournalEntryForm.TitleGrid.Hide()
            ' Setting the height to zero as well as hiding the grid leaves no blank space above
            ' the entries grid.
            JournalEntryForm.TitleGrid.Height = 0
        Else
            JournalEntryForm.TitleGrid.Show()
            JournalEntryForm.TitleGrid.ColumnHeadersDefaultCellStyle.BackColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Finalise the function, enter the information and show the selected default records.
    ''' </summary>
    Private Sub enterFilteredInformation()
        ' Clears the grid first, so only this import's entries are shown, whatever the grid held
        ' before.
        ProgressReporter.ReportProgress(90, "Enter information onto screen", popupProgress, popupPanelLabel, JournalEntryForm)
        JournalEntryForm.EntriesGrid.Rows.Clear()
        ' The list is Nothing only before any import, or when SetImportedHeaders was passed
        ' Nothing; in either case the grid stays empty.
        If importJournalEntryList IsNot Nothing Then
            Dim firstEntry As Boolean = True
            For Each importJournalEntry As HeaderData In importJournalEntryList
                ' Only the first entry fills the reference, date and reversal controls, and the
                ' other entries' header values are not shown. An empty list leaves these controls
                ' as they were.
                If firstEntry Then
                    JournalEntryForm.ReferenceTextBox.Text = importJournalEntry.ref
                    JournalEntryForm.DatePicker.Value = importJournalEntry.DATE
                    JournalEntryForm.ReverseCheckBox.Checked = importJournalEntry.doReversal
                    JournalEntryForm.ReversalDatePicker.Value = importJournalEntry.reversalDate
                    firstEntry = False
                End If
                ' The list entry itself is changed, so a row without a project also has a blank
                ' cost code and type when it is later posted.
                If importJournalEntry.splits(0).projectRef = String.Empty Then
                    importJournalEntry.splits(0).costCodeRef = String.Empty
                    importJournalEntry.splits(0).projectOnlyTransactionType = String.Empty
                End If
                Dim selectedProject As ProjectFunctions.Project = ProjectFunctions.Project.getProjectFromListByReference(importJournalEntry.splits(0).projectRef)
                ' A row whose project is not enabled for postings takes the defaults of a row
                ' without a project, in the list entry and on its grid line.
                If selectedProject.StatusPostings = False Then
                    ' One message box appears for each row whose project is not enabled for
                    ' journal postings, before that row is added to the grid.
                    MessageBox.Show("Project Info: " & selectedProject.ToString & " is not enabled for Journal Postings. Default values will be applied for this project record.", "Spreadsheet Import Note", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    importJournalEntry.splits(0).projectRef = String.Empty
                    importJournalEntry.splits(0).costCodeRef = String.Empty
                    importJournalEntry.splits(0).projectOnlyTransactionType = String.Empty
                    selectedProject = ProjectFunctions.Project.getProjectFromListByReference(String.Empty)
                End If
                ' The ten cells are, in order: nominal, department, fund, project, cost code,
                ' journal type, details, tax code, debit and credit. Each code is shown as the
                ' text of the matching lookup entry.
                Dim dataList As Object() = {NominalFunctions.NominalCode.getNominalAccountInfoFromList(importJournalEntry.splits(0).nominalCode).ToString(),
                                            DepartmentFunctions.DepartmentCode.getDepartmentFromList(CStr(importJournalEntry.splits(0).departmentCode)).ToString,
                                            CharityFundFunctions.CharityFund.getCharityFundFromList(importJournalEntry.splits(0).fundNumber, True).ToString,
                                            selectedProject.ToString,
                                            CostCodeFunctions.CostCode.getCostCodeFromListByReference(importJournalEntry.splits(0).costCodeRef).ToString(),
                                            importJournalEntry.splits(0).projectOnlyTransactionType,
                                            importJournalEntry.splits(0).details,
                                            TaxFunctions.TaxCode.getTaxCodeFromList(CStr(importJournalEntry.splits(0).taxCode)).ToString(),
                                            Nothing, Nothing}
                ' A zero amount leaves its cell Nothing. A line with debit 0 and credit 125.50
                ' shows a blank debit cell and 125.50 in the credit cell.
                If importJournalEntry.splits(0).netAmountDebit > 0D Then dataList(8) = importJournalEntry.splits(0).netAmountDebit
                If importJournalEntry.splits(0).netAmountCredit > 0D Then dataList(9) = importJournalEntry.splits(0).netAmountCredit
                JournalEntryForm.EntriesGrid.Rows.Add(dataList)
                If importJournalEntry.splits(0).projectRef = String.Empty Then
                    ' Rows without a project lock their cost code and journal type cells. The row
                    ' just added is always the last one in the grid.
                    JournalEntryForm.EntriesGrid.Rows(JournalEntryForm.EntriesGrid.RowCount - 1).Cells(4).ReadOnly = True
                    JournalEntryForm.EntriesGrid.Rows(JournalEntryForm.EntriesGrid.RowCount - 1).Cells(5).ReadOnly = True
                End If
            Next
        End If
        ' The buttons are shown whether or not any entries were added.
        JournalEntryForm.PostButton.Visible = True
        JournalEntryForm.HeaderButton.Visible = True
    End Sub

    ''' <summary>
    ''' Enters the transactions onto Sage.
    ''' </summary>
    Friend Sub PostJournalEntries()
        Logger.WriteLog(Logger.LogLevel.INFO, "Start posting transactions.", 0, 0, 0)
        Try
            ' The success message is shown only when CreateAndPostTransactions returns without
            ' throwing, which means neither pass reported any problem.
            CreateAndPostTransactions()
            ProgressReporter.ReportProgress(100, "Entering transactions", popupProgress, popupPanelLabel, JournalEntryForm)
            MessageBox.Show("All transactions have been successfully entered.", "Entering transactions", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As RecoverableException
            ' A failed post is reported here and not rethrown, so PostImportedEntries carries on
            ' as it would after a success. The details are in the log entries written by
            ' CreateAndPostTransactions.
            ProgressReporter.ReportProgress(100, "Entering transactions Failed", popupProgress, popupPanelLabel, JournalEntryForm)
            MessageBox.Show("An Error Occurred whilst attempting to add the transactions to Sage. Please refer to the log file for more details.", "Entering transactions Failed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Enters the transactions and any required reverse transactions.
    ''' </summary>
    Friend Sub CreateAndPostTransactions()
        Dim i As Integer = 0
        Dim errorOccured As Boolean = False
        ' transactionsToPost collects the problem texts from both passes, and they are written to
        ' the log only at the end. failedHeaders records the lines whose standard journal failed,
        ' so their reversals are skipped.
        Dim transactionsToPost As New List(Of String)
        Dim failedHeaders As New List(Of HeaderData)
        For Each transactionHeader As HeaderData In importJournalEntryList
            i += 1
            ' The first pass fills progress up to 50. With 4 lines, i = 1 gives 12.5, which CInt
            ' rounds to even, 12; i = 3 gives 37.5, which rounds to 38.
            ProgressReporter.ReportProgress(CInt((i * 50) / importJournalEntryList.Count), "Enter Journals", popupProgress, popupPanelLabel, JournalEntryForm)
            Try
                ' A line whose net and tax amounts are both zero is skipped in both passes and is
                ' never posted.
                If transactionHeader.splits(0).netAmount = 0D And transactionHeader.splits(0).taxAmount = 0D Then Continue For
                Dim problems As List(Of String) = transactionHeader.createTransactionPost(TALLEREX.Constants.AccountFilter.Nominal_Journal, True)
                ' A line counts as failed if createTransactionPost returns any problem text, as
                ' well as when it throws.
                If problems.Count > 0 Then failedHeaders.Add(transactionHeader)
                transactionsToPost.AddRange(problems)
                ' The project-only transaction is posted whenever a type is set, including when
                ' createTransactionPost returned problems for that line.
                If transactionHeader.splits(0).projectOnlyTransactionType <> String.Empty Then
                    transactionHeader.postProjectOnlyTransaction(TALLEREX.Constants.AccountFilter.Nominal_Journal)
                End If
            Catch ex As RecoverableException
                ' Only a fixed text is logged; the exception's own message is not written.
                Logger.WriteLog(Logger.LogLevel.ERROR, "Standard Journal Transactions Failed", 0, 0, 0)
                failedHeaders.Add(transactionHeader)
                errorOccured = True
            End Try
        Next

        ' Reversals run in a separate pass after every standard journal has been attempted. A line
        ' whose standard journal failed in the first pass is not reversed.
        i = 0
        For Each transactionHeader As HeaderData In importJournalEntryList
            i += 1
            ' The second pass fills progress from 50 to 100. With 4 lines, i = 2 gives 50 + 100 /
            ' 4 = 75.
            ProgressReporter.ReportProgress(CInt(50 + (i * 50) / importJournalEntryList.Count), "Enter Reversal Journals", popupProgress, popupPanelLabel, JournalEntryForm)
            Try
                If transactionHeader.splits(0).netAmount = 0D And transactionHeader.splits(0).taxAmount = 0D Then Continue For
                ' A line is reversed only if it has doReversal set and is not in failedHeaders,
                ' whether it failed through an exception or through returned problems.
                If transactionHeader.doReversal AndAlso Not failedHeaders.Contains(transactionHeader) Then
                    Dim reversalHeader As HeaderData = transactionHeader.reverseJournal("REV", "Rev")
                    ' Problems from a reversal are collected for the log but do not add the line
                    ' to failedHeaders.
                    transactionsToPost.AddRange(reversalHeader.createTransactionPost(TALLEREX.Constants.AccountFilter.Nominal_Journal, False))
                    If reversalHeader.splits(0).projectOnlyTransactionType <> String.Empty Then
                        reversalHeader.postProjectOnlyTransaction(TALLEREX.Constants.AccountFilter.Nominal_Journal)
                    End If
                End If
            Catch ex As RecoverableException
                Logger.WriteLog(Logger.LogLevel.ERROR, "Reverse Journal Transactions Failed", 0, 0, 0)
                errorOccured = True
            End Try
        Next
        ' Every problem text is logged at ERROR level, and any problem at all marks the run as
        ' failed.
        If transactionsToPost.Count > 0 Then
            For Each eachError As String In transactionsToPost
                Logger.WriteLog(Logger.LogLevel.ERROR, eachError, 0, 0, 0)
            Next
            errorOccured = True
        End If
        If errorOccured Then
            ProgressReporter.ReportProgress(100, "Entering transactions Failed", popupProgress, popupPanelLabel, JournalEntryForm)
            ' Thrown with no message text. Lines posted earlier in either pass stay posted,
            ' because nothing in this method undoes them.
            Throw New RecoverableException
        End If
        ProgressReporter.ReportProgress(100, "Entering transactions", popupProgress, popupPanelLabel, JournalEntryForm)
    End Sub

    ''' <summary>
    ''' Exports the entered transactions to a CSV file.
    ''' </summary>
    Friend Sub ExportJournalToSpreadsheet()
        Try
            ' The export writes whatever BuildHeaderData returns from the form, which is separate
            ' from importJournalEntryList.
            Dim transactions As List(Of HeaderData) = JournalEntryForm.BuildHeaderData()
            Dim outputSheet As CsvInterface
            outputSheet = AppEnvironment.CommonLibrary.createExcelDocument(ExcelDocumentFileType.CSV)
            ' The sheet is sized for one header row plus one row per transaction, with fourteen
            ' columns to match the fourteen cells each row builder adds.
            Dim outputSpreadsheet As ExcelWorksheet = CType(outputSheet, ExcelDocument).addWorksheet("Journal Entries", transactions.Count + 1, 14)
            outputSpreadsheet.spreadsheetRows.Add(CreateExportHeaderRow())
            For Each currentTransaction As HeaderData In transactions
                outputSpreadsheet.spreadsheetRows.Add(getHeaderInImportFileFormat(currentTransaction))
            Next
            Try
                ' A RecoverableException while choosing or writing the file is ignored with no
                ' message. Any other write error is shown with its text.
                CType(outputSheet, ExcelDocument).writeToFile(outputSheet.getFilenameToSave)
            Catch ex As RecoverableException
            Catch ex As Exception
                MessageBox.Show("An error occured whilst creating the spreadsheet. Error message is: " & ex.Message, "Export Journal", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        Catch ex As RecoverableException
            ' A RecoverableException without text is dropped silently here, the same as in the
            ' import entry points.
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, "Export Journal", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Logger.WriteLog(Logger.LogLevel.INFO, ex.Message, 0, 0, 0)
            End If
        Catch ex As Exception
            ' Other exceptions are shown as warnings and logged at INFO level, unlike the ERROR
            ' level the import paths use.
            MessageBox.Show(ex.Message, "Export Journal", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Logger.WriteLog(Logger.LogLevel.INFO, ex.Message, 0, 0, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the header row of the exported spreadsheet.
    ''' </summary>
    ''' <returns>The header row.</returns>
    Friend Function CreateExportHeaderRow() As SpreadsheetRow
        Dim headerRow As New SpreadsheetRow
        ' Each header label is the settings value stored under the column's display name, in the
        ' getColumnDefinitions2 order.
        headerRow.cells.Add(New SpreadsheetCell(Settings.getValue("Line Ref"), 0))
        headerRow.cells.Add(New SpreadsheetCell(Settings.getValue("Department"), 0))
        headerRow.cells.Add(New SpreadsheetCell(Settings.getValue("Reverse Journal"), 0))
        headerRow.cells.Add(New SpreadsheetCell(Settings.getValue("Reversal Date"), 0))
        headerRow.cells.Add(New SpreadsheetCell(Settings.getValue("Reference"), 0))
        headerRow.cells.Add(New SpreadsheetCell(Settings.getValue("Line Nominal Code"), 0))
        headerRow.cells.Add(New SpreadsheetCell(Settings.getValue("Line Details"), 0))
        headerRow.cells.Add(New SpreadsheetCell(Settings.getValue("Line Net (debit)"), 0))
        headerRow.cells.Add(New SpreadsheetCell(Settings.getValue("Line Net (credit)"), 0))
        headerRow.cells.Add(New SpreadsheetCell(Settings.getValue("Line Tax Code"), 0))
        headerRow.cells.Add(New SpreadsheetCell(Settings.getValue("Transaction category"), 0))
        headerRow.cells.Add(New SpreadsheetCell(Settings.getValue("Category reference"), 0))
        headerRow.cells.Add(New SpreadsheetCell(Settings.getValue("Journal Type"), 0))
        headerRow.cells.Add(New SpreadsheetCell(Settings.getValue("Charity"), 0))
        Return headerRow
    End Function

    ''' <summary>
    ''' Builds one export row from the first split and the header fields, in the order of
    ''' CreateExportHeaderRow.
    ''' </summary>
    Private Function getHeaderInImportFileFormat(header As HeaderData) As SpreadsheetRow
        Dim spread As New SpreadsheetRow
        Dim projectOnlyTransaction As String = Nothing
        ' The Journal Type cell depends on extraRef first. When extraRef is blank the cell is
        ' blank; when it is "A1" the cell is "Target" if any type is set and "Actual" if none is.
        If header.splits(0).extraRef = String.Empty Then
            projectOnlyTransaction = String.Empty
        ElseIf header.splits(0).projectOnlyTransactionType <> String.Empty Then
            projectOnlyTransaction = "Target"
        Else : projectOnlyTransaction = "Actual"
        End If
        ' The cells follow CreateExportHeaderRow's columns, which are the columns the import reads.
        spread.cells.Add(New SpreadsheetCell(header.splits(0).extraRef, 0))
        spread.cells.Add(New SpreadsheetCell(CStr(header.splits(0).departmentCode), 0))
        ' CStr of a Boolean gives "True" or "False", which the import's CBool reads back for
        ' Reverse Journal.
        spread.cells.Add(New SpreadsheetCell(CStr(header.doReversal), 0))
        ' Dates, amounts, codes and the fund number are written with CStr, so their text follows
        ' the current culture's formats.
        spread.cells.Add(New SpreadsheetCell(CStr(header.reversalDate), 0))
        spread.cells.Add(New SpreadsheetCell(header.ref, 0))
        spread.cells.Add(New SpreadsheetCell(header.splits(0).nominalCode, 0))
        spread.cells.Add(New SpreadsheetCell(header.splits(0).details, 0))
        ' A zero debit or credit is written as "0" and is not left blank as it is on the entries
        ' grid.
        spread.cells.Add(New SpreadsheetCell(CStr(header.splits(0).netAmountDebit), 0))
        spread.cells.Add(New SpreadsheetCell(CStr(header.splits(0).netAmountCredit), 0))
        spread.cells.Add(New SpreadsheetCell(CStr(header.splits(0).taxCode), 0))
        ' The project reference fills the Transaction category column, which is the column the
        ' import reads the project reference from.
        spread.cells.Add(New SpreadsheetCell(header.splits(0).projectRef, 0))
        spread.cells.Add(New SpreadsheetCell(header.splits(0).costCodeRef, 0))
        spread.cells.Add(New SpreadsheetCell(projectOnlyTransaction, 0))
        spread.cells.Add(New SpreadsheetCell(CStr(header.splits(0).fundNumber), 0))
        Return spread
    End Function

#End Region ' "Subs and functions"

End Module
