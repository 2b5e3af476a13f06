' Reads CRM codes from a spreadsheet the user picks, then, for each code matching exactly one
' CompanyAltAddr_Extended row in the CRM database, sets one column to a fixed literal. It writes a
' text report of what happened. RunBulkChange shows FrmBulkChangeCRM, passes the chosen file to
' parse_input_file and hands the resulting list to process_file_records, then saves and opens the
' report. Both helpers append to the shared report_lines, so it must exist before either runs.
Imports AdvantageCommonCode

Module BulkChangeTool
    ''' <summary>
    ''' Holds every report line for one run. RunBulkChange replaces it on each call, and the helpers
    ''' assume it is not Nothing.
    ''' </summary>
    Private report_lines As List(Of String)
    Friend Sub RunBulkChange()
        Try
            Dim frm As New FrmBulkChangeCRM()
            report_lines = New List(Of String)
            If frm.ShowDialog() = DialogResult.OK Then
                ReportProgress(0, "Parsing input file...")
                process_file_records(parse_input_file(frm.getResultFilePath()), frm.getCRMCodeType())
                ReportProgress(100, "Processing items")
                ' The timestamp in the name keeps repeated runs from overwriting each other. The
                ' file holds the whole run log, not only missing codes.
                Dim findings_path As String = AppEnvironment.PersonalFolder & "crm_records_not_found_" & Now.ToString("ddMMyyyy_HHmmss") & ".txt"
                IO.File.WriteAllLines(findings_path, report_lines.ToArray)
                Process.Start(findings_path)
                ReportProgress(0, String.Empty)
                Logger.WriteLog(LogLevel.INFO, "Operation completed", 0, 0, 0)
            End If
        Catch
            Throw
        End Try
    End Sub

    'Parses the input file and returns the list of codes to process
    Private Function parse_input_file(ByVal in_file_path As String) As List(Of String)
        ' Reads only the first column of the selected worksheet and stops at the first empty cell.
        ' For example, cells A, B, blank, C yield A and B, and C is ignored. The list is built in
        ' the function-name variable, which VB returns implicitly.
        parse_input_file = New List(Of String)

        Logger.WriteLog(LogLevel.INFO, "Reading input file...", 0, 0, 0)
        report_lines.Add("Reading input file...")

        Dim file_contents As ExcelDocument = AppEnvironment.CommonLibrary.getExcelFileContents(in_file_path)
        Logger.WriteLog(LogLevel.INFO, "Read file contents", 0, 0, 0)
        Dim excel_file As ExcelWorksheet = file_contents.getSelectedWorksheet()
        Dim i_row As Integer
        Dim crm_code As String
        For i_row = 0 To excel_file.numRows - 1
            crm_code = excel_file.spreadsheetRows(i_row).cells(0).cellValue
            report_lines.Add("Row " & i_row + 1)
            If crm_code = String.Empty Then
                'End of file
                Exit For
            Else
                parse_input_file.Add(crm_code)
            End If
        Next
        report_lines.Add("EOF")
    End Function

    ''' <summary>
    ''' Classifies each code by how many rows match it. The code is duplicated, not found, already
    ''' updated, or updated. Totals and the lists of missing and duplicated codes are appended to
    ''' the report at the end.
    ''' </summary>
    Private Sub process_file_records(list_to_process As List(Of String), ByVal crm_code_type As FrmBulkChangeCRM.CrmCodeType)
        Dim select_sql As String
        Dim cmd As SqlClient.SqlCommand
        Dim crm_code As String
        Dim records_modified As Integer = 0
        Dim records_already_updated As Integer = 0
        Dim accounts_not_found As New List(Of String)
        Dim accounts_duplicated As New List(Of String)
        Dim myReader As SqlClient.SqlDataReader = Nothing

        Try
            Dim i_current_account As Integer = 0
            report_lines.Add("Processing items")
            Logger.WriteLog(LogLevel.INFO, "Processing items", 0, 0, 0)
            Try
                ' A failed sync aborts the run before any row is touched.
                SageCrm.SyncWithErrorHandling()
            Catch
                report_lines.Add("Error, connecting to Sage CRM")
                Throw New RecoverableException("Work aborted. Could not connect to Sage CRM.")
            End Try

            Dim val_crm_field As String
            For i_current_account = 0 To list_to_process.Count - 1
                crm_code = list_to_process.Item(i_current_account)
                ' The / operator divides as Double before CInt rounds. Index 3 of 8 gives 300/8 =
                ' 37.5, which CInt rounds to 38. The loop never reaches 100; RunBulkChange sets
                ' that afterwards.
                ReportProgress(CInt((i_current_account * 100) / list_to_process.Count),
                               "Processing records " & i_current_account + 1 & " of " & list_to_process.Count)
                Logger.WriteLog(LogLevel.TRACE, "Finding details for " & crm_code, 0, 0, 0)
                report_lines.Add("Finding details for " & crm_code)

                ' The aggregates have no GROUP BY, so the query always yields one row, even when
                ' nothing matches. The filter column depends on the code type, and the code is
                ' passed as a parameter.
                select_sql = "select count(*) as count, max(c_custom1s) as val from CompanyAltAddr_Extended where "
                If crm_code_type = FrmBulkChangeCRM.CrmCodeType.OldCodes Then
                    'Select records by code to be changed to
                    select_sql = select_sql & "C_REFERENCE="
                Else
                    'Select records by the CRM code
                    select_sql = select_sql & "c_custom1s="
                End If
                select_sql = select_sql & "@crmCode"

                cmd = New SqlClient.SqlCommand(select_sql, DatabaseConfig.crmConnection)
                cmd.Parameters.AddWithValue("@crmCode", crm_code)
                DataAccessHelper.ReplaceNullParameters(cmd)
                Try
                    myReader = cmd.ExecuteReader()
                Catch
                    Throw
                End Try
                Dim num_rows As Integer = 0
                val_crm_field = String.Empty
                While myReader.Read()
                    Dim rec As IDataRecord = myReader
                    val_crm_field = DataAccessHelper.ReadFieldValue(myReader, rec, "val", GetType(String))
                    ' count(*) answers one row: the number of matching records is its value.
                    num_rows = CInt(myReader("count"))
                End While
                ' Closed before any update because a SqlClient connection without MARS allows one
                ' open reader, and the update reuses the same connection.
                myReader.Close()

                ' Duplicates and missing codes are caught first, so only a single matching row
                ' reaches the later branches. The already-updated test reads max(c_custom1s) in
                ' both modes and compares it with the literal the update writes.
                If num_rows > 1 Then
                    report_lines.Add("Code " & crm_code & " is duplicated")
                    accounts_duplicated.Add(crm_code)
                ElseIf num_rows = 0 Then
                    report_lines.Add("Code " & crm_code & " was not found")
                    accounts_not_found.Add(crm_code)
                ElseIf val_crm_field = "almost certainly exists" Then
                    report_lines.Add("Code " & crm_code & " is already updated")
                    records_already_updated += 1
                Else
                    select_sql = "update CompanyAltAddr_Extended set "
                    If crm_code_type = FrmBulkChangeCRM.CrmCodeType.OldCodes Then
                        select_sql = select_sql & "C_REFERENCE=@update_to where C_REFERENCE="
                    Else
                        select_sql = select_sql & "c_custom1s=@update_to where c_custom1s="
                    End If
                    select_sql = select_sql & "@crmCode"
                    cmd = New SqlClient.SqlCommand(select_sql, DatabaseConfig.crmConnection)
                    cmd.Parameters.AddWithValue("@update_to", "almost certainly exists")
                    cmd.Parameters.AddWithValue("@crmCode", crm_code)
                    cmd.ExecuteNonQuery()
                    records_modified += 1
                End If
            Next
            report_lines.Add(String.Empty)
            report_lines.Add("Completed")
            report_lines.Add(String.Empty)

            report_lines.Add("Items updated: " & records_modified)
            report_lines.Add("Items already updated: " & records_already_updated)
            ' Join puts the first code on the count line and each further code on its own line.
            ' Codes X and Y give "Items not found: 2 X" followed by "Y".
            report_lines.Add("Items not found: " & accounts_not_found.Count & " " & Join(accounts_not_found.ToArray, vbCrLf))
            report_lines.Add("Items duplicated: " & accounts_duplicated.Count & " " & Join(accounts_duplicated.ToArray, vbCrLf))
        Catch
            Throw
        Finally
            ' Closes a reader left open when an exception escaped mid-item.
            If myReader IsNot Nothing Then
                If myReader.IsClosed = False Then
                    myReader.Close()
                End If
            End If
        End Try
    End Sub

End Module
