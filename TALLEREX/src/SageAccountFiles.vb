' Renames an account reference from code.ACCOUNT_REF to code.new_ACCOUNT_REF across fixed-length
' record data files in a folder built from a setting plus a fixed suffix. For bank and nominal
' accounts, the whole index is read and the entry is found by its space-padded 8-character key.
' The record number is taken from that entry, the key is renamed, and the index is re-sorted and
' rewritten; the record number then locates the data record to rename. Budget and recurring files
' are scanned and every matching record is renamed in place. RemoveDeletedNominals and
' AdjustNominalIndex compact the nominal file and shift index record numbers. RecordFile(Of T)
' gives random access to fixed-size structures, opening and closing a VB file number on each call.
Imports System.IO
Imports AdvantageCommonCode

'''Support for the Sage 50 Nominal codes transfer
Module SageAccountFiles

    '''Changes the given nominal code name, new and old, in the standing orders
    Friend Sub UpdateBankAccounts(ByVal code As NominalFunctions.NominalCode)
        ' The empty NONE entry writes a separator in the log before the informational rename
        ' message.
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251699819) + code.ACCOUNT_REF + " to " + code.new_ACCOUNT_REF, 0, 0, 0)
        Dim folder As String = Settings.getValue(StringTable.Lookup(-1251483457)) + StringTable.Lookup(-1251483547)
        ' The index must be updated first, because it supplies the data-file record number that
        ' UpdateBankRecord needs.
        Dim recordNumber As Integer = UpdateBankIndex(folder, code)
        UpdateBankRecord(folder, code, recordNumber)
    End Sub

    '''Changes the given nominal code name, new and old, in the nominal ledger
    Friend Sub UpdateNominalAccounts(ByVal code As NominalFunctions.NominalCode)
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251699868) + code.ACCOUNT_REF + " to " + code.new_ACCOUNT_REF, 0, 0, 0)
        Dim folder As String = Settings.getValue(StringTable.Lookup(-1251483457)) + StringTable.Lookup(-1251483547)
        Dim recordNumber As Integer = UpdateNominalIndex(folder, code)
        UpdateNominalRecord(folder, code, recordNumber)
    End Sub

    '''Changes the given nominal code name, new and old, in the Budgets
    Friend Sub UpdateBudgetAccounts(ByVal code As NominalFunctions.NominalCode)
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251699920) + code.ACCOUNT_REF + " to " + code.new_ACCOUNT_REF, 0, 0, 0)
        Dim folder As String = Settings.getValue(StringTable.Lookup(-1251483457)) + StringTable.Lookup(-1251483547)
        ' The three budget files are scanned independently by key, so their order does not matter,
        ' and none of them is re-sorted afterwards.
        UpdateBudgets(folder, code)
        UpdateBudgetIndex(folder, code)
        UpdateBudgetNominalIndex(folder, code)
    End Sub

    '''Changes the code name, new and old, in the standing orders
    Private Function UpdateBankIndex(ByVal folder As String, ByVal code As NominalFunctions.NominalCode) As Integer
        Dim indexFile As New DataFile(folder + StringTable.Lookup(-1251476547), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.BNKINDEX))
        Dim records As List(Of Byte()) = indexFile.ReadRecords(-1, -1)
        Dim position As Integer = FindBankIndex(records, code)
        ' The record number is a 32-bit integer at byte offset 9 of the index entry, after the
        ' 8-byte key.
        Dim recordNumber As Integer = DtaFileHelper.ReadInt32(records(position), 9)
        ' Appending eight spaces and cutting to eight pads short codes and truncates long ones:
        ' "1200" becomes "1200    ", and "ABCDEFGHIJ" becomes "ABCDEFGH".
        DtaFileHelper.WriteField(records(position), (code.new_ACCOUNT_REF + Space(8)).Substring(0, 8), 0, 8)
        ' DataFile record numbers are used one-based here, so list position p is record p + 1.
        indexFile.WriteRecord(records(position), position + 1, DataFile.WriteMode.Overwrite)
        SortBankIndex(records)
        ' The sorted list replaces the whole index file, so the in-place write above is superseded
        ' by this full rewrite.
        WriteBankIndex(folder, records)
        Return recordNumber
    End Function

    '''Changes the code name, new and old, in the standing orders
    Private Sub UpdateBankRecord(ByVal folder As String, ByVal code As NominalFunctions.NominalCode, ByVal recordNumber As Integer)
        Dim bankFile As New DataFile(folder + StringTable.Lookup(-1251476640), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.BANK))
        ' recordNumber comes straight from the index entry, so a stale index points this read and
        ' write at the wrong record.
        Dim record As Byte() = bankFile.ReadRecord(recordNumber)
        DtaFileHelper.WriteField(record, (code.new_ACCOUNT_REF + Space(8)).Substring(0, 8), 0, 8)
        bankFile.WriteRecord(record, recordNumber, DataFile.WriteMode.Overwrite)
    End Sub

    '''Changes the code name, new and old, in the nominal ledger
    Private Function UpdateNominalIndex(ByVal folder As String, ByVal code As NominalFunctions.NominalCode)
        Dim indexFile As New DataFile(folder + StringTable.Lookup(-1251699957), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.NOMINDEX))
        Dim records As List(Of Byte()) = indexFile.ReadRecords(-1, -1)
        Dim position As Integer = FindNominalIndex(records, code)
        Dim recordNumber As Integer = DtaFileHelper.ReadInt32(records(position), 9)
        DtaFileHelper.WriteField(records(position), (code.new_ACCOUNT_REF + Space(8)).Substring(0, 8), 0, 8)
        indexFile.WriteRecord(records(position), position + 1, DataFile.WriteMode.Overwrite)
        SortNominalIndex(records)
        WriteNominalIndex(folder, records)
        Return recordNumber
    End Function

    '''Sorts the nominal ledger
    Private Sub SortNominalIndex(ByRef records As List(Of Byte()))
        Dim swapped As Boolean = True
        Do While swapped
            swapped = False
            Dim j As Integer
            For i = 0 To records.Count - 2
                For j = i + 1 To records.Count - 1
                    If DtaFileHelper.ReadField(records(i), 0, 8) > DtaFileHelper.ReadField(records(j), 0, 8) Then
                        Dim temp As Byte() = records(i)
                        records(i) = records(j)
                        records(j) = temp
                        swapped = True
                    End If
                Next
            Next
        Loop
    End Sub

    '''Sorts the bank index
    Private Sub SortBankIndex(ByRef records As List(Of Byte()))
        Dim swapped As Boolean = True
        Do While swapped
            swapped = False
            Dim j As Integer
            For i = 0 To records.Count - 2
                For j = i + 1 To records.Count - 1
                    If DtaFileHelper.ReadField(records(i), 0, 8) > DtaFileHelper.ReadField(records(j), 0, 8) Then
                        Dim temp As Byte() = records(i)
                        records(i) = records(j)
                        records(j) = temp
                        swapped = True
                    End If
                Next
            Next
        Loop
    End Sub

    '''Changes the code name, new and old, in the nominal ledger
    Private Sub UpdateNominalRecord(ByVal folder As String, ByVal code As NominalFunctions.NominalCode, ByVal recordNumber As Integer)
        Dim nominalFile As New DataFile(folder + StringTable.Lookup(-1251515397), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.NOMINAL))
        Dim record As Byte() = nominalFile.ReadRecord(recordNumber)
        DtaFileHelper.WriteField(record, (code.new_ACCOUNT_REF + Space(8)).Substring(0, 8), 0, 8)
        nominalFile.WriteRecord(record, recordNumber, DataFile.WriteMode.Overwrite)
    End Sub

    '''Write out the nominal index file
    Private Sub WriteNominalIndex(ByVal folder As String, ByVal records As List(Of Byte()))
        Dim fileName As String = folder + StringTable.Lookup(-1251699957)
        ' The existing file is deleted first because WriteAllBytes is called in append mode.
        ' Without the delete, the records would be added after the old contents.
        If My.Computer.FileSystem.FileExists(fileName) Then My.Computer.FileSystem.DeleteFile(fileName)
        For Each record As Byte() In records
            ' Records are appended one after another with no header, so the file is exactly the
            ' concatenation of the fixed-length records in list order.
            My.Computer.FileSystem.WriteAllBytes(fileName, record, True)
        Next
    End Sub

    '''Write out the nominal data file
    Private Sub WriteNominalFile(ByVal folder As String, ByVal records As List(Of Byte()))
        ' Rewrites the nominal data file from the compacted list produced by
        ' RemoveDeletedNominals.
        Dim fileName As String = folder + StringTable.Lookup(-1251515397)
        If My.Computer.FileSystem.FileExists(fileName) Then My.Computer.FileSystem.DeleteFile(fileName)
        For Each record As Byte() In records
            My.Computer.FileSystem.WriteAllBytes(fileName, record, True)
        Next
    End Sub

    '''Write out the bank index file
    Private Sub WriteBankIndex(ByVal folder As String, ByVal records As List(Of Byte()))
        Dim fileName As String = folder + StringTable.Lookup(-1251476547)
        If My.Computer.FileSystem.FileExists(fileName) Then My.Computer.FileSystem.DeleteFile(fileName)
        For Each record As Byte() In records
            My.Computer.FileSystem.WriteAllBytes(fileName, record, True)
        Next
    End Sub

    '''Finds the index in the nominal ledger file of the nominal code
    Private Function FindNominalIndex(ByRef records As List(Of Byte()), ByVal code As NominalFunctions.NominalCode) As Integer
        ' Matching uses the padded string, so a code longer than eight characters is compared by
        ' its first eight only. Returns the zero-based list position of the first match.
        Dim codeBytes As Byte() = DtaFileHelper.ToFixedBytes(code.ACCOUNT_REF, 8)
        Dim paddedCode As String = (code.ACCOUNT_REF + Space(8)).Substring(0, 8)
        For i = 0 To records.Count - 1
            If DtaFileHelper.ReadField(records(i), 0, 8) = paddedCode Then
                Return i
            End If
        Next
        ' Throwing here stops UpdateNominalAccounts before any nominal file is modified.
        Throw New Exception("Sage 50 nominal ledger code not found")
    End Function

    '''Finds the index in the bank index file of the nominal code
    Private Function FindBankIndex(ByRef records As List(Of Byte()), ByVal code As NominalFunctions.NominalCode) As Integer
        ' Same search as FindNominalIndex over the bank index; only the first matching entry is
        ' returned.
        Dim codeBytes As Byte() = DtaFileHelper.ToFixedBytes(code.ACCOUNT_REF, 8)
        Dim paddedCode As String = (code.ACCOUNT_REF + Space(8)).Substring(0, 8)
        For i = 0 To records.Count - 1
            If DtaFileHelper.ReadField(records(i), 0, 8) = paddedCode Then
                Return i
            End If
        Next
        Throw New Exception("Sage 50 standing orders code not found")
    End Function

    '''Changes the given nominal code name, new and old, in the Budgets
    Private Sub UpdateBudgets(ByVal folder As String, ByVal code As NominalFunctions.NominalCode)
        Dim budgetFile As New DataFile(folder + StringTable.Lookup(-1251568847), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.FINBDG))
        Dim records As List(Of Byte()) = budgetFile.ReadRecords(-1, -1)
        ' Unlike the index searches, every budget record whose key at offset 0 matches is renamed,
        ' not just the first.
        For i = 0 To records.Count - 1
            Dim record As Byte() = records(i)
            If DtaFileHelper.ReadField(record, 0, 8) = (code.ACCOUNT_REF + Space(8)).Substring(0, 8) Then
                DtaFileHelper.WriteField(record, (code.new_ACCOUNT_REF + Space(8)).Substring(0, 8), 0, 8)
                ' Only matching records are rewritten, each at its one-based position i + 1, so
                ' the file order is unchanged.
                budgetFile.WriteRecord(record, i + 1, DataFile.WriteMode.Overwrite)
            End If
        Next
    End Sub

    '''Changes the given nominal code name, new and old, in the Budgets index
    Private Sub UpdateBudgetIndex(ByVal folder As String, ByVal code As NominalFunctions.NominalCode)
        Dim budgetFile As New DataFile(folder + StringTable.Lookup(-1251568828), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.FINBDGIX))
        Dim records As List(Of Byte()) = budgetFile.ReadRecords(-1, -1)
        For i = 0 To records.Count - 1
            Dim record As Byte() = records(i)
            ' In the budget index the key sits at byte offset 8, not at the start of the record.
            If DtaFileHelper.ReadField(record, 8, 8) = (code.ACCOUNT_REF + Space(8)).Substring(0, 8) Then
                DtaFileHelper.WriteField(record, (code.new_ACCOUNT_REF + Space(8)).Substring(0, 8), 8, 8)
                budgetFile.WriteRecord(record, i + 1, DataFile.WriteMode.Overwrite)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Changes the given nominal code name, new and old, in the Budgets nominal index
    ''' </summary>
    Private Sub UpdateBudgetNominalIndex(ByVal folder As String, ByVal code As NominalFunctions.NominalCode)
        Dim budgetFile As New DataFile(folder + StringTable.Lookup(-1251700026), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.FINBDGNOMIX))
        Dim records As List(Of Byte()) = budgetFile.ReadRecords(-1, -1)
        Dim record As Byte()
        Dim codeBytes As Byte()
        Dim j As Integer
        Dim oldCode As Byte() = DtaFileHelper.ToFixedBytes(code.ACCOUNT_REF, 8)
        For i = 0 To records.Count - 1
            record = records(i)
            ' A fresh 8-byte buffer is filled from record bytes 2 to 9, which is where this file
            ' keeps the code.
            codeBytes = New Byte(7) {}
            j = 0
            Do
                codeBytes(j) = record(j + 2)
                j = j + 1
            Loop While j <= 7
            ' Here the match is done on raw bytes against the fixed-width encoding of the old
            ' code, not on a decoded string.
            If DtaFileHelper.BytesEqual(codeBytes, oldCode) Then
                DtaFileHelper.WriteField(record, (code.new_ACCOUNT_REF + Space(8)).Substring(0, 8), 2, 8)
                budgetFile.WriteRecord(record, i + 1, DataFile.WriteMode.Overwrite)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds all unused nominal codes, returns a list of their one-based index into the file and removes them from the file
    ''' </summary>
    Friend Function RemoveDeletedNominals() As List(Of Integer)
        Logger.WriteLog(Logger.LogLevel.TRACE, "Entered NominalCodeTransfer.FindUnusedNominalCodes", 0, 0, 0)
        Dim removed As New List(Of Integer)
        Dim folder As String = Settings.getValue(StringTable.Lookup(-1251483457)) + StringTable.Lookup(-1251483547)
        Dim nominalFile As New DataFile(folder + StringTable.Lookup(-1251515397), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.NOMINAL))
        Dim records As List(Of Byte()) = nominalFile.ReadRecords(-1, -1)
        Dim position As Integer = 0
        ' Count is re-read on every pass because RemoveAt shrinks the list while it is being
        ' walked.
        Do While records.Count > position
            Dim record As Byte() = records(position)
            Dim deletedMarker As Byte = Convert.ToByte(255)
            ' A first byte of 255 marks a deleted record.
            If record(0) = deletedMarker Then
                ' position is not advanced after a removal, so the next record, which slides into
                ' this slot, is checked on the next pass; runs of deleted records are all caught.
                ' The number added is position + 1 in the list as it stands after earlier
                ' removals.
                records.RemoveAt(position)
                removed.Add(position + 1)
            Else
                position += 1
            End If
        Loop
        WriteNominalFile(folder, records)
        Return removed
    End Function

    ''' <summary>
    ''' Deletes the given unused nominal codes, updating the indexes in the remainder of the nominal ledger accordingly
    ''' </summary>
    Friend Sub AdjustNominalIndex(ByVal removed As List(Of Integer))
        Logger.WriteLog(Logger.LogLevel.TRACE, "Entered NominalCodeTransfer.DeleteUnusedNominalCodes", 0, 0, 0)
        Dim recordNumber As Integer
        Dim indexFile As DataFile
        Dim indexRecords As List(Of Byte())
        Dim i As Integer
        Dim record As Byte()
        Dim folder As String = Settings.getValue(StringTable.Lookup(-1251483457)) + StringTable.Lookup(-1251483547)
        indexFile = New DataFile(folder + StringTable.Lookup(-1251699957), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.NOMINDEX))
        indexRecords = indexFile.ReadRecords(-1, -1)
        i = 0
        Do While indexRecords.Count > i
            If DtaFileHelper.ReadField(indexRecords(i), 0, 8) = StringTable.Lookup(-1251480440) Then
                ' i is not advanced after a removal, so the entry that slides into slot i is
                ' checked next.
                indexRecords.RemoveAt(i)
            Else
                For Each removedNumber As Integer In removed
                    ' The record number is re-read on each pass, so decrements accumulate. For
                    ' example, record 10 with removed numbers {3, 5} gives 10 > 3, so 9; then 9 >
                    ' 5, so 8.
                    recordNumber = DtaFileHelper.ReadInt32(indexRecords(i), 9)
                    If recordNumber > removedNumber Then
                        record = indexRecords(i)
                        ' WriteInt32 alters the byte array in place, so the assignment back into
                        ' the list stores the same array.
                        DtaFileHelper.WriteInt32(record, recordNumber - 1, 9)
                        indexRecords(i) = record
                    End If
                Next
                i = i + 1

            End If
        Loop
        WriteNominalIndex(folder, indexRecords)
    End Sub

    ''' <summary>
    ''' Renames the nominal code field in every record of the given file type, where the file name
    ''' is the enum member name plus a fixed suffix. PadRight pads but does not truncate, so a code
    ''' longer than eight characters never equals the 8-character field and nothing changes.
    ''' </summary>
    Friend Sub ReplaceAccountCode(ByVal fileType As DtaFileHelper.Sage50AccountsDtaFile, ByVal folder As String, ByVal oldCode As String, ByVal newCode As String)
        Dim accountFile As New DataFile(folder + fileType.ToString() + StringTable.Lookup(-1251491432), DtaFileHelper.GetRecordLength(fileType))
        Dim data As List(Of Byte()) = accountFile.ReadRecords(-1, -1)
        Dim i As Integer
        Dim record As Byte()
        For i = 0 To data.Count - 1
            record = data(i)
            If DtaFileHelper.ReadField(record, DtaFileHelper.GetFieldOffset(DtaFileHelper.RecordField.NominalCode), 8) = oldCode.PadRight(8) Then
                DtaFileHelper.WriteField(record, newCode.PadRight(8), DtaFileHelper.GetFieldOffset(DtaFileHelper.RecordField.NominalCode), 8)
                data(i) = record
            End If
        Next
        ' The records were modified in place in the list read from accountFile; Save is the step
        ' that carries them back to disk.
        accountFile.Save()
    End Sub

    ''' <summary>
    ''' Renames both the nominal code field and the bank code field of recurring entries. Each field
    ''' is checked separately, so one record can have both fields renamed.
    ''' </summary>
    Friend Sub UpdateRecurringEntries(ByVal code As NominalFunctions.NominalCode)
        Dim name As String = Settings.getValue(StringTable.Lookup(-1251483457)) + StringTable.Lookup(-1251483547)
        Dim recurFile As _
            New DataFile(name + StringTable.Lookup(-1251700113), _
            DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.RECUR))
        Dim data As List(Of Byte()) = recurFile.ReadRecords(-1, -1)
        Dim di As Integer
        Dim node As Byte()
        For di = 0 To data.Count - 1
            node = data(di)
            If DtaFileHelper.ReadField(node, DtaFileHelper.GetFieldOffset(DtaFileHelper.RecordField.RecurNominalCode), 8) = code.ACCOUNT_REF.PadRight(8) Then
                DtaFileHelper.WriteField(node, code.new_ACCOUNT_REF.PadRight(8), DtaFileHelper.GetFieldOffset(DtaFileHelper.RecordField.RecurNominalCode), 8)
                data(di) = node
            End If
            If DtaFileHelper.ReadField(node, DtaFileHelper.GetFieldOffset(DtaFileHelper.RecordField.RecurBankCode), 8) = code.ACCOUNT_REF.PadRight(8) Then
                DtaFileHelper.WriteField(node, code.new_ACCOUNT_REF.PadRight(8), DtaFileHelper.GetFieldOffset(DtaFileHelper.RecordField.RecurBankCode), 8)
                data(di) = node
            End If
        Next
        ' Nothing is written per record here, unlike the budget updates; the edited records reach
        ' disk only through this Save call.
        recurFile.Save()
    End Sub
End Module

''' <summary>
''' Wraps a random-access file of fixed-size T records, using VB legacy file numbers. Each method
''' opens the file, does its work and closes it again, so no handle is held between calls. Record
''' numbers are one-based.
''' </summary>
Public NotInheritable Class RecordFile(Of T As Structure)
    Private filePath As String
    ''' <summary>
    ''' Scratch file that DeleteRecord fills and then renames over filePath.
    ''' </summary>
    Private tempPath As String

    Public Sub New(ByVal fileName As String)
        ' The default scratch path puts the data file's base name between two fixed looked-up
        ' strings.
        Me.New(fileName, StringTable.Lookup(-1251882454) & Path.GetFileNameWithoutExtension(fileName) & StringTable.Lookup(-1251871608))
    End Sub

    Public Sub New(ByVal fileName As String, ByVal tempFileName As String)
        filePath = fileName
        tempPath = tempFileName
    End Sub

    Private Function NextRecordNumber() As Long
        Dim record As T
        Dim fileNumber = FreeFile()
        ' The record length passed to FileOpen is Len of a default T, so all reads and writes stay
        ' aligned to whole records.
        FileOpen(fileNumber, filePath, OpenMode.Random, OpenAccess.Read, OpenShare.Default, Len(record))
        ' Divides the file length by the record size and adds one. For example, a 300-byte file of
        ' 100-byte records has 3 records, so the next number is 4.
        NextRecordNumber = CLng(LOF(fileNumber) / Len(record)) + 1
        FileClose(fileNumber)
    End Function

    ''' <summary>
    ''' Opening in Random mode with default access creates a missing file. Append needs this before
    ''' NextRecordNumber opens the file read-only, which would fail if the file did not exist.
    ''' </summary>
    Private Sub EnsureFileExists()
        Dim record As T
        Dim fileNumber = FreeFile()
        FileOpen(fileNumber, filePath, OpenMode.Random, OpenAccess.Default, OpenShare.Default, Len(record))
        FileClose(fileNumber)
    End Sub

    Public Function ReadAll() As List(Of T)
        Dim record As T
        Dim records As New List(Of T)
        Dim fileNumber = FreeFile()
        FileOpen(fileNumber, filePath, OpenMode.Random, OpenAccess.Default, OpenShare.Default, Len(record))
        While Not EOF(fileNumber)
            ' FileGet with no record number reads the next record in sequence. Because T is a
            ' structure, Add stores a copy, so reusing one variable on each pass is fine.
            FileGet(fileNumber, record)
            records.Add(record)
        End While
        FileClose(fileNumber)
        Return records
    End Function

    Public Function ReadRecord(ByVal recordNumber As Long) As T
        Dim record As T
        Dim fileNumber = FreeFile()
        FileOpen(fileNumber, filePath, OpenMode.Random, OpenAccess.Default, OpenShare.Default, Len(record))
        ' recordNumber is one-based, matching FilePut and NextRecordNumber.
        FileGet(fileNumber, record, recordNumber)
        FileClose(fileNumber)
        Return record
    End Function

    Public Sub Append(ByVal record As T)
        Dim sizeRecord As T
        EnsureFileExists()
        Dim recordNumber As Long = NextRecordNumber()
        Dim fileNumber = FreeFile()
        FileOpen(fileNumber, filePath, OpenMode.Random, OpenAccess.Default, OpenShare.Default, Len(sizeRecord))
        ' Writes at one past the last record, so the file grows by exactly one record.
        FilePut(fileNumber, record, recordNumber)
        FileClose(fileNumber)
    End Sub

    Public Sub WriteRecord(ByVal record As T, ByVal recordNumber As Long)
        Dim sizeRecord As T
        Dim fileNumber = FreeFile()
        FileOpen(fileNumber, filePath, OpenMode.Random, OpenAccess.Default, OpenShare.Default, Len(sizeRecord))
        FilePut(fileNumber, record, recordNumber)
        FileClose(fileNumber)
    End Sub

    ''' <summary>
    ''' Copies every record except recordNumber into the scratch file, then deletes the original and
    ''' renames the scratch file into its place. Later records move down one number. A number
    ''' outside the file copies every record unchanged.
    ''' </summary>
    Public Sub DeleteRecord(ByVal recordNumber As Long)
        Dim record As T
        Dim current = 1L
        Dim sourceNumber = FreeFile()
        FileOpen(sourceNumber, filePath, OpenMode.Random, OpenAccess.Read, OpenShare.Default, Len(record))
        Dim targetNumber = FreeFile()
        FileOpen(targetNumber, tempPath, OpenMode.Random, OpenAccess.Write, OpenShare.Default, Len(record))
        While Not EOF(sourceNumber)
            FileGet(sourceNumber, record)
            If current <> recordNumber Then
                ' FilePut with no record number writes at the next position, so the kept records
                ' stay in their original order with no gaps.
                FilePut(targetNumber, record)
            End If
            current += 1L
        End While
        FileClose(sourceNumber)
        FileClose(targetNumber)
        Kill(filePath)
        Rename(tempPath, filePath)
    End Sub

    Public Shared Function RecordLength() As Object
        Dim record As T 'A default instance so Len can size the type parameter
        ' The length is returned boxed as Object, not as Integer.
        Return Len(record)
    End Function
End Class
