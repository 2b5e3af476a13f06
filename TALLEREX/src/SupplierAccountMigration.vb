' Renames a supplier account reference across the accounts purchase data and index files, either
' as a plain rename or as a merge into an existing account. ChangeSupplierAccount handles one
' supplier at a time. It edits fixed-length records in place through DataFile handles cached in
' module fields and opened on first use. Indexes are not reordered during edits. RebuildAllIndexes
' sorts and saves them afterwards, using has_renamed_account to decide whether purchase.dax needs
' it. ResetState and ClearFileHandles clear that flag and the cached handles.
Imports AdvantageCommonCode

Module SupplierAccountMigration

    ''' <summary>
    ''' Cached handles, opened lazily from the configured data path, so rename methods and the
    ''' Clear*Index methods share one object per file until ClearFileHandles drops them.
    ''' </summary>
    Private pur_file As DataFile
    Private pur_ix_file As DataFile
    Private pur_dai_ix_file As DataFile
    Private pur_da_account_ix_file As DataFile
    ''' <summary>
    ''' Set when any purchase.dax row is renamed. Only ResetState clears it, so it covers every
    ''' supplier processed since then.
    ''' </summary>
    Private has_renamed_account As Boolean = False

    ''' <summary>
    ''' After this, RebuildAllIndexes skips the account index until a new rename sets the flag
    ''' again.
    ''' </summary>
    Friend Sub ResetState()
        has_renamed_account = False
        DtaFileHelpers.ResetChangeFlags()
    End Sub

    ''' <summary>
    ''' The next use reopens each file from the current data path.
    ''' </summary>
    Friend Sub ClearFileHandles()
        pur_file = Nothing
        pur_ix_file = Nothing
        pur_dai_ix_file = Nothing
        pur_da_account_ix_file = Nothing
        DtaFileHelpers.ReleaseFiles()
    End Sub

    ''' <summary>
    ''' Sorting happens here, after the renames, because each rename leaves index rows out of order.
    ''' The purchase and delivery-address indexes are always sorted. The account index is sorted
    ''' only if a rename touched it.
    ''' </summary>
    Friend Sub RebuildAllIndexes()
        Logger.WriteLog(LogLevel.TRACE, "Renaming supplier files - " & Now.ToString("dd-MMM-yyyy HH:mm:ss") & " (Purchase index)", 0, 0, 0)
        ClearPurchaseIndex()
        Logger.WriteLog(LogLevel.TRACE, "Renaming supplier files - " & Now.ToString("dd-MMM-yyyy HH:mm:ss") & " (Purchase delivery address index)", 0, 0, 0)
        ClearDaIndex()
        If has_renamed_account = True Then
            Logger.WriteLog(LogLevel.TRACE, "Renaming supplier files - " & Now.ToString("dd-MMM-yyyy HH:mm:ss") & " (Purchase delivery address account index)", 0, 0, 0)
            ClearAccountIndex()
        End If
        DtaFileHelpers.FlushPendingFiles()
    End Sub

    ''' <summary>
    ''' Sets the single byte at the PURCHASE_DA_FLAG offset to 1 and overwrites the record in place.
    ''' </summary>
    Friend Sub MarkPurchaseRecord(ByVal record_no As Integer)
        Dim data_path As String = Settings.getValue("sage50_data_path") + "\"
        If pur_file Is Nothing Then pur_file = New DataFile(data_path + "Purch.dta", DtaFileHelper.GetRecordLength(Sage50AccountsDtaFile.PURCHASE))
        Dim DataArray() As Byte = pur_file.ReadRecord(record_no)
        setByteInByteArray(DataArray, DtaFileHelper.GetFieldOffset(RecordField.PURCHASE_DA_FLAG), 1)
        pur_file.WriteRecord(DataArray, record_no, DataFile.WriteMode.OVERWRITE)
    End Sub

    Friend Sub ChangeSupplierAccount(ByVal supp As SupplierFunctions.SupplierCode, ByVal stage As AccountStage)
        Logger.WriteLog(LogLevel.NONE, "", 0, 0, 0)
        Logger.WriteLog(LogLevel.INFO, "Renaming code " & supp.ACCOUNT_REF & " to " & supp.new_ACCOUNT_REF, 0, 0, 0)
        Dim data_path As String = Settings.getValue("sage50_data_path") + "\"
        Dim renumbered_das As Dictionary(Of Integer, Integer)
        ' In MERGE the old account's Purch.dta record and purindex row are left as they are; only
        ' RENAME rewrites them. The delivery-address files, the Cnthisix and Cnthisda entries and
        ' POPRECUR are updated in both stages.
        Select Case stage
            Case AccountStage.RENAME
                ' The index row supplies the Purch.dta record number, so the index is read before
                ' the record can be located.
                Dim record_index As Integer = CInt(rename_purchase_index(data_path, supp))
                rename_purchase_record(data_path, supp, record_index)
            Case AccountStage.MERGE
        End Select
        ' The old-to-new DA numbers chosen in purchase.dai are returned so purchase_da.dta gets
        ' the same renumbering.
        renumbered_das = rename_pur_dai_ix(data_path, supp)
        rename_pur_da_file(data_path, supp, renumbered_das, stage)
        rename_pur_da_account_index(data_path, supp)
        DtaFileHelpers.ReplaceCnthisixEntry(data_path, "S", supp.ACCOUNT_REF, supp.new_ACCOUNT_REF)
        DtaFileHelpers.ReplaceCnthisdaEntry(data_path, "S", supp.ACCOUNT_REF, supp.new_ACCOUNT_REF)
        If stage = AccountStage.RENAME Then
            ' Communication files are updated only from company version 17 up. The price rows
            ' returned by ReplacePriceEntries feed UpdatePriceIndex, so the two calls must stay in
            ' this order.
            If SageAccountsSession.GetCompanyVersion() >= 17 Then
                DtaFileHelpers.ReplaceCommunicationIndexEntry(data_path, LockMode.EXCLUSIVE, supp.ACCOUNT_REF, supp.new_ACCOUNT_REF)
                DtaFileHelpers.ReplaceCommunicationAddress(data_path, LockMode.EXCLUSIVE, supp.ACCOUNT_REF, supp.new_ACCOUNT_REF)
            End If
            Dim price_entries As List(Of Byte()) = DtaFileHelpers.ReplacePriceEntries(data_path, 1, supp.ACCOUNT_REF, supp.new_ACCOUNT_REF)
            DtaFileHelpers.UpdatePriceIndex(data_path, 1, supp.ACCOUNT_REF, supp.new_ACCOUNT_REF, price_entries)
        End If
        DtaFileHelpers.ReplaceTableEntry(Sage50AccountsDtaFile.POPRECUR, data_path, supp.ACCOUNT_REF, supp.new_ACCOUNT_REF)
    End Sub

    Private Sub rename_purchase_record(ByVal data_path As String, ByVal supp As SupplierFunctions.SupplierCode, ByVal record_index As Integer)
        ''----------- Purch file---------------
        If pur_file Is Nothing Then pur_file = New DataFile(data_path + "Purch.dta", DtaFileHelper.GetRecordLength(Sage50AccountsDtaFile.PURCHASE))
        Dim DataArray() As Byte = pur_file.ReadRecord(record_index)
        DtaFileHelper.WriteField(DataArray, supp.new_ACCOUNT_REF, 0, 8)
        pur_file.WriteRecord(DataArray, record_index, DataFile.WriteMode.OVERWRITE)
    End Sub

    Private Function rename_purchase_index(ByVal data_path As String, ByVal supp As SupplierFunctions.SupplierCode) As Object
        Dim temp_byte_array() As Byte

        If pur_ix_file Is Nothing Then pur_ix_file = New DataFile(data_path + "purindex.idx", DtaFileHelper.GetRecordLength(Sage50AccountsDtaFile.PURINDEX))
        Dim acc_ix_rows As List(Of Byte()) = pur_ix_file.ReadRecords(-1, -1)
        Dim index_acc_ref As Integer
        index_acc_ref = get_index_account(acc_ix_rows, supp)

        ' The Int32 at byte 9 of the index row is the Purch.dta record number returned to the
        ' caller. The ref write below covers only bytes 0–7.
        Dim new_index As Integer = DtaFileHelper.ReadInt32(acc_ix_rows(index_acc_ref), 9)

        temp_byte_array = acc_ix_rows(index_acc_ref)
        DtaFileHelper.WriteField(temp_byte_array, supp.new_ACCOUNT_REF.PadRight(8), 0, 8)

        acc_ix_rows(index_acc_ref) = temp_byte_array
        ' List index i is written as record i + 1, the same mapping every rename here uses. The
        ' row now sits out of order until ClearPurchaseIndex sorts the file.
        pur_ix_file.WriteRecord(acc_ix_rows(index_acc_ref), index_acc_ref + 1, DataFile.WriteMode.OVERWRITE)
        Return new_index
    End Function

    Friend Sub ClearPurchaseIndex()
        Dim data_path As String = Settings.getValue("sage50_data_path") + "\"
        If pur_ix_file Is Nothing Then pur_ix_file = New DataFile(data_path + "purindex.idx", DtaFileHelper.GetRecordLength(Sage50AccountsDtaFile.PURINDEX))
        pur_ix_file.ReadRecords(-1, -1)
        ' Loads the records, then sorts on the 8-byte ref at the start of each row and saves.
        pur_ix_file.sortRecords(0, 8)
        pur_ix_file.Save()
    End Sub

    Private Function get_index_account(ByRef purch_index_rows As List(Of Byte()), ByVal supp As SupplierFunctions.SupplierCode) As Integer
        fixStringLength(supp.ACCOUNT_REF, 8)
        ' Builds the 8-character key the index uses by padding or truncating. "ABC" becomes "ABC"
        ' plus five spaces, and "ABCDEFGHIJ" becomes "ABCDEFGH". A ref absent from the index
        ' throws rather than returning a sentinel.
        Dim act_ref As String = (supp.ACCOUNT_REF + Space(8)).Substring(0, 8)

        For i As Integer = 0 To purch_index_rows.Count - 1
            If DtaFileHelper.ReadField(purch_index_rows(i), 0, 8) = act_ref Then
                get_index_account = i
                Return i
            End If
        Next
        Throw New Exception("Error: Supplier account ref could not be found in Sage indexing file")
    End Function

    Private Sub pur_ix_sort(ByRef pur_rows As List(Of Byte()))
        Dim i, j As Integer
        Dim b_has_swaped As Boolean = True
        ' Swaps any out-of-order pair and repeats whole passes until one makes no swap. The result
        ' is ascending by the 8-byte ref.
        While b_has_swaped = True
            b_has_swaped = False
            For i = 0 To pur_rows.Count - 2
                For j = i + 1 To pur_rows.Count - 1
                    If DtaFileHelper.ReadField(pur_rows(i), 0, 8) > DtaFileHelper.ReadField(pur_rows(j), 0, 8) Then
                        'If tmp data is greater than j data, swap it
                        Dim tmp_query As Byte() = pur_rows(i)
                        pur_rows(i) = pur_rows(j)
                        pur_rows(j) = tmp_query
                        b_has_swaped = True
                    End If
                Next
            Next
        End While
    End Sub

    Private Sub write_pur_ix_file(ByVal data_path As String, ByVal pur_rows As List(Of Byte()))
        Dim purch_ix_file_path As String = data_path + "purindex.idx"
        If My.Computer.FileSystem.FileExists(purch_ix_file_path) Then
            My.Computer.FileSystem.DeleteFile(purch_ix_file_path)
        End If

        ' Deletes the file, then appends each row, so the file becomes the rows concatenated in
        ' list order.
        For Each tmp_row In pur_rows
            My.Computer.FileSystem.WriteAllBytes(purch_ix_file_path, tmp_row, True)
        Next
    End Sub

    Private Function rename_pur_dai_ix(ByVal data_path As String, ByVal supp As SupplierFunctions.SupplierCode) As Dictionary(Of Integer, Integer)
        Dim i, da_number As Integer
        Dim dai_rows As List(Of Byte())
        Dim dai_row As Byte()
        Dim renumbered As New Dictionary(Of Integer, Integer)
        If pur_dai_ix_file Is Nothing Then pur_dai_ix_file = New DataFile(data_path + "purchase.dai", DtaFileHelper.GetRecordLength(Sage50AccountsDtaFile.PURDAIDX))
        dai_rows = pur_dai_ix_file.ReadRecords(-1, -1)
        Dim old_number As Integer
        For i = 0 To dai_rows.Count - 1
            If DtaFileHelper.ReadField(dai_rows(i), 0, 8) = supp.ACCOUNT_REF.PadRight(8) Then
                Try
                    dai_row = dai_rows(i)
                    da_number = get_da_number(dai_row)
                    old_number = da_number
                    ' Raises the DA number until the new account has no row with it. Renamed rows
                    ' stay in dai_rows, so addresses already moved count as taken. For example,
                    ' old 0001 against a new account holding 0001 and 0002 becomes 0003, and the
                    ' map records 1 -> 3.
                    While da_number_exists(dai_rows, da_number, supp.new_ACCOUNT_REF)
                        da_number += 1
                    End While
                    If da_number <> old_number Then
                        ' Four zero-padded digits at bytes 8–11, the layout get_da_number reads.
                        DtaFileHelper.WriteField(dai_row, CStr(da_number).PadLeft(4, "0"c), 8, 4)
                        renumbered.Add(old_number, da_number)
                    End If
                    DtaFileHelper.WriteField(dai_row, supp.new_ACCOUNT_REF.PadRight(8), 0, 8)
                    dai_rows(i) = dai_row
                    pur_dai_ix_file.WriteRecord(dai_row, i + 1, DataFile.WriteMode.OVERWRITE)
                Catch ex As InvalidCastException
                End Try
            End If
        Next
        Return renumbered
    End Function

    Private Sub rename_pur_da_file(ByVal data_path As String, ByVal supp As SupplierFunctions.SupplierCode, ByVal renumbered As Dictionary(Of Integer, Integer), ByVal stage As AccountStage)
        Dim da_row As Byte()
        Dim i As Integer
        Dim da_rows As List(Of Byte())
        Dim used_names As List(Of String)
        Dim j As Integer
        Dim pur_da_file As New DataFile(data_path + "purchase_da.dta", DtaFileHelper.GetRecordLength(Sage50AccountsDtaFile.PURDA))
        da_rows = pur_da_file.ReadRecords(-1, -1)
        used_names = New List(Of String)
        Dim existing_row As Byte()
        Dim da_number As Integer
        Dim unique_name As String
        ' The first pass collects the names already used by the new account's addresses, each
        ' passed through ApplyPriceChanges against the list so far. The MERGE step below then
        ' checks moved names against them.
        For j = 0 To da_rows.Count - 1
            existing_row = da_rows(j)
            If DtaFileHelper.ReadField(existing_row, 0, 8) = supp.new_ACCOUNT_REF.PadRight(8) Then
                used_names.Add(DtaFileHelpers.ApplyPriceChanges(DtaFileHelper.ReadField(existing_row, DtaFileHelper.GetFieldOffset(RecordField.PUR_DA_NAME), 60), used_names))
            End If
        Next
        For i = 0 To da_rows.Count - 1
            da_row = da_rows(i)
            If DtaFileHelper.ReadField(da_row, 0, 8) = supp.ACCOUNT_REF.PadRight(8) Then
                DtaFileHelper.WriteField(da_row, supp.new_ACCOUNT_REF.PadRight(8), 0, 8)
                DtaFileHelper.WriteField(da_row, supp.new_ACCOUNT_REF.PadRight(8), DtaFileHelper.GetFieldOffset(RecordField.PUR_DA_ACCOUNT_REF), 8)
                ' Read before renumbering is applied, so this is still the old number that keys
                ' the map.
                da_number = get_da_number(da_row)
                If renumbered.ContainsKey(da_number) Then
                    DtaFileHelper.WriteField(da_row, CStr(renumbered(da_number)).PadLeft(4, "0"c), 8, 4)
                End If
                ' On MERGE, a default flag of 2 becomes 1. The name is replaced by the
                ' ApplyPriceChanges result, padded with Chr(0) to 60 bytes. Adding that result to
                ' used_names makes later moved addresses see it.
                If stage = AccountStage.MERGE Then
                    If da_row(DtaFileHelper.GetFieldOffset(RecordField.PUR_DA_DEFAULT_FLAG)) = 2 Then
                        da_row(DtaFileHelper.GetFieldOffset(RecordField.PUR_DA_DEFAULT_FLAG)) = 1
                    End If
                    unique_name = DtaFileHelpers.ApplyPriceChanges(DtaFileHelper.ReadField(da_row, DtaFileHelper.GetFieldOffset(RecordField.PUR_DA_NAME), 60), used_names)
                    DtaFileHelper.WriteField(da_row, unique_name.PadRight(60, Chr(0)), DtaFileHelper.GetFieldOffset(RecordField.PUR_DA_NAME), 60)
                    used_names.Add(unique_name)
                End If
                pur_da_file.WriteRecord(da_row, i + 1, DataFile.WriteMode.OVERWRITE)
                da_rows(i) = da_row
            End If
        Next
    End Sub

    Friend Sub ClearDaIndex()
        Dim data_path As String = Settings.getValue("sage50_data_path") + "\"
        If pur_dai_ix_file Is Nothing Then pur_dai_ix_file = New DataFile(data_path + "purchase.dai", DtaFileHelper.GetRecordLength(Sage50AccountsDtaFile.PURDAIDX))
        pur_dai_ix_file.ReadRecords(-1, -1)
        ' Sorts on the first 12 bytes, the 8-byte ref followed by the 4-digit DA number, so rows
        ' group by account and then order by number.
        pur_dai_ix_file.sortRecords(0, 12)
        pur_dai_ix_file.Save()
    End Sub

    ''' <summary>
    ''' Rows of the account whose number is not numeric never count as a match.
    ''' </summary>
    Private Function da_number_exists(ByVal dai_rows As List(Of Byte()), ByVal da_number As Integer, ByVal account_ref As String) As Boolean
        For i As Integer = 0 To dai_rows.Count - 1
            If DtaFileHelper.ReadField(dai_rows(i), 0, 8) = account_ref.PadRight(8) Then
                Try
                    If get_da_number(dai_rows(i)) = da_number Then
                        Return True
                    End If
                Catch ex As InvalidCastException
                End Try
            End If
        Next
        Return False
    End Function

    Private Sub rename_pur_da_account_index(ByVal data_path As String, ByVal supp As SupplierFunctions.SupplierCode)
        If pur_da_account_ix_file Is Nothing Then pur_da_account_ix_file = New DataFile(data_path + "purchase.dax", DtaFileHelper.GetRecordLength(Sage50AccountsDtaFile.PURCHASEDA_ACCOUNT_INDEX))
        Dim ix_rows As List(Of Byte()) = pur_da_account_ix_file.ReadRecords(-1, -1)
        For i As Integer = 0 To ix_rows.Count - 1
            If DtaFileHelper.ReadField(ix_rows(i), 0, 8) = supp.ACCOUNT_REF.PadRight(8) Then
                Dim ix_row As Byte() = ix_rows(i)
                DtaFileHelper.WriteField(ix_row, supp.new_ACCOUNT_REF.PadRight(8), 0, 8)
                ix_rows(i) = ix_row
                pur_da_account_ix_file.WriteRecord(ix_row, i + 1, DataFile.WriteMode.OVERWRITE)
                ' Tells RebuildAllIndexes that purchase.dax needs sorting.
                has_renamed_account = True
            End If
        Next
    End Sub

    Friend Sub ClearAccountIndex()
        Dim data_path As String = Settings.getValue("sage50_data_path") + "\"
        If pur_da_account_ix_file Is Nothing Then pur_da_account_ix_file = New DataFile(data_path + "purchase.dax", DtaFileHelper.GetRecordLength(Sage50AccountsDtaFile.PURCHASEDA_ACCOUNT_INDEX))
        pur_da_account_ix_file.ReadRecords(-1, -1)
        pur_da_account_ix_file.sortRecords(0, 8)
        pur_da_account_ix_file.Save()
    End Sub

    Private Sub pur_dai_ix_sort(ByRef dai_ix_rows As List(Of Byte()))
        Dim i, j As Integer
        Dim b_has_swaped As Boolean = True
        While b_has_swaped = True
            b_has_swaped = False
            Dim tmp_query As Byte()
            For i = 0 To dai_ix_rows.Count - 2
                For j = i + 1 To dai_ix_rows.Count - 1
                    Try
                        Dim first_number As Integer = get_da_number(dai_ix_rows(i))
                        Dim second_number As Integer = get_da_number(dai_ix_rows(j))
                        ' And binds tighter than Or, so a pair swaps when the ref is greater, or
                        ' when the refs are equal and the number is greater. A pair with a
                        ' non-numeric number throws before the test and stays unswapped.
                        If DtaFileHelper.ReadField(dai_ix_rows(i), 0, 8) > DtaFileHelper.ReadField(dai_ix_rows(j), 0, 8) Or DtaFileHelper.ReadField(dai_ix_rows(i), 0, 8) = DtaFileHelper.ReadField(dai_ix_rows(j), 0, 8) And first_number > second_number Then
                            'If tmp data is greater than j data, swap it
                            tmp_query = dai_ix_rows(i)
                            dai_ix_rows(i) = dai_ix_rows(j)
                            dai_ix_rows(j) = tmp_query
                            b_has_swaped = True
                        End If
                    Catch ex As InvalidCastException
                    End Try
                Next
            Next
        End While
    End Sub

    ''' <summary>
    ''' Reads bytes 8–11 as characters and converts them with CInt, so "0012" gives 12. A
    ''' non-numeric field throws InvalidCastException, which callers catch.
    ''' </summary>
    Private Function get_da_number(ByVal row As Byte()) As Integer
        Dim da_number As String = String.Empty
        For i As Integer = 0 To 3
            da_number = da_number & Chr(row(i + 8))
        Next
        Return CInt(da_number)
    End Function

    Private Sub write_pur_dai_ix_file(ByVal data_path As String, ByVal dai_ix_rows As List(Of Byte()))
        Dim purch_daix_file_path As String = data_path + "purchase.dai"
        If My.Computer.FileSystem.FileExists(purch_daix_file_path) Then
            My.Computer.FileSystem.DeleteFile(purch_daix_file_path)
        End If

        ' Same delete-then-append rewrite, for purchase.dai.
        For Each dai_byte In dai_ix_rows
            My.Computer.FileSystem.WriteAllBytes(purch_daix_file_path, dai_byte, True)
        Next
    End Sub

    Private Sub pur_da_account_ix_sort(ByRef dai_rows As List(Of Byte()))
        Dim i, j As Integer
        Dim b_has_swaped As Boolean = True
        While b_has_swaped = True
            b_has_swaped = False
            For i = 0 To dai_rows.Count - 2
                For j = i + 1 To dai_rows.Count - 1
                    ' Orders purchase.dax rows by the 8-byte ref alone, with the same
                    ' repeated-pass swap.
                    If DtaFileHelper.ReadField(dai_rows(i), 0, 8) > DtaFileHelper.ReadField(dai_rows(j), 0, 8) Then
                        'If tmp data is greater than j data, swap it
                        Dim tmp_query As Byte() = dai_rows(i)
                        dai_rows(i) = dai_rows(j)
                        dai_rows(j) = tmp_query
                        b_has_swaped = True
                    End If
                Next
            Next
        End While
    End Sub

    Private Sub write_pur_da_account_ix_file(ByVal data_path As String, ByVal dai_rows As List(Of Byte()))
        Dim purch_dax_file_path As String = data_path + "purchase.dax"
        If My.Computer.FileSystem.FileExists(purch_dax_file_path) Then
            My.Computer.FileSystem.DeleteFile(purch_dax_file_path)
        End If

        ' Rewrites purchase.dax from the rows in list order.
        For Each dai_byte In dai_rows
            My.Computer.FileSystem.WriteAllBytes(purch_dax_file_path, dai_byte, True)
        Next
    End Sub
End Module
