' Finds records in an accounts data source through late-bound CallByName calls and rewrites field
' values from a list of ChangeLogEntry items, returning AccountRange items built from certain
' matched records. LoadRecordsByMode picks a strategy by MessageKind: a single key lookup, a
' cursor-style pass over every record, a paged batch read, or a lookup through a TableMapping
' cache that a first full pass fills. Each strategy positions the data object on a candidate
' record and hands it to ApplyChanges, which runs ProcessFilteredRecords to test each entry, write
' new values and commit the record. UpdateFileRecords and SyncRecordFile instead swap key values
' directly in fixed-length data files and save them. The TableMapping registry is shared module
' state that lasts until TableMapping.Clear is called.
Imports TALLEREX.Constants
Imports TALLEREX.NominalFunctions
Imports ParameterModels

Friend Module SageDataSync
  ''' <summary>
  ''' Passes Nothing as the definition name, which LoadRecordsByMode only forwards on the
  ''' IndexedSearch and KeyedSearch paths.
  ''' </summary>
  Friend Function LoadRecords(ByVal objectName As String, ByVal fieldName As String, ByVal fieldValue As String, ByVal kind As MessageKind, ByVal entries As List(Of ChangeLogEntry), ByRef dataObject As Object) As List(Of AccountRange)
    Return LoadRecordsByMode(objectName, Nothing, fieldName, fieldValue, kind, entries, dataObject)
  End Function

  ''' <summary>
  ''' Uses the caller's dataObject when one is given, otherwise fetches an object from the accounts
  ''' session by name. The returned list is filled only by FullScan, BatchSearch and the scan that
  ''' builds a TableMapping. KeySearch returns an empty list, and so do IndexedSearch and
  ''' KeyedSearch once their mapping exists.
  ''' </summary>
  Friend Function LoadRecordsByMode(ByVal objectName As String, ByVal definitionName As String, ByVal fieldName As String, ByVal fieldValue As String, ByVal kind As MessageKind, ByVal entries As List(Of ChangeLogEntry), ByRef dataObject As Object) As List(Of AccountRange)
    Dim results As New List(Of AccountRange)
    Dim sageObject As Object = Nothing
    Dim mappedName As String = objectName
    If dataObject Is Nothing Then
      ' Only batch searches translate the name through MapRecordKind; the error message below
      ' still quotes the caller's objectName.
      If (kind = MessageKind.BatchSearch) Then
        mappedName = MapRecordKind(objectName)
      End If
      Try
        ' The object is read as a property of the session's accounts object, with the mapped name
        ' as the property argument. Any failure is logged and replaced by an
        ' ActionFailedException, so callers get that type rather than the late-binding exception.
        Dim accounts As Object = SageAccountsSession.GetAccountsObject(False, False)
        sageObject = CallByName(accounts, StringTable.Lookup(-1251488488), CallType.Get, mappedName)
      Catch ex As Exception
        Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
        Throw New ActionFailedException(StringTable.Lookup(-1251488499) & objectName & StringTable.Lookup(-1251481103))
      End Try
    Else
      sageObject = dataObject
    End If
    Select Case kind
      Case MessageKind.KeySearch
        ' fieldName is passed twice: as the key field to set and as the field name that
        ' ApplyChanges later receives.
        SearchByKey(sageObject, objectName, fieldName, fieldValue, fieldName, kind, entries)
      Case MessageKind.FullScan
        Try
          ' Called once before the loop; the loop then examines the object's current record and
          ' reads a Boolean property after each pass, continuing while it is True. A failure here
          ' aborts the search with ActionFailedException.
          CallByName(sageObject, StringTable.Lookup(-1251482562), CallType.Method)
        Catch ex As Exception
          Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
          Throw New ActionFailedException(StringTable.Lookup(-1251488557) & objectName & StringTable.Lookup(-1251481103))
        End Try
        ' Do...Loop While runs the body before the first test, so the record current after the
        ' call above is examined even if the Boolean property is already False.
        Do
          results.AddRange(SearchRecords(sageObject, objectName, fieldName, fieldValue, kind, entries))
        Loop While CBool(CallByName(sageObject, StringTable.Lookup(-1251476498), CallType.Get))
      Case MessageKind.BatchSearch
        results.AddRange(SelectRecords(sageObject, objectName, mappedName, fieldName, fieldValue, kind, entries))
      Case MessageKind.IndexedSearch
        ' These two modes assign results outright rather than appending, which is harmless because
        ' the list is still empty at this point.
        results = LoadMappedRecords(sageObject, objectName, definitionName, fieldName, fieldValue, kind, entries, FieldKind.Indexed)
      Case MessageKind.KeyedSearch
        results = LoadMappedRecords(sageObject, objectName, definitionName, fieldName, fieldValue, kind, entries, FieldKind.Keyed)
    End Select

    ' Drops this method's own reference to the late-bound object; a dataObject passed in by the
    ' caller stays referenced there.
    sageObject = Nothing

    Return results
  End Function

  ''' <summary>
  ''' Names the company version already knows pass through unchanged. Unknown names are translated
  ''' through a fixed pairing, and an unknown name with no pairing is also returned as given. The
  ''' Select compares an Object against strings, so each Case is a late-bound string comparison.
  ''' </summary>
  Friend Function MapRecordKind(ByVal recordKind As Object) As String
    Dim mappedName As String = CStr(recordKind)
    If Not SageDataObject.IsKnownObject(SageAccountsSession.GetCompanyVersion(), CStr(recordKind)) Then
      Select Case recordKind
        Case StringTable.Lookup(-1251488605)
          mappedName = StringTable.Lookup(-1251488611)
        Case StringTable.Lookup(-1251480630)
          mappedName = StringTable.Lookup(-1251476771)
        Case StringTable.Lookup(-1251488627)
          mappedName = StringTable.Lookup(-1251488646)
        Case StringTable.Lookup(-1251488687)
          mappedName = StringTable.Lookup(-1251488691)
        Case StringTable.Lookup(-1251480610)
          mappedName = StringTable.Lookup(-1251488705)
        Case StringTable.Lookup(-1251488727)
          mappedName = StringTable.Lookup(-1251488743)
        Case StringTable.Lookup(-1251488753)
          mappedName = StringTable.Lookup(-1251490823)
        Case StringTable.Lookup(-1251480605)
          mappedName = StringTable.Lookup(-1251490839)
        Case StringTable.Lookup(-1251480591)
          mappedName = StringTable.Lookup(-1251490854)
        Case StringTable.Lookup(-1251490870)
          mappedName = StringTable.Lookup(-1251490886)
        Case StringTable.Lookup(-1251480705)
          mappedName = StringTable.Lookup(-1251490904)
      End Select
    End If
    Return mappedName
  End Function

  ''' <summary>
  ''' Reads the object's records in batches from BatchLoader instead of walking the live object,
  ''' tests each row, and for a matching row moves dataObject to that record number before
  ''' ApplyChanges edits it. When fieldName equals the special string-table value, every entry is
  ''' tested with MatchesPattern on its own field; otherwise the row's fieldName value must equal
  ''' fieldValue exactly. Only the per-entry path builds AccountRange items.
  ''' </summary>
  Friend Function SelectRecords(ByRef dataObject As Object, ByVal objectName As String, ByVal definitionName As String, ByVal fieldName As String, ByVal fieldValue As String, ByVal kind As MessageKind, ByVal entries As List(Of ChangeLogEntry)) As List(Of AccountRange)
    Dim hasMoreData As Boolean = True
    Dim startRecord As Integer = 1
    Dim ranges As New List(Of AccountRange)
    ' Computed once and passed to every LoadBatch call, so the version check is not repeated per
    ' batch.
    Dim knownObject As Boolean = SageDataObject.IsKnownObject(SageAccountsSession.GetCompanyVersion(), objectName)
    ' The definition's kind chooses which of two positioning methods is called with a matched
    ' row's record number.
    Dim definition As DataObjectDefinition = LateBindingHelper.GetDataObjectDefinition(definitionName, dataObject)
    ' Ends when a batch reports no more data or LoadBatch returns Nothing; startRecord then
    ' advances to the number the batch supplies, so the loader, not this loop, decides the page
    ' size.
    Do While hasMoreData = True
      Dim batch As SageDataBatch = BatchLoader.LoadBatch(objectName, startRecord, knownObject)
      If batch Is Nothing Then Exit Do
      Dim rows As List(Of SageDataObjectWithHash) = batch.GetRows()
      For Each row As SageDataObjectWithHash In rows
        Dim record As SageDataObject = row.GetDataObject()

        ' This value selects the per-entry path; LoadMappedRecords passes the same value as
        ' fieldName, and SearchRecords tests it the same way.
        If fieldName = StringTable.Lookup(-1251490920) Then
          ' Each entry is tested separately, so a row matching two entries is positioned twice,
          ' yields two ranges and runs ApplyChanges twice, each time with the full entry list.
          For Each entry As ChangeLogEntry In entries
            Try
              ' The field value is turned into text with CStr before matching, so an OldValue may
              ' carry the wildcard marker at either end.
              If MatchesPattern(CStr(record.GetFieldValue(entry.FieldName)), entry.OldValue) Then
                Dim recordNumber As Integer = record.getRecordNumber()
                Dim companyCode As String = Nothing
                ' The company field is read from the batch row only when the entry filters by
                ' company; otherwise companyCode stays Nothing and IsCompanyMatch returns True
                ' without looking at it.
                If entry.HasCompanyFilter Then
                  companyCode = CStr(record.GetFieldValue(entry.CompanyField))
                End If
                ' Continue For here moves on to the next entry, leaving this row untouched for the
                ' excluded entry.
                If IsCompanyMatch(entry, companyCode, recordNumber) = False Then
                  Continue For
                End If

                ' The object has to be moved to the matched record before changes apply. A failed
                ' move is logged and this entry is skipped for the record.
                Try
                  ' Kinds outside both Case lists, such as the Report kinds, skip the move and go
                  ' on with the object wherever it already stands.
                  Select Case definition.GetKind()
                    Case FieldKind.Record, FieldKind.RecordSplit, FieldKind.Indexed, FieldKind.IndexedSplit
                      CallByName(dataObject, StringTable.Lookup(-1251490992), CallType.Method, recordNumber)
                    Case FieldKind.Keyed, FieldKind.KeyedSplit
                      CallByName(dataObject, StringTable.Lookup(-1251491003), CallType.Method, recordNumber)
                  End Select
                Catch ex As Exception
                  ' A failed move is logged with the full exception text and the entry is skipped;
                  ' the outer Catch is not reached, so one record that cannot be reached does not
                  ' stop the batch.
                  Dim strError As String = StringTable.Lookup(-1251490994) & CStr(recordNumber) & StringTable.Lookup(-1251491054) & definitionName & StringTable.Lookup(-1251491059) & ex.ToString
                  Logger.WriteLog(Logger.LogLevel.ERROR, strError, 14780, 0, 0)
                  Continue For
                End Try
                ' For three object names a range is read from the object after the move, so its
                ' values come from the positioned record rather than the batch row; other names
                ' add nothing to ranges.
                If objectName = StringTable.Lookup(-1251491097) Then
                  Dim range As New AccountRange
                  ' Each value is read through the same late-bound chain: a property of the
                  ' object, an item of it indexed by field name, then a property of that item,
                  ' converted with CInt.
                  range.SetRecordNumber(CInt(CallByName(dataObject, StringTable.Lookup(-1251476483), CallType.Get)))
                  range.SetRangeFrom(CInt(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491113)), StringTable.Lookup(-1251482678), CallType.Get)))
                  range.SetRangeTo(CInt(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491136)), StringTable.Lookup(-1251482678), CallType.Get)))
                  range.SetCategory(CInt(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491139)), StringTable.Lookup(-1251482678), CallType.Get)))
                  ranges.Add(range)
                End If
                If objectName = StringTable.Lookup(-1251491153) Then
                  Dim range As New AccountRange
                  range.SetRecordNumber(CInt(CallByName(dataObject, StringTable.Lookup(-1251476483), CallType.Get)))
                  ' Which pair of fields supplies the range bounds depends on the field the
                  ' matching entry names; the category field is the same in both cases.
                  If entry.FieldName = StringTable.Lookup(-1251491170) Then
                    range.SetRangeFrom(CInt(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491186)), StringTable.Lookup(-1251482678), CallType.Get)))
                    range.SetRangeTo(CInt(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491202)), StringTable.Lookup(-1251482678), CallType.Get)))
                  Else
                    range.SetRangeFrom(CInt(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491218)), StringTable.Lookup(-1251482678), CallType.Get)))
                    range.SetRangeTo(CInt(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491237)), StringTable.Lookup(-1251482678), CallType.Get)))
                  End If

                  range.SetCategory(CInt(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491276)), StringTable.Lookup(-1251482678), CallType.Get)))
                  ranges.Add(range)
                End If
                ' Uses the same bound fields as the first branch of the object above, and the same
                ' category field.
                If objectName = StringTable.Lookup(-1251491289) Then
                  Dim range As New AccountRange
                  range.SetRecordNumber(CInt(CallByName(dataObject, StringTable.Lookup(-1251476483), CallType.Get)))
                  range.SetRangeFrom(CInt(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491186)), StringTable.Lookup(-1251482678), CallType.Get)))
                  range.SetRangeTo(CInt(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491202)), StringTable.Lookup(-1251482678), CallType.Get)))
                  range.SetCategory(CInt(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491276)), StringTable.Lookup(-1251482678), CallType.Get)))
                  ranges.Add(range)
                End If
                ' Called after the ranges are read, so the ranges hold the values from before
                ' ProcessFilteredRecords rewrites and commits the record.
                ApplyChanges(definitionName, fieldName, fieldValue, dataObject, entries)
              End If
            Catch ex As Exception
              ' Any other failure on this path, including one raised by ApplyChanges, aborts the
              ' whole load with the inner message appended.
              Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
              Throw New ActionFailedException(StringTable.Lookup(-1251491310) & fieldName & StringTable.Lookup(-1251491333) & definitionName & StringTable.Lookup(-1251491372) & ex.Message)
            End Try
          Next
        Else
          Try
            ' Exact equality with fieldValue, with no wildcard handling and no company check here,
            ' although ProcessFilteredRecords still applies each entry's company filter.
            If record.GetFieldValue(fieldName) = fieldValue Then
              Dim recordNumber As Integer = record.getRecordNumber()
              Try
                Select Case definition.GetKind()
                  Case FieldKind.Record, FieldKind.RecordSplit, FieldKind.Indexed, FieldKind.IndexedSplit
                    CallByName(dataObject, StringTable.Lookup(-1251490992), CallType.Method, recordNumber)
                  Case FieldKind.Keyed, FieldKind.KeyedSplit
                    CallByName(dataObject, StringTable.Lookup(-1251491003), CallType.Method, recordNumber)
                End Select
              Catch ex As Exception
                Dim strError As String = StringTable.Lookup(-1251490994) & CStr(recordNumber) & StringTable.Lookup(-1251491054) & definitionName & StringTable.Lookup(-1251491059) & ex.ToString
                Logger.WriteLog(Logger.LogLevel.ERROR, strError, 14780, 0, 0)
                ' Here Continue For moves on to the next row, because this branch sits directly
                ' inside the row loop.
                Continue For
              End Try
              ' This path produces no ranges, only the edit.
              ApplyChanges(definitionName, fieldName, fieldValue, dataObject, entries)
            End If
          Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            Throw New ActionFailedException(StringTable.Lookup(-1251491310) & fieldName & StringTable.Lookup(-1251491333) & definitionName & StringTable.Lookup(-1251481103))
          End Try
        End If
      Next
      ' Read after the rows are processed, so a batch with no rows still advances startRecord.
      hasMoreData = batch.GetHasMoreData()
      startRecord = batch.GetNextBatchStartRecordNumber()
    Loop
    Return ranges
  End Function


  ''' <summary>
  ''' Looks records up through a TableMapping that pairs each value of fieldName with a key value
  ''' and a record number. On a cache hit it goes straight to each record whose stored name equals
  ''' fieldValue, by record number for Indexed or by key for Keyed, and returns an empty list. On a
  ''' miss it builds the mapping by visiting every record, applying changes and collecting ranges
  ''' along the way, so only that first call returns ranges.
  ''' </summary>
  Private Function LoadMappedRecords(ByRef dataObject As Object, ByVal objectName As String, ByVal definitionName As String, ByVal fieldName As String, ByVal fieldValue As String, ByVal kind As MessageKind, ByVal entries As List(Of ChangeLogEntry), ByVal searchKind As FieldKind) As List(Of AccountRange)
    Dim result As New List(Of AccountRange)
    Dim mapping As TableMapping = Nothing
    Try
      ' Find throws SyncAbortException when no mapping exists for this objectName and fieldName,
      ' which sends control to the scan below.
      mapping = TableMapping.Find(objectName, fieldName)
      For Each field As MappedField In mapping._entries

        ' Several mapped fields can share a name and each one is visited, so a value held by more
        ' than one record edits all of them.
        If field._name = fieldValue Then
          Select Case searchKind
            Case FieldKind.Indexed
              ' _offset holds the record number as text; CInt turns it back into the Integer that
              ' LocateRecord positions to.
              LocateRecord(dataObject, objectName, StringTable.Lookup(-1251490920), fieldValue, kind, entries, CInt(field._offset))
            Case FieldKind.Keyed
              ' The mapping's label is the definitionName it was built with and serves as the key
              ' field; its context, the original fieldName, is passed on as the name ApplyChanges
              ' receives.
              SearchByKey(dataObject, objectName, mapping._label, field._keyValue, mapping._context, kind, entries)
          End Select
        End If
      Next
    Catch ex As SyncAbortException
      ' The constructor registers the new mapping at once, so if the scan fails partway the partly
      ' filled mapping stays registered and later calls use it until TableMapping.Clear.
      mapping = New TableMapping(objectName, fieldName, definitionName)
      Try
        ' Same starting call and same loop shape as the FullScan path of LoadRecordsByMode.
        CallByName(dataObject, StringTable.Lookup(-1251482562), CallType.Method)
      Catch connectionError As Exception
        Logger.WriteLog(Logger.LogLevel.ERROR, connectionError.Message, 0, 0, 0)
        Throw New ActionFailedException(StringTable.Lookup(-1251488557) & objectName & StringTable.Lookup(-1251481103))
      End Try
      Do
        ' Each record is first searched with the special field name, so every entry's old value is
        ' tested against it before its mapping row is recorded.
        result.AddRange(SearchRecords(dataObject, objectName, StringTable.Lookup(-1251490920), fieldValue, kind, entries))

        ' Read after SearchRecords has run, so a value ApplyChanges just rewrote is stored in its
        ' new form. The fieldName value becomes the MappedField name later compared with
        ' fieldValue, and the definitionName value becomes the key used by KeyedSearch.
        Dim mappedName As String = CStr(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251491389), CallType.Get), StringTable.Lookup(-1251491402), CallType.Get, fieldName), StringTable.Lookup(-1251491397), CallType.Get))
        Dim mappedKey As String = CStr(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251491389), CallType.Get), StringTable.Lookup(-1251491402), CallType.Get, definitionName), StringTable.Lookup(-1251491397), CallType.Get))
        Dim recordNumber As Integer = CInt(CallByName(dataObject, StringTable.Lookup(-1251491409), CallType.Get))
        mapping._entries.Add(New MappedField(mappedName, mappedKey, recordNumber))
      Loop While CBool(CallByName(dataObject, StringTable.Lookup(-1251476498), CallType.Get))
    End Try
    Return result
  End Function


  ''' <summary>
  ''' Rewrites one key field in each record of a fixed-length data file whose trimmed key equals an
  ''' entry's trimmed OldValue. Only entries(0).FieldName fixes the field offset, so all entries are
  ''' treated as naming that field. Matched records are written back one by one as they are found;
  ''' autoSave additionally sorts the in-memory records by the key and saves the whole file.
  ''' </summary>
  Friend Sub UpdateFileRecords(ByVal fileName As String, ByVal fileType As String, ByVal fieldLength As Integer, ByVal autoSave As Boolean, ByVal entries As List(Of ChangeLogEntry))
    Dim availableItemAddresses As Integer
    Dim keyIndex As Integer
    Dim availableItemObjectData As DataFile
    Dim availableItems As List(Of Byte())
    Dim availableItemKeyResults As Integer

    Dim availableItemData As Byte()
    Dim strAvailableItemKey As String
    Dim bSearchSuccessful As Boolean

    ' The path is a settings value followed by a string-table suffix, the file name and a
    ' string-table extension; SyncRecordFile builds its paths the same way.
    Dim availableItemObject As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547)
    ' fileType is numeric text cast to DtaFileHelper's file enumeration, which fixes the record
    ' length; CInt throws on non-numeric text before any file is opened.
    availableItemObjectData = New DataFile(availableItemObject & fileName & StringTable.Lookup(-1251491432), DtaFileHelper.GetRecordLength(CType(CInt(fileType), DtaFileHelper.Sage50AccountsDtaFile)))
    ' -1, -1 reads every record into memory; the loop edits this list and writes each change to
    ' disk straight away.
    availableItems = availableItemObjectData.ReadRecords(-1, -1)

    ' Item(0) throws ArgumentOutOfRangeException on an empty list, so at least one entry is
    ' required.
    strAvailableItemKey = entries.Item(0).FieldName
    availableItemKeyResults = DtaFileHelper.GetFieldOffset(fileName, strAvailableItemKey)

    ' Records are numbered from zero in the list and from one in the file, hence the + 1 in the
    ' write and log below.
    For availableItemAddresses = 0 To availableItems.Count - 1

      availableItemData = availableItems.Item(availableItemAddresses)
      Dim availableItemKey As String = DtaFileHelper.ReadField(availableItemData, availableItemKeyResults, fieldLength)
      ' for each search item
      keyIndex = 0
      bSearchSuccessful = False
      ' Stops at the first entry that matches, so for duplicate old values only the earliest entry
      ' applies. Example: with fieldLength 8, a stored key 'AB01    ' and an entry with OldValue
      ' 'AB01' and NewValue 'XY02', 'XY02    ' is written at the same offset.
      Do While Not bSearchSuccessful AndAlso keyIndex < entries.Count
        '  compare for a match
        If availableItemKey.Trim = entries.Item(keyIndex).OldValue.Trim Then
          '   match - put the new key in
          DtaFileHelper.WriteField(availableItemData, entries.Item(keyIndex).NewValue.PadRight(fieldLength), availableItemKeyResults, fieldLength)
          ' The byte array is edited in place, so this assignment puts back the same reference;
          ' this list is what autoSave later saves.
          availableItems.Item(availableItemAddresses) = availableItemData
          availableItemObjectData.IsReadOnly = False
          ' Writes immediately in Update mode, so matched records reach the file even when
          ' autoSave is False.
          availableItemObjectData.WriteRecord(availableItemData, availableItemAddresses + 1, DataFile.WriteMode.Update)
          Logger.WriteLog(Logger.LogLevel.TRACE, fileName & StringTable.Lookup(-1251491443) & (availableItemAddresses + 1).ToString & StringTable.Lookup(-1251479249) & strAvailableItemKey & StringTable.Lookup(-1251491470) & entries.Item(keyIndex).OldValue.Trim & StringTable.Lookup(-1251491483) & entries.Item(keyIndex).NewValue.Trim & StringTable.Lookup(-1251481103), 0, 0, 0)
          ' and mark the search as successful
          bSearchSuccessful = True
        End If
        keyIndex += 1
      Loop
    Next

    ' Sorting after the edits keeps the file ordered by the changed key; without autoSave the file
    ' keeps its old record order with the new keys in place.
    If autoSave Then
      availableItemObjectData.Records = availableItems
      availableItemObjectData.SortRecords(availableItemKeyResults, fieldLength)
      availableItemObjectData.Save()
    End If

  End Sub

  ''' <summary>
  ''' Renames keys in an index file and in the data records it points at. Each index record holds a
  ''' key of keyLength characters followed by a 32-bit record number read at keyLength + 1. entries
  ''' must be non-empty, name one field and be in the same order as the index records, because each
  ''' index record is compared only with the next unprocessed entry.
  ''' </summary>
  Friend Sub SyncRecordFile(ByVal dataFileName As String, ByVal indexFileName As String, ByVal dataTableName As String, ByVal indexTableName As String, ByVal dataRecordLength As Integer, ByVal indexRecordLength As Integer, ByVal keyLength As Integer, ByVal sortIndex As Boolean, ByVal entries As List(Of ChangeLogEntry))
    Dim codeOffset As Integer
    Dim processedElements As Integer
    Dim parentObjectIndex As DataFile
    Dim availableItemObject As String
    Dim parentObject As DataFile
    Dim parentObjectData As Byte()

    Dim keyValue As String
    Dim indexKeyOffset As Integer
    Dim parentAddresses As Integer

    availableItemObject = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547)
    parentObjectIndex = New DataFile(availableItemObject & indexFileName & StringTable.Lookup(-1251491432), indexRecordLength)
    parentObject = New DataFile(availableItemObject & dataFileName & StringTable.Lookup(-1251491432), dataRecordLength)
    keyValue = entries.Item(0).FieldName
    ' The same key field sits at different offsets in the data and index layouts, so each table
    ' supplies its own offset.
    codeOffset = DtaFileHelper.GetFieldOffset(dataTableName, keyValue)
    indexKeyOffset = DtaFileHelper.GetFieldOffset(indexTableName, keyValue)
    ' All index records are held in memory and edited there; only the data file is written record
    ' by record.
    Dim additionalItems As List(Of Byte()) = parentObjectIndex.ReadRecords(-1, -1)

    processedElements = 0
    For parentAddresses = 0 To additionalItems.Count - 1

      parentObjectData = additionalItems.Item(parentAddresses)
      Dim keyData As String = DtaFileHelper.ReadField(parentObjectData, indexKeyOffset, keyLength)
      ' processedElements advances only on a match, so entries are consumed in order. Example:
      ' entries with old keys A then C against index keys A, B, C match A, pass over B and match
      ' C; entries C then A match only C, since A is never the pending entry when A is read.
      If processedElements < entries.Count Then
        If keyData.Trim = entries.Item(processedElements).OldValue.Trim Then
          ' The index key is changed even if the data record check below fails.
          DtaFileHelper.WriteField(parentObjectData, entries.Item(processedElements).NewValue.PadRight(keyLength), indexKeyOffset, keyLength)
          additionalItems.Item(parentAddresses) = parentObjectData
          ' The data record number is stored right after the key, at keyLength + 1 in the index
          ' record.
          Dim usedIndex As Integer = DtaFileHelper.ReadInt32(parentObjectData, keyLength + 1)
          ' Reads exactly one data record at that number; dataCheck(0) holds its bytes.
          Dim dataCheck As List(Of Byte()) = parentObject.ReadRecords(usedIndex, 1)

          Dim keyCheck As String = DtaFileHelper.ReadField(dataCheck(0), codeOffset, keyLength)

          ' Guards against an index record that points at a data record holding a different key;
          ' such a record is logged and left as it is.
          If keyCheck.Trim = keyData.Trim Then
            Dim amendData As Byte() = dataCheck(0)
            DtaFileHelper.WriteField(amendData, entries.Item(processedElements).NewValue.PadRight(keyLength), codeOffset, keyLength)
            dataCheck(0) = amendData
            parentObject.IsReadOnly = False
            ' Written at once, before the index file is saved.
            parentObject.WriteRecord(dataCheck(0), usedIndex, DataFile.WriteMode.Update)
            Logger.WriteLog(Logger.LogLevel.TRACE, dataTableName & StringTable.Lookup(-1251491443) & usedIndex.ToString & StringTable.Lookup(-1251479249) & keyValue & StringTable.Lookup(-1251491470) & entries.Item(processedElements).OldValue.Trim & StringTable.Lookup(-1251491483) & entries.Item(processedElements).NewValue.Trim() & StringTable.Lookup(-1251481103), 0, 0, 0)
          Else
            Logger.WriteLog(Logger.LogLevel.TRACE, dataTableName & StringTable.Lookup(-1251491504) & keyValue & StringTable.Lookup(-1251491470) & keyData.Trim & StringTable.Lookup(-1251491518) & keyCheck.Trim & StringTable.Lookup(-1251491522), 0, 0, 0)
          End If
          ' Counts the entry as done whether or not the data record agreed.
          processedElements += 1
        End If
      End If
    Next
    ' The whole index list is put back and saved even when no entry matched.
    parentObjectIndex.Records = additionalItems

    If sortIndex Then
      ' Sorts on keyLength bytes starting at offset 0 of each index record.
      parentObjectIndex.SortRecords(0, keyLength)
    End If
    parentObjectIndex.Save()

  End Sub

  ''' <summary>
  ''' Sets the key field to keyValue, then asks the object for a match through a Boolean property
  ''' taking False as its argument. On True the record is edited through ApplyChanges; on False only
  ''' an error is logged and nothing changes. definitionName is handed to ApplyChanges as its field
  ''' name and objectName as its definition name.
  ''' </summary>
  Private Sub SearchByKey(ByRef dataObject As Object, ByVal objectName As String, ByVal keyField As String, ByVal keyValue As String, ByVal definitionName As String, ByVal kind As MessageKind, ByVal entries As List(Of ChangeLogEntry))
    Try
      ' The write uses CallType.Let at the end of the same three-step chain used for reads; a
      ' failure aborts with ActionFailedException naming the key field.
      CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, keyField), StringTable.Lookup(-1251482678), CallType.Let, keyValue)
    Catch ex As Exception
      Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
      Throw New ActionFailedException(StringTable.Lookup(-1251491590) & keyField & StringTable.Lookup(-1251491333) & objectName & StringTable.Lookup(-1251481103))
    End Try
    If CBool(CallByName(dataObject, StringTable.Lookup(-1251482690), CallType.Get, False)) Then
      ApplyChanges(objectName, definitionName, keyValue, dataObject, entries)
    Else
      Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251491624) & objectName & StringTable.Lookup(-1251491658) & keyField & StringTable.Lookup(-1251491675) & keyValue & StringTable.Lookup(-1251491670), 0, 0, 0)
    End If
  End Sub

  ''' <summary>
  ''' Positions the object by record number through a Boolean property; a False result is only
  ''' logged, so a record number that cannot be reached skips the edit without failing.
  ''' </summary>
  Private Sub LocateRecord(ByRef dataObject As Object, ByVal objectName As String, ByVal fieldName As String, ByVal fieldValue As String, ByVal kind As MessageKind, ByVal entries As List(Of ChangeLogEntry), ByVal recordNumber As Integer)
    If CBool(CallByName(dataObject, StringTable.Lookup(-1251479362), CallType.Get, recordNumber)) Then
      ApplyChanges(objectName, fieldName, fieldValue, dataObject, entries)
    Else
      Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251491624) & objectName & StringTable.Lookup(-1251491658) & fieldName & StringTable.Lookup(-1251491675) & fieldValue & StringTable.Lookup(-1251491670), 0, 0, 0)
    End If
  End Sub

  ''' <summary>
  ''' Tests the object's current record without moving it, so the caller must position it first.
  ''' Follows the same rules as SelectRecords but reads values live from the object and does no
  ''' company check before ApplyChanges; the company filter is applied inside ProcessFilteredRecords
  ''' instead.
  ''' </summary>
  Private Function SearchRecords(ByRef dataObject As Object, ByVal objectName As String, ByVal fieldName As String, ByVal fieldValue As String, ByVal kind As MessageKind, ByVal entries As List(Of ChangeLogEntry)) As List(Of AccountRange)
    Dim ranges As New List(Of AccountRange)

    If fieldName = StringTable.Lookup(-1251490920) Then
      For Each entry As ChangeLogEntry In entries
        Try
          ' Each matching entry triggers its own ranges and its own ApplyChanges call with the
          ' full entry list.
          If MatchesPattern(CStr(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, entry.FieldName), StringTable.Lookup(-1251482678), CallType.Get)), entry.OldValue) Then
            If objectName = StringTable.Lookup(-1251491097) Then
              Dim range As New AccountRange
              range.SetRecordNumber(CInt(CallByName(dataObject, StringTable.Lookup(-1251476483), CallType.Get)))
              range.SetRangeFrom(CInt(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491113)), StringTable.Lookup(-1251482678), CallType.Get)))
              range.SetRangeTo(CInt(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491136)), StringTable.Lookup(-1251482678), CallType.Get)))
              range.SetCategory(CInt(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491139)), StringTable.Lookup(-1251482678), CallType.Get)))
              ranges.Add(range)
            End If
            If objectName = StringTable.Lookup(-1251491153) Then
              Dim range As New AccountRange
              range.SetRecordNumber(CInt(CallByName(dataObject, StringTable.Lookup(-1251476483), CallType.Get)))
              If entry.FieldName = StringTable.Lookup(-1251491170) Then
                range.SetRangeFrom(CInt(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491186)), StringTable.Lookup(-1251482678), CallType.Get)))
                range.SetRangeTo(CInt(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491202)), StringTable.Lookup(-1251482678), CallType.Get)))
              Else
                range.SetRangeFrom(CInt(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491218)), StringTable.Lookup(-1251482678), CallType.Get)))
                range.SetRangeTo(CInt(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491237)), StringTable.Lookup(-1251482678), CallType.Get)))
              End If
              range.SetCategory(CInt(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491276)), StringTable.Lookup(-1251482678), CallType.Get)))
              ranges.Add(range)
            End If
            If objectName = StringTable.Lookup(-1251491289) Then
              Dim range As New AccountRange
              range.SetRecordNumber(CInt(CallByName(dataObject, StringTable.Lookup(-1251476483), CallType.Get)))
              range.SetRangeFrom(CInt(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491186)), StringTable.Lookup(-1251482678), CallType.Get)))
              range.SetRangeTo(CInt(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491202)), StringTable.Lookup(-1251482678), CallType.Get)))
              range.SetCategory(CInt(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491276)), StringTable.Lookup(-1251482678), CallType.Get)))
              ranges.Add(range)
            End If
            ' Runs after the range values are read, so ranges capture the record before its edit.
            ApplyChanges(objectName, fieldName, fieldValue, dataObject, entries)
          End If
        Catch ex As Exception
          Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
          ' Wraps any failure, including ones ApplyChanges has already wrapped, so the final
          ' message can carry nested inner messages.
          Throw New ActionFailedException(StringTable.Lookup(-1251491310) & fieldName & StringTable.Lookup(-1251491333) & objectName & StringTable.Lookup(-1251491372) & ex.Message)
        End Try
      Next
    Else
      Try
        ' The field value is compared late-bound as an Object against the String, without pattern
        ' handling.
        If CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, fieldName), StringTable.Lookup(-1251482678), CallType.Get) = fieldValue Then
          ApplyChanges(objectName, fieldName, fieldValue, dataObject, entries)
        End If
      Catch ex As Exception
        Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
        Throw New ActionFailedException(StringTable.Lookup(-1251491310) & fieldName & StringTable.Lookup(-1251491333) & objectName & StringTable.Lookup(-1251481103))
      End Try
    End If

    Return ranges
  End Function


  ''' <summary>
  ''' Takes Object parameters and converts them with CStr and CType before calling
  ''' ProcessFilteredRecords; if entries is not a List(Of ChangeLogEntry), CType throws and that
  ''' failure is logged and rethrown like any other.
  ''' </summary>
  Private Sub ApplyChanges(ByVal definitionName As Object, ByVal fieldName As Object, ByVal fieldValue As Object, ByVal dataObject As Object, ByVal entries As Object)
    Try
      ProcessFilteredRecords(CStr(definitionName), CStr(fieldName), CStr(fieldValue), dataObject, CType(entries, List(Of ChangeLogEntry)))
    Catch ex As Exception
      Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
      Throw New ActionFailedException(CStr(StringTable.Lookup(-1251491721) & fieldName & StringTable.Lookup(-1251491333) & definitionName & StringTable.Lookup(-1251491372) & ex.Message))
    End Try
  End Sub


  ''' <summary>
  ''' Matches value against pattern, where the string-table marker acts as a wildcard at either end:
  ''' at the end it means StartsWith, at the start EndsWith, at both Contains. With M for the
  ''' marker, 'AB'+M, M+'BC' and M+'B'+M all match 'ABC'. Without a marker the test is plain
  ''' equality.
  ''' </summary>
  Private Function MatchesPattern(ByVal value As String, ByVal pattern As String) As Boolean
    Dim blnWasFound As Boolean = False
    If InStr(pattern, StringTable.Lookup(-1251491753)) > 0 Then
      Dim starts As Boolean = False
      Dim ends As Boolean = False
      ' A marker only in the middle triggers neither strip, and the pattern, marker included, is
      ' then tested with StartsWith.
      If Right(pattern, 1) = StringTable.Lookup(-1251491753) Then
        starts = True
        pattern = pattern.Substring(0, pattern.Length - 1)
      End If
      If Left(pattern, 1) = StringTable.Lookup(-1251491753) Then
        ends = True
        pattern = pattern.Substring(1, pattern.Length - 1)
      End If
      If ends And starts Then
        If value.Contains(pattern) Then
          blnWasFound = True
        End If
      Else
        If ends Then
          If value.EndsWith(pattern) Then
            blnWasFound = True
          End If
        Else
          If value.StartsWith(pattern) Then
            blnWasFound = True
          End If
        End If
      End If
    Else
      If value = pattern Then
        blnWasFound = True
      End If
    End If
    Return blnWasFound
  End Function

  ''' <summary>
  ''' Builds the value to store for an entry. Without a marker in newValue, the whole field becomes
  ''' newValue. With one, markers at the same end of both values are stripped, the shorter value is
  ''' padded with spaces to the other's length, and oldValue is replaced inside currentValue, so the
  ''' field keeps its length. Example with M as the marker: oldValue 'AB'+M, newValue 'X'+M and
  ''' currentValue 'AB12' give 'X ' and so 'X 12'.
  ''' </summary>
  Private Function ApplyWildcardReplace(ByVal newValue As String, ByVal currentValue As String, ByVal oldValue As String) As String
    ' A NewValue of Nothing yields Nothing, which ProcessFilteredRecords then assigns to the
    ' field.
    If newValue = Nothing Then
      Return Nothing
    End If
    Dim strStartsEnds As String = String.Empty
    If InStr(newValue, StringTable.Lookup(-1251491753)) > 0 Then
      ' Wild card search - will do 2 checks (starts with, ends with or contains)
      If Right(newValue, 1) = StringTable.Lookup(-1251491753) And Right(oldValue, 1) = StringTable.Lookup(-1251491753) Then
        newValue = newValue.Substring(0, newValue.Length - 1)
        oldValue = oldValue.Substring(0, oldValue.Length - 1)
      End If
      ' Each end is stripped only when both values carry a marker there; a marker at one end of
      ' newValue alone stays in the replacement text.
      If Left(newValue, 1) = StringTable.Lookup(-1251491753) And Left(oldValue, 1) = StringTable.Lookup(-1251491753) Then
        newValue = newValue.Substring(1, newValue.Length - 1)
        oldValue = oldValue.Substring(1, oldValue.Length - 1)
      End If
      ' Text must be of equal length
      If newValue.Length < oldValue.Length Then
        newValue = newValue.PadRight(oldValue.Length)
      End If
      ' When newValue is longer, oldValue gets trailing spaces instead, so the old text must be
      ' followed by that many spaces in currentValue to be found.
      If newValue.Length > oldValue.Length Then
        oldValue = oldValue.PadRight(newValue.Length)
      End If
      ' String.Replace replaces every occurrence, not only the one at the start or end.
      strStartsEnds = currentValue.Replace(oldValue, newValue)
    Else
      strStartsEnds = newValue
    End If
    Return strStartsEnds
  End Function


  ''' <summary>
  ''' Decides from a company code already read from a batch row whether an entry applies to the
  ''' record. Entries without a company filter apply to all records; otherwise the code must be in
  ''' CompanyCodes, and an exclusion is traced with the record number.
  ''' </summary>
  Private Function IsCompanyMatch(ByVal entry As ChangeLogEntry, ByVal companyCode As String, ByVal recordNumber As Integer) As Boolean
    If Not entry.HasCompanyFilter Then
      Return True
    End If
    Dim blnWasFound As Boolean = entry.CompanyCodes.Contains(companyCode)
    If blnWasFound = False Then
      Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251491745) & companyCode & StringTable.Lookup(-1251491810) & entry.CompanyField & StringTable.Lookup(-1251491832) & CStr(recordNumber) & StringTable.Lookup(-1251489823), 0, 0, 0)
    End If

    Return blnWasFound
  End Function

  ''' <summary>
  ''' Same rule, but reads the company field from the object's current record;
  ''' ProcessFilteredRecords calls this for every entry.
  ''' </summary>
  Private Function IsCompanyMatch(ByVal entry As ChangeLogEntry, ByRef dataObject As Object) As Boolean
    If Not entry.HasCompanyFilter Then
      Return True
    End If
    Dim blnWasFound As Boolean
    Dim companyCode As String
    companyCode = CStr(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, entry.CompanyField), StringTable.Lookup(-1251482678), CallType.Get))
    blnWasFound = entry.CompanyCodes.Contains(companyCode)
    If blnWasFound = False Then
      Logger.WriteLog(Logger.LogLevel.TRACE, CStr(StringTable.Lookup(-1251491745) & companyCode & StringTable.Lookup(-1251491810) & entry.CompanyField & StringTable.Lookup(-1251491832) & CallByName(dataObject, StringTable.Lookup(-1251491409), CallType.Get) & StringTable.Lookup(-1251489823)), 0, 0, 0)
    End If

    Return blnWasFound
  End Function


  ''' <summary>
  ''' Edits the record the object currently stands on. A gate chosen by the definition's kind
  ''' decides whether the record may be edited; then each entry that passes its company filter and
  ''' whose OldValue matches the current field has that field set through ApplyWildcardReplace, and
  ''' the record is committed once after all entries. Entries are tested in list order against live
  ''' values, so a later entry on the same field sees the earlier entry's new value.
  ''' </summary>
  Friend Sub ProcessFilteredRecords(ByVal definitionName As String, ByVal fieldName As String, ByVal fieldValue As String, ByRef dataObject As Object, ByVal entries As List(Of ChangeLogEntry))
    Dim definition As DataObjectDefinition = LateBindingHelper.GetDataObjectDefinition(definitionName, dataObject)
    Dim setDefinitionField As Boolean = False
    ' ResultKind.Print selects the parameterless commit property below; Search selects the one
    ' taking the record number.
    Dim mode As ResultKind
    Select Case definition.GetKind()
      Case FieldKind.Record, FieldKind.RecordSplit, FieldKind.Indexed, FieldKind.IndexedSplit
        ' For record and indexed kinds the gate is a Boolean property taking the current record
        ' number; its value decides whether any entry is tried.
        setDefinitionField = CBool(CallByName(dataObject, StringTable.Lookup(-1251489815), CallType.Get, CInt(CallByName(dataObject, StringTable.Lookup(-1251476483), CallType.Get))))
        mode = ResultKind.Search
      Case FieldKind.Report, FieldKind.ReportSplit
        ' Report kinds skip the gate and always proceed.
        setDefinitionField = True
        mode = ResultKind.Print
      Case FieldKind.Keyed, FieldKind.KeyedSplit
        setDefinitionField = CBool(CallByName(dataObject, StringTable.Lookup(-1251489838), CallType.Get))
        mode = ResultKind.Print
    End Select

    ' Kinds not listed above leave the gate False and go to the error branch.
    If setDefinitionField Then
      For Each search As ChangeLogEntry In entries
        If IsCompanyMatch(search, dataObject) Then
          Dim foundItem As Boolean = False
          ' An empty OldValue matches every record that passes the company filter, whatever the
          ' field's type.
          If search.OldValue = String.Empty Then
            foundItem = True
          Else
            ' The runtime type of the current field value picks the comparison, so the same
            ' OldValue text is read as a number for numeric fields; CInt, CShort and CDbl throw on
            ' non-numeric text, and ApplyChanges wraps that failure.
            Dim valueType As Type = CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, search.FieldName), StringTable.Lookup(-1251482678), CallType.Get).GetType
            Select Case valueType ' Dealing with the integer record problem
              Case GetType(Integer)
                If CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, search.FieldName), StringTable.Lookup(-1251482678), CallType.Get) = CInt(search.OldValue) Then
                  foundItem = True
                End If
              Case GetType(Short)
                If CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, search.FieldName), StringTable.Lookup(-1251482678), CallType.Get) = CShort(search.OldValue) Then
                  foundItem = True
                End If
              ' SByte fields are compared with the old value converted by CShort, the same way as
              ' Short fields.
              Case GetType(SByte)
                If CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, search.FieldName), StringTable.Lookup(-1251482678), CallType.Get) = CShort(search.OldValue) Then
                  foundItem = True
                End If
              Case GetType(String)
                foundItem = MatchesPattern(CStr(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, search.FieldName), StringTable.Lookup(-1251482678), CallType.Get)), search.OldValue)
              Case GetType(Double)
                ' It appears as though the comparisons for double do not work.
                ' A stored value may differ slightly from the value that is displayed,
                ' so when the exact comparison fails the rounded values are compared.
                Dim recordAmount As Double = CDbl(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, search.FieldName), StringTable.Lookup(-1251482678), CallType.Get))
                ' Example: a stored 99.9999999 against OldValue 100 fails the exact test, but both
                ' round to 100 and match. Math.Round rounds halves to even, so 2.5 and 2 match,
                ' while 3.5 and 3 do not.
                Dim searchAmount As Double = CDbl(search.OldValue)
                If recordAmount = searchAmount Then
                  foundItem = True
                Else
                  If Math.Round(recordAmount) = Math.Round(searchAmount) Then
                    foundItem = True
                  End If
                End If
              Case Else
                ' Field types other than Integer, Short, SByte, String and Double stop the run
                ' with an exception naming the type, unless OldValue is empty.
                Throw New ActionFailedException(StringTable.Lookup(-1251489849) & valueType.ToString)
            End Select
          End If
          If foundItem Then
            ' The old value logged is read just before the write, so it already reflects earlier
            ' entries in this same call.
            Logger.WriteLog(Logger.LogLevel.INFO, CStr(definitionName & StringTable.Lookup(-1251489897) & CallByName(dataObject, StringTable.Lookup(-1251476483), CallType.Get) & StringTable.Lookup(-1251479249) & search.FieldName & StringTable.Lookup(-1251491470) & CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, search.FieldName), StringTable.Lookup(-1251482678), CallType.Get) & StringTable.Lookup(-1251491483) & search.NewValue & StringTable.Lookup(-1251481103)), 0, 0, 0)
            ' The current value is passed in so that a wildcard entry replaces only the matched
            ' part of the text.
            CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, search.FieldName), StringTable.Lookup(-1251482678), CallType.Let, ApplyWildcardReplace(search.NewValue, CStr(CallByName(CallByName(CallByName(dataObject, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, search.FieldName), StringTable.Lookup(-1251482678), CallType.Get)), search.OldValue))
          End If
        End If
      Next
      Dim searchResult As Boolean = False
      ' One commit after all entries; a False result is logged but not thrown, so callers carry on
      ' as if the edit succeeded.
      If (mode = ResultKind.Print) Then
        searchResult = CBool(CallByName(dataObject, StringTable.Lookup(-1251483054), CallType.Get))
      Else
        searchResult = CBool(CallByName(dataObject, StringTable.Lookup(-1251489907), CallType.Get, CInt(CallByName(dataObject, StringTable.Lookup(-1251476483), CallType.Get))))
      End If
      If searchResult = False Then
        Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251489935) & definitionName & StringTable.Lookup(-1251489943), 0, 0, 0)
      End If
      Select Case definition.GetKind()
        Case FieldKind.Record, FieldKind.RecordSplit, FieldKind.Indexed, FieldKind.IndexedSplit
          Dim locatorResult As Boolean = CBool(Not CallByName(dataObject, StringTable.Lookup(-1251489954), CallType.Get, CInt(CallByName(dataObject, StringTable.Lookup(-1251476483), CallType.Get))))
      End Select
    Else
      ' The gate refused the record, so nothing is written and only an error is logged.
      Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251489971) & definitionName & StringTable.Lookup(-1251491658) & fieldName & StringTable.Lookup(-1251491675) & fieldValue & StringTable.Lookup(-1251489989), 0, 0, 0)
    End If
  End Sub

  ''' <summary>
  ''' Uses the same gate and commit as ProcessFilteredRecords but changes no field: each entry is
  ''' only logged with its old and new values before the record is committed.
  ''' </summary>
  Friend Sub ProcessMatchedFields(ByVal definitionName As String, ByRef dataObject As Object, ByVal entries As List(Of ChangeLogEntry))
    Dim definition As DataObjectDefinition = LateBindingHelper.GetDataObjectDefinition(definitionName, dataObject)
    Dim setDefinitionField As Boolean = False
    Dim mode As ResultKind
    Select Case definition.GetKind()
      Case FieldKind.Record, FieldKind.RecordSplit, FieldKind.Indexed, FieldKind.IndexedSplit
        setDefinitionField = CBool(CallByName(dataObject, StringTable.Lookup(-1251489815), CallType.Get, CInt(CallByName(dataObject, StringTable.Lookup(-1251476483), CallType.Get))))
        mode = ResultKind.Search
      Case FieldKind.Report, FieldKind.ReportSplit
        setDefinitionField = True
        mode = ResultKind.Print
      Case FieldKind.Keyed, FieldKind.KeyedSplit
        setDefinitionField = CBool(CallByName(dataObject, StringTable.Lookup(-1251489838), CallType.Get))
        mode = ResultKind.Print
    End Select

    If setDefinitionField Then
      For Each search As ChangeLogEntry In entries
        Logger.WriteLog(Logger.LogLevel.INFO, CStr(definitionName & StringTable.Lookup(-1251489897) & CallByName(dataObject, StringTable.Lookup(-1251476483), CallType.Get) & StringTable.Lookup(-1251479249) & search.FieldName & StringTable.Lookup(-1251491470) & search.OldValue & StringTable.Lookup(-1251491483) & search.NewValue & StringTable.Lookup(-1251481103)), 0, 0, 0)
      Next

      Dim searchResult As Boolean = False
      If (mode = ResultKind.Print) Then
        searchResult = CBool(CallByName(dataObject, StringTable.Lookup(-1251483054), CallType.Get))
      Else
        searchResult = CBool(CallByName(dataObject, StringTable.Lookup(-1251489907), CallType.Get, CInt(CallByName(dataObject, StringTable.Lookup(-1251476483), CallType.Get))))
      End If
      If Not searchResult Then
        Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251489935) & definitionName & StringTable.Lookup(-1251489943), 0, 0, 0)
      End If
      Select Case definition.GetKind()
        Case FieldKind.Record, FieldKind.RecordSplit, FieldKind.Indexed, FieldKind.IndexedSplit
          Dim locatorResult As Boolean = CBool(Not CallByName(dataObject, StringTable.Lookup(-1251489954), CallType.Get, CInt(CallByName(dataObject, StringTable.Lookup(-1251476483), CallType.Get))))
      End Select
    Else
      Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251489971) & definitionName & StringTable.Lookup(-1251490028), 0, 0, 0)
    End If
  End Sub

  ''' <summary>
  ''' Shows a warning, then asks a Yes/No question, and repeats both until the user answers Yes; the
  ''' call blocks until then.
  ''' </summary>
  Friend Sub ShowRetryDialog()
    Dim dr As DialogResult = DialogResult.No
    Do While dr = DialogResult.No
      MessageBox.Show(StringTable.Lookup(-1251490042), StringTable.Lookup(-1251490660), MessageBoxButtons.OK, MessageBoxIcon.Warning)
      dr = MessageBox.Show(StringTable.Lookup(-1251490708), StringTable.Lookup(-1251484798), MessageBoxButtons.YesNo, MessageBoxIcon.Error)
    Loop
  End Sub

  ''' <summary>
  ''' Returns the local computer name from SystemInformation.ComputerName.
  ''' </summary>
  Friend Function GetMachineName(ByVal value As String) As String
    Return SystemInformation.ComputerName
  End Function

  Friend Sub NoOpPlaceholder(ByVal firstValue As Integer, ByVal secondValue As Integer, ByVal text As String)
  End Sub

  ''' <summary>
  ''' A per-table, per-field lookup cache kept in a shared list until Clear. As LoadMappedRecords
  ''' builds it, _context holds the searched field name, _label holds the definition name, and
  ''' _entries holds one MappedField per scanned record.
  ''' </summary>
  Friend NotInheritable Class TableMapping
    Private _tableName As String
    Friend _context As String
    Friend _label As String
    Friend _entries As List(Of MappedField)
    ''' <summary>
    ''' Shared by every caller with no locking; creating a mapping adds it here at once, and only
    ''' Clear removes mappings.
    ''' </summary>
    Private Shared _mappings As New List(Of TableMapping)

    Friend Sub New(ByVal tableName As String, ByVal context As String, ByVal label As String)
      _tableName = tableName
      _context = context
      _label = label
      _entries = New List(Of MappedField)
      ' There is no duplicate check: a second mapping for the same pair is added too, but Find
      ' returns the first one.
      _mappings.Add(Me)
    End Sub

    ''' <summary>
    ''' The mapping built earlier for this table and field. With none, SyncAbortException asks the
    ''' caller to build one by a full scan.
    ''' </summary>
    Friend Shared Function Find(ByVal tableName As String, ByVal context As String) As TableMapping
      Dim found As TableMapping = _mappings.FirstOrDefault(Function(m) m._tableName = tableName AndAlso m._context = context)
      If found Is Nothing Then Throw New SyncAbortException()
      Return found
    End Function

    ''' <summary>Forgets every mapping, so a new run builds them afresh.</summary>
    Friend Shared Sub Clear()
      _mappings.Clear()
    End Sub
  End Class

  ''' <summary>
  ''' Carries no message; Find throws it to report a missing mapping, and LoadMappedRecords catches
  ''' it to start a full scan.
  ''' </summary>
  Friend NotInheritable Class SyncAbortException
    Inherits Exception

    Public Sub New()
    End Sub
  End Class

  ''' <summary>
  ''' One scanned record: _name is the value of the searched field, _keyValue the value of the
  ''' definition field, and _offset the record number.
  ''' </summary>
  Friend NotInheritable Class MappedField
    Friend _name As String
    Friend _keyValue As String
    Friend _offset As String

    Friend Sub New(ByVal name As String, ByVal keyValue As String, ByVal offset As Integer)
      _name = name
      _keyValue = keyValue
      ' Stored as text and converted back with CInt by LoadMappedRecords.
      _offset = CStr(offset)
    End Sub
  End Class
End Module
