''' <summary>
''' TransactionFile builds, stores and blanks fixed-size entry records in a transaction data file
''' through its DataFile base. All records go through the shared _Instance, which GetPCTransFile
''' replaces with a fresh file object on each call. CreateEntry and EnsureOpen both recreate it and
''' reload every record. FindRecordNumber and BlankRecord read _Instance as last loaded, so one of
''' the first two must run before them. CreateEntry numbers each new entry as the record count plus
''' one and writes it at offset 0, with the entry type at offset 26, which is the pair
''' FindRecordNumber later matches and returns.
''' </summary>
Friend NotInheritable Class TransactionFile
    Inherits DataFile

#Region " Entry Values "

    ''' <summary>
    ''' These mirror the values CreateEntry packs into the record and are held only on the object it
    ''' returns.
    ''' </summary>
    Private _batchNumber As Integer
    Private _entryType As Integer
    Private _entryDate As Date
    Private _periodNumber As Integer
    Private _sequenceNumber As Integer
    Private _entryCount As Integer

#End Region

#Region " Private Shared Class-level Singleton "

    Private Shared ms_FileName As Object = StringTable.Lookup(-1251856709)

    Private Shared _InputFile As DtaFileHelper.Sage50AccountsDtaFile = DtaFileHelper.Sage50AccountsDtaFile.PCTRANS

    ''' <summary>
    ''' Byte length of the buffer CreateEntry builds and the span BlankRecord works on, separate
    ''' from the record length used to open the file.
    ''' </summary>
    Private Shared _FileSize As Integer = 131

    ''' <summary>
    ''' Stays Nothing until CreateEntry or EnsureOpen calls GetPCTransFile.
    ''' </summary>
    Private Shared _Instance As TransactionFile = Nothing

    Private Shared _Backup As Boolean = False

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Lets CreateEntry build a plain value holder without opening a file.
    ''' </summary>
    Private Sub New()

    End Sub

    Protected Sub New(ByVal fname As String, ByVal fnum As Integer)

        MyBase.New(fname, fnum)

    End Sub

#End Region

#Region " Accessors "

    Friend Function GetBatchNumber() As Integer
        Return _batchNumber
    End Function

    Friend Sub SetBatchNumber(ByVal Value As Integer)
        _batchNumber = Value
    End Sub

    Friend Function GetEntryType() As Integer
        Return _entryType
    End Function

    Friend Sub SetEntryType(ByVal Value As Integer)
        _entryType = Value
    End Sub

    Friend Function GetEntryDate() As Date
        Return _entryDate
    End Function

    Friend Sub SetEntryDate(ByVal Value As Date)
        _entryDate = Value
    End Sub

    Friend Function GetPeriodNumber() As Integer
        Return _periodNumber
    End Function

    Friend Sub SetPeriodNumber(ByVal Value As Integer)
        _periodNumber = Value
    End Sub

    Friend Function GetSequenceNumber() As Integer
        Return _sequenceNumber
    End Function

    Friend Sub SetSequenceNumber(ByVal Value As Integer)
        _sequenceNumber = Value
    End Sub

    Friend Function GetEntryCount() As Integer
        Return _entryCount
    End Function

    Friend Sub SetEntryCount(ByVal Value As Integer)
        _entryCount = Value
    End Sub

#End Region

#Region " Factory Method "

    Friend Shared Function CreateEntry(ByVal BatchNumber As Integer, _
                                       ByVal EntryType As Integer, _
                                       ByVal EntryDate As Date, _
                                       ByVal PeriodNumber As Integer, _
                                       ByVal SequenceNumber As Integer)

        Dim t As New TransactionFile

        t.SetBatchNumber(BatchNumber)
        t.SetEntryType(EntryType)
        t.SetEntryDate(EntryDate)
        t.SetPeriodNumber(PeriodNumber)
        t.SetSequenceNumber(SequenceNumber)

        GetPCTransFile()
        ' Reloads records into the new instance so the count below reflects the file as it is now.
        _Instance.ReadRecords(-1, -1)

        ' The entry count is the file's record count plus one.
        t.SetEntryCount(_Instance.Records.Count + 1)

        ' An upper bound of _FileSize - 1 gives exactly 131 bytes, zero except where the writes
        ' below place fields.
        Dim RecordData(_FileSize - 1) As Byte

        DtaFileHelper.WriteInt32(RecordData, t.GetEntryCount(), 0)
        DtaFileHelper.WriteInt32(RecordData, t.GetPeriodNumber(), 12)
        DtaFileHelper.WriteInt32(RecordData, t.GetSequenceNumber(), 16)
        DtaFileHelper.WriteDate(RecordData, t.GetEntryDate(), 24)
        DtaFileHelper.WriteInt32(RecordData, t.GetEntryType(), 26)

        ' Read once so the stamps at offsets 98 and 106 hold the same time.
        Dim currenttime As DateTime = System.DateTime.Now

        DtaFileHelper.WriteDateTime(RecordData, currenttime, 98)
        DtaFileHelper.WriteDateTime(RecordData, currenttime, 106)

        _Instance.WriteRecord(RecordData, DataFile.WriteMode.Save)

        Return t

    End Function

    Friend Shared Sub EnsureOpen()

        GetPCTransFile()

        _Instance.ReadRecords(-1, -1)

        _Backup = True
    End Sub

#End Region

#Region " Private Shared Instance "

    ''' <summary>
    ''' Each call discards the previous instance and any records it had loaded.
    ''' </summary>
    Private Shared Sub GetPCTransFile()
        _Instance = New TransactionFile(ms_FileName, DtaFileHelper.GetRecordLength(_InputFile))
    End Sub

#End Region

#Region " Record Lookup and Blanking "

    Friend Shared Function FindRecordNumber(ByVal EntryType As Integer) As Integer

        ' LineNumber is 1-based while Records is 0-based, hence the minus one; for example, a type
        ' match in the second record returns that record's number at offset 0, and 0 means no
        ' match or an empty list.
        For LineNumber As Integer = 1 To _Instance.Records.Count
            If DtaFileHelper.ReadInt32(_Instance.Records(LineNumber - 1), 26) = EntryType Then
                Return DtaFileHelper.ReadInt32(_Instance.Records(LineNumber - 1), 0)
            End If
        Next

        Return 0

    End Function

    Friend Shared Sub BlankRecord(ByVal LineNumber As Integer)

        ' With _FileSize of 131 this is 130 characters, so bytes 0 to 129 are overwritten and the
        ' last byte keeps its value.
        Dim RecordData As String = New String(Chr(255), _FileSize - 1)

        DtaFileHelper.WriteField(_Instance.Records(LineNumber - 1), RecordData, 0, _FileSize - 1)

        _Instance.WriteRecord(_Instance.Records(LineNumber - 1), LineNumber, DataFile.WriteMode.Save)

    End Sub

#End Region

End Class
