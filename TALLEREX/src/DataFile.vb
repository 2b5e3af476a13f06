''' <summary>
''' A data file of the accounts made of fixed-length records, numbered from 1. A bare file name is
''' a file of the company's accounts data folder. The records can be read into Records, changed,
''' sorted and saved back whole, or written in place.
''' </summary>
Friend Class DataFile

    Friend Enum WriteMode
        Update
        Overwrite
        Save
        Append
        LOCKED
        UNLOCKED
    End Enum

    ''' <summary>Where a key was found: whether it was, and the number of the record holding it.</summary>
    Friend Structure SearchResult
        Friend IsFound As Boolean
        Friend foundValue As Integer
    End Structure

    Private ReadOnly path As String
    Private ReadOnly recordLength As Integer

    ''' <summary>The records last read, which Save writes back.</summary>
    Friend Property Records As New List(Of Byte())
    ''' <summary>While set, the file is not written.</summary>
    Friend Property IsReadOnly As Boolean

    Protected Sub New()
    End Sub

    Friend Sub New(ByVal path As String, ByVal recordLength As Integer)
        Me.path = If(IO.Path.IsPathRooted(path), path, AccountsFile(path))
        Me.recordLength = recordLength
    End Sub

    ''' <summary>The path of a data file in the company's accounts data folder.</summary>
    Private Shared Function AccountsFile(ByVal fileName As String) As String
        Return AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547) & fileName & StringTable.Lookup(-1251491432)
    End Function

    ''' <summary>Reads a data file of the company's accounts by its name and kind.</summary>
    Friend Shared Function ReadRecords(ByVal fileName As String, ByVal fileType As DtaFileHelper.Sage50AccountsDtaFile, ByVal first As Integer, ByVal count As Integer) As List(Of Byte())
        Return New DataFile(fileName, DtaFileHelper.GetRecordLength(fileType)).ReadRecords(first, count)
    End Function

    ''' <summary>
    ''' Reads count records from record first on into Records; -1 for first means from the start, -1
    ''' for count to the end. A file not there yet holds no records.
    ''' </summary>
    Friend Function ReadRecords(ByVal first As Integer, ByVal count As Integer) As List(Of Byte())
        Dim data As Byte() = If(IO.File.Exists(path), IO.File.ReadAllBytes(path), New Byte() {})
        Dim total As Integer = data.Length \ recordLength
        Dim fromRecord As Integer = If(first = -1, 1, first)
        Dim toRecord As Integer = If(count = -1, total, Math.Min(fromRecord + count - 1, total))
        Records = New List(Of Byte())
        For number As Integer = fromRecord To toRecord
            Dim record(recordLength - 1) As Byte
            Array.Copy(data, (number - 1) * recordLength, record, 0, recordLength)
            Records.Add(record)
        Next
        Return Records
    End Function

    ''' <summary>The record of that number (from 1).</summary>
    Friend Function ReadRecord(ByVal number As Integer) As Byte()
        Return ReadRecords(number, 1)(0)
    End Function

    ''' <summary>The first record (numbered from 1) whose text in length bytes from offset is the key.</summary>
    Friend Shared Function sequentialSearch(ByVal records As List(Of Byte()), ByVal key As String, ByVal offset As Integer, ByVal length As Integer) As SearchResult
        Dim index As Integer = records.FindIndex(Function(r) DtaFileHelper.ReadField(r, offset, length) = key)
        Return New SearchResult With {.IsFound = index >= 0, .foundValue = index + 1}
    End Function

    ''' <summary>Writes record number in place.</summary>
    Friend Sub WriteRecord(ByVal record As Byte(), ByVal number As Integer, ByVal mode As WriteMode)
        CheckWritable()
        Using stream As New IO.FileStream(path, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
            stream.Position = CLng(number - 1) * recordLength
            stream.Write(record, 0, recordLength)
        End Using
    End Sub

    ''' <summary>Adds the record after the last one.</summary>
    Friend Sub WriteRecord(ByVal record As Byte(), ByVal mode As WriteMode)
        CheckWritable()
        Using stream As New IO.FileStream(path, IO.FileMode.Append, IO.FileAccess.Write)
            stream.Write(record, 0, recordLength)
        End Using
    End Sub

    ''' <summary>Removes record number; the records after it move up one place.</summary>
    Friend Sub DeleteRecord(ByVal number As Integer)
        ReadRecords(-1, -1)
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


    ''' <summary>The company's accounts data folder, as the data files' paths begin.</summary>
    Friend Shared Function GetSageAccountsDirectoryPath() As String
        Return AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547)
    End Function

    ''' <summary>Marks record number deleted: its deleted flag set to 1.</summary>
    Friend Sub deleteSingleRecordBySettingDeletedFlag(ByVal number As Integer)
        setDeletedFlag(number, 1)
    End Sub

    ''' <summary>
    ''' Puts flag in record number's deleted-flag field and writes the record in place. A record the
    ''' file does not hold, or a file whose flag position is not known, is refused (RecoverableException).
    ''' </summary>
    Friend Function setDeletedFlag(ByVal number As Integer, ByVal flag As Byte) As Boolean
        Dim found As List(Of Byte()) = ReadRecords(number, 1)
        If number < 1 OrElse found.Count = 0 Then Throw New AdvantageCommonCode.RecoverableException("Record " & number & " is not in " & path & ".")
        found(0)(DtaFileHelper.GetFieldOffset(IO.Path.GetFileNameWithoutExtension(path), "DELETED_FLAG")) = flag
        WriteRecord(found(0), number, WriteMode.Update)
        Return True
    End Function

End Class
