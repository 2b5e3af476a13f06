''' <summary>
''' Represents one parsed record as private fields with get and set pairs, and keeps a process-wide
''' cache of such records. The cache fills lazily: GetCachedRecords calls EnsureRecordsLoaded, which
''' either reads the PCONTRNX header file and the PCONTRNS detail file through ReadRecordFiles or
''' caches an empty list. Each header gives a code at offset 0 and a 1-based position into the
''' detail list at offset 4. CreateRecord turns the chosen detail bytes into a record with a
''' version-specific parser. CreateDataBatch hands the same readers and factory to
''' SageDataObject.buildDataBatch as delegates.
''' </summary>
Friend NotInheritable Class SageRecord
   Inherits SageDataObject

   '*************************************************************************************************************************
   '* RECORD
   '*************************************************************************************************************************
   Private Shared _recordName As String
   ''' <summary>
   ''' These are shared metadata values that the shared constructor sets and CreateDataBatch passes
   ''' on to buildDataBatch.
   ''' </summary>
   Private Shared _recordCode As Integer
   Friend Shared RecordFileName As String
   Private Shared _recordLength As Integer

   Private _amount As Decimal
   Private _journalNumber As Integer
   Private _lineNumber As Integer
   Private _reference As String
   Private _transactionDate As Date
   Private _recordStatus As Short
   Private _description As String
   Private _customerCode As String
   Private _supplierCode As String
   Private _periodNumber As Integer
   Private _taxAmount As Decimal
   Private _netAmount As Decimal
   Private _nominalCode As String
   Private _analysisCode As Integer
   Private _notes As String
   Private _fileOffset As Integer
   Private _fileIndex As Integer
   ''' <summary>
   ''' CreateRecord sets _sequence and _entryNumber from the header's code and position after the
   ''' parser has run, replacing any value the parser stored.
   ''' </summary>
   Private _sequence As Integer
   Private _batchNumber As Integer
   Private _documentNumber As String
   Private _documentType As String
   Private _entryNumber As Integer

   ''' <summary>
   ''' This cache state is shared by all threads. After type initialization, _recordsLoaded and
   ''' _cachedRecords change only under _recordsLock, through SetCachedRecords and
   ''' ClearCachedRecords.
   ''' </summary>
   Private Shared _recordsLoaded As Boolean
   Private Shared _recordsLock As Object
   Private Shared _cachedRecords As List(Of SageRecord)

   ''' <summary>
   ''' This runs once before the type is first used. Creating _recordsLock here means the SyncLock
   ''' blocks never receive Nothing, which would throw.
   ''' </summary>
   Shared Sub New()
      SetRecordName("")
      SetRecordCode(37)
      RecordFileName = ""
      SetRecordLength(36)
      SetRecordsLoaded(False)
      _recordsLock = New Object
      _cachedRecords = Nothing
   End Sub

   Friend Shared Function GetRecordName() As String
      Return _recordName
   End Function

   Friend Shared Sub SetRecordName(value As String)
      _recordName = value
   End Sub

   Friend Shared Function GetRecordCode() As Integer
      Return _recordCode
   End Function

   Friend Shared Sub SetRecordCode(value As Integer)
      _recordCode = value
   End Sub

   Friend Shared Function GetRecordLength() As Integer
      Return _recordLength
   End Function

   Friend Shared Sub SetRecordLength(value As Integer)
      _recordLength = value
   End Sub

   Public Function GetAmount() As Decimal
      Return _amount
   End Function

   Public Sub SetAmount(value As Decimal)
      _amount = value
   End Sub

   Friend Function GetJournalNumber() As Integer
      Return _journalNumber
   End Function

   Friend Sub SetJournalNumber(value As Integer)
      _journalNumber = value
   End Sub

   Friend Function GetLineNumber() As Integer
      Return _lineNumber
   End Function

   Friend Sub SetLineNumber(value As Integer)
      _lineNumber = value
   End Sub

   Friend Function GetReference() As String
      Return _reference
   End Function

   Friend Sub SetReference(value As String)
      _reference = value
   End Sub

   Friend Function GetTransactionDate() As Date
      Return _transactionDate
   End Function

   Friend Sub SetTransactionDate(value As Date)
      _transactionDate = value
   End Sub

   Friend Function GetRecordStatus() As Short
      Return _recordStatus
   End Function

   Friend Sub SetRecordStatus(value As Short)
      _recordStatus = value
   End Sub

   Public Function GetDescription() As String
      Return _description
   End Function

   Public Sub SetDescription(value As String)
      _description = value
   End Sub

   Friend Function GetCustomerCode() As String
      Return _customerCode
   End Function

   Friend Sub SetCustomerCode(value As String)
      _customerCode = value
   End Sub

   Friend Function GetSupplierCode() As String
      Return _supplierCode
   End Function

   Friend Sub SetSupplierCode(value As String)
      _supplierCode = value
   End Sub

   Friend Function GetPeriodNumber() As Integer
      Return _periodNumber
   End Function

   Friend Sub SetPeriodNumber(value As Integer)
      _periodNumber = value
   End Sub

   Public Function GetTaxAmount() As Decimal
      Return _taxAmount
   End Function

   Public Sub SetTaxAmount(value As Decimal)
      _taxAmount = value
   End Sub

   Public Function GetNetAmount() As Decimal
      Return _netAmount
   End Function

   Public Sub SetNetAmount(value As Decimal)
      _netAmount = value
   End Sub

   Public Function GetNominalCode() As String
      Return _nominalCode
   End Function

   Public Sub SetNominalCode(value As String)
      _nominalCode = value
   End Sub

   Public Function GetAnalysisCode() As Integer
      Return _analysisCode
   End Function

   Public Sub SetAnalysisCode(value As Integer)
      _analysisCode = value
   End Sub

   Friend Function GetNotes() As String
      Return _notes
   End Function

   Friend Sub SetNotes(value As String)
      _notes = value
   End Sub

   Friend Function GetFileOffset() As Integer
      Return _fileOffset
   End Function

   Friend Sub SetFileOffset(value As Integer)
      _fileOffset = value
   End Sub

   Friend Function GetFileIndex() As Integer
      Return _fileIndex
   End Function

   Friend Sub SetFileIndex(value As Integer)
      _fileIndex = value
   End Sub

   Public Function GetSequence() As Integer
      Return _sequence
   End Function

   Public Sub SetSequence(value As Integer)
      _sequence = value
   End Sub

   Public Function GetBatchNumber() As Integer
      Return _batchNumber
   End Function

   Public Sub SetBatchNumber(value As Integer)
      _batchNumber = value
   End Sub

   Public Function GetDocumentNumber() As String
      Return _documentNumber
   End Function

   Public Sub SetDocumentNumber(value As String)
      _documentNumber = value
   End Sub

   Public Function GetDocumentType() As String
      Return _documentType
   End Function

   Public Sub SetDocumentType(value As String)
      _documentType = value
   End Sub

   Public Function GetEntryNumber() As Integer
      Return _entryNumber
   End Function

   Public Sub SetEntryNumber(value As Integer)
      _entryNumber = value
   End Sub

   Private Shared Function GetRecordsLoaded() As Boolean
      Return _recordsLoaded
   End Function

   Private Shared Sub SetRecordsLoaded(value As Boolean)
      _recordsLoaded = value
   End Sub

   ''' <summary>
   ''' The entry number is the header's 1-based position in the detail file, as set by CreateRecord.
   ''' </summary>
   Friend Overrides Function getRecordNumber() As Integer
      Return GetEntryNumber()
   End Function

   '*************************************************************************************************************************
   '* DATA PROCESS
   '*************************************************************************************************************************

   Friend Shared Sub EnsureRecordsLoaded()
      ' Files are read only when the setting check returns False and the company version is 21
      ' through 31. For example, version 25 calls ReadRecordFiles(25) and returns, while version
      ' 20 falls through.
      If Not AdvantageCommonCode.Settings.getBooleanValue("") Then
         Dim version = SageAccountsSession.GetCompanyVersion()
         Select Case version
            Case 21 To 31
               ReadRecordFiles(version)
               Exit Sub
         End Select
      End If

      ' The fallback caches an empty list so later GetCachedRecords calls stop retrying the load.
      ' It does nothing if a list is already cached.
      If Not GetRecordsLoaded() Then
         SetCachedRecords(New List(Of SageRecord))
      End If
   End Sub

   Friend Shared Sub SetCachedRecords(records As List(Of SageRecord))
      ' Nothing is ignored rather than stored, so the loaded flag is never set without a list. Use
      ' ClearCachedRecords to reset the cache.
      If records IsNot Nothing Then
         SyncLock _recordsLock
            _cachedRecords = records
            SetRecordsLoaded(True)
         End SyncLock
      End If
   End Sub

   Friend Shared Function GetCachedRecords() As List(Of SageRecord)
      ' The lock is held while EnsureRecordsLoaded calls SetCachedRecords, which locks again.
      ' SyncLock is reentrant on the same thread, so this nests instead of deadlocking, and
      ' afterwards a list is cached unless loading threw.
      SyncLock _recordsLock
         If Not GetRecordsLoaded() Then
            EnsureRecordsLoaded()
         End If
         Return _cachedRecords
      End SyncLock
   End Function

   Friend Shared Sub ClearCachedRecords()
      SyncLock _recordsLock
         ' After this, the next GetCachedRecords call reloads from scratch.
         SetRecordsLoaded(False)
         _cachedRecords = Nothing
      End SyncLock
   End Sub

   Friend Shared Sub ReadRecordFiles(version As Integer)
      Dim index, recordNumber As Integer
      Dim records As New List(Of SageRecord)

      Logger.WriteLog(Logger.LogLevel.INFO, "", 43300, 0, 0)
      Dim headers As List(Of Byte()) = DataFile.readRecords("", DtaFileHelper.Sage50AccountsDtaFile.PCONTRNX, -1, -1)
      Logger.WriteLog(Logger.LogLevel.INFO, "", 43301, 0, 0)
      Dim details As List(Of Byte()) = DataFile.readRecords("", DtaFileHelper.Sage50AccountsDtaFile.PCONTRNS, -1, -1)
      Logger.WriteLog(Logger.LogLevel.INFO, "", 43302, 0, 0)

      ' Headers are walked in file order, so the cached list follows header order rather than
      ' detail order.
      For index = 0 To headers.Count - 1
         Dim header = headers(index)
         Dim recordCode As Integer = 0
         Try
            recordCode = ReadRecordCode(header)
         Catch ex As Exception
            Continue For
         End Try

         recordNumber = ReadRecordNumber(header)
         ' Positions are 1-based: with 10 details, position 3 reads details(2), while 0 or 11 is
         ' skipped.
         If Not (recordNumber < 1 Or recordNumber > details.Count) Then
            Dim detail = details(recordNumber - 1)
            ' The header code becomes the record's sequence and the position becomes its entry
            ' number.
            Dim record = CreateRecord(version, detail, recordCode, recordNumber, False)
            records.Add(record)
         End If
      Next

      SetCachedRecords(records)
      Logger.WriteLog(Logger.LogLevel.INFO, "", 43304, 0, 0)
   End Sub

   Friend Shared Function ReadRecordCode(data As Byte()) As Integer
      Return DtaFileHelper.ReadInt32(data, 0)
   End Function

   Friend Shared Function ReadRecordNumber(data As Byte()) As Integer
      Return DtaFileHelper.ReadInt32(data, 4)
   End Function

   Friend Shared Function CreateRecord(version As Integer, data As Byte(), sequence As Integer, entryNumber As Integer, flag As Boolean) As SageRecord
      Dim record As SageRecord = Nothing
      ' Only versions 21 through 31 have a parser. Any other version leaves record as Nothing, and
      ' SetSequence then throws a NullReferenceException, so callers must stay in that range as
      ' EnsureRecordsLoaded does.
      Select Case version
         Case 21
            record = Record21Parser.Parse(data)
         Case 22
            record = PurchaseRecord.Parse(data)
         Case 23
            record = JournalRecord.Parse(data)
         Case 24
            record = PaymentRecord.Parse(data)
         Case 25
            record = ReceiptRecord.Parse(data)
         Case 26
            record = NominalRecord.Parse(data)
         Case 27
            record = Record27Parser.Parse(data)
         Case 28
            record = ContactRecord.Parse(data)
         Case 29
            record = Record29Parser.Parse(data)
         Case 30
            record = BankRecord.Parse(data)
         Case 31
            record = JobRecord.Parse(data)
      End Select

      record.SetSequence(sequence)
      record.SetEntryNumber(entryNumber)
      Return record
   End Function

   Public Overrides Function toCode() As String
      ' This returns the header code that CreateRecord stored as the sequence, as text.
      Return GetSequence().ToString()
   End Function

   Friend Shared Function CreateDataBatch(version As Integer) As SageDataBatch
      ' Gives buildDataBatch the shared name, code, file name and length, together with the same
      ' header readers and record factory that ReadRecordFiles uses.
      Return SageDataObject.buildDataBatch(version, GetRecordName(), GetRecordCode(), RecordFileName, GetRecordLength(),
                                           AddressOf ReadRecordCode, AddressOf ReadRecordNumber, Nothing, AddressOf CreateRecord)
   End Function

End Class
