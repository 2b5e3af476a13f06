Imports AdvantageCommonCode

''' <summary>
''' Knows the accounts package's data files (.DTA) that the program reads and writes directly:
''' their record lengths and field offsets, and how text and numbers sit in a record. Only the
''' layouts the program's own code states are known; asking for another one is refused.
''' </summary>
Friend Module DtaFileHelper

    Friend Enum Sage50AccountsDtaFile
        ACCESSDATA
        BANK
        BNKINDEX
        BNKREMDA
        CHECK_DATA
        CNTHISDA
        CNTHISIX
        COMMUNICATION_ADDRESS
        COMMUNICATION_ADDRESS_INDEX
        FINBDG
        FINBDGIX
        FINBDGNOMIX
        HEADER
        INVITEM
        INVOICE
        INVRECIT
        INVRECUR
        NOMINAL
        NOMINDEX
        PCONTRNS
        PCONTRNX
        PCTRANIX
        PCTRANS
        PCTRNAIX
        PCTRNCIX
        PCTRNPIX
        PCTRNPOX
        PCTRNSAX
        PCTRNSIX
        POPRECIT
        POPRECUR
        PRICE
        PRICEIDX
        PUOITEM
        PUORDER
        PURCHASE
        PURCHASEDA_ACCOUNT_INDEX
        PURDA
        PURDAIDX
        PURINDEX
        QUEUE
        RECUR
        SALDA
        SALDAIDX
        SALES
        SALESDA_ACCOUNT_INDEX
        SALINDEX
        SAOITEM
        SAORDER
        SOPRECIT
        SOPRECUR
        SPLIT
        SPLITIDX
        STOCK
        TABLEMETADATA
        USAGE
    End Enum

    ''' <summary>
    ''' The stage of an account change the data-file rewrites run at: SYNC before the change
    ''' (Before), AUTO after it (After); RENAME a code change (Initiate), MERGE a merge (Migrate);
    ''' CREATE_NEW_SAGE_RECORDS writes the renamed records.
    ''' </summary>
    Friend Enum AccountStage
        None
        SYNC
        Before = SYNC
        AUTO
        After = AUTO
        RENAME
        Initiate = RENAME
        MERGE
        Migrate = MERGE
        CREATE_NEW_SAGE_RECORDS
    End Enum

    Friend Enum RecordField
        AccountReference
        CommAddress
        G_NL
        NominalCode
        POSTED
        PUR_DA_ACCOUNT_REF
        PUR_DA_DEFAULT_FLAG
        PUR_DA_NAME
        PURCHASE_DA_FLAG
        QueueEntryType
        RECTYPE
        RecurBankCode
        RecurNominalCode
        STATUS
        TUBMATCH
    End Enum

    ''' <summary>Record lengths stated by the program's own file classes.</summary>
    Private ReadOnly recordLengths As New Dictionary(Of Sage50AccountsDtaFile, Integer) From {
        {Sage50AccountsDtaFile.PCTRANS, 131},
        {Sage50AccountsDtaFile.CHECK_DATA, 264},
        {Sage50AccountsDtaFile.PCTRNSIX, 8},
        {Sage50AccountsDtaFile.PCTRNPOX, 8},
        {Sage50AccountsDtaFile.PCTRNCIX, 8},
        {Sage50AccountsDtaFile.PCTRNPIX, 8},
        {Sage50AccountsDtaFile.PCTRNSAX, 8},
        {Sage50AccountsDtaFile.PCTRNAIX, 8}}

    Friend Function GetRecordLength(ByVal file As Sage50AccountsDtaFile) As Integer
        If Not recordLengths.ContainsKey(file) Then
            Throw New RecoverableException("The record layout of " & file.ToString() & " is not known.")
        End If
        Return recordLengths(file)
    End Function

    Friend Function GetFieldOffset(ByVal field As RecordField) As Integer
        Throw New RecoverableException("The position of " & field.ToString() & " is not known.")
    End Function

    ''' <summary>The position of a field in a record of the named table.</summary>
    Friend Function GetFieldOffset(ByVal tableName As String, ByVal fieldName As String) As Integer
        Throw New RecoverableException("The position of " & fieldName & " in " & tableName & " is not known.")
    End Function

    ''' <summary>The text held in length bytes from offset, one byte a character.</summary>
    Friend Function ReadField(ByVal record As Byte(), ByVal offset As Integer, ByVal length As Integer) As String
        Return System.Text.Encoding.Default.GetString(record, offset, length)
    End Function

    ''' <summary>Puts text, cut or padded to length bytes, at offset.</summary>
    Friend Sub WriteField(ByVal record As Byte(), ByVal text As String, ByVal offset As Integer, ByVal length As Integer)
        Dim bytes As Byte() = System.Text.Encoding.Default.GetBytes(text.PadRight(length).Substring(0, length))
        Array.Copy(bytes, 0, record, offset, length)
    End Sub

    Friend Sub setByteInByteArray(ByVal record As Byte(), ByVal offset As Integer, ByVal value As Byte)
        record(offset) = value
    End Sub

    ''' <summary>Text padded with spaces and cut to length characters.</summary>
    Friend Function fixStringLength(ByVal text As String, ByVal length As Integer) As String
        Return text.PadRight(length).Substring(0, length)
    End Function

    ''' <summary>Text cut or padded to length bytes, as WriteField puts it in a record.</summary>
    Friend Function ToFixedBytes(ByVal text As String, ByVal length As Integer) As Byte()
        Return System.Text.Encoding.Default.GetBytes(text.PadRight(length).Substring(0, length))
    End Function

    Friend Function BytesEqual(ByVal first As Byte(), ByVal second As Byte()) As Boolean
        Return first.SequenceEqual(second)
    End Function

    ''' <summary>The four-byte integer at offset, least significant byte first.</summary>
    Friend Function ReadInt32(ByVal record As Byte(), ByVal offset As Integer) As Integer
        Return BitConverter.ToInt32(record, offset)
    End Function

    ''' <summary>Puts a four-byte integer at offset, least significant byte first.</summary>
    Friend Sub WriteInt32(ByVal record As Byte(), ByVal value As Integer, ByVal offset As Integer)
        Array.Copy(BitConverter.GetBytes(value), 0, record, offset, 4)
    End Sub

    ''' <summary>Puts a date at offset as two bytes: its day number counted from 1 January 1900.</summary>
    Friend Sub WriteDate(ByVal record As Byte(), ByVal value As Date, ByVal offset As Integer)
        Array.Copy(BitConverter.GetBytes(CUShort((value.Date - New Date(1900, 1, 1)).TotalDays)), 0, record, offset, 2)
    End Sub

    ''' <summary>Puts a date and time at offset as eight bytes (an OLE automation date).</summary>
    Friend Sub WriteDateTime(ByVal record As Byte(), ByVal value As DateTime, ByVal offset As Integer)
        Array.Copy(BitConverter.GetBytes(value.ToOADate()), 0, record, offset, 8)
    End Sub


    ''' <summary>The four-byte number at a position of a block of records (ReadInt32).</summary>
    Friend Function GetValueFromFilePosition(ByVal data As Byte(), ByVal position As Integer) As Integer
        Return ReadInt32(data, position)
    End Function

    ''' <summary>Puts a four-byte number at a position of a block of records (WriteInt32).</summary>
    Friend Sub SetValueInFilePosition(ByVal data As Byte(), ByVal value As Integer, ByVal position As Integer)
        WriteInt32(data, value, position)
    End Sub

    ''' <summary>The file name of a data file of the accounts folder.</summary>
    Friend Function SageDtaFilesNamesList(ByVal file As Sage50AccountsDtaFile) As String
        Return file.ToString() & StringTable.Lookup(-1251491432)
    End Function

End Module
