Imports TALLEREX.SupplierFunctions

''' <summary>
''' Functional code for merging supplier codes
''' </summary>
Module SupplierMergeHelper

#Region "Module Level Variables"
    ''' <summary>
    ''' The supplier codes selected to be merged
    ''' </summary>
    Private selectedCodes As List(Of SupplierCode) = Nothing

    ''' <summary>
    ''' The supplier code to merge into
    ''' </summary>
    Private targetCode As SupplierCode = Nothing

    ''' <summary>
    ''' A value indicating whether the user went back from the confirmation screen
    ''' </summary>
    Private returnedFromConfirmation As Boolean = False

    ''' <summary>
    ''' A value indicating whether the merge has changed the contents of the database
    ''' </summary>
    Private databaseChanged As Boolean = False

#End Region


#Region "Main Entry Point"

    ''' <summary>
    ''' The main entry point for Meta supplier merge process
    ''' </summary>
    Friend Sub RunMerge()

        Cursor.Current = Cursors.WaitCursor
        ' Reset on every run so a value from an earlier merge cannot reach CloseSession.
        databaseChanged = False

        ' The server registration in the Finally block runs only when this returned True, so
        ' exclusive access is handed back only if it was actually obtained.
        Dim ranExclusive As Boolean = UpdateRunner.TryRunExclusiveOperation(TALLEREX.Constants.AccountFilter.MetaCodes)

        Try
            RunMergeSteps()
            Return
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            ' Rethrown after logging so the caller still sees the failure. The Finally block
            ' closes the session first.
            Throw
        Finally
            ' This runs on success, on cancel and on exception alike. It passes whether the data
            ' was changed, so a cancelled or rolled-back run is closed as unchanged.
            SageAccountsSession.CloseSession(False, True, databaseChanged)

            If ranExclusive Then
                UpdateRunner.RegisterWithServer()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Contains the state machine logic for the process
    ''' </summary>
    Private Sub RunMergeSteps()
        AppEnvironment.ModuleState = AppEnvironment.MergeStep.NoDialog

        returnedFromConfirmation = False
        ' Cancelled leaves through Return, so the merge below runs only when the loop reaches
        ' Finished.
        Do Until AppEnvironment.ModuleState = AppEnvironment.MergeStep.Finished

            Select Case AppEnvironment.ModuleState
                Case AppEnvironment.MergeStep.Cancelled
                    ' User cancelled process
                    Return
                Case AppEnvironment.MergeStep.NoDialog
                    ShowCodeListDialog()
                    If AppEnvironment.ModuleState = AppEnvironment.MergeStep.NextPressed Then
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.ConfirmDialog
                    ElseIf AppEnvironment.ModuleState = AppEnvironment.MergeStep.PreviousPressed Then
                        ' The first screen has no earlier screen, so Previous ends the process.
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled
                    Else
                        ' User cancelled process
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled
                    End If
                Case AppEnvironment.MergeStep.ConfirmDialog
                    ShowConfirmationDialog()
                    If AppEnvironment.ModuleState = AppEnvironment.MergeStep.NextPressed Then
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.Finished
                    ElseIf AppEnvironment.ModuleState = AppEnvironment.MergeStep.PreviousPressed Then
                        ' Tells FillCodeLists to reselect the earlier source and target choices
                        ' when the list screen is shown again.
                        returnedFromConfirmation = True
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.NoDialog
                    Else
                        ' User cancelled process
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled
                    End If
            End Select
        Loop

        ' Only run if dialogs successful
        If Not OperationMenu.ShowDemoWarning() Then
            Try
                Cursor.Current = Cursors.WaitCursor

                ' The backup must exist before any record moves so that RestoreBackup in either
                ' catch can roll back a partial merge.
                LateBindingHelper.CreateBackup()

                MergeSupplierCodes(selectedCodes, targetCode)

                ' Set only after the merge returns. If the merge throws, this stays False and the
                ' backup is restored instead.
                databaseChanged = True

                Cursor.Current = Cursors.Arrow

                MessageBox.Show("Completed merging supplier codes", "Completed", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Catch icex As ActionFailedException
                Logger.WriteLog(Logger.LogLevel.ERROR, icex.GetType().Name + ": " + icex.Message, 0, 0, 0)
                Cursor.Current = Cursors.Arrow
                ' Restores the data from the backup taken before the merge, because records may
                ' already have been partly moved.
                LateBindingHelper.RestoreBackup()
                MessageBox.Show("Merge Meta Codes failed with the error " + icex.GetType().Name + ": " + icex.Message + ", please contact Advantage support quoting 46229", "Exception", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Catch ex As Exception
                Logger.WriteLog(Logger.LogLevel.ERROR, ex.GetType().Name + ": " + ex.Message, 0, 0, 0)
                Cursor.Current = Cursors.Arrow
                LateBindingHelper.RestoreBackup()
                MessageBox.Show("Merge Meta Codes failed with the error " + ex.GetType().Name + ": " + ex.Message + ", please contact Advantage support quoting 46229", "Exception", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

            ' Reset progress bar
            ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)
        End If

    End Sub
#End Region


#Region "Dialog Callback Methods"

    ''' <summary>
    ''' Fills both supplier code lists of the merge dialog
    ''' </summary>
    Private Sub FillCodeLists(ByRef form As FrmMergeCodeList, ByVal codes As List(Of SupplierCode))

        form.lvSupplierCodeList.Columns.Add("A/C No.", 100)
        form.lvSupplierCodeList.Columns.Add("Supplier Name", 601)
        form.lvSupplierCodeList.FullRowSelect = True
        form.lvSupplierCodeList.LabelEdit = False
        form.lvSupplierCodeList.AllowColumnReorder = True
        form.lvSupplierCodeList.View = View.Details
        form.lvSupplierCodeList.GridLines = True
        form.lvSupplierCodeList.HideSelection = False

        form.new_lvSupplierCodeList.Columns.Add("A/C No.", 100)
        form.new_lvSupplierCodeList.Columns.Add("Supplier Name", 601)
        form.new_lvSupplierCodeList.FullRowSelect = True
        form.new_lvSupplierCodeList.LabelEdit = False
        form.new_lvSupplierCodeList.AllowColumnReorder = True
        form.new_lvSupplierCodeList.View = View.Details
        form.new_lvSupplierCodeList.GridLines = True
        form.new_lvSupplierCodeList.HideSelection = False


        For Each code As SupplierCode In codes

            Dim item As New ListViewItem()

            ' A/C number
            item.Text = code.ACCOUNT_REF
            If returnedFromConfirmation Then
                If selectedCodes.Contains(code) Then
                    item.Selected = True
                End If
            End If
            ' Supplier name
            item.SubItems.Add(code.NAME)

            ' Add to multi select list
            form.lvSupplierCodeList.Items.Add(item)

            ' A ListViewItem can belong to only one ListView, so the second list needs its own
            ' copy.
            Dim clonedItem As ListViewItem = DirectCast(item.Clone(), ListViewItem)

            ' Check if selected item
            If returnedFromConfirmation AndAlso targetCode.Equals(code) Then
                clonedItem.Selected = True
            End If

            ' Add to single select list
            form.new_lvSupplierCodeList.Items.Add(clonedItem)
        Next
    End Sub


    ''' <summary>
    ''' Check if user can transfer of selected items on confirmation screen
    ''' </summary>
    ''' <param name="codes">The supplier codes to transfer from</param>
    ''' <param name="target">The supplier code to transfer to</param>
    ''' <returns>True when the codes can be transferred</returns>
    Friend Function AllSameCurrency(ByVal codes As List(Of SupplierCode), ByVal target As SupplierCode) As Boolean

        ' An empty selection can never be merged.
        If codes.Count < 1 Then
            Return False
        End If

        ' A code cannot be merged into itself.
        If codes.Contains(target) Then
            Return False
        End If

        For Each code As SupplierCode In codes
            ' One mismatch rejects the whole selection.
            If code.CURRENCY <> target.CURRENCY Then
                Return False
            End If
        Next

        Return True

    End Function

    Friend Function GetSelectedCodes(ByVal form As FrmMergeCodeList) As List(Of SupplierCode)

        Dim codes As New List(Of SupplierCode)

        For Each item As ListViewItem In form.lvSupplierCodeList.SelectedItems
            ' Each selected row is resolved by its displayed text. A row with no matching account
            ' raises RecoverableException from FindCodeByReference.
            codes.Add(DirectCast(FindCodeByReference(item.Text), SupplierCode))
        Next

        Return codes
    End Function


    Friend Function FindCodeByReference(ByVal accountRef As String) As Object
        For Each code As SupplierCode In SupplierCode.getSupplierCodes(TALLEREX.Constants.AccountFilter.All, False, False, True, False, Nothing, Nothing)
            If code.ACCOUNT_REF = accountRef Then
                Return code
            End If
        Next

        ' Throws rather than returning Nothing, so callers can cast the result without a null
        ' check.
        Throw New AdvantageCommonCode.RecoverableException("Cannot find supplier code " + accountRef + ", please contact Advantage support quoting 27404")
    End Function

    ''' <summary>
    ''' Callback method for holding selected items in list box and supplier to merge into
    ''' </summary>
    ''' <param name="form">The confirmation dialog</param>
    ''' <param name="codes">The supplier codes to transfer from</param>
    ''' <param name="target">The supplier code to transfer to</param>
    Private Sub FillConfirmation(ByRef form As FrmConfirmation, ByVal codes As List(Of SupplierCode), ByVal target As SupplierCode)

        ' Define labels for list box
        For Each code As SupplierCode In codes
            form.lbEntriesForTransfer.Items.Add("Transfer " + code.ACCOUNT_REF + " - " + code.NAME + " to " + target.ACCOUNT_REF + " - " + target.NAME + ".")
        Next
    End Sub

