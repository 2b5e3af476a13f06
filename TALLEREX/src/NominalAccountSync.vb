' Renames an account code throughout the accounting data, or merges one account into another, by
' rewriting every stored reference from ACCOUNT_REF to new_ACCOUNT_REF. It then repairs the doubly
' linked chains of leaf and link records that hang off each account header. ApplyAccountChange and
' ApplyAccountReversal drive the work, and both start with BuildRecordMaps, which rewrites
' references across many tables. Both then capture the ledger positions and control slots that
' still name the old code, and re-point them as their last step. ApplyAccountReversal also relinks
' the chains through SyncRecordSet and adds the source's balances into the target through
' SyncBalances, which keeps running totals in module-level caches. All data is reached through
' late-bound CallByName calls on objects from SageAccountsSession, and through SageDataSync loads
' driven by ChangeLogEntry lists.
Option Explicit On

Friend Module NominalAccountSync

    ''' <summary>
    ''' Running totals per target account code, keyed first by new_ACCOUNT_REF and then by each
    ''' field name in m_balanceFieldNames. SyncBalances seeds an entry from the target's stored
    ''' values the first time it sees that code and then adds each source's values to it, so several
    ''' sources merged into one target accumulate. For example, a target field of 100 with sources
    ''' of 40 and then 10 is written as 140 and then 150. The field starts as Nothing.
    ''' </summary>
    Private m_nominalTotals As Dictionary(Of String, Dictionary(Of String, Decimal)) = Nothing
    ''' <summary>
    ''' Uses the same running-total scheme as m_nominalTotals, but for the bank record's fields in
    ''' m_bankFieldNames. An entry is created only when the first SyncBalances call for a target
    ''' code is for a bank account.
    ''' </summary>
    Private m_bankTotals As Dictionary(Of String, Dictionary(Of String, Decimal)) = Nothing
    ''' <summary>
    ''' For each target code, holds the earliest first-period value seen so far on the bank record,
    ''' where 0 means unset. SyncBalances lowers it as sources are merged in.
    ''' </summary>
    Private m_bankFirstPeriods As Dictionary(Of String, Integer) = Nothing
    ''' <summary>
    ''' For each target code, holds the latest last-period value seen so far on the bank record.
    ''' SyncBalances only raises it, never lowers it.
    ''' </summary>
    Private m_bankLastPeriods As Dictionary(Of String, Integer) = Nothing
    ''' <summary>
    ''' Field names on the single record that ShiftPeriods renumbers and that ApplyAccountReversal
    ''' rewrites from the old account's record number to the new one's. Both places use the same
    ''' names, and both handle the fourteenth entry only for company versions up to 20.
    ''' </summary>
    Private m_linkFieldNames As List(Of String) = New List(Of String) From {
        StringTable.Lookup(-1251508709),
        StringTable.Lookup(-1251508747),
        StringTable.Lookup(-1251508761),
        StringTable.Lookup(-1251508784),
        StringTable.Lookup(-1251508797),
        StringTable.Lookup(-1251508814),
        StringTable.Lookup(-1251508818),
        StringTable.Lookup(-1251508838),
        StringTable.Lookup(-1251508969),
        StringTable.Lookup(-1251508984),
        StringTable.Lookup(-1251509133),
        StringTable.Lookup(-1251509140),
        StringTable.Lookup(-1251509154),
        StringTable.Lookup(-1251509195),
        StringTable.Lookup(-1251509212),
        StringTable.Lookup(-1251509206),
        StringTable.Lookup(-1251509241),
        StringTable.Lookup(-1251511307),
        StringTable.Lookup(-1251511337)}
    ''' <summary>
    ''' Bank-record fields whose amounts SyncBalances moves from source to target and then sets to 0
    ''' on the source, as ClearBankFields also does. GetCOBvalues reads them as Decimal.
    ''' </summary>
    Private m_bankFieldNames As List(Of String) = New List(Of String) From {
        StringTable.Lookup(-1251476856),
        StringTable.Lookup(-1251509910),
        StringTable.Lookup(-1251476817),
        StringTable.Lookup(-1251510010)}
    ''' <summary>
    ''' Bank-record period fields that SyncBalances and ClearBankFields set to 0. The first two are
    ''' the names SyncBalances reads as the first and last period. The fourth is the count that
    ''' SyncRecordSet writes for link chains.
    ''' </summary>
    Private m_bankPeriodFieldNames As List(Of String) = New List(Of String) From {
        StringTable.Lookup(-1251476798),
        StringTable.Lookup(-1251476804),
        StringTable.Lookup(-1251476817),
        StringTable.Lookup(-1251476839)}
    ''' <summary>
    ''' Header fields on the account record that hold a leaf chain's first index, last index and
    ''' entry count. SyncRecordSet writes all three, GetNominalLeaves reads the first two, and
    ''' ClearBalanceFields sets all three to 0.
    ''' </summary>
    Private m_periodFieldNames As List(Of String) = New List(Of String) From {
        StringTable.Lookup(-1251476798),
        StringTable.Lookup(-1251476804),
        StringTable.Lookup(-1251476817)}
    ''' <summary>
    ''' Balance fields on the account record that SyncBalances moves from source to target.
    ''' GetNLvalues reads each one as Decimal, and both SyncBalances and ClearBalanceFields set each
    ''' one to 0 on the source.
    ''' </summary>
    Private m_balanceFieldNames As List(Of String) = New List(Of String) From {
        StringTable.Lookup(-1251501839),
        StringTable.Lookup(-1251521633),
        StringTable.Lookup(-1251521650),
        StringTable.Lookup(-1251521691),
        StringTable.Lookup(-1251521750),
        StringTable.Lookup(-1251521785),
        StringTable.Lookup(-1251521808),
        StringTable.Lookup(-1251521811),
        StringTable.Lookup(-1251521826),
        StringTable.Lookup(-1251521845),
        StringTable.Lookup(-1251521884),
        StringTable.Lookup(-1251521903),
        StringTable.Lookup(-1251521706),
        StringTable.Lookup(-1251521726),
        StringTable.Lookup(-1251521730),
        StringTable.Lookup(-1251521918),
        StringTable.Lookup(-1251521993),
        StringTable.Lookup(-1251522015),
        StringTable.Lookup(-1251522029),
        StringTable.Lookup(-1251522035),
        StringTable.Lookup(-1251522049),
        StringTable.Lookup(-1251522071),
        StringTable.Lookup(-1251522085),
        StringTable.Lookup(-1251522123),
        StringTable.Lookup(-1251521924),
        StringTable.Lookup(-1251521943),
        StringTable.Lookup(-1251521958),
        StringTable.Lookup(-1251513414),
        StringTable.Lookup(-1251522137),
        StringTable.Lookup(-1251513446),
        StringTable.Lookup(-1251513484),
        StringTable.Lookup(-1251513498),
        StringTable.Lookup(-1251513520),
        StringTable.Lookup(-1251513534),
        StringTable.Lookup(-1251513540),
        StringTable.Lookup(-1251513554),
        StringTable.Lookup(-1251513576),
        StringTable.Lookup(-1251513590),
        StringTable.Lookup(-1251513628),
        StringTable.Lookup(-1251513647),
        StringTable.Lookup(-1251513662),
        StringTable.Lookup(-1251522157),
        StringTable.Lookup(-1251522176),
        StringTable.Lookup(-1251522179),
        StringTable.Lookup(-1251522246),
        StringTable.Lookup(-1251522283),
        StringTable.Lookup(-1251522300),
        StringTable.Lookup(-1251522313),
        StringTable.Lookup(-1251522330),
        StringTable.Lookup(-1251522351),
        StringTable.Lookup(-1251522368),
        StringTable.Lookup(-1251522381),
        StringTable.Lookup(-1251522196),
        StringTable.Lookup(-1251522210),
        StringTable.Lookup(-1251522232),
        StringTable.Lookup(-1251521370),
        StringTable.Lookup(-1251521453),
        StringTable.Lookup(-1251521457),
        StringTable.Lookup(-1251521477),
        StringTable.Lookup(-1251521513),
        StringTable.Lookup(-1251521533),
        StringTable.Lookup(-1251523585),
        StringTable.Lookup(-1251523605),
        StringTable.Lookup(-1251523641),
        StringTable.Lookup(-1251521390),
        StringTable.Lookup(-1251521399),
        StringTable.Lookup(-1251521436),
        StringTable.Lookup(-1251522398),
        StringTable.Lookup(-1251522469),
        StringTable.Lookup(-1251522506),
        StringTable.Lookup(-1251522515),
        StringTable.Lookup(-1251522536),
        StringTable.Lookup(-1251520521),
        StringTable.Lookup(-1251520542),
        StringTable.Lookup(-1251520551),
        StringTable.Lookup(-1251520588),
        StringTable.Lookup(-1251522407),
        StringTable.Lookup(-1251522441),
        StringTable.Lookup(-1251522451),
        StringTable.Lookup(-1251520605),
        StringTable.Lookup(-1251520680),
        StringTable.Lookup(-1251520713),
        StringTable.Lookup(-1251520734),
        StringTable.Lookup(-1251520743),
        StringTable.Lookup(-1251520780),
        StringTable.Lookup(-1251520797),
        StringTable.Lookup(-1251520802),
        StringTable.Lookup(-1251520843),
        StringTable.Lookup(-1251520610),
        StringTable.Lookup(-1251520652),
        StringTable.Lookup(-1251520670),
        StringTable.Lookup(-1251520864),
        StringTable.Lookup(-1251520935),
        StringTable.Lookup(-1251520972),
        StringTable.Lookup(-1251520989),
        StringTable.Lookup(-1251520994),
        StringTable.Lookup(-1251521035),
        StringTable.Lookup(-1251521056),
        StringTable.Lookup(-1251521057),
        StringTable.Lookup(-1251521078),
        StringTable.Lookup(-1251520865),
        StringTable.Lookup(-1251520907),
        StringTable.Lookup(-1251520925),
        StringTable.Lookup(-1251521119),
        StringTable.Lookup(-1251521186),
        StringTable.Lookup(-1251521227),
        StringTable.Lookup(-1251521248),
        StringTable.Lookup(-1251521249),
        StringTable.Lookup(-1251521270),
        StringTable.Lookup(-1251521311),
        StringTable.Lookup(-1251521316),
        StringTable.Lookup(-1251521333),
        StringTable.Lookup(-1251521124),
        StringTable.Lookup(-1251521142),
        StringTable.Lookup(-1251521184)}

    ''' <summary>
    ''' Renames an account code in place. Ledger positions and control slots that name the old code
    ''' are captured right after BuildRecordMaps, while they still hold the old code, and are
    ''' re-pointed only at the very end. Failures while updating recurring entries are logged and
    ''' skipped; any other exception propagates to the caller and leaves the earlier steps applied.
    ''' </summary>
    Friend Sub ApplyAccountChange(ByVal c As NominalFunctions.NominalCode)
        ' The returned chain maps are discarded here; only the reference rewrites that
        ' BuildRecordMaps performs are needed.
        BuildRecordMaps(c)

        ' Collects the 1-based positions of ledger entries whose account still equals
        ' c.ACCOUNT_REF. This runs before any account file is rewritten, so the comparison is made
        ' against the unchanged data.
        Dim l1 As List(Of RecordRef) = ModifyNominalCodeInLedgers(c)
        ' Records which of the six control slots currently name the old code, so that only those
        ' slots are rewritten later.
        Dim l2 As AccountFlags = ModifyNominalCodeInPaymentsets(c)

        ' Only bank accounts have a bank record to update; all other types skip this step.
        If c.ACCOUNT_TYPE = NominalFunctions.NominalAccountType.sdoTypeBank Then
            SageAccountFiles.UpdateBankAccounts(c)
        End If
        ' Account records are updated for every account type, bank included.
        SageAccountFiles.UpdateNominalAccounts(c)

        ' Replaces the code in three data files; errors there are logged inside the call and do
        ' not stop the rename.
        ExportSageAccountFiles(c)

        ' A failure while updating recurring entries is logged as a warning and the rename carries
        ' on.
        Try
            SageAccountFiles.UpdateRecurringEntries(c)
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.WARNING, StringTable.Lookup(-1251698937) & ex.Message, 0, 0, 0)
        End Try

        ' Budget accounts are updated only when the company data version is 19 or higher.
        If SageAccountsSession.GetCompanyVersion() >= 19 Then
            SageAccountFiles.UpdateBudgetAccounts(c)
        End If

        ' Moves the folder tied to AuditAction.NominalCodeAmended from the old code to the new
        ' one; ApplyAccountReversal copies the contents instead.
        PathHelpers.MoveFolder(TALLEREX.Constants.AuditAction.NominalCodeAmended, c.ACCOUNT_REF, c.new_ACCOUNT_REF)

        ' Re-points the captured entries and slots at new_ACCOUNT_REF. Each call throws
        ' ActionFailedException if its result check fails, and by then all earlier steps have
        ' already been applied.
        ModifyNominalCodeInLedgers(l1, c)
        ModifyNominalCodeInPaymentsets(l2, c)

    End Sub

    ''' <summary>
    ''' Merges the old account into an existing target account. The steps run in this order:
    ''' reference rewrites through BuildRecordMaps; record-number rewrites on the period-link
    ''' record; relinking of the leaf chain, plus the link chain for bank accounts; moving of
    ''' balances; existence checks; updates to files and recurring entries; a folder copy; and
    ''' finally re-pointing of the captured ledger entries and control slots. ReplayAccountMove also
    ''' enters here.
    ''' </summary>
    Friend Sub ApplyAccountReversal(ByVal c As NominalFunctions.NominalCode)
        Dim nls As Dictionary(Of String, Dictionary(Of Integer, NominalFunctions.AccountRange)) = BuildRecordMaps(c)

        ' The maps are read back under the same table names that BuildRecordMaps used as keys.
        ' nl_n holds the source's link ranges and nl_c its leaf ranges, both keyed by nominal_idx.
        Dim nl_n As Dictionary(Of Integer, NominalFunctions.AccountRange) = nls(StringTable.Lookup(-1251491153))
        Dim nl_c As Dictionary(Of Integer, NominalFunctions.AccountRange) = nls(StringTable.Lookup(-1251491097))
        ' Captured after BuildRecordMaps, in the same order as in ApplyAccountChange.
        Dim l1 As List(Of RecordRef) = ModifyNominalCodeInLedgers(c)
        Dim l2 As AccountFlags = ModifyNominalCodeInPaymentsets(c)

        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251699067), 0, 0, 0)

        ' Record numbers of the old and new account records. The ChangeLogEntry list below
        ' replaces the first number with the second in each listed field.
        Dim startKey As Integer = LateBindingHelper.GetRecordNumber(StringTable.Lookup(-1251480610), New Dictionary(Of String, String) From {
            {StringTable.Lookup(-1251482664), c.ACCOUNT_REF}
        })
        Dim endKey As Integer = LateBindingHelper.GetRecordNumber(StringTable.Lookup(-1251480610), New Dictionary(Of String, String) From {
            {StringTable.Lookup(-1251482664), c.new_ACCOUNT_REF}
        })

        ' Holds the same field names as m_linkFieldNames except the fourteenth, which is added
        ' below only for older company versions.
        Dim linkFilesNeeded As List(Of ParameterModels.ChangeLogEntry) = New List(Of ParameterModels.ChangeLogEntry) From {
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251508709), CStr(startKey), CStr(endKey)),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251508747), CStr(startKey), CStr(endKey)),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251508761), CStr(startKey), CStr(endKey)),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251508784), CStr(startKey), CStr(endKey)),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251508797), CStr(startKey), CStr(endKey)),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251508814), CStr(startKey), CStr(endKey)),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251508818), CStr(startKey), CStr(endKey)),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251508838), CStr(startKey), CStr(endKey)),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251508969), CStr(startKey), CStr(endKey)),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251508984), CStr(startKey), CStr(endKey)),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251509133), CStr(startKey), CStr(endKey)),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251509140), CStr(startKey), CStr(endKey)),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251509154), CStr(startKey), CStr(endKey)),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251509212), CStr(startKey), CStr(endKey)),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251509206), CStr(startKey), CStr(endKey)),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251509241), CStr(startKey), CStr(endKey)),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251511307), CStr(startKey), CStr(endKey)),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251511337), CStr(startKey), CStr(endKey))
            }

        ' Versions up to 20 also carry the fourteenth field; ShiftPeriods skips that field from
        ' version 21 on.
        If SageAccountsSession.GetCompanyVersion() <= 20 Then
            linkFilesNeeded.Add(New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251509195), CStr(startKey), CStr(endKey)))
        End If

        ' Applies the replacements to the single record of the table that ShiftPeriods also opens.
        SageDataSync.LoadRecords(StringTable.Lookup(-1251514402), StringTable.Lookup(-1251490920), c.ACCOUNT_REF, TALLEREX.Constants.MessageKind.Single, linkFilesNeeded, Nothing)

        ' The leaf chain is relinked for every account type, using the source's leaf ranges from
        ' BuildRecordMaps.
        SyncRecordSet(c, nl_c, StringTable.Lookup(-1251491097))

        ' The link chain, and the count stored on the bank record, are relinked only for bank
        ' accounts.
        If c.ACCOUNT_TYPE = NominalFunctions.NominalAccountType.sdoTypeBank Then
            SyncRecordSet(c, nl_n, StringTable.Lookup(-1251491153))
        End If

        ' A failure while moving balances is logged and shown to the user, and the remaining steps
        ' still run. The account can therefore end up relinked while its balances stay where they
        ' were.
        Try
            SyncBalances(c)
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251699101) & ex.Message, 0, 0, 0)
            MessageBox.Show(StringTable.Lookup(-1251699167), StringTable.Lookup(-1251699266), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

        ' VerifyAccountExists catches and reports its own errors, but VerifyBankRecord does not,
        ' so an exception from the bank check ends the run here.
        VerifyAccountExists(c)

        If c.ACCOUNT_TYPE = NominalFunctions.NominalAccountType.sdoTypeBank Then
            VerifyBankRecord(c)
        End If

        ' The data files are updated whether or not the balance move succeeded.
        ExportSageAccountFiles(c)

        ' As in ApplyAccountChange, failures while updating recurring entries are only logged.
        Try
            SageAccountFiles.UpdateRecurringEntries(c)
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.WARNING, StringTable.Lookup(-1251699302) & ex.Message, 0, 0, 0)
        End Try

        ' Copies the folder contents rather than moving them, unlike ApplyAccountChange.
        PathHelpers.CopyFolderContents(TALLEREX.Constants.AuditAction.NominalCodeAmended, c.ACCOUNT_REF, c.new_ACCOUNT_REF)

        ' The ledger entries and slots captured near the start are re-pointed last, after every
        ' other step has finished.
        ModifyNominalCodeInLedgers(l1, c)
        ModifyNominalCodeInPaymentsets(l2, c)

    End Sub

    ''' <summary>
    ''' Rewrites old-code references to the new code across many tables through
    ''' SageDataSync.LoadRecords. Each call names a table, a key field, the old code, a MessageKind,
    ''' and the fields whose value changes from c.ACCOUNT_REF to c.new_ACCOUNT_REF. Only two loads
    ''' keep their results, the link ranges and the leaf ranges. These become maps keyed by
    ''' nominal_idx and are returned under their own table names.
    ''' </summary>
    Friend Function BuildRecordMaps(ByVal c As NominalFunctions.NominalCode) As Dictionary(Of String, Dictionary(Of Integer, NominalFunctions.AccountRange))

        Dim dic As Dictionary(Of String, Dictionary(Of Integer, NominalFunctions.AccountRange)) = New Dictionary(Of String, Dictionary(Of Integer, NominalFunctions.AccountRange))

        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.NONE, StringTable.Lookup(-1251699451) & c.ACCOUNT_REF & StringTable.Lookup(-1251501373) & c.new_ACCOUNT_REF, 0, 0, 0)

        Dim linkRanges As List(Of NominalFunctions.AccountRange)
        Dim linkMap As Dictionary(Of Integer, NominalFunctions.AccountRange)
        Dim leafMap As Dictionary(Of Integer, NominalFunctions.AccountRange)

        ' Each ChangeLogEntry is built from a field name, the value being replaced and its
        ' replacement; here both fields swap c.ACCOUNT_REF for c.new_ACCOUNT_REF.
        SageDataSync.LoadRecords(StringTable.Lookup(-1251534471), StringTable.Lookup(-1251490920), c.ACCOUNT_REF, TALLEREX.Constants.MessageKind.Single, New List(Of ParameterModels.ChangeLogEntry) From {
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251699476), c.ACCOUNT_REF, c.new_ACCOUNT_REF),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251699493), c.ACCOUNT_REF, c.new_ACCOUNT_REF)
            }, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251488611), StringTable.Lookup(-1251490920), c.ACCOUNT_REF, TALLEREX.Constants.MessageKind.Single, New List(Of ParameterModels.ChangeLogEntry) From {
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251569407), c.ACCOUNT_REF, c.new_ACCOUNT_REF),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251569522), c.ACCOUNT_REF, c.new_ACCOUNT_REF)
            }, Nothing)

        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251699530), 0, 0, 0)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251477049), StringTable.Lookup(-1251490920), c.ACCOUNT_REF, TALLEREX.Constants.MessageKind.Multiple, New List(Of ParameterModels.ChangeLogEntry) From {
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251477144), c.ACCOUNT_REF, c.new_ACCOUNT_REF)
            }, Nothing)

        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251699584), 0, 0, 0)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251574181), StringTable.Lookup(-1251490920), c.ACCOUNT_REF, TALLEREX.Constants.MessageKind.Multiple, New List(Of ParameterModels.ChangeLogEntry) From {
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251699628), c.ACCOUNT_REF, c.new_ACCOUNT_REF),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251699623), c.ACCOUNT_REF, c.new_ACCOUNT_REF)
            }, Nothing)

        ' The link ranges captured by this load become the link map that ApplyAccountReversal
        ' later passes to SyncRecordSet.
        linkRanges = SageDataSync.LoadRecords(StringTable.Lookup(-1251491153), StringTable.Lookup(-1251490920), c.ACCOUNT_REF, TALLEREX.Constants.MessageKind.Multiple, New List(Of ParameterModels.ChangeLogEntry) From {
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251491170), c.ACCOUNT_REF, c.new_ACCOUNT_REF)
            }, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251516291), StringTable.Lookup(-1251490920), c.ACCOUNT_REF, TALLEREX.Constants.MessageKind.Multiple, New List(Of ParameterModels.ChangeLogEntry) From {
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251511044), c.ACCOUNT_REF, c.new_ACCOUNT_REF)
            }, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251488687), StringTable.Lookup(-1251490920), c.ACCOUNT_REF, TALLEREX.Constants.MessageKind.Multiple, New List(Of ParameterModels.ChangeLogEntry) From {
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251491170), c.ACCOUNT_REF, c.new_ACCOUNT_REF),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251511872), c.ACCOUNT_REF, c.new_ACCOUNT_REF),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251512189), c.ACCOUNT_REF, c.new_ACCOUNT_REF)
            }, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251516099), StringTable.Lookup(-1251490920), c.ACCOUNT_REF, TALLEREX.Constants.MessageKind.Multiple, New List(Of ParameterModels.ChangeLogEntry) From {
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251511044), c.ACCOUNT_REF, c.new_ACCOUNT_REF)
            }, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251488727), StringTable.Lookup(-1251490920), c.ACCOUNT_REF, TALLEREX.Constants.MessageKind.Multiple, New List(Of ParameterModels.ChangeLogEntry) From {
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251511872), c.ACCOUNT_REF, c.new_ACCOUNT_REF)
            }, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251534485), StringTable.Lookup(-1251490920), c.ACCOUNT_REF, TALLEREX.Constants.MessageKind.Single, New List(Of ParameterModels.ChangeLogEntry) From {
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251699476), c.ACCOUNT_REF, c.new_ACCOUNT_REF),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251699493), c.ACCOUNT_REF, c.new_ACCOUNT_REF)
            }, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251480605), StringTable.Lookup(-1251490920), c.ACCOUNT_REF, TALLEREX.Constants.MessageKind.Multiple, New List(Of ParameterModels.ChangeLogEntry) From {
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251501922), c.ACCOUNT_REF, c.new_ACCOUNT_REF)
            }, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251512624), StringTable.Lookup(-1251490920), c.ACCOUNT_REF, TALLEREX.Constants.MessageKind.Single, New List(Of ParameterModels.ChangeLogEntry) From {
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251491170), c.ACCOUNT_REF, c.new_ACCOUNT_REF),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251511044), c.ACCOUNT_REF, c.new_ACCOUNT_REF)
            }, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251480591), StringTable.Lookup(-1251490920), c.ACCOUNT_REF, TALLEREX.Constants.MessageKind.Multiple, New List(Of ParameterModels.ChangeLogEntry) From {
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251501922), c.ACCOUNT_REF, c.new_ACCOUNT_REF)
            }, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251509732), StringTable.Lookup(-1251490920), c.ACCOUNT_REF, TALLEREX.Constants.MessageKind.Single, New List(Of ParameterModels.ChangeLogEntry) From {
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251699645), c.ACCOUNT_REF, c.new_ACCOUNT_REF),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251518351), c.ACCOUNT_REF, c.new_ACCOUNT_REF),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251519755), c.ACCOUNT_REF, c.new_ACCOUNT_REF),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251520011), c.ACCOUNT_REF, c.new_ACCOUNT_REF),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251519298), c.ACCOUNT_REF, c.new_ACCOUNT_REF),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251529955), c.ACCOUNT_REF, c.new_ACCOUNT_REF),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251529975), c.ACCOUNT_REF, c.new_ACCOUNT_REF)
            }, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251515879), StringTable.Lookup(-1251490920), c.ACCOUNT_REF, TALLEREX.Constants.MessageKind.Multiple, New List(Of ParameterModels.ChangeLogEntry) From {
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251511044), c.ACCOUNT_REF, c.new_ACCOUNT_REF)
            }, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251490870), StringTable.Lookup(-1251490920), c.ACCOUNT_REF, TALLEREX.Constants.MessageKind.Multiple, New List(Of ParameterModels.ChangeLogEntry) From {
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251491170), c.ACCOUNT_REF, c.new_ACCOUNT_REF),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251511872), c.ACCOUNT_REF, c.new_ACCOUNT_REF),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251512189), c.ACCOUNT_REF, c.new_ACCOUNT_REF)
            }, Nothing)

        ' The leaf ranges captured by this load become the leaf map.
        Dim leafRanges As List(Of NominalFunctions.AccountRange) = SageDataSync.LoadRecords(StringTable.Lookup(-1251491097), StringTable.Lookup(-1251490920), c.ACCOUNT_REF, TALLEREX.Constants.MessageKind.Multiple, New List(Of ParameterModels.ChangeLogEntry) From {
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251511044), c.ACCOUNT_REF, c.new_ACCOUNT_REF)
            }, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251480705), StringTable.Lookup(-1251490920), c.ACCOUNT_REF, TALLEREX.Constants.MessageKind.Multiple, New List(Of ParameterModels.ChangeLogEntry) From {
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251511044), c.ACCOUNT_REF, c.new_ACCOUNT_REF),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251538719), c.ACCOUNT_REF, c.new_ACCOUNT_REF)
            }, Nothing)

        ' ToDictionary throws ArgumentException if two ranges share a nominal_idx, so each record
        ' index may appear only once in each table's result.
        linkMap = linkRanges.ToDictionary(Function(range) range.nominal_idx)
        leafMap = leafRanges.ToDictionary(Function(range) range.nominal_idx)

        ' The keys are the table names themselves, which is how ApplyAccountReversal finds each
        ' map again.
        dic.Add(StringTable.Lookup(-1251491153), linkMap)
        dic.Add(StringTable.Lookup(-1251491097), leafMap)

        Return dic

    End Function

    ''' <summary>
    ''' Probes the ledger collection at position 1, 2, 3 and so on, and stops at the first position
    ''' for which the getter from StringTable returns a false value. It returns the positions whose
    ''' account code equals c.ACCOUNT_REF. An empty result means no ledger entry names the old code.
    ''' </summary>
    Private Function ModifyNominalCodeInLedgers(ByVal c As NominalFunctions.NominalCode) As List(Of RecordRef)

        Dim lst As List(Of RecordRef) = New List(Of RecordRef)

        Dim ledg As Object = CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251699679), CallType.Get)

        ' Positions are 1-based, so the first probe is position 1.
        Dim count As Integer = 1

        While CallByName(ledg, StringTable.Lookup(-1251480566), CallType.Get, count)

            ' Only entries still holding the old code are collected; one already showing the new
            ' code is left out.
            If CallByName(CallByName(ledg, StringTable.Lookup(-1251483268), CallType.Get), StringTable.Lookup(-1251480097), CallType.Get) = c.ACCOUNT_REF Then
                Dim newRecord As New RecordRef
                newRecord.RecordNumber = count
                lst.Add(newRecord)
            End If

            count = count + 1

        End While

        Return lst

    End Function

    ''' <summary>
    ''' Writes new_ACCOUNT_REF into each captured ledger position. For each record number it calls
    ''' the object's method with that number, builds a fresh account object set to the new code,
    ''' assigns it, and reads a Boolean result property. An empty list writes and logs nothing. The
    ''' first false result throws ActionFailedException naming that record number, and every earlier
    ''' position stays updated.
    ''' </summary>
    Private Sub ModifyNominalCodeInLedgers(ByVal l As List(Of RecordRef), ByVal c As NominalFunctions.NominalCode)

        If (l.Count > 0) Then
            Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251699670) & c.ACCOUNT_REF & StringTable.Lookup(-1251501373) & c.new_ACCOUNT_REF, 0, 0, 0)

            ' The object is taken once from the session and reused for every position in the list.
            Dim ledg As Object = CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251709979), CallType.Get)

            For Each l_item As RecordRef In l
                CallByName(ledg, StringTable.Lookup(-1251709970), CallType.Method, l_item.RecordNumber)

                ' A fresh account object is requested for each entry instead of being shared, and
                ' it is given the new code before being assigned.
                Dim account As Object = CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251709997), CallType.Get)
                CallByName(account, StringTable.Lookup(-1251480566), CallType.Method, c.new_ACCOUNT_REF)
                CallByName(ledg, StringTable.Lookup(-1251483268), CallType.Let, account)

                ' A false result stops the loop at once, so later positions keep the old code.
                If Not CallByName(ledg, StringTable.Lookup(-1251483054), CallType.Get) Then
                    Throw New ActionFailedException(StringTable.Lookup(-1251710012) & CStr(l_item.RecordNumber))
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Reads one record through the session and reports, slot by slot, whether each of its six
    ''' account references currently equals c.ACCOUNT_REF. The rewrite overload uses these flags so
    ''' that only matching slots change.
    ''' </summary>
    Private Function ModifyNominalCodeInPaymentsets(ByVal c As NominalFunctions.NominalCode) As AccountFlags

        Dim lp_cur As New AccountFlags

        Dim ledg As Object = CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251710063), CallType.Get)

        ' This method is called with no arguments before the slots are read; the rewrite overload
        ' makes the same call.
        CallByName(ledg, StringTable.Lookup(-1251480566), CallType.Method)

        ' Each slot's nested object exposes its code through the same property name that the
        ' ledger scan compares.
        If CallByName(CallByName(ledg, StringTable.Lookup(-1251710054), CallType.Get), StringTable.Lookup(-1251480097), CallType.Get) = c.ACCOUNT_REF Then
            lp_cur.Control1Matches = True
        Else
            lp_cur.Control1Matches = False
        End If
        If CallByName(CallByName(ledg, StringTable.Lookup(-1251710084), CallType.Get), StringTable.Lookup(-1251480097), CallType.Get) = c.ACCOUNT_REF Then
            lp_cur.Control2Matches = True
        Else
            lp_cur.Control2Matches = False
        End If
        If CallByName(CallByName(ledg, StringTable.Lookup(-1251710123), CallType.Get), StringTable.Lookup(-1251480097), CallType.Get) = c.ACCOUNT_REF Then
            lp_cur.Control3Matches = True
        Else
            lp_cur.Control3Matches = False
        End If
        If CallByName(CallByName(ledg, StringTable.Lookup(-1251710129), CallType.Get), StringTable.Lookup(-1251480097), CallType.Get) = c.ACCOUNT_REF Then
            lp_cur.Control4Matches = True
        Else
            lp_cur.Control4Matches = False
        End If
        If CallByName(CallByName(ledg, StringTable.Lookup(-1251710161), CallType.Get), StringTable.Lookup(-1251480097), CallType.Get) = c.ACCOUNT_REF Then
            lp_cur.Control5Matches = True
        Else
            lp_cur.Control5Matches = False
        End If
        If CallByName(CallByName(ledg, StringTable.Lookup(-1251710206), CallType.Get), StringTable.Lookup(-1251480097), CallType.Get) = c.ACCOUNT_REF Then
            lp_cur.Control6Matches = True
        Else
            lp_cur.Control6Matches = False
        End If

        Return lp_cur

    End Function

    ''' <summary>
    ''' Writes new_ACCOUNT_REF into every control slot flagged in l, giving each slot its own
    ''' freshly built account object, and then checks the result once. The log lines are written
    ''' even when no slot matched. The result check runs only if at least one slot changed, so flags
    ''' that are all false write nothing.
    ''' </summary>
    Private Sub ModifyNominalCodeInPaymentsets(ByVal l As AccountFlags, ByVal c As NominalFunctions.NominalCode)

        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251710239) & c.ACCOUNT_REF & StringTable.Lookup(-1251501373) & c.new_ACCOUNT_REF, 0, 0, 0)

        ' Becomes True as soon as any slot is rewritten; while it stays False, no result check is
        ' made.
        Dim delegated As Boolean = False

        Dim ledg As Object = CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251710275), CallType.Get)

        CallByName(ledg, StringTable.Lookup(-1251480566), CallType.Method)

        ' Slot order must match the reading overload: Control1Matches pairs with the first
        ' property read there, and so on through Control6Matches.
        If l.Control1Matches Then
            Dim account As Object = CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251710298), CallType.Get)
            CallByName(account, StringTable.Lookup(-1251480566), CallType.Method, c.new_ACCOUNT_REF)
            CallByName(ledg, StringTable.Lookup(-1251710054), CallType.Let, account)
            delegated = True
        End If
        If l.Control2Matches Then
            Dim account As Object = CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251710293), CallType.Get)
            CallByName(account, StringTable.Lookup(-1251480566), CallType.Method, c.new_ACCOUNT_REF)
            CallByName(ledg, StringTable.Lookup(-1251710084), CallType.Let, account)
            delegated = True
        End If
        If l.Control3Matches Then
            Dim account As Object = CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251710308), CallType.Get)
            CallByName(account, StringTable.Lookup(-1251480566), CallType.Method, c.new_ACCOUNT_REF)
            CallByName(ledg, StringTable.Lookup(-1251710123), CallType.Let, account)
            delegated = True
        End If
        If l.Control4Matches Then
            Dim account As Object = CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251710335), CallType.Get)
            CallByName(account, StringTable.Lookup(-1251480566), CallType.Method, c.new_ACCOUNT_REF)
            CallByName(ledg, StringTable.Lookup(-1251710129), CallType.Let, account)
            delegated = True
        End If
        If l.Control5Matches Then
            Dim account As Object = CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251710326), CallType.Get)
            CallByName(account, StringTable.Lookup(-1251480566), CallType.Method, c.new_ACCOUNT_REF)
            CallByName(ledg, StringTable.Lookup(-1251710161), CallType.Let, account)
            delegated = True
        End If
        If l.Control6Matches Then
            Dim account As Object = CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251710337), CallType.Get)
            CallByName(account, StringTable.Lookup(-1251480566), CallType.Method, c.new_ACCOUNT_REF)
            CallByName(ledg, StringTable.Lookup(-1251710206), CallType.Let, account)
            delegated = True
        End If
        ' One result check covers all six slots, and a false result throws ActionFailedException
        ' without naming a slot.
        If delegated AndAlso Not CallByName(ledg, StringTable.Lookup(-1251483054), CallType.Get) Then
            Throw New ActionFailedException(StringTable.Lookup(-1251710368))
        End If
    End Sub

    ''' <summary>
    ''' Folds one account into another by building a rename request from c.ACCOUNT_REF to
    ''' target.ACCOUNT_REF and running ApplyAccountReversal on it. Only the bank type is carried
    ''' over; every other type, control included, is sent as normal. target.new_ACCOUNT_REF plays no
    ''' part here.
    ''' </summary>
    Friend Sub ReplayAccountMove(ByVal c As NominalFunctions.NominalCode, ByVal target As NominalFunctions.NominalCode)
        Dim defaultc As New NominalFunctions.NominalCode()
        defaultc.ACCOUNT_REF = c.ACCOUNT_REF
        defaultc.new_ACCOUNT_REF = target.ACCOUNT_REF

        If c.ACCOUNT_TYPE = NominalFunctions.NominalAccountType.sdoTypeBank Then
            defaultc.ACCOUNT_TYPE = NominalFunctions.NominalAccountType.sdoTypeBank
        Else
            defaultc.ACCOUNT_TYPE = NominalFunctions.NominalAccountType.sdoTypeNormal
        End If

        ' When a control account is folded into a normal one, the target is first marked as
        ' control on its own account record, because the request itself carries the normal type.
        If c.ACCOUNT_TYPE = NominalFunctions.NominalAccountType.sdoTypeControl And target.ACCOUNT_TYPE = NominalFunctions.NominalAccountType.sdoTypeNormal Then
            UpdateDefaultControlInLinkFolder(target, NominalFunctions.NominalAccountType.sdoTypeControl)
        End If

        ApplyAccountReversal(defaultc)
    End Sub

    ''' <summary>
    ''' Opens the account record for c.ACCOUNT_REF in read-write mode, sets one field of its field
    ''' collection to accountType, and saves the record.
    ''' </summary>
    Private Sub UpdateDefaultControlInLinkFolder(ByVal c As NominalFunctions.NominalCode, ByVal accountType As NominalFunctions.NominalAccountType)
        Dim ledg As LateBindingHelper.LateBoundObject = LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480610), New Dictionary(Of String, String) From {
            {StringTable.Lookup(-1251482664), c.ACCOUNT_REF}
        }, TALLEREX.Constants.LookupMode.sdoReadWrite)

        CallByName(CallByName(CallByName(ledg.GetRecord(), StringTable.Lookup(-1251710388), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251482578)), StringTable.Lookup(-1251482678), CallType.Let, accountType)

        LateBindingHelper.SaveRecord(ledg)
    End Sub

    ''' <summary>
    ''' Relinks the chain named by t, which is the leaf or the link table name, onto the target,
    ''' then updates the header counters. For leaves, the source's header fields are overwritten
    ''' with one fixed value from StringTable, and the target's header gets its first index, last
    ''' index and count. For links, the count on the bank record is set to 0 on the source and to
    ''' the new total on the target.
    ''' </summary>
    Friend Sub SyncRecordSet(ByVal c As NominalFunctions.NominalCode, ByVal r As Dictionary(Of Integer, NominalFunctions.AccountRange), ByVal t As String)

        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251710415) & t & StringTable.Lookup(-1251710425), 0, 0, 0)

        ' Relinking runs before any header field changes, so the Min, Max and Count written below
        ' describe the final chain.
        Dim r1 As Dictionary(Of Integer, NominalFunctions.AccountRange) = ModifySubNominalsTempStore(c, r, t)

        ' A leaf chain keeps its first index, last index and count on the account record, while a
        ' link chain keeps only a count, on the bank record.
        If t = StringTable.Lookup(-1251491097) Then
            Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251710441), 0, 0, 0)
            ' The source's header is emptied first, with the same fixed value written to all three
            ' fields.
            SageDataSync.LoadRecords(StringTable.Lookup(-1251480610), StringTable.Lookup(-1251482664), c.ACCOUNT_REF, TALLEREX.Constants.MessageKind.Exact, New List(Of ParameterModels.ChangeLogEntry) From {
                New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251476798), String.Empty, StringTable.Lookup(-1251512914)),
                New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251476804), String.Empty, StringTable.Lookup(-1251512914)),
                New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251476817), String.Empty, StringTable.Lookup(-1251512914))
                }, Nothing)

            ' Min and Max throw InvalidOperationException on an empty sequence, so an empty chain
            ' gets explicit zeros for its first index, last index and count.
            If r1.Count = 0 Then
                SageDataSync.LoadRecords(StringTable.Lookup(-1251480610), StringTable.Lookup(-1251482664), c.new_ACCOUNT_REF, TALLEREX.Constants.MessageKind.Exact, New List(Of ParameterModels.ChangeLogEntry) From {
                    New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251476798), String.Empty, CStr(0)),
                    New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251476804), String.Empty, CStr(0)),
                    New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251476817), String.Empty, CStr(0))
                    }, Nothing)
            Else
                ' First and last are the lowest and highest indexes, the ends of the chain sorted
                ' by EnsureHierarchyAdjacencyIntegrity. For example, entries with indexes 40, 12
                ' and 15, in any order, give 12, 40 and 3.
                SageDataSync.LoadRecords(StringTable.Lookup(-1251480610), StringTable.Lookup(-1251482664), c.new_ACCOUNT_REF, TALLEREX.Constants.MessageKind.Exact, New List(Of ParameterModels.ChangeLogEntry) From {
                    New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251476798), String.Empty, CStr(r1.Values.Min(Function(v) v.nominal_idx))),
                    New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251476804), String.Empty, CStr(r1.Values.Max(Function(v) v.nominal_idx))),
                    New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251476817), String.Empty, CStr(r1.Count))
                    }, Nothing)
            End If
        ElseIf t = StringTable.Lookup(-1251491153) Then
            Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251710494), 0, 0, 0)
            ' The source's link count on the bank record is cleared before the target's count is
            ' written.
            SageDataSync.LoadRecords(StringTable.Lookup(-1251480630), StringTable.Lookup(-1251482664), c.ACCOUNT_REF, TALLEREX.Constants.MessageKind.Exact, New List(Of ParameterModels.ChangeLogEntry) From {
                New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251476839), String.Empty, CStr(0))
                }, Nothing)

            If r1.Count = 0 Then
                SageDataSync.LoadRecords(StringTable.Lookup(-1251480630), StringTable.Lookup(-1251482664), c.new_ACCOUNT_REF, TALLEREX.Constants.MessageKind.Exact, New List(Of ParameterModels.ChangeLogEntry) From {
                    New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251476839), String.Empty, CStr(0))
                    }, Nothing)
            Else
                ' The target's link count becomes the number of relinked entries; for example,
                ' three link records now belonging to it give 3.
                SageDataSync.LoadRecords(StringTable.Lookup(-1251480630), StringTable.Lookup(-1251482664), c.new_ACCOUNT_REF, TALLEREX.Constants.MessageKind.Exact, New List(Of ParameterModels.ChangeLogEntry) From {
                    New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251476839), String.Empty, CStr(r1.Count))
                    }, Nothing)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the full set of entries that should sit in the target's chain, then relinks them. If
    ''' the data object for t is known for the company version, it reads through live objects:
    ''' leaves by walking the target's chain from its header, and links by scanning the whole table.
    ''' Otherwise it reads every batch through BatchLoader. For leaves, the source's entries from r
    ''' are added as well, so the chain ends up holding both accounts' leaves.
    ''' </summary>
    Private Function ModifySubNominalsTempStore(ByVal c As NominalFunctions.NominalCode, ByVal r As Dictionary(Of Integer, NominalFunctions.AccountRange), ByVal t As String) As Dictionary(Of Integer, NominalFunctions.AccountRange)
        Dim ret As Dictionary(Of Integer, NominalFunctions.AccountRange) = Nothing

        If TALLEREX.SageDataObject.IsKnownObject(SageAccountsSession.GetCompanyVersion(), t) Then
            If t = StringTable.Lookup(-1251491097) Then

                ret = GetNominalLeaves(c.new_ACCOUNT_REF)

            ElseIf t = StringTable.Lookup(-1251491153) Then

                ret = GetNominalLinks(c.new_ACCOUNT_REF)

            End If

        Else

            ' The batch scan filters on new_ACCOUNT_REF, so it returns every entry whose account
            ' field already holds the new code.
            ret = ModifySubNominals(c, c.new_ACCOUNT_REF, t)

        End If

        ' A source leaf whose index is already present keeps the freshly read entry; only indexes
        ' that are missing are added from r. Link maps get no such merge.
        If t = StringTable.Lookup(-1251491097) Then
            For Each kvp As KeyValuePair(Of Integer, NominalFunctions.AccountRange) In r
                If Not ret.ContainsKey(kvp.Key) Then ret.Add(kvp.Key, kvp.Value)
            Next
        End If

        ' The list holds the same AccountRange objects as ret, because their fields are assigned
        ' in place. The relinked start and end values are therefore visible in the map that is
        ' returned.
        EnsureHierarchyAdjacencyIntegrity(ret.Values.ToList(), t)

        Return ret
    End Function

    ''' <summary>
    ''' Sorts the entries using AccountRange's own comparison, then rewrites them into a doubly
    ''' linked chain. Each entry's start points to the previous entry's nominal_idx and its end to
    ''' the next entry's, with 0 at both ends. If the sort yields indexes 12, 15 and 40, the links
    ''' become 12 (start 0, end 15), 15 (start 12, end 40) and 40 (start 15, end 0). Only entries
    ''' whose links change are written, through the leaf or link update chosen by leafOrLink.
    ''' </summary>
    Private Sub EnsureHierarchyAdjacencyIntegrity(ByVal listRange As List(Of NominalFunctions.AccountRange), ByVal leafOrLink As String)
        ' List.Sort needs AccountRange to be comparable and throws InvalidOperationException if it
        ' is not. An empty list skips the loop and writes nothing.
        listRange.Sort()
        For i As Integer = 0 To listRange.Count - 1

            Dim hierarchyChanged As Boolean = False

            ' The current links are saved first so that the update can name both the old and the
            ' new values.
            listRange(i).nominal_orig_usd_range_prev_start = listRange(i).nominal_orig_usd_range_start
            listRange(i).nominal_orig_usd_range_prev_end = listRange(i).nominal_orig_usd_range_end

            ' The head of the chain has no predecessor, so its start must be 0.
            If i = 0 Then
                If listRange(i).nominal_orig_usd_range_start <> 0 Then
                    listRange(i).nominal_orig_usd_range_start = 0
                    hierarchyChanged = True
                End If
            ElseIf listRange(i).nominal_orig_usd_range_start <> listRange(i - 1).nominal_idx Then
                ' Every other entry's start must be its predecessor's index.
                listRange(i).nominal_orig_usd_range_start = listRange(i - 1).nominal_idx
                hierarchyChanged = True
            End If

            ' Likewise the tail's end must be 0, so a list with one entry gets 0 at both ends.
            If i = listRange.Count - 1 Then
                If listRange(i).nominal_orig_usd_range_end <> 0 Then
                    listRange(i).nominal_orig_usd_range_end = 0
                    hierarchyChanged = True
                End If
            ElseIf listRange(i).nominal_orig_usd_range_end <> listRange(i + 1).nominal_idx Then
                listRange(i).nominal_orig_usd_range_end = listRange(i + 1).nominal_idx
                hierarchyChanged = True
            End If

            ' Entries that are already linked correctly are left alone, so a chain that is already
            ' in order causes no writes.
            If hierarchyChanged Then
                If leafOrLink = StringTable.Lookup(-1251491097) Then
                    UpdateLeafAdjacency(listRange(i))
                ElseIf leafOrLink = StringTable.Lookup(-1251491153) Then
                    UpdateLinkAdjacency(listRange(i))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes one leaf entry's new start and end values. The entry's index is passed to the leaf
    ''' object's method, and the change is logged with both old and new values. The write goes
    ''' through ProcessFilteredRecords, filtered on the leaf field that holds rc.nominal_seq_no.
    ''' </summary>
    Private Sub UpdateLeafAdjacency(ByVal rc As NominalFunctions.AccountRange)
        Dim ledg As Object = CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251710529), CallType.Get, StringTable.Lookup(-1251491097))

        CallByName(ledg, StringTable.Lookup(-1251479362), CallType.Method, rc.nominal_idx)

        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251710560) & CStr(rc.nominal_idx) & StringTable.Lookup(-1251710585) & CStr(rc.nominal_orig_usd_range_start) & StringTable.Lookup(-1251710599) & CStr(rc.nominal_orig_usd_range_prev_start) & StringTable.Lookup(-1251710612) & CStr(rc.nominal_orig_usd_range_end) & StringTable.Lookup(-1251710599) & CStr(rc.nominal_orig_usd_range_prev_end) & StringTable.Lookup(-1251489823), 0, 0, 0)

        ' The two ChangeLogEntry items pair the saved prev_start and prev_end with the new start
        ' and end values.
        SageDataSync.ProcessFilteredRecords(StringTable.Lookup(-1251491097), StringTable.Lookup(-1251491139), CStr(rc.nominal_seq_no), ledg, New List(Of ParameterModels.ChangeLogEntry) From {
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251491113), CStr(rc.nominal_orig_usd_range_prev_start), CStr(rc.nominal_orig_usd_range_start)),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251491136), CStr(rc.nominal_orig_usd_range_prev_end), CStr(rc.nominal_orig_usd_range_end))
        })
    End Sub

    ''' <summary>
    ''' Link counterpart of UpdateLeafAdjacency: it takes the same steps against the link table,
    ''' using that table's own start, end and sequence-number field names.
    ''' </summary>
    Private Sub UpdateLinkAdjacency(ByVal rc As NominalFunctions.AccountRange)
        Dim ledg As Object = CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251710630), CallType.Get, StringTable.Lookup(-1251491153))

        CallByName(ledg, StringTable.Lookup(-1251479362), CallType.Method, rc.nominal_idx)

        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251710641) & CStr(rc.nominal_idx) & StringTable.Lookup(-1251710675) & CStr(rc.nominal_orig_usd_range_start) & StringTable.Lookup(-1251710599) & CStr(rc.nominal_orig_usd_range_prev_start) & StringTable.Lookup(-1251710694) & CStr(rc.nominal_orig_usd_range_end) & StringTable.Lookup(-1251710599) & CStr(rc.nominal_orig_usd_range_prev_end) & StringTable.Lookup(-1251489823), 0, 0, 0)

        SageDataSync.ProcessFilteredRecords(StringTable.Lookup(-1251491153), StringTable.Lookup(-1251491276), CStr(rc.nominal_seq_no), ledg, New List(Of ParameterModels.ChangeLogEntry) From {
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251491186), CStr(rc.nominal_orig_usd_range_prev_start), CStr(rc.nominal_orig_usd_range_start)),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251491202), CStr(rc.nominal_orig_usd_range_prev_end), CStr(rc.nominal_orig_usd_range_end))
        })
    End Sub

    ''' <summary>
    ''' Walks the leaf chain of one account. The account record is found by its code; its
    ''' first-index field gives the starting leaf, and each leaf's end field gives the next leaf.
    ''' Index, start, end and sequence number are collected into a map keyed by index. The walk
    ''' stops after the leaf whose index equals the header's last-index field. A missing account, or
    ''' a first index of 0, returns an empty map.
    ''' </summary>
    Private Function GetNominalLeaves(ByVal strCurrentAccount As String) As Dictionary(Of Integer, NominalFunctions.AccountRange)
        Dim ledg As Object
        Dim t_new_nom As NominalFunctions.AccountRange
        Dim header As Object
        Dim trackingValue As Integer
        Dim retItm As Dictionary(Of Integer, NominalFunctions.AccountRange) = New Dictionary(Of Integer, NominalFunctions.AccountRange)

        header = CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251710729), CallType.Get, StringTable.Lookup(-1251480610))
        ' Places strCurrentAccount in the header object's key field so that the lookup call below
        ' searches for that code.
        CallByName(CallByName(CallByName(header, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251482664)), StringTable.Lookup(-1251482678), CallType.Let, strCurrentAccount)

        ' A False result means the account was not found, and the map stays empty.
        If CallByName(header, StringTable.Lookup(-1251482690), CallType.Get, False) Then

            ledg = CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251710728), CallType.Get, StringTable.Lookup(-1251491097))

            ' The start of the chain, read from the same field that SyncRecordSet fills with the
            ' smallest relinked index.
            trackingValue = CInt(CallByName(CallByName(CallByName(header, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251476798)), StringTable.Lookup(-1251482678), CallType.Get))

            If trackingValue <> 0 Then
                Do
                    ' Each pass first hands the tracked index to the leaf object and then reads
                    ' that leaf's fields.
                    CallByName(ledg, StringTable.Lookup(-1251479362), CallType.Method, trackingValue)
                    t_new_nom = New NominalFunctions.AccountRange()
                    t_new_nom.nominal_idx = CInt(CallByName(ledg, StringTable.Lookup(-1251476483), CallType.Get))
                    t_new_nom.nominal_orig_usd_range_start = CInt(CallByName(CallByName(CallByName(ledg, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491113)), StringTable.Lookup(-1251482678), CallType.Get))
                    t_new_nom.nominal_orig_usd_range_end = CInt(CallByName(CallByName(CallByName(ledg, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491136)), StringTable.Lookup(-1251482678), CallType.Get))
                    t_new_nom.nominal_seq_no = CInt(CallByName(CallByName(CallByName(ledg, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491139)), StringTable.Lookup(-1251482678), CallType.Get))
                    ' Add throws ArgumentException if the chain returns to an index it has already
                    ' collected.
                    retItm.Add(t_new_nom.nominal_idx, t_new_nom)
                    ' The next index comes from the end field, and the loop then compares the
                    ' current index with the header's last index. For example, a header with first
                    ' 12 and last 40 over the chain 12, 15, 40 collects three entries and stops
                    ' once index 40 has been read.
                    trackingValue = CInt(CallByName(CallByName(CallByName(ledg, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491136)), StringTable.Lookup(-1251482678), CallType.Get))
                Loop Until CallByName(ledg, StringTable.Lookup(-1251476483), CallType.Get) = CallByName(CallByName(CallByName(header, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251476804)), StringTable.Lookup(-1251482678), CallType.Get)
            End If

        End If

        Return retItm
    End Function

    ''' <summary>
    ''' Collects every link record whose account field equals strCurrentAccount by reading the whole
    ''' table, in read mode, from its first record onward. Unlike GetNominalLeaves it does not
    ''' follow the chain, so the order of records in the table does not matter. The result is keyed
    ''' by record index, and a final call is made on the object once the scan ends.
    ''' </summary>
    Private Function GetNominalLinks(ByVal strCurrentAccount As String) As Dictionary(Of Integer, NominalFunctions.AccountRange)
        Dim retItm As Dictionary(Of Integer, NominalFunctions.AccountRange) = New Dictionary(Of Integer, NominalFunctions.AccountRange)

        Dim ledg As Object = CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251710739), CallType.Get, StringTable.Lookup(-1251491289))

        CallByName(ledg, StringTable.Lookup(-1251501462), CallType.Method, TALLEREX.Constants.LookupMode.sdoRead)
        CallByName(ledg, StringTable.Lookup(-1251482562), CallType.Method)

        ' The body runs before the first advance check, so the first record is examined before any
        ' move; the loop ends when the advancing getter returns False.
        Do
            If CallByName(CallByName(CallByName(ledg, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491170)), StringTable.Lookup(-1251482678), CallType.Get) = strCurrentAccount Then

                Dim t_new_nom As New NominalFunctions.AccountRange()
                ' The index is read directly from the object, not from its field collection.
                t_new_nom.nominal_idx = CInt(CallByName(ledg, StringTable.Lookup(-1251491409), CallType.Get))
                t_new_nom.nominal_orig_usd_range_start = CInt(CallByName(CallByName(CallByName(ledg, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491186)), StringTable.Lookup(-1251482678), CallType.Get))
                t_new_nom.nominal_orig_usd_range_end = CInt(CallByName(CallByName(CallByName(ledg, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491202)), StringTable.Lookup(-1251482678), CallType.Get))
                t_new_nom.nominal_seq_no = CInt(CallByName(CallByName(CallByName(ledg, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491276)), StringTable.Lookup(-1251482678), CallType.Get))
                retItm.Add(t_new_nom.nominal_idx, t_new_nom)

            End If
        Loop Until Not CallByName(ledg, StringTable.Lookup(-1251476498), CallType.Get)

        CallByName(ledg, StringTable.Lookup(-1251710762), CallType.Method)

        Return retItm
    End Function

    ''' <summary>
    ''' Fallback used when the data object for t is not known for the company version. It reads t
    ''' batch by batch through BatchLoader, starting at record 1, and keeps the rows whose account
    ''' field equals strCurrentAccount. Leaf field names are used for the leaf table and link field
    ''' names for the link table. Each entry's index is the row's record number.
    ''' </summary>
    Private Function ModifySubNominals(ByVal c As NominalFunctions.NominalCode, ByVal strCurrentAccount As String, ByVal t As String) As Dictionary(Of Integer, NominalFunctions.AccountRange)
        Dim record As TALLEREX.SageDataObject
        Dim leaf As NominalFunctions.AccountRange
        Dim link As NominalFunctions.AccountRange
        Dim batch As TALLEREX.SageDataBatch
        Dim retItm As Dictionary(Of Integer, NominalFunctions.AccountRange) = New Dictionary(Of Integer, NominalFunctions.AccountRange)
        Dim hasMoreData As Boolean = True
        Dim startRecord As Integer = 1

        While hasMoreData
            ' A Nothing batch ends the scan at once, even if the previous batch reported more
            ' data.
            batch = BatchLoader.LoadBatch(t, startRecord, False)
            If batch Is Nothing Then
                Exit While
            End If

            For Each row As TALLEREX.SageDataObjectWithHash In batch.GetRows()
                record = row.GetDataObject()
                ' A t that matches neither table name collects nothing, so the result is an empty
                ' map.
                If t = StringTable.Lookup(-1251491097) AndAlso record.GetFieldValue(StringTable.Lookup(-1251511044)) = strCurrentAccount Then
                    leaf = New NominalFunctions.AccountRange()
                    leaf.nominal_idx = record.getRecordNumber()
                    leaf.nominal_orig_usd_range_start = CInt(record.GetFieldValue(StringTable.Lookup(-1251491113)))
                    leaf.nominal_orig_usd_range_end = CInt(record.GetFieldValue(StringTable.Lookup(-1251491136)))
                    leaf.nominal_seq_no = CInt(record.GetFieldValue(StringTable.Lookup(-1251491139)))
                    retItm.Add(leaf.nominal_idx, leaf)
                ElseIf t = StringTable.Lookup(-1251491153) AndAlso record.GetFieldValue(StringTable.Lookup(-1251491170)) = strCurrentAccount Then
                    link = New NominalFunctions.AccountRange()
                    link.nominal_idx = record.getRecordNumber()
                    link.nominal_orig_usd_range_start = CInt(record.GetFieldValue(StringTable.Lookup(-1251491186)))
                    link.nominal_orig_usd_range_end = CInt(record.GetFieldValue(StringTable.Lookup(-1251491202)))
                    link.nominal_seq_no = CInt(record.GetFieldValue(StringTable.Lookup(-1251491276)))
                    retItm.Add(link.nominal_idx, link)
                    ' The tail of the chain (end 0) need not be the last record read, so link
                    ' scans, like leaf scans, read every batch.
                End If
            Next

            ' The batch supplies both the continuation flag and the next start record, so
            ' BatchLoader alone decides how far each step advances.
            hasMoreData = batch.GetHasMoreData()
            startRecord = batch.GetNextBatchStartRecordNumber()
        End While

        Return retItm

    End Function

    ''' <summary>
    ''' Creates empty caches. SyncBalances fails on the initial Nothing caches unless this runs
    ''' first. Calling it again discards the totals gathered so far, so the next merge into a target
    ''' reads that target's stored balances afresh.
    ''' </summary>
    Friend Sub ResetCaches()
        m_nominalTotals = New Dictionary(Of String, Dictionary(Of String, Decimal))
        m_bankTotals = New Dictionary(Of String, Dictionary(Of String, Decimal))
        m_bankFirstPeriods = New Dictionary(Of String, Integer)
        m_bankLastPeriods = New Dictionary(Of String, Integer)
    End Sub

    ''' <summary>
    ''' Moves the source account's balances into the target. The target's stored values are read
    ''' into the caches once per code. The source's values are then read, the source's fields are
    ''' set to 0 and saved, and each source value is added to the cached total and written to the
    ''' target. For bank accounts the same happens on the bank record, and the target's first and
    ''' last periods widen to cover the source's. The source is zeroed and saved before the target
    ''' is written.
    ''' </summary>
    Friend Sub SyncBalances(ByVal c As NominalFunctions.NominalCode)
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251710758), 0, 0, 0)

        ' Only the first call for a given target reads its stored values; later calls add to
        ' cached totals that already include earlier sources.
        If Not m_nominalTotals.ContainsKey(c.new_ACCOUNT_REF) Then

            Dim ledg_t1 As LateBindingHelper.LateBoundObject = LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480610), New Dictionary(Of String, String) From {
                {StringTable.Lookup(-1251482664), c.new_ACCOUNT_REF}}, TALLEREX.Constants.LookupMode.sdoDistinctRead)

            ' A snapshot of every balance field on the target, keyed by field name.
            Dim tdb_t2 As Dictionary(Of String, Decimal) = GetNLvalues(ledg_t1)
            LateBindingHelper.SaveRecord(ledg_t1)
            ledg_t1 = Nothing
            m_nominalTotals.Add(c.new_ACCOUNT_REF, tdb_t2)

            ' Bank caches are created only in this first-call branch, and only when this call is
            ' for a bank account.
            If c.ACCOUNT_TYPE = NominalFunctions.NominalAccountType.sdoTypeBank Then
                Dim nl_cob_t1 As LateBindingHelper.LateBoundObject = LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480630), New Dictionary(Of String, String) From {
                    {StringTable.Lookup(-1251482664), c.new_ACCOUNT_REF}}, TALLEREX.Constants.LookupMode.sdoDistinctRead)
                Dim tdc_t2 As Dictionary(Of String, Decimal) = GetCOBvalues(nl_cob_t1)

                ' The target's first and last period values on its bank record, used as the
                ' starting bounds that later merges widen.
                Dim intTableTDBValue As Integer = CInt(CallByName(CallByName(CallByName(nl_cob_t1.GetRecord(), StringTable.Lookup(-1251710829), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251476798)), StringTable.Lookup(-1251482678), CallType.Get))
                Dim intTableTDCValue As Integer = CInt(CallByName(CallByName(CallByName(nl_cob_t1.GetRecord(), StringTable.Lookup(-1251710844), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251476804)), StringTable.Lookup(-1251482678), CallType.Get))

                LateBindingHelper.SaveRecord(nl_cob_t1)
                nl_cob_t1 = Nothing

                m_bankTotals.Add(c.new_ACCOUNT_REF, tdc_t2)
                m_bankFirstPeriods.Add(c.new_ACCOUNT_REF, intTableTDBValue)
                m_bankLastPeriods.Add(c.new_ACCOUNT_REF, intTableTDCValue)
            End If
        End If

        ' The source's bank period bounds. Both stay 0 for non-bank accounts, and a first period
        ' of 0 is treated as unset below.
        Dim fY_showing_oldref_end_re As Integer = 0
        Dim fY_showing_oldref_end_fl As Integer = 0

        Dim ledg_t2 As LateBindingHelper.LateBoundObject = LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480610), New Dictionary(Of String, String) From {
            {StringTable.Lookup(-1251482664), c.ACCOUNT_REF}
        }, TALLEREX.Constants.LookupMode.sdoReadWrite)
        Dim nl_cob_t2 As LateBindingHelper.LateBoundObject = Nothing
        If c.ACCOUNT_TYPE = NominalFunctions.NominalAccountType.sdoTypeBank Then
            nl_cob_t2 = LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480630), New Dictionary(Of String, String) From {
                {StringTable.Lookup(-1251482664), c.ACCOUNT_REF}
            }, TALLEREX.Constants.LookupMode.sdoReadWrite)
        End If

        ' The source's balances are read before being zeroed; these are the amounts added to the
        ' target.
        Dim lstprevamntstokeep_t3 As Dictionary(Of String, Decimal) = GetNLvalues(ledg_t2)
        Dim coblstprevamntstokeep_t4 As Dictionary(Of String, Decimal) = Nothing
        If c.ACCOUNT_TYPE = NominalFunctions.NominalAccountType.sdoTypeBank Then
            coblstprevamntstokeep_t4 = GetCOBvalues(nl_cob_t2)
            fY_showing_oldref_end_re = CInt(CallByName(CallByName(CallByName(nl_cob_t2.GetRecord(), StringTable.Lookup(-1251710839), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251476798)), StringTable.Lookup(-1251482678), CallType.Get))
            fY_showing_oldref_end_fl = CInt(CallByName(CallByName(CallByName(nl_cob_t2.GetRecord(), StringTable.Lookup(-1251710862), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251476804)), StringTable.Lookup(-1251482678), CallType.Get))
        End If

        ' Sets every balance field on the source to 0, the same field list that was just read.
        For Each fortracking As String In m_balanceFieldNames
            CallByName(CallByName(CallByName(ledg_t2.GetRecord(), StringTable.Lookup(-1251710873), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, fortracking), StringTable.Lookup(-1251482678), CallType.Let, 0)
        Next

        If c.ACCOUNT_TYPE = NominalFunctions.NominalAccountType.sdoTypeBank Then
            For Each localvalue As String In m_bankFieldNames
                CallByName(CallByName(CallByName(nl_cob_t2.GetRecord(), StringTable.Lookup(-1251710872), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, localvalue), StringTable.Lookup(-1251482678), CallType.Let, 0)
            Next
            For Each localvalue As String In m_bankPeriodFieldNames
                CallByName(CallByName(CallByName(nl_cob_t2.GetRecord(), StringTable.Lookup(-1251710883), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, localvalue), StringTable.Lookup(-1251482678), CallType.Let, 0)
            Next
        End If

        ' The source is saved with zeros before the target record is opened for writing.
        LateBindingHelper.SaveRecord(ledg_t2)
        If c.ACCOUNT_TYPE = NominalFunctions.NominalAccountType.sdoTypeBank Then LateBindingHelper.SaveRecord(nl_cob_t2)

        Dim ledg_Aka As LateBindingHelper.LateBoundObject = LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480610), New Dictionary(Of String, String) From {
            {StringTable.Lookup(-1251482664), c.new_ACCOUNT_REF}
        }, TALLEREX.Constants.LookupMode.sdoReadWrite)
        Dim cob_Aka As LateBindingHelper.LateBoundObject = Nothing
        If c.ACCOUNT_TYPE = NominalFunctions.NominalAccountType.sdoTypeBank Then
            cob_Aka = LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480630), New Dictionary(Of String, String) From {
                {StringTable.Lookup(-1251482664), c.new_ACCOUNT_REF}
            }, TALLEREX.Constants.LookupMode.sdoReadWrite)
        End If

        ' Each cached total grows by the source value, and the new sum is written to the target.
        ' The cache keys come from the same m_balanceFieldNames list, so every key here is found.
        For Each storedRecord As KeyValuePair(Of String, Decimal) In lstprevamntstokeep_t3
            m_nominalTotals(c.new_ACCOUNT_REF)(storedRecord.Key) += storedRecord.Value
            CallByName(CallByName(CallByName(ledg_Aka.GetRecord(), StringTable.Lookup(-1251710906), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, storedRecord.Key), StringTable.Lookup(-1251482678), CallType.Let, m_nominalTotals(c.new_ACCOUNT_REF)(storedRecord.Key))
        Next
        If c.ACCOUNT_TYPE = NominalFunctions.NominalAccountType.sdoTypeBank Then
            For Each storedRecord As KeyValuePair(Of String, Decimal) In coblstprevamntstokeep_t4
                m_bankTotals(c.new_ACCOUNT_REF)(storedRecord.Key) += storedRecord.Value
                CallByName(CallByName(CallByName(cob_Aka.GetRecord(), StringTable.Lookup(-1251710901), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, storedRecord.Key), StringTable.Lookup(-1251482678), CallType.Let, m_bankTotals(c.new_ACCOUNT_REF)(storedRecord.Key))
            Next

            ' The first period takes the earlier of the target's and the source's values, and a
            ' target value of 0 counts as unset. For example, a target of 3 and a source of 1 give
            ' 1, and a target of 0 takes the source's value; an unset source changes nothing.
            If fY_showing_oldref_end_re <> 0 And (m_bankFirstPeriods(c.new_ACCOUNT_REF) > fY_showing_oldref_end_re Or m_bankFirstPeriods(c.new_ACCOUNT_REF) = 0) Then
                CallByName(CallByName(CallByName(cob_Aka.GetRecord(), StringTable.Lookup(-1251710916), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251476798)), StringTable.Lookup(-1251482678), CallType.Let, fY_showing_oldref_end_re)
                m_bankFirstPeriods(c.new_ACCOUNT_REF) = fY_showing_oldref_end_re
            End If

            ' The last period only increases: a target of 4 and a source of 6 give 6, while a
            ' source of 0 changes nothing.
            If m_bankLastPeriods(c.new_ACCOUNT_REF) < fY_showing_oldref_end_fl Then
                CallByName(CallByName(CallByName(cob_Aka.GetRecord(), StringTable.Lookup(-1251710943), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251476804)), StringTable.Lookup(-1251482678), CallType.Let, fY_showing_oldref_end_fl)
                m_bankLastPeriods(c.new_ACCOUNT_REF) = fY_showing_oldref_end_fl
            End If

        End If

        LateBindingHelper.SaveRecord(ledg_Aka)

        If c.ACCOUNT_TYPE = NominalFunctions.NominalAccountType.sdoTypeBank Then LateBindingHelper.SaveRecord(cob_Aka)

    End Sub

    ''' <summary>
    ''' Sets every balance field and every header period field on the account record to 0 and saves
    ''' it, without moving the amounts anywhere.
    ''' </summary>
    Friend Sub ClearBalanceFields(ByVal c As NominalFunctions.NominalCode)
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251710934), 0, 0, 0)
        Dim fn As LateBindingHelper.LateBoundObject = LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480610), New Dictionary(Of String, String) From {
            {StringTable.Lookup(-1251482664), c.ACCOUNT_REF}
        }, TALLEREX.Constants.LookupMode.sdoReadWrite)
        For Each str As String In m_balanceFieldNames
            CallByName(CallByName(CallByName(fn.GetRecord(), StringTable.Lookup(-1251708957), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, str), StringTable.Lookup(-1251482678), CallType.Let, 0)
        Next
        For Each str As String In m_periodFieldNames
            CallByName(CallByName(CallByName(fn.GetRecord(), StringTable.Lookup(-1251708972), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, str), StringTable.Lookup(-1251482678), CallType.Let, 0)
        Next
        LateBindingHelper.SaveRecord(fn)
    End Sub

    ''' <summary>
    ''' Bank-record counterpart of ClearBalanceFields: it sets the bank fields and bank period
    ''' fields for the code to 0 and saves the record.
    ''' </summary>
    Friend Sub ClearBankFields(ByVal c As NominalFunctions.NominalCode)
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251708967), 0, 0, 0)
        Dim ledg As LateBindingHelper.LateBoundObject = LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480630), New Dictionary(Of String, String) From {
            {StringTable.Lookup(-1251482664), c.ACCOUNT_REF}
        }, TALLEREX.Constants.LookupMode.sdoReadWrite)
        For Each str As String In m_bankFieldNames
            CallByName(CallByName(CallByName(ledg.GetRecord(), StringTable.Lookup(-1251709035), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, str), StringTable.Lookup(-1251482678), CallType.Let, 0)
        Next
        For Each str As String In m_bankPeriodFieldNames
            CallByName(CallByName(CallByName(ledg.GetRecord(), StringTable.Lookup(-1251709026), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, str), StringTable.Lookup(-1251482678), CallType.Let, 0)
        Next
        LateBindingHelper.SaveRecord(ledg)
    End Sub

    ''' <summary>
    ''' Reads each balance field from the record as Decimal into a map keyed by field name. CDec
    ''' throws if a field's value cannot be converted.
    ''' </summary>
    Private Function GetNLvalues(ByRef obj As LateBindingHelper.LateBoundObject) As Dictionary(Of String, Decimal)
        Dim lst_dict As Dictionary(Of String, Decimal) = New Dictionary(Of String, Decimal)
        For Each lstitem As String In m_balanceFieldNames
            lst_dict.Add(
                    lstitem,
                    CDec(CallByName(CallByName(CallByName(obj.GetRecord(), StringTable.Lookup(-1251709053), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, lstitem), StringTable.Lookup(-1251482678), CallType.Get)))
        Next
        Return lst_dict
    End Function

    ''' <summary>
    ''' Works like GetNLvalues, but for the fields in m_bankFieldNames on the bank record.
    ''' </summary>
    Private Function GetCOBvalues(ByRef obj As LateBindingHelper.LateBoundObject) As Dictionary(Of String, Decimal)
        Dim lst_dict As Dictionary(Of String, Decimal) = New Dictionary(Of String, Decimal)
        For Each lstitem As String In m_bankFieldNames
            lst_dict.Add(
                    lstitem,
                    CDec(CallByName(CallByName(CallByName(obj.GetRecord(), StringTable.Lookup(-1251709068), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, lstitem), StringTable.Lookup(-1251482678), CallType.Get)))
        Next
        Return lst_dict
    End Function

    ''' <summary>
    ''' Opens the account record and logs an error when its Boolean property from StringTable is
    ''' False. Any exception is logged and shown in a message box whose caption includes the account
    ''' code; nothing is rethrown, so the caller continues.
    ''' </summary>
    Friend Sub VerifyAccountExists(ByVal c As NominalFunctions.NominalCode)
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251709063), 0, 0, 0)
        Try
            If Not CallByName(LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480610), New Dictionary(Of String, String) From {
                {StringTable.Lookup(-1251482664), c.ACCOUNT_REF}
            }, TALLEREX.Constants.LookupMode.sdoDistinctRead).GetRecord(), StringTable.Lookup(-1251709093), CallType.Get) Then
                Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251709108), 0, 0, 0)
            End If
        Catch ex As Exception
            Dim message As String = StringTable.Lookup(-1251709164) & ex.Message & StringTable.Lookup(-1251709235)
            Logger.WriteLog(Logger.LogLevel.ERROR, message, 0, 0, 0)
            MessageBox.Show(message, StringTable.Lookup(-1251709302) & c.ACCOUNT_REF, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' A bank-record check like VerifyBankRecord but reading a different Boolean property. It has
    ''' no Try, so an exception from opening the record reaches the caller.
    ''' </summary>
    Friend Sub VerifyAccountRecord(ByVal c As NominalFunctions.NominalCode)
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251709357), 0, 0, 0)
        If Not CallByName(LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480630), New Dictionary(Of String, String) From {
            {StringTable.Lookup(-1251482664), c.ACCOUNT_REF}
        }, TALLEREX.Constants.LookupMode.sdoDistinctRead).GetRecord(), StringTable.Lookup(-1251709392), CallType.Get) Then
            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251709403), 0, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Renumbers the link fields on the single record of that table once the periods in fv are
    ''' removed: each value above a removed period drops by one. From company version 21 on, the
    ''' fourteenth name in m_linkFieldNames is skipped. All changes are saved together at the end.
    ''' </summary>
    Friend Sub ShiftPeriods(ByVal fv As List(Of Integer))

        Logger.WriteLog(Logger.LogLevel.TRACE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251709440), 0, 0, 0)

        Dim str1 As String
        Dim val As Integer
        ' An empty key dictionary opens the table's record without a key, and every field below is
        ' read from and written to that one record.
        Dim invoice As LateBindingHelper.LateBoundObject = LateBindingHelper.OpenRecord(StringTable.Lookup(-1251514402), New Dictionary(Of String, String)(), TALLEREX.Constants.LookupMode.sdoReadWrite)
        Dim removedPeriod As Integer

        For Each str1 In m_linkFieldNames

            If Not (SageAccountsSession.GetCompanyVersion() >= 21 And str1 = StringTable.Lookup(-1251509195)) Then

                ' Each field's value is read once; the inner loop then lowers this local copy.
                val = CInt(CallByName(CallByName(CallByName(invoice.GetRecord(), StringTable.Lookup(-1251709503), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, str1), StringTable.Lookup(-1251482678), CallType.Get))

                For Each removedPeriod In fv

                    ' Each comparison uses the value as already lowered by earlier entries of fv.
                    ' For example, a value of 7 with fv {3, 5} becomes 6 after 3 and then 5 after
                    ' 5.
                    If val > removedPeriod Then val = val - 1

                    ' The field is written after every entry of fv and ends at the fully lowered
                    ' value; an empty fv leaves the field unwritten.
                    CallByName(CallByName(CallByName(invoice.GetRecord(), StringTable.Lookup(-1251709494), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, str1), StringTable.Lookup(-1251482678), CallType.Let, val)

                Next

            End If

        Next

        ' A single save covers every field changed above.
        LateBindingHelper.SaveRecord(invoice)

    End Sub

    ''' <summary>
    ''' Checks a Boolean property of the bank record for the code and logs an error when it is
    ''' False, using the same log text as VerifyAccountRecord. An exception from opening the record
    ''' reaches the caller.
    ''' </summary>
    Friend Sub VerifyBankRecord(ByVal c As NominalFunctions.NominalCode)
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251709357), 0, 0, 0)
        If Not CallByName(LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480630), New Dictionary(Of String, String) From {
            {StringTable.Lookup(-1251482664), c.ACCOUNT_REF}
        }, TALLEREX.Constants.LookupMode.sdoDistinctRead).GetRecord(), StringTable.Lookup(-1251709505), CallType.Get) Then
            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251709403), 0, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the old code with the new one in three data files found under the folder built from
    ''' a setting plus a fixed suffix.
    ''' </summary>
    Friend Sub ExportSageAccountFiles(ByVal c As NominalFunctions.NominalCode)

        Dim newoldtxt As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547)

        ' All three replacements share one Try, so a failure in the first or second skips the
        ' rest. That failure is logged as a warning and not rethrown.
        Try
            SageAccountFiles.ReplaceAccountCode(
                DtaFileHelper.Sage50AccountsDtaFile.INVRECIT, newoldtxt, c.ACCOUNT_REF, c.new_ACCOUNT_REF)
            SageAccountFiles.ReplaceAccountCode(
                DtaFileHelper.Sage50AccountsDtaFile.POPRECIT, newoldtxt, c.ACCOUNT_REF, c.new_ACCOUNT_REF)
            SageAccountFiles.ReplaceAccountCode(
                DtaFileHelper.Sage50AccountsDtaFile.SOPRECIT, newoldtxt, c.ACCOUNT_REF, c.new_ACCOUNT_REF)
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.WARNING, StringTable.Lookup(-1251709536) & ex.Message, 0, 0, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Holds one 1-based position collected by the ledger scan, so that the same position can be
    ''' rewritten later.
    ''' </summary>
    Private NotInheritable Class RecordRef
        Private m_recordNumber As Integer
        Public Property RecordNumber() As Integer
            Get
                Return Me.m_recordNumber
            End Get
            Set(ByVal Value As Integer)
                Me.m_recordNumber = Value
            End Set
        End Property
        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' One flag per control slot, set to True when that slot named the old code at capture time.
    ''' The six flags follow the order of the six property names that both
    ''' ModifyNominalCodeInPaymentsets overloads read and write.
    ''' </summary>
    Private NotInheritable Class AccountFlags
        Private m_control1Matches As Boolean
        Private m_control2Matches As Boolean
        Private m_control3Matches As Boolean
        Private m_control4Matches As Boolean
        Private m_control5Matches As Boolean
        Private m_control6Matches As Boolean

        Public Property Control1Matches() As Boolean
            Get
                Return Me.m_control1Matches
            End Get
            Set(ByVal Value As Boolean)
                Me.m_control1Matches = Value
            End Set
        End Property
        Public Property Control2Matches() As Boolean
            Get
                Return Me.m_control2Matches
            End Get
            Set(ByVal Value As Boolean)
                Me.m_control2Matches = Value
            End Set
        End Property
        Public Property Control3Matches() As Boolean
            Get
                Return Me.m_control3Matches
            End Get
            Set(ByVal Value As Boolean)
                Me.m_control3Matches = Value
            End Set
        End Property
        Public Property Control4Matches() As Boolean
            Get
                Return Me.m_control4Matches
            End Get
            Set(ByVal Value As Boolean)
                Me.m_control4Matches = Value
            End Set
        End Property
        Public Property Control5Matches() As Boolean
            Get
                Return Me.m_control5Matches
            End Get
            Set(ByVal Value As Boolean)
                Me.m_control5Matches = Value
            End Set
        End Property
        Public Property Control6Matches() As Boolean
            Get
                Return Me.m_control6Matches
            End Get
            Set(ByVal Value As Boolean)
                Me.m_control6Matches = Value
            End Set
        End Property
        Public Sub New()
        End Sub
    End Class
End Module
