''' <summary>
''' A data file of the accounts made of fixed-length records, numbered from 1. The records can be
''' read, changed in place, sorted and saved back whole.
''' </summary>
Friend Class DataFile

    Friend Enum WriteMode
        Update
        Overwrite
        Append
    End Enum

    Private ReadOnly path As String
    Private ReadOnly recordLength As Integer

    ''' <summary>The records Save writes back.</summary>
    Friend Property Records As List(Of Byte())
    ''' <summary>While set, the file is not written.</summary>
    Friend Property IsReadOnly As Boolean

    Friend Sub New(ByVal path As String, ByVal recordLength As Integer)
        Me.path = path
        Me.recordLength = recordLength
    End Sub

    ''' <summary>Reads a data file of the company's accounts by its name and kind.</summary>
    Friend Shared Function ReadRecords(ByVal fileName As String, ByVal fileType As DtaFileHelper.Sage50AccountsDtaFile, ByVal first As Integer, ByVal count As Integer) As List(Of Byte())
        Dim folder As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547)
        Return New DataFile(folder & fileName & StringTable.Lookup(-1251491432), DtaFileHelper.GetRecordLength(fileType)).ReadRecords(first, count)
    End Function

    ''' <summary>count records from record first on; -1 for first means from the start, -1 for count to the end.</summary>
    Friend Function ReadRecords(ByVal first As Integer, ByVal count As Integer) As List(Of Byte())
        Dim data As Byte() = IO.File.ReadAllBytes(path)
        Dim total As Integer = data.Length \ recordLength
        Dim fromRecord As Integer = If(first = -1, 1, first)
        Dim toRecord As Integer = If(count = -1, total, Math.Min(fromRecord + count - 1, total))
        Dim list As New List(Of Byte())
        For number As Integer = fromRecord To toRecord
            Dim record(recordLength - 1) As Byte
            Array.Copy(data, (number - 1) * recordLength, record, 0, recordLength)
            list.Add(record)
        Next
        Return list
    End Function

    ''' <summary>Writes record number in place, or after the last record when appending.</summary>
    Friend Sub WriteRecord(ByVal record As Byte(), ByVal number As Integer, ByVal mode As WriteMode)
        CheckWritable()
        Using stream As New IO.FileStream(path, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
            stream.Position = If(mode = WriteMode.Append, (stream.Length \ recordLength) * recordLength, CLng(number - 1) * recordLength)
            stream.Write(record, 0, recordLength)
        End Using
    End Sub

    ''' <summary>Removes record number; the records after it move up one place.</summary>
    Friend Sub DeleteRecord(ByVal number As Integer)
        Records = ReadRecords(-1, -1)
        Records.RemoveAt(number - 1)
        Save()
    End Sub

    ''' <summary>Orders Records by the text held in length bytes from offset.</summary>
    Friend Sub SortRecords(ByVal offset As Integer, ByVal length As Integer)
        Records = Records.OrderBy(Function(r) DtaFileHelper.ReadField(r, offset, length), StringComparer.Ordinal).ToList()
    End Sub

    ''' <summary>Writes Records over the whole file.</summary>
    Friend Sub Save()
        CheckWritable()
        IO.File.WriteAllBytes(path, Records.SelectMany(Function(r) r).ToArray())
    End Sub

    Private Sub CheckWritable()
        If IsReadOnly Then Throw New IO.IOException(path & " is open read-only.")
    End Sub

End Class
