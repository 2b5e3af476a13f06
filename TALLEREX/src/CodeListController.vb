''' <summary>
''' Runs the product-code renaming wizard. The codes are loaded into CodeData. A loop driven by
''' AppEnvironment.ModuleState alternates between an editable grid dialog and a confirmation dialog
''' until the user completes or cancels. On completion, a backup is taken and each changed code is
''' sent to the server and then checked there. On any failure the backup is restored. Module fields
''' carry state between the dialogs and the grid event handlers: whether to show the edited codes on
''' return, and whether the update succeeded.
''' </summary>
Friend Module CodeListController
    ''' <summary>
    ''' Set True when the user steps back from confirmation, so the grid is rebuilt showing NewCode
    ''' instead of OriginalCode.
    ''' </summary>
    Private showEditedCodes As Boolean = False
    ''' <summary>
    ''' Reset at the start of every run and set only after all changes are applied, then passed to
    ''' CloseSession in the Finally block.
    ''' </summary>
    Private updateSucceeded As Boolean = False

    Friend Sub RunCodeListWorkflow()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        updateSucceeded = False
        ' The result is kept so that RegisterWithServer runs only if the exclusive operation was
        ' actually obtained.
        Dim exclusive As Boolean = UpdateRunner.TryRunExclusiveOperation(TALLEREX.Constants.AccountFilter.cinLog)
        Try
            RunWorkflow()
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            Throw
        Finally
            ' Runs even after a cancel or an exception, so the accounts session is always closed,
            ' with the success flag from this run.
            SageAccountsSession.CloseSession(False, True, updateSucceeded)
            If exclusive Then
                UpdateRunner.RegisterWithServer()
            End If
        End Try
    End Sub

    Private Sub RunWorkflow()
        CodeData.Codes = CodeData.LoadCodes(TALLEREX.Constants.AccountFilter.cinCurrentData)
        ' A fresh index is needed because PopulateGrid adds each item by Position, and
        ' Dictionary.Add throws on a duplicate key.
        CodeData.CodeIndex = New System.Collections.Generic.Dictionary(Of Integer, CodeData.CodeItem)
        AppEnvironment.ModuleState = AppEnvironment.MergeStep.SelectCodes
        showEditedCodes = False
        While AppEnvironment.ModuleState <> AppEnvironment.MergeStep.Completed
            Select Case AppEnvironment.ModuleState
                Case AppEnvironment.MergeStep.Cancelled
                    ' Cancelling leaves the Sub before the backup and apply steps and before the
                    ' final progress reset.
                    Exit Sub
                Case AppEnvironment.MergeStep.SelectCodes
                    ShowCodeListForm()
                    ' The dialog is expected to leave ModuleState at NextPressed or BackPressed.
                    ' Any other value, including the unchanged SelectCodes, cancels.
                    If AppEnvironment.ModuleState = AppEnvironment.MergeStep.NextPressed Then
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.ConfirmChanges
                    ElseIf AppEnvironment.ModuleState = AppEnvironment.MergeStep.BackPressed Then
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled
                    Else
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled
                    End If
                Case AppEnvironment.MergeStep.ConfirmChanges
                    ShowConfirmationForm()
                    If AppEnvironment.ModuleState = AppEnvironment.MergeStep.NextPressed Then
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.Completed
                    ElseIf AppEnvironment.ModuleState = AppEnvironment.MergeStep.BackPressed Then
                        ' Going back keeps the user's edits visible, because the next PopulateGrid
                        ' shows NewCode.
                        showEditedCodes = True
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.SelectCodes
                    Else
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled
                    End If
            End Select
        End While
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            ' The backup is taken before any change is sent, so either catch below can restore it
            ' whatever the partial progress.
            LateBindingHelper.CreateBackup()
            ApplyCodeChanges(CodeData.Codes)
            updateSucceeded = True
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Arrow
            System.Windows.Forms.MessageBox.Show(StringTable.Lookup(-1251763808), StringTable.Lookup(-1251584263), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
        Catch actionException As ActionFailedException
            Logger.WriteLog(Logger.LogLevel.ERROR, actionException.GetType.Name + StringTable.Lookup(-1251484354) + actionException.Message, 0, 0, 0)
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Arrow
            LateBindingHelper.RestoreBackup()
            System.Windows.Forms.MessageBox.Show(StringTable.Lookup(-1251763873) + actionException.GetType.Name + StringTable.Lookup(-1251484354) + actionException.Message + StringTable.Lookup(-1251763947), StringTable.Lookup(-1251764125), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
        Catch exception As System.Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, exception.GetType.Name + StringTable.Lookup(-1251484354) + exception.Message, 0, 0, 0)
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Arrow
            LateBindingHelper.RestoreBackup()
            System.Windows.Forms.MessageBox.Show(StringTable.Lookup(-1251764130) + exception.GetType.Name + StringTable.Lookup(-1251484354) + exception.Message + StringTable.Lookup(-1251763947), StringTable.Lookup(-1251764125), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
        End Try
        Dim progressValue As Integer = 0
        Dim progressText As String = String.Empty
        Dim progressBar As System.Windows.Forms.ProgressBar = Nothing
        Dim progressLabel As System.Windows.Forms.Label = Nothing
        ' Called with zero and empty values after the update, whether it succeeded or failed.
        ProgressReporter.ReportProgress(progressValue, progressText, progressBar, progressLabel, Nothing)
    End Sub

    Private Sub PopulateGrid(ByRef codeListForm As TALLEREX.FrmCodeList, ByVal items As List(Of CodeData.CodeItem))
        ' On a return from confirmation the index is rebuilt, because every row is added again and
        ' the old Position keys would collide.
        If showEditedCodes Then
            CodeData.CodeIndex = New System.Collections.Generic.Dictionary(Of Integer, CodeData.CodeItem)
        End If
        ' The code column is editable and the description column is read-only. The code column's
        ' name is the same looked-up string used as the key field name in SendCodeUpdateRequest.
        codeListForm.Grid.Columns.Add(CreateColumn(StringTable.Lookup(-1251569308), StringTable.Lookup(-1251600664), True, 100))
        codeListForm.Grid.Columns.Add(CreateColumn(StringTable.Lookup(-1251569324), StringTable.Lookup(-1251580638), False, 622))
        For Each item As CodeData.CodeItem In items
            Dim row As New System.Windows.Forms.DataGridViewRow
            ' The item is stored on the row so that the change handler can update the item without
            ' searching.
            row.Tag = item
            Dim codeCell As System.Windows.Forms.DataGridViewTextBoxCell
            If showEditedCodes Then
                ' 8 characters matches the form's MaxInputLength set in ShowCodeListForm.
                codeCell = CreateCell(item.NewCode, 8)
            Else
                codeCell = CreateCell(item.OriginalCode, 8)
            End If
            row.Cells.Add(codeCell)
            row.Cells.Add(CreateCell(item.Description, 60))
            item.RowIndex = codeListForm.Grid.Rows.Add(row)
            CodeData.CodeIndex.Add(item.Position, item)
        Next
        codeListForm.Grid.AllowUserToAddRows = False
        codeListForm.Grid.AllowUserToDeleteRows = False
        ' Each call builds a new form, so these handlers are attached once per grid instance.
        AddHandler codeListForm.Grid.CellValueChanged, AddressOf Grid_CellValueChanged
        AddHandler codeListForm.Grid.EditingControlShowing, AddressOf Grid_EditingControlShowing
    End Sub

    Friend Function HasPendingChanges() As Boolean
        For Each item As CodeData.CodeItem In CodeData.Codes
            ' Returns on the first item whose code differs from its original, and returns False
            ' for an empty list.
            If item.OriginalCode <> item.NewCode Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub PopulateConfirmation(ByRef confirmationForm As TALLEREX.FrmConfirmation, ByRef items As List(Of CodeData.CodeItem))
        For Each item As CodeData.CodeItem In items
            ' Only changed items appear in the confirmation list.
            If item.OriginalCode <> item.NewCode Then
                confirmationForm.List.Items.Add(StringTable.Lookup(-1251764199) + item.OriginalCode + StringTable.Lookup(-1251533523) + item.Description + StringTable.Lookup(-1251762179) + item.NewCode)
            End If
        Next
    End Sub

    Private Function CreateColumn(ByVal name As String, ByVal headerText As String, ByVal editable As Boolean, ByVal width As Integer) As System.Windows.Forms.DataGridViewTextBoxColumn
        Dim column As New System.Windows.Forms.DataGridViewTextBoxColumn
        column.Name = name
        column.HeaderText = headerText
        column.ReadOnly = Not editable
        column.Width = width
        Return column
    End Function

    Private Function CreateCell(ByVal value As String, ByVal maxLength As Integer) As System.Windows.Forms.DataGridViewTextBoxCell
        Dim cell As New System.Windows.Forms.DataGridViewTextBoxCell
        cell.Value = value
        cell.MaxInputLength = maxLength
        Return cell
    End Function

    Private Sub Grid_CellValueChanged(ByVal grid As System.Windows.Forms.DataGridView, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' Convert.ToString turns a cleared cell (Nothing) into an empty string, which ValidateCell
        ' then rejects.
        Dim value As String = Convert.ToString(grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
        Dim item As CodeData.CodeItem = CType(grid.Rows(e.RowIndex).Tag, CodeData.CodeItem)
        Try
            ValidateCell(value, e.ColumnIndex, e.RowIndex)
        Catch ex As AdvantageCommonCode.CellValidationException
            System.Windows.Forms.MessageBox.Show(ex.Message, StringTable.Lookup(-1251762207), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            Select Case e.ColumnIndex
                Case 0
                    ' Writing the cell raises CellValueChanged again, so the original code goes
                    ' through validation once more. If it passes, it becomes NewCode again.
                    grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = item.OriginalCode
            End Select
            Return
        End Try

        Select Case e.ColumnIndex
            Case 0
                ' NewCode is updated only for the code column, and only after validation passes.
                item.NewCode = value
        End Select
    End Sub

    Private Sub ValidateCell(ByVal value As String, ByVal columnIndex As Integer, ByVal rowIndex As Integer)
        Select Case columnIndex
            Case 0
                ' Rejects an empty code. It also rejects any code equal to another item's NewCode
                ' or OriginalCode. Example: if row 0 is "A", changing row 1 to "A" fails on the
                ' first check.
                If value.Length < 1 Then
                    Throw New AdvantageCommonCode.CellValidationException(StringTable.Lookup(-1251762215))
                End If
                For Each item As CodeData.CodeItem In CodeData.Codes
                    ' Position is compared with the grid row index, so the row being edited is
                    ' skipped and its own original code stays allowed.
                    If item.Position <> rowIndex Then
                        If item.NewCode = value Then
                            Throw New AdvantageCommonCode.CellValidationException(StringTable.Lookup(-1251762263) + value + StringTable.Lookup(-1251762278))
                        ElseIf item.OriginalCode = value Then
                            Throw New AdvantageCommonCode.CellValidationException(StringTable.Lookup(-1251762263) + value + StringTable.Lookup(-1251762308))
                        End If
                    End If
                Next
        End Select
    End Sub

    Private Sub Grid_EditingControlShowing(ByVal grid As System.Windows.Forms.DataGridView, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)
        ' The editing control can be reused across cells, so both handlers are removed first to
        ' avoid stacking. Removing a handler that is not attached does nothing.
        RemoveHandler e.Control.KeyPress, AddressOf My.Forms.FrmMain.CodeKeyPress
        RemoveHandler e.Control.KeyPress, AddressOf My.Forms.FrmMain.DescriptionKeyPress
        If grid.CurrentCell.ColumnIndex = 0 Then
            AddHandler e.Control.KeyPress, AddressOf My.Forms.FrmMain.CodeKeyPress
        End If
        If grid.CurrentCell.ColumnIndex = 1 Then
            AddHandler e.Control.KeyPress, AddressOf My.Forms.FrmMain.DescriptionKeyPress
        End If
    End Sub

    Private Sub ApplyCodeChanges(ByRef items As List(Of CodeData.CodeItem))
        For Each item As CodeData.CodeItem In items
            ' Progress counts every item, changed or not. Example: the third of 4 items reports
            ' CInt(100 * 3 / 4) = 75.
            ProgressReporter.ReportProgress(CInt(100 * (items.IndexOf(item) + 1) / items.Count), StringTable.Lookup(-1251762524), Nothing, Nothing, Nothing)
            If item.OriginalCode <> item.NewCode Then
                Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
                Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251762534) + item.OriginalCode + StringTable.Lookup(-1251501373) + item.NewCode, 0, 0, 0)
                ApplyCodeChange(item)
            End If
        Next
    End Sub

    Private Sub ShowCodeListForm()
        Dim codeListForm As New TALLEREX.FrmCodeList
        codeListForm.Text = StringTable.Lookup(-1251762565)
        codeListForm.ModuleId = FormMode.mnProductCodes
        codeListForm.MaxInputLength = 8
        ' Merging is not offered in this mode. Only code edits are.
        codeListForm.MergeButton.Enabled = False
        PopulateGrid(codeListForm, CodeData.Codes)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Arrow
        codeListForm.ShowDialog()
        codeListForm.Dispose()
        codeListForm = Nothing
    End Sub

    Private Sub ShowConfirmationForm()
        Dim confirmationForm As New TALLEREX.FrmConfirmation
        PopulateConfirmation(confirmationForm, CodeData.Codes)
        confirmationForm.ShowDialog()
        confirmationForm.Dispose()
        confirmationForm = Nothing
    End Sub

    ''' <summary>
    ''' The update is sent keyed on the original code and is then checked by looking the record up
    ''' under the new code.
    ''' </summary>
    Friend Sub ApplyCodeChange(ByVal item As CodeData.CodeItem)
        ' ValidateCodeOnServer only logs when the lookup fails and does not throw, so
        ' ApplyCodeChanges carries on with the next item.
        SendCodeUpdateRequest(item)
        ValidateCodeOnServer(item)
    End Sub

    Friend Sub SendCodeUpdateRequest(ByVal item As CodeData.CodeItem)
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.NONE, StringTable.Lookup(-1251762608) + item.OriginalCode + StringTable.Lookup(-1251501373) + item.NewCode, 0, 0, 0)
        Dim tableName As String = StringTable.Lookup(-1251488605)
        Dim keyField As String = StringTable.Lookup(-1251569308)
        Dim keyValue As String = item.OriginalCode
        Dim kind As Integer = 0
        Dim changes As New List(Of ParameterModels.ChangeLogEntry)
        ' One change entry moves the key field from the original code to the new one. The record
        ' is located by the original code.
        changes.Add(New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251569308), item.OriginalCode, item.NewCode))
        Dim result As Object = Nothing
        ' The result filled in by LoadRecords is not read afterwards.
        SageDataSync.LoadRecords(tableName, keyField, keyValue, kind, changes, result)
    End Sub

    Friend Sub ValidateCodeOnServer(ByVal item As CodeData.CodeItem)
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251762631), 0, 0, 0)
        ' Opens the record by key under the new code and reads a late-bound property of the
        ' returned record through CallByName. That value is used directly as the pass/fail test.
        If Not CallByName(LateBindingHelper.OpenRecord(StringTable.Lookup(-1251488605), New System.Collections.Generic.Dictionary(Of String, String) From {{StringTable.Lookup(-1251569308), item.NewCode}}, TALLEREX.Constants.LookupMode.ByKey).GetRecord(), StringTable.Lookup(-1251762663), CallType.Get) Then
            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251762686), 0, 0, 0)
        End If
    End Sub
End Module
