''' <summary>
''' Copies customer accounts between the sales ledger and CRM account records, in the direction
''' chosen by SyncMode. RunCustomerSync wraps the run in a backup of the ledger tables and an
''' accounts session, and closes both once the records step has begun. SynchroniseRecords loads the
''' candidate lists into module-level fields, then loops on AppEnvironment.ModuleState. The loop
''' alternates between a selection dialog and a confirmation dialog until the user finishes or
''' cancels. It then creates the selected records in the target system. The dialogs and creation
''' steps all share those module fields.
''' </summary>
Module CustomerSyncWorkflow

    ''' <summary>
    ''' Module-level state shared by the dialog and creation steps of one run. SynchroniseRecords
    ''' reassigns allCustomers and crmAccounts on every run, but sets unlinkedCustomers and
    ''' selectableCustomers only in SalesToCrm mode.
    ''' </summary>
    Dim allCustomers As List(Of CustomerFunctions.Customer)
    Dim unlinkedCustomers As List(Of CustomerFunctions.Customer)
    Dim crmAccounts As List(Of SageCrm.AccountRecord)

    Dim selectableCustomers As List(Of CustomerFunctions.Customer)
    Dim linkedAccounts As List(Of SageCrm.AccountRecord)
    'MODULE CREATES CUSTOMERS

    Friend Sub RunCustomerSync(ByVal mode As SyncMode)
        Cursor.Current = Cursors.WaitCursor

        ' The backup is taken before any session opens. If it fails, the user is told and a
        ' RecoverableException ends the run with nothing opened and no backup to release.
        Try
            Call DatabaseConfig.CreateBackup()
        Catch ex As Exception
            MessageBox.Show("Failed to create backup of SALES ledger tables, transforms will not be made.", "Backup Failed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Throw New AdvantageCommonCode.RecoverableException
        End Try

        ' A failure to open the session releases the backup here; the Finally below covers
        ' failures from SynchroniseRecords onward.
        Try
            Call SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.SalesLedger, False, 0, 0, False, False)
        Catch
            Call DatabaseConfig.ReleaseBackup()
            Throw
        End Try

        Try
            ' Errors from the records step are logged and rethrown with their stack intact. The
            ' Finally closes the session and then releases the backup on every path, including
            ' cancellation.
            Call SynchroniseRecords(mode)
        Catch ex As Exception
            Call Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            Throw
        Finally
            Call SageAccountsSession.CloseSession(False, True, False)
            Call DatabaseConfig.ReleaseBackup()
        End Try
    End Sub
    'gets the required customers from the crm and creates them on sage
    Private Sub SynchroniseRecords(ByVal mode As SyncMode)

        ' The full customer list is loaded in both modes. SalesToCrm filters it into candidates,
        ' and CrmToSales passes it to CustomerBuilder when building each new customer.
        allCustomers = CustomerFunctions.Customer.getCustomers(TALLEREX.Constants.AccountFilter.All, False, False, TALLEREX.Constants.OpenStatus.All, Nothing)

        Select Case mode
            Case SyncMode.SalesToCrm
                SageCrm.AccountRecord.LoadAll()
                ' SalesToCrm candidates are the ledger customers whose ACCOUNT_REF matches no
                ' linked CRM record. They are sorted by name and given a cleared selected flag.
                crmAccounts = SageCrm.AccountRecord.GetRecords("ACCOUNT REF", False, SageCrm.AccountRecord.CrmRecordFilter.Linked)
                unlinkedCustomers = FindUnlinkedCustomers(allCustomers, crmAccounts)
                unlinkedCustomers.Sort(New CustomerFunctions.CustomerNameComparer)
                selectableCustomers = CopyCustomers(unlinkedCustomers)
            Case SyncMode.CrmToSales
                SageCrm.AccountRecord.LoadAll()
                ' CrmToSales candidates are the unlinked CRM records themselves, in the order
                ' GetRecords returns them.
                crmAccounts = SageCrm.AccountRecord.GetRecords("ACCOUNT REF", False, SageCrm.AccountRecord.CrmRecordFilter.Unlinked)
        End Select

        AppEnvironment.ModuleState = AppEnvironment.MergeStep.CHECKING_RECORDS

        ' CHECKING_RECORDS runs the selection dialog, which moves to SYNCHRONISING_RECORDS or
        ' CANCELLED. SYNCHRONISING_RECORDS runs the confirmation dialog, which moves to FINISHED,
        ' back to CHECKING_RECORDS, or to CANCELLED. Example: Next, Back, Next, Next shows
        ' selection, then confirmation, then selection again with the earlier ticks, then
        ' confirmation, and ends at FINISHED.
        While AppEnvironment.ModuleState <> AppEnvironment.MergeStep.FINISHED

            Select Case AppEnvironment.ModuleState

                Case AppEnvironment.MergeStep.CANCELLED
                    ' Cancelling returns without the demo warning, without creating records and
                    ' without resetting progress.
                    Exit Sub
                Case AppEnvironment.MergeStep.CHECKING_RECORDS
                    Call SelectRecords(mode)
                Case AppEnvironment.MergeStep.SYNCHRONISING_RECORDS
                    Call ConfirmSelection(mode)
            End Select

        End While

        ' Records are created only when ShowDemoWarning returns False; otherwise the method ends
        ' with nothing written.
        If Not OperationMenu.ShowDemoWarning() Then
            Try
                Cursor.Current = Cursors.WaitCursor


                Select Case mode
                    Case SyncMode.SalesToCrm
                        Call CreateCrmAccounts()
                    Case SyncMode.CrmToSales
                        Call CreateSalesCustomers()
                End Select

                Cursor.Current = Cursors.Arrow

                MessageBox.Show("Selected accounts successfully created as customers on SALES ledger.", "Finished", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Catch ex As ActionFailedException
                ' The ActionFailedException message is shown as the account that failed. Both
                ' catch blocks log the error without rethrowing, so the caller closes the session
                ' normally.
                Call Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
                Cursor.Current = Cursors.Arrow
                MessageBox.Show("SALES ledger tables NOT updated. An error occured on the following account: " & CType(ex, ActionFailedException).Message & "." & vbNewLine & "Please create this account manually.", "Failed to create accounts.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Catch ex As Exception

                Call Logger.WriteLog(Logger.LogLevel.ERROR, ex.GetType.Name & ": " & ex.Message & ": " & "Dealing with the error.", 0, 0, 0)

                Cursor.Current = Cursors.Arrow
                MessageBox.Show("SALES ledger tables NOT updated. An error occured " & ex.GetType.Name & ":" & vbNewLine & ex.Message & "." & vbNewLine & "Please create this account manually.", "Failed to create accounts.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End Try

            ' Progress is reset after success and after a handled failure alike.
            Call ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)

        End If

    End Sub
    'creates a new list, which contains the accounts for which records must be added to the sage odbc link
    Private Function FindUnlinkedCustomers(ByVal customers As List(Of CustomerFunctions.Customer),
                        ByVal accounts As List(Of SageCrm.AccountRecord)) As List(Of CustomerFunctions.Customer)

        ' Example: CRM refs A1, empty and B2 with customers A1 and C3 returns only C3. Blank CRM
        ' refs are never collected, and matching is an exact, case-sensitive comparison of the
        ' whole string.
        Dim clReturn As New List(Of CustomerFunctions.Customer)

        Dim cliPresentRecords As New List(Of String)

        For Each clAccount In accounts

            If clAccount.AccountRef <> String.Empty Then
                cliPresentRecords.Add(clAccount.AccountRef)
            End If

        Next

        For Each cliAccount In customers
            If Not cliPresentRecords.Contains(cliAccount.ACCOUNT_REF) Then
                clReturn.Add(cliAccount)
            End If
        Next

        Return clReturn


    End Function
    'makes a copy of the customers list and assigns it to the seleection form
    Private Function CopyCustomers(ByVal customers As List(Of CustomerFunctions.Customer)) As List(Of CustomerFunctions.Customer)
        'return list creation
        Dim clReturn As New List(Of CustomerFunctions.Customer)

        For Each cliCustomer In customers
            Dim clReturnPart As New CustomerFunctions.Customer

            clReturnPart = cliCustomer

            ' Each returned entry has selected False, so the first selection dialog shows every
            ' candidate unticked.
            clReturnPart.selected = False

            clReturn.Add(clReturnPart)
        Next

        Return clReturn

    End Function
    'method allowing the user to select the appropriate records to create on sage
    Private Sub SelectRecords(ByVal mode As SyncMode)

        Dim cliFrm As New FrmSelectAccounts

        ' The dialog is filled from the current selected flags, and ReadSelection runs after the
        ' dialog closes however it was closed. This is how ticks survive a return from the
        ' confirmation step.
        FillSelectionForm(cliFrm, mode)

        cliFrm.ShowDialog()

        ReadSelection(cliFrm, mode)

        cliFrm.Dispose()
        cliFrm = Nothing

        If AppEnvironment.ModuleState = AppEnvironment.MergeStep.NEXT_STEP Then
            AppEnvironment.ModuleState = AppEnvironment.MergeStep.SYNCHRONISING_RECORDS
        ElseIf AppEnvironment.ModuleState = AppEnvironment.MergeStep.PREVIOUS_STEP Then
            AppEnvironment.ModuleState = AppEnvironment.MergeStep.CANCELLED
        Else
            AppEnvironment.ModuleState = AppEnvironment.MergeStep.CANCELLED
        End If

    End Sub

    Private Sub FillSelectionForm(ByRef form As FrmSelectAccounts, ByVal mode As SyncMode)

        Select Case mode
            Case SyncMode.SalesToCrm
                For Each cliAccount In selectableCustomers
                    AddSelectionItem(form, cliAccount.ACCOUNT_REF,
                            cliAccount.NAME,
                            cliAccount.RECORD_CREATE_DATE,
                            cliAccount.selected)

                Next

            Case SyncMode.CrmToSales

                For Each cliAccount In crmAccounts
                    ' CRM records have no ledger reference yet, so the reference column is left
                    ' empty; rows are later matched by position.
                    AddSelectionItem(form, String.Empty,
                        cliAccount.Name,
                        cliAccount.CreatedDate,
                        cliAccount.Selected)
                Next

        End Select

    End Sub

    Private Sub AddSelectionItem(ByRef form As FrmSelectAccounts,
                   ByVal accountRef As String,
                   ByVal accountName As String,
                   ByVal createdDate As Date,
                   ByVal isSelected As Boolean)
        ' A new item's own text is column 0 and stays empty, so reference, name and date land at
        ' sub-item indexes 1, 2 and 3. ReadSelection reads the reference from index 1.
        Dim clItem As New ListViewItem

        clItem.SubItems.Add(accountRef)
        clItem.SubItems.Add(accountName)
        clItem.SubItems.Add(createdDate)

        If isSelected = True Then
            clItem.Checked = True
        Else
            clItem.Checked = False
        End If

        form.lvAccounts.Items.Add(clItem)
    End Sub

    Private Sub ReadSelection(ByRef form As FrmSelectAccounts, ByVal mode As SyncMode)
        Select Case mode

            Case SyncMode.SalesToCrm

                Dim cliSelectedIDs As New List(Of String)

                For Each clItem As ListViewItem In form.lvAccounts.Items
                    If clItem.Checked = True Then
                        ' Rows are matched back to customers by reference text, so customers
                        ' sharing a reference are ticked or unticked together.
                        cliSelectedIDs.Add(clItem.SubItems.Item(1).Text)
                    End If
                Next

                For Each cliAccount In selectableCustomers
                    If cliSelectedIDs.Contains(cliAccount.ACCOUNT_REF) Then
                        cliAccount.selected = True
                    Else
                        cliAccount.selected = False
                    End If
                Next

            Case SyncMode.CrmToSales

                ' Items were added in crmAccounts order, so each item is matched to its account by
                ' position, and accounts that share a name are selected independently.
                For i As Integer = 0 To crmAccounts.Count - 1
                    ' This indexing relies on the list view holding exactly one row per
                    ' crmAccounts entry, in the order FillSelectionForm added them.
                    If form.lvAccounts.Items(i).Checked = True Then
                        crmAccounts(i).SetSelected(True)
                    Else
                        crmAccounts(i).SetSelected(False)
                    End If
                Next

        End Select

    End Sub

    Private Sub ConfirmSelection(ByVal mode As SyncMode)

        Dim cliFrmConfirm As New FrmConfirmation

        Select Case mode
            Case SyncMode.SalesToCrm
                ' The FillConfirmationForm overload is chosen at compile time by the list's
                ' element type.
                FillConfirmationForm(cliFrmConfirm, selectableCustomers)
            Case SyncMode.CrmToSales
                FillConfirmationForm(cliFrmConfirm, crmAccounts)
        End Select

        cliFrmConfirm.ShowDialog()

        cliFrmConfirm.Dispose()
        cliFrmConfirm = Nothing

        ' Unlike the selection step, PREVIOUS_STEP here goes back to selection rather than
        ' cancelling.
        If AppEnvironment.ModuleState = AppEnvironment.MergeStep.NEXT_STEP Then
            AppEnvironment.ModuleState = AppEnvironment.MergeStep.FINISHED
        ElseIf AppEnvironment.ModuleState = AppEnvironment.MergeStep.PREVIOUS_STEP Then
            AppEnvironment.ModuleState = AppEnvironment.MergeStep.CHECKING_RECORDS
        Else
            AppEnvironment.ModuleState = AppEnvironment.MergeStep.CANCELLED
        End If

    End Sub

    Private Sub FillConfirmationForm(ByRef form As FrmConfirmation, ByVal customers As List(Of CustomerFunctions.Customer))
        For Each clEachAccount In customers
            ' Only entries with selected True are listed, one line each.
            If clEachAccount.selected = True Then
                Dim cliNewItem As String = "Account: " & clEachAccount.NAME & ": " & clEachAccount.ACCOUNT_REF & " will be uploaded to SALES ledger."
                form.lstConfirmation.Items.Add(cliNewItem)
            End If
        Next
    End Sub

    Private Sub FillConfirmationForm(ByRef form As FrmConfirmation, ByVal accounts As List(Of SageCrm.AccountRecord))
        For Each clEachAccount In accounts
            If clEachAccount.Selected = True Then
                Dim cliNewItem As String = "Account: " & clEachAccount.Name & " will be uploaded to SALES ledger."
                form.lstConfirmation.Items.Add(cliNewItem)
            End If
        Next
    End Sub

    Private Sub CreateCrmAccounts()

        Dim cliSelectedAcountsIDs As New List(Of String)

        For Each item In selectableCustomers
            If item.selected = True Then
                ' References are trimmed, and getCustomers then reloads just those customers
                ' rather than reusing the entries in selectableCustomers.
                cliSelectedAcountsIDs.Add(item.ACCOUNT_REF.Trim)
            End If
        Next
        Dim clLoadedCustomers As List(Of CustomerFunctions.Customer) = CustomerFunctions.Customer.getCustomers(TALLEREX.Constants.AccountFilter.All, False, True, TALLEREX.Constants.OpenStatus.All, cliSelectedAcountsIDs)

        For Each cliCustomer As CustomerFunctions.Customer In clLoadedCustomers
            ' An exception from any customer ends the loop, so the customers after it are not
            ' attempted.
            SageCustomerMapper.MapCustomer(cliCustomer).CreateInCrm()
        Next

    End Sub

    Private Sub CreateSalesCustomers()

        For Each clAcount As SageCrm.AccountRecord In crmAccounts
            If clAcount.Selected = True Then
                ' The CRM record is marked unlinked before the ledger customer is built. After
                ' createSalesRecord succeeds, the new ACCOUNT_REF is written back to the record
                ' and saved.
                clAcount.SetLinked(False)

                Dim cliCrmPresentAccount As CustomerFunctions.Customer = CustomerBuilder.BuildCustomer(clAcount, allCustomers)
                Try
                    cliCrmPresentAccount.createSalesRecord()
                    clAcount.SetAccountRef(cliCrmPresentAccount.ACCOUNT_REF)
                    Call clAcount.Save()
                Catch ex As ExportException
                    Throw
                End Try
            End If
        Next

    End Sub

    ''' <summary>
    ''' Underlying values are SalesToCrm = 0 and CrmToSales = 1, and SynchroniseRecords handles only
    ''' these two.
    ''' </summary>
    Friend Enum SyncMode
        SalesToCrm
        CrmToSales
    End Enum


End Module
