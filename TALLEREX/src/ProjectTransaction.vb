''' <summary>
''' Represents one project transaction and keeps a shared cache of all transactions, keyed by batch
''' id. CreateTransaction builds each instance from a raw record: it picks a parser by company data
''' version, then sets the entry key and record number read from the index file. LoadTransactions
''' walks the index records and uses each one's line key to pick the matching transaction record. It
''' groups the results by batch id into a dictionary, which SetTransactionsByBatch installs as the
''' cache. GetAllTransactions and GetTransactionsForBatch fill the cache on first use through
''' EnsureLoaded, and ResetCache clears it so the next read reloads.
''' </summary>
Friend NotInheritable Class ProjectTransaction
    Inherits SageDataObject

    Private Shared s_IndexTableName As String
    Private Shared s_TableId As Integer
    Friend Shared TransactionTableName As String
    Private Shared s_RecordTypeCode As Integer

    Private mAmount As Decimal
    Private mSourceId As Integer
    Private mLineNumber As Integer
    Private mDescription As String
    Private mPostDate As DateTime
    Private mStatus As Short
    Private mReference As String
    Private mAccountCode As String
    Private mDepartmentCode As String
    Private mBatchId As Integer
    Private mDebit As Decimal
    Private mCredit As Decimal
    Private mCurrency As String
    Private mProjectId As Integer
    Private mPeriodNumber As Integer
    Private mNarrative As String
    Private mTaxCode As Integer
    Private mQuantity As Integer
    Private mEntryId As Integer
    Private mSequence As Integer
    Private mMemo As String
    Private mSource As String
    Private mRecordNumber As Integer

    ''' <summary>
    ''' Cache state shared by every instance: s_codes maps batch id to that batch's transactions,
    ''' s_areCodesCached says whether a loaded set is present, and s_cacheLocker guards the swap in
    ''' SetTransactionsByBatch.
    ''' </summary>
    Private Shared s_areCodesCached As Boolean
    Private Shared s_cacheLocker As Object
    Private Shared s_codes As Generic.Dictionary(Of Integer, Generic.List(Of ProjectTransaction))

#Region " Constructors "

    ''' <summary>
    ''' Runs once before the class is first used, so the table metadata and the lock object exist
    ''' before any load; the cache starts as Nothing and flagged as not loaded.
    ''' </summary>
    Shared Sub New()
        SetIndexTableName(StringLookup.Lookup(-1251856690))
        SetTableId(39)
        ' The index table name and transaction table name set here come from the same lookup keys
        ' that LoadTransactions passes to DataFile.ReadRecords.
        TransactionTableName = StringLookup.Lookup(-1251856709)
        SetRecordTypeCode(40)
        SetCodesCached(False)
        s_cacheLocker = New Object()
        s_codes = Nothing
    End Sub

