' Lets the user edit nominal account codes, names and inactive flags in a grid, confirm a list of
' the changes, and then write them to Sage. RunNominalCodeUpdate tries for exclusive mode, runs
' ProcessNominalCodes, and in its Finally closes the Sage session and, if exclusive mode was set,
' re-registers with the server. ProcessNominalCodes drives a state machine held in
' AppEnvironment.ModuleState, switching between the code-grid dialog and the confirmation dialog
' until the user continues or aborts. Grid edits are validated cell by cell and copied into each
' NominalCode's new_ fields. The apply step compares those fields with the originals, takes a
' backup first, and restores it if applying fails.
Imports System.Data.SqlClient
Imports AdvantageCommonCode
Imports TALLEREX.Constants
Imports TALLEREX.NominalFunctions

Module NominalCodeUpdater
    ''' <summary>
    ''' Set when the user cancels the confirmation, so that the reopened grid shows each row's
    ''' pending new_ACCOUNT_REF. Cleared at the start of each ProcessNominalCodes run.
    ''' </summary>
    Private reuse_nominal_code As Boolean = False
    ''' <summary>
    ''' Reset at the start of every run and set only after every change has been applied. The
    ''' Finally block in RunNominalCodeUpdate passes it to CloseSession.
    ''' </summary>
    Private uploadSucceeded As Boolean = False

    Friend Sub RunNominalCodeUpdate()
        Cursor.Current = Cursors.WaitCursor
        uploadSucceeded = False
        ' Processing goes ahead whether or not exclusive mode was obtained; only the
        ' re-registration in Finally depends on this result.
        Dim exclusive_mode_set As Boolean = UpdateRunner.TryRunExclusiveOperation(AccountFilter.NOMINAL_CODES)

        Try
            ProcessNominalCodes()
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            Throw
        Finally
            SageAccountsSession.CloseSession(False, True, uploadSucceeded)
            If exclusive_mode_set Then
                UpdateRunner.RegisterWithServer()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Each pass shows one dialog and reads ModuleState after the dialog closes. From the grid,
    ''' CONTINUE moves to confirmation and any other state aborts. From confirmation, CANCEL_PROCESS
    ''' returns to the grid with the edits kept, and CONTINUE ends the loop. For example, Continue,
    ''' then Cancel, then Continue and Continue again reaches the apply step after a second look at
    ''' the grid.
    ''' </summary>
    Private Sub ProcessNominalCodes()
        NominalCode.resetList()
        AppEnvironment.ModuleState = AppEnvironment.MergeStep.EDIT_NOM_CODES
        reuse_nominal_code = False
        Do While AppEnvironment.ModuleState <> AppEnvironment.MergeStep.EXIT_PROCESS
            Select Case AppEnvironment.ModuleState
                Case AppEnvironment.MergeStep.EDIT_NOM_CODES
                    ShowCodeList()
                    Select Case AppEnvironment.ModuleState
                        Case AppEnvironment.MergeStep.CANCEL_PROCESS
                            AppEnvironment.ModuleState = AppEnvironment.MergeStep.ABORT_PROCESS
                        Case AppEnvironment.MergeStep.CONTINUE
                            AppEnvironment.ModuleState = AppEnvironment.MergeStep.CONFIRMATION
                        Case Else
                            AppEnvironment.ModuleState = AppEnvironment.MergeStep.ABORT_PROCESS
                    End Select
                Case AppEnvironment.MergeStep.CONFIRMATION
                    ShowConfirmation()
                    Select Case AppEnvironment.ModuleState
                        Case AppEnvironment.MergeStep.CANCEL_PROCESS
                            reuse_nominal_code = True
                            AppEnvironment.ModuleState = AppEnvironment.MergeStep.EDIT_NOM_CODES
                        Case AppEnvironment.MergeStep.CONTINUE
                            AppEnvironment.ModuleState = AppEnvironment.MergeStep.EXIT_PROCESS
                        Case Else
                            AppEnvironment.ModuleState = AppEnvironment.MergeStep.ABORT_PROCESS
                    End Select
                ' Leaving here skips the backup and apply step, so nothing is written and
                ' uploadSucceeded stays False.
                Case AppEnvironment.MergeStep.ABORT_PROCESS
                    Exit Sub
            End Select
        Loop

        ' Changes are written only when ShowDemoWarning returns False. When it returns True, the
        ' run ends after confirmation without touching Sage.
        If Not OperationMenu.ShowDemoWarning() Then
            Try
                Cursor.Current = Cursors.WaitCursor
                ' The backup is taken before any change, so that either Catch below can call
                ' RestoreBackup to undo a partly applied set of changes.
                LateBindingHelper.CreateBackup()
                ApplyNominalCodeChanges()
                uploadSucceeded = True
                Cursor.Current = Cursors.Arrow
                Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
                Logger.WriteLog(Logger.LogLevel.INFO, NominalCodeTexts.upload_finish + Now.ToString(NominalCodeTexts.date_format), 0, 0, 0)
                Logger.WriteLog(Logger.LogLevel.NONE, NominalCodeTexts.reuse_nominal_code, 0, 0, 0)
                MessageBox.Show(NominalCodeTexts.upload_finish_msg, NominalCodeTexts.upload_finish_ttl, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch rex As ActionFailedException
                Logger.WriteLog(Logger.LogLevel.ERROR, rex.GetType.Name + ": " + rex.Message, 0, 0, 0)
                Cursor.Current = Cursors.Arrow
                LateBindingHelper.RestoreBackup()
                MessageBox.Show("Recoverable " + rex.GetType.Name + ": " + rex.Message + " Please consult your documentation.", NominalCodeTexts.exception_safe_exit, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Catch ex As Exception
                Logger.WriteLog(Logger.LogLevel.ERROR, ex.GetType.Name + ": " + ex.Message, 0, 0, 0)
                Cursor.Current = Cursors.Arrow
                LateBindingHelper.RestoreBackup()
                MessageBox.Show(NominalCodeTexts.error_occurred + ex.GetType.Name + ": " + ex.Message + " Please consult your documentation.", NominalCodeTexts.exception_safe_exit, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
            ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Each row's Tag holds its NominalCode, and codeGridRowNumber records the row's index.
    ''' Validation uses that index to skip the row being edited when it checks for duplicates.
    ''' </summary>
    Private Sub PopulateCodeGrid(ByRef dataGrid As FrmCodeList)
        ' Accounts Grid
        dataGrid.DataGridView1.Columns.Add(BuildTextColumn(NominalCodeTexts.colAcccode, NominalCodeTexts.LN_Account_Code, True, 100))
        dataGrid.DataGridView1.Columns.Add(BuildTextColumn(NominalCodeTexts.colAccName, NominalCodeTexts.LN_Account_Name, True, 500))
        dataGrid.DataGridView1.Columns.Add(GridHelper.CreateCheckBoxColumn(NominalCodeTexts.LN_Inactive_Flag, 100, False, DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleCenter))
        dataGrid.DataGridView1.Columns.Add(BuildTextColumn(NominalCodeTexts.type, NominalCodeTexts.LN_Account_Type, False, 100))
        For Each req_nc In NominalCode.getNominalCodes(AccountFilter.ALL, False, False, Nothing)
            Dim row As New DataGridViewRow()
            row.Tag = req_nc
            Dim c1 As DataGridViewTextBoxCell
            ' Only the account-code cell follows reuse_nominal_code. The name and inactive cells
            ' are filled from the original NAME and INACTIVE_FLAG.
            If reuse_nominal_code Then
                c1 = BuildTextBoxCell(req_nc.new_ACCOUNT_REF, 8)
            Else
                c1 = BuildTextBoxCell(req_nc.ACCOUNT_REF, 8)
            End If
            row.Cells.Add(c1)
            row.Cells.Add(BuildTextBoxCell(req_nc.NAME, 60))
            row.Cells.Add(GridHelper.CreateCheckBoxCell(req_nc.INACTIVE_FLAG <> 0))
            row.Cells.Add(BuildTextBoxCell(NominalCode.nominalAccountTypeToString(req_nc.ACCOUNT_TYPE)))
            req_nc.codeGridRowNumber = dataGrid.DataGridView1.Rows.Add(row)
        Next
        dataGrid.DataGridView1.AllowUserToAddRows = False
        dataGrid.DataGridView1.AllowUserToDeleteRows = False

        ' The handlers are attached after all rows are added, so filling the grid neither
        ' validates cells nor writes new_ fields.
        AddHandler dataGrid.DataGridView1.CellValueChanged, AddressOf DataGridViewCell_CellValueChanged
        AddHandler dataGrid.DataGridView1.EditingControlShowing, AddressOf DataGridViewCell_EditingControlShowing
        AddHandler dataGrid.DataGridView1.CurrentCellDirtyStateChanged, AddressOf GridHelper.CommitCheckBoxEdit
    End Sub
    ''' <summary>
    ''' Returns True at the first code whose account ref, name or inactive flag differs from its
    ''' new_ value. An empty list returns False.
    ''' </summary>
    Friend Function HasPendingChanges() As Boolean
        For Each req_nc In NominalCode.getNominalCodes(AccountFilter.ALL, False, False, Nothing)
            If req_nc.ACCOUNT_REF <> req_nc.new_ACCOUNT_REF Then Return True
            If req_nc.NAME <> req_nc.new_NAME Then Return True
            If req_nc.INACTIVE_FLAG <> req_nc.new_INACTIVE_FLAG Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' A changed account code produces one line that also shows the new name, so a separate name
    ''' line appears only when the code is unchanged. An inactive-flag change always adds its own
    ''' line, using the new code.
    ''' </summary>
    Private Sub PopulateConfirmation(ByRef frm As FrmConfirmation)
        For Each req_nc In NominalCode.getNominalCodes(AccountFilter.ALL, False, False, Nothing)
            If req_nc.ACCOUNT_REF <> req_nc.new_ACCOUNT_REF Then
                frm.ListBox1.Items.Add(NominalCodeTexts.LN_Account_Code + " " + req_nc.ACCOUNT_REF + " " + NominalCodeTexts.LN_Name + " " + req_nc.NAME + " ---> " + NominalCodeTexts.LN_Account_Code + " " + req_nc.new_ACCOUNT_REF + " " + NominalCodeTexts.LN_Name + " " + req_nc.new_NAME + " " + NominalCodeTexts.data_will_be_removed)
            Else
                If req_nc.NAME <> req_nc.new_NAME Then
                    frm.ListBox1.Items.Add(NominalCodeTexts.LN_Account_Code + " " + req_nc.ACCOUNT_REF + " " + NominalCodeTexts.LN_Name + " " + req_nc.NAME + " ---> " + NominalCodeTexts.LN_Name + " " + req_nc.new_NAME + " " + NominalCodeTexts.data_will_be_updated)
                End If
            End If
            If req_nc.INACTIVE_FLAG <> req_nc.new_INACTIVE_FLAG Then
                If req_nc.new_INACTIVE_FLAG = BinaryState.TRUE_VALUE Then
                    frm.ListBox1.Items.Add(NominalCodeTexts.code_ltr + req_nc.new_ACCOUNT_REF + NominalCodeTexts.LN_will_be_made_inactive)
                Else
                    frm.ListBox1.Items.Add(NominalCodeTexts.code_ltr + req_nc.new_ACCOUNT_REF + NominalCodeTexts.LN_will_be_made_active)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' The column is editable when ronly is True and read-only when it is False. The code and name
    ''' columns pass True; the type column passes False.
    ''' </summary>
    Private Function BuildTextColumn(ByVal nam As String, ByVal hd As String, ByVal ronly As Boolean, ByVal size As Integer) As DataGridViewTextBoxColumn
        Dim Col As New DataGridViewTextBoxColumn()
        Col.Name = nam
        Col.HeaderText = hd
        Col.ReadOnly = Not ronly
        Col.Width = size
        Return Col
    End Function
    Private Function BuildTextBoxCell(ByVal val As String, Optional ByVal length As Integer = 0) As DataGridViewTextBoxCell
        Dim c As New DataGridViewTextBoxCell()
        c.Value = val
        c.MaxInputLength = length
        Return c
    End Function
    ''' <summary>
    ''' On a CellValidationException, the message is shown and the cell is reset to the record's
    ''' original value rather than to an earlier accepted edit. Accepted values go into the new_
    ''' field for the column: 0 is the code, 1 the name, 2 the inactive flag.
    ''' </summary>
    Private Sub DataGridViewCell_CellValueChanged(ByVal dg As DataGridView, ByVal e As DataGridViewCellEventArgs)
        Dim newer_value As String = Convert.ToString(dg.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
        Dim req_nc As NominalCode = dg.Rows(e.RowIndex).Tag
        Try
            DataGridViewCell_CellValueValidation(dg, newer_value, e.ColumnIndex, e.RowIndex)
        Catch cvex As CellValidationException
            MessageBox.Show(cvex.Message, NominalCodeTexts.inv_data, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Select Case e.ColumnIndex
                Case 0
                    dg.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = req_nc.ACCOUNT_REF
                Case 1
                    dg.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = req_nc.NAME
                Case 2
                    dg.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = req_nc.INACTIVE_FLAG <> 0
            End Select
            dg.Invalidate()
            Exit Sub
        End Try
        Select Case e.ColumnIndex
            Case 0
                req_nc.new_ACCOUNT_REF = newer_value
            Case 1
                req_nc.new_NAME = newer_value
            Case 2
                ' The checkbox value was converted to a string, so it is compared with CB.YES. Any
                ' other value clears the flag.
                If newer_value = CB.YES Then
                    req_nc.new_INACTIVE_FLAG = BinaryState.TRUE_VALUE
                Else
                    req_nc.new_INACTIVE_FLAG = BinaryState.FALSE_VALUE
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Column 0 refuses codes shorter than four characters, and any code that matches another row's
    ''' pending or original code. For example, if row A's 1200 has been renamed 1300, typing 1200 in
    ''' row B still fails against A's original ACCOUNT_REF. Column 1 refuses a name equal to another
    ''' row's pending name.
    ''' </summary>
    Private Sub DataGridViewCell_CellValueValidation(ByVal dg As DataGridView, ByVal newer_value As String, ByVal idx As Integer, ByVal row_number As Integer)
        Select Case idx
            Case 0
                If newer_value.Length < 4 Then
                    Throw New CellValidationException(NominalCodeTexts.acc_code_must_be_4)
                End If
                For Each req_nc In NominalCode.getNominalCodes(AccountFilter.ALL, False, False, Nothing)
                    If req_nc.codeGridRowNumber <> row_number Then
                        If req_nc.new_ACCOUNT_REF = newer_value Then
                            Throw New CellValidationException(NominalCodeTexts.acc_code_selected + newer_value + NominalCodeTexts.dup_code_error)
                        Else
                            If req_nc.ACCOUNT_REF = newer_value Then
                                Throw New CellValidationException(NominalCodeTexts.acc_code_selected + newer_value + NominalCodeTexts.dup_code_error0)
                            End If
                        End If
                    End If
                Next
            Case 1
                For Each req_nc In NominalCode.getNominalCodes(AccountFilter.ALL, False, False, Nothing)
                    If req_nc.codeGridRowNumber <> row_number Then
                        If req_nc.new_NAME = newer_value Then
                            Throw New CellValidationException(NominalCodeTexts.acc_name_selected + newer_value + NominalCodeTexts.dup_code_error)
                        End If
                    End If
                Next
            ' Inactive-flag edits are refused when GetCompanyVersion is below 24. Otherwise an
            ' account can be made inactive only with a zero BALANCE, and making it active has no
            ' balance check.
            Case 2
                If SageAccountsSession.GetCompanyVersion() < 24 Then
                    Throw New CellValidationException(NominalCodeTexts.not_allowed_inact_edit)
                Else
                    Dim req_nc As NominalCode = dg.Rows(row_number).Tag
                    If newer_value = CB.YES And req_nc.BALANCE <> 0 Then
                        Throw New CellValidationException(NominalCodeTexts.only_inact_if_bal_zero)
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' The editing control is reused between cells, so the key-press handler is removed first to
    ''' keep it from being attached twice. It is then added back only while column 0 is edited.
    ''' </summary>
    Private Sub DataGridViewCell_EditingControlShowing(ByVal dg As DataGridView, ByVal e As DataGridViewEditingControlShowingEventArgs)
        RemoveHandler e.Control.KeyPress, AddressOf My.Forms.FrmMain.NC_Txt_Editing_KeyPress
        If dg.CurrentCell.ColumnIndex = 0 Then
            AddHandler e.Control.KeyPress, AddressOf My.Forms.FrmMain.NC_Txt_Editing_KeyPress
        End If
    End Sub
    ''' <summary>
    ''' For each code, an account-ref change is applied first through ApplyAccountChange. Inactive
    ''' and name changes then go through LoadRecords, addressed by new_ACCOUNT_REF. Exceptions
    ''' propagate to ProcessNominalCodes, which restores the backup.
    ''' </summary>
    Private Sub ApplyNominalCodeChanges()
        For Each req_nc In NominalCode.getNominalCodes(AccountFilter.ALL, False, False, Nothing)
            ' Progress is the code's 1-based position as a percentage of the count. With 12 codes,
            ' the third gives 3 * 100 / 12 = 25; with 3 codes, the first gives 33.3, which CInt
            ' rounds to 33.
            ProgressReporter.ReportProgress(CInt((NominalCode.getNominalCodes(AccountFilter.ALL, False, False, Nothing).IndexOf(req_nc) + 1) * 100 / NominalCode.getNominalCodes(AccountFilter.ALL, False, False, Nothing).Count), NominalCodeTexts.updating_sage50_nom_codes, Nothing, Nothing, Nothing)
            If req_nc.ACCOUNT_REF <> req_nc.new_ACCOUNT_REF Then
                Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
                Logger.WriteLog(Logger.LogLevel.INFO, NominalCodeTexts.upd_acc_code + req_nc.ACCOUNT_REF + NominalCodeTexts.to_ + req_nc.new_ACCOUNT_REF, 0, 0, 0)
                NominalAccountSync.ApplyAccountChange(req_nc)
            End If
            If req_nc.INACTIVE_FLAG <> req_nc.new_INACTIVE_FLAG Then
                Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
                If req_nc.new_INACTIVE_FLAG = BinaryState.TRUE_VALUE Then
                    Logger.WriteLog(Logger.LogLevel.INFO, NominalCodeTexts.acc_code + req_nc.new_ACCOUNT_REF + NominalCodeTexts.LN_will_be_made_inactive, 0, 0, 0)
                Else
                    Logger.WriteLog(Logger.LogLevel.INFO, NominalCodeTexts.acc_code + req_nc.new_ACCOUNT_REF + NominalCodeTexts.LN_will_be_made_active, 0, 0, 0)
                End If
                Dim fields As New List(Of ParameterModels.ChangeLogEntry)
                fields.Add(New ParameterModels.ChangeLogEntry(NominalCodeTexts.INACTIVE_FLAG, CStr(req_nc.INACTIVE_FLAG), CStr(req_nc.new_INACTIVE_FLAG)))
                SageDataSync.LoadRecords(NominalCodeTexts.technical_code, NominalCodeTexts.colAcccode, req_nc.new_ACCOUNT_REF, MessageKind.NONE, fields, Nothing)
            End If
            If req_nc.NAME <> req_nc.new_NAME Then
                Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
                Logger.WriteLog(Logger.LogLevel.INFO, NominalCodeTexts.acc_code + req_nc.new_ACCOUNT_REF + " " + NominalCodeTexts.LN_Name + " " + req_nc.NAME + " ---> " + NominalCodeTexts.LN_Name + " " + req_nc.new_NAME + " " + NominalCodeTexts.data_will_be_updated, 0, 0, 0)
                Dim fields As New List(Of ParameterModels.ChangeLogEntry)
                fields.Add(New ParameterModels.ChangeLogEntry(NominalCodeTexts.colAccName, req_nc.NAME, req_nc.new_NAME))
                SageDataSync.LoadRecords(NominalCodeTexts.technical_code, NominalCodeTexts.colAcccode, req_nc.new_ACCOUNT_REF, MessageKind.NONE, fields, Nothing)
            End If
        Next
    End Sub
    ''' <summary>
    ''' A form shown with ShowDialog is not disposed when it closes, so it is disposed explicitly
    ''' here and in ShowConfirmation.
    ''' </summary>
    Private Sub ShowCodeList()
        Dim frm As New FrmCodeList()
        frm.Text = NominalCodeTexts.codes_grid_lbl
        frm.columnsShown = FormMode.BOTH
        frm.noOfColumns = 8
        PopulateCodeGrid(frm)
        Cursor.Current = Cursors.Arrow
        frm.ShowDialog()
        frm.Dispose()
        frm = Nothing
    End Sub
    Private Sub ShowConfirmation()
        Dim frm As New FrmConfirmation()
        PopulateConfirmation(frm)
        frm.ShowDialog()
        frm.Dispose()
        frm = Nothing
    End Sub
End Module
