' Runs an interactive stock-code maintenance pass in three stages. A grid lets the user edit each
' product's code, description and inactive flag, and a confirmation list turns the differences
' into queued changes. Those changes are then written to Sage under a backup that is restored on
' failure. RunStockUpdate wraps the pass in session handling, processCodeChanges_Main steps
' through the two dialogs by way of AppEnvironment.ModuleState, and
' processCodeChanges_3_doAmendment applies the queue. Edits land in the new_ fields of ProductCode
' objects, and PendingChanges carries them from confirmation to amendment.
Imports AdvantageCommonCode
Imports TALLEREX.ProductFunctions

Module StockCodeUpdate

#Region "Product Codes"
    '--------------------------------------------------------------------------------------------------------------------

    Private codeChangeBackupMade As Boolean = False

    Friend FieldNames As New List(Of String) From {
        "", "", "", "", "", "", "", "", "", "",
        "", "", "", "", "", "", "", "", "", "",
        "", "", "", "", "", "", "", "", "", "",
        "", "", "", "", "", "", "", "", "", "",
        "", "", "", "", "", "", "", "", "", ""}

    ''' <summary>
    ''' Rebuilt from empty by each confirmation pass and consumed by the amendment pass. Each entry
    ''' describes exactly one kind of change for one product.
    ''' </summary>
    Friend PendingChanges As New List(Of PendingChange)

    Friend Sub RunStockUpdate()
        Dim wasInProcessCodeChangesMode_local As Boolean = False

        Cursor.Current = Cursors.WaitCursor

        ' Reset on every run so that a success from an earlier run is not reported to
        ' CloseSession.
        codeChangeBackupMade = False

        ' The result is kept so that RegisterWithServer runs in the Finally block only when this
        ' call returned True.
        wasInProcessCodeChangesMode_local = UpdateRunner.TryRunExclusiveOperation(TALLEREX.Constants.AccountFilter.Stock)

        Try

            processCodeChanges_Main()

        Catch ex As Exception

            ' The error is logged and rethrown, and the Finally block still closes the session and
            ' re-registers when needed.
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            Throw ex
        Finally

            SageAccountsSession.CloseSession(False, True, codeChangeBackupMade)

            If wasInProcessCodeChangesMode_local Then
                UpdateRunner.RegisterWithServer()

            End If

        End Try
    End Sub

    Private Sub processCodeChanges_Main()

        ProductCode.resetList()

        AppEnvironment.ModuleState = AppEnvironment.MergeStep.Start

        ' Two-step wizard: Start shows the edit grid and Confirm shows the change list. After each
        ' dialog the step reads whatever ModuleState the dialog left. Forward advances, Back goes
        ' back one step, and Back from Start cancels. Any other value cancels. The loop ends on
        ' Proceed, while Cancelled leaves the sub before anything is written.
        While AppEnvironment.ModuleState <> AppEnvironment.MergeStep.Proceed

            Select Case AppEnvironment.ModuleState
                Case AppEnvironment.MergeStep.Cancelled
                    Exit Sub
                Case AppEnvironment.MergeStep.Start

                    processCodeChanges_1_filter()

                    If AppEnvironment.ModuleState = AppEnvironment.MergeStep.Forward Then
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.Confirm
                    ElseIf AppEnvironment.ModuleState = AppEnvironment.MergeStep.Back Then
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled
                    Else
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled
                    End If

                Case AppEnvironment.MergeStep.Confirm

                    processCodeChanges_2_confirmation()

                    If AppEnvironment.ModuleState = AppEnvironment.MergeStep.Forward Then
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.Proceed
                    ElseIf AppEnvironment.ModuleState = AppEnvironment.MergeStep.Back Then
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.Start
                    Else
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled
                    End If
            End Select
        End While

        ' Changes are applied only when ShowDemoWarning returns False. The backup is taken before
        ' any write, and either catch restores it and leaves codeChangeBackupMade False.
        If Not OperationMenu.ShowDemoWarning() Then

            Try
                Cursor.Current = Cursors.WaitCursor

                LateBindingHelper.CreateBackup()

                processCodeChanges_3_doAmendment()

                codeChangeBackupMade = True

                Cursor.Current = Cursors.Arrow

                MessageBox.Show("The code changes have been finished", "", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Catch ex As ActionFailedException
                ' Sage action failures get their own message, but both catch paths log, reset the
                ' cursor and restore the backup in the same way.
                Logger.WriteLog(Logger.LogLevel.ERROR, ex.GetType.Name & " " & ex.Message, 0, 0, 0)

                Cursor.Current = Cursors.Arrow

                LateBindingHelper.RestoreBackup()

                MessageBox.Show("A Sage Error of type " & ex.GetType.Name & " " & ex.Message & TALLEREX.Constants.CR & "There Has Been No Change To The Code ", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Catch ex As Exception
                Logger.WriteLog(Logger.LogLevel.ERROR, ex.GetType.Name & " " & ex.Message, 0, 0, 0)

                Cursor.Current = Cursors.Arrow

                LateBindingHelper.RestoreBackup()

                MessageBox.Show("A Error of type " & ex.GetType.Name & " " & ex.Message & TALLEREX.Constants.CR & "There Has Been No Change To The Code ", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try

            ' The progress display is reset to zero after success and failure alike.
            ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)

        End If
    End Sub

    Private Sub processCodeChanges_1_filter()

        Dim aForm As New FrmCodeList
        aForm.Text = "Code List"
        aForm.maintenanceType = FormMode.STOCK_CODE_CHANGE

        aForm.inactiveColWidth = 30

        processCodeChanges_UIGrid(aForm)
        ' The wait cursor set in RunStockUpdate is cleared only after the grid is filled and
        ' before the dialog becomes modal.
        Cursor.Current = Cursors.Arrow

        ' processCodeChanges_Main reads the user's Forward or Back choice from ModuleState once
        ' ShowDialog returns.
        aForm.ShowDialog()

        aForm = Nothing
    End Sub

    Private Sub processCodeChanges_2_confirmation()
        Dim aForm As New FrmConfirmation
        ' The confirmation list is built from a product list fetched after the grid dialog has
        ' closed.
        Dim prodListForDisplay As List(Of ProductCode) = ProductCode.getProductCodes(TALLEREX.Constants.AccountFilter.All, False, False, TALLEREX.Constants.OpenStatus.All, True, False, Nothing)

        processCodeChanges_Confirm(aForm, prodListForDisplay)

        aForm.ShowDialog()

        aForm = Nothing
    End Sub

    Private Sub processCodeChanges_UIGrid(ByRef aForm As FrmCodeList)
        'Main Grid

        'Add columns        

        aForm.Grid.Columns.Add(getCodeChangesgridColumn("STOCK_CODE", "New Code ", True, 100))
        ' Columns are added in the order code, description, inactive. The cell handlers and the
        ' validation address cells by these indexes 0, 1 and 2, so the order must not change.
        aForm.Grid.Columns.Add(getCodeChangesgridColumn("NewDescription", "New Description ", True, 622))

        aForm.Grid.Columns.Add(GridHelper.CreateCheckBoxColumn("Inactive", 100, False, DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleCenter))

        Dim aRow As DataGridViewRow
        Dim aCell_StockCode As DataGridViewTextBoxCell
        Dim aCell_DESC As DataGridViewTextBoxCell
        Dim aCell_InactiveFLag As DataGridViewCheckBoxCell

        Dim codesList As List(Of ProductCode) = ProductCode.getProductCodes(TALLEREX.Constants.AccountFilter.All, True, False, TALLEREX.Constants.OpenStatus.All, True, False, Nothing)

        Dim gridRows As New List(Of DataGridViewRow)
        Dim rowCount As Integer = 0

        Dim prodCode As ProductCode

        Logger.WriteLog(Logger.LogLevel.INFO, "Loading Grid with Codes", 0, 0, 0)

        For Each prodCode In codesList
            aRow = New DataGridViewRow
            aRow.Tag = prodCode

            ' Cells show the new_ values rather than the current ones. Typing is capped at 30
            ' characters for the code and 60 for the description.
            aCell_StockCode = getCodeChangesGridTextCell(prodCode.new_STOCK_CODE, maxInputLength:=30)
            aCell_DESC = getCodeChangesGridTextCell(prodCode.new_DESCRIPTION, maxInputLength:=60)

            aCell_InactiveFLag = GridHelper.CreateCheckBoxCell(prodCode.INACTIVE_FLAG <> 0)

            aRow.Cells.Add(aCell_StockCode)
            aRow.Cells.Add(aCell_DESC)
            aRow.Cells.Add(aCell_InactiveFLag)

            gridRows.Add(aRow)

            ' The row index is stored on the product so that the duplicate check can skip the
            ' product's own row.
            prodCode.codeGridRowNumber = rowCount
            rowCount += 1

        Next

        ' Rows are collected first and added in one call. The handlers are attached only
        ' afterwards, so filling the grid triggers no validation or new_ field writes.
        aForm.Grid.Rows.AddRange(gridRows.ToArray)

        Logger.WriteLog(Logger.LogLevel.INFO, "Grid Loaded With Codes", 0, 0, 0)

        aForm.Grid.AllowUserToAddRows = False
        aForm.Grid.AllowUserToDeleteRows = False

        AddHandler aForm.Grid.CellValueChanged, AddressOf grid_CellValueChanged
        AddHandler aForm.Grid.EditingControlShowing, AddressOf grid_EditingControlShowing
        AddHandler aForm.Grid.CurrentCellDirtyStateChanged, AddressOf GridHelper.CommitCheckBoxEdit


    End Sub

    ''' <summary>
    ''' Returns True as soon as any product's code, description or inactive flag differs from its
    ''' new_ value. Returns False when none differ or the list is empty.
    ''' </summary>
    Friend Function HasPendingChanges() As Boolean
        Dim prodCodList As List(Of ProductCode) = ProductCode.getProductCodes(TALLEREX.Constants.AccountFilter.All, False, False, TALLEREX.Constants.OpenStatus.All, True, False, Nothing)

        For Each prodCode In prodCodList
            If prodCode.STOCK_CODE <> prodCode.new_STOCK_CODE Then
                Return True
            End If
            If prodCode.DESCRIPTION <> prodCode.new_DESCRIPTION Then
                Return True
            End If
            If prodCode.INACTIVE_FLAG <> prodCode.new_INACTIVE_FLAG Then
                Return True
            End If
        Next

        Return False
    End Function

    Private Sub processCodeChanges_Confirm(ByRef aForm As FrmConfirmation, ByRef codeList As List(Of ProductCode))

        ' Cleared first so that going Back to the grid and Forward again does not queue the same
        ' change twice.
        PendingChanges.Clear()

        'Display Repairs

        'Get a list of the repairs:

        For Each prodCode In codeList

            'Stock state
            If prodCode.STOCK_CODE <> prodCode.new_STOCK_CODE Then
                ' A code change and a description change are queued as entries of their own.
                aForm.repairOutput.Items.Add("Change " & prodCode.STOCK_CODE & " - " & prodCode.DESCRIPTION & " to " & prodCode.new_STOCK_CODE & " - " & prodCode.new_DESCRIPTION & "")
                ' A rename entry sets only the two code fields. Its description fields stay
                ' Nothing and its flags stay 0, so only the rename branch of the amendment acts on
                ' it.
                Dim q As New PendingChange
                q.StockCode = prodCode.STOCK_CODE
                q.NewStockCode = prodCode.new_STOCK_CODE
                PendingChanges.Add(q)
            End If
            If prodCode.DESCRIPTION <> prodCode.new_DESCRIPTION Then
                aForm.repairOutput.Items.Add("Change Description of " & prodCode.STOCK_CODE & " from " & prodCode.DESCRIPTION & " to " & prodCode.new_DESCRIPTION & "")
                ' NewStockCode stays Nothing here, which keeps the rename branch from firing. A
                ' product with both a new code and a new description therefore yields two separate
                ' entries.
                Dim q As New PendingChange
                q.StockCode = prodCode.STOCK_CODE
                q.Description = prodCode.DESCRIPTION
                q.NewDescription = prodCode.new_DESCRIPTION
                PendingChanges.Add(q)
            End If

            If prodCode.INACTIVE_FLAG <> prodCode.new_INACTIVE_FLAG Then
                ' The message names the new code, while the queued entry is keyed by the current
                ' code.
                If prodCode.new_INACTIVE_FLAG = 1 Then
                    aForm.repairOutput.Items.Add("Make " & prodCode.new_STOCK_CODE & " Inactive")
                Else
                    aForm.repairOutput.Items.Add("Make " & prodCode.new_STOCK_CODE & " Active")
                End If
                Dim q As New PendingChange
                q.StockCode = prodCode.STOCK_CODE
                q.InactiveFlag = prodCode.INACTIVE_FLAG
                q.NewInactiveFlag = prodCode.new_INACTIVE_FLAG
                PendingChanges.Add(q)

            End If
        Next

    End Sub

    Private Function getCodeChangesgridColumn(ByVal name As String, ByVal headerText As String, ByVal readOnly_state As Boolean, ByVal width As Integer) As DataGridViewTextBoxColumn

        getCodeChangesgridColumn = New DataGridViewTextBoxColumn
        getCodeChangesgridColumn.Name = name
        getCodeChangesgridColumn.HeaderText = headerText

        ' ReadOnly is set to the negation of the argument, so the True passed for both text
        ' columns leaves them editable.
        getCodeChangesgridColumn.ReadOnly = Not readOnly_state
        getCodeChangesgridColumn.Width = width

        Return getCodeChangesgridColumn

    End Function


    Private Function getCodeChangesGridTextCell(ByVal value As String, ByVal maxInputLength As Integer) As DataGridViewTextBoxCell
        getCodeChangesGridTextCell = New DataGridViewTextBoxCell()
        getCodeChangesGridTextCell.Value = value
        getCodeChangesGridTextCell.MaxInputLength = maxInputLength

        Return getCodeChangesGridTextCell
    End Function
    ''' <summary>
    ''' Reads the edited cell as text; a checkbox value arrives as the string form of its Boolean.
    ''' Only a value that passes validation is copied into the product's new_ field for that column.
    ''' </summary>
    Private Sub grid_CellValueChanged(ByVal senderGrid As DataGridView, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Dim theActualValue As String = Convert.ToString(senderGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
        Dim prodCode As ProductCode = CType(senderGrid.Rows(e.RowIndex).Tag, ProductCode)

        Try
            codeChanges_validateAndThenUpdateRecord(senderGrid, theActualValue, e.ColumnIndex, e.RowIndex)
        Catch ex As CellValidationException

            MessageBox.Show(ex.Message, "Invalid Data", MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)

            ' On rejection the cell is put back to the product's current value, not to the last
            ' accepted edit. Setting Value raises CellValueChanged again, and if that original
            ' value passes validation, the nested call writes it back into the new_ field.
            Select Case e.ColumnIndex
                Case 0
                    senderGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = prodCode.STOCK_CODE
                Case 1
                    senderGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = prodCode.DESCRIPTION
                Case 2
                    senderGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = prodCode.INACTIVE_FLAG <> 0
            End Select

            senderGrid.Invalidate()

            Exit Sub

        End Try

        Select Case e.ColumnIndex

            Case 0
                prodCode.new_STOCK_CODE = theActualValue
            Case 1
                prodCode.new_DESCRIPTION = theActualValue
            Case 2
                ' Anything other than YES_LONG, an empty value included, clears the flag.
                If theActualValue = YES_LONG Then
                    prodCode.new_INACTIVE_FLAG = 1
                Else
                    prodCode.new_INACTIVE_FLAG = 0
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Throws CellValidationException to reject a value, and returning normally accepts it. The
    ''' description column has no case, so any description is accepted.
    ''' </summary>
    Private Sub codeChanges_validateAndThenUpdateRecord(ByVal senderGrid As DataGridView, ByVal value As String, ByVal colNumber As Integer, ByVal RowNumber As Integer)
        Select Case colNumber

            Case 0 'stock code
                If value.Length < 1 Then
                    Throw New CellValidationException("Stock Code should be at least one character.")
                End If

                'check for duplicate

                Dim prodcodeList As List(Of ProductCode) = ProductCode.getProductCodes(TALLEREX.Constants.AccountFilter.All, False, False, TALLEREX.Constants.OpenStatus.All, True, False, Nothing)

                ' Every other row is compared against both its pending new code and its current
                ' code. Example: rows 0 and 1 hold A and B. Typing B into row 0 fails as already
                ' in the stock file, while typing A back into row 0 passes because its own row is
                ' skipped.
                For Each prodCode As ProductCode In prodcodeList
                    If prodCode.codeGridRowNumber <> RowNumber Then
                        If prodCode.new_STOCK_CODE = value Then
                            Throw New CellValidationException("This Stock Code (" & value & ") has already been set in another row.  Please choose another.")
                        End If
                        If prodCode.STOCK_CODE = value Then
                            Throw New CellValidationException("This Stock Code (" & value & ") is already in the Stock file.  Please choose another.")
                        End If
                    End If
                Next


            Case 2 'make inactive

                Dim prod As ProductCode = CType(senderGrid.Rows(RowNumber).Tag, ProductCode)

                ' A company version below 21 blocks both deactivating and reactivating; the
                ' original value, restored after a rejection, is let through.
                If SageAccountsSession.GetCompanyVersion() < 21 AndAlso (value = YES_LONG) <> (prod.INACTIVE_FLAG <> 0) Then
                    Throw New CellValidationException("You cannot make code inactive.  The version of Sage you are using does not allow this.")
                End If

                ' Setting the flag is refused while either the in-stock or the allocated quantity
                ' is non-zero. Clearing the flag is not checked here.
                If value = YES_LONG And (prod.QTY_IN_STOCK <> 0 Or prod.QTY_ALLOCATED <> 0) Then
                    Throw New CellValidationException("You cannot archive codes which have any non-zero stock levels.")
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Both key filters are removed before the one for the current column is added, so a reused
    ''' editing control never carries a filter from an earlier column or a second copy of one.
    ''' Column 2 gets no filter. Removing a handler that is not attached does nothing.
    ''' </summary>
    Private Sub grid_EditingControlShowing(ByVal senderGrid As DataGridView, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)
        'this is to handle validation by intercepting keypresses

        RemoveHandler e.Control.KeyPress, AddressOf FrmEntry.CodeNames_KeyPress
        RemoveHandler e.Control.KeyPress, AddressOf FrmEntry.CodeNames_EntryField_KeyPress

        If senderGrid.CurrentCell.ColumnIndex = 0 Then
            AddHandler e.Control.KeyPress, AddressOf FrmEntry.CodeNames_KeyPress
        End If
        If senderGrid.CurrentCell.ColumnIndex = 1 Then
            AddHandler e.Control.KeyPress, AddressOf FrmEntry.CodeNames_EntryField_KeyPress
        End If

    End Sub

    ''' <summary>
    ''' Applies PendingChanges in queue order. Description and flag changes are written for each
    ''' entry as it is met. Renames are only queued and recorded in changeEntries, then pushed to
    ''' the product file and each data file in one batch after the loop.
    ''' </summary>
    Private Sub processCodeChanges_3_doAmendment()

        Dim prod As ProductCode

        Dim changeEntries As New List(Of ParameterModels.ChangeLogEntry)

        Dim q As PendingChange

        Dim listEasyCheck As New List(Of ProductCode)

        'Making all the changes here may take a long time

        For Each q In PendingChanges

            ' The lookup uses the code the product has before any rename, which is why every entry
            ' stores StockCode.
            prod = ProductCode.getProductFromLookup(q.StockCode)

            ' VB string comparison treats Nothing and an empty string as equal, so entries whose
            ' description fields were never set skip this branch.
            If q.Description <> q.NewDescription Then

                prod.new_DESCRIPTION = q.NewDescription

                Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)

                Logger.WriteLog(Logger.LogLevel.INFO, "Changing " & prod.STOCK_CODE & " from """ & prod.DESCRIPTION & """ to """ & prod.new_DESCRIPTION, 0, 0, 0)

                prod.DESCRIPTION = prod.new_DESCRIPTION

                prod.updateProductRecordInSage()

            End If

            ' Both flags default to 0 in entries that are not flag changes, so only flag entries
            ' reach this branch.
            If q.InactiveFlag <> q.NewInactiveFlag Then
                prod.new_INACTIVE_FLAG = q.NewInactiveFlag

                Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)

                If prod.new_INACTIVE_FLAG = 1 Then
                    Logger.WriteLog(Logger.LogLevel.INFO, "Making " & prod.new_STOCK_CODE & " Inactive", 0, 0, 0)
                Else
                    Logger.WriteLog(Logger.LogLevel.INFO, "Making " & prod.new_STOCK_CODE & " Active", 0, 0, 0)
                End If

                Dim flds As New List(Of ParameterModels.ChangeLogEntry)
                flds.Add(New ParameterModels.ChangeLogEntry("", CStr(prod.INACTIVE_FLAG), CStr(prod.new_INACTIVE_FLAG)))

                ' The flag change is written immediately, locating the record by the code it still
                ' has: renames are written after the loop.
                SageDataSync.LoadRecords("", "STOCK_CODE", prod.STOCK_CODE, TALLEREX.Constants.MessageKind.None, flds, Nothing)

            End If

            ' A rename needs a non-Nothing NewStockCode that differs from the current code.
            ' Description and flag entries fail the first test.
            If q.NewStockCode IsNot Nothing AndAlso q.StockCode <> q.NewStockCode Then
                prod.new_STOCK_CODE = q.NewStockCode

                ProductStockOperations.ResetProductCache()

                ProductStockOperations.QueueStockCodeChange(prod)

                ' listEasyCheck only records that at least one rename happened. Its count gates
                ' the batch below.
                listEasyCheck.Add(prod)

                codeChanges_updateCodeInAllData(changeEntries, prod)

            End If

        Next

        ' Each data file receives the same full list of STOCK_CODE entries. Progress climbs in
        ' fixed steps from 10 to 100, and DoEvents after each report lets the window repaint
        ' during the long run.
        If listEasyCheck.Count > 0 Then

            ProgressReporter.ReportProgress(10, "Updating Individual Stock Records", Nothing, Nothing, Nothing)
            Application.DoEvents()

            ProductCode.updateProductCodesFileByDirectFileAccess(changeEntries)

            ProgressReporter.ReportProgress(20, "Updating Individual Stock Records Complete", Nothing, Nothing, Nothing)
            Application.DoEvents()

            SageDataSync.UpdateFileRecords("", CStr(80), 30, True, changeEntries)

            ProgressReporter.ReportProgress(25, "Updating Other Code Related Data", Nothing, Nothing, Nothing)
            Application.DoEvents()

            SageDataSync.UpdateFileRecords("", CStr(78), 30, True, changeEntries)
            ProgressReporter.ReportProgress(30, "", Nothing, Nothing, Nothing)
            Application.DoEvents()

            SageDataSync.UpdateFileRecords("", CStr(29), 30, False, changeEntries)
            ProgressReporter.ReportProgress(40, "", Nothing, Nothing, Nothing)
            Application.DoEvents()

            SageDataSync.UpdateFileRecords("", CStr(56), 30, False, changeEntries)
            ProgressReporter.ReportProgress(50, "", Nothing, Nothing, Nothing)
            Application.DoEvents()

            SageDataSync.UpdateFileRecords("", CStr(72), 30, False, changeEntries)
            ProgressReporter.ReportProgress(60, "", Nothing, Nothing, Nothing)
            Application.DoEvents()

            SageDataSync.UpdateFileRecords("", CStr(81), 30, False, changeEntries)
            ProgressReporter.ReportProgress(70, "", Nothing, Nothing, Nothing)
            Application.DoEvents()

            SageDataSync.UpdateFileRecords("", CStr(24), 30, False, changeEntries)
            ProgressReporter.ReportProgress(75, "", Nothing, Nothing, Nothing)
            Application.DoEvents()

            SageDataSync.UpdateFileRecords("", CStr(25), 30, False, changeEntries)
            ProgressReporter.ReportProgress(80, "", Nothing, Nothing, Nothing)
            Application.DoEvents()

            ' The export runs last, after every file update has completed.
            StockCodeChangeExporter.ExportStockCodeChanges(changeEntries, DtaFileHelper.AccountStage.CREATE_NEW_SAGE_RECORDS)
            ProgressReporter.ReportProgress(100, "", Nothing, Nothing, Nothing)
            Application.DoEvents()

        End If
    End Sub

    ''' <summary>
    ''' Appends one STOCK_CODE entry, from old code to new code, for each renamed product. The list
    ''' is only appended to, never replaced.
    ''' </summary>
    Private Sub codeChanges_updateCodeInAllData(ByRef changeEntries As List(Of ParameterModels.ChangeLogEntry), ByVal prod As ProductCode)

        changeEntries.AddRange({New ParameterModels.ChangeLogEntry("STOCK_CODE", prod.STOCK_CODE, prod.new_STOCK_CODE)})

    End Sub

    ''' <summary>
    ''' Holds one kind of change per instance. The unused fields keep their defaults of Nothing or
    ''' 0, and the amendment's checks rely on those defaults to choose the right branch.
    ''' </summary>
    NotInheritable Class PendingChange
        Friend StockCode As String
        Friend NewStockCode As String
        Friend Description As String
        Friend NewDescription As String
        Friend InactiveFlag As Short
        Friend NewInactiveFlag As Short
    End Class

    '--------------------------------------------------------------------------------------------------------------------
#End Region

End Module
