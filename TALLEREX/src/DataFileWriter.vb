''' <summary>
''' Maintains a binary batch file of fixed-length records, each holding two 32-bit integers keyed by
''' the first. All state is shared, and each entry point builds a fresh _batch over the file and
''' rereads it before acting. WriteRecord appends a record, sorts and saves. FlagRecord finds a job
''' number with FindRecordIndex and deletes the matching record from the loaded list.
''' </summary>
Friend NotInheritable Class DataFileWriter

   Inherits DataFile

   Private Shared _batchFileName As Object = ""
   Private Shared _fileForBatch As DtaFileHelper.Sage50AccountsDtaFile = DtaFileHelper.Sage50AccountsDtaFile.PCTRNPOX
   Private Shared _fileRecordLength As Integer = 8

   Private Shared _batch As DataFileWriter = Nothing
   Private Shared _lastBatchDBAccessedHasNoPendingChanges As Boolean = False

   Private Sub New()
   End Sub

   Protected Sub New(path As String, recordLength As Integer)
      MyBase.New(path, recordLength)
   End Sub

   Friend Shared Sub WriteRecord(AdvantageJobNumber As Integer, CustomerOrVendorID As Integer)
      doInitializeBeforeMakingUpdates()

      _batch.ReadRecords(-1, -1)

      ' The record is eight bytes: the job number at offset 0 and the customer or vendor ID at
      ' offset 4.
      Dim r(_fileRecordLength - 1) As Byte

      DtaFileHelper.WriteInt32(r, AdvantageJobNumber, 0)
      DtaFileHelper.WriteInt32(r, CustomerOrVendorID, 4)

      _batch.Records.Add(r)

      ' The arguments match the job number's offset and width. WriteRecord then saves the whole
      ' list back to the file.
      _batch.SortRecords(0, 4)

      _batch.Save()
   End Sub

   Friend Shared Sub Start()
      doInitializeBeforeMakingUpdates()

      _batch.ReadRecords(-1, -1)

      _lastBatchDBAccessedHasNoPendingChanges = True
   End Sub

   Private Shared Sub doInitializeBeforeMakingUpdates()
      _batch = New DataFileWriter(CStr(_batchFileName), DtaFileHelper.GetRecordLength(_fileForBatch))
   End Sub

   Friend Shared Sub FlagRecord(AdvantageJobNumber As Integer)
      ' Start sets this flag and no code in this class clears it, so only the first FlagRecord
      ' call rebuilds and rereads _batch.
      If Not _lastBatchDBAccessedHasNoPendingChanges Then
         Start()
      End If

      Dim r = FindRecordIndex(AdvantageJobNumber)
      ' FindRecordIndex returns 0 when nothing matches, so only a positive 1-based position
      ' reaches DeleteRecord.
      If r > 0 Then
         _batch.DeleteRecord(r)
      End If
   End Sub

   ''' <summary>
   ''' Returns the 1-based position of the first record whose integer at offset 0 equals the
   ''' argument, or 0 if none does or the list is empty.
   ''' </summary>
   Friend Shared Function FindRecordIndex(AdvantageJobNumber As Integer) As Integer
      For x = 1 To _batch.Records.Count
         ' For example, with job numbers 5 and 9 in the list, searching for 9 returns 2 and
         ' searching for 7 returns 0.
         If DtaFileHelper.ReadInt32(_batch.Records(x - 1), 0) = AdvantageJobNumber Then
            FindRecordIndex = x
            Exit Function
         End If
      Next

      FindRecordIndex = 0
   End Function

End Class
