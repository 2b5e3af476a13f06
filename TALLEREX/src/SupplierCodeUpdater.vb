' Runs a modal wizard that lets the user edit supplier account references, names and inactive
' flags, confirm the pending changes, and then apply them to the accounts data. The wizard loops
' over the shared AppEnvironment.ModuleState: editCodes and confirmChanges show forms that set
' that state, and RunWizard turns each result into the next step. Edits are kept in the new_
' fields of the SupplierCode objects held in each grid row's Tag. Later steps compare those fields
' with the original ones. Applying takes a backup first and restores it if anything throws.
Imports AdvantageCommonCode
Imports TALLEREX.Constants

Friend Module SupplierCodeUpdater

    ''' <summary>
    ''' When True, the edit grid shows each supplier's new reference instead of the original. It is
    ''' set when the user goes back from the confirmation step, so earlier edits are shown again.
    ''' </summary>
    Private mUserChangedSupplierCodes As Boolean = False

    ''' <summary>
    ''' Passed to CloseSession in Run. It is set only after makeChanges finishes without throwing.
    ''' </summary>
    Private mChangesSaved As Boolean = False

    ''' <summary>
    ''' The session is always closed in Finally, and the runner re-registers only if
    ''' TryRunExclusiveOperation returned True. Exceptions from RunWizard are logged and rethrown after
    ''' this cleanup.
    ''' </summary>
    Friend Sub Run()

        ' editCodes switches the cursor back to an arrow before its dialog opens.
        Cursor.Current = Cursors.WaitCursor

        ' Cleared on every run so a value left by an earlier run never reaches CloseSession.
        mChangesSaved = False

        ' The result decides whether RegisterWithServer is called in Finally.
        Dim pReRegister As Boolean = UpdateRunner.TryRunExclusiveOperation(AccountFilter.Suppliers)

        Try

            RunWizard()

        Catch pEx As Exception

            Logger.WriteLog(Logger.LogLevel.ERROR, pEx.Message, 0, 0, 0)
            Throw
        Finally

            SageAccountsSession.CloseSession(False, True, mChangesSaved)

            If pReRegister Then
                UpdateRunner.RegisterWithServer()
            End If

        End Try


    End Sub


