' Finds customer records that look like duplicates and merges each group into one kept customer,
' driven by a wizard of field selection, group review and confirmation dialogs.
' removeDuplicatesFromList wraps the run in an exclusive operation and a session close.
' removeDuplicatesFromList_ loops on AppEnvironment.ModuleState, running one dialog step per pass
' until the state is Finished or Cancelled. The chosen match fields and the resulting groups live
' in module fields so that going Back reuses them. filterDuplicateCustomers and
' compareTwoCustomers build the groups, and performMergeMasterCustomer moves each duplicate onto
' its kept customer under a backup that is restored if any step throws.
Imports AdvantageCommonCode
Imports System.Text.RegularExpressions

Module CustomerDeduplicator

    ''' <summary>
    ''' Match codes chosen in the field dialog; every one of them must match for two customers to be
    ''' grouped (see compareTwoCustomers).
    ''' </summary>
    Private matchFields As List(Of String) = New List(Of String)()
    ''' <summary>
    ''' Maps each kept customer to the customers that will be merged into it; only keys with at
    ''' least one duplicate are stored.
    ''' </summary>
    Private filteredData As SortedDictionary(Of CustomerFunctions.Customer, List(Of CustomerFunctions.Customer)) = New SortedDictionary(Of CustomerFunctions.Customer, List(Of CustomerFunctions.Customer))()
    ''' <summary>
    ''' Cache of every customer loaded for the current field choice; Nothing means the list must be
    ''' reloaded and regrouped on the next grid step.
    ''' </summary>
    Private allCustomers As List(Of CustomerFunctions.Customer)
    Private doCloseForm As Boolean = False
    ''' <summary>
    ''' Set only after every group has been merged without an exception, and passed to the session
    ''' close so it knows whether the work was saved.
    ''' </summary>
    Private savedSuccessully As Boolean = False

    'this is the entry method to the remove duplicates from list functionality
    Friend Sub removeDuplicatesFromList()
        Cursor.Current = Cursors.WaitCursor
        savedSuccessully = False
        ' Only when this returns True does the finally block re-register with the server.
        Dim exclusiveMode As Boolean = UpdateRunner.TryRunExclusiveOperation(TALLEREX.Constants.AccountFilter.RemoveDuplicates)

        Try
            removeDuplicatesFromList_()
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            ' Rethrown after logging so the caller still sees the failure; the finally block still
            ' closes the session.
            Throw
        Finally
            ' Runs on success, cancel and error alike, passing savedSuccessully, which stays False
            ' unless the merge loop completed.
            SageAccountsSession.CloseSession(False, True, savedSuccessully)
            If exclusiveMode Then
                UpdateRunner.RegisterWithServer()
            End If
        End Try

    End Sub

    Private Sub removeDuplicatesFromList_()
        ' Reset per run so a previous run's choices and groups do not leak into this one.
        matchFields = New List(Of String)()
        filteredData = New SortedDictionary(Of CustomerFunctions.Customer, List(Of CustomerFunctions.Customer))()
        AppEnvironment.ModuleState = AppEnvironment.MergeStep.SelectFields
        ' Each pass runs one wizard step, and the step itself sets the next state, so Back moves
        ' the wizard backwards without leaving the loop.
        While AppEnvironment.ModuleState <> AppEnvironment.MergeStep.Finished

            Select Case AppEnvironment.ModuleState
                Case AppEnvironment.MergeStep.SelectFields

                    ShowFieldSelection()

                Case AppEnvironment.MergeStep.SelectCustomers

                    selectCustomerGrid()

                Case AppEnvironment.MergeStep.Confirm
                    showConfirmation()

                Case AppEnvironment.MergeStep.Cancelled
                    'try to close the form
                    ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)
                    ' Cancel leaves before the backup is made, so no data has been touched.
                    Exit Sub
            End Select

        End While

        ' Checked only after confirmation; if it returns True nothing is merged.
        If OperationMenu.ShowDemoWarning() Then
            ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)
            Exit Sub
        End If

        Dim hasReallyData As Boolean = False
        Dim customerKey As CustomerFunctions.Customer
        Try

            Cursor.Current = Cursors.WaitCursor

            ' Made before any account code changes so either catch block can roll all groups back
            ' with RestoreBackup.
            LateBindingHelper.CreateBackup()

            hasReallyData = False

            ' Groups are processed in the dictionary's sort order of their kept customers.
            For Each customerKey In filteredData.Keys

                ' A True return means at least one account change in the group reported failure,
                ' which triggers the second warning below.
                If performMergeMasterCustomer(filteredData(customerKey), customerKey) Then
                    hasReallyData = True
                End If

            Next
            ' Reached only if no group threw; a throw skips this and leaves the flag False for the
            ' session close.
            savedSuccessully = True
            Cursor.Current = Cursors.Arrow
            MessageBox.Show("message_actioncompleted", "header_actioncompleted", MessageBoxButtons.OK, MessageBoxIcon.Information)

            If hasReallyData Then
                MessageBox.Show("header_easymessage", "header_deletedmessage", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        Catch exFailed As ActionFailedException
            Logger.WriteLog(Logger.LogLevel.ERROR, exFailed.GetType().Name & " - " & exFailed.Message, 0, 0, 0)
            Cursor.Current = Cursors.Arrow
            ' Undoes changes from groups already merged before the failure.
            LateBindingHelper.RestoreBackup()
            MessageBox.Show("message_exceptionblurb_1 " & exFailed.GetType().Name & " - " & exFailed.Message & " message_exceptionblurb_2", "title_exceptionblurb", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.GetType().Name & " - " & ex.Message & " - last statement being executed: ", 0, 0, 0)
            Cursor.Current = Cursors.Arrow
            LateBindingHelper.RestoreBackup()
            MessageBox.Show("message_exceptionblurb_1 " & ex.GetType().Name & " - " & ex.Message & " message_exceptionblurb_2", "title_exceptionblurb", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        ' Clears the progress bar on every path that reaches the end, including after a handled
        ' error.
        ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Fills the confirmation list with one line per duplicate, naming the kept customer it will be
    ''' merged into; the form is only read, not replaced.
    ''' </summary>
    Private Sub showConfirmation(ByRef form As FrmConfirmation, ByVal filteredData As SortedDictionary(Of CustomerFunctions.Customer, List(Of CustomerFunctions.Customer)))
        For Each pair As CustomerFunctions.Customer In filteredData.Keys
            For Each cust As CustomerFunctions.Customer In filteredData(pair)
                form.frmConfirmation_PictureBox_treeview().Items.Add("   " & cust.ACCOUNT_REF & " - " & cust.NAME & " will be combined with " & pair.ACCOUNT_REF & " - " & pair.NAME & " and the first record kept")
            Next
        Next

    End Sub

    ''' <summary>
    ''' Returns True if ChangeAccountCode returned False for any duplicate in the group; an empty
    ''' list returns False.
    ''' </summary>
    Private Function performMergeMasterCustomer(ByVal customerList As List(Of CustomerFunctions.Customer), ByVal customer As CustomerFunctions.Customer) As Boolean

        Dim hasData = False

        ' Shared file state, table mapping and caches are cleared before every group so nothing
        ' from the previous kept customer carries over.
        Sage50AccountFiles.ResetState()
        SageDataSync.TableMapping.Clear()
        Sage50AccountFiles.ClearCaches()

        For Each customerToMerge In customerList

            ' Percent through this group, e.g. with 3 duplicates: 1*100/3 = 33.3 gives 33, 200/3 =
            ' 66.7 gives 67, then 100. IndexOf finds the first equal entry.
            Dim currentProgressBarValue As Integer = CInt(((customerList.IndexOf(customerToMerge) + 1) * 100) / customerList.Count)
            ProgressReporter.ReportProgress(currentProgressBarValue, "message_progressbar_performanceprogress", Nothing, Nothing, Nothing)

            Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
            Logger.WriteLog(Logger.LogLevel.INFO, "Combining the data of customer " & customerToMerge.ACCOUNT_REF & " - " & customerToMerge.NAME & " will be combined with " & customer.ACCOUNT_REF & " - " & customer.NAME & " - last statement being executed: ", 0, 0, 0)
            ' Moves the duplicate's data onto the kept customer's account code.
            If Not CustomerAccountService.ChangeAccountCode(customerToMerge, customer) Then
                hasData = True
            End If

        Next
        ' Runs once after the whole group, not per duplicate.
        Sage50AccountFiles.ResetIndexFiles()

        Return hasData
    End Function

    ''' <summary>
    ''' Greedy grouping: each customer is compared only with the existing group keys, and the first
    ''' key it matches gets it; otherwise it starts a new group. Matching is not transitive: if B
    ''' matches key A and C matches B but not A, C becomes its own key.
    ''' </summary>
    Private Function filterDuplicateCustomers(customerList As List(Of CustomerFunctions.Customer), eltiCodes As List(Of String)) As SortedDictionary(Of CustomerFunctions.Customer, List(Of CustomerFunctions.Customer))

        Dim filteredCustomers As SortedDictionary(Of CustomerFunctions.Customer, List(Of CustomerFunctions.Customer)) = New SortedDictionary(Of CustomerFunctions.Customer, List(Of CustomerFunctions.Customer))()
        Dim cust_1 As CustomerFunctions.Customer
        Dim filteredCustomers2 As SortedDictionary(Of CustomerFunctions.Customer, List(Of CustomerFunctions.Customer)) = New SortedDictionary(Of CustomerFunctions.Customer, List(Of CustomerFunctions.Customer))()

        For Each cust_1 In customerList

            Dim foundPair As Boolean = False

            ' Keys come in sort order, not insertion order, so when two keys match, the
            ' lower-sorted one wins.
            For Each cust_2 In filteredCustomers.Keys

                If compareTwoCustomers(cust_1, cust_2, eltiCodes) Then

                    filteredCustomers(cust_2).Add(cust_1)
                    foundPair = True
                    Exit For
                End If

            Next

            If Not foundPair Then
                ' An empty list marks a key with no duplicates yet.
                filteredCustomers.Add(cust_1, New List(Of CustomerFunctions.Customer)())
            End If

        Next
        For Each cust_2 In filteredCustomers.Keys
            ' Count is converted to Boolean, so any non-zero count is True; keys left with no
            ' duplicates are dropped here.
            If filteredCustomers(cust_2).Count Then 'theres stuff in list 
                filteredCustomers2.Add(cust_2, filteredCustomers(cust_2))
            End If
        Next
        Return filteredCustomers2

    End Function

    Private Sub ShowFieldSelection()
        ' The dialog receives the current match list so earlier choices can be shown on re-entry.
        Dim fieldDialog As New OptionSelectionForm(matchFields)
        If fieldDialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled
        Else
            ' The dialog returns the chosen list through Tag.
            matchFields = fieldDialog.Tag
            fieldDialog = Nothing
            ' Clearing the cache forces selectCustomerGrid to reload and regroup with the new
            ' fields.
            allCustomers = Nothing
            AppEnvironment.ModuleState = AppEnvironment.MergeStep.SelectCustomers
        End If

    End Sub

    Private Sub selectCustomerGrid()
        ' Loading is skipped when returning from the confirmation step, so the grid shows the
        ' groups as last accepted, including any edits.
        If allCustomers Is Nothing Then

            ProgressReporter.ReportProgress(20, "message_progressbar_loadingmessagecenter", Nothing, Nothing, Nothing)

            allCustomers = CustomerFunctions.Customer.getCustomers(TALLEREX.Constants.AccountFilter.All, False, True, TALLEREX.Constants.OpenStatus.All, Nothing)

            ' Replaces groups built from earlier field choices.
            filteredData = filterDuplicateCustomers(allCustomers, matchFields)

            If filteredData.Count = 0 Then
                MessageBox.Show("message_nodupesfound", String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' With no groups the wizard returns to field selection instead of showing an empty
                ' grid.
                AppEnvironment.ModuleState = AppEnvironment.MergeStep.SelectFields
                Exit Sub
            End If

        End If

        ProgressReporter.ReportProgress(80, "message_progressbar_mailmerge_mergingcontacts", Nothing, Nothing, Nothing)

        Dim frmSelectCustomerGrid As CustomerHierarchyForm = New CustomerHierarchyForm()

        frmSelectCustomerGrid.LoadCustomerGroups(filteredData)

        ProgressReporter.ReportProgress(100, "message_progressbar_messagecenter", Nothing, Nothing, Nothing)
        ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)

        Cursor.Current = Cursors.Arrow
        frmSelectCustomerGrid.ShowDialog()
        ' The grid dialog sets ModuleState itself; the value read after it closes picks the next
        ' step.
        If AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled Then
            'they pressed cancel so just exit
            Exit Sub
        ElseIf AppEnvironment.ModuleState = AppEnvironment.MergeStep.Back Then
            'they chose to drop the grid as the master customer so go back to the start and reselect the list and continue through the list
            AppEnvironment.ModuleState = AppEnvironment.MergeStep.SelectFields
        ElseIf AppEnvironment.ModuleState = AppEnvironment.MergeStep.Accepted Then
            'move onto the next screen
            AppEnvironment.ModuleState = AppEnvironment.MergeStep.Confirm
            ' Takes back the groups as edited in the grid; these are what gets confirmed and
            ' merged.
            filteredData = frmSelectCustomerGrid.GetCustomerGroups()
        Else
            'had a problem exit with a message saying nothing has been affected
            AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled
        End If

        frmSelectCustomerGrid = Nothing
    End Sub

    ''' <summary>
    ''' Maps the confirmation dialog's result: Accepted ends the wizard so merging starts, Back
    ''' returns to the grid with the cached groups, and anything else cancels.
    ''' </summary>
    Private Sub showConfirmation()
        Dim FrmFilters As FrmConfirmation = New FrmConfirmation()

        showConfirmation(FrmFilters, filteredData)

        FrmFilters.ShowDialog()
        ' Disposed right away because the dialog is shown modally and not reused.
        FrmFilters.Dispose()
        FrmFilters = Nothing

        If AppEnvironment.ModuleState = AppEnvironment.MergeStep.Accepted Then 'come back if they pressed ok 
            AppEnvironment.ModuleState = AppEnvironment.MergeStep.Finished
        ElseIf AppEnvironment.ModuleState = AppEnvironment.MergeStep.Back Then
            AppEnvironment.ModuleState = AppEnvironment.MergeStep.SelectCustomers
        Else
            'what ever else just go to end
            AppEnvironment.ModuleState = AppEnvironment.MergeStep.Cancelled
        End If

    End Sub

    ''' <summary>
    ''' Two customers match only if every code in eltiCodes matches; within one code, a match on the
    ''' main record or on any pair of associated addresses is enough. An empty list returns True,
    ''' and an unknown code throws.
    ''' </summary>
    Private Function compareTwoCustomers(cust_1 As CustomerFunctions.Customer, cust_2 As CustomerFunctions.Customer, eltiCodes As List(Of String)) As Boolean

        Dim isMatch As Boolean = True

        ' Exit For inside the Select leaves this loop with isMatch False; Continue For moves on to
        ' the next code.
        For Each metaData In eltiCodes

            Dim oField1, oField2 As Object
            Dim sField1 As String
            Dim sMetadata = metaData

            ' Used only by the salutation case; the other cases read properties directly.
            oField1 = cust_1.getField(sMetadata)
            oField2 = cust_2.getField(sMetadata)

            Select Case sMetadata

                'address need to do all these
                Case "adr", "adr50", "adr_ampersand_config"

                    Dim adrMatch As Boolean = False

                    ' The four address lines are joined before normalising, so splits between
                    ' fields don't matter: "1 High St" + "Leeds" and "1 HIGH ST., LEEDS" both
                    ' become "1highstleeds".
                    Dim pAdr1 = cust_1.ADDRESS_1 + cust_1.ADDRESS_2 + cust_1.ADDRESS_3 + cust_1.ADDRESS_4
                    Dim pAdr2 = cust_2.ADDRESS_1 + cust_2.ADDRESS_2 + cust_2.ADDRESS_3 + cust_2.ADDRESS_4
                    If compareString(pAdr1, pAdr2) Then
                        adrMatch = True
                    End If

                    If adrMatch = False Then
                        For Each sadderess1 As AddressFunctions.SageAddress In cust_1.associatedAddresses
                            pAdr1 = sadderess1.addressLine1 + sadderess1.addressLine2 + sadderess1.addressLine3 + sadderess1.addressLine4

                            ' Blank associated addresses are skipped; compareString would reject
                            ' them anyway.
                            If pAdr1.Trim().Equals(String.Empty) Then
                                Continue For
                            End If

                            'loop through the second customers addresses
                            For Each sadderess2 In cust_2.associatedAddresses
                                pAdr2 = sadderess2.addressLine1 + sadderess2.addressLine2 + sadderess2.addressLine3 + sadderess2.addressLine4

                                'if address match break out
                                If compareString(pAdr1, pAdr2) Then
                                    adrMatch = True
                                    Exit For
                                End If
                            Next

                            'if address match break out
                            If adrMatch Then
                                Exit For
                            End If
                        Next
                    End If

                    If adrMatch = True Then
                        Continue For
                    End If

                    isMatch = False
                    Exit For

                Case "salu", "rc_salu", "salu_ampersand_config"

                    ' Values from getField are converted to String for compareString.
                    If Not compareString(oField1, oField2) Then
                        isMatch = False
                        Exit For
                    End If

                Case "add"
                    Dim emailMatch As Boolean = False

                    ' E-mails are compared case-insensitively but otherwise exactly, unlike
                    ' compareString, so spaces or punctuation make them differ.
                    sField1 = cust_1.E_MAIL

                    ' The main e-mail is compared against all three e-mail fields of the second
                    ' customer, both lowercased.
                    If Not sField1.Trim().Equals(String.Empty) AndAlso (sField1.ToLower().Equals(LCase(cust_2.E_MAIL)) OrElse sField1.ToLower().Equals(LCase(cust_2.E_MAIL2)) OrElse sField1.ToLower().Equals(LCase(cust_2.E_MAIL3))) Then
                        emailMatch = True
                    End If

                    If emailMatch = False Then
                        ' Each associated e-mail of the first customer is tried against the second
                        ' customer's associated e-mails, then against its three main e-mails. The
                        ' second customer's associated e-mails are never checked against the first
                        ' customer's main e-mail.
                        For Each sadderess1 In cust_1.associatedAddresses

                            sField1 = sadderess1.email

                            If sField1.Trim().Equals(String.Empty) Then
                                Continue For
                            End If

                            'loop through the second customers addresses
                            For Each sadderess2 In cust_2.associatedAddresses
                                If sField1.ToLower().Equals(LCase(sadderess2.email)) Then
                                    'if addressd match break out
                                    emailMatch = True
                                    Exit For
                                End If
                            Next

                            'breaking out due to a match
                            If emailMatch Then
                                Exit For
                            End If

                            If sField1.ToLower().Equals(LCase(cust_2.E_MAIL)) OrElse sField1.ToLower().Equals(LCase(cust_2.E_MAIL2)) OrElse sField1.ToLower().Equals(LCase(cust_2.E_MAIL3)) Then
                                'are same so get out
                                emailMatch = True
                                Exit For
                            End If

                        Next
                    End If

                    If emailMatch = True Then
                        Continue For
                    End If

                    isMatch = False
                    Exit For

                Case "rc_add"
                    ' Starts as False by default.
                    Dim rcMatch As Boolean

                    Dim rcAddr1 = cust_1.CONTACT_NAME
                    Dim rcAddr2 = cust_2.CONTACT_NAME

                    ' Only an exactly empty name is skipped here; compareString still rejects
                    ' names that normalise to empty.
                    If Not rcAddr1.Equals(String.Empty) Then
                        If compareString(rcAddr1, rcAddr2) Then
                            rcMatch = True
                            ' Continue For here moves on to the next match code of the outer loop.
                            Continue For
                        End If
                    End If

                    For Each sadderess3 In cust_1.associatedAddresses

                        rcAddr1 = sadderess3.contact
                        If rcAddr1.Trim().Equals(String.Empty) Then
                            Continue For
                        End If

                        'loop through the second customers addresses
                        For Each sadderess4 In cust_2.associatedAddresses
                            rcAddr2 = sadderess4.contact

                            If compareString(rcAddr1, rcAddr2) Then
                                rcMatch = True
                                Exit For
                            End If
                        Next

                        If rcMatch Then
                            Exit For
                        End If
                    Next

                    If rcMatch Then
                        Continue For
                    End If

                    isMatch = False
                    Exit For

                Case "tel"
                    Dim telMatch = False

                    ' Main numbers are compared exactly and by position, TELEPHONE with TELEPHONE
                    ' and TELEPHONE_2 with TELEPHONE_2, so "0123 456" and "0123456" do not match
                    ' here.
                    If (cust_1.TELEPHONE <> String.Empty AndAlso cust_1.TELEPHONE = cust_2.TELEPHONE) OrElse (cust_1.TELEPHONE_2 <> String.Empty AndAlso cust_1.TELEPHONE_2 = cust_2.TELEPHONE_2) Then
                        telMatch = True
                    End If

                    If telMatch = False Then

                        For Each sadderess5 In cust_1.associatedAddresses

                            For Each sadderess6 In cust_2.associatedAddresses

                                ' Associated numbers are normalised and all four pairings of first
                                ' and second numbers are tried, so "0123 456" matches "0123-456".
                                If compareString(sadderess5.telephone, sadderess6.telephone) OrElse compareString(sadderess5.telephone2, sadderess6.telephone) OrElse compareString(sadderess5.telephone2, sadderess6.telephone2) OrElse compareString(sadderess5.telephone, sadderess6.telephone2) Then
                                    telMatch = True
                                    Exit For
                                End If

                            Next

                            If telMatch Then
                                Exit For
                            End If

                        Next
                    End If

                    If telMatch = True Then
                        Continue For
                    End If

                    isMatch = False
                    Exit For

                Case Else
                    ' Any code without a case stops the grouping with an error rather than being
                    ' ignored.
                    Throw New RecoverableException("The datatype of a '" & sMetadata & "' field is not supported.")
            End Select

        Next

        Return isMatch
    End Function

    ''' <summary>
    ''' Compares after lowercasing and removing everything but a-z and 0-9, e.g. "Mr. J Smith" and
    ''' "MR J-SMITH" both give "mrjsmith". If the first value is empty after this, it never matches,
    ''' so blank fields don't group customers.
    ''' </summary>
    Private Function compareString(val1 As String, val2 As String) As Boolean
        val1 = val1.ToLower()
        val1 = Regex.Replace(val1, "[^0-9a-z]", String.Empty)
        val2 = val2.ToLower()
        val2 = Regex.Replace(val2, "[^0-9a-z]", String.Empty)

        Return If(val1.Equals(String.Empty), False, val1.Equals(val2))
    End Function

End Module
