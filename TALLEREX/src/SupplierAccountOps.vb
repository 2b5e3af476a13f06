' Moves a supplier's ledger activity and balances from one account reference to another, using
' late-bound calls on account records and bulk record rewrites. InitiateAccount rewrites the
' ledger references, changes the supplier account at the Initiate stage, and then moves the audit
' folder from the old reference to the new one. MigrateAccount runs a longer path into an account
' that must already exist. It rewrites references, relinks the new account's range chain, adds the
' old balances onto the new record, zeroes them on the old one, and copies the folder contents.
' CloneAccountLink feeds MigrateAccount with another supplier's reference as the target. The
' balance steps share the code lists above and filter them by company version.
Imports TALLEREX.Constants
Imports TALLEREX.NominalFunctions
Imports TALLEREX.SupplierFunctions

''' <summary>
''' The balance steps share one filter rule on decimalCodes. A code is skipped when the company
''' version is 17 and the code is in excludedCodes, or when the version is below 23 and the code is
''' in sequenceCodes. At version 17 both kinds are skipped. At version 20 only the sequence code is
''' skipped. At version 23 or above every code is used.
''' </summary>
Module SupplierAccountOps

#Region " Enumerations "

    ''' <summary>
    ''' The balance field codes that are cleared on the old account and added to the new account.
    ''' </summary>
    ''' <remarks></remarks>
    Private decimalCodes As New List(Of String) From {StringTable.Lookup(-1251501839), StringTable.Lookup(-1251513414), StringTable.Lookup(-1251513430), StringTable.Lookup(-1251501907), StringTable.Lookup(-1251513446), StringTable.Lookup(-1251513484), StringTable.Lookup(-1251513498), StringTable.Lookup(-1251513520), StringTable.Lookup(-1251513534), StringTable.Lookup(-1251513540), StringTable.Lookup(-1251513554), StringTable.Lookup(-1251513576), StringTable.Lookup(-1251513590), StringTable.Lookup(-1251513628), StringTable.Lookup(-1251513647), StringTable.Lookup(-1251513662), StringTable.Lookup(-1251513665), StringTable.Lookup(-1251513682), StringTable.Lookup(-1251513703), StringTable.Lookup(-1251513718), StringTable.Lookup(-1251513753), StringTable.Lookup(-1251513776), StringTable.Lookup(-1251513779), StringTable.Lookup(-1251513794), StringTable.Lookup(-1251513813), StringTable.Lookup(-1251513852), StringTable.Lookup(-1251513871), StringTable.Lookup(-1251513886), StringTable.Lookup(-1251513890), StringTable.Lookup(-1251513910), StringTable.Lookup(-1251513946), StringTable.Lookup(-1251502553), StringTable.Lookup(-1251513967), StringTable.Lookup(-1251513982), StringTable.Lookup(-1251513985), StringTable.Lookup(-1251514008), StringTable.Lookup(-1251514043), StringTable.Lookup(-1251514058), StringTable.Lookup(-1251514077), StringTable.Lookup(-1251514084), StringTable.Lookup(-1251514103), StringTable.Lookup(-1251514118), StringTable.Lookup(-1251514154), StringTable.Lookup(-1251514174), StringTable.Lookup(-1251514178), StringTable.Lookup(-1251514199), StringTable.Lookup(-1251514216), StringTable.Lookup(-1251514229), StringTable.Lookup(-1251514268), StringTable.Lookup(-1251514287), StringTable.Lookup(-1251514302), StringTable.Lookup(-1251514305), StringTable.Lookup(-1251514328), StringTable.Lookup(-1251514363), StringTable.Lookup(-1251512330), StringTable.Lookup(-1251512349), StringTable.Lookup(-1251512356), StringTable.Lookup(-1251512376), StringTable.Lookup(-1251512412), StringTable.Lookup(-1251502570), StringTable.Lookup(-1251513375), StringTable.Lookup(-1251513390), StringTable.Lookup(-1251513393)}

    ''' <summary>
    ''' The balance field codes that only exist from company version 23 on. All of them must be included in the
    ''' balance code list.
    ''' </summary>
    ''' <remarks></remarks>
    Private sequenceCodes As New List(Of String) From {StringTable.Lookup(-1251502570)}

    ''' <summary>
    ''' The field codes that are cleared on the old account.
    ''' </summary>
    ''' <remarks></remarks>
    Private copyCodes As New List(Of String) From {StringTable.Lookup(-1251513414), StringTable.Lookup(-1251513430), StringTable.Lookup(-1251501907), StringTable.Lookup(-1251513446), StringTable.Lookup(-1251513484), StringTable.Lookup(-1251513498), StringTable.Lookup(-1251513520), StringTable.Lookup(-1251513534), StringTable.Lookup(-1251513540), StringTable.Lookup(-1251513554), StringTable.Lookup(-1251513576), StringTable.Lookup(-1251513590), StringTable.Lookup(-1251513628), StringTable.Lookup(-1251513647), StringTable.Lookup(-1251513662), StringTable.Lookup(-1251500127), StringTable.Lookup(-1251500146), StringTable.Lookup(-1251502518), StringTable.Lookup(-1251513665), StringTable.Lookup(-1251513682), StringTable.Lookup(-1251513703), StringTable.Lookup(-1251513718), StringTable.Lookup(-1251513753), StringTable.Lookup(-1251513776), StringTable.Lookup(-1251513779), StringTable.Lookup(-1251513794), StringTable.Lookup(-1251513813), StringTable.Lookup(-1251513852), StringTable.Lookup(-1251513871), StringTable.Lookup(-1251513886), StringTable.Lookup(-1251513890), StringTable.Lookup(-1251513910), StringTable.Lookup(-1251513946), StringTable.Lookup(-1251502553), StringTable.Lookup(-1251513967), StringTable.Lookup(-1251513982), StringTable.Lookup(-1251513985), StringTable.Lookup(-1251514008), StringTable.Lookup(-1251514043), StringTable.Lookup(-1251514058), StringTable.Lookup(-1251514077), StringTable.Lookup(-1251514084), StringTable.Lookup(-1251514103), StringTable.Lookup(-1251514118), StringTable.Lookup(-1251514154), StringTable.Lookup(-1251514174), StringTable.Lookup(-1251514178), StringTable.Lookup(-1251514199), StringTable.Lookup(-1251514216), StringTable.Lookup(-1251514229), StringTable.Lookup(-1251514268), StringTable.Lookup(-1251514287), StringTable.Lookup(-1251514302), StringTable.Lookup(-1251514305), StringTable.Lookup(-1251514328), StringTable.Lookup(-1251514363), StringTable.Lookup(-1251512330), StringTable.Lookup(-1251512349), StringTable.Lookup(-1251512356), StringTable.Lookup(-1251512376), StringTable.Lookup(-1251512412)}

    ''' <summary>
    ''' The codes to explicitly leave alone on company version 17.
    ''' </summary>
    ''' <remarks></remarks>
    Private excludedCodes As New List(Of String) From {StringTable.Lookup(-1251514199), StringTable.Lookup(-1251514216), StringTable.Lookup(-1251514229), StringTable.Lookup(-1251514268), StringTable.Lookup(-1251514287), StringTable.Lookup(-1251514302), StringTable.Lookup(-1251514305), StringTable.Lookup(-1251514328), StringTable.Lookup(-1251514363), StringTable.Lookup(-1251512330), StringTable.Lookup(-1251512349), StringTable.Lookup(-1251512356), StringTable.Lookup(-1251512376), StringTable.Lookup(-1251512412)}

#End Region

#Region " Codes "

    ''' <summary>
    ''' Moves the ledger references of this supplier to its new account reference.
    ''' </summary>
    ''' <param name="supplier">A SupplierCode object holding the old and the new account reference.</param>
    ''' <remarks></remarks>
    Friend Sub InitiateAccount(ByVal supplier As SupplierCode)
        ' Runs first so the ledger records already carry the new reference before the account
        ' stage and folder move act on it. The returned ranges are not needed on this path, so
        ' they are dropped.
        UpdateLedgerReferences(supplier)

        SupplierAccountMigration.ChangeSupplierAccount(supplier, DtaFileHelper.AccountStage.Initiate)

        ' The folder is moved rather than copied, so the old reference keeps no folder afterwards.
        ' MigrateAccount copies the contents instead.
        PathHelpers.MoveFolder(AuditAction.Suppliers, supplier.ACCOUNT_REF, supplier.new_ACCOUNT_REF)
    End Sub

    ''' <summary>
    ''' Changes the account reference on the ledger records of this supplier.
    ''' </summary>
    ''' <param name="supplier">The supplier code whose records to change.</param>
    ''' <returns>The account ranges read from the transaction records.</returns>
    ''' <remarks></remarks>
    Friend Function UpdateLedgerReferences(ByVal supplier As SupplierCode) As List(Of AccountRange)
        ' A blank line in the log.
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)

        ' Records the old and new reference pair so every later log line can be tied to this
        ' change.
        Logger.WriteLog(Logger.LogLevel.NONE, StringTable.Lookup(-1251980466) & supplier.ACCOUNT_REF & StringTable.Lookup(-1251501373) & supplier.new_ACCOUNT_REF, 0, 0, 0)
        ' The account record is opened read-only by the old reference. It stays open only as long
        ' as the first load needs it.
        Dim accountRecord As LateBindingHelper.LateBoundObject = LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480605), New Dictionary(Of String, String) From {{StringTable.Lookup(-1251482664), supplier.ACCOUNT_REF}}, LookupMode.Read)
        ' Reads a property from the open account record through CallByName. The result is passed
        ' into the first load below.
        Dim analysis As Object = CallByName(accountRecord.GetInstance(), StringTable.Lookup(-1251980528), CallType.Get)
        ' Only this load's result is returned to the caller. Each ChangeLogEntry pairs a field key
        ' with the old and new references. This entry also carries a further key and a list of six
        ' field names. The same list is used again in the first LoadRecordsByMode call.
        Dim allRanges As List(Of AccountRange) = SageDataSync.LoadRecords(StringTable.Lookup(-1251491153), StringTable.Lookup(-1251490920), supplier.ACCOUNT_REF, MessageKind.Ledger,
                                                            New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251482664), supplier.ACCOUNT_REF, supplier.new_ACCOUNT_REF, StringTable.Lookup(-1251512465), New List(Of String) From {StringTable.Lookup(-1251596156), StringTable.Lookup(-1251596148), StringTable.Lookup(-1251596172), StringTable.Lookup(-1251596164), StringTable.Lookup(-1251596188), StringTable.Lookup(-1251594456)})}, analysis)
        ' Released only after the one call that uses the value read from it.
        LateBindingHelper.ReleaseObject(accountRecord)

        ' Each following call rewrites one more set of records from the old reference to the new
        ' one. None of their results are kept. Detail, Index and Ledger are passed as the message
        ' kinds for these loads.
        SageDataSync.LoadRecords(StringTable.Lookup(-1251488611), StringTable.Lookup(-1251490920), supplier.ACCOUNT_REF, MessageKind.Detail, New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251538747), supplier.ACCOUNT_REF, supplier.new_ACCOUNT_REF)}, Nothing)

        ' LoadRecordsByMode takes an extra key argument ahead of the account reference, unlike
        ' LoadRecords.
        SageDataSync.LoadRecordsByMode(StringTable.Lookup(-1251491289), StringTable.Lookup(-1251491276), StringTable.Lookup(-1251482664), supplier.ACCOUNT_REF, MessageKind.Index, New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251482664), supplier.ACCOUNT_REF, supplier.new_ACCOUNT_REF, StringTable.Lookup(-1251512465), New List(Of String) From {StringTable.Lookup(-1251596156), StringTable.Lookup(-1251596148), StringTable.Lookup(-1251596172), StringTable.Lookup(-1251596164), StringTable.Lookup(-1251596188), StringTable.Lookup(-1251594456)})}, Nothing)

        SageDataSync.LoadRecordsByMode(StringTable.Lookup(-1251513098), StringTable.Lookup(-1251477430), StringTable.Lookup(-1251482664), supplier.ACCOUNT_REF, MessageKind.Index, New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251482664), supplier.ACCOUNT_REF, supplier.new_ACCOUNT_REF)}, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251488727), StringTable.Lookup(-1251490920), supplier.ACCOUNT_REF, MessageKind.Ledger, New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251482664), supplier.ACCOUNT_REF, supplier.new_ACCOUNT_REF)}, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251513163), StringTable.Lookup(-1251490920), supplier.ACCOUNT_REF, MessageKind.Detail, New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251482664), supplier.ACCOUNT_REF, supplier.new_ACCOUNT_REF)}, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251480705), StringTable.Lookup(-1251490920), supplier.ACCOUNT_REF, MessageKind.Ledger, New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251538747), supplier.ACCOUNT_REF, supplier.new_ACCOUNT_REF)}, Nothing)

        ' Returns only the ranges from the first load, which is the ledger load keyed with the
        ' analysis value. RebuildAccountRanges splices these into the new account's chain.
        Return allRanges
    End Function

    ''' <summary>
    ''' Clears the balance codes of the old supplier account.
    ''' </summary>
    ''' <param name="supplier">The supplier code.</param>
    ''' <remarks></remarks>
    Private Sub ZeroAccountBalances(ByVal supplier As SupplierCode)
        ' A blank line in the log.
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)

        ' Called from MigrateAccount only after ChangeSupplierAccount at the Migrate stage, and
        ' after CopyAccountFields has already read and added the balances.
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251980539), 0, 0, 0)
        ' Opened in Edit mode on the old reference, because every step below writes into it before
        ' one save.
        Dim record As LateBindingHelper.LateBoundObject = LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480605), New Dictionary(Of String, String) From {{StringTable.Lookup(-1251482664), supplier.ACCOUNT_REF}}, LookupMode.Edit)
        For Each oldCode As String In decimalCodes
            ' Uses the same filter as ReadDecimalValues and CopyAccountFields. The set zeroed here
            ' therefore matches the set read and added earlier.
            If (SageAccountsSession.GetCompanyVersion() <> 17 OrElse Not excludedCodes.Contains(oldCode)) AndAlso (SageAccountsSession.GetCompanyVersion() >= 23 OrElse Not sequenceCodes.Contains(oldCode)) Then
                ' Reaches a named collection on the record, takes the item for the code, and sets
                ' its value property to 0, all through three nested late-bound calls.
                CallByName(CallByName(CallByName(record.GetInstance(), StringTable.Lookup(-1251980579), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, oldCode), StringTable.Lookup(-1251482678), CallType.Let, 0)
            End If
        Next
        ' copyCodes is filtered only by the version-17 exclusion, not by the version-23 rule.
        ' Three of its codes are the same keys that RebuildAccountRanges writes into the account
        ' headers.
        For Each oldCode As String In copyCodes
            If SageAccountsSession.GetCompanyVersion() <> 17 OrElse Not excludedCodes.Contains(oldCode) Then
                CallByName(CallByName(CallByName(record.GetInstance(), StringTable.Lookup(-1251980602), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, oldCode), StringTable.Lookup(-1251482678), CallType.Let, 0)
            End If
        Next
        ' The record id is read before the save and the release, because the instance is no longer
        ' used after ReleaseObject.
        Dim recordId As Integer = CInt(CallByName(record.GetInstance(), StringTable.Lookup(-1251980597), CallType.Get))
        LateBindingHelper.SaveRecord(record)
        LateBindingHelper.ReleaseObject(record)
        ' Marks the record by the id captured above, after the record has been saved and released.
        SupplierAccountMigration.MarkPurchaseRecord(recordId)
    End Sub

    ''' <summary>
    ''' Links every record of the old account reference to the record of the new account reference.
    ''' </summary>
    ''' <param name="supplier">The supplier code to update.</param>
    ''' <remarks></remarks>
    Friend Sub RetryUpdateAccount(ByVal supplier As SupplierCode)
        Dim index As Integer
        ' Each property is fetched from a fresh GetAccountsObject(False, False) call rather than a
        ' held reference.
        Dim sourceRecord As Object = CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251980612), CallType.Get)
        Dim targetRecord As Object = CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251980639), CallType.Get)
        ' The value returned here is discarded, so only the call itself matters.
        CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251980630), CallType.Get)
        ' Sets up the source record against the new reference before any target record is linked
        ' to it.
        CallByName(sourceRecord, StringTable.Lookup(-1251480566), CallType.Method, supplier.new_ACCOUNT_REF)
        index = 1
        ' The indexed lookup on the old reference starts at 1. The loop ends at the first index
        ' where the lookup returns False, so with no matching records nothing is changed.
        Do While CallByName(targetRecord, StringTable.Lookup(-1251480566), CallType.Get, supplier.ACCOUNT_REF, index)
            ' Points the current target record at the source record.
            CallByName(targetRecord, StringTable.Lookup(-1251480173), CallType.Let, sourceRecord)
            ' Any save that reports failure stops the whole loop with an exception. Records linked
            ' before the failure stay changed.
            If Not CallByName(targetRecord, StringTable.Lookup(-1251483054), CallType.Get) Then
                Throw New ActionFailedException(StringTable.Lookup(-1251980641))
            End If
            ' Moves to the next record holding the old reference.
            index += 1
        Loop
    End Sub

    ''' <summary>
    ''' Checks that the record of this supplier code still exists.
    ''' </summary>
    ''' <param name="supplier">The supplier code to check.</param>
    ''' <remarks></remarks>
    Friend Sub CheckAccountExists(ByVal supplier As SupplierCode)
        ' A blank line in the log.
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)

        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251980746), 0, 0, 0)
        ' Looks up the old reference, which MigrateAccount still expects to exist after its
        ' balances have been moved and zeroed.
        Dim record As LateBindingHelper.LateBoundObject = LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480605), New Dictionary(Of String, String) From {{StringTable.Lookup(-1251482664), supplier.ACCOUNT_REF}}, LookupMode.Read)
        ' A missing record is only logged as an error. No exception is raised, so MigrateAccount
        ' goes on to copy the folder.
        If Not CallByName(record.GetInstance(), StringTable.Lookup(-1251980781), CallType.Get) Then
            Logger.WriteLog(Logger.LogLevel.[ERROR], StringTable.Lookup(-1251980796), 0, 0, 0)
        End If
        ' Released on both paths, since the check above never leaves the method early.
        LateBindingHelper.ReleaseObject(record)
    End Sub

    ''' <summary>
    ''' Transfers the supplier activity to the new code.
    ''' </summary>
    ''' <param name="supplier">The supplier code to update.</param>
    ''' <param name="target">The supplier code whose account reference becomes the new one.</param>
    ''' <remarks></remarks>
    Friend Sub CloneAccountLink(ByVal supplier As SupplierCode, ByVal target As SupplierCode)
        ' Only the two references are set, so supplier.new_ACCOUNT_REF is ignored. For example,
        ' supplier A with target C migrates A's activity into C.
        MigrateAccount(New SupplierCode With {
            .ACCOUNT_REF = supplier.ACCOUNT_REF,
            .new_ACCOUNT_REF = target.ACCOUNT_REF
        })
    End Sub

    ''' <summary>
    ''' Transfers the activity and the balances of the old account reference to the new one.
    ''' </summary>
    ''' <param name="supplier">The supplier code whose activity to transfer.</param>
    ''' <remarks></remarks>
    Friend Sub MigrateAccount(ByVal supplier As SupplierCode)
        ' The ranges returned by the reference rewrite must reach RebuildAccountRanges, or the
        ' moved ranges would stay outside the new account's chain.
        Dim allRanges As List(Of AccountRange) = UpdateLedgerReferences(supplier)

        RebuildAccountRanges(supplier, allRanges)

        ' Must run before ZeroAccountBalances. Otherwise the old values would already be 0 when
        ' they are read and added to the new account.
        CopyAccountFields(supplier)

        SupplierAccountMigration.ChangeSupplierAccount(supplier, DtaFileHelper.AccountStage.Migrate)

        ZeroAccountBalances(supplier)

        ' Runs after the old balances are zeroed, so only the record's presence is checked.
        CheckAccountExists(supplier)

        PathHelpers.CopyFolderContents(AuditAction.Suppliers, supplier.ACCOUNT_REF, supplier.new_ACCOUNT_REF)
    End Sub

    ''' <summary>
    ''' Rebuilds the chain of account ranges of the new account reference.
    ''' </summary>
    ''' <param name="supplier">The supplier code being changed.</param>
    ''' <param name="addedRanges">The account ranges moved from the old account reference.</param>
    ''' <remarks></remarks>
    Friend Sub RebuildAccountRanges(ByVal supplier As SupplierCode, ByVal addedRanges As List(Of AccountRange))
        ' A blank line in the log.
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)

        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251512842), 0, 0, 0)

        ' Starts from the ranges the new reference already owns. The ranges moved from the old
        ' reference are then added to them.
        Dim ranges As List(Of AccountRange) = DtaFileHelpers.ReadNominalFunctions(AccountFilter.Supplier, StringTable.Lookup(-1251480605), supplier.new_ACCOUNT_REF)
        ranges.AddRange(addedRanges)
        ' Uses AccountRange's own comparison, so the chain order is whatever that comparison
        ' defines.
        ranges.Sort()

        ' Ensure that the previous and next links are correct.
        For i = 0 To ranges.Count - 1
            ' Set per range so that only ranges whose links really change are submitted.
            Dim thereWasAChange As Boolean = False
            ' The prior links are kept on the object before any change, so the submitted range
            ' carries both old and new values.
            ranges(i).OldFromValue = ranges(i).FromValue
            ranges(i).OldToValue = ranges(i).ToValue

            ' The first range has no previous range.
            If i = 0 Then
                ' The first range must point back to 0.
                If ranges(i).FromValue <> 0 Then
                    ranges(i).FromValue = 0
                    thereWasAChange = True
                End If
            ElseIf ranges(i).FromValue <> ranges(i - 1).RecordNumber Then
                ' Each later range points back to the record number of the one before it. For
                ' record numbers 5, 9 and 12, the links become 0→9, 5→12 and 9→0.
                ranges(i).FromValue = ranges(i - 1).RecordNumber
                thereWasAChange = True
            End If

            ' The last range has no next range.
            If i = ranges.Count - 1 Then
                ' The last range must point forward to 0.
                If ranges(i).ToValue <> 0 Then
                    ranges(i).ToValue = 0
                    thereWasAChange = True
                End If
            ElseIf ranges(i).ToValue <> ranges(i + 1).RecordNumber Then
                ' Each earlier range points forward to the next range's record number.
                ranges(i).ToValue = ranges(i + 1).RecordNumber
                thereWasAChange = True
            End If

            ' If there was a change - make it.
            If thereWasAChange Then
                ' Unchanged ranges are not written. An empty list skips the loop entirely, since
                ' For 0 To -1 never runs.
                DtaFileHelpers.SubmitNominalFunction(ranges(i))
            End If
        Next

        ' A blank line in the log.
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)

        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251980817), 0, 0, 0)

        ' The same three header fields on the old account are all set to one fixed looked-up
        ' value, with no old value given.
        SageDataSync.LoadRecords(StringTable.Lookup(-1251480605), StringTable.Lookup(-1251482664), supplier.ACCOUNT_REF, MessageKind.Header, New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251500127), String.Empty, StringTable.Lookup(-1251512914)), New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251500146), String.Empty, StringTable.Lookup(-1251512914)), New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251502518), String.Empty, StringTable.Lookup(-1251512914))}, Nothing)
        ' With no ranges, the new account's first, last and count fields are all written as "0".
        If ranges.Count = 0 Then
            SageDataSync.LoadRecords(StringTable.Lookup(-1251480605), StringTable.Lookup(-1251482664), supplier.new_ACCOUNT_REF, MessageKind.Header, New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251500127), String.Empty, CStr(0)), New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251500146), String.Empty, CStr(0)), New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251502518), String.Empty, CStr(0))}, Nothing)
            Return
        End If
        ' Writes the first and last record numbers and the count into the new account. For the 5,
        ' 9, 12 example this writes "5", "12" and "3".
        SageDataSync.LoadRecords(StringTable.Lookup(-1251480605), StringTable.Lookup(-1251482664), supplier.new_ACCOUNT_REF, MessageKind.Header, New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251500127), String.Empty, CStr(ranges(0).RecordNumber)), New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251500146), String.Empty, CStr(ranges(ranges.Count - 1).RecordNumber)), New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251502518), String.Empty, CStr(ranges.Count))}, Nothing)
    End Sub

    ''' <summary>
    ''' Moves the balance values of the old account reference onto the new account reference.
    ''' </summary>
    ''' <param name="supplier">The supplier code whose balances to move.</param>
    ''' <remarks></remarks>
    Friend Sub CopyAccountFields(ByVal supplier As SupplierCode)
        ' A blank line in the log.
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)

        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251980892), 0, 0, 0)

        Dim newRecord As LateBindingHelper.LateBoundObject
        ' Opened for edit because the old values are zeroed in place after being read.
        Dim oldRecord As LateBindingHelper.LateBoundObject = LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480605), New Dictionary(Of String, String) From {{StringTable.Lookup(-1251482664), supplier.ACCOUNT_REF}}, LookupMode.Edit)
        ' The balances must be read before the zeroing loop below. Otherwise only zeros would be
        ' added to the new account.
        Dim balanceValues As Dictionary(Of String, Double) = ReadDecimalValues(oldRecord)
        For Each oldCode As String In decimalCodes
            ' Same filter as ReadDecimalValues, so every value read here is also cleared here.
            If (SageAccountsSession.GetCompanyVersion() <> 17 OrElse Not excludedCodes.Contains(oldCode)) AndAlso (SageAccountsSession.GetCompanyVersion() >= 23 OrElse Not sequenceCodes.Contains(oldCode)) Then
                ' Zero it - it is added to the new account below.
                CallByName(CallByName(CallByName(oldRecord.GetInstance(), StringTable.Lookup(-1251980932), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, oldCode), StringTable.Lookup(-1251482678), CallType.Let, 0)
            End If
        Next
        ' The old record is saved before the new one is opened.
        LateBindingHelper.SaveRecord(oldRecord)
        ' The new reference must already have a record, since it is opened for edit and not
        ' created.
        newRecord = LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480605), New Dictionary(Of String, String) From {{StringTable.Lookup(-1251482664), supplier.new_ACCOUNT_REF}}, LookupMode.Edit)
        For Each item As KeyValuePair(Of String, Double) In balanceValues
            ' Adds rather than overwrites. An old value of 150 and a new value of 40 leave the new
            ' account at 190 and the old one at 0.
            CallByName(CallByName(CallByName(newRecord.GetInstance(), StringTable.Lookup(-1251980959), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, item.Key), StringTable.Lookup(-1251482678), CallType.Let, CallByName(CallByName(CallByName(newRecord.GetInstance(), StringTable.Lookup(-1251980950), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, item.Key), StringTable.Lookup(-1251482678), CallType.Get) + item.Value)
        Next
        ' The new record is saved, but it is not passed to ReleaseObject here.
        LateBindingHelper.SaveRecord(newRecord)
    End Sub

    ''' <summary>
    ''' Reads the balance values of a record.
    ''' </summary>
    ''' <param name="record">The record to read.</param>
    ''' <returns>The balance values by code.</returns>
    ''' <remarks></remarks>
    Private Function ReadDecimalValues(ByRef record As LateBindingHelper.LateBoundObject) As Dictionary(Of String, Double)
        ' The dictionary keys are exactly the filtered codes, so the caller adds back exactly what
        ' it zeroes.
        Dim balanceValues As New Dictionary(Of String, Double)
        For Each oldCode As String In decimalCodes
            ' A code skipped by the version filter gets no key at all, rather than a key with a
            ' zero value.
            If (SageAccountsSession.GetCompanyVersion() <> 17 OrElse Not excludedCodes.Contains(oldCode)) AndAlso (SageAccountsSession.GetCompanyVersion() >= 23 OrElse Not sequenceCodes.Contains(oldCode)) Then
                ' Dictionary.Add would throw if decimalCodes held the same code twice. Each value
                ' is converted to Double with CDbl.
                balanceValues.Add(oldCode, CDbl(CallByName(CallByName(CallByName(record.GetInstance(), StringTable.Lookup(-1251980961), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, oldCode), StringTable.Lookup(-1251482678), CallType.Get)))
            End If
        Next

        ' For version 23 or above without exclusions this holds one entry per code in
        ' decimalCodes.
        Return balanceValues
    End Function

#End Region

End Module