#Region "Private Methods"


    ''' <summary>
    ''' Drives the wizard and applies the changes once the loop reaches importCodes. Example:
    ''' enterCodes ends completedOK, so the step becomes confirmChanges. That ends goBack, so the
    ''' step returns to enterCodes with mUserChangedSupplierCodes True. Two more completedOK results
    ''' lead to importCodes, the loop exits, and the changes are applied.
    ''' </summary>
    Private Sub RunWizard()

        AppEnvironment.ModuleState = AppEnvironment.MergeStep.enterCodes

        ' A fresh run starts by showing the original references.
        mUserChangedSupplierCodes = False

        Do Until AppEnvironment.ModuleState = AppEnvironment.MergeStep.importCodes

            Select Case AppEnvironment.ModuleState

                ' Leaves without any backup or change being made.
                Case AppEnvironment.MergeStep.doNothing

                    Exit Sub

                Case AppEnvironment.MergeStep.enterCodes

                    editCodes()

                    ' From the edit step, only completedOK moves on. goBack and every other result
                    ' end the wizard.
                    If AppEnvironment.ModuleState = AppEnvironment.MergeStep.completedOK Then
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.confirmChanges
                    ElseIf AppEnvironment.ModuleState = AppEnvironment.MergeStep.goBack Then
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.doNothing
                    Else
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.doNothing
                    End If

                Case AppEnvironment.MergeStep.confirmChanges

                    confirmChanges()

                    ' From the confirmation step, completedOK leads to applying the changes,
                    ' goBack returns to editing with the user's references kept, and anything else
                    ' ends the wizard.
                    If AppEnvironment.ModuleState = AppEnvironment.MergeStep.completedOK Then
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.importCodes
                    ElseIf AppEnvironment.ModuleState = AppEnvironment.MergeStep.goBack Then
                        mUserChangedSupplierCodes = True
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.enterCodes
                    Else
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.doNothing
                    End If


            End Select

        Loop

        ' Changes are applied only when ShowDemoWarning returns False.
        If Not OperationMenu.ShowDemoWarning() Then
            Try
                Cursor.Current = Cursors.WaitCursor

                ' The backup is taken before any change, so either catch block can roll back with
                ' RestoreBackup.
                LateBindingHelper.CreateBackup()

                makeChanges()

                ' Reached only after every change has gone through.
                mChangesSaved = True

                Cursor.Current = Cursors.Arrow

                MessageBox.Show(StringTable.Lookup(-1251763808), StringTable.Lookup(-1251584263), MessageBoxButtons.OK, MessageBoxIcon.Information)

            Catch pEx As ActionFailedException
                Logger.WriteLog(Logger.LogLevel.ERROR, pEx.GetType.Name & StringTable.Lookup(-1251484354) & pEx.Message, 0, 0, 0)
                Cursor.Current = Cursors.Arrow
                LateBindingHelper.RestoreBackup()
                MessageBox.Show(StringTable.Lookup(-1251763873) & pEx.GetType.Name & StringTable.Lookup(-1251484354) & pEx.Message & StringTable.Lookup(-1251763947), StringTable.Lookup(-1251764125), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Catch pEx As Exception
                Logger.WriteLog(Logger.LogLevel.ERROR, pEx.GetType.Name & StringTable.Lookup(-1251484354) & pEx.Message, 0, 0, 0)
                Cursor.Current = Cursors.Arrow
                LateBindingHelper.RestoreBackup()
                MessageBox.Show(StringTable.Lookup(-1251764130) & pEx.GetType.Name & StringTable.Lookup(-1251484354) & pEx.Message & StringTable.Lookup(-1251763947), StringTable.Lookup(-1251764125), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try

            ' Resets the progress display to zero after either success or failure.
            ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)

        End If

    End Sub


    ''' <summary>
    ''' Builds the edit grid with three columns: reference (up to 8 characters), name (up to 60) and
    ''' an inactive check box. It adds one row per supplier, then attaches the handlers that
    ''' validate each edit and write it back.
    ''' </summary>
    Private Sub setUpGrid(ByRef pFrmGrid As TALLEREX.FrmCodeList, ByVal pCodes As List(Of SupplierFunctions.SupplierCode))

        pFrmGrid.dgvCodes.Columns.Add(setUpTextColumn(StringTable.Lookup(-1251482664), StringTable.Lookup(-1251600664), True, 100))
        pFrmGrid.dgvCodes.Columns.Add(setUpTextColumn(StringTable.Lookup(-1251482616), StringTable.Lookup(-1251479966), True, 622))
        ' Add the inactive column.
        pFrmGrid.dgvCodes.Columns.Add(GridHelper.CreateCheckBoxColumn(StringTable.Lookup(-1251759168),
                                                                      100,
                                                                      False,
                                                                      DataGridViewColumnSortMode.NotSortable,
                                                                      DataGridViewContentAlignment.MiddleCenter))

        ' Each row's index from Rows.Add is stored in codeGridRowNumber. CodeGridValidation uses
        ' it to skip the row being edited when it checks for duplicates.
        For Each pCode As SupplierFunctions.SupplierCode In pCodes

            ' Create the row.
            Dim pRow As DataGridViewRow = New DataGridViewRow

            ' The cell handlers read the supplier back from the Tag to revert or store an edit.
            pRow.Tag = pCode

            Dim pCell As DataGridViewTextBoxCell

            ' After going back from confirmation, the references the user typed are shown, so
            ' those edits are not lost.
            If mUserChangedSupplierCodes Then
                pCell = setUpTextCell(pCode.new_ACCOUNT_REF, 8)

            Else
                pCell = setUpTextCell(pCode.ACCOUNT_REF, 8)
            End If


            ' Add the account reference.
            pRow.Cells.Add(pCell)

            ' Add the name.
            pRow.Cells.Add(setUpTextCell(pCode.NAME, 60))

            ' Add the inactive flag.
            pRow.Cells.Add(GridHelper.CreateCheckBoxCell(pCode.INACTIVE_FLAG <> 0))

            ' Add the row to the grid.
            pCode.codeGridRowNumber = pFrmGrid.dgvCodes.Rows.Add(pRow)

        Next

        ' Users cannot add or remove rows, so each row stays tied to the supplier in its Tag.
        pFrmGrid.dgvCodes.AllowUserToAddRows = False
        pFrmGrid.dgvCodes.AllowUserToDeleteRows = False
        AddHandler pFrmGrid.dgvCodes.CellValueChanged, New DataGridViewCellEventHandler(AddressOf CodeGridCellValueChanged)
        AddHandler pFrmGrid.dgvCodes.EditingControlShowing, New DataGridViewEditingControlShowingEventHandler(AddressOf CodeGridEditingControlShowing)
        AddHandler pFrmGrid.dgvCodes.CurrentCellDirtyStateChanged, AddressOf GridHelper.CommitCheckBoxEdit
    End Sub

    ''' <summary>
    ''' Returns True at the first supplier whose reference, name or inactive flag differs from its
    ''' new_ value. Returns False when none differs or the list is empty.
    ''' </summary>
    Friend Function HasUnsavedChanges() As Boolean

        For Each pCode As SupplierFunctions.SupplierCode In TALLEREX.SupplierFunctions.SupplierCode.getSupplierCodes(AccountFilter.None, False, False, True, False, Nothing, Nothing)

            If pCode.ACCOUNT_REF <> pCode.new_ACCOUNT_REF Then Return True

            If pCode.NAME <> pCode.new_NAME Then Return True

            If pCode.INACTIVE_FLAG <> pCode.new_INACTIVE_FLAG Then Return True

        Next


        Return False

    End Function


    ''' <summary>
    ''' Fills the confirmation list with one line per change. A reference change line shows the old
    ''' reference and name, then the new ones, so the ElseIf gives a simultaneous name change no
    ''' line of its own. An inactive change adds a further line under the new reference. For
    ''' example, a supplier with a changed reference and flag gets two lines.
    ''' </summary>
    Private Sub setUpGrid(ByRef pFrmConf As TALLEREX.FrmConfirmation, ByRef pCodes As List(Of SupplierFunctions.SupplierCode))

        For Each pCode As SupplierFunctions.SupplierCode In pCodes

            If pCode.ACCOUNT_REF <> pCode.new_ACCOUNT_REF Then
                pFrmConf.lbConfirmedChanges.Items.Add(StringTable.Lookup(-1251764564) & pCode.ACCOUNT_REF &
                                                      StringTable.Lookup(-1251533523) &
                                                      pCode.NAME &
                                                      StringTable.Lookup(-1251762179) &
                                                      pCode.new_ACCOUNT_REF &
                                                      StringTable.Lookup(-1251533523) &
                                                      pCode.new_NAME &
                                                      StringTable.Lookup(-1251489823))
            ElseIf pCode.NAME <> pCode.new_NAME Then
                pFrmConf.lbConfirmedChanges.Items.Add(StringTable.Lookup(-1251764595) & pCode.ACCOUNT_REF &
                                                      StringTable.Lookup(-1251762795) &
                                                      pCode.NAME &
                                                      StringTable.Lookup(-1251483359) &
                                                      pCode.new_NAME &
                                                      StringTable.Lookup(-1251481103))

            End If

            If pCode.INACTIVE_FLAG <> pCode.new_INACTIVE_FLAG Then
                If pCode.new_INACTIVE_FLAG = 1 Then
                    pFrmConf.lbConfirmedChanges.Items.Add(StringTable.Lookup(-1251764631) & pCode.new_ACCOUNT_REF & StringTable.Lookup(-1251762818))
                Else
                    pFrmConf.lbConfirmedChanges.Items.Add(StringTable.Lookup(-1251764631) & pCode.new_ACCOUNT_REF & StringTable.Lookup(-1251762834))
                End If
            End If

        Next

    End Sub

#Region "Code Grid"

    Private Function setUpTextColumn(ByVal pName As String,
                                     ByVal pHeaderText As String,
                                     ByVal pIsReadOnly As Boolean,
                                     ByVal pWidth As Integer) As DataGridViewTextBoxColumn

        Dim pColumn As DataGridViewTextBoxColumn

        ' Create the column for the grid.
        pColumn = New DataGridViewTextBoxColumn

        With pColumn
            .Name = pName
            .HeaderText = pHeaderText
            .ReadOnly = Not pIsReadOnly
            ' Width is in pixels.
            .Width = pWidth
        End With

        Return pColumn
    End Function


    ''' <summary>
    ''' MaxInputLength caps what the user can type into the cell.
    ''' </summary>
    Private Function setUpTextCell(ByVal pText As String, ByVal pMaxLength As Integer) As DataGridViewTextBoxCell

        Dim pCell As DataGridViewTextBoxCell

        ' Create the cell for the column.
        pCell = New DataGridViewTextBoxCell

        With pCell
            .Value = pText
            .MaxInputLength = pMaxLength
        End With

        Return pCell

    End Function

    ''' <summary>
    ''' Runs after each committed edit. If validation fails, it shows the message, puts back the
    ''' supplier's original value (not an earlier edit) and returns without touching the new_
    ''' fields. Otherwise it stores the value in the matching new_ field.
    ''' </summary>
    Private Sub CodeGridCellValueChanged(ByVal sender As DataGridView,
                                         ByVal e As DataGridViewCellEventArgs)

        ' For the check box column this is the Boolean value converted to text.
        Dim pNewValue As String

        ' Grab the new (current) value.
        pNewValue = Convert.ToString(sender.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)

        Dim pCode As TALLEREX.SupplierFunctions.SupplierCode

        pCode = sender.Rows(e.RowIndex).Tag

        Try
            ' Validate it.
            CodeGridValidation(sender,
                           pNewValue,
                           e.ColumnIndex,
                           e.RowIndex)

        Catch pEx As AdvantageCommonCode.CellValidationException

            MessageBox.Show(pEx.Message, StringTable.Lookup(-1251762207), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            ' Reverts by column: 0 is the reference, 1 the name and 2 the inactive flag as a
            ' Boolean.
            Select Case e.ColumnIndex
                Case 0

                    sender.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = pCode.ACCOUNT_REF

                Case 1
                    sender.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = pCode.NAME

                Case 2
                    sender.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = (pCode.INACTIVE_FLAG <> 0)
            End Select

            sender.Invalidate()
            Return

        End Try

        ' Update the source.
        Select Case e.ColumnIndex
            Case 0
                pCode.new_ACCOUNT_REF = pNewValue
            Case 1
                pCode.new_NAME = pNewValue
            Case 2
                ' Any other text stores 0, so new_INACTIVE_FLAG only ever holds 0 or 1.
                If pNewValue = StringTable.Lookup(-1251701331) Then
                    pCode.new_INACTIVE_FLAG = 1
                Else
                    pCode.new_INACTIVE_FLAG = 0
                End If

        End Select



    End Sub

    ''' <summary>
    ''' Rejects an edit by throwing CellValidationException, which CodeGridCellValueChanged catches
    ''' to revert the cell.
    ''' </summary>
    Private Sub CodeGridValidation(ByVal sender As DataGridView,
                                   ByVal pNewValue As String,
                                   ByVal pColumnIndex As Integer,
                                   ByVal pRowIndex As Integer)

        Dim pSupCode As TALLEREX.SupplierFunctions.SupplierCode

        Select Case pColumnIndex
            Case 0
                ' An empty reference is rejected. Otherwise the value is checked against every
                ' other row's new and original reference, so a reference still held by another
                ' supplier cannot be taken. For example, row 2 taking row 5's original reference
                ' is rejected even after row 5 has been given a different one.
                If pNewValue.Length < 1 Then
                    Throw (New AdvantageCommonCode.CellValidationException(StringTable.Lookup(-1251764660)))
                Else
                    For Each pCode As TALLEREX.SupplierFunctions.SupplierCode In TALLEREX.SupplierFunctions.SupplierCode.getSupplierCodes(AccountFilter.None, False, False, True, False, Nothing, Nothing)

                        If pCode.codeGridRowNumber <> pRowIndex Then

                            If pCode.new_ACCOUNT_REF = pNewValue Then
                                Throw (New AdvantageCommonCode.CellValidationException(StringTable.Lookup(-1251764711) & pNewValue & StringTable.Lookup(-1251762278)))

                            ElseIf pCode.ACCOUNT_REF = pNewValue Then
                                Throw (New AdvantageCommonCode.CellValidationException(StringTable.Lookup(-1251764711) & pNewValue & StringTable.Lookup(-1251762308)))

                            End If
                        End If
                    Next

                End If

            Case 1
                ' Names are checked only against other rows' new names, not their original names.
                For Each pCode As TALLEREX.SupplierFunctions.SupplierCode In TALLEREX.SupplierFunctions.SupplierCode.getSupplierCodes(AccountFilter.None, False, False, True, False, Nothing, Nothing)
                    If pCode.codeGridRowNumber <> pRowIndex Then
                        If pCode.new_NAME = pNewValue Then
                            Throw (New AdvantageCommonCode.CellValidationException(StringTable.Lookup(-1251762937) & pNewValue & StringTable.Lookup(-1251762278)))
                        End If
                    End If
                Next

            Case 2

                ' Below company version 21, any flag value that differs from the supplier's
                ' original is rejected, so the flag cannot change. From 21 up, marking a supplier
                ' inactive is rejected while BALANCE is nonzero, and clearing the flag is always
                ' allowed.
                If SageAccountsSession.GetCompanyVersion() < 21 Then

                    pSupCode = CType(sender.Rows(pRowIndex).Tag, TALLEREX.SupplierFunctions.SupplierCode)

                    ' Bail out if this isn't version 21 or higher and the flag differs from the original.
                    If (pNewValue = StringTable.Lookup(-1251701331)) <> (pSupCode.INACTIVE_FLAG <> 0) Then
                        Throw New AdvantageCommonCode.CellValidationException(StringTable.Lookup(-1251766075))
                    End If

                Else

                    pSupCode = CType(sender.Rows(pRowIndex).Tag, TALLEREX.SupplierFunctions.SupplierCode)

                    If pNewValue = StringTable.Lookup(-1251701331) And pSupCode.BALANCE <> 0 Then
                        Throw (New AdvantageCommonCode.CellValidationException(StringTable.Lookup(-1251763001)))
                    End If
                End If
        End Select

    End Sub

    ''' <summary>
    ''' The grid can reuse one editing control across cells, so both filters are removed first. Then
    ''' only the filter for the current column is added: NumbersAndMinusSignOnly for the reference
    ''' and TextOnly for the name. Other columns get no filter.
    ''' </summary>
    Private Sub CodeGridEditingControlShowing(ByVal sender As DataGridView,
                                              ByVal e As DataGridViewEditingControlShowingEventArgs)

        ' Remove any existing key press handler.  We do this to prevent
        ' two different filtering methods firing at the same time.
        RemoveHandler e.Control.KeyPress, AddressOf AppServices.MyForms.GetKeyPressFilter().NumbersAndMinusSignOnly
        RemoveHandler e.Control.KeyPress, AddressOf AppServices.MyForms.GetKeyPressFilter().TextOnly

        ' Check we dealing with the right column.
        If sender.CurrentCell.ColumnIndex = 0 Then
            ' Attach the filter so it catches any keypresses.
            AddHandler e.Control.KeyPress, AddressOf AppServices.MyForms.GetKeyPressFilter().NumbersAndMinusSignOnly
        End If

        If sender.CurrentCell.ColumnIndex = 1 Then
            ' Attach the filter so it catches any keypresses.
            AddHandler e.Control.KeyPress, AddressOf AppServices.MyForms.GetKeyPressFilter().TextOnly
        End If

    End Sub

#End Region

#Region "Confirm Changes"


    ''' <summary>
    ''' Applies every pending change. It first resets the migration state, table mapping and file
    ''' handles. For each supplier it then handles the reference, name and inactive flag in that
    ''' order, and rebuilds the indexes once at the end. Any exception propagates to RunWizard,
    ''' which restores the backup.
    ''' </summary>
    Private Sub makeChanges()

        SupplierAccountMigration.ResetState()

        SageDataSync.TableMapping.Clear()

        SupplierAccountMigration.ClearFileHandles()

        For Each pCode As TALLEREX.SupplierFunctions.SupplierCode In TALLEREX.SupplierFunctions.SupplierCode.getSupplierCodes(AccountFilter.None, False, False, True, False, Nothing, Nothing)

            ' Percentage is (index + 1) * 100 / count. For the 3rd of 8 suppliers that is 37.5,
            ' which CInt rounds to 38, and the last supplier gives 100.
            ProgressReporter.ReportProgress(CInt(((TALLEREX.SupplierFunctions.SupplierCode.getSupplierCodes(AccountFilter.None, False, False, True, False, Nothing, Nothing).IndexOf(pCode) + 1) * 100) / TALLEREX.SupplierFunctions.SupplierCode.getSupplierCodes(AccountFilter.None, False, False, True, False, Nothing, Nothing).Count), StringTable.Lookup(-1251764745), Nothing, Nothing, Nothing)

            If pCode.ACCOUNT_REF <> pCode.new_ACCOUNT_REF Then

                Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)

                Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251764778) & pCode.ACCOUNT_REF & StringTable.Lookup(-1251501373) & pCode.new_ACCOUNT_REF, 0, 0, 0)

                ' A reference change goes through InitiateAccount. The name and flag updates below
                ' key the record by new_ACCOUNT_REF, which equals ACCOUNT_REF when the reference
                ' is unchanged.
                SupplierAccountOps.InitiateAccount(pCode)
            End If

            If pCode.NAME <> pCode.new_NAME Then

                Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)

                Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251764816) & pCode.NAME & StringTable.Lookup(-1251483359) & pCode.new_NAME & StringTable.Lookup(-1251481103), 0, 0, 0)

                Dim Changes As New List(Of ParameterModels.ChangeLogEntry)

                ' The name update is sent as one change entry holding the old and new name.
                Changes.Add(New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251482616), pCode.NAME, pCode.new_NAME))
                SageDataSync.LoadRecords(StringTable.Lookup(-1251480605), StringTable.Lookup(-1251482664), pCode.new_ACCOUNT_REF, MessageKind.None, Changes, Nothing)

            End If

            If pCode.INACTIVE_FLAG <> pCode.new_INACTIVE_FLAG Then

                Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)

                If pCode.new_INACTIVE_FLAG = 1 Then
                    Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251764834) & pCode.new_ACCOUNT_REF & StringTable.Lookup(-1251762818), 0, 0, 0)

                Else
                    Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251764834) & pCode.new_ACCOUNT_REF & StringTable.Lookup(-1251762834), 0, 0, 0)

                End If

                Dim Changes As New List(Of ParameterModels.ChangeLogEntry)
                ' The old and new flag values are written as text, each 0 or 1.
                Changes.Add(New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251500142), CStr(pCode.INACTIVE_FLAG), CStr(pCode.new_INACTIVE_FLAG)))

                SageDataSync.LoadRecords(StringTable.Lookup(-1251480605), StringTable.Lookup(-1251482664), pCode.new_ACCOUNT_REF, MessageKind.None, Changes, Nothing)

            End If

        Next pCode

        ' Runs once, after all suppliers have been processed.
        SupplierAccountMigration.RebuildAllIndexes()
    End Sub

    ''' <summary>
    ''' RunWizard reads AppEnvironment.ModuleState after this returns to choose the next step.
    ''' </summary>
    Private Sub confirmChanges()

        Dim pFrmConf As New TALLEREX.FrmConfirmation

        setUpGrid(pFrmConf, TALLEREX.SupplierFunctions.SupplierCode.getSupplierCodes(AccountFilter.None, False, False, True, False, Nothing, Nothing))

        ' Blocks until the confirmation form closes. The form's result is read afterwards from
        ' AppEnvironment.ModuleState.
        pFrmConf.ShowDialog()

        ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
        pFrmConf.Dispose()

        pFrmConf = Nothing

    End Sub

    ''' <summary>
    ''' RunWizard reads AppEnvironment.ModuleState after this returns to choose the next step.
    ''' </summary>
    Private Sub editCodes()

        Dim pFrmGrid As New TALLEREX.FrmCodeList

        pFrmGrid.Text = StringTable.Lookup(-1251764870)

        pFrmGrid.gridLockMode = FormMode.AccountRefAndName

        pFrmGrid.iColsFixed = 8

        setUpGrid(pFrmGrid, TALLEREX.SupplierFunctions.SupplierCode.getSupplierCodes(AccountFilter.None, False, False, True, False, Nothing, Nothing))

        '' Need to set the cursor to arrow otherwise it sits on WIP form
        Cursor.Current = Cursors.Arrow

        ' Blocks until the edit form closes. By then the cell handlers have written every accepted
        ' edit into the suppliers' new_ fields.
        pFrmGrid.ShowDialog()

        pFrmGrid.Dispose()

        pFrmGrid = Nothing


    End Sub


#End Region

#End Region


End Module
