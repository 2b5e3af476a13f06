' Renames a customer's account reference across the accounts data files in the directory from the
' SAGEACCOUNTSDIRECTORY setting. SyncCustomerAccount drives the work: AUTO first renames the sales
' index and SALES records; then every stage renames day index rows, renumbering clashes, applies
' that renumbering to SALDA, renames the account index and calls helper routines. File handles are
' cached in module fields from first use until ClearCaches, and ResetIndexFiles re-sorts the
' indexes afterwards.
Imports AdvantageCommonCode
Imports TALLEREX.CustomerFunctions

Module Sage50AccountFiles
#Region " CODE RELATED TO CUSTOMERS"
    ''' <summary>
    ''' Cached handles, created on first use from the directory setting at that moment and kept
    ''' until ClearCaches.
    ''' </summary>
    Private sales As DataFile
    Private salindex As DataFile
    Private saldaidx As DataFile
    Private saldaccountidx As DataFile
    ''' <summary>
    ''' Raised by writeSaldaccountidx on any rename; ResetIndexFiles re-sorts the account index only
    ''' when it is set, and ResetState clears it.
    ''' </summary>
    Private updateCustomerAccountIndex As Boolean = False

    ''' <summary>
    ''' Call before a batch so this flag and the helper change flags start cleared.
    ''' </summary>
    Friend Sub ResetState()
        updateCustomerAccountIndex = False
        DtaFileHelpers.ResetChangeFlags()
    End Sub

    ''' <summary>
    ''' Next use reopens each file, picking up any change to the directory setting.
    ''' </summary>
    Friend Sub ClearCaches()
        sales = Nothing
        salindex = Nothing
        saldaidx = Nothing
        saldaccountidx = Nothing
        DtaFileHelpers.ReleaseFiles()
    End Sub

    ''' <summary>
    ''' Renames rewrite key bytes in place and leave the indexes out of key order, so each index is
    ''' re-sorted and saved, and the helpers' pending files are flushed last.
    ''' </summary>
    Friend Sub ResetIndexFiles()
        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251501199) & Now.ToString(StringTable.Lookup(-1251481498)) & StringTable.Lookup(-1251501191), 0, 0, 0)
        ClearSalesIndex()
        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251501199) & Now.ToString(StringTable.Lookup(-1251481498)) & StringTable.Lookup(-1251501220), 0, 0, 0)
        ClearDayIndex()
        If updateCustomerAccountIndex Then
            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251501199) & Now.ToString(StringTable.Lookup(-1251481498)) & StringTable.Lookup(-1251501261), 0, 0, 0)
            ClearAccountIndex()
        End If
        DtaFileHelpers.FlushPendingFiles()
    End Sub

    ''' <summary>
    ''' The record number goes to ReadRecord and WriteRecord unchanged, whereas the index writers
    ''' add one to a list position.
    ''' </summary>
    Friend Sub MarkSalesRecord(ByVal line As Integer)
        Dim directory As String = Settings.getValue("SAGEACCOUNTSDIRECTORY") & "\"
        If sales Is Nothing Then
            sales = New DataFile(directory & "SALES.DTA", DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.SALES))
        End If
        Dim bytes As Byte() = sales.ReadRecord(line)
        DtaFileHelper.setByteInByteArray(bytes, DtaFileHelper.GetFieldOffset(DtaFileHelper.RecordField.POSTED), 2) 'posted
        DtaFileHelper.setByteInByteArray(bytes, DtaFileHelper.GetFieldOffset(DtaFileHelper.RecordField.STATUS), 1)
        sales.WriteRecord(bytes, line, DataFile.WriteMode.UNLOCKED)
    End Sub

    ''' <summary>
    ''' The Pre and Post Customer Import Actions
    ''' </summary>
    ''' <param name="customer"></param>
    Friend Sub SyncCustomerAccount(customer As Customer, behaviour As DtaFileHelper.AccountStage)
        Logger.WriteLog(Logger.LogLevel.NONE, "", 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, "CUSTOMER " & customer.ACCOUNT_REF & " - " & customer.new_ACCOUNT_REF, 0, 0, 0)
        Dim directory As String = Settings.getValue("SAGEACCOUNTSDIRECTORY") & "\"
        ' SYNC has no step here; only AUTO renames the sales index record and the SALES record
        ' whose number it returns.
        Select Case behaviour
            Case DtaFileHelper.AccountStage.SYNC
            Case DtaFileHelper.AccountStage.AUTO
                ' The Object result is the Int32 read from offset 9 of the index record, converted
                ' implicitly to the SALES record number.
                Dim line As Integer = writeSalesIndex(directory, customer)
                writeSales(directory, customer, line)
        End Select
        'update the customer keys
        Dim dct As Dictionary(Of Integer, Integer) = writeSaldaidx(directory, customer)
        writeSalDa(directory, customer, dct, behaviour)
        writeSaldaccountidx(directory, customer)
        DtaFileHelpers.ReplaceCnthisixEntry(directory, StringTable.Lookup(-1251501388), customer.ACCOUNT_REF, customer.new_ACCOUNT_REF)
        DtaFileHelpers.ReplaceCnthisdaEntry(directory, StringTable.Lookup(-1251501388), customer.ACCOUNT_REF, customer.new_ACCOUNT_REF)
        If behaviour = DtaFileHelper.AccountStage.AUTO Then
            ' Communication files are only rewritten when the company version is 17 or above.
            If SageAccountsSession.GetCompanyVersion() >= 17 Then
                DtaFileHelpers.ReplaceCommunicationIndexEntry(directory, LockMode.None, customer.ACCOUNT_REF, customer.new_ACCOUNT_REF)
                DtaFileHelpers.ReplaceCommunicationAddress(directory, LockMode.None, customer.ACCOUNT_REF, customer.new_ACCOUNT_REF)
            End If
            ' The price index update uses the rewritten price records returned by the previous
            ' call.
            Dim bytesarray As List(Of Byte()) = DtaFileHelpers.ReplacePriceEntries(directory, 0, customer.ACCOUNT_REF, customer.new_ACCOUNT_REF)
            DtaFileHelpers.UpdatePriceIndex(directory, 0, customer.ACCOUNT_REF, customer.new_ACCOUNT_REF, bytesarray)
        End If
        DtaFileHelpers.ReplaceTableEntry(DtaFileHelper.Sage50AccountsDtaFile.SOPRECUR, directory, customer.ACCOUNT_REF, customer.new_ACCOUNT_REF)
        DtaFileHelpers.ReplaceTableEntry(DtaFileHelper.Sage50AccountsDtaFile.INVRECUR, directory, customer.ACCOUNT_REF, customer.new_ACCOUNT_REF)
    End Sub

    ''' <summary>
    ''' Reads the Int32 at offset 9 before overwriting bytes 0 to 7 with the new reference, then
    ''' writes only that record back, locked, at list position plus one.
    ''' </summary>
    Private Function writeSalesIndex(directory As String, customer As Customer) As Object
        If salindex Is Nothing Then
            salindex = New DataFile(directory & "SALINDEX.DTA", DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.SALINDEX))
        End If
        Dim bytes As List(Of Byte()) = salindex.ReadRecords(-1, -1)
        Dim line As Integer = lineNumberSearchCustomerIndex(bytes, customer)
        Dim anumber1 As Integer = DtaFileHelper.ReadInt32(bytes(line), 9)
        DtaFileHelper.WriteField(bytes(line), customer.new_ACCOUNT_REF.PadRight(8), 0, 8)
        salindex.WriteRecord(bytes(line), line + 1, DataFile.WriteMode.LOCKED)
        Return anumber1
    End Function

    ''' <summary>
    ''' Loads all records, sorts on the 8 key bytes and saves.
    ''' </summary>
    Friend Sub ClearSalesIndex()
        Dim directory As String = Settings.getValue("SAGEACCOUNTSDIRECTORY") & "\"
        If salindex Is Nothing Then
            salindex = New DataFile(directory & "SALINDEX.DTA", DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.SALINDEX))
        End If
        salindex.ReadRecords(-1, -1)
        salindex.SortRecords(0, 8)
        salindex.Save()
    End Sub
#Region " Methods to update SalesDaIdx.DTA "

    ''' <summary>
    ''' Matches the first 8 bytes against the old reference cut or space-padded to 8 characters, so
    ''' "AB1" matches "AB1     "; returns the first zero-based position, or throws if none matches.
    ''' </summary>
    Private Function lineNumberSearchCustomerIndex(ByRef bytes As List(Of Byte()), customer As Customer) As Integer
        Dim customer8 As String = DtaFileHelper.fixStringLength(customer.ACCOUNT_REF, 8)
        Dim customer18 As String = (customer.ACCOUNT_REF & Space(8)).Substring(0, 8)
        Dim line As Integer
        For line = 0 To bytes.Count - 1
            If DtaFileHelper.ReadField(bytes(line), 0, 8) = customer18 Then
                Return line
            End If
        Next
        Throw New Exception(StringTable.Lookup(-1251501399))
    End Function

    ''' <summary>
    ''' Rebuilds the file by deleting it and appending each record in list order.
    ''' </summary>
    Private Sub writeSalesIndexToFile(directory As String, bytes As List(Of Byte()))
        Dim salindexFile As String = directory & "SALINDEX.DTA"
        If My.Computer.FileSystem.FileExists(salindexFile) Then
            My.Computer.FileSystem.DeleteFile(salindexFile)
        End If
        For Each x In bytes
            My.Computer.FileSystem.WriteAllBytes(salindexFile, x, True)
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Renames bytes 0 to 7 of the SALES record at the number taken from the sales index.
    ''' </summary>
    Private Sub writeSales(directory As String, customer As Customer, line As Integer)
        If sales Is Nothing Then
            sales = New DataFile(directory & "SALES.DTA", DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.SALES))
        End If
        Dim bytes As Byte() = sales.ReadRecord(line)
        DtaFileHelper.WriteField(bytes, customer.new_ACCOUNT_REF.PadRight(8), 0, 8)
        sales.WriteRecord(bytes, line, DataFile.WriteMode.UNLOCKED)
    End Sub

#Region " Methods to update SALDAIDX.DTA "

    ''' <summary>
    ''' For each row keyed by the old reference, the 4-digit number in bytes 8 to 11 is raised until
    ''' no new-reference row carries it. Example: an old row 0003, with the new reference already
    ''' holding 0003 and 0004, becomes 0005 and the map gets 3 to 5; numbers left unchanged stay out
    ''' of the map.
    ''' </summary>
    Private Function writeSaldaidx(directory As String, customer As Customer) As Dictionary(Of Integer, Integer)
        Dim dictionary As New Dictionary(Of Integer, Integer)
        If saldaidx Is Nothing Then
            saldaidx = New DataFile(directory & "SALDAIDX.DTA", DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.SALDAIDX))
        End If
        Dim rows As List(Of Byte()) = saldaidx.ReadRecords(-1, -1)
        Dim line As Integer

        For line = 0 To rows.Count - 1
            If DtaFileHelper.ReadField(rows(line), 0, 8) = customer.ACCOUNT_REF.PadRight(8) Then
                Dim bytes As Byte() = rows(line)
                ' A number that is not all digits throws InvalidCastException, and the row keeps
                ' its old reference and number.
                Try
                    Dim idxValueCurr As Integer = getNominalAccRefFromSaldaidxBytes(bytes)
                    Dim prevRow As Integer = idxValueCurr

                    ' rows is updated after each rename, so later old rows also avoid numbers just
                    ' given to earlier ones.
                    While RowAccRefMatch(rows, idxValueCurr, customer.new_ACCOUNT_REF)
                        idxValueCurr = idxValueCurr + 1
                    End While

                    If idxValueCurr <> prevRow Then
                        DtaFileHelper.WriteField(bytes, CStr(idxValueCurr).PadLeft(4, "0"c), 8, 4)
                        ' If two old rows share a number and both must move, the second Add throws
                        ' ArgumentException.
                        dictionary.Add(prevRow, idxValueCurr)
                    End If

                    DtaFileHelper.WriteField(bytes, customer.new_ACCOUNT_REF.PadRight(8), 0, 8)
                    rows(line) = bytes
                    saldaidx.WriteRecord(bytes, line + 1, DataFile.WriteMode.UNLOCKED)
                Catch ex As InvalidCastException

                End Try
            End If
        Next

        Return dictionary
    End Function

    ''' <summary>
    ''' Sorts on 12 bytes, the reference followed by its 4-digit number, and saves.
    ''' </summary>
    Friend Sub ClearDayIndex()
        Dim directory As String = Settings.getValue("SAGEACCOUNTSDIRECTORY") & "\"
        If saldaidx Is Nothing Then
            saldaidx = New DataFile(directory & "SALDAIDX.DTA", DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.SALDAIDX))
        End If
        saldaidx.ReadRecords(-1, -1)
        saldaidx.SortRecords(0, 12)
        saldaidx.Save()
    End Sub


    ''' <summary>
    ''' True when any new-reference row has the given number; rows whose number is not numeric are
    ''' skipped.
    ''' </summary>
    Private Function RowAccRefMatch(ByVal rows As List(Of Byte()), idxValueNext As Integer, ByVal new_account_ref As String) As Boolean
        For line = 0 To rows.Count - 1
            If DtaFileHelper.ReadField(rows(line), 0, 8) = new_account_ref.PadRight(8) Then
                Try
                    If getNominalAccRefFromSaldaidxBytes(rows(line)) = idxValueNext Then
                        Return True
                    End If
                Catch ex As InvalidCastException

                End Try
            End If
        Next line
        Return False
    End Function

