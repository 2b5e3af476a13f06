' Drives a product-code merge: the user picks one or more source codes and one target code,
' confirms the list of moves, and then each source is given the target's stock code.
' RunMergeWorkflow wraps the run in an exclusive operation and closes the accounts session in a
' Finally, passing whether the merge finished. RunMergeSteps loops a small state machine over
' AppEnvironment.ModuleState, reading the state back after each dialog to pick the next step. The
' chosen codes live in module fields shared by the selection, confirmation and merge steps, and a
' backup taken before merging is restored if a move throws.
Imports AdvantageCommonCode
Imports TALLEREX.ProductFunctions

''' <summary>
''' Tools -> Product Codes -> Merge
''' </summary>
Friend Module ProductMergeWorkflow

    ''' <summary>
    ''' Filled by SelectSourceAndTarget and read by ConfirmMerge, by PopulateCodeLists when
    ''' reselecting, and by MergeCodes.
    ''' </summary>
    Private selectedCodes As List(Of ProductCode) = Nothing
    Private targetCode As ProductCode = Nothing
    ''' <summary>
    ''' True after a rejected confirmation, so the next selection dialog shows each product's
    ''' new_STOCK_CODE and preselects the earlier choices.
    ''' </summary>
    Private isReselecting As Boolean = False
    ''' <summary>
    ''' Passed to CloseSession in the Finally; set True only after MergeCodes returns without
    ''' throwing.
    ''' </summary>
    Private mergeCompleted As Boolean = False

    Friend Sub RunMergeWorkflow()

        Cursor.Current = Cursors.WaitCursor

        ' Module fields keep their values between calls, so the flag is reset at the start of each
        ' run.
        mergeCompleted = False

        ' Kept so that registration with the server happens only when this call started the
        ' exclusive operation.
        Dim exclusiveStarted As Boolean = UpdateRunner.TryRunExclusiveOperation(TALLEREX.Constants.AccountFilter.ProductCodes)

        Try
            RunMergeSteps()
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            ' Rethrown after logging so the caller still sees the failure; the Finally still
            ' closes the session.
            Throw
        Finally
            SageAccountsSession.CloseSession(False, True, mergeCompleted)
            If exclusiveStarted Then
                UpdateRunner.RegisterWithServer()
            End If
        End Try

    End Sub

    Private Sub RunMergeSteps()

        ProductCode.resetList()

        AppEnvironment.ModuleState = AppEnvironment.MergeStep.SelectCodes
        isReselecting = False

        ' A Cancelled state leaves through Exit Sub, which skips the merge below entirely.
        While AppEnvironment.ModuleState <> AppEnvironment.MergeStep.Completed

            Select Case AppEnvironment.ModuleState

                Case AppEnvironment.MergeStep.Cancelled
                    Exit Sub

                Case AppEnvironment.MergeStep.SelectCodes
                    SelectSourceAndTarget()
                    ' Only Accepted moves on to confirmation; Rejected and any other state,
                    ' including the Cancelled set by a failed CanAddCode check, end the workflow.
                    If AppEnvironment.ModuleState = AppEnvironment.MergeStep.Accepted Then
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.ConfirmMerge
                    ElseIf AppEnvironment.ModuleState = AppEnvironment.MergeStep.Rejected Then
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled
                    Else
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled
                    End If

                Case AppEnvironment.MergeStep.ConfirmMerge
                    ConfirmMerge()
                    If AppEnvironment.ModuleState = AppEnvironment.MergeStep.Accepted Then
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.Completed
                    ElseIf AppEnvironment.ModuleState = AppEnvironment.MergeStep.Rejected Then
                        ' A rejected confirmation returns to selection instead of cancelling,
                        ' keeping the previous choices for display.
                        isReselecting = True
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.SelectCodes
                    Else
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled
                    End If

            End Select

        End While

        ' Merge the collected stock codes.
        If Not OperationMenu.ShowDemoWarning() Then
            ' Reached only once the loop has hit Completed and ShowDemoWarning has returned False.
            Try
                Cursor.Current = Cursors.WaitCursor
                ' The backup is taken before any code changes because MergeCodes moves codes one
                ' at a time, so either Catch may need to roll back moves already done.
                LateBindingHelper.CreateBackup()

                MergeCodes(selectedCodes, targetCode)

                ' Not reached if any move throws, so CloseSession then receives False.
                mergeCompleted = True

                Cursor.Current = Cursors.Arrow
                MessageBox.Show("Operation completed without error", "Rename Product Codes", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As ActionFailedException
                Logger.WriteLog(Logger.LogLevel.ERROR, ex.GetType().Name & ", " & ex.Message, 0, 0, 0)
                Cursor.Current = Cursors.Arrow
                LateBindingHelper.RestoreBackup()
                MessageBox.Show("An error with operation merge occured, error:" + vbNewLine + ex.GetType.Name & ", " & ex.Message + vbNewLine + "operation will be undo", "Rename Product Codes", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Catch ex As Exception
                Logger.WriteLog(Logger.LogLevel.ERROR, ex.GetType().Name & ", " & ex.Message, 0, 0, 0)
                Cursor.Current = Cursors.Arrow
                LateBindingHelper.RestoreBackup()
                MessageBox.Show("An error with operation merge occured, error:" + vbNewLine + ex.GetType.Name & ", " & ex.Message + vbNewLine + "operation will be undo", "Rename Product Codes", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

            ' Resets the progress display after both success and failure.
            ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)

        End If

    End Sub

    ''' <summary>
    ''' Fills the source and target list views with identical columns and rows, so a code can be
    ''' chosen on either side.
    ''' </summary>
    Private Sub PopulateCodeLists(ByRef c As FrmMergeCodeList, ByVal d As List(Of ProductCode))

        c.ListViewS.Columns.Add("Code", 100)
        c.ListViewS.Columns.Add("Desc", 601)
        c.ListViewS.FullRowSelect = True
        c.ListViewS.LabelEdit = False
        c.ListViewS.AllowColumnReorder = True
        c.ListViewS.View = View.Details
        c.ListViewS.GridLines = True
        c.ListViewS.HideSelection = False

        c.ListViewT.Columns.Add("Code", 100)
        c.ListViewT.Columns.Add("Desc", 601)
        c.ListViewT.FullRowSelect = True
        c.ListViewT.LabelEdit = False
        c.ListViewT.AllowColumnReorder = True
        c.ListViewT.View = View.Details
        c.ListViewT.GridLines = True
        c.ListViewT.HideSelection = False

        For Each pc As ProductCode In d

            Dim listViewItem1 As New ListViewItem()

            ' On reselection the rows show new_STOCK_CODE and the previously chosen source codes
            ' start selected.
            If isReselecting Then
                listViewItem1.Text = pc.new_STOCK_CODE
                If selectedCodes.Contains(pc) Then listViewItem1.Selected = True
            Else
                listViewItem1.Text = pc.STOCK_CODE
            End If

            listViewItem1.SubItems.Add(pc.DESCRIPTION)
            c.ListViewS.Items.Add(listViewItem1)

            ' Each view gets its own clone because one ListViewItem cannot belong to two ListView
            ' controls at once.
            Dim listViewItem2 As ListViewItem = DirectCast(listViewItem1.Clone(), ListViewItem)

            If isReselecting Then

                ' Marks the previously chosen target as selected in the target view.
                If targetCode.Equals(pc) Then listViewItem2.Selected = True

            End If

            c.ListViewT.Items.Add(listViewItem2)

        Next

    End Sub

    ''' <summary>
    ''' Returns False when no source is selected or the target is itself a source; for example
    ''' sources {A, B} with target B gives False.
    ''' </summary>
    Friend Function CanAddCode(ByVal c As List(Of ProductCode), ByVal d As ProductCode) As Boolean
        ' Make sure selected list has items.
        If c.Count < 1 Then Return False
        ' Make sure source is not in target list.
        If c.Contains(d) Then Return False
        Return True
    End Function

    Friend Function GetSelectedCodes(ByVal c As FrmMergeCodeList) As List(Of ProductCode)

        Dim pcl As New List(Of ProductCode)

        For Each item As ListViewItem In c.ListViewS.SelectedItems
            ' Each selected row's text is resolved back to a ProductCode; a text with no match
            ' throws RecoverableException.
            pcl.Add(DirectCast(FindProductCodeByStockCode(item.Text), ProductCode))
        Next

        Return pcl

    End Function

    Friend Function FindProductCodeByStockCode(ByVal c As String) As Object
        ' Fetches the full product list on every call and scans it linearly; the first exact
        ' STOCK_CODE match is returned.
        For Each product As ProductCode In ProductCode.getProductCodes(TALLEREX.Constants.AccountFilter.All, False, False, TALLEREX.Constants.OpenStatus.All, True, False, Nothing)
            If product.STOCK_CODE = c Then Return product
        Next
        Throw New RecoverableException("Cannot find product code " & c & " in tables.")
    End Function

    Private Sub PopulateConfirmation(ByRef c As FrmConfirmation, ByVal d As List(Of ProductCode), ByVal e As ProductCode)
        For Each pc As ProductCode In d
            ' One confirmation line per source code, each naming the same target.
            c.tbConfirmation.Items.Add("Move Product Code " & pc.STOCK_CODE & " (" & pc.DESCRIPTION & ") to " & e.STOCK_CODE & " (" & e.DESCRIPTION & ")")
        Next
    End Sub

    Private Sub MergeCodes(ByVal c As List(Of ProductCode), ByVal d As ProductCode)

        For Each pc As ProductCode In c
            ' Percentage after this item, with VB's floating division then rounding: with 3 codes
            ' the first gives 100 / 3 = 33.33, so 33; with 4 codes the third gives 300 / 4 = 75.
            Dim progress As Integer = CType(((c.IndexOf(pc) + 1) * 100) / c.Count, Integer)
            ProgressReporter.ReportProgress(progress, "Merging Product Codes...", Nothing, Nothing, Nothing)
            Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
            Logger.WriteLog(Logger.LogLevel.INFO, "Connecting WCS for reason: Move Product Code " & pc.STOCK_CODE & " (" & pc.DESCRIPTION & ") to " & d.STOCK_CODE & " (" & d.DESCRIPTION & ")", 0, 0, 0)
            ' The move itself: the product's record and folder take the target's code.
            pc.new_STOCK_CODE = d.STOCK_CODE
            ' Validate, submit and queue run in this order per product; an exception stops the
            ' loop and leaves earlier codes changed until the caller restores the backup.
            ProductStockOperations.ValidateProductExists(pc)
            ProductStockOperations.SubmitStockCodeChange(pc)
            ProductStockOperations.QueueStockCodeChange(pc)
        Next

    End Sub

    Private Sub SelectSourceAndTarget()

        Dim frmMergeCodeList As New FrmMergeCodeList
        frmMergeCodeList.Text = "Select source stock code (move from)"
        frmMergeCodeList.Mode = FormMode.Merge

        PopulateCodeLists(frmMergeCodeList, ProductCode.getProductCodes(TALLEREX.Constants.AccountFilter.All, False, False, TALLEREX.Constants.OpenStatus.All, True, False, Nothing))

        Cursor.Current = Cursors.Arrow

        frmMergeCodeList.ShowDialog()

        ' Cleared before reading the dialog result, so any outcome other than Accepted leaves both
        ' fields Nothing.
        selectedCodes = Nothing
        targetCode = Nothing

        If AppEnvironment.ModuleState = AppEnvironment.MergeStep.Accepted Then

            selectedCodes = GetSelectedCodes(frmMergeCodeList)
            ' The first selected row of the target view becomes the target.
            targetCode = DirectCast(FindProductCodeByStockCode(frmMergeCodeList.ListViewT.SelectedItems(0).Text), ProductCode)

            If Not CanAddCode(selectedCodes, targetCode) Then
                MessageBox.Show("Please select target stock code not within source stock code list" & vbNewLine & _
                                "Or select 1 distinct source stock code", "Rename Product Codes", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Cancelled here makes RunMergeSteps end without confirming or merging.
                AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled
                frmMergeCodeList.Dispose()
                frmMergeCodeList = Nothing : Exit Sub
            End If

        End If

        frmMergeCodeList.Dispose()
        frmMergeCodeList = Nothing

    End Sub

    Private Sub ConfirmMerge()

        Dim frmConfirm As New FrmConfirmation

        ' Lists one move per selected source; the state read back after ShowDialog decides whether
        ' RunMergeSteps merges, reselects or cancels.
        PopulateConfirmation(frmConfirm, selectedCodes, targetCode)

        frmConfirm.ShowDialog()

        frmConfirm.Dispose()
        frmConfirm = Nothing

    End Sub

End Module
