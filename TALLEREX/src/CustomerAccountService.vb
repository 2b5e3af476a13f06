' Moves a customer's data from one account reference (ACCOUNT_REF) to another (new_ACCOUNT_REF)
' through late-bound record objects and SageDataSync calls. ExecuteAccountCodeChange runs the
' steps in order. First it re-keys the dependent records and collects extra nominal link rows.
' Then it relinks the nominal entries for the target, adds the source's balances onto the target
' and zeroes the source, updates projects, and syncs the account files. Finally it clears the
' source balances again, verifies the account and copies its folder contents. The three
' module-level field lists decide which balance fields exist for the company version, and every
' balance loop applies the same filter. PrepareCustomerUpdate is a separate entry point that runs
' only the re-keying step, the "Before" file sync and a folder move.
Imports TALLEREX.Constants

Module CustomerAccountService
    ''' <summary>
    ''' Names of the balance fields that are read, zeroed and transferred, looked up once when the
    ''' module is initialised. It has 67 entries. The last entry is the only entry of
    ''' _fieldsAddedInVersion23, and the fourteen entries before it are those in
    ''' _fieldsMissingInVersion17. So a version 17 company uses 52 fields, any other version below
    ''' 23 uses 66, and version 23 or later uses all 67.
    ''' </summary>
    Private _balanceFields As List(Of String) = New List(Of String) From {
        StringTable.Lookup(-1251501839),
        StringTable.Lookup(-1251513348),
        StringTable.Lookup(-1251513375),
        StringTable.Lookup(-1251513390),
        StringTable.Lookup(-1251513393),
        StringTable.Lookup(-1251513414),
        StringTable.Lookup(-1251513430),
        StringTable.Lookup(-1251501907),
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
        StringTable.Lookup(-1251500127),
        StringTable.Lookup(-1251500146),
        StringTable.Lookup(-1251502518),
        StringTable.Lookup(-1251513665),
        StringTable.Lookup(-1251513682),
        StringTable.Lookup(-1251513703),
        StringTable.Lookup(-1251513718),
        StringTable.Lookup(-1251513753),
        StringTable.Lookup(-1251513776),
        StringTable.Lookup(-1251513779),
        StringTable.Lookup(-1251513794),
        StringTable.Lookup(-1251513813),
        StringTable.Lookup(-1251513852),
        StringTable.Lookup(-1251513871),
        StringTable.Lookup(-1251513886),
        StringTable.Lookup(-1251513890),
        StringTable.Lookup(-1251513910),
        StringTable.Lookup(-1251513946),
        StringTable.Lookup(-1251502553),
        StringTable.Lookup(-1251513967),
        StringTable.Lookup(-1251513982),
        StringTable.Lookup(-1251513985),
        StringTable.Lookup(-1251514008),
        StringTable.Lookup(-1251514043),
        StringTable.Lookup(-1251514058),
        StringTable.Lookup(-1251514077),
        StringTable.Lookup(-1251514084),
        StringTable.Lookup(-1251514103),
        StringTable.Lookup(-1251514118),
        StringTable.Lookup(-1251514154),
        StringTable.Lookup(-1251514174),
        StringTable.Lookup(-1251514178),
        StringTable.Lookup(-1251514199),
        StringTable.Lookup(-1251514216),
        StringTable.Lookup(-1251514229),
        StringTable.Lookup(-1251514268),
        StringTable.Lookup(-1251514287),
        StringTable.Lookup(-1251514302),
        StringTable.Lookup(-1251514305),
        StringTable.Lookup(-1251514328),
        StringTable.Lookup(-1251514363),
        StringTable.Lookup(-1251512330),
        StringTable.Lookup(-1251512349),
        StringTable.Lookup(-1251512356),
        StringTable.Lookup(-1251512376),
        StringTable.Lookup(-1251512412),
        StringTable.Lookup(-1251502570)
    }
    ''' <summary>
    ''' A field skipped by every balance loop when the company version is below 23.
    ''' </summary>
    Private _fieldsAddedInVersion23 As List(Of String) = New List(Of String) From {
        StringTable.Lookup(-1251502570)
    }
    ''' <summary>
    ''' Fields skipped only when the company version is exactly 17. Versions 16 and 18, for example,
    ''' still include them.
    ''' </summary>
    Private _fieldsMissingInVersion17 As List(Of String) = New List(Of String) From {
        StringTable.Lookup(-1251514199),
        StringTable.Lookup(-1251514216),
        StringTable.Lookup(-1251514229),
        StringTable.Lookup(-1251514268),
        StringTable.Lookup(-1251514287),
        StringTable.Lookup(-1251514302),
        StringTable.Lookup(-1251514305),
        StringTable.Lookup(-1251514328),
        StringTable.Lookup(-1251514363),
        StringTable.Lookup(-1251512330),
        StringTable.Lookup(-1251512349),
        StringTable.Lookup(-1251512356),
        StringTable.Lookup(-1251512376),
        StringTable.Lookup(-1251512412)
    }

    ''' <summary>
    ''' The nominal link rows returned by LoadNominalLinks are discarded here. The re-keying
    ''' therefore happens before the file sync and the folder move, while both references are still
    ''' set on the customer.
    ''' </summary>
    Friend Sub PrepareCustomerUpdate(ByVal customer As CustomerFunctions.Customer)
        LoadNominalLinks(customer)
        Sage50AccountFiles.SyncCustomerAccount(customer, DtaFileHelper.AccountStage.Before)
        PathHelpers.MoveFolder(AuditAction.Customer, customer.ACCOUNT_REF, customer.new_ACCOUNT_REF)
    End Sub

    ''' <summary>
    ''' Re-keys dependent record sets from ACCOUNT_REF to new_ACCOUNT_REF through a series of
    ''' SageDataSync calls. It returns only the list from the first call, which receives a property
    ''' of the source account record, so that RenumberNominalLinks can merge those rows into the
    ''' target's links. Apart from the one guarded call below, an exception from any call stops the
    ''' sequence and leaves the earlier re-keys applied.
    ''' </summary>
    Friend Function LoadNominalLinks(ByVal customer As CustomerFunctions.Customer) As List(Of NominalFunctions.AccountRange)
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.NONE, "Moving Customer " & customer.ACCOUNT_REF & " to " & customer.new_ACCOUNT_REF, 0, 0, 0)

        ' The source account is opened read-only. The property taken from it on the next line is
        ' passed to the first LoadRecords call before the record is released below.
        Dim accountRecord As LateBindingHelper.LateBoundObject = LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480591), New Dictionary(Of String, String) From {{StringTable.Lookup(-1251482664), customer.ACCOUNT_REF}}, LookupMode.View)
        Dim record As Object = CallByName(accountRecord.GetInstance(), StringTable.Lookup(-1251512454), CallType.Get)

        Dim extraNominalRows As List(Of NominalFunctions.AccountRange) = SageDataSync.LoadRecords(StringTable.Lookup(-1251491153), StringTable.Lookup(-1251490920), customer.ACCOUNT_REF, MessageKind.RenameAll,
            New List(Of ParameterModels.ChangeLogEntry) From {
                New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251482664), customer.ACCOUNT_REF, customer.new_ACCOUNT_REF, StringTable.Lookup(-1251512465),
                    New List(Of String) From {StringTable.Lookup(-1251512496), StringTable.Lookup(-1251481611), StringTable.Lookup(-1251512488), StringTable.Lookup(-1251512512), StringTable.Lookup(-1251512504), StringTable.Lookup(-1251512528)})
            }, record)
        LateBindingHelper.ReleaseObject(accountRecord)

        ' This call uses the Merge mode and passes Nothing instead of a record property, but it
        ' carries the same six-entry filter list as the first call.
        SageDataSync.LoadRecordsByMode(StringTable.Lookup(-1251491289), StringTable.Lookup(-1251491276), StringTable.Lookup(-1251482664), customer.ACCOUNT_REF, MessageKind.Merge,
            New List(Of ParameterModels.ChangeLogEntry) From {
                New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251482664), customer.ACCOUNT_REF, customer.new_ACCOUNT_REF, StringTable.Lookup(-1251512465),
                    New List(Of String) From {StringTable.Lookup(-1251512496), StringTable.Lookup(-1251481611), StringTable.Lookup(-1251512488), StringTable.Lookup(-1251512512), StringTable.Lookup(-1251512504), StringTable.Lookup(-1251512528)})
            }, Nothing)

        ' Failures of this one call are ignored, so the remaining re-keys still run when it
        ' throws.
        Try
            SageDataSync.LoadRecords(StringTable.Lookup(-1251512517), StringTable.Lookup(-1251490920), customer.ACCOUNT_REF, MessageKind.Rename,
                New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251482664), customer.ACCOUNT_REF, customer.new_ACCOUNT_REF)}, Nothing)
        Catch
        End Try

        SageDataSync.LoadRecords(StringTable.Lookup(-1251512536), StringTable.Lookup(-1251490920), customer.ACCOUNT_REF, MessageKind.Rename,
            New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251482664), customer.ACCOUNT_REF, customer.new_ACCOUNT_REF)}, Nothing)

        ' This call's filter list holds the single string "67", unlike the six looked-up values
        ' used by the earlier calls.
        SageDataSync.LoadRecords(StringTable.Lookup(-1251512564), StringTable.Lookup(-1251490920), customer.ACCOUNT_REF, MessageKind.Rename,
            New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251482664), customer.ACCOUNT_REF, customer.new_ACCOUNT_REF, StringTable.Lookup(-1251512465), New List(Of String) From {CStr(67)})}, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251512606), StringTable.Lookup(-1251490920), customer.ACCOUNT_REF, MessageKind.Rename,
            New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251482664), customer.ACCOUNT_REF, customer.new_ACCOUNT_REF)}, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251488627), StringTable.Lookup(-1251490920), customer.ACCOUNT_REF, MessageKind.RenameAll,
            New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251482664), customer.ACCOUNT_REF, customer.new_ACCOUNT_REF)}, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251488687), StringTable.Lookup(-1251490920), customer.ACCOUNT_REF, MessageKind.RenameAll,
            New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251482664), customer.ACCOUNT_REF, customer.new_ACCOUNT_REF)}, Nothing)

        ' This call keys its change entry on a different looked-up field than the other calls,
        ' while still mapping the old reference to the new one.
        SageDataSync.LoadRecords(StringTable.Lookup(-1251512624), StringTable.Lookup(-1251490920), customer.ACCOUNT_REF, MessageKind.Rename,
            New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251512628), customer.ACCOUNT_REF, customer.new_ACCOUNT_REF)}, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251490870), StringTable.Lookup(-1251490920), customer.ACCOUNT_REF, MessageKind.RenameAll,
            New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251482664), customer.ACCOUNT_REF, customer.new_ACCOUNT_REF)}, Nothing)

        Return extraNominalRows
    End Function

    ''' <summary>
    ''' Zeroes every version-applicable balance field on the source account, saves the record, then
    ''' updates two fields on that account and marks its sales record. Within
    ''' ExecuteAccountCodeChange it runs after MoveCustomerBalances has already zeroed and saved the
    ''' same fields.
    ''' </summary>
    Private Sub ClearCustomerBalances(ByVal customer As CustomerFunctions.Customer)
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251512643), 0, 0, 0)

        Dim record As LateBindingHelper.LateBoundObject = LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480591), New Dictionary(Of String, String) From {{StringTable.Lookup(-1251482664), customer.ACCOUNT_REF}}, LookupMode.Edit)

        For Each fieldName As String In _balanceFields
            ' Same version filter as the other balance loops: a field is skipped at version 17 if
            ' it is listed as missing there, and below version 23 if it was added in 23. The
            ' company version is queried on each pass.
            If SageAccountsSession.GetCompanyVersion() <> 17 OrElse Not _fieldsMissingInVersion17.Contains(fieldName) Then
                If SageAccountsSession.GetCompanyVersion() >= 23 OrElse Not _fieldsAddedInVersion23.Contains(fieldName) Then
                    CallByName(CallByName(CallByName(record.GetInstance(), StringTable.Lookup(-1251512715), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, fieldName), StringTable.Lookup(-1251482678), CallType.Let, 0)
                End If
            End If
        Next

        ' Taken before ReleaseObject so the record is not used after release.
        Dim salesRecordNumber As Integer = CInt(CallByName(record.GetInstance(), StringTable.Lookup(-1251512706), CallType.Get))
        ' The edits made in the loop are saved before the record is released.
        LateBindingHelper.SaveRecord(record)
        LateBindingHelper.ReleaseObject(record)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251480591), StringTable.Lookup(-1251482664), customer.ACCOUNT_REF, MessageKind.Update,
            New List(Of ParameterModels.ChangeLogEntry) From {
                New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251512733), String.Empty, Nothing),
                New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251500204), String.Empty, Nothing)
            }, Nothing)

        ' Uses the number captured before the release, so no late-bound record is touched at this
        ' point.
        Sage50AccountFiles.MarkSalesRecord(salesRecordNumber)
    End Sub

    ''' <summary>
    ''' Opens the account under ACCOUNT_REF, which is the old reference, not the new one, and reads
    ''' a boolean property from it. The return value comes only from that property. An error is
    ''' logged with the reference whenever the result is False.
    ''' </summary>
    Friend Function VerifyCustomerAccount(ByVal customer As CustomerFunctions.Customer) As Boolean
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251512737), 0, 0, 0)

        Dim record As LateBindingHelper.LateBoundObject = LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480591), New Dictionary(Of String, String) From {{StringTable.Lookup(-1251482664), customer.ACCOUNT_REF}}, LookupMode.View)
        Dim result As Boolean = False

        Try
            ' Any exception from the property read or the conversion is swallowed and leaves the
            ' result False, so a read failure and a real False are reported the same way.
            result = CBool(CallByName(record.GetInstance(), StringTable.Lookup(-1251512776), CallType.Get))
        Catch
        End Try
        ' The release runs after the guarded read whether or not that read failed.
        LateBindingHelper.ReleaseObject(record)

        If Not result Then
            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251512787) & customer.ACCOUNT_REF, 0, 0, 0)
        End If

        Return result
    End Function

    ''' <summary>
    ''' Builds a new Customer that carries only two values: ACCOUNT_REF from the first argument and
    ''' new_ACCOUNT_REF from the target's ACCOUNT_REF. No other property of either argument is
    ''' passed on. For example, customer "A01" with target "B02" moves A01 into B02.
    ''' </summary>
    Friend Function ChangeAccountCode(ByVal customer As CustomerFunctions.Customer, ByVal targetCustomer As CustomerFunctions.Customer) As Boolean
        Return ExecuteAccountCodeChange(New CustomerFunctions.Customer With {.ACCOUNT_REF = customer.ACCOUNT_REF, .new_ACCOUNT_REF = targetCustomer.ACCOUNT_REF})
    End Function

    ''' <summary>
    ''' The return value reflects only VerifyCustomerAccount. The folder copy runs even when it is
    ''' False. An exception in any step stops the sequence, and the earlier steps stay applied.
    ''' </summary>
    Friend Function ExecuteAccountCodeChange(ByVal customer As CustomerFunctions.Customer) As Boolean
        Dim nominalLinks As List(Of NominalFunctions.AccountRange) = LoadNominalLinks(customer)
        RenumberNominalLinks(customer, nominalLinks)
        MoveCustomerBalances(customer)
        ProjectFunctions.Project.updateCustomerCodeForAllProjects(customer.ACCOUNT_REF, customer.new_ACCOUNT_REF)
        Sage50AccountFiles.SyncCustomerAccount(customer, DtaFileHelper.AccountStage.After)
        ClearCustomerBalances(customer)
        Dim result As Boolean = VerifyCustomerAccount(customer)
        PathHelpers.CopyFolderContents(AuditAction.Customer, customer.ACCOUNT_REF, customer.new_ACCOUNT_REF)
        Return result
    End Function

    ''' <summary>
    ''' Merges the target's existing nominal links with the moved ones, sorts them with
    ''' AccountRange's own ordering and rewires each entry's previous and next numbers into a chain,
    ''' with 0 marking either end. Only the entries that change are submitted. Then it sets three
    ''' header fields on the source account to one looked-up value, and sets the target's first
    ''' number, last number and count from the sorted list.
    ''' </summary>
    Friend Sub RenumberNominalLinks(ByVal customer As CustomerFunctions.Customer, ByVal movedLinks As List(Of NominalFunctions.AccountRange))
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251512842), 0, 0, 0)

        Dim links As List(Of NominalFunctions.AccountRange) = DtaFileHelpers.ReadNominalFunctions(AccountFilter.Customer, StringTable.Lookup(-1251480591), customer.new_ACCOUNT_REF)
        links.AddRange(movedLinks)
        links.Sort()

        For index As Integer = 0 To links.Count - 1
            Dim changed As Boolean = False

            ' The current previous and next values are recorded as originals on every entry before
            ' any change is made, including entries that end up unchanged.
            links(index).SetOriginalPrevious(links(index).GetPrevious())
            links(index).SetOriginalNext(links(index).GetNext())

            ' Worked example: if the sorted numbers are 5, 9 and 12, entry 5 gets previous 0 and
            ' next 9, entry 9 gets 5 and 12, and entry 12 gets 9 and 0. A single entry gets 0 for
            ' both.
            If index = 0 Then
                If links(index).GetPrevious() <> 0 Then
                    links(index).SetPrevious(0)
                    changed = True
                End If
            ElseIf links(index).GetPrevious() <> links(index - 1).GetNumber() Then
                links(index).SetPrevious(links(index - 1).GetNumber())
                changed = True
            End If

            If index = links.Count - 1 Then
                If links(index).GetNext() <> 0 Then
                    links(index).SetNext(0)
                    changed = True
                End If
            ElseIf links(index).GetNext() <> links(index + 1).GetNumber() Then
                links(index).SetNext(links(index + 1).GetNumber())
                changed = True
            End If

            ' Entries whose links already match are not written back.
            If changed Then
                DtaFileHelpers.SubmitNominalFunction(links(index))
            End If
        Next

        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251512879), 0, 0, 0)

        ' All three header fields on the old account receive the same looked-up value.
        SageDataSync.LoadRecords(StringTable.Lookup(-1251480591), StringTable.Lookup(-1251482664), customer.ACCOUNT_REF, MessageKind.Update,
            New List(Of ParameterModels.ChangeLogEntry) From {
                New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251500127), String.Empty, StringTable.Lookup(-1251512914)),
                New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251500146), String.Empty, StringTable.Lookup(-1251512914)),
                New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251502518), String.Empty, StringTable.Lookup(-1251512914))
            }, Nothing)

        ' With no links at all, the target's first number, last number and count are all set to
        ' "0", and the method ends early.
        If links.Count = 0 Then
            SageDataSync.LoadRecords(StringTable.Lookup(-1251480591), StringTable.Lookup(-1251482664), customer.new_ACCOUNT_REF, MessageKind.Update,
                New List(Of ParameterModels.ChangeLogEntry) From {
                    New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251500127), String.Empty, CStr(0)),
                    New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251500146), String.Empty, CStr(0)),
                    New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251502518), String.Empty, CStr(0))
                }, Nothing)
            Return
        End If

        ' With sorted numbers 5, 9 and 12 this writes "5", "12" and "3". The first two values come
        ' from the sorted list's ends, and the count comes from its size.
        SageDataSync.LoadRecords(StringTable.Lookup(-1251480591), StringTable.Lookup(-1251482664), customer.new_ACCOUNT_REF, MessageKind.Update,
            New List(Of ParameterModels.ChangeLogEntry) From {
                New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251500127), String.Empty, CStr(links(0).GetNumber())),
                New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251500146), String.Empty, CStr(links(links.Count - 1).GetNumber())),
                New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251502518), String.Empty, CStr(links.Count))
            }, Nothing)
    End Sub

    ''' <summary>
    ''' Copies the source's balances, zeroes them on the source and saves it, then adds each copied
    ''' amount to the matching field on the target and saves the target. Both records stay in Edit
    ''' mode through this method.
    ''' </summary>
    Friend Sub MoveCustomerBalances(ByVal customer As CustomerFunctions.Customer)
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251512938), 0, 0, 0)

        Dim targetRecord As LateBindingHelper.LateBoundObject
        Dim sourceRecord As LateBindingHelper.LateBoundObject = LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480591), New Dictionary(Of String, String) From {{StringTable.Lookup(-1251482664), customer.ACCOUNT_REF}}, LookupMode.Edit)
        ' The balances must be read before the zeroing loop below. Otherwise the dictionary would
        ' hold only zeros and nothing would be added to the target.
        Dim balances As Dictionary(Of String, Double) = ReadBalances(sourceRecord)

        For Each fieldName As String In _balanceFields
            If SageAccountsSession.GetCompanyVersion() <> 17 OrElse Not _fieldsMissingInVersion17.Contains(fieldName) Then
                If SageAccountsSession.GetCompanyVersion() >= 23 OrElse Not _fieldsAddedInVersion23.Contains(fieldName) Then
                    CallByName(CallByName(CallByName(sourceRecord.GetInstance(), StringTable.Lookup(-1251512978), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, fieldName), StringTable.Lookup(-1251482678), CallType.Let, 0)
                End If
            End If
        Next

        LateBindingHelper.SaveRecord(sourceRecord)

        targetRecord = LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480591), New Dictionary(Of String, String) From {{StringTable.Lookup(-1251482664), customer.new_ACCOUNT_REF}}, LookupMode.Edit)

        ' Only the version-filtered fields held in the dictionary are touched. For example, a
        ' source amount of 150.00 added to a target value of 40.00 leaves 190.00 on the target.
        For Each balance As KeyValuePair(Of String, Double) In balances
            ' The target's current value is read late-bound and added to the stored Double, and
            ' the sum is written back to the same field.
            CallByName(CallByName(CallByName(targetRecord.GetInstance(), StringTable.Lookup(-1251513005), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, balance.Key), StringTable.Lookup(-1251482678), CallType.Let,
                       CallByName(CallByName(CallByName(targetRecord.GetInstance(), StringTable.Lookup(-1251513020), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, balance.Key), StringTable.Lookup(-1251482678), CallType.Get) + balance.Value)
        Next

        LateBindingHelper.SaveRecord(targetRecord)
    End Sub

    ''' <summary>
    ''' Builds a field-name to amount map using the same version filter as the zeroing loops, so the
    ''' keys match exactly the fields that get cleared. Dictionary.Add would throw if _balanceFields
    ''' listed a name twice.
    ''' </summary>
    Private Function ReadBalances(ByRef record As LateBindingHelper.LateBoundObject) As Dictionary(Of String, Double)
        Dim balances As New Dictionary(Of String, Double)

        For Each fieldName As String In _balanceFields
            If SageAccountsSession.GetCompanyVersion() <> 17 OrElse Not _fieldsMissingInVersion17.Contains(fieldName) Then
                If SageAccountsSession.GetCompanyVersion() >= 23 OrElse Not _fieldsAddedInVersion23.Contains(fieldName) Then
                    ' Each value is converted with CDbl, so a value that cannot be converted
                    ' throws and stops the whole move.
                    balances.Add(fieldName, CDbl(CallByName(CallByName(CallByName(record.GetInstance(), StringTable.Lookup(-1251513015), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, fieldName), StringTable.Lookup(-1251482678), CallType.Get)))
                End If
            End If
        Next

        Return balances
    End Function
End Module