#End Region
#Region "Methods to update SalDA.DTA "
    ''' <summary>
    ''' Opens SALDA afresh on each call. A first pass gathers the G_NL field of rows already under
    ''' the new reference through ApplyPriceChanges; the second pass renames old-reference rows at
    ''' offset 0 and at TUBMATCH and remaps bytes 8 to 11 through the day index map, so 0003 becomes
    ''' 0005 when the map holds 3 to 5.
    ''' </summary>
    Private Sub writeSalDa(directory As String, customer As Customer, saldaIdxDict As Dictionary(Of Integer, Integer), behaviour As DtaFileHelper.AccountStage)
        Dim saldacc As New DataFile(directory & "SALDA.DTA", DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.SALDA))

        Dim saldaBytesList As List(Of Byte()) = saldacc.ReadRecords(-1, -1)
        Dim glCodes As New List(Of String)
        Dim lineNumber As Integer

        For index As Integer = 0 To saldaBytesList.Count - 1
            Dim line As Byte() = saldaBytesList(index)
            If DtaFileHelper.ReadField(line, 0, 8) = customer.new_ACCOUNT_REF.PadRight(8) Then
                glCodes.Add(DtaFileHelpers.ApplyPriceChanges(DtaFileHelper.ReadField(line, DtaFileHelper.GetFieldOffset(DtaFileHelper.RecordField.G_NL), 60), glCodes))
            End If
        Next

        For lineNumber = 0 To saldaBytesList.Count - 1
            Dim bytes As Byte() = saldaBytesList(lineNumber)
            If DtaFileHelper.ReadField(bytes, 0, 8) = customer.ACCOUNT_REF.PadRight(8) Then
                DtaFileHelper.WriteField(bytes, customer.new_ACCOUNT_REF.PadRight(8), 0, 8)
                DtaFileHelper.WriteField(bytes, customer.new_ACCOUNT_REF.PadRight(8), DtaFileHelper.GetFieldOffset(DtaFileHelper.RecordField.TUBMATCH), 8)
                ' Here a non-numeric number is not caught, and the exception leaves the method.
                Dim idxValueCurr As Integer = getNominalAccRefFromSaldaidxBytes(bytes)
                If saldaIdxDict.ContainsKey(idxValueCurr) Then
                    DtaFileHelper.WriteField(bytes, CStr(saldaIdxDict(idxValueCurr)).PadLeft(4, "0"c), 8, 4)
                End If
                ' SYNC also turns record type 2 into 1 and passes G_NL through ApplyPriceChanges
                ' with the codes gathered so far, writing it back null-padded to 60 and adding it
                ' to the list.
                If behaviour = DtaFileHelper.AccountStage.SYNC Then
                    If bytes(DtaFileHelper.GetFieldOffset(DtaFileHelper.RecordField.RECTYPE)) = 2 Then bytes(DtaFileHelper.GetFieldOffset(DtaFileHelper.RecordField.RECTYPE)) = 1
                    Dim glCode As String = DtaFileHelpers.ApplyPriceChanges(DtaFileHelper.ReadField(bytes, DtaFileHelper.GetFieldOffset(DtaFileHelper.RecordField.G_NL), 60), glCodes)
                    DtaFileHelper.WriteField(bytes, glCode.PadRight(60, Chr(0)), DtaFileHelper.GetFieldOffset(DtaFileHelper.RecordField.G_NL), 60)
                    glCodes.Add(glCode)
                End If
                saldacc.WriteRecord(bytes, lineNumber + 1, DataFile.WriteMode.UNLOCKED)
                saldaBytesList(lineNumber) = bytes
            End If
        Next
    End Sub
