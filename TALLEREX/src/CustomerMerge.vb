' Runs a wizard that lets the user pick several customers and one target customer, confirm the
' choice, and then move each picked customer's account code onto the target. RunMerge wraps
' ProcessMergeSteps, which loops on AppEnvironment.ModuleState: each dialog leaves that state at
' Proceed, GoBack or another value, and the loop turns it into the next step. The module fields
' mergedCustomers, targetCustomer and historyMode carry the selection between ShowCodeList,
' BuildCodeList and ShowConfirmation, so going back from the confirmation shows the earlier choice
' again. A backup is taken before MergeCustomers runs and is restored if it throws. mergeDone
' tells the closing session call whether a merge finished.
Imports AdvantageCommonCode

Module CustomerMerge

    ''' <summary>
    ''' The selected <see cref="TALLEREX.CustomerFunctions.Customer"/>'s to merge.
    ''' </summary>
    Private mergedCustomers As List(Of TALLEREX.CustomerFunctions.Customer) = Nothing
    ''' <summary>
    ''' The merge target <see cref="TALLEREX.CustomerFunctions.Customer"/>.
    ''' </summary>
    Private targetCustomer As TALLEREX.CustomerFunctions.Customer = Nothing
    ''' <summary>
    ''' Is the code list in editing mode or in history mode?
    ''' </summary>
    Private historyMode As Boolean = False
    ''' <summary>
    ''' Has a merge been carried out?
    ''' </summary>
    Private mergeDone As Boolean = False

    ''' <summary>
    ''' Merge <see cref="TALLEREX.CustomerFunctions.Customer"/>s.
    ''' </summary>
    Friend Sub RunMerge()
        Cursor.Current = Cursors.WaitCursor
        ' Reset on every run so the Finally block never sees the flag from an earlier merge.
        mergeDone = False

        ' The returned flag is kept so that RegisterWithServer is called in Finally only when this
        ' call returned True.
        Dim exclusive As Boolean = UpdateRunner.TryRunExclusiveOperation(TALLEREX.Constants.AccountFilter.MergeCodes)

        Try
            ProcessMergeSteps()

        Catch ex As System.Exception
            ' The error is logged and then rethrown, so the caller still gets the exception after
            ' the Finally block has run.
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            Throw
        Finally
            ' This runs on success, on cancel and on error alike; mergeDone is True only if
            ' MergeCustomers returned without throwing.
            SageAccountsSession.CloseSession(False, True, mergeDone)
            If exclusive Then
                UpdateRunner.RegisterWithServer()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Run the merge steps and carry out the merge.
    ''' </summary>
    Private Sub ProcessMergeSteps()
        ' Each run starts at the code list.
        AppEnvironment.ModuleState = AppEnvironment.MergeStep.CodeList

        ' False here means the first code list opens with nothing preselected.
        historyMode = False

        ' A normal path goes CodeList, then Proceed to Confirm, then Proceed to Complete, which
        ' ends the loop. Cancelled returns from the sub and skips the merge below.
        While AppEnvironment.ModuleState <> AppEnvironment.MergeStep.Complete
            Select Case AppEnvironment.ModuleState
                Case AppEnvironment.MergeStep.Cancelled
                    Return
                Case AppEnvironment.MergeStep.CodeList
                    ShowCodeList()
                    ' ShowCodeList leaves the dialog's state, or Cancelled when the currencies
                    ' differ. Only Proceed moves on, and any other value cancels.
                    If AppEnvironment.ModuleState = AppEnvironment.MergeStep.Proceed Then
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.Confirm
                    ElseIf AppEnvironment.ModuleState = AppEnvironment.MergeStep.GoBack Then
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled
                    Else
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled
                    End If
                Case AppEnvironment.MergeStep.Confirm
                    ShowConfirmation()
                    If AppEnvironment.ModuleState = AppEnvironment.MergeStep.Proceed Then
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.Complete
                    ElseIf AppEnvironment.ModuleState = AppEnvironment.MergeStep.GoBack Then
                        ' Going back from the confirmation turns on historyMode, so BuildCodeList
                        ' selects the previous sources and target again.
                        historyMode = True
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.CodeList
                    Else
                        AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled
                    End If
            End Select
        End While

        ' The merge runs only when ShowDemoWarning returns False. Otherwise the sub ends and no
        ' data is changed.
        If Not OperationMenu.ShowDemoWarning() Then
            Try
                Cursor.Current = Cursors.WaitCursor
                ' The backup is made first so that both Catch blocks can restore it.
                LateBindingHelper.CreateBackup()
                Dim hasFailures As Boolean = MergeCustomers(mergedCustomers, targetCustomer)

                ' Failures on single customers come back as a flag and not as an exception, so
                ' mergeDone is still True when some of them failed.
                mergeDone = True

                Cursor.Current = Cursors.Arrow
                MessageBox.Show(StringTable.Lookup(-1251763808), StringTable.Lookup(-1251584263), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                ' This second message appears only when at least one ChangeAccountCode call
                ' returned False.
                If hasFailures Then
                    MessageBox.Show(StringTable.Lookup(-1251789798), StringTable.Lookup(-1251800475), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Catch ex As ActionFailedException
                ' ActionFailedException is caught before the general handler. Neither handler
                ' rethrows, so RunMerge's Catch never sees these errors and mergeDone stays False.
                Logger.WriteLog(Logger.LogLevel.ERROR, ex.GetType.Name & StringTable.Lookup(-1251484354) & ex.Message, 0, 0, 0)
                Cursor.Current = Cursors.Arrow
                LateBindingHelper.RestoreBackup()
                MessageBox.Show(StringTable.Lookup(-1251763873) & ex.GetType.Name & StringTable.Lookup(-1251484354) & ex.Message & StringTable.Lookup(-1251763947), StringTable.Lookup(-1251764125), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Catch ex As System.Exception
                Logger.WriteLog(Logger.LogLevel.ERROR, ex.GetType.Name & StringTable.Lookup(-1251533523) & ex.Message & StringTable.Lookup(-1251489823), 0, 0, 0)
                Cursor.Current = Cursors.Arrow
                LateBindingHelper.RestoreBackup()
                MessageBox.Show(StringTable.Lookup(-1251764130) & ex.GetType.Name & StringTable.Lookup(-1251484354) & ex.Message & StringTable.Lookup(-1251763947), StringTable.Lookup(-1251764125), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
            ' Progress is reset after a success or a handled failure.
            ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Build the <see cref="TALLEREX.FrmMergeCodeList">code list</see> form in selection mode.
    ''' </summary>
    Private Sub BuildCodeList(ByRef codeList As TALLEREX.FrmMergeCodeList, ByVal customers As List(Of TALLEREX.CustomerFunctions.Customer))
        '--- Set up the columns ---
        codeList.SourceList().Columns.Add(StringTable.Lookup(-1251600664), 100)
        ' Both lists get the same two columns and settings, so a row in one matches the row at the
        ' same place in the other.
        codeList.SourceList().Columns.Add(StringTable.Lookup(-1251479966), 601)
        codeList.SourceList().FullRowSelect = True
        codeList.SourceList().LabelEdit = False
        codeList.SourceList().AllowColumnReorder = True
        codeList.SourceList().View = View.Details
        codeList.SourceList().GridLines = True
        codeList.SourceList().HideSelection = False

        codeList.TargetList().Columns.Add(StringTable.Lookup(-1251600664), 100)
        codeList.TargetList().Columns.Add(StringTable.Lookup(-1251479966), 601)
        codeList.TargetList().FullRowSelect = True
        codeList.TargetList().LabelEdit = False
        codeList.TargetList().AllowColumnReorder = True
        codeList.TargetList().View = View.Details
        codeList.TargetList().GridLines = True
        codeList.TargetList().HideSelection = False

        '--- Add the customers ---
        For Each customer As TALLEREX.CustomerFunctions.Customer In customers
            Dim item As ListViewItem = New ListViewItem

            ' The account reference is the item text. GetSelectedCustomers and ShowCodeList later
            ' map a selected row back to a customer through this text.
            item.Text = customer.ACCOUNT_REF
            ' In history mode a customer is preselected only if it was among the previous sources.
            If historyMode = True Then
                If mergedCustomers.Contains(customer) = True Then
                    item.Selected = True
                End If
            End If
            '--- Name ---
            item.SubItems.Add(customer.NAME)
            ' The item is cloned after it is added, so the target list gets its own item with the
            ' same text and name.
            codeList.SourceList().Items.Add(item)

            '--- duplicate for the target list ---
            Dim targetItem As ListViewItem = item.Clone

            '--- select for the target list ? ---
            If historyMode AndAlso targetCustomer.Equals(customer) Then
                ' Only in history mode is the previous target selected again in the target list.
                targetItem.Selected = True
            End If

            codeList.TargetList().Items.Add(targetItem)
        Next
    End Sub

    ''' <summary>
    ''' Can these <see cref="TALLEREX.CustomerFunctions.Customer"/>'s be merged into <paramref name="target"/>?
    ''' </summary>
    Friend Function AllSameCurrency(ByVal selected As List(Of TALLEREX.CustomerFunctions.Customer), ByVal target As TALLEREX.CustomerFunctions.Customer) As Boolean
        ' An empty selection can't be merged.
        If selected.Count < 1 Then
            Return False
        End If
        ' A target that is also among the sources is refused, so no customer is merged into
        ' itself.
        If selected.Contains(target) Then
            Return False
        End If

        ' For example, sources A(EUR) and B(EUR) with target C(EUR) give True. If B is in GBP, the
        ' check returns False at B.
        For Each customer As TALLEREX.CustomerFunctions.Customer In selected
            If customer.CURRENCY <> target.CURRENCY Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Get the selected <see cref="TALLEREX.CustomerFunctions.Customer"/>'s from the <see cref="TALLEREX.FrmMergeCodeList">code list</see> form.
    ''' </summary>
    Friend Function GetSelectedCustomers(ByVal codeList As TALLEREX.FrmMergeCodeList) As List(Of TALLEREX.CustomerFunctions.Customer)
        Dim selected As New List(Of TALLEREX.CustomerFunctions.Customer)

        ' Each selected source row becomes one customer, found through its account reference text.
        For Each item As ListViewItem In codeList.SourceList().SelectedItems
            selected.Add(CType(FindCustomerByRef(item.Text), TALLEREX.CustomerFunctions.Customer))
        Next

        Return selected
    End Function

    ''' <summary>
    ''' Return a <see cref="TALLEREX.CustomerFunctions.Customer"/>.
    ''' </summary>
    ''' <param name="accountRef">The account reference of the customer to be returned.</param>
    Friend Function FindCustomerByRef(ByVal accountRef As String)
        ' A linear search over getCustomers() returns the first customer whose ACCOUNT_REF
        ' matches.
        For Each customer In TALLEREX.CustomerFunctions.Customer.getCustomers()
            If customer.ACCOUNT_REF = accountRef Then
                Return customer
            End If
        Next

        ' If no customer matches, a RecoverableException is thrown instead of returning Nothing.
        Throw New RecoverableException(StringTable.Lookup(-1251800502) & accountRef & StringTable.Lookup(-1251800554))
    End Function

    ''' <summary>
    ''' Build the confirm form.
    ''' </summary>
    Private Sub BuildConfirmation(ByRef confirmation As TALLEREX.FrmConfirmation, ByVal customers As List(Of TALLEREX.CustomerFunctions.Customer), ByVal target As TALLEREX.CustomerFunctions.Customer)
        For Each customer As TALLEREX.CustomerFunctions.Customer In customers
            ' Each source customer gets one line that pairs it with the target's reference and
            ' name.
            confirmation.ConfirmationList().Items.Add(StringTable.Lookup(-1251800588) & customer.ACCOUNT_REF & StringTable.Lookup(-1251533523) & customer.NAME & StringTable.Lookup(-1251800598) & target.ACCOUNT_REF & StringTable.Lookup(-1251533523) & target.NAME & StringTable.Lookup(-1251777668))
        Next
    End Sub

    ''' <summary>
    ''' Merge some <see cref="TALLEREX.CustomerFunctions.Customer"/>'s into a single <see cref="TALLEREX.CustomerFunctions.Customer"/>.
    ''' </summary>
    ''' <param name="customers">The <see cref="TALLEREX.CustomerFunctions.Customer"/>'s to be merged.</param>
    ''' <param name="target">The merge target <see cref="TALLEREX.CustomerFunctions.Customer"/>.</param>
    Private Function MergeCustomers(ByVal customers As List(Of TALLEREX.CustomerFunctions.Customer), ByVal target As TALLEREX.CustomerFunctions.Customer) As Boolean
        Dim hasFailures As Boolean = False

        ' The state, the table mapping and the caches are cleared before any account code is
        ' changed.
        Sage50AccountFiles.ResetState()
        SageDataSync.TableMapping.Clear()
        Sage50AccountFiles.ClearCaches()
        For Each customer As TALLEREX.CustomerFunctions.Customer In customers
            ' The percentage is (position + 1) * 100 / count. With 3 customers this gives 33.33,
            ' 66.67 and 100, and CInt rounds them to 33, 67 and 100.
            ProgressReporter.ReportProgress(CInt((customers.IndexOf(customer) + 1) * 100 / customers.Count), StringTable.Lookup(-1251763082), Nothing, Nothing, Nothing)

            Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251800616) & customer.ACCOUNT_REF & StringTable.Lookup(-1251533523) & customer.NAME & StringTable.Lookup(-1251800598) & target.ACCOUNT_REF & StringTable.Lookup(-1251533523) & target.NAME & StringTable.Lookup(-1251489823), 0, 0, 0)

            ' A failed change only sets the flag, and the loop goes on with the next customer.
            If CustomerAccountService.ChangeAccountCode(customer, target) = False Then
                hasFailures = True
            End If
        Next
        ' The index files are reset once, after all customers are done.
        Sage50AccountFiles.ResetIndexFiles()

        Return hasFailures
    End Function

    ''' <summary>
    ''' Show the <see cref="TALLEREX.FrmMergeCodeList">code list</see> and read the user's selection.
    ''' </summary>
    ''' <remarks>
    ''' When the user returns from the confirmation, the previous selection is shown again.
    ''' </remarks>
    Private Sub ShowCodeList()
        ' A new form is made on each visit and disposed before the sub returns.
        Dim codeList As New TALLEREX.FrmMergeCodeList
        codeList.Text = StringTable.Lookup(-1251800668)
        codeList.Mode = FormMode.Selection

        Dim customers As List(Of TALLEREX.CustomerFunctions.Customer) = TALLEREX.CustomerFunctions.Customer.getCustomers(, , True)

        BuildCodeList(codeList, customers)
        Cursor.Current = Cursors.Arrow
        codeList.ShowDialog()
        ' Both fields are cleared first, so a dialog that ends without Proceed leaves them as
        ' Nothing.
        mergedCustomers = Nothing
        targetCustomer = Nothing

        If AppEnvironment.ModuleState = AppEnvironment.MergeStep.Proceed Then
            mergedCustomers = GetSelectedCustomers(codeList)

            ' The target is the first selected row of the target list, mapped back through its
            ' account reference.
            targetCustomer = CType(FindCustomerByRef(codeList.TargetList().SelectedItems.Item(0).Text), TALLEREX.CustomerFunctions.Customer)

            ' A refused selection shows an error and sets Cancelled, which ends ProcessMergeSteps
            ' without merging.
            If AllSameCurrency(mergedCustomers, targetCustomer) = False Then
                MessageBox.Show(StringTable.Lookup(-1251800679), StringTable.Lookup(-1251593893), MessageBoxButtons.OK, MessageBoxIcon.Hand)
                AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled
                codeList.Dispose()
                codeList = Nothing
                Return
            End If
        End If
        codeList.Dispose()
        codeList = Nothing
    End Sub

    ''' <summary>
    ''' The confirm form shows the user what is going to happen.
    ''' </summary>
    Private Sub ShowConfirmation()
        '--- Summary of what is going to happen ---
        Dim confirmation As New TALLEREX.FrmConfirmation
        ' The lines are built from the fields that ShowCodeList filled. The dialog sets
        ' ModuleState, and ProcessMergeSteps reads it next.
        BuildConfirmation(confirmation, mergedCustomers, targetCustomer)
        confirmation.ShowDialog()
        confirmation.Dispose()
        confirmation = Nothing
    End Sub

End Module
