#Region "Imports statements"

#End Region

''' <summary>
''' Writes fixed-length records to a single shared ledger file instance held in shared fields.
''' </summary>
Friend Class DtaFileWriter
    Inherits DataFile

    Private Shared sage50SystemDataFilePassword As Object = "<DATA_FILE_PASSWORD>"
    Private Shared datafile As DtaFileHelper.Sage50AccountsDtaFile = DtaFileHelper.Sage50AccountsDtaFile.PCTRNPIX
    Private Shared sage50SystemDataRecordLength As Integer = 8

    ''' <summary>
    ''' Each record holds two Int32 values, at byte offsets 0 and 4.
    ''' </summary>
    Private Const tsTimesheetIDOffset As Integer = 0
    Private Const tsLopRef1Offset As Integer = 4

    Private Shared ledgerFile As DtaFileWriter = Nothing
    Private Shared updateInProgres As Boolean = False

    ''' <summary>
    ''' Instances are only created through createAndOpenLedgerFile; callers use the shared members.
    ''' </summary>
    Private Sub New()

    End Sub

    Protected Sub New(password As String, recordLength As Integer)
        MyBase.New(password, recordLength)
    End Sub

    ''' <summary>
    ''' Opens a new instance and clears its in-memory records, so this record is the one added
    ''' before the header and data are saved.
    ''' </summary>
    Friend Shared Sub AddRecord(timesheetID As Integer, leadOnRef1ID As Integer)

        'Open the ledger file
        createAndOpenLedgerFile()

        'Before adding new records, clear any old ones out
        ledgerFile.ReadRecords(-1, -1)

        'Now set up a new byte array for holding the literal data bytes before adding to the dictionary file
        Dim valueByteArray() As Byte
        ReDim valueByteArray(0 To sage50SystemDataRecordLength - 1)

        'Timesheet ID
        DtaFileHelper.WriteInt32(valueByteArray, timesheetID, tsTimesheetIDOffset)

        'Lead-on reference
        DtaFileHelper.WriteInt32(valueByteArray, leadOnRef1ID, tsLopRef1Offset)

        'Finally add the newly populated record to the dictionary file
        ledgerFile.Records.Add(valueByteArray)

        ledgerFile.SortRecords(0, 4)
        ledgerFile.Save()

    End Sub

    Friend Shared Sub OpenFile()

        'Open the ledger file
        createAndOpenLedgerFile()

        'Clear any old records out
        ledgerFile.ReadRecords(-1, -1)

        updateInProgres = True

    End Sub

    ''' <summary>
    ''' Each call replaces the shared ledgerFile, dropping any records held by the previous
    ''' instance.
    ''' </summary>
    Private Shared Sub createAndOpenLedgerFile()
        ledgerFile = New DtaFileWriter(CStr(sage50SystemDataFilePassword), DtaFileHelper.GetRecordLength(datafile))
    End Sub

    Friend Shared Sub FlagRecordByKey(timesheetID As Integer)

        ' The first flag call opens and clears the file. Later calls reuse it while
        ' updateInProgres stays True.
        If updateInProgres = False Then
            OpenFile()
        End If

        Dim index As Integer = FindRecordIndex(timesheetID)

        ' Not-found returns 0, so that case is skipped. The index passed on is 1-based.
        If index > 0 Then
            ledgerFile.DeleteRecord(index)
        End If

    End Sub

    ''' <summary>
    ''' Returns the 1-based position of the first match, or 0 when none matches. The key is compared
    ''' against the Int32 stored at tsLopRef1Offset.
    ''' </summary>
    Friend Shared Function FindRecordIndex(timesheetID As Integer) As Integer
        Dim valueInt32 As Integer = 0

        Dim numberOfDataItemsInDictionary As Integer = ledgerFile.Records.Count

        'Loop through the records in the dictionary
        For cont = 1 To numberOfDataItemsInDictionary

            'Read the Int32 stored at the lookup offset
            valueInt32 = DtaFileHelper.ReadInt32(ledgerFile.Records.Item(cont - 1), tsTimesheetIDOffset)

            'Compare the int32 value with the key passed in
            If valueInt32 = timesheetID Then
                Return cont
            End If

        Next

        Return 0
    End Function

End Class