#End Region 'Methods to update SalesDA.DTA

#Region " Methods to update SalesDaAccIdx.DTA "

    ''' <summary>
    ''' Renames every matching row, writing each at list position plus one, and raises the flag that
    ''' makes ResetIndexFiles re-sort this file.
    ''' </summary>
    Private Sub writeSaldaccountidx(directory As String, customer As Customer)
        If saldaccountidx Is Nothing Then
            saldaccountidx = New DataFile(directory & "SALESDA.ACCOUNT.INDEX.DTA", DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.SALESDA_ACCOUNT_INDEX))
        End If

        Dim bytes As List(Of Byte()) = saldaccountidx.ReadRecords(-1, -1)

        For line As Integer = 0 To bytes.Count - 1
            If DtaFileHelper.ReadField(bytes(line), 0, 8) = customer.ACCOUNT_REF.PadRight(8) Then
                Dim row As Byte() = bytes(line)
                DtaFileHelper.WriteField(row, customer.new_ACCOUNT_REF.PadRight(8), 0, 8)
                bytes(line) = row
                saldaccountidx.WriteRecord(row, line + 1, DataFile.WriteMode.UNLOCKED)
                'Indicate that Customer has been updated
                updateCustomerAccountIndex = True
            End If
        Next
    End Sub

    Friend Sub ClearAccountIndex()
        Dim directory As String = Settings.getValue("SAGEACCOUNTSDIRECTORY") & "\"
        If saldaccountidx Is Nothing Then
            saldaccountidx = New DataFile(directory & "SALESDA.ACCOUNT.INDEX.DTA", DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.SALESDA_ACCOUNT_INDEX))
        End If
        saldaccountidx.ReadRecords(-1, -1)
        saldaccountidx.SortRecords(0, 8) 'resets the number of tidy lines to 0
        saldaccountidx.Save()
    End Sub
