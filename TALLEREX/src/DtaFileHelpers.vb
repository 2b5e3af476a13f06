' Renames codes and names inside fixed-length record data files, and reads or submits nominal
' account ranges through the late-bound accounts object. Each DataFile is opened on first use and
' cached in a module field, so later calls ignore their directory argument until ReleaseFiles
' clears the cache. Data files are written back record by record at their 1-based positions. The
' two index files only change records in memory and set a dirty flag; FlushPendingFiles later
' sorts and saves them on their 8-character code. Price renames must run ReplacePriceEntries
' before UpdatePriceIndex, because the index's stored price positions are recomputed from the
' sorted price records it returns.
Imports AdvantageCommonCode

Partial Friend Module DtaFileHelpers

    Private communicationAddressFile As DataFile
    Private communicationIndexFile As DataFile
    Private cnthisdaFile As DataFile
    Private cnthisixFile As DataFile
    Private priceIndexFile As DataFile
    Private priceFile As DataFile
    Private tableFile As DataFile
    ''' <summary>
    ''' Set by ReplaceCnthisixEntry, and CommunicationIndexDirty by ReplaceCommunicationIndexEntry,
    ''' when a record changes in memory; FlushPendingFiles reads them, and only ResetChangeFlags
    ''' clears them.
    ''' </summary>
    Friend CnthisixDirty As Boolean = False
    Friend CommunicationIndexDirty As Boolean = False

    ''' <summary>
    ''' Clears both flags without writing anything. FlushPendingFiles leaves the flags set, so a
    ''' second flush without this call would sort and save the same files again.
    ''' </summary>
    Friend Sub ResetChangeFlags()
        CnthisixDirty = False
        CommunicationIndexDirty = False
    End Sub

    ''' <summary>
    ''' Drops every cached DataFile, so the next helper call opens its file again from the directory
    ''' it is given.
    ''' </summary>
    Friend Sub ReleaseFiles()
        communicationAddressFile = Nothing
        communicationIndexFile = Nothing
        cnthisdaFile = Nothing
        cnthisixFile = Nothing
        priceIndexFile = Nothing
        priceFile = Nothing
        tableFile = Nothing
    End Sub

    ''' <summary>
    ''' Sorts and saves only the index files marked dirty, logging a timestamped trace line before
    ''' each one.
    ''' </summary>
    Friend Sub FlushPendingFiles()
        If CnthisixDirty Then
            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251501199) & Now.ToString(StringTable.Lookup(-1251481498)) & StringTable.Lookup(-1251975044), 0, 0, 0)
            FlushCnthisix()
        End If
        If CommunicationIndexDirty Then
            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251501199) & Now.ToString(StringTable.Lookup(-1251481498)) & StringTable.Lookup(-1251975085), 0, 0, 0)
            FlushCommunicationIndex()
        End If
    End Sub

    ''' <summary>
    ''' Moves the records object to the range's record and logs the old and new bounds. It then
    ''' passes the key and two change entries to SageDataSync.ProcessFilteredRecords. Those entries
    ''' use the same field keys that ReadNominalFunctions reads into FromValue and ToValue.
    ''' </summary>
    Friend Sub SubmitNominalFunction(ByVal range As TALLEREX.NominalFunctions.AccountRange)
        Dim records As Object = CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251975133), CallType.Get, StringTable.Lookup(-1251491153))
        CallByName(records, StringTable.Lookup(-1251479362), CallType.Method, range.RecordNumber)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251710641) & range.RecordNumber & StringTable.Lookup(-1251975148) & range.FromValue & StringTable.Lookup(-1251710599) & range.OldFromValue & StringTable.Lookup(-1251975154) & range.ToValue & StringTable.Lookup(-1251710599) & range.OldToValue & StringTable.Lookup(-1251489823), 0, 0, 0)
        SageDataSync.ProcessFilteredRecords(StringTable.Lookup(-1251491153), StringTable.Lookup(-1251491139), CStr(range.KeyValue), records, New List(Of ParameterModels.ChangeLogEntry) From {
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251491218), CStr(range.OldFromValue), CStr(range.FromValue)),
            New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251491237), CStr(range.OldToValue), CStr(range.ToValue))})
    End Sub

    ''' <summary>
    ''' Walks a chain of linked records. The search object is given fieldValue in one of its fields,
    ''' and if its lookup call returns True, the starting record number is read from another field.
    ''' </summary>
    Friend Function ReadNominalFunctions(ByVal filter As TALLEREX.Constants.AccountFilter, ByVal objectName As String, ByVal fieldValue As String) As List(Of TALLEREX.NominalFunctions.AccountRange)
        Dim recordObject As Object
        Dim recordNumber As Integer
        Dim range As TALLEREX.NominalFunctions.AccountRange
        Dim searchObject As Object
        Dim ranges As New List(Of TALLEREX.NominalFunctions.AccountRange)
        searchObject = CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251973148), CallType.Get, objectName)
        CallByName(CallByName(CallByName(searchObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251482664)), StringTable.Lookup(-1251482678), CallType.Let, fieldValue)
        ' When the lookup fails nothing is read, and an empty list is returned.
        If CBool(CallByName(searchObject, StringTable.Lookup(-1251482690), CallType.Get, False)) Then
            recordObject = CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251973143), CallType.Get, StringTable.Lookup(-1251491153))
            recordNumber = CInt(CallByName(CallByName(CallByName(searchObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251500127)), StringTable.Lookup(-1251482678), CallType.Get))
            ' A starting number of 0 means there is no chain to walk, so the list stays empty.
            If recordNumber <> 0 Then
                ' Besides the two exits inside the loop, it stops after processing the record
                ' whose number equals the value in a further field of the search object.
                Do
                    CallByName(recordObject, StringTable.Lookup(-1251479362), CallType.Method, recordNumber)
                    range = New TALLEREX.NominalFunctions.AccountRange()
                    range.RecordNumber = CInt(CallByName(recordObject, StringTable.Lookup(-1251476483), CallType.Get))
                    range.FromValue = CInt(CallByName(CallByName(CallByName(recordObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491218)), StringTable.Lookup(-1251482678), CallType.Get))
                    range.ToValue = CInt(CallByName(CallByName(CallByName(recordObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491237)), StringTable.Lookup(-1251482678), CallType.Get))
                    range.KeyValue = CInt(CallByName(CallByName(CallByName(recordObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491276)), StringTable.Lookup(-1251482678), CallType.Get))
                    ranges.Add(range)
                    ' The next record number is read from the same field as ToValue, so each
                    ' range's upper bound also links to the next record; 0 ends the chain.
                    recordNumber = CInt(CallByName(CallByName(CallByName(recordObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491237)), StringTable.Lookup(-1251482678), CallType.Get))
                    ' Caps the walk at just over a million ranges, so a chain that loops back on
                    ' itself still ends. The message is shown and the ranges read so far are
                    ' returned.
                    If ranges.Count > 1000000 Then
                        MessageBox.Show(StringTable.Lookup(-1251973166))
                        Exit Do
                    End If
                Loop Until CallByName(recordObject, StringTable.Lookup(-1251476483), CallType.Get) = CallByName(CallByName(CallByName(searchObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251500146)), StringTable.Lookup(-1251482678), CallType.Get) Or recordNumber = 0
            End If
        End If
        Return ranges
    End Function

    ''' <summary>
    ''' Rewrites each record of the given lock mode whose 8-character code at offset 1 equals
    ''' oldCode, writing every match straight back to the file.
    ''' </summary>
    Friend Sub ReplaceCommunicationAddress(ByVal directory As String, ByVal mode As LockMode, ByVal oldCode As String, ByVal newCode As String)
        If communicationAddressFile Is Nothing Then
            communicationAddressFile = New DataFile(directory & StringTable.Lookup(-1251485172), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.COMMUNICATION_ADDRESS))
        End If
        Dim records As List(Of Byte()) = communicationAddressFile.ReadRecords(-1, -1)
        For position As Integer = 1 To records.Count
            Dim record As Byte() = records(position - 1)
            ' record(0) is a byte compared numerically with the LockMode value. Both codes are
            ' padded to 8 characters to line up with the fixed field width.
            If record(0) = mode AndAlso DtaFileHelper.ReadField(record, 1, 8) = oldCode.PadRight(8) Then
                DtaFileHelper.WriteField(record, newCode.PadRight(8), 1, 8)
                records(position - 1) = record
                ' writeRecord positions count from 1, which is why the list index is position - 1.
                communicationAddressFile.writeRecord(record, position, DataFile.WriteMode.Update)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uses the same match as ReplaceCommunicationAddress, but only edits the in-memory list and
    ''' sets CommunicationIndexDirty. Nothing is written until FlushCommunicationIndex runs.
    ''' </summary>
    Friend Sub ReplaceCommunicationIndexEntry(ByVal directory As String, ByVal mode As LockMode, ByVal oldCode As String, ByVal newCode As String)
        If communicationIndexFile Is Nothing Then
            communicationIndexFile = New DataFile(directory & StringTable.Lookup(-1251973246), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.COMMUNICATION_ADDRESS_INDEX))
        End If
        Dim records As List(Of Byte()) = communicationIndexFile.ReadRecords(-1, -1)
        For i As Integer = 0 To records.Count - 1
            Dim record As Byte() = records(i)
            If record(0) = mode AndAlso DtaFileHelper.ReadField(record, 1, 8) = oldCode.PadRight(8) Then
                DtaFileHelper.WriteField(record, newCode.PadRight(8), 1, 8)
                records(i) = record
                CommunicationIndexDirty = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' The directory comes from a stored setting plus a fixed suffix and is used only if the file
    ''' was not opened earlier.
    ''' </summary>
    Friend Sub FlushCommunicationIndex()
        Dim directory As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547)
        If communicationIndexFile Is Nothing Then
            communicationIndexFile = New DataFile(directory & StringTable.Lookup(-1251973246), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.COMMUNICATION_ADDRESS_INDEX))
        End If
        communicationIndexFile.ReadRecords(-1, -1)
        ' Renamed codes can break the key order, so the records are sorted on the 8 bytes at
        ' offset 1 before saving.
        communicationIndexFile.sortRecords(1, 8)
        communicationIndexFile.save()
    End Sub

    ''' <summary>
    ''' The layout differs from the other replacers: the record type is the single character at
    ''' offset 4 and the code the 8 characters at offset 5. Matches are written back at once.
    ''' </summary>
    Friend Sub ReplaceCnthisdaEntry(ByVal directory As String, ByVal recordType As String, ByVal oldCode As String, ByVal newCode As String)
        If cnthisdaFile Is Nothing Then
            cnthisdaFile = New DataFile(directory & StringTable.Lookup(-1251925103), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.CNTHISDA))
        End If
        Dim records As List(Of Byte()) = cnthisdaFile.ReadRecords(-1, -1)
        For position As Integer = 1 To records.Count
            Dim record As Byte() = records(position - 1)
            If DtaFileHelper.ReadField(record, 4, 1) = recordType AndAlso DtaFileHelper.ReadField(record, 5, 8) = oldCode.PadRight(8) Then
                DtaFileHelper.WriteField(record, newCode.PadRight(8), 5, 8)
                records(position - 1) = record
                cnthisdaFile.writeRecord(record, position, DataFile.WriteMode.Update)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The record type is at offset 0 and the code at offsets 1 to 8. Matches are changed in memory
    ''' and flagged through CnthisixDirty for FlushCnthisix.
    ''' </summary>
    Friend Sub ReplaceCnthisixEntry(ByVal directory As String, ByVal recordType As String, ByVal oldCode As String, ByVal newCode As String)
        If cnthisixFile Is Nothing Then
            cnthisixFile = New DataFile(directory & StringTable.Lookup(-1251973272), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.CNTHISIX))
        End If
        Dim records As List(Of Byte()) = cnthisixFile.ReadRecords(-1, -1)
        For i As Integer = 0 To records.Count - 1
            Dim record As Byte() = records(i)
            If DtaFileHelper.ReadField(record, 0, 1) = recordType AndAlso DtaFileHelper.ReadField(record, 1, 8) = oldCode.PadRight(8) Then
                DtaFileHelper.WriteField(record, newCode.PadRight(8), 1, 8)
                records(i) = record
                CnthisixDirty = True
            End If
        Next
    End Sub

    Friend Sub FlushCnthisix()
        Dim directory As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547)
        If cnthisixFile Is Nothing Then
            cnthisixFile = New DataFile(directory & StringTable.Lookup(-1251973272), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.CNTHISIX))
        End If
        cnthisixFile.ReadRecords(-1, -1)
        cnthisixFile.sortRecords(1, 8)
        cnthisixFile.save()
    End Sub

    ''' <summary>
    ''' Renames codes in the price index, then points each index record at its price record. prices
    ''' must be the sorted list returned by ReplacePriceEntries for the same change.
    ''' </summary>
    Friend Sub UpdatePriceIndex(ByVal directory As String, ByVal codeType As Integer, ByVal oldCode As String, ByVal newCode As String, ByVal prices As List(Of Byte()))
        If priceIndexFile Is Nothing Then
            priceIndexFile = New DataFile(directory & StringTable.Lookup(-1251862074), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.PRICEIDX))
        End If
        Dim records As List(Of Byte()) = priceIndexFile.ReadRecords(-1, -1)
        For i As Integer = 0 To records.Count - 1
            Dim record As Byte() = records(i)
            Dim recordKind As String = DtaFileHelper.ReadField(record, 0, 1)
            ' codeType 0 and 1 each restrict the rename to one record kind (the character at
            ' offset 0) and change the 8-character code. Any other codeType skips the kind check
            ' and changes the 30-character name at offset 9.
            Select Case codeType
                Case 0
                    If recordKind <> StringTable.Lookup(-1251698114) Then Continue For
                Case 1
                    If recordKind <> StringTable.Lookup(-1251946090) Then Continue For
            End Select
            If codeType = 0 Or codeType = 1 Then
                If DtaFileHelper.ReadField(record, 1, 8) = oldCode.PadRight(8) Then
                    DtaFileHelper.WriteField(record, newCode.PadRight(8), 1, 8)
                    Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251973307) & oldCode & StringTable.Lookup(-1251973353) & newCode & StringTable.Lookup(-1251481103), 0, 0, 0)
                    records(i) = record
                End If
            ElseIf DtaFileHelper.ReadField(record, 9, 30) = oldCode.PadRight(30) Then
                DtaFileHelper.WriteField(record, newCode.PadRight(30), 9, 30)
                Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251973390) & oldCode & StringTable.Lookup(-1251973436) & newCode & StringTable.Lookup(-1251481103), 0, 0, 0)
                records(i) = record
            End If
        Next
        ' The sort key spans the first 39 bytes: kind (1) + code (8) + name (30) = 39.
        ' UpdateAddressReferences matches on that same key.
        priceIndexFile.sortRecords(0, 39)
        ' Runs after sorting, so the references are stored in the records in their final order
        ' before the save.
        UpdateAddressReferences(priceIndexFile.Records, prices)
        priceIndexFile.save()
    End Sub

    ''' <summary>
    ''' Looks up each record's 39-byte key among addresses and stores the found value as an Int32 at
    ''' offset 40. ApplyPriceChanges later reads that value as the price record's position.
    ''' </summary>
    Private Sub UpdateAddressReferences(ByRef records As List(Of Byte()), ByVal addresses As List(Of Byte()))
        For i As Integer = 0 To records.Count - 1
            Dim record As Byte() = records(i)
            Dim key As String = DtaFileHelper.ReadField(record, 0, 39)
            Dim result As DataFile.SearchResult = DataFile.sequentialSearch(addresses, key, 0, 39)
            If result.IsFound Then
                Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251973445) & (i + 1) & StringTable.Lookup(-1251973473) & result.foundValue, 0, 0, 0)
                DtaFileHelper.WriteInt32(record, result.foundValue, 40)
                records(i) = record
            Else
                ' A key with no match keeps its earlier value at offset 40 and is only logged as a
                ' warning.
                Logger.WriteLog(Logger.LogLevel.WARNING, StringTable.Lookup(-1251973529) & key & StringTable.Lookup(-1251973583), 0, 0, 0)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Applies the same kind filter and code or name rename as UpdatePriceIndex. For codeType 0 and
    ''' 1 it also renames the 8-character field at the CommAddress offset, so one record can have
    ''' both fields changed.
    ''' </summary>
    Friend Function ReplacePriceEntries(ByVal directory As String, ByVal codeType As Integer, ByVal oldCode As String, ByVal newCode As String) As List(Of Byte())
        If priceFile Is Nothing Then
            priceFile = New DataFile(directory & StringTable.Lookup(-1251862361), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.PRICE))
        End If
        Dim records As List(Of Byte()) = priceFile.ReadRecords(-1, -1)
        For i As Integer = 0 To records.Count - 1
            Dim record As Byte() = records(i)
            Dim recordKind As String = DtaFileHelper.ReadField(record, 0, 1)
            Select Case codeType
                Case 0
                    If recordKind <> StringTable.Lookup(-1251698114) Then Continue For
                Case 1
                    If recordKind <> StringTable.Lookup(-1251946090) Then Continue For
            End Select
            If codeType = 0 Or codeType = 1 Then
                If DtaFileHelper.ReadField(record, 1, 8) = oldCode.PadRight(8) Then
                    DtaFileHelper.WriteField(record, newCode.PadRight(8), 1, 8)
                    Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251973307) & oldCode & StringTable.Lookup(-1251973353) & newCode & StringTable.Lookup(-1251481103), 0, 0, 0)
                    records(i) = record
                End If
                If DtaFileHelper.ReadField(record, DtaFileHelper.GetFieldOffset(DtaFileHelper.RecordField.CommAddress), 8) = oldCode.PadRight(8) Then
                    DtaFileHelper.WriteField(record, newCode.PadRight(8), DtaFileHelper.GetFieldOffset(DtaFileHelper.RecordField.CommAddress), 8)
                    Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251973615) & oldCode & StringTable.Lookup(-1251973650) & newCode & StringTable.Lookup(-1251481103), 0, 0, 0)
                    records(i) = record
                End If
            ElseIf DtaFileHelper.ReadField(record, 9, 30) = oldCode.PadRight(30) Then
                DtaFileHelper.WriteField(record, newCode.PadRight(30), 9, 30)
                Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251973390) & oldCode & StringTable.Lookup(-1251973436) & newCode & StringTable.Lookup(-1251481103), 0, 0, 0)
                records(i) = record
            End If
        Next
        ' Returns the records after sorting and saving, so their order matches the positions
        ' UpdatePriceIndex stores in the index.
        priceFile.sortRecords(0, 39)
        priceFile.save()
        Return priceFile.Records
    End Function

    ''' <summary>
    ''' This renames index records of one kind whose 30-character name matches a change's old value.
    ''' Only the first matching change is applied to each record.
    ''' </summary>
    ''' <summary>
    ''' A merged delivery address's name that none of the used names has: the name itself (without
    ''' its padding), else the name with the lowest number from 2 on after it.
    ''' </summary>
    Friend Function ApplyPriceChanges(ByVal name As String, ByVal usedNames As List(Of String)) As String
        ' Trailing spaces and null characters are trimmed first. Example: with usedNames holding
        ' "Main" and "Main 2", "Main" yields "Main 3"; with "Main" unused it yields "Main".
        ' Numbering starts at 2 because number is raised before its first use.
        Dim baseName As String = name.TrimEnd(" "c, Chr(0))
        Dim candidate As String = baseName
        Dim number As Integer = 1
        Do While usedNames.Contains(candidate)
            number += 1
            candidate = baseName & " " & number
        Loop
        Return candidate
    End Function

    ''' <summary>
    ''' After an index record is renamed, its price record is found through the position stored at
    ''' offset 40 and renamed too. The order of the saves at the end keeps those positions valid.
    ''' </summary>
    Friend Sub ApplyPriceChanges(ByVal directory As String, ByVal changes As List(Of ParameterModels.ChangeLogEntry))
        If priceIndexFile Is Nothing Then
            priceIndexFile = New DataFile(directory & StringTable.Lookup(-1251862074), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.PRICEIDX))
        End If
        If priceFile Is Nothing Then
            priceFile = New DataFile(directory & StringTable.Lookup(-1251862361), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.PRICE))
        End If
        Dim indexRecords As List(Of Byte()) = priceIndexFile.ReadRecords(-1, -1)
        For i As Integer = 0 To indexRecords.Count - 1
            Dim record As Byte() = indexRecords(i)
            Dim oldName As String = DtaFileHelper.ReadField(record, 9, 30)
            If DtaFileHelper.ReadField(record, 0, 1) = StringTable.Lookup(-1251875634) Then
                Dim found As Boolean = False
                Dim j As Integer = 0
                While Not found AndAlso j < changes.Count
                    Dim change As ParameterModels.ChangeLogEntry = changes(j)
                    If oldName = change.OldValue.PadRight(30) Then
                        found = True
                        DtaFileHelper.WriteField(record, change.NewValue.PadRight(30), 9, 30)
                        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251973712) & change.OldValue & StringTable.Lookup(-1251483359) & change.NewValue & StringTable.Lookup(-1251481103), 0, 0, 0)
                        indexRecords(i) = record
                        ' The price record is renamed only when its trimmed name still equals the
                        ' index's old name. Otherwise the record at that position is left
                        ' untouched and the mismatch is logged.
                        Dim pricePosition As Integer = DtaFileHelper.ReadInt32(record, 40)
                        Dim priceRecords As List(Of Byte()) = priceFile.ReadRecords(pricePosition, 1)
                        Dim priceName As String = DtaFileHelper.ReadField(priceRecords(0), 9, 30)
                        If priceName.Trim() = oldName.Trim() Then
                            DtaFileHelper.WriteField(priceRecords(0), change.NewValue.PadRight(30), 9, 30)
                            ' The new name goes into both 30-character fields of the price record,
                            ' at offsets 9 and 50.
                            DtaFileHelper.WriteField(priceRecords(0), change.NewValue.PadRight(30), 50, 30)
                            priceFile.IsReadOnly = False
                            priceFile.writeRecord(priceRecords(0), pricePosition, DataFile.WriteMode.Update)
                            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251973741) & change.OldValue & StringTable.Lookup(-1251483359) & change.NewValue & StringTable.Lookup(-1251481103), 0, 0, 0)
                        Else
                            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251973773) & oldName.Trim() & StringTable.Lookup(-1251491518) & priceName.Trim() & StringTable.Lookup(-1251491522), 0, 0, 0)
                        End If
                    End If
                    j += 1
                End While
            End If
        Next
        ' The price file is reread, sorted and saved first. Sorting can move records, so the
        ' positions stored in the index must be rebuilt afterwards.
        priceFile.ReadRecords(-1, -1)
        priceFile.sortRecords(0, 39)
        priceFile.save()
        ' References are recomputed from the sorted price records. The index list is then assigned
        ' back before its own sort and save, so the new names and positions are what gets saved.
        UpdateAddressReferences(indexRecords, priceFile.Records)
        priceIndexFile.Records = indexRecords
        priceIndexFile.sortRecords(0, 39)
        priceIndexFile.save()
    End Sub

    ''' <summary>
    ''' Opens a new DataFile on every call instead of reusing the cached one. Its file name is the
    ''' enum member's name plus a fixed suffix.
    ''' </summary>
    Friend Sub ReplaceTableEntry(ByVal fileType As DtaFileHelper.Sage50AccountsDtaFile, ByVal directory As String, ByVal oldCode As String, ByVal newCode As String)
        tableFile = New DataFile(directory & fileType.ToString() & StringTable.Lookup(-1251491432), DtaFileHelper.GetRecordLength(fileType))
        Dim records As List(Of Byte()) = tableFile.ReadRecords(-1, -1)
        For i As Integer = 0 To records.Count - 1
            Dim record As Byte() = records(i)
            ' Matches the 8-character account reference at the offset GetFieldOffset reports.
            ' Changed records are not written one by one; only the final save writes them.
            If DtaFileHelper.ReadField(record, DtaFileHelper.GetFieldOffset(DtaFileHelper.RecordField.AccountReference), 8) = oldCode.PadRight(8) Then
                DtaFileHelper.WriteField(record, newCode.PadRight(8), DtaFileHelper.GetFieldOffset(DtaFileHelper.RecordField.AccountReference), 8)
                records(i) = record
            End If
        Next
        tableFile.save()
    End Sub

    ''' <summary>
    ''' Returns the trimmed code unchanged if it is not in codes. Otherwise it appends a counter
    ''' until the result is not in codes.
    ''' </summary>
    Friend Function GenerateUniqueCodeIfNeeded(ByVal code As String, ByVal codes As List(Of String)) As String
        ' A one-element Char array holds Chr(0), its default value, so the first Trim removes null
        ' characters and the second removes white space.
        Dim charsToTrim(0) As Char
        code = code.Trim(charsToTrim)
        code = code.Trim()
        If codes.Contains(code) Then
            Dim count As Integer = 0
            While codes.Contains(code)
                ' Codes longer than 56 characters are cut to 56 before each append, so repeated
                ' suffixes cannot grow the code without limit.
                If code.Length > 56 Then
                    code = code.Substring(0, 56)
                End If
                ' Suffixes build up rather than replace each other. Writing the looked-up
                ' separator as S, a taken "AB" becomes "ABS0", and if that is taken too, "ABS0S1".
                code = code & StringTable.Lookup(-1251973796) & count
                count = count + 1
                ' On the 1000th pass the method throws with the last candidate instead of
                ' returning it.
                If count >= 1000 Then
                    Throw New FatalException(StringTable.Lookup(-1251973820) & code)
                End If
            End While
        End If
        Return code
    End Function

End Module
