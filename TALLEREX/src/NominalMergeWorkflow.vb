''' <summary>
''' Drives the nominal code merge. RunMergeWizard takes exclusive access and wraps RunMergeSteps,
''' which runs a two-screen state machine through AppEnvironment.ModuleState: codes are chosen in
''' FrmMergeCodeList and confirmed in FrmConfirmation, and Back on confirmation returns to
''' selection. The chosen codes and the primary code are kept in module fields between the screens,
''' and isSecondPass makes a reopened selection screen preselect them. Only after the loop finishes
''' does it back up the data and replay each code into the primary through MergeCodes, restoring the
''' backup on any failure. userMadeChanges carries whether a merge ran into the session close.
''' </summary>
Module NominalMergeWorkflow
    ''' <summary>
    ''' Set only when the user presses OK and CanMerge accepts the choice. Every other close of the
    ''' selection form resets it to Nothing.
    ''' </summary>
    Private selectedUserCodes As List(Of NominalFunctions.NominalCode) = Nothing
    Private selectedMasterCode As NominalFunctions.NominalCode = Nothing
    ''' <summary>
    ''' True when selection is reopened through Back on the confirmation screen, so
    ''' PopulateCodeLists preselects the earlier choices.
    ''' </summary>
    Private isSecondPass As Boolean = False
    ''' <summary>
    ''' Passed to CloseSession. It becomes True only after MergeCodes returns without throwing.
    ''' </summary>
    Private userMadeChanges As Boolean = False

    'This function lists all eligible nominal codes, then displays a form containing them allowing the user to select the codes to be merged
    Friend Sub RunMergeWizard()
        Dim SageCheckExclusiveAccessWasOn As Boolean
        Cursor.Current = Cursors.WaitCursor
        userMadeChanges = False
        ' Captured before the Try so that the Finally knows whether to call RegisterWithServer.
        SageCheckExclusiveAccessWasOn = UpdateRunner.TryRunExclusiveOperation(TALLEREX.Constants.AccountFilter.NominalMerge)

        Try
            RunMergeSteps()
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            ' The error is logged and then rethrown, so the caller still sees the failure after
            ' the Finally has closed the session.
            Throw
        Finally
            ' Runs after success, abort and failure alike. userMadeChanges is still False unless a
            ' merge completed.
            SageAccountsSession.CloseSession(False, True, userMadeChanges)
            If SageCheckExclusiveAccessWasOn = True Then
                UpdateRunner.RegisterWithServer()
            End If
        End Try

    End Sub

    Private Sub RunMergeSteps()

        NominalFunctions.NominalCode.resetList()
        AppEnvironment.ModuleState = AppEnvironment.MergeStep.NotDefined
        ' Each run starts as a first pass, so nothing is preselected.
        isSecondPass = False
        ' Each step reads the button result left in ModuleState once its dialog closes. OK
        ' advances, Back on confirmation returns to selection, and Back or any other result on
        ' selection aborts.
        While AppEnvironment.ModuleState <> AppEnvironment.MergeStep.FinishedStateMachine
            Select Case AppEnvironment.ModuleState
                Case AppEnvironment.MergeStep.AbortDoNothing
                    ' Abort leaves without backing up, merging or resetting progress.
                    ' RunMergeWizard's Finally still closes the session.
                    Return
                Case AppEnvironment.MergeStep.NotDefined
                    SelectCodes()
                    If AppEnvironment.ModuleState = AppEnvironment.MergeStep.ButtonPressOK Then
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.stStandard
                    ElseIf AppEnvironment.ModuleState = AppEnvironment.MergeStep.ButtonPressBack Then
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.AbortDoNothing
                    Else
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.AbortDoNothing
                    End If
                Case AppEnvironment.MergeStep.stStandard
                    ConfirmMerges()
                    If AppEnvironment.ModuleState = AppEnvironment.MergeStep.ButtonPressOK Then
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.FinishedStateMachine
                    ElseIf AppEnvironment.ModuleState = AppEnvironment.MergeStep.ButtonPressBack Then
                        isSecondPass = True
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.NotDefined
                    Else
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.AbortDoNothing
                    End If
            End Select
        End While

        ' A True result stops here after both screens were accepted, so no backup is taken and no
        ' data changes.
        If OperationMenu.ShowDemoWarning() = True Then
            Return
        End If

        Try
            Cursor.Current = Cursors.WaitCursor
            ' The backup is taken before any change so that both catch blocks can roll back with
            ' RestoreBackup.
            LateBindingHelper.CreateBackup()
            MergeCodes(selectedUserCodes, selectedMasterCode)
            userMadeChanges = True 'Remember the user did something this time

            'Reset the cursor inbetween message boxes
            Cursor.Current = Cursors.Arrow

            MessageBox.Show("Code merge completed successfully", "Nominal Codes successfully merged", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ource As ActionFailedException
            Logger.WriteLog(Logger.LogLevel.ERROR, ource.GetType().Name & ": " & ource.Message, 0, 0, 0)
            Cursor.Current = Cursors.Arrow
            LateBindingHelper.RestoreBackup()
            MessageBox.Show("Code merge failed on nominal code:" & ControlChars.CrLf & _
            ource.GetType().Name & ": " & ource.Message & ControlChars.CrLf & ControlChars.CrLf & "Please take a backup of your database immediately, " &
            "fix the problem and try again", "Nominal Code Merge failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.GetType().Name & ": " & ex.Message, 0, 0, 0)
            Cursor.Current = Cursors.Arrow
            LateBindingHelper.RestoreBackup()
            MessageBox.Show("Nominal code merging failed:" & ControlChars.CrLf & ex.GetType().Name & ": " & ex.Message & ControlChars.CrLf & ControlChars.CrLf & "Please take a backup of your database immediately, fix the problem and try again",
                            "Nominal Code Merge failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        ' Reached after success or a handled failure, but not after an abort or the demo stop.
        ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Both lists get the same columns and one row per nominal code. The primary list holds clones
    ''' of the first list's rows.
    ''' </summary>
    Private Sub PopulateCodeLists(ByRef FrmMergeCodeList As FrmMergeCodeList)

        Dim CodeListItem As ListViewItem
        Dim CodeListItem2 As ListViewItem
        'Set up the columns of both lists
        FrmMergeCodeList.ListViewCodes.Columns.Add("Account code/reference", 100)
        FrmMergeCodeList.ListViewCodes.Columns.Add("Name", 480)
        FrmMergeCodeList.ListViewCodes.Columns.Add("Account type", 121)
        FrmMergeCodeList.ListViewCodes.FullRowSelect = True
        FrmMergeCodeList.ListViewCodes.LabelEdit = False
        FrmMergeCodeList.ListViewCodes.AllowColumnReorder = True
        FrmMergeCodeList.ListViewCodes.View = View.Details
        FrmMergeCodeList.ListViewCodes.GridLines = True
        FrmMergeCodeList.ListViewCodes.HideSelection = False

        FrmMergeCodeList.ListViewPrimaryCode.Columns.Add("Account code/reference", 100)
        FrmMergeCodeList.ListViewPrimaryCode.Columns.Add("Name", 480)
        FrmMergeCodeList.ListViewPrimaryCode.Columns.Add("Account type", 121)
        FrmMergeCodeList.ListViewPrimaryCode.FullRowSelect = True
        FrmMergeCodeList.ListViewPrimaryCode.LabelEdit = False
        FrmMergeCodeList.ListViewPrimaryCode.AllowColumnReorder = True
        FrmMergeCodeList.ListViewPrimaryCode.View = View.Details
        FrmMergeCodeList.ListViewPrimaryCode.GridLines = True
        FrmMergeCodeList.ListViewPrimaryCode.HideSelection = False

        For Each SDO As NominalFunctions.NominalCode In NominalFunctions.NominalCode.getNominalCodes(TALLEREX.Constants.AccountFilter.All, False, False, Nothing)
            CodeListItem = New ListViewItem
            CodeListItem.Text = SDO.ACCOUNT_REF 'in the second run too, the code by which the selected rows are looked up
            ' On a second pass both selection fields are set, because confirmation is only reached
            ' after an accepted selection.
            If isSecondPass = True Then
                If selectedUserCodes.Contains(SDO) Then 'And have the Selected checked
                    CodeListItem.Selected = True
                End If
            End If
            CodeListItem.SubItems.Add(SDO.NAME)
            CodeListItem.SubItems.Add(NominalFunctions.NominalCode.nominalAccountTypeToString(SDO.ACCOUNT_TYPE))
            FrmMergeCodeList.ListViewCodes.Items.Add(CodeListItem)
            ' The row is cloned because a ListViewItem can belong to only one ListView at a time.
            CodeListItem2 = CType(CodeListItem.Clone, ListViewItem)

            'Add the master items to the second list
            If isSecondPass = True Then
                If selectedMasterCode.Equals(SDO) Then
                    CodeListItem2.Selected = True
                End If
            End If

            FrmMergeCodeList.ListViewPrimaryCode.Items.Add(CodeListItem2)
        Next SDO

    End Sub

    ''' <summary>
    ''' Accepts a merge only when two rules hold. First, the master and every selected code must be
    ''' all bank accounts or all non-bank accounts, with the bank codes sharing the master's
    ''' currency. Second, at most one of them may be a control account.
    ''' </summary>
    Friend Function CanMerge(ByVal sdoList As List(Of NominalFunctions.NominalCode), ByVal mastercode As NominalFunctions.NominalCode) As Boolean

        ' An empty selection is never mergeable.
        If sdoList.Count < 1 Then
            Return False
        End If

        If sdoList.Contains(mastercode) = True Then Return False 'Don't try to match the master with itself

        ' Stays True only while no bank code is seen, because any non-bank type counts here.
        Dim allUserCodesAreControl As Boolean = True
        Dim allUserCodesAreBank As Boolean = True
        ' Stays -1 when the master is not a bank, so any selected bank code whose currency is not
        ' -1 fails the currency check.
        Dim iBankCurrencyForAllBankAccounts As Integer = -1
        Dim allBankUserCodesHaveMatchingCurrency As Boolean = True
        Dim controlCount As Int16 = 0

        If mastercode.ACCOUNT_TYPE = NominalFunctions.NominalAccountType.sdoTypeBank Then iBankCurrencyForAllBankAccounts = mastercode.bankRecord.CURRENCY 'set it to current nominal's currency

        For Each code As NominalFunctions.NominalCode In sdoList

            If code.ACCOUNT_TYPE = NominalFunctions.NominalAccountType.sdoTypeBank Then
                allUserCodesAreControl = False

                'Bank currency checking
                If code.bankRecord.CURRENCY <> iBankCurrencyForAllBankAccounts Then allBankUserCodesHaveMatchingCurrency = False
            Else
                allUserCodesAreBank = False
            End If

            If code.ACCOUNT_TYPE = NominalFunctions.NominalAccountType.sdoTypeControl Then
                controlCount = controlCount + 1
            End If

        Next code

        'Own Code
        If mastercode.ACCOUNT_TYPE = NominalFunctions.NominalAccountType.sdoTypeBank Then
            allUserCodesAreControl = False
        Else
            allUserCodesAreBank = False
        End If

        ' Both flags can't be True, since the master clears one of them, so this rejects any mix.
        ' Example: a bank master with one bank code and one sales code selected clears both flags,
        ' they are equal, and the result is False.
        If allUserCodesAreControl = allUserCodesAreBank Then Return False
        If allBankUserCodesHaveMatchingCurrency = False Then Return False 'The bank accounts do not all share the same currency

        If mastercode.ACCOUNT_TYPE = NominalFunctions.NominalAccountType.sdoTypeControl Then
            controlCount = controlCount + 1
        End If
        ' Example: a control master plus one selected control code gives 2, so the result is
        ' False.
        If controlCount > 1 Then Return False 'Users had more than one control

        Return True 'good to merge
    End Function

    ''' <summary>
    ''' Maps each selected row back to its code through the row text, which PopulateCodeLists set to
    ''' ACCOUNT_REF. An unmatched reference throws from FindNominalCodeByRef.
    ''' </summary>
    Friend Function GetSelectedCodes(ByVal FrmMergeCodeList As FrmMergeCodeList) As List(Of NominalFunctions.NominalCode)

        Dim userSelectedCodes As New List(Of NominalFunctions.NominalCode)
        For Each SelectedItem As ListViewItem In FrmMergeCodeList.ListViewCodes.SelectedItems()
            userSelectedCodes.Add(CType(FindNominalCodeByRef(SelectedItem.Text), NominalFunctions.NominalCode))
        Next SelectedItem

        Return userSelectedCodes
    End Function

    ''' <summary>
    ''' Scans a fresh getNominalCodes result on every call and returns the first code whose
    ''' reference matches exactly. When nothing matches it throws a RecoverableException instead of
    ''' returning Nothing.
    ''' </summary>
    Friend Function FindNominalCodeByRef(ByVal nominalCodeString As String) As Object

        For Each SDO As NominalFunctions.NominalCode In NominalFunctions.NominalCode.getNominalCodes(TALLEREX.Constants.AccountFilter.All, False, False, Nothing)
            If SDO.ACCOUNT_REF = nominalCodeString Then
                Return SDO
            End If
        Next SDO

        Throw New AdvantageCommonCode.RecoverableException("Failed find to NominalCode corresponding to nominal code " & nominalCodeString & ". Check your data for corruption anc correct before retrying")

    End Function

    ''' <summary>
    ''' Adds one line per merged code plus control-account notes. The master note is added once per
    ''' merged code, so with three codes and a control master it appears three times.
    ''' </summary>
    Private Sub FillConfirmationList(ByRef FrmConfirmation As FrmConfirmation, ByVal sdoList As List(Of NominalFunctions.NominalCode), ByVal mastercode As NominalFunctions.NominalCode)

        'outputs a (text)report of the merges that will be done if the user continues...
        For Each Code As NominalFunctions.NominalCode In sdoList

            FrmConfirmation.ListBoxMerges.Items.Add("Merge " & Code.ACCOUNT_REF & ": " & Code.NAME & " into " & mastercode.ACCOUNT_REF & ": " & mastercode.NAME & " as all transactions, budgets, ledgers etc will be combined using the later code. Any companion settings specific to the merged code will be lost")
            If Code.ACCOUNT_TYPE = NominalFunctions.NominalAccountType.sdoTypeControl Then FrmConfirmation.ListBoxMerges.Items.Add("Note merging control accounts from " & Code.ACCOUNT_REF & " into " & mastercode.ACCOUNT_REF & " may cause the default flag to be lost from one of the control accounts.")
            If mastercode.ACCOUNT_TYPE = NominalFunctions.NominalAccountType.sdoTypeControl Then FrmConfirmation.ListBoxMerges.Items.Add("Note merging control accounts from " & mastercode.ACCOUNT_REF & " may cause the default flag to be lost from one of the control accounts.")

        Next Code

    End Sub

    ''' <summary>
    ''' Caches are reset before replaying, and each code is moved into the master one at a time.
    ''' Only after all moves are deleted nominals removed, with the index and periods then adjusted
    ''' using the old row numbers that removal returns.
    ''' </summary>
    Private Sub MergeCodes(ByVal sdoList As List(Of NominalFunctions.NominalCode), ByVal mastercode As NominalFunctions.NominalCode)

        NominalAccountSync.ResetCaches()

        For Each code As NominalFunctions.NominalCode In sdoList
            ' Percent done after each code. Example: with 3 codes it reports 33, 67 and 100.
            ProgressReporter.ReportProgress(CInt((((sdoList.IndexOf(code) + 1) * 100) / sdoList.Count)),
                          "Processing Codes", Nothing, Nothing, Nothing)
            ' The blank entry separates each code's section of the log.
            Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
            Logger.WriteLog(Logger.LogLevel.INFO, "Merging " & code.ACCOUNT_REF & ": " & code.NAME & " into " & mastercode.ACCOUNT_REF & ": " & mastercode.NAME, 0, 0, 0)
            NominalAccountSync.ReplayAccountMove(code, mastercode)
        Next code

        ' Runs once after every move has finished. Its returned rows feed both of the following
        ' calls, so those calls must come after it.
        Dim oldRows As List(Of Integer) = SageAccountFiles.RemoveDeletedNominals()
        SageAccountFiles.AdjustNominalIndex(oldRows)
        NominalAccountSync.ShiftPeriods(oldRows)

    End Sub

    ''' <summary>
    ''' Reshows the same form instance until the user closes it other than by OK, or makes a choice
    ''' that CanMerge accepts. A rejected choice therefore reappears for correction.
    ''' </summary>
    Private Sub SelectCodes()
        Dim FrmMerger As New FrmMergeCodeList

        FrmMerger.Text = "Specify Primary Code"
        FrmMerger.Mode = FormMode.mbVan 'Forced to VAN
        PopulateCodeLists(FrmMerger)
        Cursor.Current = Cursors.Arrow

        Dim bDone As Boolean = False
        While bDone = False

            FrmMerger.ShowDialog()

            bDone = True 'assume we're done, but this may be reset below if the user needs to confirm the merges they've just chosen...
            ' Cleared on every close, so any result other than OK leaves no selection behind.
            selectedUserCodes = Nothing
            selectedMasterCode = Nothing
            If AppEnvironment.ModuleState = AppEnvironment.MergeStep.ButtonPressOK Then
                selectedUserCodes = GetSelectedCodes(FrmMerger)
                ' The primary code is taken from the first selected row of the second list.
                selectedMasterCode = CType(FindNominalCodeByRef(FrmMerger.ListViewPrimaryCode.SelectedItems(0).Text), NominalFunctions.NominalCode)

                If Not CanMerge(selectedUserCodes, selectedMasterCode) Then
                    MessageBox.Show("Nominal code merge failed. The codes selected are not of a compatible type. i.e. you may not merge a bank account with a VAT, profit and loss etc code.   " & _
                                    "You may only merge control accounts with sales ledger or other control accounts and then only if only one selected code is the primary control account.   " & _
                                    "Please try again.", "Nominal Codes not Mergable", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    bDone = False
                End If

            End If
        End While

        ' Disposed here because ShowDialog does not dispose a form when it closes.
        FrmMerger.Dispose()
        FrmMerger = Nothing
    End Sub

    ''' <summary>
    ''' Lists the planned merges. The caller reads the button result from ModuleState after this
    ''' returns.
    ''' </summary>
    Private Sub ConfirmMerges()
        Dim FrmConfirmation As New FrmConfirmation

        FillConfirmationList(FrmConfirmation, selectedUserCodes, selectedMasterCode)
        FrmConfirmation.ShowDialog()
        FrmConfirmation.Dispose()
        FrmConfirmation = Nothing
    End Sub

End Module