#End Region

#Region "Executing - Metavante"

    ''' <summary>
    ''' Contains the logic which merges supplier codes together
    ''' </summary>
    ''' <param name="codes">A list of supplier codes to transfer from</param>
    ''' <param name="target">The supplier code to transfer to</param>
    Private Sub MergeSupplierCodes(ByVal codes As List(Of SupplierCode), ByVal target As SupplierCode)

        ' Migration state, table mapping and file handles are cleared so nothing from a previous
        ' merge carries into this one.
        SupplierAccountMigration.ResetState()
        SageDataSync.TableMapping.Clear()
        SupplierAccountMigration.ClearFileHandles()


        ' Execute change of orders
        For Each code As SupplierCode In codes

            ' Gives 1-based progress. For example, with 3 codes the values are 33, 67 and 100. An
            ' empty list never enters the loop, so Count is never a zero divisor.
            Dim percent = CInt(((codes.IndexOf(code) + 1) * 100) / codes.Count)
            ProgressReporter.ReportProgress(percent, "Merging supplier codes...", Nothing, Nothing, Nothing)
            Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
            Logger.WriteLog(Logger.LogLevel.INFO, "Merging " + code.ACCOUNT_REF + " - " + code.NAME + " to " + target.ACCOUNT_REF + " - " + target.NAME + ".", 0, 0, 0)

            SupplierAccountOps.CloneAccountLink(code, target)

        Next

        ' Indexes are rebuilt once, after every account link has been cloned, not once per code.
        SupplierAccountMigration.RebuildAllIndexes()

    End Sub
#End Region


#Region "Dialogs"


    Private Sub ShowCodeListDialog()
        Dim form As New FrmMergeCodeList
        form.Text = "Merge Metavante Supplier Codes"
        form.OriginalSystemConstant = FormMode.Merge
        FillCodeLists(form, SupplierCode.getSupplierCodes(TALLEREX.Constants.AccountFilter.All, False, False, True, False, Nothing, Nothing))
        Cursor.Current = Cursors.Arrow
        form.ShowDialog()
        ' Cleared before the result is read so a cancelled dialog leaves no codes from an earlier
        ' pass.
        selectedCodes = Nothing
        targetCode = Nothing

        If AppEnvironment.ModuleState = AppEnvironment.MergeStep.NextPressed Then

            ' Cache the selected items
            selectedCodes = GetSelectedCodes(form)
            ' The first selected item in the single-select list is the target.
            targetCode = DirectCast(FindCodeByReference(form.new_lvSupplierCodeList.SelectedItems(0).Text), SupplierCode)

            ' Validate if currencies are the same
            If Not AllSameCurrency(selectedCodes, targetCode) Then
                MessageBox.Show("One or more supplier codes do not match the currency of the supplier code to merged to.", "Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled
                form = Nothing
                Return
            End If

        End If

        form = Nothing
    End Sub

    Private Sub ShowConfirmationDialog()

        Dim form As New FrmConfirmation

        FillConfirmation(form, selectedCodes, targetCode)

        form.ShowDialog()
        form.Dispose()
        form = Nothing

    End Sub

#End Region


End Module
