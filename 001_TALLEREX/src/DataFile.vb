''' <summary>
''' A data file of fixed-length records, numbered from 1, read and written in place.
''' </summary>
Friend Class DataFile

    Friend Enum WriteMode
        Overwrite
        Append
    End Enum

    Private ReadOnly path As String
    Private ReadOnly recordLength As Integer

    Friend Sub New(ByVal path As String, ByVal recordLength As Integer)
        Me.path = path
        Me.recordLength = recordLength
    End Sub

    ''' <summary>Records first to last (numbered from 1); -1 for either means from the start or to the end.</summary>
    Friend Function ReadRecords(ByVal first As Integer, ByVal last As Integer) As List(Of Byte())
        Dim data As Byte() = IO.File.ReadAllBytes(path)
        Dim count As Integer = data.Length \ recordLength
        Dim fromRecord As Integer = If(first = -1, 1, first)
        Dim toRecord As Integer = If(last = -1, count, Math.Min(last, count))
        Dim records As New List(Of Byte())
        For number As Integer = fromRecord To toRecord
            Dim record(recordLength - 1) As Byte
            Array.Copy(data, (number - 1) * recordLength, record, 0, recordLength)
            records.Add(record)
        Next
        Return records
    End Function

    ''' <summary>Overwrites record number with the bytes given, or adds them after the last record.</summary>
    Friend Sub WriteRecord(ByVal record As Byte(), ByVal number As Integer, ByVal mode As WriteMode)
        Using stream As New IO.FileStream(path, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
            stream.Position = If(mode = WriteMode.Append, (stream.Length \ recordLength) * recordLength, CLng(number - 1) * recordLength)
            stream.Write(record, 0, recordLength)
        End Using
    End Sub

    ''' <summary>Removes record number; the records after it move up one place.</summary>
    Friend Sub DeleteRecord(ByVal number As Integer)
        Dim records As List(Of Byte()) = ReadRecords(-1, -1)
        records.RemoveAt(number - 1)
        IO.File.WriteAllBytes(path, records.SelectMany(Function(r) r).ToArray())
    End Sub

End Class