#End Region

    Friend Shared Function GetIndexTableName() As String
        Return s_IndexTableName
    End Function
    Friend Shared Sub SetIndexTableName(c As String)
        s_IndexTableName = c
    End Sub
    Friend Shared Function GetTableId() As Integer
        Return s_TableId
    End Function
    Friend Shared Sub SetTableId(c As Integer)
        s_TableId = c
    End Sub
    Friend Shared Function GetRecordTypeCode() As Integer
        Return s_RecordTypeCode
    End Function
    Friend Shared Sub SetRecordTypeCode(c As Integer)
        s_RecordTypeCode = c
    End Sub

    Friend Function GetAmount() As Decimal
        Return mAmount
    End Function
    Friend Sub SetAmount(c As Decimal)
        mAmount = c
    End Sub
    Public Function GetSourceId() As Integer
        Return mSourceId
    End Function
    Public Sub SetSourceId(c As Integer)
        mSourceId = c
    End Sub
    Public Function GetLineNumber() As Integer
        Return mLineNumber
    End Function
    Public Sub SetLineNumber(c As Integer)
        mLineNumber = c
    End Sub
    Friend Function GetDescription() As String
        Return mDescription
    End Function
    Friend Sub SetDescription(c As String)
        mDescription = c
    End Sub
    Public Function GetPostDate() As DateTime
        Return mPostDate
    End Function
    Public Sub SetPostDate(c As DateTime)
        mPostDate = c
    End Sub
    Friend Function GetStatus() As Short
        Return mStatus
    End Function
    Friend Sub SetStatus(c As Short)
        mStatus = c
    End Sub
    Friend Function GetReference() As String
        Return mReference
    End Function
    Friend Sub SetReference(c As String)
        mReference = c
    End Sub
    Friend Function GetAccountCode() As String
        Return mAccountCode
    End Function
    Friend Sub SetAccountCode(c As String)
        mAccountCode = c
    End Sub
    Friend Function GetDepartmentCode() As String
        Return mDepartmentCode
    End Function
    Friend Sub SetDepartmentCode(c As String)
        mDepartmentCode = c
    End Sub
    Public Function GetBatchId() As Integer
        Return mBatchId
    End Function
    Public Sub SetBatchId(c As Integer)
        mBatchId = c
    End Sub
    Friend Function GetDebit() As Decimal
        Return mDebit
    End Function
    Friend Sub SetDebit(c As Decimal)
        mDebit = c
    End Sub
    Friend Function GetCredit() As Decimal
        Return mCredit
    End Function
    Friend Sub SetCredit(c As Decimal)
        mCredit = c
    End Sub
    Friend Function GetCurrency() As String
        Return mCurrency
    End Function
    Friend Sub SetCurrency(c As String)
        mCurrency = c
    End Sub
    Friend Function GetProjectId() As Integer
        Return mProjectId
    End Function
    Friend Sub SetProjectId(c As Integer)
        mProjectId = c
    End Sub
    Public Function GetPeriodNumber() As Integer
        Return mPeriodNumber
    End Function
    Public Sub SetPeriodNumber(c As Integer)
        mPeriodNumber = c
    End Sub
    Friend Function GetNarrative() As String
        Return mNarrative
    End Function
    Friend Sub SetNarrative(c As String)
        mNarrative = c
    End Sub
    Friend Function GetTaxCode() As Integer
        Return mTaxCode
    End Function
    Friend Sub SetTaxCode(c As Integer)
        mTaxCode = c
    End Sub
    Friend Function GetQuantity() As Integer
        Return mQuantity
    End Function
    Friend Sub SetQuantity(c As Integer)
        mQuantity = c
    End Sub
    Public Function GetEntryId() As Integer
        Return mEntryId
    End Function
    Public Sub SetEntryId(c As Integer)
        mEntryId = c
    End Sub
    Friend Function GetSequence() As Integer
        Return mSequence
    End Function
    Friend Sub SetSequence(c As Integer)
        mSequence = c
    End Sub
    Friend Function GetMemo() As String
        Return mMemo
    End Function
    Friend Sub SetMemo(c As String)
        mMemo = c
    End Sub
    Friend Function GetSource() As String
        Return mSource
    End Function
    Friend Sub SetSource(c As String)
        mSource = c
    End Sub
    ''' <summary>
    ''' Record number is the 1-based position of the transaction record within the transaction file,
    ''' written by CreateTransaction from the index record's line key.
    ''' </summary>
    Public Function ReadRecordNumber() As Integer
        Return mRecordNumber
    End Function
    Public Sub WriteRecordNumber(c As Integer)
        mRecordNumber = c
    End Sub

    Private Shared Function GetCodesCached() As Boolean
        Return s_areCodesCached
    End Function
    Private Shared Sub SetCodesCached(c As Boolean)
        s_areCodesCached = c
    End Sub

    ''' <summary>
    ''' Base-class hook; answers with the value stored by WriteRecordNumber.
    ''' </summary>
    Friend Overrides Function getRecordNumber() As Integer
        Return ReadRecordNumber()
    End Function

    ''' <summary>
    ''' Two paths. Unless the looked-up setting is true, company versions 21 through 31 are read
    ''' straight from the files by LoadTransactions, and that happens on every call without checking
    ''' the cached flag. Otherwise TransactionLoader supplies the set, but only when nothing is
    ''' cached yet.
    ''' </summary>
    Friend Shared Sub EnsureLoaded()
        If Not AdvantageCommonCode.Settings.getBooleanValue(StringLookup.Lookup(-1251480247)) Then
            Dim version As Integer = SageAccountsSession.GetCompanyVersion()
            Select Case version
                ' Matches the range CreateTransaction has parsers for; for example version 26 ends
                ' up in NominalRecord.FromData.
                Case 21 To 31
                    LoadTransactions(version)
                    Exit Sub
            End Select
        End If

        If Not GetCodesCached() Then SetTransactionsByBatch(TransactionLoader.LoadProjectTransactions())
    End Sub

    ''' <summary>
    ''' A Nothing argument is ignored, leaving the previous cache and flag unchanged; otherwise the
    ''' dictionary and the flag are set together under the lock.
    ''' </summary>
    Friend Shared Sub SetTransactionsByBatch(sd As Generic.Dictionary(Of Integer, Generic.List(Of ProjectTransaction)))
        If sd IsNot Nothing Then
            SyncLock s_cacheLocker
                s_codes = sd
                SetCodesCached(True)
            End SyncLock
        End If
    End Sub
    ''' <summary>
    ''' Flattens every batch into one new list, batch after batch in the dictionary's enumeration
    ''' order; the list is new but the transactions in it are the cached instances.
    ''' </summary>
    Friend Shared Function GetAllTransactions() As Generic.List(Of ProjectTransaction)
        If Not GetCodesCached() Then Call EnsureLoaded()
        Dim v As New Generic.List(Of ProjectTransaction)()
        For Each kvp As Generic.KeyValuePair(Of Integer, Generic.List(Of ProjectTransaction)) _
        In s_codes
            v.AddRange(kvp.Value)
        Next kvp
        Return v
    End Function
    ''' <summary>
    ''' For a known batch id this returns the cached list itself, so adding to or removing from it
    ''' changes what later callers see; an unknown id gets a fresh empty list that is not stored in
    ''' the cache.
    ''' </summary>
    Friend Shared Function GetTransactionsForBatch(cn As Integer) As Generic.List(Of ProjectTransaction)
        If Not GetCodesCached() Then Call EnsureLoaded()
        If s_codes.Keys.Contains(cn) Then
            Return s_codes(cn)
        Else
            Return New Generic.List(Of ProjectTransaction)()
        End If
    End Function
    ''' <summary>
    ''' The next GetAllTransactions or GetTransactionsForBatch call sees the flag as false and runs
    ''' EnsureLoaded.
    ''' </summary>
    Friend Shared Sub ResetCache()
        s_codes = Nothing   'Remove the current collection
        SetCodesCached(False)    'Mark for refresh on next use
    End Sub

    ''' <summary>
    ''' afn is the company data version; it is handed unchanged to CreateTransaction to choose the
    ''' parser.
    ''' </summary>
    Friend Shared Sub LoadTransactions(afn As Integer)
        Dim codes As New Generic.Dictionary(Of Integer, Generic.List(Of ProjectTransaction))()

        Logger.WriteLog(Logger.LogLevel.INFO, StringLookup.Lookup(-1251876080), 43200, 0, 0)
        Dim a, p As Integer
        Dim o As ProjectTransaction
        ' Both files are read fully into memory first; the index records drive the loop, and
        ' transaction records are only picked by position.
        Dim sortRecords As Generic.List(Of Byte()) = DataFile.ReadRecords(StringLookup.Lookup(-1251856690), DtaFileHelper.Sage50AccountsDtaFile.PCTRANIX, -1, -1)
        Logger.WriteLog(Logger.LogLevel.INFO, StringLookup.Lookup(-1251876121), 43201, 0, 0)
        Dim fcnfnb As Generic.List(Of Byte()) = DataFile.ReadRecords(StringLookup.Lookup(-1251856709), DtaFileHelper.Sage50AccountsDtaFile.PCTRANS, -1, -1)
        Logger.WriteLog(Logger.LogLevel.INFO, StringLookup.Lookup(-1251876193), 43202, 0, 0)

        For i As Integer = 0 To sortRecords.Count - 1
            Dim sortRecord As Byte() = sortRecords(i)

            ' p is reset so a failed read cannot carry over the previous record's key; an index
            ' record whose key cannot be read is skipped entirely.
            p = 0
            Try
                p = ReadRecordKey(sortRecord)
            Catch ex As Exception
                Continue For
            End Try

            a = ReadRecordLineKey(sortRecord)   'Record number to copy from must be above 1
            ' The line key is 1-based, so a key of 1 maps to the first transaction record and a
            ' key of 3 to fcnfnb(2); 0, negative keys and keys past the last record are skipped
            ' instead of indexing out of range.
            If a < 1 Or a > fcnfnb.Count Then Continue For
            Dim fcnrcd As Byte() = fcnfnb(a - 1)
            o = CreateTransaction(afn, fcnrcd, p, a, False)
            ' Grouping uses the batch id the parser read from the transaction record, not the
            ' index key; within a batch, transactions keep index-file order.
            If Not codes.Keys.Contains(o.GetBatchId()) Then
                codes.Add(o.GetBatchId(), New Generic.List(Of ProjectTransaction)())
            End If
            codes(o.GetBatchId()).Add(o)
        Next

        ' The finished dictionary replaces the whole cache at once, even when no record matched
        ' and it is empty.
        SetTransactionsByBatch(codes)

        Logger.WriteLog(Logger.LogLevel.INFO, StringLookup.Lookup(-1251873668), 43204, 0, 0)
    End Sub

    ''' <summary>
    ''' Index records begin with two 32-bit integers: the entry key at byte 0, which becomes the
    ''' transaction's entry id, and the line key at byte 4, which is the 1-based transaction record
    ''' number.
    ''' </summary>
    Friend Shared Function ReadRecordKey(data As Byte()) As Integer
        Return DtaFileHelper.ReadInt32(data, 0)
    End Function
    Friend Shared Function ReadRecordLineKey(data As Byte()) As Integer
        Return DtaFileHelper.ReadInt32(data, 4)
    End Function

    ''' <summary>
    ''' Only versions 21 through 31 have a parser here. p becomes the entry id and fcno the record
    ''' number, and both are set after parsing, so they replace whatever the parser stored. fcnk
    ''' matches the factory signature used by CreateBatch and is not read.
    ''' </summary>
    Friend Shared Function CreateTransaction(afn As Integer, d As Byte(), p As Integer, fcno As Integer, fcnk As Boolean) As ProjectTransaction
        Dim cd As ProjectTransaction = Nothing

        Select Case afn
            Case 21 : cd = Record21Parser.FromData(d)
            Case 22 : cd = PurchaseRecord.FromData(d)
            Case 23 : cd = JournalRecord.FromData(d)
            Case 24 : cd = PaymentRecord.FromData(d)
            Case 25 : cd = ReceiptRecord.FromData(d)
            Case 26 : cd = NominalRecord.FromData(d)
            Case 27 : cd = Record27Parser.FromData(d)
            Case 28 : cd = ContactRecord.FromData(d)
            Case 29 : cd = Record29Parser.FromData(d)
            Case 30 : cd = BankRecord.FromData(d)
            Case 31 : cd = JobRecord.FromData(d)
        End Select
        cd.SetEntryId(p)
        cd.WriteRecordNumber(fcno)
        Return cd
    End Function

    ''' <summary>
    ''' The code for a transaction is its entry id, i.e. the index key, as text; an entry id of 1052
    ''' gives "1052".
    ''' </summary>
    Public Overrides Function toCode() As String
        Return Me.GetEntryId().ToString()
    End Function

    ''' <summary>
    ''' The base class builds batch cn from the same table names, ids and key readers that
    ''' LoadTransactions uses; the factory lambda converts the boxed key rn to Integer with CInt
    ''' before creating each transaction.
    ''' </summary>
    Friend Shared Function CreateBatch(cn As Integer) As SageDataBatch
        Return getDirectFPBatchFromCache(cn, _
                                         GetIndexTableName(), _
                                         GetTableId(), _
                                         TransactionTableName, _
                                         GetRecordTypeCode(), _
                                         Function(d As Byte()) (ReadRecordKey(d)), _
                                         Function(d As Byte()) (ReadRecordLineKey(d)), _
                                         Nothing, _
                                         Function(fn As Integer, d As Byte(), rn As Object, fcno As Integer, fcnk As Boolean) (CreateTransaction(fn, d, CInt(rn), fcno, fcnk)))
    End Function

End Class
