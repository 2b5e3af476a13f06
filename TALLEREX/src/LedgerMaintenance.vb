' Deletes records from the Sage 50 data files, repairs the pointers, counts and balances that
' referred to them, and opens the dialogs that drive this. Each Open...WithProgress method opens
' an accounts session, shows one dialog and closes the session in a Finally block. A deletion step
' first flags its record, and a RecoverableException there becomes a False result that stops that
' step. Links and balances are then repaired and higher record numbers shifted down, either by
' rewriting the raw file through the shared data buffer or by scrolling a late-bound table. Header
' and split totals can also be recomputed.
Imports System.IO

''' <summary>
'''Module containing functions that allow the communications with the database.
'''Any SAGE data modification action should be performed using this module, and the information updated/inserted
'''into the database accordingly.
''' </summary>
''' <remarks></remarks>
Module LedgerMaintenance

    ''' <summary>
    ''' Shared work buffer for updateTableRecordByDeletedHeader, which reads up to 1000 records of
    ''' the target file into it per pass. It is Nothing until one of the three Open...WithProgress
    ''' methods sizes it, so the raw file rewrites need one of those to have run first in the
    ''' process.
    ''' </summary>
    Private data() As Byte

    ''' <summary>
    ''' Sets the correct cursor, adds a progress bar, and opens the data editor screen.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Friend Sub OpenEditorWithProgress()
        ' The wait cursor covers only the progress message and the session opening; it goes back
        ' to the arrow before the dialog appears.
        Cursor.Current = Cursors.WaitCursor
        ' An upper bound of 7000000 gives 7,000,001 bytes, and with 1000 records per chunk this
        ' fits any record size up to 7000 bytes. Without Preserve the old contents are dropped,
        ' which does no harm because every pass reads into the buffer before using it.
        ReDim data(7000000)

        Call ProgressReporter.ReportProgress(20, StringTable.Lookup(-1251513038), Nothing, Nothing, Nothing)
        ' The session stays open for the whole time the dialog is shown, so every edit made from
        ' the dialog runs inside it.
        Call SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.MULTIPLE, False, 0, 0, False, False)
        Cursor.Current = Cursors.Arrow

        Try
            ' An empty reference and a transaction number of zero skip the prefill in
            ' ShowDataEditor, so the editor opens blank.
            Call ShowDataEditor(String.Empty, String.Empty, 0)
        Catch ex As Exception
            ' The message is logged and the original exception is rethrown with its stack intact.
            ' The Finally block still closes the session, but on this path the progress reset and
            ' cursor restore after the Try do not run.
            Call Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            Throw
        Finally
            ' Runs on success and on failure, so no session stays open after the dialog ends or
            ' throws.
            Call SageAccountsSession.CloseSession(False, True, False)
        End Try

        ' Clears the progress display that was set to 20 before the session was opened.
        Call ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)
        Cursor.Current = Cursors.Arrow

    End Sub

    Friend Sub ShowDataEditor(ByVal transactionType As String, ByVal accountsRef As String, ByVal transactionNo As Integer)
        Dim frmTransaction As New FrmDataEditor

        ' Both operands of And are evaluated. The form is prefilled only when a reference is given
        ' and the transaction number is not zero; otherwise it opens with its default layout.
        If accountsRef <> String.Empty And transactionNo <> 0 Then

            FrmSettings(frmTransaction, transactionType, accountsRef, transactionNo)
        End If

        ' Search is turned on and every entry in DataExporter.Tables is handed to the form before
        ' it is shown, so the form has its full list of targets from the start.
        frmTransaction.ActivateSearch(True)

        For Each item As DataExporter.ExportTarget In DataExporter.Tables
            frmTransaction.addKVP(item)
        Next

        ' ShowDialog blocks until the form closes, so the caller's Finally block closes the
        ' session only after the user is done.
        Call frmTransaction.ShowDialog()
    End Sub

    Private Sub FrmSettings(ByVal frmTransaction As FrmDataEditor, ByVal transactionRef As String, ByVal accountsRef As String, ByVal transactionNo As Integer)
        ' Copies the three values into the form's text boxes, gives the window a normal,
        ' non-resizable, manually positioned frame, and hides the matching labels and the button,
        ' so the prefilled values appear without their captions.
        frmTransaction.txtTypeCode.Text = accountsRef
        frmTransaction.txtTransactionNo.Text = transactionNo.ToString
        frmTransaction.txtTransactionRef.Text = transactionRef
        frmTransaction.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        frmTransaction.WindowState = FormWindowState.Normal
        frmTransaction.StartPosition = FormStartPosition.Manual

        frmTransaction.lblTypeCode.Visible = False
        frmTransaction.lblTransactionRef.Visible = False
        frmTransaction.lblTransactionNo.Visible = False
        frmTransaction.FocusButtonC.Visible = False
    End Sub

    ''' <summary>
    ''' Used to manage the input of transactions and its unbalanced splits.
    ''' Sets the correct cursor, adds a progress bar, and sends the control to the FrmTransactionEditor screen.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Friend Sub OpenTransactionEditorWithProgress()
        ' Same lifecycle as OpenEditorWithProgress, with the transaction editor as the dialog:
        ' buffer sizing, progress at 20, session opened, dialog shown, session closed in Finally,
        ' progress cleared.
        Cursor.Current = Cursors.WaitCursor
        ReDim data(7000000)

        Call ProgressReporter.ReportProgress(20, StringTable.Lookup(-1251513038), Nothing, Nothing, Nothing)
        Call SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.MULTIPLE, False, 0, 0, False, False)
        Cursor.Current = Cursors.Arrow

        Try
            Call ShowTransactionEditor()
        Catch ex As Exception
            ' Logged and rethrown; the Finally block below still closes the session before the
            ' exception leaves this method.
            Call Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            Throw
        Finally
            Call SageAccountsSession.CloseSession(False, True, False)
        End Try

        Call ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)
        Cursor.Current = Cursors.Arrow

    End Sub

    Friend Sub OpenTransactionDeleterWithProgress()
        Cursor.Current = Cursors.WaitCursor
        ReDim data(7000000)

        Call ProgressReporter.ReportProgress(20, StringTable.Lookup(-1251513038), Nothing, Nothing, Nothing)
        ' Same lifecycle again for the deletion dialog, but here the session is opened with the
        ' SINGLE account filter instead of MULTIPLE.
        Call SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.SINGLE, False, 0, 0, False, False)
        Cursor.Current = Cursors.Arrow

        Try
            Call ShowTransactionDeleter()
        Catch ex As Exception
            Call Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            Throw
        Finally
            Call SageAccountsSession.CloseSession(False, True, False)
        End Try

        Call ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)
        Cursor.Current = Cursors.Arrow

    End Sub

    Private Sub ShowTransactionEditor()
        Dim transactionEditor As New FrmTransactionEditor()
        ' The grid is filled before ShowDialog, so the editor opens already listing the headers
        ' that match its current filter.
        Call LoadTransactionEditorGrid(transactionEditor)
        transactionEditor.ShowDialog()
    End Sub

#Region "Delete Transaction"

    Private Sub ShowTransactionDeleter()
        Dim transactionEditor As New FrmTransactionDeleter()
        transactionEditor.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here once
        ' the dialog returns.
        transactionEditor.Dispose()
    End Sub

    Friend Function RebuildTransactionFiles(ByVal transactionNumber As Integer) As Boolean
        ' Becomes False only when flagging the header fails. Exceptions raised by the later repair
        ' steps are not caught here and reach the caller instead.
        Dim sageSuccess = True 'Optimistic

        ' The header is read before it is flagged, so its chain pointers, account and bank fields
        ' are still available to RemoveHeaderLinks below.
        Dim header As HeaderData = HeaderData.loadSingleRecordByDirectFileAccess(transactionNumber)

        Try
            ' If the flag cannot be set, UpdateHeaderRecord has already shown the error, and this
            ' method returns False before any count, link or pointer changes.
            UpdateHeaderRecord(transactionNumber)
        Catch e As AdvantageCommonCode.RecoverableException
            sageSuccess = False
            Return sageSuccess
        End Try

        ' The record count in the accounts data object for this table drops by one, and only after
        ' the flag has been set.
        DecrementRecordCount(StringTable.Lookup(-1251513062))
        RemoveHeaderLinks(header)

        ' Each updateTableRecordByDeletedHeader call rewrites one data file, lowering by one every
        ' listed field whose value is at or above transactionNumber. Example: with
        ' transactionNumber 40, a field holding 42 becomes 41, one holding 40 becomes 39, and 39
        ' is left alone. The record length must belong to the same file as the file name, or the
        ' field offsets land in the wrong records.
        updateTableRecordByDeletedHeader(StringTable.Lookup(-1251476771),
                                    StringTable.Lookup(-1251476640),
                                    DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.BANK),
                                    transactionNumber,
                                    New List(Of String)({StringTable.Lookup(-1251476798), StringTable.Lookup(-1251476804)}))

        updateTableRecordByDeletedHeader(StringTable.Lookup(-1251513098),
                       StringTable.Lookup(-1251476909),
                       DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.BNKREMDA),
                       transactionNumber,
                       New List(Of String)({StringTable.Lookup(-1251477362)}))

        updateTableRecordByDeletedHeader(StringTable.Lookup(-1251491153),
                               StringTable.Lookup(-1251513111),
                               DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.HEADER),
                               transactionNumber,
                               New List(Of String)({StringTable.Lookup(-1251491218), StringTable.Lookup(-1251491237), StringTable.Lookup(-1251491186), StringTable.Lookup(-1251491202)}))

        updateTableRecordByDeletedHeader(StringTable.Lookup(-1251490839),
                                      StringTable.Lookup(-1251513128),
                                      DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.PURCHASE),
                                      transactionNumber,
                                      New List(Of String)({StringTable.Lookup(-1251500127), StringTable.Lookup(-1251500146)}))

        ' Unlike the raw file rewrites, this pass goes through a late-bound accounts table and
        ' lowers only values strictly greater than transactionNumber.
        RenumberSdoLinks(StringTable.Lookup(-1251513163),
                         transactionNumber,
                         New List(Of String)({StringTable.Lookup(-1251477362)}))

        updateTableRecordByDeletedHeader(StringTable.Lookup(-1251490854),
                                    StringTable.Lookup(-1251501307),
                                    DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.SALES),
                                    transactionNumber,
                                    New List(Of String)({StringTable.Lookup(-1251500127), StringTable.Lookup(-1251500146)}))

        updateTableRecordByDeletedHeader(StringTable.Lookup(-1251491097),
                                    StringTable.Lookup(-1251513184),
                                    DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.SPLIT),
                                    transactionNumber,
                                    New List(Of String)({StringTable.Lookup(-1251513197)}))

        ' True here means the header flag was set and every repair step returned without throwing.
        Return sageSuccess
    End Function

    ''' <summary>
    ''' Marks a single record of the header file as deleted.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub UpdateHeaderRecord(ByVal thisTransactionNumber As Integer)

        ' The data directory is a settings value joined to a fixed suffix, and the file name is
        ' appended to it. Every record helper in this module builds its path the same way, so
        ' changing the layout means changing each of them.
        Dim basePath As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547)
        Dim recordFile As New DataFile(basePath & StringTable.Lookup(-1251513111), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.HEADER))
        Try
            recordFile.deleteSingleRecordBySettingDeletedFlag(thisTransactionNumber)
        Catch ex As AdvantageCommonCode.RecoverableException
            ' The error is shown and rethrown, so the caller takes its failure path and renumbers nothing.
            MessageBox.Show(StringTable.Lookup(-1251513201))
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Returns False only when flagging the split record or its index entry throws a
    ''' RecoverableException.
    ''' </summary>
    Friend Function RebuildSplitFiles(ByVal recordNumber As Integer, ByVal pointerToSplit As Integer) As Boolean
        Dim sageSuccess = True

        ' The split is read before it is flagged, so RemoveSplitLinks sees its earlier
        ' DELETED_FLAG and its chain pointers as they were.
        Dim split As SplitData = SplitData.loadSingleRecordByDirectFileAccess(recordNumber)

        Try
            ' The data record is flagged before the index entry. If the index step fails, the data
            ' record stays flagged and the method still returns False without touching links or
            ' pointers.
            UpdateSplitRecord(recordNumber)
            UpdateSplitIndex(recordNumber)
        Catch e As AdvantageCommonCode.RecoverableException
            sageSuccess = False
            Return sageSuccess
        End Try

        ' Header, nominal and chain links, and the balances the split contributed to, are reversed
        ' before any renumbering, while the loaded record numbers still point where they did.
        RemoveSplitLinks(split)

        ' Four files are rewritten so that every listed field at or above recordNumber drops by
        ' one. The split table's record count is lowered only after all four rewrites.
        updateTableRecordByDeletedHeader(StringTable.Lookup(-1251491097),
                                    StringTable.Lookup(-1251513184),
                                    DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.SPLIT),
                                    recordNumber,
                                    New List(Of String)({StringTable.Lookup(-1251513263), StringTable.Lookup(-1251513280), StringTable.Lookup(-1251491136), StringTable.Lookup(-1251491113)}))

        updateTableRecordByDeletedHeader(StringTable.Lookup(-1251491153),
                                    StringTable.Lookup(-1251513111),
                                    DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.HEADER),
                                    recordNumber,
                                    New List(Of String)({StringTable.Lookup(-1251476798), StringTable.Lookup(-1251476804)}))

        updateTableRecordByDeletedHeader(StringTable.Lookup(-1251513293),
                                    StringTable.Lookup(-1251513309),
                                    DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.USAGE),
                                    recordNumber,
                                    New List(Of String)({StringTable.Lookup(-1251513325), StringTable.Lookup(-1251513332)}))

        updateTableRecordByDeletedHeader(StringTable.Lookup(-1251488705),
                                    StringTable.Lookup(-1251515397),
                                    DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.NOMINAL),
                                    recordNumber,
                                    New List(Of String)({StringTable.Lookup(-1251476798), StringTable.Lookup(-1251476804)}))

        DecrementRecordCount(StringTable.Lookup(-1251515435))

        Return sageSuccess
    End Function

    ''' <summary>
    ''' Marks a single record of the split data file as deleted.
    ''' </summary>
    ''' <param name="recNo">Integer</param>
    ''' <remarks></remarks>
    Friend Sub UpdateSplitRecord(ByVal recNo As Integer)
        Dim basePath As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547)
        Dim recordFile As New DataFile(basePath & StringTable.Lookup(-1251513184), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.SPLIT))
        Try
            ' As with the header, the message is shown and the exception rethrown, so
            ' RebuildSplitFiles takes its False path.
            recordFile.deleteSingleRecordBySettingDeletedFlag(recNo)
        Catch ex As AdvantageCommonCode.RecoverableException
            MessageBox.Show(StringTable.Lookup(-1251515450))
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Flags the record of the split indexing file, thus removing the split from the index.
    ''' </summary>
    ''' <param name="recNo">Integer</param>
    ''' <remarks></remarks>
    Friend Sub UpdateSplitIndex(ByVal recNo As Integer)
        Dim basePath As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547)
        Dim recordFile As New DataFile(basePath & StringTable.Lookup(-1251515479), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.SPLITIDX))
        Try
            ' Uses setDeletedFlag with flag value 4 instead of
            ' deleteSingleRecordBySettingDeletedFlag, so the index entry is marked with that
            ' specific byte. The error is shown and rethrown in the same way as for the data
            ' record.
            recordFile.setDeletedFlag(recNo, 4)
        Catch ex As AdvantageCommonCode.RecoverableException
            MessageBox.Show(StringTable.Lookup(-1251515494))
            Throw
        End Try
    End Sub

    Friend Function RemoveUsageLink(ByVal usageNumber As Integer) As Boolean
        Dim result As Boolean
        ' The usage and its linked counterpart are both loaded before anything is deleted. If
        ' loadLinkedUsage returns Nothing, only the first usage is removed.
        Dim usage As UsageRecord = UsageRecord.loadRecordByDirectFileAccess(usageNumber)
        Dim linkedUsage As UsageRecord = UsageRecord.loadLinkedUsage(usage)

        ' When this first deletion fails, result is False and the linked usage is left untouched.
        result = DeleteUsage(usage)
        If result And linkedUsage IsNot Nothing Then
            ' Deleting the first usage shifts the usage numbers above it down by one in the files,
            ' but linkedUsage was loaded before that shift. Its own number and its next and
            ' previous pointers are therefore lowered by hand when they lie above the deleted
            ' number. Example: deleting usage 5 when the linked usage is 8, with next 9 and
            ' previous 4, gives 7, next 8, previous 4.
            If linkedUsage.getUsageNumber() > usage.getUsageNumber() Then
                linkedUsage.setUsageNumber(linkedUsage.getUsageNumber() - 1)
            End If
            If linkedUsage.iNextUsage > usage.getUsageNumber() Then
                linkedUsage.iNextUsage -= 1
            End If
            If linkedUsage.iPrevUsage > usage.getUsageNumber() Then
                linkedUsage.iPrevUsage -= 1
            End If
            ' The result of the second deletion becomes the method's result.
            result = DeleteUsage(linkedUsage)
        End If
        Return result
    End Function

    Private Function DeleteUsage(ByVal usage As UsageRecord) As Boolean
        ' False only when the usage record cannot be flagged; in that case links and pointers are
        ' left as they were.
        Dim sageSuccess = True

        Try
            UpdateUsageRecord(usage.getUsageNumber())
        Catch e As AdvantageCommonCode.RecoverableException
            sageSuccess = False
            Return sageSuccess
        End Try

        ' Split, header and usage chain links are reversed while the usage number is still the one
        ' stored in those records.
        removeUsageLinks(usage)

        ' The usage file and then the split file are rewritten so that the listed fields at or
        ' above this usage number drop by one.
        updateTableRecordByDeletedHeader(StringTable.Lookup(-1251513293),
                                    StringTable.Lookup(-1251513309),
                                    DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.USAGE),
                                    usage.getUsageNumber(),
                                    New List(Of String)({StringTable.Lookup(-1251515540), StringTable.Lookup(-1251515553), StringTable.Lookup(-1251515570)}))

        updateTableRecordByDeletedHeader(StringTable.Lookup(-1251491097),
                                    StringTable.Lookup(-1251513184),
                                    DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.SPLIT),
                                    usage.getUsageNumber(),
                                    New List(Of String)({StringTable.Lookup(-1251515591), StringTable.Lookup(-1251515605)}))

        Return sageSuccess
    End Function

    Friend Sub UpdateUsageRecord(ByVal recNo As Integer)
        Dim basePath As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547)
        Dim recordFile As New DataFile(basePath & StringTable.Lookup(-1251513309), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.USAGE))
        Try
            ' Same flag-and-rethrow pattern as the other record helpers, applied to the usage
            ' file.
            recordFile.deleteSingleRecordBySettingDeletedFlag(recNo)
        Catch ex As AdvantageCommonCode.RecoverableException
            MessageBox.Show(StringTable.Lookup(-1251515622))
            Throw
        End Try
    End Sub

    Friend Function DeleteHeaderTransaction(ByVal transactionNumber As Integer) As Boolean
        ' success reflects only the checks on the header: it is False when the header is missing
        ' or is a bank transaction, and in that case nothing is deleted.
        Dim success As Boolean = True
        ' The header is found by transaction number, and the number later used for its deletion is
        ' its headerRecordNumber.
        Dim header As HeaderData = HeaderData.getHeaderForTransactionNumberDirect(transactionNumber)

        If header Is Nothing OrElse TransactionFunctions.TransactionTypeRules.IsBankTransaction(CType(header.typeAsSdoInteger, TransactionFunctions.TransactionTypes)) Then
            success = False
        Else
            ' The splits are gathered by following the chain from FIRST_SPLIT.
            Dim splits As List(Of SplitData) = SplitData.getSplitsForHeaderDirect(header.FIRST_SPLIT, True)
            ' Sorting ascending and then reversing processes the splits from the highest record
            ' number down. Each RebuildSplitFiles call lowers every split number at or above the
            ' one removed. Deleting 12, then 11, then 10 keeps the numbers still in the list
            ' valid, whereas deleting 10 first would turn 11 into 10 before it was processed.
            splits.Sort(Function(first As SplitData, second As SplitData) first.recordNumber.CompareTo(second.recordNumber))
            splits.Reverse()
            For Each split As SplitData In splits
                ' Each usage of the split, walked from FIRST_USAGE, is matched by reference to a
                ' usage of the same transaction. That usage and its linked counterpart are removed
                ' before the split itself.
                Dim usages As List(Of UsageRecord) = UsageRecord.loadUsageBySplitNumberDirectFileAccess(split.FIRST_USAGE, True)
                For Each usage As UsageRecord In usages
                    Dim usageNumber As Integer = FindMatchingUsageNumber(split.TRAN_NUMBER, usage.getReference())
                    SplitData.loadSingleRecordByDirectFileAccess(UsageRecord.loadRecordByDirectFileAccess(usageNumber).getLinkedSplitNumber())
                    ' Called with the number FindMatchingUsageNumber returned, which is 0 when no
                    ' reference matched.
                    RemoveUsageLink(usageNumber)
                Next
                RebuildSplitFiles(split.recordNumber, 0)
            Next
            ' The header goes last, after every split in its chain has been processed.
            RebuildTransactionFiles(header.headerRecordNumber)
        End If
        Return success
    End Function

    Friend Function FindMatchingUsageNumber(ByVal transactionNumber As Integer, ByVal freshReference As String) As Integer
        ' Holds the last matching usage number; it stays 0 when no usage matches or the usage list
        ' is empty.
        Dim split = 0

        ' The chain searched starts at FIRST_USAGE of the split that
        ' getSplitDataByTransactionNumberDirect returns for transactionNumber.
        Dim usages As List(Of UsageRecord) = UsageRecord.loadUsageBySplitNumberDirectFileAccess(SplitData.getSplitDataByTransactionNumberDirect(transactionNumber).FIRST_USAGE, True)

        For Each foundUsage In usages
            ' A usage matches when either reference contains the other. A later match overwrites
            ' an earlier one, so the last match in chain order wins. Example: a fresh reference
            ' INV12 matches a stored INV1, and INV1 matches a stored INV12. An empty reference is
            ' contained in every string, so it matches every usage and the last one is returned.
            If ((freshReference.Length >= foundUsage.getReference().Length) And freshReference.Contains(foundUsage.getReference())) OrElse
                ((foundUsage.getReference().Length >= freshReference.Length) And foundUsage.getReference().Contains(freshReference)) Then
                split = foundUsage.getUsageNumber()
            End If
        Next

        Return split

    End Function

#End Region 'delete transaction

#Region "Deleting Other Records"

    Friend Function DeleteSalesTransaction(ByVal recordNumber As Integer) As Boolean
        ' Flags the sales record, lowers the table's record count, then shifts the link field
        ' above it in the related table. A failed flag returns False before the count or the links
        ' change.
        Dim success As Boolean = True
        Try
            DeleteSalesRecord(recordNumber)
        Catch e As AdvantageCommonCode.RecoverableException
            success = False
            Return success
        End Try
        DecrementRecordCount(StringTable.Lookup(-1251515667))
        RenumberSdoLinks(StringTable.Lookup(-1251500902), recordNumber, New List(Of String)({StringTable.Lookup(-1251500939)}))
        ' Company data at version 21 or above has one more table whose same link field is shifted
        ' as well.
        If SageAccountsSession.GetCompanyVersion() >= 21 Then
            RenumberSdoLinks(StringTable.Lookup(-1251515681), recordNumber, New List(Of String)({StringTable.Lookup(-1251500939)}))
        End If
        Return success
    End Function

    Private Sub DeleteSalesRecord(ByVal recordNumber As Integer)
        Dim basePath As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547)
        Dim recordFile As New DataFile(basePath & StringTable.Lookup(-1251501307), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.SALES))
        Try
            recordFile.deleteSingleRecordBySettingDeletedFlag(recordNumber)
        Catch ex As AdvantageCommonCode.RecoverableException
            MessageBox.Show(StringTable.Lookup(-1251515724))
            Throw
        End Try
    End Sub

    Friend Function DeleteAccessData(ByVal recordNumber As Integer) As Boolean
        ' Unlike the other delete functions, only the flag is set here, with no count change and
        ' no renumbering. The result depends only on whether a RecoverableException is thrown.
        Dim success As Boolean = True
        Try
            MarkAccessDataDeleted(recordNumber)
        Catch e As AdvantageCommonCode.RecoverableException
            success = False
            Return success
        End Try
        Return success
    End Function

    Private Function MarkAccessDataDeleted(ByVal recordNumber As Integer) As Boolean
        Dim basePath As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547)
        Dim recordFile As New DataFile(basePath & StringTable.Lookup(-1251515745), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.ACCESSDATA))
        ' The flag byte is the first ASCII byte of a looked-up string. It is written with
        ' setDeletedFlag rather than the call used for the other files, and no message box is
        ' shown on failure.
        Dim deletedFlag As Byte = System.Text.Encoding.ASCII.GetBytes(StringTable.Lookup(-1251479249))(0)
        Return recordFile.setDeletedFlag(recordNumber, deletedFlag)
    End Function

    Friend Function DeleteSaleOrder(ByVal recordNumber As Integer) As Boolean
        ' Same flag, count and renumber sequence as DeleteSalesTransaction, for the sales order
        ' table, with no version-dependent second table.
        Dim success As Boolean = True
        Try
            DeleteSaleOrderRecord(recordNumber)
        Catch e As AdvantageCommonCode.RecoverableException
            success = False
            Return success
        End Try
        DecrementRecordCount(StringTable.Lookup(-1251515762))
        RenumberSdoLinks(StringTable.Lookup(-1251515778), recordNumber, New List(Of String)({StringTable.Lookup(-1251500939)}))
        Return success
    End Function

    Private Sub DeleteSaleOrderRecord(ByVal recordNumber As Integer)
        Dim basePath As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547)
        Dim recordFile As New DataFile(basePath & StringTable.Lookup(-1251515793), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.SAORDER))
        Try
            recordFile.deleteSingleRecordBySettingDeletedFlag(recordNumber)
        Catch ex As AdvantageCommonCode.RecoverableException
            MessageBox.Show(StringTable.Lookup(-1251515815))
            Throw
        End Try
    End Sub

    Friend Function DeleteSaleOrderItem(ByVal recordNumber As Integer) As Boolean
        ' Item deletions change no record count; they shift one link field in one table and two
        ' link fields in another.
        Dim success As Boolean = True
        Try
            DeleteSaleOrderItemRecord(recordNumber)
        Catch e As AdvantageCommonCode.RecoverableException
            success = False
            Return success
        End Try
        RenumberSdoLinks(StringTable.Lookup(-1251490886), recordNumber, New List(Of String)({StringTable.Lookup(-1251515858)}))
        RenumberSdoLinks(StringTable.Lookup(-1251515879), recordNumber, New List(Of String)({StringTable.Lookup(-1251515889), StringTable.Lookup(-1251515905)}))
        Return success
    End Function

    Private Sub DeleteSaleOrderItemRecord(ByVal recordNumber As Integer)
        Dim basePath As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547)
        Dim recordFile As New DataFile(basePath & StringTable.Lookup(-1251515921), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.SAOITEM))
        Try
            recordFile.deleteSingleRecordBySettingDeletedFlag(recordNumber)
        Catch ex As AdvantageCommonCode.RecoverableException
            MessageBox.Show(StringTable.Lookup(-1251515943))
            Throw
        End Try
    End Sub

    Friend Function DeletePurchaseOrder(ByVal recordNumber As Integer) As Boolean
        ' Purchase order counterpart of DeleteSaleOrder: the record is flagged, the count lowered,
        ' then one table renumbered.
        Dim success As Boolean = True
        Try
            DeletePurchaseOrderRecord(recordNumber)
        Catch e As AdvantageCommonCode.RecoverableException
            success = False
            Return success
        End Try
        DecrementRecordCount(StringTable.Lookup(-1251516016))
        RenumberSdoLinks(StringTable.Lookup(-1251516032), recordNumber, New List(Of String)({StringTable.Lookup(-1251500939)}))
        Return success
    End Function

    Private Sub DeletePurchaseOrderRecord(ByVal recordNumber As Integer)
        Dim basePath As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547)
        Dim recordFile As New DataFile(basePath & StringTable.Lookup(-1251516047), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.PUORDER))
        Try
            recordFile.deleteSingleRecordBySettingDeletedFlag(recordNumber)
        Catch ex As AdvantageCommonCode.RecoverableException
            MessageBox.Show(StringTable.Lookup(-1251516061))
            Throw
        End Try
    End Sub

    Friend Function DeletePurchaseOrderItem(ByVal recordNumber As Integer) As Boolean
        ' Purchase order item counterpart of DeleteSaleOrderItem, with the same field lists but
        ' different tables.
        Dim success As Boolean = True
        Try
            DeletePurchaseOrderItemRecord(recordNumber)
        Catch e As AdvantageCommonCode.RecoverableException
            success = False
            Return success
        End Try
        RenumberSdoLinks(StringTable.Lookup(-1251488743), recordNumber, New List(Of String)({StringTable.Lookup(-1251515858)}))
        RenumberSdoLinks(StringTable.Lookup(-1251516099), recordNumber, New List(Of String)({StringTable.Lookup(-1251515889), StringTable.Lookup(-1251515905)}))
        Return success
    End Function

    Private Sub DeletePurchaseOrderItemRecord(ByVal recordNumber As Integer)
        Dim basePath As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547)
        Dim recordFile As New DataFile(basePath & StringTable.Lookup(-1251516125), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.PUOITEM))
        Try
            recordFile.deleteSingleRecordBySettingDeletedFlag(recordNumber)
        Catch ex As AdvantageCommonCode.RecoverableException
            MessageBox.Show(StringTable.Lookup(-1251516131))
            Throw
        End Try
    End Sub

    Friend Function DeleteInvoice(ByVal recordNumber As Integer) As Boolean
        ' Invoice deletion follows the same flag, count and single renumbering sequence.
        Dim success As Boolean = True
        Try
            DeleteInvoiceRecord(recordNumber)
        Catch e As AdvantageCommonCode.RecoverableException
            success = False
            Return success
        End Try
        DecrementRecordCount(StringTable.Lookup(-1251516207))
        RenumberSdoLinks(StringTable.Lookup(-1251516211), recordNumber, New List(Of String)({StringTable.Lookup(-1251500939)}))
        Return success
    End Function

    Private Sub DeleteInvoiceRecord(ByVal recordNumber As Integer)
        Dim basePath As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547)
        Dim recordFile As New DataFile(basePath & StringTable.Lookup(-1251516226), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.INVOICE))
        Try
            recordFile.deleteSingleRecordBySettingDeletedFlag(recordNumber)
        Catch ex As AdvantageCommonCode.RecoverableException
            MessageBox.Show(StringTable.Lookup(-1251516248))
            Throw
        End Try
    End Sub

    Friend Function DeleteInventoryItem(ByVal recordNumber As Integer) As Boolean
        ' Inventory item deletion, like the order item deletions, changes no count and renumbers
        ' two tables.
        Dim success As Boolean = True
        Try
            DeleteInventoryItemRecord(recordNumber)
        Catch e As AdvantageCommonCode.RecoverableException
            success = False
            Return success
        End Try
        RenumberSdoLinks(StringTable.Lookup(-1251488691), recordNumber, New List(Of String)({StringTable.Lookup(-1251515858)}))
        RenumberSdoLinks(StringTable.Lookup(-1251516291), recordNumber, New List(Of String)({StringTable.Lookup(-1251515889), StringTable.Lookup(-1251515905)}))
        Return success
    End Function

    Private Sub DeleteInventoryItemRecord(ByVal recordNumber As Integer)
        Dim basePath As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547)
        Dim recordFile As New DataFile(basePath & StringTable.Lookup(-1251516305), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.INVITEM))
        Try
            recordFile.deleteSingleRecordBySettingDeletedFlag(recordNumber)
        Catch ex As AdvantageCommonCode.RecoverableException
            MessageBox.Show(StringTable.Lookup(-1251516327))
            Throw
        End Try
    End Sub

    Friend Function DeleteStock(ByVal recordNumber As Integer) As Boolean
        ' Stock deletion mirrors DeleteSalesTransaction, including the extra table for company
        ' version 21 or above.
        Dim success As Boolean = True
        Try
            DeleteStockRecord(recordNumber)
        Catch e As AdvantageCommonCode.RecoverableException
            success = False
            Return success
        End Try
        DecrementRecordCount(StringTable.Lookup(-1251516396))
        RenumberSdoLinks(StringTable.Lookup(-1251516410), recordNumber, New List(Of String)({StringTable.Lookup(-1251500939)}))
        If SageAccountsSession.GetCompanyVersion() >= 21 Then
            RenumberSdoLinks(StringTable.Lookup(-1251514383), recordNumber, New List(Of String)({StringTable.Lookup(-1251500939)}))
        End If
        Return success
    End Function

    Private Sub DeleteStockRecord(ByVal recordNumber As Integer)
        Dim basePath As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547)
        Dim recordFile As New DataFile(basePath & StringTable.Lookup(-1251514386), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.STOCK))
        Try
            recordFile.deleteSingleRecordBySettingDeletedFlag(recordNumber)
        Catch ex As AdvantageCommonCode.RecoverableException
            ' This failure shows the same message as DeleteSalesRecord, because both use the same
            ' string key.
            MessageBox.Show(StringTable.Lookup(-1251515724))
            Throw
        End Try
    End Sub

#End Region 'deleting other records

#Region "Deleting Headers"

    Private Sub DecrementRecordCount(ByVal tableName As String)
        ' A separate late-bound object is created for each call and released at the end.
        Dim sdo As LateBindingHelper.LateBoundObject = LateBindingHelper.CreateObject(StringTable.Lookup(-1251514402), New Dictionary(Of String, String), TALLEREX.Constants.LookupMode.Standard)
        Dim recordCount As Integer
        ' The count is read through a chain of three late-bound gets that ends at the item named
        ' by tableName. It is lowered by one and written back with CallType.Let through a chain
        ' whose first member differs from the read. A count of 0 becomes -1, because no lower
        ' bound is checked.
        recordCount = CInt(CallByName(CallByName(CallByName(sdo.GetInstance(), StringTable.Lookup(-1251514424), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, tableName), StringTable.Lookup(-1251482678), CallType.Get))
        recordCount -= 1
        CallByName(CallByName(CallByName(sdo.GetInstance(), StringTable.Lookup(-1251514435), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, tableName), StringTable.Lookup(-1251482678), CallType.Let, recordCount)
        LateBindingHelper.ReleaseObject(sdo)
    End Sub

    ''' <summary>
    ''' Scrolls through every record of the Sage data object table and decreases by one every listed field
    ''' that points beyond the deleted record.
    ''' </summary>
    ''' <param name="tableName">Name of the Sage data object table</param>
    ''' <param name="recordNumber">Number of the deleted record</param>
    ''' <param name="fieldsToUpdate">List containing the fields to update</param>
    ''' <remarks></remarks>
    Private Sub RenumberSdoLinks(ByVal tableName As String, ByVal recordNumber As Integer, ByVal fieldsToUpdate As List(Of String))
        ' sdoTable stays Nothing only if the lookup throws, and in that case the method leaves
        ' through ActionFailedException.
        Dim sdoTable As Object = Nothing
        Dim found As Boolean
        Dim fieldValue As Integer

        Try
            ' Any failure to get the named table is logged with its own message and replaced by an
            ' ActionFailedException naming the table, so callers see one exception type.
            sdoTable = CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251514458), CallType.Get, tableName)
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            Throw New ActionFailedException(StringTable.Lookup(-1251488499) & tableName & StringTable.Lookup(-1251481103))
        End Try

        ' A method is called once to position the table before the loop reads the first record.
        CallByName(sdoTable, StringTable.Lookup(-1251482562), CallType.Method)
        Do
            ' found is reset for each record, so it records whether that record has had a field
            ' changed.
            found = False
            For Each field As String In fieldsToUpdate
                fieldValue = CInt(CallByName(CallByName(CallByName(sdoTable, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, field), StringTable.Lookup(-1251482678), CallType.Get))
                ' Only values strictly above recordNumber are shifted. Example: with recordNumber
                ' 7, fields holding 5, 7 and 12 end as 5, 7 and 11.
                If fieldValue > recordNumber Then
                    If Not found Then
                        ' Before the first change in a record, a get is called with the current
                        ' record number. If it returns False, a FatalException stops the whole
                        ' pass, and the records already written keep their changes.
                        found = CBool(CallByName(sdoTable, StringTable.Lookup(-1251489815), CallType.Get, CInt(CallByName(sdoTable, StringTable.Lookup(-1251476483), CallType.Get))))
                    End If
                    If Not found Then
                        Throw New AdvantageCommonCode.FatalException(StringTable.Lookup(-1251514453))
                    End If
                    fieldValue -= 1
                    CallByName(CallByName(CallByName(sdoTable, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, field), StringTable.Lookup(-1251482678), CallType.Let, fieldValue)
                End If
            Next
            ' Two further calls with the current record number are made only for records that had
            ' a field changed; untouched records are skipped.
            If found Then
                CallByName(sdoTable, StringTable.Lookup(-1251489907), CallType.Method, CInt(CallByName(sdoTable, StringTable.Lookup(-1251476483), CallType.Get)))
                CallByName(sdoTable, StringTable.Lookup(-1251489954), CallType.Method, CInt(CallByName(sdoTable, StringTable.Lookup(-1251476483), CallType.Get)))
            End If
        Loop Until Not CallByName(sdoTable, StringTable.Lookup(-1251476498), CallType.Get)
        sdoTable = Nothing
    End Sub

    ''' <summary>
    ''' Copies the Sage 50 data file chunk by chunk, decreasing by one every listed field that points
    ''' at or beyond the deleted record, and replaces the original file with the copy.
    ''' </summary>
    ''' <param name="tableName">Name of the table that holds the field offsets</param>
    ''' <param name="fileName">Name of the Sage 50 data file</param>
    ''' <param name="recordSize">Size of a single record</param>
    ''' <param name="transactionNumberToDelete"></param>
    ''' <param name="fieldsToDelete">List containing the fields to update</param>
    ''' <remarks></remarks>
    Private Sub updateTableRecordByDeletedHeader(ByVal tableName As String,
                                                 ByVal fileName As String,
                                                 ByVal recordSize As Integer,
                                                 ByVal transactionNumberToDelete As Integer,
                                                 ByVal fieldsToDelete As List(Of String))

        ' fileName arrives as a bare file name and is turned into a full path here.
        fileName = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547) & fileName
        ' The rewritten copy goes to tempFilePath. Both streams are closed by their Using blocks
        ' before the original is killed and the copy renamed, since open handles would block Kill
        ' and Rename. A leftover copy from an earlier run is deleted first, and if that fails a
        ' RecoverableException is raised before the source is opened.
        Dim tempFilePath As String = fileName.Replace(StringTable.Lookup(-1251491432), StringTable.Lookup(-1251514511))

        Try
            If File.Exists(tempFilePath) Then
                Kill(tempFilePath)
            End If
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR,
                            StringTable.Lookup(-1251514502) & tempFilePath & StringTable.Lookup(-1251514558), 0, 0, 0)
            Throw New AdvantageCommonCode.RecoverableException()
        End Try

        'Ensure that this is the correct path for the file.
        Using sourceStream As New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.Read)

            'Declare a target filestream for the new file being generated
            'on a part by part basis.
            Using targetStream As New FileStream(tempFilePath, FileMode.Create, FileAccess.Write, FileShare.None)

                ' Example: records of 200 bytes give chunks of 200,000 bytes, well inside the
                ' shared buffer.
                Const RECORDS_TO_PROCESS_IN_SINGLE_CHUNK As Integer = 1000

                'Calculate the chunksize and preset the buffer appropriately
                Dim chunkSize As Integer = RECORDS_TO_PROCESS_IN_SINGLE_CHUNK * recordSize
                ' Read returns the number of bytes actually read, and 0 at end of file ends the
                ' loop below. The last chunk can be shorter than chunkSize.
                Dim bytesInDatafile As Integer = sourceStream.Read(data, 0, chunkSize)

                'Update each record out of 1000 in the next chunk of records.
                Do While bytesInDatafile > 0

                    ' Index of the last record in the chunk. Example: 200,000 bytes read at 200
                    ' bytes per record gives 1000 - 1 = 999, so i runs from 0 to 999.
                    Dim recordsToProcess As Integer = CInt(bytesInDatafile / recordSize) - 1
                    Const START_RECORD_INDEX As Integer = 0

                    For i = START_RECORD_INDEX To recordsToProcess
                        For Each field In fieldsToDelete
                            ' Each field's offset inside a record comes from the table definition
                            ' named by tableName, and the value is read at the record's start plus
                            ' that offset.
                            Dim fieldOffSet As Integer = DtaFileHelper.GetFieldOffset(tableName, field)
                            Dim transactionNumberFound As Integer = DtaFileHelper.GetValueFromFilePosition(data, i * recordSize + fieldOffSet)
                            ' Values at or above the deleted number are lowered; this is the
                            ' at-or-above rule, not the strictly-above rule of RenumberSdoLinks.
                            If transactionNumberFound >= transactionNumberToDelete Then
                                'Decrease the transaction number found by one so 
                                'the indexing of the file is ok.
                                transactionNumberFound -= 1
                                ' Changes are made only in the buffer. The whole chunk, changed or
                                ' not, is then written to the copy, so bytes outside the listed
                                ' fields pass through unchanged.
                                DtaFileHelper.SetValueInFilePosition(data, transactionNumberFound, i * recordSize + fieldOffSet)
                            End If
                        Next
                    Next
                    'Write the updated record structure for the next
                    'number of records back to the file.
                    targetStream.Write(data, 0, bytesInDatafile)

                    'Read the next chunk into the data file from the
                    'source file for the next iteratation.
                    bytesInDatafile = sourceStream.Read(data, 0, chunkSize)
                Loop

            End Using

        End Using

        'Kill the old copy of the file.
        Kill(fileName)
        'Rename the new file to be the old name so future functions 
        'don't need to compensate for the filling process.
        Rename(tempFilePath, fileName)
    End Sub

#End Region 'deleting headers

#Region "Deleting Split Data"

    ''' <summary>
    ''' Rewrites a single record of the Sage 50 data file, setting the listed fields to a new pointer.
    ''' </summary>
    ''' <param name="tableName">Name of the table that holds the field offsets</param>
    ''' <param name="fileName">Name of the Sage 50 data file</param>
    ''' <param name="recordSize">Size of a single record</param>
    ''' <param name="recordNumber">Number of the record to rewrite</param>
    ''' <param name="fieldsToDelete"></param>
    ''' <param name="newReference">New pointer; when negative, the current value decreased by one</param>
    ''' <remarks></remarks>
    Private Sub updateTableRecordByDeletedSplitTransaction(ByVal tableName As String, ByVal fileName As String,
                             ByVal recordSize As Integer, ByVal recordNumber As Integer, ByVal fieldsToDelete As List(Of String),
                             ByVal newReference As Integer)
        If recordNumber >= 1 Then
            fileName = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547) & fileName
            Dim newFileName As String = fileName.Replace(StringTable.Lookup(-1251491432), StringTable.Lookup(-1251514511))
            Dim bytesToWrite(recordSize - 1) As Byte

            Try
                If File.Exists(newFileName) Then
                    Kill(newFileName)
                End If
            Catch ex As Exception
                Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251514502) & newFileName & StringTable.Lookup(-1251514558), 0, 0, 0)
                Throw New AdvantageCommonCode.RecoverableException()
            End Try

            'Ensure that this is the correct path for the file.
            Using fsTwo As New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.None)

                'Open second file for creation as this is the updated file.
                Using fsOne As New FileStream(newFileName, FileMode.Create, FileAccess.Write, FileShare.None)
                    Dim fileLength As Long = fsTwo.Length()

                    'Copy every record before the one to update.
                    bytesToWrite = New Byte(recordSize * (recordNumber - 1) - 1) {}
                    Dim bytesInDatafile As Integer = fsTwo.Read(bytesToWrite, 0, bytesToWrite.Length)
                    If bytesInDatafile > 0 Then
                        fsOne.Write(bytesToWrite, 0, bytesInDatafile)
                    End If

                    'Read the record to update.
                    bytesToWrite = New Byte(recordSize - 1) {}
                    fsTwo.Read(bytesToWrite, 0, bytesToWrite.Length)

                    For Each fields In fieldsToDelete
                        Dim offset As Integer = DtaFileHelper.GetFieldOffset(tableName, fields)
                        If newReference < 0 Then
                            newReference = DtaFileHelper.GetValueFromFilePosition(bytesToWrite, offset) - 1
                        End If
                        DtaFileHelper.SetValueInFilePosition(bytesToWrite, newReference, offset)
                    Next
                    fsOne.Write(bytesToWrite, 0, bytesToWrite.Length)

                    'Copy the rest of the file.
                    bytesToWrite = New Byte(CInt(fileLength - (bytesInDatafile + recordSize + 1))) {}
                    bytesInDatafile = fsTwo.Read(bytesToWrite, 0, bytesToWrite.Length)
                    If bytesInDatafile > 0 Then
                        fsOne.Write(bytesToWrite, 0, bytesInDatafile)
                    End If

                End Using
            End Using

            'Kill the old copy of the file.
            Kill(fileName)
            'Rename the new file to be the old name so future functions 
            'don't need to compensate for the filling process.
            Rename(newFileName, fileName)
        End If
    End Sub

#End Region 'deleting split data

#Region "Sage Data Updates"

    Private Sub RemoveHeaderLinks(ByVal header As HeaderData)
        ' Bank transactions skip every step here. For other types, the trader pointers, the header
        ' chain and the bank record links are repaired.
        If Not TransactionFunctions.TransactionTypeRules.IsBankTransaction(CType(header.typeAsSdoInteger, TransactionFunctions.TransactionTypes)) Then
            UpdateAccountHeaderPointers(header)
            unlinkHeaderChain(header)
            ' The HeaderData argument selects the deleteBankBalance overload that adjusts bank
            ' split pointers and counts, not the SplitData one that reverses balances.
            deleteBankBalance(header)
        End If
    End Sub

    Private Sub UpdateAccountHeaderPointers(ByVal header As HeaderData)
        ' The four cases cover a header at the head, the tail, alone or in the middle of its
        ' account chain, and -1 tells UpdateTraderHeaderLinks to keep a pointer. Example:
        ' NEXT_ACCOUNT 15 with PREV_ACCOUNT 0 makes 15 the new FIRST_HEADER and keeps LAST_HEADER,
        ' while a middle header changes only the count. Negative pointers fall in no case, and
        ' then the count is not lowered.
        If header.NEXT_ACCOUNT > 0 And header.PREV_ACCOUNT = 0 Then
            UpdateTraderHeaderLinks(header, header.typeAsSdoInteger, header.NEXT_ACCOUNT, -1)
        End If
        If header.NEXT_ACCOUNT = 0 And header.PREV_ACCOUNT > 0 Then
            UpdateTraderHeaderLinks(header, header.typeAsSdoInteger, -1, header.PREV_ACCOUNT)
        End If
        If header.NEXT_ACCOUNT = 0 And header.PREV_ACCOUNT = 0 Then
            UpdateTraderHeaderLinks(header, header.typeAsSdoInteger, 0, 0)
        End If
        If header.NEXT_ACCOUNT > 0 And header.PREV_ACCOUNT > 0 Then
            UpdateTraderHeaderLinks(header, header.typeAsSdoInteger, -1, -1)
        End If
    End Sub

    ''' <summary>
    ''' Updates the first/last header pointers of the customer or supplier linked to the header
    ''' and decreases its number of headers. A pointer of -1 is left unchanged.
    ''' </summary>
    Private Sub UpdateTraderHeaderLinks(ByVal header As HeaderData, ByVal transactionType As Integer, ByVal firstHeader As Integer, ByVal lastHeader As Integer)
        ' A type found in both lists updates both the customer and the supplier record.
        If SplitData.customerTransactionTypes.Contains(transactionType) Then
            Dim customerRecordNumber As Integer = CustomerFunctions.Customer.getRecordNumberFromIndexByDirectFileAccess(header.ACCOUNT_REF)
            ' A record number of 0 or below means no account was found for ACCOUNT_REF, and
            ' nothing is written.
            If customerRecordNumber > 0 Then
                Dim customerRecord As CustomerFunctions.Customer = CustomerFunctions.Customer.loadRecordByDirectFileAccess(customerRecordNumber)
                customerRecord.FIRST_HEADER = If(firstHeader = -1, customerRecord.FIRST_HEADER, firstHeader)
                customerRecord.LAST_HEADER = If(lastHeader = -1, customerRecord.LAST_HEADER, lastHeader)
                ' NO_OF_HEADER is lowered once per call, whichever pointers changed.
                customerRecord.NO_OF_HEADER -= 1
                CustomerFunctions.Customer.updateRecordByDirectFileAccess(customerRecord)
            End If
        End If
        If SplitData.supplierTransactionTypes.Contains(transactionType) Then
            Dim supplierRecordNumber As Integer = SupplierFunctions.SupplierCode.getRecordNumberFromIndexByDirectFileAccess(header.ACCOUNT_REF)
            If supplierRecordNumber > 0 Then
                Dim supplierRecord As SupplierFunctions.SupplierCode = SupplierFunctions.SupplierCode.loadRecordByDirectFileAccess(supplierRecordNumber)
                supplierRecord.FIRST_HEADER = If(firstHeader = -1, supplierRecord.FIRST_HEADER, firstHeader)
                supplierRecord.LAST_HEADER = If(lastHeader = -1, supplierRecord.LAST_HEADER, lastHeader)
                supplierRecord.NO_OF_HEADER -= 1
                SupplierFunctions.SupplierCode.updateRecordByDirectFileAccess(supplierRecord)
            End If
        End If
    End Sub

    Private Sub RemoveSplitLinks(ByVal split As SplitData)
        ' The three link repairs run for every split. The balance reversals depend on DELETED_FLAG
        ' as it was before this deletion, because RebuildSplitFiles loaded the split before
        ' flagging it.
        deleteSplitLinks(split)
        deleteNominalLinks(split)
        unlinkSplitChain(split)
        ' Trader and control account balances are reversed only for a split that was not already
        ' deleted, and only for customer or supplier types.
        If split.DELETED_FLAG = 0 Then
            If SplitData.customerTransactionTypes.Contains(split.typeAsSdoInteger) Or
                SplitData.supplierTransactionTypes.Contains(split.typeAsSdoInteger) Then
                updateTraderBalances(split)
                deleteNominalBalance(split)
            End If
            If SplitData.bankTransactionTypes.Contains(split.typeAsSdoInteger) Then
                deleteBankBalance(split)
            End If
        End If
        ' Bank transaction types have their bank pointers and bank nominal balances reversed
        ' whatever DELETED_FLAG holds.
        If TransactionFunctions.TransactionTypeRules.IsBankTransaction(CType(split.typeAsSdoInteger, TransactionFunctions.TransactionTypes)) Then
            deleteBankBalances(split)
            deleteNominalBankBalance(split)
        End If
        ' Project totals are reversed only for a split that was not already deleted.
        If split.DELETED_FLAG = 0 Then
            updateProjectLinks(split)
        End If
    End Sub

    Private Sub deleteNominalLinks(ByVal split As SplitData)

        ' isCredit comes from the split's type and decides whether the nominal balance is lowered
        ' or raised.
        Dim isCredit As Boolean = TransactionFunctions.TransactionTypeRules.IsCredit(CType(split.typeAsSdoInteger, TransactionFunctions.TransactionTypes))
        'First retrieve the associated nominal code object.
        Dim nominalRow As NominalFunctions.NominalCode = NominalFunctions.NominalCode.loadRecordByDirectFileAccess(split.NOMINAL_CODE)
        'Check if this is the first split in the nominal chain. If it is, make the next split the first split.
        If nominalRow.FIRST_SPLIT = split.recordNumber Then
            ' FIRST_SPLIT and LAST_SPLIT move to the neighbours in the nominal chain only when
            ' they pointed at this split.
            nominalRow.FIRST_SPLIT = split.NEXT_NOMINAL
        End If
        'Check if this is the last split in the nominal chain. If it is, make the previous split the last split.
        If nominalRow.LAST_SPLIT = split.recordNumber Then
            nominalRow.LAST_SPLIT = split.PREV_NOMINAL
        End If
        'Update the number of splits associated to the Nominal Code.
        nominalRow.NO_OF_SPLIT -= 1
        'Update the balances on the Nominal Code after performing several checks to add the value 
        'on the right side of the debit/credit balance.
        If split.DELETED_FLAG = 0 Then
            ' Only the net amount is reversed on the split's own nominal code, and only for live
            ' customer or supplier splits; the gross and tax parts are reversed on the control
            ' accounts in deleteNominalBalance.
            If SplitData.customerTransactionTypes.Contains(split.typeAsSdoInteger) Or
                SplitData.supplierTransactionTypes.Contains(split.typeAsSdoInteger) Then
                updateNominalBalances(nominalRow, split.POSTED_DATE, isCredit, split.netAmount)
            End If
        End If
        ' The record is written even when only the split count changed.
        nominalRow.update()
    End Sub

    Private Sub deleteNominalBalance(ByVal split As SplitData)

        ' Example for a live customer split that is not a credit, with net 100 and tax 20: the
        ' DEBTORS_NO nominal gets isCredit True and 120, so its balance drops by 120. The STAX_NO
        ' nominal gets isCredit False and 20, so its balance rises by 20.
        Dim typeIsCustomer As Boolean = SplitData.customerTransactionTypes.Contains(split.typeAsSdoInteger)
        Dim typeIsSupplier As Boolean = SplitData.supplierTransactionTypes.Contains(split.typeAsSdoInteger)
        Dim typeIsCreditInsideAnInvoice As Boolean = TransactionFunctions.TransactionTypeRules.IsCredit(CType(split.typeAsSdoInteger, TransactionFunctions.TransactionTypes))
        If typeIsCustomer Then
            ' The control data is read again for each control account looked up.
            Dim row As NominalFunctions.NominalCode = NominalFunctions.NominalCode.loadRecordByRecNumDirectFileAccess(TaxFunctions.ControlData.getControlData(TALLEREX.Constants.AccountFilter.SINGLE, False).DEBTORS_NO)
            updateNominalBalances(row, split.POSTED_DATE, Not typeIsCreditInsideAnInvoice, split.netAmount + split.taxAmount)
            row.update()
            ' A tax amount of 0 or below leaves the tax control account untouched.
            If split.taxAmount > 0 Then
                row = NominalFunctions.NominalCode.loadRecordByRecNumDirectFileAccess(TaxFunctions.ControlData.getControlData(TALLEREX.Constants.AccountFilter.SINGLE, False).STAX_NO)
                updateNominalBalances(row, split.POSTED_DATE, typeIsCreditInsideAnInvoice, split.taxAmount)
                row.update()
            End If
        End If
        ' Supplier splits use CREDITORS_NO and PTAX_NO in the same pattern, and a type in both
        ' lists is reversed on both sets of accounts.
        If typeIsSupplier Then
            Dim row As NominalFunctions.NominalCode = NominalFunctions.NominalCode.loadRecordByRecNumDirectFileAccess(TaxFunctions.ControlData.getControlData(TALLEREX.Constants.AccountFilter.SINGLE, False).CREDITORS_NO)
            updateNominalBalances(row, split.POSTED_DATE, Not typeIsCreditInsideAnInvoice, split.netAmount + split.taxAmount)
            row.update()
            If split.taxAmount > 0 Then
                row = NominalFunctions.NominalCode.loadRecordByRecNumDirectFileAccess(TaxFunctions.ControlData.getControlData(TALLEREX.Constants.AccountFilter.SINGLE, False).PTAX_NO)
                updateNominalBalances(row, split.POSTED_DATE, typeIsCreditInsideAnInvoice, split.taxAmount)
                row.update()
            End If
        End If
    End Sub

    Private Sub deleteBankBalance(ByVal split As SplitData)
        ' Example for a split that is not a credit, with net 100 and tax 20: the bank
        ' FOREIGN_BALANCE falls by 120, the split's nominal rises by 100, the bank code's nominal
        ' falls by 120, and the STAX_NO nominal rises by 20.
        Dim isCredit As Boolean = TransactionFunctions.TransactionTypeRules.IsCredit(CType(split.typeAsSdoInteger, TransactionFunctions.TransactionTypes))
        Dim splitHeader As HeaderData = HeaderData.loadSingleRecordByDirectFileAccess(split.HEADER_NUMBER)

        ' The bank record is found by the header's BANK_CODE, not by the split. An empty code or a
        ' missing bank record leaves the bank file unchanged.
        updateBankBalanceInBankDataFileDirect(splitHeader.BANK_CODE, Not isCredit, split.netAmount + split.taxAmount)
        'update the balance on the nominal code file only if the split has got a Nominal code.
        If Not split.NOMINAL_CODE = String.Empty Then
            Dim nominalRow As NominalFunctions.NominalCode = NominalFunctions.NominalCode.loadRecordByDirectFileAccess(split.NOMINAL_CODE)
            updateNominalBalances(nominalRow, split.POSTED_DATE, isCredit, split.netAmount)
            nominalRow.update()
        End If

        ' Update the bank code balance so that last statement balance and reconcile balance can be calculated.
        If Not splitHeader.BANK_CODE = String.Empty Then
            Dim nominalBankCodeRow As NominalFunctions.NominalCode = NominalFunctions.NominalCode.loadRecordByDirectFileAccess(splitHeader.BANK_CODE)
            updateNominalBalances(nominalBankCodeRow, split.POSTED_DATE, Not isCredit, split.netAmount + split.taxAmount)
            nominalBankCodeRow.update()
        End If

        'Update the Tax Control Accounts.
        If Not isCredit Then
            Dim row As NominalFunctions.NominalCode = NominalFunctions.NominalCode.loadRecordByRecNumDirectFileAccess(TaxFunctions.ControlData.getControlData(TALLEREX.Constants.AccountFilter.SINGLE, False).STAX_NO)
            updateNominalBalances(row, split.POSTED_DATE, isCredit, split.taxAmount)
            row.update()
        Else
            Dim row As NominalFunctions.NominalCode = NominalFunctions.NominalCode.loadRecordByRecNumDirectFileAccess(TaxFunctions.ControlData.getControlData(TALLEREX.Constants.AccountFilter.SINGLE, False).PTAX_NO)
            updateNominalBalances(row, split.POSTED_DATE, isCredit, split.taxAmount)
            row.update()
        End If

    End Sub

    Private Sub deleteNominalBankBalance(ByVal split As SplitData)
        Dim isCredit As Boolean = TransactionFunctions.TransactionTypeRules.IsCredit(CType(split.typeAsSdoInteger, TransactionFunctions.TransactionTypes))
        HeaderData.loadSingleRecordByDirectFileAccess(split.HEADER_NUMBER)

        ' Only the net amount on the split's own nominal code is reversed here, and an empty
        ' NOMINAL_CODE skips even that.
        If Not split.NOMINAL_CODE = String.Empty Then
            Dim nominalRow As NominalFunctions.NominalCode = NominalFunctions.NominalCode.loadRecordByDirectFileAccess(split.NOMINAL_CODE)
            updateNominalBalances(nominalRow, split.POSTED_DATE, isCredit, split.netAmount)
            nominalRow.update()
        End If
    End Sub

    Private Sub updateProjectLinks(ByVal thisSplit As SplitData)
        ' A project id of 0 or below, or a project that cannot be loaded, leaves project totals
        ' alone.
        If thisSplit.PROJECT_ID > 0 Then
            Dim currentProject As ProjectFunctions.Project = ProjectFunctions.Project.loadProjectByDirectFileAccess(thisSplit.PROJECT_ID)
            If currentProject IsNot Nothing Then
                ' The split's type string picks the totals. The first group lowers ActualCost by
                ' the net amount and the next raises it. The third lowers BilledNet and BilledVAT
                ' by net and tax, and the last raises them. Any other type matches no case, and
                ' the project is still written back unchanged.
                Select Case thisSplit.type
                    Case StringTable.Lookup(-1251514598), StringTable.Lookup(-1251514611), StringTable.Lookup(-1251514636), StringTable.Lookup(-1251514625)
                        currentProject.ActualCost -= thisSplit.netAmount
                    Case StringTable.Lookup(-1251514650)
                        currentProject.ActualCost += thisSplit.netAmount
                    Case StringTable.Lookup(-1251493170), StringTable.Lookup(-1251499852), StringTable.Lookup(-1251514647), StringTable.Lookup(-1251500007)
                        currentProject.BilledNet -= thisSplit.netAmount
                        currentProject.BilledVAT -= thisSplit.taxAmount
                    Case StringTable.Lookup(-1251493206)
                        currentProject.BilledNet += thisSplit.netAmount
                        currentProject.BilledVAT += thisSplit.taxAmount
                End Select
                ProjectFunctions.Project.updateProjectByDirectFileAccess(currentProject)
            End If
        End If
    End Sub

    Private Sub updateNominalBalances(ByRef nominalRow As NominalFunctions.NominalCode, ByVal thisDate As Date,
                                      ByVal isCredit As Boolean, ByVal thisAmount As Decimal)

        ' The setup data is read on every call to get the month in which the financial year
        ' starts.
        Dim finYearMonth As Byte = SetupDataFunctions.SetupData.getSetupData(TALLEREX.Constants.AccountFilter.SINGLE, False).FINYEAR_MONTH
        Dim postedDateMonth As Integer = thisDate.Month
        ' Example: with FINYEAR_MONTH 4, an April posting gives 13 - 4 + 4 = 13, which wraps to
        ' period 1, and a March posting gives period 12. A result outside 1 to 12, which a
        ' FINYEAR_MONTH above 12 can produce, matches no Case and changes nothing.
        Dim month As Integer = 13 - finYearMonth + postedDateMonth

        If month > 12 Then
            month -= 12
        End If
        ' Each case changes BALANCE, that period's BALANCE_MTHn and one movement field of the
        ' period by the same amount, and isCredit decides subtraction or addition. The row changes
        ' only in memory, so each caller here calls update afterwards.
        Select Case month
            Case 1
                If isCredit Then
                    nominalRow.BALANCE -= thisAmount
                    nominalRow.BALANCE_MTH1 -= thisAmount
                    nominalRow.DEBIT_MTH1 -= thisAmount
                Else
                    nominalRow.BALANCE += thisAmount
                    nominalRow.BALANCE_MTH1 += thisAmount
                    nominalRow.CREDIT_MTH1 += thisAmount
                End If
            Case 2
                If isCredit Then
                    nominalRow.BALANCE -= thisAmount
                    nominalRow.BALANCE_MTH2 -= thisAmount
                    nominalRow.DEBIT_MTH2 -= thisAmount
                Else
                    nominalRow.BALANCE += thisAmount
                    nominalRow.BALANCE_MTH2 += thisAmount
                    nominalRow.CREDIT_MTH2 += thisAmount
                End If
            Case 3
                If isCredit Then
                    nominalRow.BALANCE -= thisAmount
                    nominalRow.BALANCE_MTH3 -= thisAmount
                    nominalRow.DEBIT_MTH3 -= thisAmount
                Else
                    nominalRow.BALANCE += thisAmount
                    nominalRow.BALANCE_MTH3 += thisAmount
                    nominalRow.CREDIT_MTH3 += thisAmount
                End If
            Case 4
                If isCredit Then
                    nominalRow.BALANCE -= thisAmount
                    nominalRow.BALANCE_MTH4 -= thisAmount
                    nominalRow.DEBIT_MTH4 -= thisAmount
                Else
                    nominalRow.BALANCE += thisAmount
                    nominalRow.BALANCE_MTH4 += thisAmount
                    nominalRow.CREDIT_MTH4 += thisAmount
                End If
            Case 5
                If isCredit Then
                    nominalRow.BALANCE -= thisAmount
                    nominalRow.BALANCE_MTH5 -= thisAmount
                    nominalRow.DEBIT_MTH5 -= thisAmount
                Else
                    nominalRow.BALANCE += thisAmount
                    nominalRow.BALANCE_MTH5 += thisAmount
                    nominalRow.CREDIT_MTH5 += thisAmount
                End If
            Case 6
                If isCredit Then
                    nominalRow.BALANCE -= thisAmount
                    nominalRow.BALANCE_MTH6 -= thisAmount
                    nominalRow.DEBIT_MTH6 -= thisAmount
                Else
                    nominalRow.BALANCE += thisAmount
                    nominalRow.BALANCE_MTH6 += thisAmount
                    nominalRow.CREDIT_MTH6 += thisAmount
                End If
            Case 7
                If isCredit Then
                    nominalRow.BALANCE -= thisAmount
                    nominalRow.BALANCE_MTH7 -= thisAmount
                    nominalRow.DEBIT_MTH7 -= thisAmount
                Else
                    nominalRow.BALANCE += thisAmount
                    nominalRow.BALANCE_MTH7 += thisAmount
                    nominalRow.CREDIT_MTH7 += thisAmount
                End If
            Case 8
                If isCredit Then
                    nominalRow.BALANCE -= thisAmount
                    nominalRow.BALANCE_MTH8 -= thisAmount
                    nominalRow.DEBIT_MTH8 -= thisAmount
                Else
                    nominalRow.BALANCE += thisAmount
                    nominalRow.BALANCE_MTH8 += thisAmount
                    nominalRow.CREDIT_MTH8 += thisAmount
                End If
            Case 9
                If isCredit Then
                    nominalRow.BALANCE -= thisAmount
                    nominalRow.BALANCE_MTH9 -= thisAmount
                    nominalRow.DEBIT_MTH9 -= thisAmount
                Else
                    nominalRow.BALANCE += thisAmount
                    nominalRow.BALANCE_MTH9 += thisAmount
                    nominalRow.CREDIT_MTH9 += thisAmount
                End If
            Case 10
                If isCredit Then
                    nominalRow.BALANCE -= thisAmount
                    nominalRow.BALANCE_MTH10 -= thisAmount
                    nominalRow.DEBIT_MTH10 -= thisAmount
                Else
                    nominalRow.BALANCE += thisAmount
                    nominalRow.BALANCE_MTH10 += thisAmount
                    nominalRow.CREDIT_MTH10 += thisAmount
                End If
            Case 11
                If isCredit Then
                    nominalRow.BALANCE -= thisAmount
                    nominalRow.BALANCE_MTH11 -= thisAmount
                    nominalRow.DEBIT_MTH11 -= thisAmount
                Else
                    nominalRow.BALANCE += thisAmount
                    nominalRow.BALANCE_MTH11 += thisAmount
                    nominalRow.CREDIT_MTH11 += thisAmount
                End If
            Case 12
                If isCredit Then
                    nominalRow.BALANCE -= thisAmount
                    nominalRow.BALANCE_MTH12 -= thisAmount
                    nominalRow.DEBIT_MTH12 -= thisAmount
                Else
                    nominalRow.BALANCE += thisAmount
                    nominalRow.BALANCE_MTH12 += thisAmount
                    nominalRow.CREDIT_MTH12 += thisAmount
                End If
        End Select
    End Sub

    Private Sub deleteBankBalances(ByVal split As SplitData)
        ' Runs only when the header has a bank code whose nominal record has the bank account
        ' type.
        Dim splitHeader As HeaderData = HeaderData.loadSingleRecordByDirectFileAccess(split.HEADER_NUMBER)
        If Not splitHeader.BANK_CODE = String.Empty Then
            Dim nominalRow As NominalFunctions.NominalCode = NominalFunctions.NominalCode.loadRecordByDirectFileAccess(splitHeader.BANK_CODE)
            If nominalRow.ACCOUNT_TYPE = NominalFunctions.NominalAccountType.sdoTypeBank Then
                Dim isCredit As Boolean = TransactionFunctions.TransactionTypeRules.IsCredit(CType(split.typeAsSdoInteger, TransactionFunctions.TransactionTypes))
                ' Bank pointers and counts are repaired for any such split, and the
                ' FOREIGN_BALANCE change follows only for a split not already deleted. Example: a
                ' credit split of net 50 and tax 10 lowers FOREIGN_BALANCE by 60.
                deleteBankBalance(splitHeader)
                If split.DELETED_FLAG = 0 Then
                    updateBankBalanceInBankDataFileDirect(splitHeader.BANK_CODE, isCredit, split.netAmount + split.taxAmount)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads the associated bank code record, decreases the number of transactions 
    ''' and splits linked to it, changes the first/last split pointer if applicable, 
    ''' and updates the data file with the new information.
    ''' </summary>
    ''' <param name="splitHeader"></param>
    ''' <remarks></remarks>
    Private Sub deleteBankBalance(ByVal splitHeader As HeaderData)

        ' Example: if the bank's FIRST_SPLIT equals this header's record number 12 and NEXT_BANK
        ' is 13, FIRST_SPLIT becomes 13. NO_OF_SPLIT and NO_OF_TRAN each drop by one whether or
        ' not a pointer moved.
        If Not splitHeader.BANK_CODE = String.Empty Then

            Dim bankData As BankFunctions.BankCode = BankFunctions.BankCode.loadBankRecordByAccountRefDirect(splitHeader.BANK_CODE)
            If bankData IsNot Nothing Then
                If bankData.FIRST_SPLIT = splitHeader.headerRecordNumber Then
                    bankData.FIRST_SPLIT = splitHeader.NEXT_BANK
                End If
                If bankData.LAST_SPLIT = splitHeader.headerRecordNumber Then
                    bankData.LAST_SPLIT = splitHeader.PREV_BANK
                End If
                bankData.NO_OF_SPLIT -= 1
                bankData.NO_OF_TRAN -= 1
                BankFunctions.BankCode.updateRecordByDirectFileAccess(bankData)
            End If
        End If

    End Sub

    Private Sub updateBankBalanceInBankDataFileDirect(ByVal bankNominalCode As String, ByVal isCredit As Boolean, ByVal amount As Decimal)
        ' An empty code or a bank record that cannot be loaded changes nothing. isCredit True
        ' lowers FOREIGN_BALANCE and False raises it.
        If Not bankNominalCode = String.Empty Then

            Dim bankData As BankFunctions.BankCode = BankFunctions.BankCode.loadBankRecordByAccountRefDirect(bankNominalCode)
            If bankData IsNot Nothing Then
                If isCredit Then
                    bankData.FOREIGN_BALANCE -= amount
                Else
                    bankData.FOREIGN_BALANCE += amount
                End If
                BankFunctions.BankCode.updateRecordByDirectFileAccess(bankData)
            End If
        End If

    End Sub

    Private Sub unlinkHeaderChain(ByVal header As HeaderData)
        ' Each neighbour that exists, meaning its pointer is above 0, is loaded, given this
        ' header's opposite pointer and written back, so the account and bank chains skip this
        ' header. Example: with A before H and B after it in the account chain, B's PREV_ACCOUNT
        ' takes H's previous and A's NEXT_ACCOUNT takes H's next.
        If header.NEXT_ACCOUNT > 0 Then
            Dim nextAccountHeader As HeaderData = HeaderData.loadSingleRecordByDirectFileAccess(header.NEXT_ACCOUNT - 1)
            nextAccountHeader.PREV_ACCOUNT = header.PREV_ACCOUNT
            HeaderData.updateRecordByDirectFileAccess(nextAccountHeader)
        End If
        If header.NEXT_BANK > 0 Then
            Dim nextBankHeader As HeaderData = HeaderData.loadSingleRecordByDirectFileAccess(header.NEXT_BANK - 1)
            nextBankHeader.PREV_BANK = header.PREV_BANK
            HeaderData.updateRecordByDirectFileAccess(nextBankHeader)
        End If
        If header.PREV_ACCOUNT > 0 Then
            Dim prevAccountHeader As HeaderData = HeaderData.loadSingleRecordByDirectFileAccess(header.PREV_ACCOUNT)
            prevAccountHeader.NEXT_ACCOUNT = header.NEXT_ACCOUNT
            HeaderData.updateRecordByDirectFileAccess(prevAccountHeader)
        End If
        If header.PREV_BANK > 0 Then
            Dim prevBankHeader As HeaderData = HeaderData.loadSingleRecordByDirectFileAccess(header.PREV_BANK)
            prevBankHeader.NEXT_BANK = header.NEXT_BANK
            HeaderData.updateRecordByDirectFileAccess(prevBankHeader)
        End If
    End Sub

    Private Sub unlinkSplitChain(ByVal split As SplitData)
        ' Same splice as unlinkHeaderChain, applied to the nominal chain and to the header's split
        ' chain.
        If split.NEXT_NOMINAL > 0 Then
            Dim nextNominalSplit As SplitData = SplitData.loadSingleRecordByDirectFileAccess(split.NEXT_NOMINAL - 1)
            nextNominalSplit.PREV_NOMINAL = split.PREV_NOMINAL
            SplitData.updateRecordByDirectFileAccess(nextNominalSplit)
        End If
        If split.NEXT_SPLIT > 0 Then
            Dim nextSplit As SplitData = SplitData.loadSingleRecordByDirectFileAccess(split.NEXT_SPLIT - 1)
            nextSplit.PREV_SPLIT = split.PREV_SPLIT
            SplitData.updateRecordByDirectFileAccess(nextSplit)
        End If
        If split.PREV_NOMINAL > 0 Then
            Dim prevNominalSplit As SplitData = SplitData.loadSingleRecordByDirectFileAccess(split.PREV_NOMINAL)
            prevNominalSplit.NEXT_NOMINAL = split.NEXT_NOMINAL
            SplitData.updateRecordByDirectFileAccess(prevNominalSplit)
        End If
        If split.PREV_SPLIT > 0 Then
            Dim prevSplit As SplitData = SplitData.loadSingleRecordByDirectFileAccess(split.PREV_SPLIT)
            prevSplit.NEXT_SPLIT = split.NEXT_SPLIT
            SplitData.updateRecordByDirectFileAccess(prevSplit)
        End If
    End Sub

    Private Sub updateTraderBalances(ByVal split As SplitData)
        ' Example: a customer credit of net 80 and tax 16 raises BALANCE and
        ' TRADER_FOREIGN_BALANCE by 96, and a supplier credit lowers its BALANCE by 96; a
        ' non-credit does the opposite in each case.
        Dim isCredit As Boolean = TransactionFunctions.TransactionTypeRules.IsCredit(CType(split.typeAsSdoInteger, TransactionFunctions.TransactionTypes))
        Dim splitHeader As HeaderData = HeaderData.loadSingleRecordByDirectFileAccess(split.HEADER_NUMBER)

        If SplitData.customerTransactionTypes.Contains(split.typeAsSdoInteger) Then
            Dim customerRecordNumber As Integer = CustomerFunctions.Customer.getRecordNumberFromIndexByDirectFileAccess(splitHeader.ACCOUNT_REF)
            If customerRecordNumber > 0 Then
                Dim customerRecord As CustomerFunctions.Customer = CustomerFunctions.Customer.loadRecordByDirectFileAccess(customerRecordNumber)
                If isCredit Then
                    customerRecord.BALANCE += split.netAmount + split.taxAmount
                    customerRecord.TRADER_FOREIGN_BALANCE += split.netAmount + split.taxAmount
                Else
                    customerRecord.BALANCE -= split.netAmount + split.taxAmount
                    customerRecord.TRADER_FOREIGN_BALANCE -= split.netAmount + split.taxAmount
                End If
                CustomerFunctions.Customer.updateRecordByDirectFileAccess(customerRecord)
            End If
        End If
        If SplitData.supplierTransactionTypes.Contains(split.typeAsSdoInteger) Then
            Dim supplierRecordNumber As Integer = SupplierFunctions.SupplierCode.getRecordNumberFromIndexByDirectFileAccess(splitHeader.ACCOUNT_REF)
            If supplierRecordNumber > 0 Then
                Dim supplierRecord As SupplierFunctions.SupplierCode = SupplierFunctions.SupplierCode.loadRecordByDirectFileAccess(supplierRecordNumber)
                If isCredit Then
                    supplierRecord.BALANCE -= split.netAmount + split.taxAmount
                Else
                    supplierRecord.BALANCE += split.netAmount + split.taxAmount
                End If
                SupplierFunctions.SupplierCode.updateRecordByDirectFileAccess(supplierRecord)
            End If
        End If
        ' The bank FOREIGN_BALANCE is adjusted by the gross amount for every split handled here,
        ' whenever the header has a bank code.
        updateBankBalanceInBankDataFileDirect(splitHeader.BANK_CODE, isCredit, split.netAmount + split.taxAmount)
    End Sub

    Private Sub removeUsageLinks(ByVal usage As UsageRecord)
        ' Split links are repaired first, then the header that split belongs to, then the usage
        ' chain.
        deleteUsageLinks(usage)
        deleteUsageLinksHeader(usage)
        unlinkUsageChain(usage)
    End Sub

    Private Sub unlinkUsageChain(ByVal usage As Object)
        ' usage is typed Object, so its chain fields are read by name through CallByName, while
        ' the neighbours are updated through UsageRecord members. A positive next or previous
        ' value means that neighbour exists.
        If CallByName(usage, StringTable.Lookup(-1251514672), CallType.Get) > 0 Then
            Dim nextUsage As UsageRecord = UsageRecord.loadRecordByDirectFileAccess(CInt(CallByName(usage, StringTable.Lookup(-1251514683), CallType.Get) - 1))
            nextUsage.iPrevUsage = CInt(CallByName(usage, StringTable.Lookup(-1251514674), CallType.Get))
            UsageRecord.updateRecordByDirectFileAccess(nextUsage)
        End If
        If CallByName(usage, StringTable.Lookup(-1251514701), CallType.Get) > 0 Then
            Dim prevUsage As UsageRecord = UsageRecord.loadRecordByDirectFileAccess(CInt(CallByName(usage, StringTable.Lookup(-1251514716), CallType.Get)))
            prevUsage.iNextUsage = CInt(CallByName(usage, StringTable.Lookup(-1251514711), CallType.Get))
            UsageRecord.updateRecordByDirectFileAccess(prevUsage)
        End If
    End Sub

    ''' <summary>
    ''' Loads the associated header, decreases the number of splits linked to it, modifies the pointer
    ''' to the first/last split if necessary, and modifies the net and tax amounts on the header.
    ''' </summary>
    ''' <param name="split"></param>
    ''' <remarks></remarks>
    Private Sub deleteSplitLinks(ByVal split As SplitData)

        ' A HEADER_NUMBER of 0 or below leaves the header alone.
        If split.HEADER_NUMBER > 0 Then

            Dim headerRecord As HeaderData = HeaderData.loadSingleRecordByDirectFileAccess(split.HEADER_NUMBER)

            headerRecord.NO_OF_SPLIT -= 1

            If headerRecord.FIRST_SPLIT = split.recordNumber Then
                headerRecord.FIRST_SPLIT = split.NEXT_SPLIT
            End If
            If headerRecord.LAST_SPLIT = split.recordNumber Then
                headerRecord.LAST_SPLIT = split.PREV_SPLIT
            End If
            headerRecord.TAX_AMOUNT -= split.taxAmount
            headerRecord.NET_AMOUNT -= split.netAmount
            ' Foreign amounts are recomputed from the new base amounts and FOREIGN_RATE rather
            ' than decremented. Example: NET 300, TAX 60, rate 1.5 and a split of net 100 and tax
            ' 20 give NET 200, TAX 40, foreign net 300, foreign tax 60, FOREIGN_GROSS 360 and
            ' EURO_GROSS 240.
            headerRecord.FOREIGN_TAX_AMOUNT = headerRecord.TAX_AMOUNT * headerRecord.FOREIGN_RATE
            headerRecord.FOREIGN_NET_AMOUNT = headerRecord.NET_AMOUNT * headerRecord.FOREIGN_RATE
            headerRecord.FOREIGN_GROSS = headerRecord.FOREIGN_NET_AMOUNT + headerRecord.FOREIGN_TAX_AMOUNT
            headerRecord.EURO_GROSS = headerRecord.NET_AMOUNT + headerRecord.TAX_AMOUNT

            HeaderData.updateRecordByDirectFileAccess(headerRecord)
        End If

    End Sub

    ''' <summary>
    ''' If the usage is linked to a split, loads the split, changes the FIRST/LAST usage pointers in case it is necessary,
    ''' decreases the total amount paid and total foreign amount paid, sets the paid flag to 0,
    ''' changes the transaction type and updates the data file with the modified information.
    ''' </summary>
    ''' <param name="usage"></param>
    ''' <remarks></remarks>
    Private Sub deleteUsageLinks(ByVal usage As UsageRecord)

        ' A usage with a split number of 0 or below has no split to update.
        If usage.getSplitNumber() > 0 Then
            Dim split As SplitData = SplitData.loadSingleRecordByDirectFileAccess(usage.getSplitNumber())

            If split.FIRST_USAGE = usage.getUsageNumber() Then
                split.FIRST_USAGE = usage.iNextUsage
            End If
            If split.LAST_USAGE = usage.getUsageNumber() Then
                split.LAST_USAGE = usage.iPrevUsage
            End If
            ' The payment totals drop by this usage's amounts, and the split is marked unpaid even
            ' when other usages remain.
            split.NO_OF_USAGE -= 1
            split.amountPaid -= usage.getAmount()
            split.foreignAmountPaid -= usage.getForeignAmount()
            split.PAID_FLAG = 0
            split.typeAsSdoInteger = getTransactionTypeUnpaid(split.typeAsSdoInteger)
            SplitData.updateRecordByDirectFileAccess(split)
        End If
    End Sub

    Private Function getTransactionTypeUnpaid(ByVal whichTransaction As Integer) As Integer

        ' Only 3 maps to 4 and 8 maps to 9, and every other type is returned unchanged, so calling
        ' it on a type that is already mapped changes nothing.
        Dim result As Integer = whichTransaction

        Select Case whichTransaction

            Case 3
                result = 4

            Case 8
                result = 9

        End Select
        Return result
    End Function

    ''' <summary>
    ''' Loads the header of the split associated to the usage passed, removes the values of the payment,
    ''' sets the paid flag to 0, changes the transaction type and writes the information to the data file.
    ''' </summary>
    ''' <param name="usage"></param>
    ''' <remarks></remarks>
    Private Sub deleteUsageLinksHeader(ByVal usage As UsageRecord)

        'Get the header data by getting the split associated to the usage
        Dim headerRecord As HeaderData = HeaderData.loadSingleRecordByDirectFileAccess(SplitData.loadSingleRecordByDirectFileAccess(usage.getSplitNumber()).HEADER_NUMBER)

        ' The header is reached through the usage's split, and both paid amounts drop by the usage
        ' amounts. The same type mapping as for the split keeps the header and split types in
        ' step.
        headerRecord.AMOUNT_PAID -= usage.getAmount()
        headerRecord.FOREIGN_AMOUNT_PAID -= usage.getForeignAmount()
        headerRecord.PAID_FLAG = 0
        headerRecord.typeAsSdoInteger = getTransactionTypeUnpaid(headerRecord.typeAsSdoInteger)
        HeaderData.updateRecordByDirectFileAccess(headerRecord)

    End Sub

#End Region 'sage data updates

#Region "Handling transaction listview"

    Friend Sub LoadTransactionEditorGrid(ByVal transactionEditor As FrmTransactionEditor)

        ' Existing rows are cleared before the new list is loaded, so the grid never mixes the
        ' results of two searches.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        transactionEditor.clearHeaderList()

        ' The filter comes from the form's customer code, reference text and reference-only
        ' option, and the company version is passed through to the loader.
        Dim headerList As List(Of HeaderData) = HeaderData.loadHeaderDataListByDirectFileAccess(SageAccountsSession.GetCompanyVersion(), transactionEditor.custCode, transactionEditor.transactionReference, transactionEditor.onlyTransactionsThatContainReference)

        transactionEditor.displayHeaders(headerList)

        System.Windows.Forms.Cursor.Current = Cursors.Arrow

    End Sub

#End Region 'handling transaction listview

#Region "Headers"

    Friend Function ValidateHeaderTotals(ByRef header As HeaderData, ByVal doUpdate As Boolean) As Boolean
        Dim isCorrect As Boolean = True
        ' Totals are built from the splits reached from FIRST_SPLIT.
        Dim splits As List(Of SplitData) = SplitData.getSplitsForHeaderDirect(header.FIRST_SPLIT, True)
        Dim netTotal As Decimal = 0D
        Dim foreignNetTotal As Decimal = 0D
        Dim taxTotal As Decimal = 0D
        Dim foreignTaxTotal As Decimal = 0D
        Dim paidAmountTotal As Decimal = 0D
        Dim foreignAmountPaid As Decimal = 0D
        For Each split As SplitData In splits
            ' Splits are validated, and corrected when doUpdate is set, only up to the first
            ' incorrect one; later splits are summed as they stand.
            If isCorrect Then
                isCorrect = ValidateSplitAmounts(split, doUpdate)
            End If
            ' Sums are taken after validation, so a split corrected in place contributes its
            ' corrected values.
            netTotal += split.netAmount
            foreignNetTotal += split.foreignNetAmount
            taxTotal += split.taxAmount
            foreignTaxTotal += split.foreignTaxAmount
            paidAmountTotal += split.amountPaid
            foreignAmountPaid += split.foreignAmountPaid
        Next
        ' A header with no splits is never flagged. Otherwise, a difference in any of the six
        ' totals marks the header incorrect. Example: splits with net 100 and 50 against a header
        ' NET_AMOUNT of 140 give False, and with doUpdate the header becomes 150.
        If splits.Count > 0 AndAlso (netTotal <> header.NET_AMOUNT Or foreignNetTotal <> header.FOREIGN_NET_AMOUNT Or
            taxTotal <> header.TAX_AMOUNT Or foreignTaxTotal <> header.FOREIGN_TAX_AMOUNT Or
            paidAmountTotal <> header.AMOUNT_PAID Or foreignAmountPaid <> header.FOREIGN_AMOUNT_PAID) Then
            isCorrect = False
            If doUpdate Then
                header.NET_AMOUNT = netTotal
                header.TAX_AMOUNT = taxTotal
                header.FOREIGN_NET_AMOUNT = foreignNetTotal
                header.FOREIGN_TAX_AMOUNT = foreignTaxTotal
                header.AMOUNT_PAID = paidAmountTotal
                header.FOREIGN_AMOUNT_PAID = foreignAmountPaid
                header.update()
            End If
        End If
        Return isCorrect
    End Function

#End Region

#Region "Splits"

    Friend Function ValidateSplitAmounts(ByRef split As SplitData, ByVal doUpdate As Boolean) As Boolean
        Dim isCorrect As Boolean = True
        Dim totalPaid As Decimal = 0D

        Dim foreignTotalPaid As Decimal = 0D
        ' The split's paid totals are rebuilt by summing every usage in its chain.
        Dim usages As List(Of UsageRecord) = UsageRecord.loadUsageBySplitNumberDirectFileAccess(split.FIRST_USAGE, True)
        For Each oneUsage In usages
            totalPaid += oneUsage.getAmount()
            foreignTotalPaid += oneUsage.getForeignAmount()
        Next
        ' A split with no usages returns True without any check.
        If usages.Count > 0 Then

            Dim netTotal, taxTotal, foreignNetTotal, foreignTaxTotal As Decimal
            calculateNetTaxGrossValuesForSplit(split.taxCode, totalPaid, foreignTotalPaid, netTotal, taxTotal, foreignNetTotal, foreignTaxTotal)

            Dim resetNetTax As Boolean = False
            ' Net and tax are checked against the paid total only for splits with PAID_FLAG 1.
            If split.PAID_FLAG = 1 Then

                resetNetTax = checkIfSplitValuesAreIncorrect(split, netTotal, taxTotal, foreignNetTotal, foreignTaxTotal)

            End If
            'If either the amounts paid are different, 
            'or the net/tax values on the split are different,
            'then recalculate all values.
            ' Otherwise, do nothing.
            If totalPaid <> split.amountPaid Or foreignTotalPaid <> split.foreignAmountPaid Or resetNetTax Then
                ' Any difference in either paid total, or a net and tax reset, makes the split
                ' incorrect. With doUpdate, the paid totals are always rewritten, and net, tax and
                ' foreign gross only on a reset.
                isCorrect = False
                If doUpdate Then

                    split.amountPaid = totalPaid
                    split.foreignAmountPaid = foreignTotalPaid

                    'Something is different with the net/tax values, reset them.
                    If resetNetTax Then
                        split.taxAmount = taxTotal
                        split.netAmount = netTotal
                        split.foreignTaxAmount = foreignTaxTotal
                        split.foreignNetAmount = foreignNetTotal
                        split.foreignGrossAmt = foreignTaxTotal + foreignNetTotal
                    End If
                    ' split.update is called once, after all fields are set.
                    split.update()
                End If

            End If
        End If
        Return isCorrect
    End Function

    Private Sub calculateNetTaxGrossValuesForSplit(ByVal taxCody As UShort,
                                                   ByVal pence As Decimal,
                                                   ByVal foreignPence As Decimal,
                                                   ByRef netValue As Decimal,
                                                   ByRef taxValue As Decimal,
                                                   ByRef netValueForeign As Decimal,
                                                   ByRef taxValueForeign As Decimal)

        'A gross value is broken down into its net value and its tax.
        Dim divider As Decimal = CDbl(TaxFunctions.TaxCode.getTaxRate(taxCody)) / 100
        ' Example: a rate of 20 gives a divider of 0.2, so a gross of 120 splits into net 100 and
        ' tax 20, and 10.00 into net 8.33 and tax 1.67. Tax is the remainder, so net plus tax
        ' always equals the gross exactly. Math.Round uses banker's rounding on midpoints, and the
        ' rate passes through Double before becoming a Decimal.
        netValue = Math.Round((pence / (1 + divider)), 2)
        taxValue = pence - netValue
        netValueForeign = Math.Round((foreignPence / (1 + divider)), 2)
        taxValueForeign = foreignPence - netValueForeign
    End Sub

    Private Function checkIfSplitValuesAreIncorrect(ByVal split As SplitData, ByVal newNet As Decimal, ByVal newTax As Decimal, ByVal newForeignNet As Decimal, ByVal newForeignTax As Decimal) As Boolean
        ' Returns True when the calculated net or tax differs from the split's stored values in
        ' either currency, unless the calculated gross matches the stored paid amount in either
        ' currency. Example: stored net 90 and tax 30 against calculated net 100 and tax 20, with
        ' amountPaid 120, gives False.
        Dim resetNetTax As Boolean = False
        'In case the net/tax values for the transaction are different from the expected calculated values, reset it.
        If newNet <> split.netAmount Or newTax <> split.taxAmount Or newForeignTax <> split.foreignTaxAmount Or newForeignNet <> split.foreignNetAmount Then
            resetNetTax = True
            'If the net/tax value are not correct but the amounts 
            'paid in the split are fine, don't do anything.
            If newNet + newTax = split.amountPaid Or newForeignTax + newForeignNet = split.foreignAmountPaid Then
                resetNetTax = False
            End If
        End If
        Return resetNetTax
    End Function

#End Region


End Module
