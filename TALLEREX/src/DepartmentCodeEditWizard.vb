' Runs a two-step dialog wizard that lets the user rename department codes, then applies the
' renames under a backup. SyncDepartmentCodes wraps the run in an exclusive operation and closes
' the session afterwards, passing updateCompleted so the close knows whether changes were written.
' RunWizard is a state loop over AppEnvironment.ModuleState: each dialog sets Forward or Back, and
' the loop maps that to the next step. Grid edits are stored in new_DEPT_REF on each
' DepartmentCode. The confirmation and apply steps compare it with DEPT_REF on the codes
' getDepartmentCodes returns.
Imports TALLEREX.Constants
Imports TALLEREX.DepartmentFunctions

Friend Module DepartmentCodeEditWizard

	''' <summary>
	''' True only after the user steps back from confirmation, so the reopened grid shows the
	''' pending new codes instead of the originals.
	''' </summary>
	Private showNewCodes As Boolean = False
	''' <summary>
	''' Reset on every run and set only after ApplyCodeChanges returns, so an exception or cancel
	''' leaves it False.
	''' </summary>
	Private updateCompleted As Boolean = False

	Friend Sub SyncDepartmentCodes()
		Cursor.Current = Cursors.WaitCursor
		updateCompleted = False

		' The wizard runs whether or not exclusivity was obtained; the result only decides whether
		' to re-register with the server afterwards.
		Dim isExclusive As Boolean = UpdateRunner.TryRunExclusiveOperation(AccountFilter.Departments)
		Try
			RunWizard()
		Catch ex As Exception
			Logger.WriteLog(Logger.LogLevel.[ERROR], ex.Message, 0, 0, 0)
			' Bare Throw keeps the original stack trace, and the Finally block still closes the
			' session first.
			Throw
		Finally
			SageAccountsSession.CloseSession(False, True, updateCompleted)
			If isExclusive Then
				UpdateRunner.RegisterWithServer()
			End If
		End Try

	End Sub

	Private Sub RunWizard()
		AppEnvironment.ModuleState = AppEnvironment.MergeStep.EditCodes
		showNewCodes = False
		' A dialog closed without choosing Forward or Back leaves ModuleState unchanged, so the
		' Else branches treat it as a cancel.
		While AppEnvironment.ModuleState <> AppEnvironment.MergeStep.Finished
			Select Case AppEnvironment.ModuleState
				Case AppEnvironment.MergeStep.Cancelled
					' Leaves before the apply block, so a cancel writes nothing and makes no
					' backup.
					Exit Sub
				Case AppEnvironment.MergeStep.EditCodes
					ShowCodeList()
					If AppEnvironment.ModuleState = AppEnvironment.MergeStep.Forward Then             ' Go to next state
						AppEnvironment.ModuleState = AppEnvironment.MergeStep.Confirm
					ElseIf AppEnvironment.ModuleState = AppEnvironment.MergeStep.Back Then
						AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled
					Else
						AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled
					End If
				Case AppEnvironment.MergeStep.Confirm
					ShowConfirmation()
					If AppEnvironment.ModuleState = AppEnvironment.MergeStep.Forward Then
						AppEnvironment.ModuleState = AppEnvironment.MergeStep.Finished
					ElseIf AppEnvironment.ModuleState = AppEnvironment.MergeStep.Back Then     ' Go back to last state
						showNewCodes = True
						AppEnvironment.ModuleState = AppEnvironment.MergeStep.EditCodes
					Else
						AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled
					End If
			End Select
		End While
		' Changes are applied only when the demo warning check returns False.
		If Not OperationMenu.ShowDemoWarning() Then
			Try
				Cursor.Current = Cursors.WaitCursor
				' The backup is taken before any change, so either catch block can roll back
				' partial work.
				LateBindingHelper.CreateBackup()
				ApplyCodeChanges()
				updateCompleted = True
				Cursor.Current = Cursors.Arrow
				MessageBox.Show(StringTable.Lookup(-1251763808), StringTable.Lookup(-1251584263), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
			Catch ex As ActionFailedException
				Logger.WriteLog(Logger.LogLevel.[ERROR], ex.[GetType]().Name & StringTable.Lookup(-1251484354) & ex.Message, 0, 0, 0)
				Cursor.Current = Cursors.Arrow
				LateBindingHelper.RestoreBackup()
				MessageBox.Show(StringTable.Lookup(-1251763873) & ex.[GetType]().Name & StringTable.Lookup(-1251484354) & ex.Message & StringTable.Lookup(-1251763947), StringTable.Lookup(-1251764125), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Catch ex As Exception
				Logger.WriteLog(Logger.LogLevel.[ERROR], ex.[GetType]().Name & StringTable.Lookup(-1251484354) & ex.Message, 0, 0, 0)
				Cursor.Current = Cursors.Arrow
				LateBindingHelper.RestoreBackup()
				MessageBox.Show(StringTable.Lookup(-1251764130) & ex.[GetType]().Name & StringTable.Lookup(-1251484354) & ex.Message & StringTable.Lookup(-1251763947), StringTable.Lookup(-1251764125), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End Try
			' Clears the progress display after success or failure.
			ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)
		End If
	End Sub

	Private Sub PopulateCodeGrid(ByRef codeListForm As FrmCodeList, ByVal codes As List(Of DepartmentCode))
		' Column 0 holds the editable code, and column 1 holds the read-only name.
		codeListForm.dgvCodes.Columns.Add(CreateTextColumn(StringTable.Lookup(-1251511347), StringTable.Lookup(-1251600664), True, 100))
		codeListForm.dgvCodes.Columns.Add(CreateTextColumn(StringTable.Lookup(-1251482616), StringTable.Lookup(-1251479966), False, 622))
		For Each code As DepartmentCode In codes
			Dim row As New DataGridViewRow()
			' The Tag lets CodeGrid_CellValueChanged find the DepartmentCode behind an edited row.
			row.Tag = code
			Dim codeCell As DataGridViewTextBoxCell
			If showNewCodes Then
				' The three-character limit matches the MaxCodeLength set in ShowCodeList.
				codeCell = CreateTextCell(code.new_DEPT_REF, 3)
			Else
				codeCell = CreateTextCell(code.DEPT_REF, 3)
			End If
			row.Cells.Add(codeCell)
			row.Cells.Add(CreateTextCell(code.NAME, 60))
			' Rows.Add returns the new row index. ValidateCell uses it to skip the row being
			' edited when checking for duplicates.
			code.codeGridRowNumber = codeListForm.dgvCodes.Rows.Add(row)
		Next
		codeListForm.dgvCodes.AllowUserToAddRows = False
		codeListForm.dgvCodes.AllowUserToDeleteRows = False
		AddHandler codeListForm.dgvCodes.CellValueChanged, AddressOf CodeGrid_CellValueChanged
		AddHandler codeListForm.dgvCodes.EditingControlShowing, AddressOf CodeGrid_EditingControlShowing
	End Sub

	Friend Function HasChangedCodes() As Boolean
		For Each code As DepartmentCode In DepartmentCode.getDepartmentCodes(AccountFilter.All, False, False, False, Nothing)
			' Returns True at the first code whose pending value differs from its current one.
			If code.DEPT_REF <> code.new_DEPT_REF Then
				Return True
			End If
		Next
		Return False
	End Function

	Private Sub PopulateConfirmation(ByRef confirmForm As FrmConfirmation, ByRef codes As List(Of DepartmentCode))
		For Each code As DepartmentCode In codes
			If code.DEPT_REF <> code.new_DEPT_REF Then
				' One line per changed code, giving old code, name and new code.
				confirmForm.lstChanges.Items.Add(StringTable.Lookup(-1251765284) & code.DEPT_REF & StringTable.Lookup(-1251533523) & code.NAME & StringTable.Lookup(-1251762179) & code.new_DEPT_REF)
			End If
		Next
	End Sub

	Private Function CreateTextColumn(ByVal columnName As String, ByVal headerText As String, ByVal editable As Boolean, ByVal width As Integer) As DataGridViewTextBoxColumn
		Return New DataGridViewTextBoxColumn() With {
			.Name = columnName,
			.HeaderText = headerText,
			.[ReadOnly] = Not editable,
			.Width = width
		}
	End Function

	Private Function CreateTextCell(ByVal value As String, ByVal maxLength As Integer) As DataGridViewTextBoxCell
		Return New DataGridViewTextBoxCell() With {
			.Value = value,
			.MaxInputLength = maxLength
		}
	End Function

	Private Sub CodeGrid_CellValueChanged(ByVal grid As DataGridView, ByVal e As DataGridViewCellEventArgs)
		' Convert.ToString turns a cleared cell's Nothing into an empty string, which ValidateCell
		' rejects.
		Dim newValue As String = Convert.ToString(grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
		Dim code As DepartmentCode = CType(grid.Rows(e.RowIndex).Tag, DepartmentCode)
		Try
			ValidateCell(newValue, e.ColumnIndex, e.RowIndex)
		Catch ex As AdvantageCommonCode.CellValidationException
			MessageBox.Show(ex.Message, StringTable.Lookup(-1251762207), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Select Case e.ColumnIndex
				Case 0
					' Reverts to the original DEPT_REF, not to the last accepted new value, and
					' new_DEPT_REF stays unchanged.
					grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = code.DEPT_REF
			End Select
			Return
		End Try
		Select Case e.ColumnIndex
			Case 0
				code.new_DEPT_REF = newValue
		End Select
	End Sub

	Private Sub ValidateCell(ByVal value As String, ByVal columnIndex As Integer, ByVal rowIndex As Integer)
		Select Case columnIndex
			Case 0
				If value.Length < 1 Then
					Throw New AdvantageCommonCode.CellValidationException(StringTable.Lookup(-1251765313))
				End If
				For Each other As DepartmentCode In DepartmentCode.getDepartmentCodes(AccountFilter.All, False, False, False, Nothing)
					' Codes are compared against both the pending and original values of every
					' other row. For example, if row 0 is renamed from A to B, setting row 1 to A
					' is still rejected because row 0's DEPT_REF is A.
					If other.codeGridRowNumber <> rowIndex Then
						If other.new_DEPT_REF = value Then
							Throw New AdvantageCommonCode.CellValidationException(StringTable.Lookup(-1251765366) & value & StringTable.Lookup(-1251762278))
						End If
						If other.DEPT_REF = value Then
							Throw New AdvantageCommonCode.CellValidationException(StringTable.Lookup(-1251765366) & value & StringTable.Lookup(-1251762308))
						End If
					End If
				Next
		End Select
	End Sub

	Private Sub CodeGrid_EditingControlShowing(ByVal grid As DataGridView, ByVal e As DataGridViewEditingControlShowingEventArgs)
		' The grid can hand back the same editing control for another cell, so both filters are
		' removed first. This stops a control from keeping the other column's filter or getting
		' one twice.
		RemoveHandler e.Control.KeyPress, AddressOf AppServices.KeyPressFilters.GetDefault().CodeKeyPress
		RemoveHandler e.Control.KeyPress, AddressOf AppServices.KeyPressFilters.GetDefault().NameKeyPress
		If grid.CurrentCell.ColumnIndex = 0 Then
			AddHandler e.Control.KeyPress, AddressOf AppServices.KeyPressFilters.GetDefault().CodeKeyPress
		End If
		If grid.CurrentCell.ColumnIndex = 1 Then
			AddHandler e.Control.KeyPress, AddressOf AppServices.KeyPressFilters.GetDefault().NameKeyPress
		End If
	End Sub

	Private Sub ApplyCodeChanges()
		For Each code As DepartmentCode In DepartmentCode.getDepartmentCodes(AccountFilter.All, False, False, False, Nothing)
			' The percentage uses floating division and CInt rounding. With three codes, the first
			' reports 100/3 = 33.3, which becomes 33, and the second 66.7, which becomes 67.
			ProgressReporter.ReportProgress(CInt((DepartmentCode.getDepartmentCodes(AccountFilter.All, False, False, False, Nothing).IndexOf(code) + 1) * 100 / DepartmentCode.getDepartmentCodes(AccountFilter.All, False, False, False, Nothing).Count), StringTable.Lookup(-1251765406), Nothing, Nothing, Nothing)
			If code.DEPT_REF <> code.new_DEPT_REF Then
				' Writes an empty NONE-level entry to separate each rename in the log.
				Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
				Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251765425) & code.DEPT_REF & StringTable.Lookup(-1251501373) & code.new_DEPT_REF, 0, 0, 0)
				DepartmentCodeSync.SyncDepartment(code)
			End If
		Next
	End Sub

	Private Sub ShowCodeList()
		Dim underlyingSuite As New FrmCodeList()
		underlyingSuite.Text = StringTable.Lookup(-1251765461)
		underlyingSuite.Mode = FormMode.Edit
		underlyingSuite.MaxCodeLength = 3
		PopulateCodeGrid(underlyingSuite, DepartmentCode.getDepartmentCodes(AccountFilter.All, False, False, False, Nothing))
		' Restores the normal cursor that SyncDepartmentCodes replaced, before the modal dialog
		' waits for input.
		Cursor.Current = Cursors.Arrow
		underlyingSuite.ShowDialog()
		' A form shown with ShowDialog is not disposed on close, so it is disposed here.
		underlyingSuite.Dispose()
		underlyingSuite = Nothing
	End Sub

	Private Sub ShowConfirmation()
		Dim _suite As New FrmConfirmation()
		Dim codes As List(Of DepartmentCode) = DepartmentCode.getDepartmentCodes(AccountFilter.All, False, False, False, Nothing)
		PopulateConfirmation(_suite, codes)
		_suite.ShowDialog()
		_suite.Dispose()
		_suite = Nothing
	End Sub

End Module
