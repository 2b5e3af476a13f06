Imports AdvantageCommonCode
Imports TALLEREX.DepartmentFunctions
Imports TALLEREX.Constants

''' <summary>
''' This class merges departmenet codes together
''' </summary>
Friend Module DepartmentMerge
    ''' <summary>
    ''' Selection kept between the selection dialog, the confirmation dialog and MergeOne.
    ''' PopulateMerge clears both after each selection dialog closes.
    ''' </summary>
    Private departmentsToMerge As List(Of DepartmentCode) = Nothing
    Private mergeIntoDepartment As DepartmentCode = Nothing
    ''' <summary>
    ''' True only when the selection dialog is reopened from the confirmation step, so FillMergeForm
    ''' reselects the earlier choice.
    ''' </summary>
    Private previouslyRan As Boolean = False
    Private mergedSuccessfully As Boolean = False

    Friend Sub Run()


        Cursor.Current = Cursors.WaitCursor
        mergedSuccessfully = False
        ' The result only decides whether RegisterWithServer runs in the Finally block.
        Dim operationStarted As Boolean = UpdateRunner.TryRunExclusiveOperation(AccountFilter.DEPARTMENTS)

        Try
            SelectCodesForMerging()
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            Throw
        Finally
            ' mergedSuccessfully is True only when MergeOne finished every code, so a cancel or a
            ' failed merge closes the session with False.
            SageAccountsSession.CloseSession(False, True, mergedSuccessfully)
            If operationStarted Then
                UpdateRunner.RegisterWithServer()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' This method provides the front end for selections the source and merge-into code
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SelectCodesForMerging()
        AppEnvironment.ModuleState = AppEnvironment.MergeStep.SELECT_CODES

        previouslyRan = False

        ' The loop ends through FINISHED after confirmation, or through CANCELLED, which leaves
        ' the sub before any merge.
        While AppEnvironment.ModuleState <> AppEnvironment.MergeStep.FINISHED
            Select Case AppEnvironment.ModuleState
                Case AppEnvironment.MergeStep.CANCELLED
                    Exit Sub

                Case AppEnvironment.MergeStep.SELECT_CODES
                    PopulateMerge()

                    ' Any dialog outcome other than ACCEPTED cancels, GO_BACK included, since
                    ' selection is the first step.
                    If AppEnvironment.ModuleState = AppEnvironment.MergeStep.ACCEPTED Then
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.CONFIRM_MERGE
                    ElseIf AppEnvironment.ModuleState = AppEnvironment.MergeStep.GO_BACK Then
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.CANCELLED
                    Else
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.CANCELLED
                    End If

                Case AppEnvironment.MergeStep.CONFIRM_MERGE
                    'make sure the user is sure he wants to merge codes
                    ConfirmMerge()

                    If AppEnvironment.ModuleState = AppEnvironment.MergeStep.ACCEPTED Then
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.FINISHED
                    ElseIf AppEnvironment.ModuleState = AppEnvironment.MergeStep.GO_BACK Then
                        ' Lets FillMergeForm reselect the codes chosen on the previous pass.
                        previouslyRan = True
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.SELECT_CODES
                    Else
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.CANCELLED
                    End If

            End Select
        End While

        ' Merging and the progress reset run only when ShowDemoWarning returns False.
        If Not OperationMenu.ShowDemoWarning() Then
            Try
                Cursor.Current = Cursors.WaitCursor
                LateBindingHelper.CreateBackup()
                MergeOne(departmentsToMerge, mergeIntoDepartment)
                ' Reached only after every code is synced. A failure partway does not undo codes
                ' already merged.
                mergedSuccessfully = True
                Cursor.Current = Cursors.Arrow
                MessageBox.Show(StringTable.Lookup(-1251763808), StringTable.Lookup(-1251584263), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As ActionFailedException
                Logger.WriteLog(Logger.LogLevel.ERROR, ex.GetType().Name & StringTable.Lookup(-1251484354) & ex.Message, 0, 0, 0)
                Cursor.Current = Cursors.Arrow
                LateBindingHelper.RestoreBackup()
                MessageBox.Show(StringTable.Lookup(-1251763873) & ex.GetType().Name & StringTable.Lookup(-1251484354) & ex.Message & StringTable.Lookup(-1251763947), StringTable.Lookup(-1251764125), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Catch ex As Exception
                Logger.WriteLog(Logger.LogLevel.ERROR, ex.GetType().Name & StringTable.Lookup(-1251484354) & ex.Message, 0, 0, 0)
                Cursor.Current = Cursors.Arrow
                LateBindingHelper.RestoreBackup()
                MessageBox.Show(StringTable.Lookup(-1251764130) & ex.GetType().Name & StringTable.Lookup(-1251484354) & ex.Message & StringTable.Lookup(-1251763947), StringTable.Lookup(-1251764125), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try

            'This code sets the progress bar to a dummy value of 0 to be compatible with the Advantage Form
            Dim progress As Integer = 0
            Dim progressLabelValue As String = String.Empty
            Dim progressBarObjRef As ProgressBar = Nothing
            Dim progressLabelObjRef As Label = Nothing
            ' Runs after success and failure alike, putting the bar back to 0 with an empty label.
            ProgressReporter.ReportProgress(progress, progressLabelValue, progressBarObjRef, progressLabelObjRef, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Builds the select source and merge into dialog form
    ''' controls.
    ''' </summary>
    ''' <param name="form"></param>
    Private Sub FillMergeForm(ByRef form As FrmMergeCodeList, ByVal allCodes As List(Of DepartmentCode))
        'Construct first set of columns
        form.lvCodeToMerge.Columns.Add("Code", 100)
        form.lvCodeToMerge.Columns.Add("Name", 601)
        form.lvCodeToMerge.FullRowSelect = True
        form.lvCodeToMerge.LabelEdit = False
        form.lvCodeToMerge.AllowColumnReorder = True
        form.lvCodeToMerge.View = System.Windows.Forms.View.Details
        form.lvCodeToMerge.GridLines = True
        ' Keeps preselected rows highlighted while the list has no focus.
        form.lvCodeToMerge.HideSelection = False

        'Construct second set of columns
        form.lvMergeIntoCode.Columns.Add("Code", 100)
        form.lvMergeIntoCode.Columns.Add("Name", 601)
        form.lvMergeIntoCode.FullRowSelect = True
        form.lvMergeIntoCode.LabelEdit = False
        form.lvMergeIntoCode.AllowColumnReorder = True
        form.lvMergeIntoCode.View = System.Windows.Forms.View.Details
        form.lvMergeIntoCode.GridLines = True
        form.lvMergeIntoCode.HideSelection = False

        'Add codes for first list view
        For Each deptCode In allCodes
            Dim listViewItem As New ListViewItem
            'The code is displayed as DEPT_REF, by which the selected rows are looked up,
            'also when the selection is reopened from the confirmation step.
            listViewItem.Text = deptCode.DEPT_REF
            If previouslyRan Then
                'This code selects the previously merged codes in the
                'source listview
                If departmentsToMerge.Contains(deptCode) Then
                    listViewItem.Selected = True
                End If
            End If
            listViewItem.SubItems.Add(deptCode.NAME)
            form.lvCodeToMerge.Items.Add(listViewItem)

            'The destination listview needed it's selected code setting passed
            'as it is setup at show time.
            Dim destcLV As ListViewItem = listViewItem.Clone()
            If previouslyRan AndAlso mergeIntoDepartment.Equals(deptCode) Then
                destcLV.Selected = True
            End If
            form.lvMergeIntoCode.Items.Add(destcLV)
        Next

    End Sub

    ''' <summary>
    ''' False for an empty source list or when the target is also a source. For example, merging
    ''' sources A and B into B is rejected.
    ''' </summary>
    Friend Function CanAddDepartment(ByVal source As List(Of DepartmentCode), ByVal selected As DepartmentCode) As Boolean
        If source.Count < 1 Then
            Return False
        ElseIf source.Contains(selected) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Each selected row is resolved by its text, so a row whose text matches no DEPT_REF throws
    ''' RecoverableException.
    ''' </summary>
    Friend Function GetSelectedDepartments(ByVal form As FrmMergeCodeList) As List(Of DepartmentCode)
        Dim selectedCodes As New List(Of DepartmentCode)
        For Each item As ListViewItem In form.lvCodeToMerge.SelectedItems
            selectedCodes.Add(FindDepartmentByRef(item.Text))
        Next
        Return selectedCodes
    End Function

    ''' <summary>
    ''' Reloads all codes on every call and returns the first whose DEPT_REF matches exactly.
    ''' </summary>
    Friend Function FindDepartmentByRef(ByVal deptRef As String) As Object
        For Each code As DepartmentCode In DepartmentCode.getDepartmentCodes(AccountFilter.ALL, False, False, False, Nothing)
            If code.DEPT_REF = deptRef Then
                Return code
            End If
        Next
        Throw New RecoverableException(StringTable.Lookup(-1251800787) & deptRef & StringTable.Lookup(-1251800821))
    End Function

    ''' <summary>
    ''' This displays a confirmation dialog before merging codes
    ''' It lists all the codes that will get merged.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub displayConfirmationDialog(ByRef frmConfirmationObj As FrmConfirmation, ByVal selectedSourceCodes As List(Of DepartmentCode), ByVal mergeIntoCode As DepartmentCode)
        For Each sourceCode As DepartmentCode In selectedSourceCodes
            frmConfirmationObj.lbMerge.Items.Add("Merging code (" & sourceCode.DEPT_REF & " - " & sourceCode.NAME & ") into code (" & mergeIntoCode.DEPT_REF & " - " & mergeIntoCode.NAME & ")")
        Next
    End Sub

    ''' <summary>
    ''' This is the main body of the class that does the merging
    ''' </summary>
    ''' <param name="codesToMerge"></param>
    ''' <param name="codeToMergeInto"></param>
    ''' <remarks></remarks>
    Private Sub MergeOne(ByVal codesToMerge As List(Of DepartmentCode), ByVal codeToMergeInto As DepartmentCode)
        Dim progress As Integer
        For Each code In codesToMerge
            ' VB / is floating division, rounded on assignment to Integer. With three codes the
            ' values are 33, 67 and 100. Progress is reported before each sync, so 100 appears
            ' while the last code is still merging. An empty list never enters the loop, so Count
            ' is never zero here.
            progress = (((codesToMerge.IndexOf(code) + 1) * 100) / codesToMerge.Count)
            ProgressReporter.ReportProgress(progress, "Merging codes", Nothing, Nothing, Nothing)

            ' An empty NONE-level entry is written before each code's INFO line.
            Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
            Logger.WriteLog(Logger.LogLevel.INFO, "Merging code (" & code.DEPT_REF & " - " & code.NAME & ") into code (" & codeToMergeInto.DEPT_REF & " - " & codeToMergeInto.NAME & ")", 0, 0, 0)

            DepartmentCodeSync.SyncDepartmentBetween(code, codeToMergeInto)
        Next
    End Sub

    ''' <summary>
    ''' This controls the user input for merging codes
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PopulateMerge()
        Dim frmMod As New FrmMergeCodeList
        frmMod.Text = "Merge Department Codes"
        frmMod.formName = FormMode.MERGE_DEPARTMENTS
        FillMergeForm(frmMod, DepartmentCode.getDepartmentCodes(AccountFilter.ALL, False, False, False, Nothing))
        ' Run set the wait cursor, so the arrow is restored before the modal dialog.
        Cursor.Current = Cursors.Arrow
        frmMod.ShowDialog()
        'VT 2032: If the operation was canceled or interupted, this method is called
        'And everything must be reset before reentering the method.
        departmentsToMerge = Nothing
        mergeIntoDepartment = Nothing
        If AppEnvironment.ModuleState = AppEnvironment.MergeStep.ACCEPTED Then
            departmentsToMerge = GetSelectedDepartments(frmMod)
            ' ACCEPTED is expected only with a merge-into row selected. SelectedItems(0) throws
            ' otherwise.
            mergeIntoDepartment = FindDepartmentByRef(frmMod.lvMergeIntoCode.SelectedItems(0).Text)

            If Not CanAddDepartment(departmentsToMerge, mergeIntoDepartment) Then
                MessageBox.Show(StringTable.Lookup(-1251800948), "Error: Merging Department codes", MessageBoxButtons.OK, MessageBoxIcon.Error)
                AppEnvironment.ModuleState = AppEnvironment.MergeStep.CANCELLED
                frmMod = Nothing
                Exit Sub
            End If

        End If
        frmMod = Nothing
    End Sub

    Private Sub ConfirmMerge()
        Dim frmconfirm As New FrmConfirmation()

        displayConfirmationDialog(frmconfirm, departmentsToMerge, mergeIntoDepartment)
        ' The dialog reports its outcome through AppEnvironment.ModuleState, which
        ' SelectCodesForMerging reads. The ShowDialog result is not used.
        frmconfirm.ShowDialog()

        frmconfirm = Nothing

    End Sub
End Module

Public NotInheritable Class MergeOperationException
    Inherits Exception

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class
