''' <summary>
''' Keeps numbered sequences in a fixed-record data file. IncrementSequence opens a new instance and
''' reads its records. For each record whose Int32 at offset 0 equals the sequence type, it adds one
''' to the Int32 at offset 4, stamps the current time at offset 84 and writes the record back at its
''' 1-based position. It returns 0 when no record matches.
''' </summary>
Friend NotInheritable Class NumberSequenceFile
    Inherits DataFile

    Private Shared fileName As Object = StringTable.Lookup(-1251980992)
    Private Shared fileType As DtaFileHelper.Sage50AccountsDtaFile = DtaFileHelper.Sage50AccountsDtaFile.TABLEMETADATA
    Private Shared instance As NumberSequenceFile = Nothing

    Private Sub New()
    End Sub

    Protected Sub New(ByVal path As String, ByVal recordSize As Integer)
        MyBase.New(path, recordSize)
    End Sub

    Friend Shared Function IncrementSequence(ByVal sequence As TALLEREX.Constants.SequenceType) As Integer
        Dim i As Integer
        Dim nextValue As Integer = 0
        OpenFile()
        instance.ReadRecords(-1, -1)
        For i = 0 To instance.Records.Count - 1
            If DtaFileHelper.ReadInt32(instance.Records(i), 0) = sequence Then
                nextValue = DtaFileHelper.ReadInt32(instance.Records(i), 4) + 1
                DtaFileHelper.WriteInt32(instance.Records(i), nextValue, 4)
                DtaFileHelper.WriteDate(instance.Records(i), DateTime.Now, 84)
                instance.WriteRecord(instance.Records(i), i + 1, DataFile.WriteMode.Update)
            End If
        Next
        Return nextValue
    End Function

    Private Shared Sub OpenFile()
        ' Replaces the shared instance on every call, so each increment works on freshly read
        ' records.
        instance = New NumberSequenceFile(CStr(fileName), DtaFileHelper.GetRecordLength(fileType))
    End Sub

End Class
