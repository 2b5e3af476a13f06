' Runs transaction matching against Sage Accounts: the menu entry creates the form, loads account
' lists, headers and splits in an exclusive session, and shows the form only if that load
' succeeded. RunSpreadsheetImport needs that form to exist. It reads the selected worksheet,
' checks each row's primary transaction against its matched one, and lists failures in the form's
' error grid. Only when no row fails and the user confirms are the matches written back, in a
' second session, as allocations of each matched split to its primary. The module-level form and
' load flag are the state these steps share.
Imports AdvantageCommonCode

Friend Module TransactionMatchingFlow
    ''' <summary>
    ''' Set only by RunMatchingFromMenu; every other routine reaches the progress bar, footer and
    ''' grid through it, so they need that run first.
    ''' </summary>
    Dim frmTransactionMatching As FrmTransactionMatching = Nothing
    ''' <summary>
    ''' Reset on each menu run, so each run reads the headers and splits again.
    ''' </summary>
    Dim hasLoadedData As Boolean = False

    Friend Sub RunMatchingFromMenu()
        ' creates the form

        frmTransactionMatching = New FrmTransactionMatching()
        hasLoadedData = False

        ' When the load fails, for example because Sage is locked, the form is never shown but is
        ' still disposed.
        loadData()
        ' shows the form
        If hasLoadedData Then

            ' OK from the dialog ends the whole application.
            If frmTransactionMatching.ShowDialog() = DialogResult.OK Then
                Application.Exit()

            End If
        End If
        frmTransactionMatching.Dispose()
    End Sub

    Private Sub loadData()
        Try
            ' Exclusive mode for the initial read; a SageAccountsExclusiveModeException from here
            ' or from the load shows the locked message.
            SageAccountsSession.OpenSession(Constants.AccountFilter.Exclusive, False, 0, 0, False, False)
            loadSageData()

        Catch ex As SageAccountsExclusiveModeException
            MessageBox.Show(My.Resources.MSG_SAGEASLOCKED, My.Resources.CAPTION_SAGEASLOCKED, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As RecoverableException
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, My.Resources.CAPTION_RECOVERABLEERROR, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Logger.WriteLog(Logger.LogLevel.INFO, ex.Message, 0, 0, 0)
            End If
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            MessageBox.Show(ex.Message, My.Resources.CAPTION_RECOVERABLEERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on success and failure alike: progress back to zero, footer hidden and the
            ' session closed, so each entry point opens and closes its own session.
            Cursor.Current = Cursors.Arrow
            ProgressReporter.ReportProgress(0, String.Empty, frmTransactionMatching.progress, frmTransactionMatching.lblProgress, frmTransactionMatching)

            frmTransactionMatching.panelFooter.Hide()
            SageAccountsSession.CloseSession(False, True, False)
        End Try
    End Sub

    Private Sub loadSageData()
        ' Makes the call at the start of verifyData a no-op once the menu load has succeeded.
        If Not hasLoadedData Then
            CustomErrors.AccountsLists.getAllSdoObjects()
            ProgressReporter.ReportProgress(10, My.Resources.LOADING_HEADER, frmTransactionMatching.progress, frmTransactionMatching.lblProgress, frmTransactionMatching)

            HeaderData.getHeaders(Constants.AccountFilter.All, True)
            SplitData.getSplits(Constants.AccountFilter.All, True)

            ' Set last, so an exception in any of the three loads leaves it False and the next
            ' call retries them all.
            hasLoadedData = True
        End If
    End Sub

    Friend Function RunSpreadsheetImport() As Boolean
        Cursor.Current = Cursors.WaitCursor
        ' Outside the Try, so the shared form must already exist; the grid stays hidden unless
        ' displayMatchingErrorResults shows it.
        GridHelper.StyleGrid(frmTransactionMatching.DataGridViewErrorMessage, False)
        frmTransactionMatching.DataGridViewErrorMessage.Hide()
        frmTransactionMatching.panelFooter.Show()

        Dim successfulCompletion As Boolean = False

        Try
            ' updateTransactionMatchingFile opens another session while this one is still open;
            ' each Finally calls CloseSession.
            SageAccountsSession.OpenSession(Constants.AccountFilter.Concurrent, False, 0, 0, False, False)
            successfulCompletion = verifyData()

        Catch ex As SageAccountsExclusiveModeException
            MessageBox.Show(My.Resources.MSG_SAGEASLOCKED, My.Resources.CAPTION_SAGEASLOCKED, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As MergeOperationException
            MessageBox.Show(My.Resources.SELECT_IMPORT_FILE, My.Resources.CAPTION_SAGEASLOCKED, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As RecoverableException
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, My.Resources.CAPTION_RECOVERABLEERROR, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Logger.WriteLog(Logger.LogLevel.INFO, ex.Message, 0, 0, 0)
            Else
                ' Unlike loadData, an empty-message RecoverableException reaches the caller after
                ' the Finally cleanup; verifyData throws one when opening the spreadsheet raises a
                ' RecoverableException.
                Throw
            End If
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            MessageBox.Show(ex.Message, My.Resources.CAPTION_RECOVERABLEERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor.Current = Cursors.Arrow
            ProgressReporter.ReportProgress(0, String.Empty, frmTransactionMatching.progress, frmTransactionMatching.lblProgress, frmTransactionMatching)

            frmTransactionMatching.panelFooter.Hide()
            SageAccountsSession.CloseSession(False, True, False)
        End Try

        ' False after any handled error, a failed or declined verification, or a failed update.
        Return successfulCompletion
    End Function

    Private Function verifyData() As Boolean
        loadSageData()
        Logger.WriteLog(Logger.LogLevel.INFO, "Opening transaction data file", 0, 0, 0)

        ProgressReporter.ReportProgress(10, My.Resources.OPENING_MATCH_FILE, frmTransactionMatching.progress, frmTransactionMatching.lblProgress, frmTransactionMatching)

        Dim transactionMatchingFile As ExcelDocument = Nothing
        Dim transactionMatchingWorksheet As ExcelWorksheet

        Try
            transactionMatchingFile = AppEnvironment.ExcelService.getExcelFileContents()
            transactionMatchingWorksheet = transactionMatchingFile.getSelectedWorksheet()
        Catch ex As RecoverableException
            ' The file is disposed and the original message dropped, so this surfaces through
            ' RunSpreadsheetImport's rethrow.
            If transactionMatchingFile IsNot Nothing Then transactionMatchingFile.Dispose()
            Throw New RecoverableException()
        Catch ex As Exception
            If transactionMatchingFile IsNot Nothing Then transactionMatchingFile.Dispose()
            Throw
        End Try

        If transactionMatchingWorksheet.spreadsheetRows.Count = 0 Then
            transactionMatchingFile.Dispose()
            Throw New RecoverableException(My.Resources.MATCHSHEETEMPTY)
        End If

        Logger.WriteLog(Logger.LogLevel.INFO, "Opened transaction data file", 0, 0, 0)

        ProgressReporter.ReportProgress(50, My.Resources.VERIFYING_MATCH_FILE, frmTransactionMatching.progress, frmTransactionMatching.lblProgress, frmTransactionMatching)

        Dim transactionMatches As List(Of MatchGroup) = Nothing

        Try
            ' A failed or declined verification arrives as an empty-message RecoverableException,
            ' so False is returned with no further dialog; the Finally disposes the file on every
            ' path, that Return included.
            transactionMatches = verifyData(transactionMatchingWorksheet)
        Catch ex As RecoverableException
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, My.Resources.CAPTION_RECOVERABLEERROR, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Logger.WriteLog(Logger.LogLevel.INFO, ex.Message, 0, 0, 0)
            End If

            Return False
        Catch ex As Exception
            Throw
        Finally
            transactionMatchingFile.Dispose()
        End Try

        ' The file is already disposed; the update uses only the MatchGroup list and shows its own
        ' errors before returning False.
        If Not updateTransactionMatchingFile(transactionMatches) Then Return False

        ProgressReporter.ReportProgress(100, My.Resources.SUCCESS_IMPORT_MATCHES, frmTransactionMatching.progress, frmTransactionMatching.lblProgress, frmTransactionMatching)

        MessageBox.Show(My.Resources.SUCCESS_VERIFIED_MATCH_FILE, My.Resources.VERIFICATION_COMPLETE, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return True
    End Function

    Private Function verifyData(ByVal worksheet As ExcelWorksheet) As List(Of MatchGroup)
        Dim failedRows As New Dictionary(Of Integer, List(Of String)) ' failed row, reasons
        Dim validRows As New List(Of MatchGroup)
        For i As Integer = 0 To worksheet.spreadsheetRows.Count - 1

            ' Rows fill the 50–60 band: with 20 rows, i = 5 gives 50 + 5 * 10 / 20 = 52.5, which
            ' CInt rounds to even, 52.
            ProgressReporter.ReportProgress(CInt(50 + (i * 10 / worksheet.spreadsheetRows.Count)), My.Resources.VERIFYING_ROW_ & CStr(i) & ")", frmTransactionMatching.progress, frmTransactionMatching.lblProgress, frmTransactionMatching)

            ' A RecoverableException from the row check drops that row from both lists, so it is
            ' neither imported nor reported.
            Try
                Dim transactionMatch As MatchGroup = verifyData(worksheet, i)
                If transactionMatch.Errors.Count > 0 Then
                    failedRows.Add(transactionMatch.RowNumber, transactionMatch.Errors)
                Else
                    validRows.Add(transactionMatch)
                End If
            Catch ex As RecoverableException
            End Try
        Next

        displayMatchingErrorResults(failedRows)

        ProgressReporter.ReportProgress(60, My.Resources.VERIFICATION_OF_ROWS_COMPLETE, frmTransactionMatching.progress, frmTransactionMatching.lblProgress, frmTransactionMatching)

        ' Any failed row, or any answer but Yes below, cancels the whole import with an
        ' empty-message RecoverableException, so the caller returns False without a second dialog.
        If failedRows.Count > 0 Then
            MessageBox.Show(My.Resources.VERIFICATION_ERRORS_OPEN_MATCH_FILE, My.Resources.RECOVERABLE_ERROR_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Error)

            Throw New RecoverableException()
        End If

        If MessageBox.Show(My.Resources.VERIFICATION_SUCCEEDED_IMPORT_FILE, My.Resources.YOU_HAVE_FORGOTTEN_TO_SELECT_AND_SAVE_THE_WORKBOOK_BEFORE_CLICKING_YES_CAPTION, MessageBoxButtons.YesNo,
            MessageBoxIcon.Question) <> DialogResult.Yes Then
            Throw New RecoverableException()
        End If

        Return validRows
    End Function

    Private Function verifyData(ByRef worksheet As ExcelWorksheet, ByVal rowId As Integer) As MatchGroup
        Dim transactionMatch As MatchGroup = New MatchGroup
        ' 1-based for messages; rowId stays the zero-based index for cell reads.
        transactionMatch.RowNumber = rowId + 1

        transactionMatch.MatchedNumbers = New List(Of Integer)
        transactionMatch.Errors = New List(Of String)

        ' One descriptor is reused: index 0 holds the primary number, and the loop moves it to the
        ' match column.
        Dim column As SpreadsheetColumn = New SpreadsheetColumn(48, My.Resources.PRIMARY_TRANSACTION_NUMBER, String.Empty, True)
        column.isColumnMatched = True

        column.columnIndex = 0
        ' Not caught here; an exception from this read goes to the caller's per-row handler or
        ' beyond.
        transactionMatch.TransactionNumber = worksheet.getCellValueInteger(rowId, column, False)

        Try
            Dim firstSplit As SplitData = SplitData.getSplitDataByTransactionNumber(transactionMatch.TransactionNumber)
            transactionMatch.NetAmount = firstSplit.netAmount
            transactionMatch.TaxAmount = firstSplit.taxAmount
            transactionMatch.ExtraRef = firstSplit.extraRef
            transactionMatch.TaxCode = firstSplit.taxCode

            ' Any amount paid rejects the row at once, before the match or the sums are checked.
            If firstSplit.amountPaid > 0 Then
                transactionMatch.Errors.Add(My.Resources.PRIMARY_TRANSACTION_NUMBER & transactionMatch.TransactionNumber & My.Resources.HAS_ALREADY_BEEN_PAID)
                Return transactionMatch
            End If
        Catch ex As Exception
            transactionMatch.Errors.Add(My.Resources.PRIMARY_TRANSACTION_NUMBER & transactionMatch.TransactionNumber & My.Resources.DOES_NOT_EXIST_IN)
            Return transactionMatch
        End Try

        ' Only index 1 is read, so a row pairs its primary with at most one transaction; a column
        ' that is unmatched or out of range ends the loop quietly.
        For columnCounter As Integer = 1 To 1
            column.columnIndex = columnCounter

            Try
                Dim transactionMatchNumber As Integer = worksheet.getCellValueInteger(rowId, column, False)

                ' A zero cell leaves the matched totals at zero, so a primary with nonzero net or
                ' tax fails the sum checks below.
                If transactionMatchNumber <> 0 Then
                    transactionMatch.MatchedNumbers.Add(transactionMatchNumber)

                    Try
                        Dim secondSplit As SplitData = SplitData.getSplitDataByTransactionNumber(transactionMatchNumber)

                        ' Totals are added before the reference and tax code checks; a number
                        ' whose lookup fails adds nothing, and any exception there is reported as
                        ' not existing.
                        transactionMatch.MatchedNetTotal += secondSplit.netAmount
                        transactionMatch.MatchedTaxTotal += secondSplit.taxAmount

                        If transactionMatch.ExtraRef <> secondSplit.extraRef Then
                            transactionMatch.Errors.Add(My.Resources.EXTRAREF_ON_ & transactionMatch.TransactionNumber & My.Resources._AND & transactionMatchNumber)
                        End If

                        If transactionMatch.TaxCode <> secondSplit.taxCode Then
                            transactionMatch.Errors.Add(My.Resources.TAX_CODE_ON_ & transactionMatch.TransactionNumber & My.Resources._AND & transactionMatchNumber)
                        End If
                    Catch ex As Exception
                        transactionMatch.Errors.Add(CStr(transactionMatchNumber) & My.Resources.DOES_NOT_EXIST_IN)
                    End Try
                End If

            Catch ex As ColumnNotMatchedException
                Exit For
            Catch ex As ArgumentOutOfRangeException
                Exit For
            End Try
        Next

        ' Exact Decimal comparison: primary net 100.00 and tax 20.00 against a match of 100.00 and
        ' 17.50 adds only the tax error.
        If transactionMatch.NetAmount <> transactionMatch.MatchedNetTotal Then
            transactionMatch.Errors.Add(My.Resources.NET_AMOUNT_DOES_NOT_SUM_ & transactionMatch.TransactionNumber)
        End If

        If transactionMatch.TaxAmount <> transactionMatch.MatchedTaxTotal Then
            transactionMatch.Errors.Add(My.Resources.TAX_AMOUNT_DOES_NOT_SUM & transactionMatch.TransactionNumber)
        End If

        Return transactionMatch
    End Function

    Private Sub displayMatchingErrorResults(ByVal failedRows As Dictionary(Of Integer, List(Of String)))
        If failedRows.Count > 0 Then
            ' CollectMessages turns the row-to-reasons map into display strings; each becomes a
            ' one-cell grid row with a tooltip.
            Dim failureList As List(Of String) = ImportDialogs.CollectMessages(failedRows, 100, My.Resources.SPACE)

            For Each item As String In failureList
                Dim failedRow As DataGridViewRow = New DataGridViewRow()
                failedRow.Cells.Add(GridHelper.CreateTextCell(item))
                failedRow.Cells(0).ToolTipText = My.Resources.COPY_AND_PASTE_FOR_MORE_READABLE_FORMAT
                frmTransactionMatching.DataGridViewErrorMessage.Rows.Add(failedRow)
            Next
        End If

        ' Rows are only added in this method, so the count covers whatever the grid already holds;
        ' an empty grid is hidden and collapsed.
        If frmTransactionMatching.DataGridViewErrorMessage.Rows.Count = 0 Then
            frmTransactionMatching.DataGridViewErrorMessage.Hide()
            frmTransactionMatching.DataGridViewErrorMessage.Height = 0
        Else
            frmTransactionMatching.DataGridViewErrorMessage.Show()
            frmTransactionMatching.DataGridViewErrorMessage.ColumnHeadersDefaultCellStyle.BackColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Uses its own session. Errors are shown and logged here and are not rethrown; the result is
    ''' False after any of them.
    ''' </summary>
    Private Function updateTransactionMatchingFile(ByVal transactionMatches As List(Of MatchGroup)) As Boolean
        Try
            ' Opened while RunSpreadsheetImport's session is still open; this method's Finally
            ' calls CloseSession before RunSpreadsheetImport's does.
            SageAccountsSession.OpenSession(Constants.AccountFilter.Concurrent, False, 0, 0, False, False)

            updateTransactionMatchingFileInSage(transactionMatches)
            Return True
        Catch ex As SageAccountsExclusiveModeException
            MessageBox.Show(My.Resources.MSG_SAGEASLOCKED, My.Resources.CAPTION_SAGEASLOCKED, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As MergeOperationException
            MessageBox.Show(My.Resources.SELECT_IMPORT_FILE, My.Resources.CAPTION_SAGEASLOCKED, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As RecoverableException
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, My.Resources.CAPTION_RECOVERABLEERROR, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Logger.WriteLog(Logger.LogLevel.INFO, ex.Message, 0, 0, 0)
            End If
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            MessageBox.Show(ex.Message, My.Resources.CAPTION_RECOVERABLEERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally

            Cursor.Current = Cursors.Arrow
            ProgressReporter.ReportProgress(0, String.Empty, frmTransactionMatching.progress, frmTransactionMatching.lblProgress, frmTransactionMatching)

            frmTransactionMatching.panelFooter.Hide()
            SageAccountsSession.CloseSession(False, True, False)
        End Try
    End Function

    Private Sub updateTransactionMatchingFileInSage(ByVal transactionMatches As List(Of MatchGroup))
        ' When ShowDemoWarning returns True nothing is written, yet the Sub returns normally and
        ' the caller reports success.
        If Not OperationMenu.ShowDemoWarning() Then
            Cursor.Current = Cursors.WaitCursor

            ' Late-bound: the member names come from StringTable, and AllocateAccountToSplit below
            ' is resolved at run time.
            Dim nominalLedger As Object = CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251830238), CallType.Method, StringTable.Lookup(-1251692213))
            Dim matchCounter As Integer = 0

            For Each transactionMatch As MatchGroup In transactionMatches
                ' Linking fills 70–100, read before the counter increments: 4 groups give 70, 77.5
                ' rounded to 78, 85, and 92.5 rounded to 92.
                ProgressReporter.ReportProgress(CInt(70 + (matchCounter * 30 / transactionMatches.Count)), My.Resources.LINKING_SHEET_NUMBER, frmTransactionMatching.progress, frmTransactionMatching.lblProgress, frmTransactionMatching)
                matchCounter += 1

                Dim firstSplit As SplitData = SplitData.getSplitDataByTransactionNumber(transactionMatch.TransactionNumber)

                For Each matchingTransactionNumber As Integer In transactionMatch.MatchedNumbers
                    Dim matchingSplit As SplitData = SplitData.getSplitDataByTransactionNumber(matchingTransactionNumber)
                    ' Matched AP invoices are retyped as BACS payments, split and header alike,
                    ' and saved before allocation; other types are allocated as they are.
                    If matchingSplit.type = My.Resources.AP_INVOICE Then
                        matchingSplit.typeAsSdoInteger = 3
                        matchingSplit.type = My.Resources.BACS_PAYMENT

                        matchingSplit.update()

                        Dim matchingHeader As HeaderData = HeaderData.getHeaderDataByRecordNumber(matchingSplit.HEADER_NUMBER, False)
                        matchingHeader.typeAsSdoInteger = 3
                        matchingHeader.type = My.Resources.BACS_PAYMENT
                        matchingHeader.update()
                    End If

                    ' Gross of the matched split: net 100 and tax 20 allocate 120, passed as
                    ' Double and dated today.
                    Dim paymentAmmount As Decimal = matchingSplit.netAmount + matchingSplit.taxAmount

                    ' A refused allocation stops the remaining groups; earlier allocations and
                    ' retypes are not reverted here, and updateTransactionMatchingFile shows the
                    ' message.
                    If Not nominalLedger.AllocateAccountToSplit(firstSplit.recordNumber, matchingSplit.recordNumber, CDbl(paymentAmmount), Today) Then
                        Cursor.Current = Cursors.Arrow
                        Throw New RecoverableException(My.Resources.FAILED_TO_LINK_SHEET & matchingTransactionNumber & My.Resources.TO & transactionMatch.TransactionNumber & My.Resources.PERIOD)
                    End If
                Next
            Next

            Cursor.Current = Cursors.Arrow
        End If
    End Sub

    ''' <summary>
    ''' One verified row; verifyData gives each row fresh MatchedNumbers and Errors lists, and only
    ''' groups whose Errors stay empty are written to the ledger.
    ''' </summary>
    Friend NotInheritable Class MatchGroup
        Friend TransactionNumber As Integer
        Friend MatchedNumbers As List(Of Integer) = Nothing
        Friend RowNumber As Integer
        Friend Errors As List(Of String) = Nothing
        Friend NetAmount As Decimal
        Friend TaxAmount As Decimal
        Friend TaxCode As Short
        Friend ExtraRef As String
        ''' <summary>
        ''' Running sums over the matched splits, compared exactly with the primary's NetAmount and
        ''' TaxAmount.
        ''' </summary>
        Friend MatchedNetTotal As Decimal
        Friend MatchedTaxTotal As Decimal
        Friend Reserved As Short
    End Class

End Module