#End Region

    ''' <summary>
    ''' Converts the text of bytes 8 to 11 to Integer on return, so "0012" gives 12; non-numeric
    ''' text throws InvalidCastException.
    ''' </summary>
    Private Function getNominalAccRefFromSaldaidxBytes(ByVal row As Byte()) As Integer
        Dim index As String = String.Empty
        For element = 0 To 3
            index &= Chr(row(element + 8))
        Next
        Return index
    End Function

    ''' <summary>
    ''' Rebuilds the day index file the same way as the sales index.
    ''' </summary>
    Private Sub writeSaldaidxArrayToFile(directory As String, bytes As List(Of Byte()))
        Dim saldaidx1File As String = directory & "SALDAIDX.DTA"
        If My.Computer.FileSystem.FileExists(saldaidx1File) Then
            My.Computer.FileSystem.DeleteFile(saldaidx1File)
        End If

        For Each x In bytes
            My.Computer.FileSystem.WriteAllBytes(saldaidx1File, x, True)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the account index file the same way.
    ''' </summary>
    Private Sub writeSaldaccountidxArrayToFile(directory As String, bytes As List(Of Byte()))
        Dim salesDaIdxFile As String = directory & "SALESDA.ACCOUNT.INDEX.DTA"
        If My.Computer.FileSystem.FileExists(salesDaIdxFile) Then
            My.Computer.FileSystem.DeleteFile(salesDaIdxFile)
        End If

        For Each x In bytes
            My.Computer.FileSystem.WriteAllBytes(salesDaIdxFile, x, True)
        Next
    End Sub
#End Region 'CODE RELATED TO CUSTOMERS 

End Module
