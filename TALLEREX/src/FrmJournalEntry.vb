' Windows form for keying a journal as grid lines, each with a nominal account, optional analysis
' codes, a tax code and either a debit or a credit. Load builds the grid columns in a fixed order,
' and the other handlers address cells by those positions: 0 nominal, 1 department, 2 charity
' fund, 3 project, 4 cost code, 5 project-only transaction type, 6 details, 7 tax code, 8 debit, 9
' credit, 10 button. Cell edits keep debit and credit exclusive within a row and keep a net total
' that enables or disables Post. Posting turns the rows into HeaderData through BuildHeaderData,
' hands them to JournalEntryImport inside an open accounts session, then resets the form.
Imports AdvantageCommonCode
Imports AdvantageControls

Public Class FrmJournalEntry

    Sub New()
        InitializeComponent()
    End Sub
    Private Sub FrmJournalEntry_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Any nonzero CHARITY_ENABLED setup value counts as enabled; the flag is used only to hide
        ' the charity fund column after the columns are built.
        Dim bIsCharityModuleEnabled As Boolean = SetupDataFunctions.SetupData.getSetupData(Constants.AccountFilter.None, False).CHARITY_ENABLED <> 0

        ' The designer's columns are dropped and rebuilt here, keeping only their header texts, so
        ' the order of the Add calls below fixes every column index used elsewhere in the form.
        EntriesGrid.Columns.Clear()
        AdvantageDataGridViewComboBoxColumn.createAdvDgvComboBoxColumn(EntriesGrid, AddressOf NominalFunctions.NominalCode.populateColumnList, NominalColumn.HeaderText, StringTable.Lookup(-1251587649), 200)
        AdvantageDataGridViewComboBoxColumn.createAdvDgvComboBoxColumn(EntriesGrid, AddressOf DepartmentFunctions.DepartmentCode.populateColumnList, DepartmentColumn.HeaderText, StringTable.Lookup(-1251587694), 100)
        AdvantageDataGridViewComboBoxColumn.createAdvDgvComboBoxColumn(EntriesGrid, AddressOf CharityFundFunctions.CharityFund.populateColumnList, CharityFundColumn.HeaderText, StringTable.Lookup(-1251587702), 100)
        AdvantageDataGridViewComboBoxColumn.createAdvDgvComboBoxColumn(EntriesGrid, AddressOf ProjectFunctions.Project.populateColumnList, ProjectColumn.HeaderText, StringTable.Lookup(-1251587732), 100)
        AdvantageDataGridViewComboBoxColumn.createAdvDgvComboBoxColumn(EntriesGrid, AddressOf CostCodeFunctions.CostCode.populateColumnList, "Cost Code", StringTable.Lookup(-1251587765), 100)
        AdvantageDataGridViewComboBoxColumn.createAdvDgvComboBoxColumn(EntriesGrid, AddressOf populateProjectOnlyTransactionTypeColumn, "Project Only Transaction Type", StringTable.Lookup(-1251644831), 100)

        ' Column 6, free-text details, limited to 60 characters.
        Dim t_TextBoxColumn0 As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

        t_TextBoxColumn0.HeaderText = DetailsColumn.HeaderText
        t_TextBoxColumn0.MaxInputLength = 60
        t_TextBoxColumn0.FillWeight = 200
        t_TextBoxColumn0.DefaultCellStyle.BackColor = System.Drawing.Color.White

        EntriesGrid.Columns.Add(t_TextBoxColumn0)

        AdvantageDataGridViewComboBoxColumn.createAdvDgvComboBoxColumn(EntriesGrid, AddressOf TaxFunctions.TaxCode.populateColumnList, TaxCodeColumn.HeaderText, StringTable.Lookup(-1251587860), 100)

        ' Columns 8 and 9 are the debit and credit text columns, limited to 11 characters and
        ' displayed with two decimals.
        Dim t_TextBoxColumn1 As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
        t_TextBoxColumn1.HeaderText = DebitColumn.HeaderText
        t_TextBoxColumn1.MaxInputLength = 11
        t_TextBoxColumn1.DefaultCellStyle.Format = "N2"
        t_TextBoxColumn1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        t_TextBoxColumn1.FillWeight = 150
        t_TextBoxColumn1.DefaultCellStyle.BackColor = Color.White
        EntriesGrid.Columns.Add(t_TextBoxColumn1)

        Dim t_TextBoxColumn2 As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
        t_TextBoxColumn2.HeaderText = CreditColumn.HeaderText
        t_TextBoxColumn2.MaxInputLength = 11
        t_TextBoxColumn2.DefaultCellStyle.Format = "N2"
        t_TextBoxColumn2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        t_TextBoxColumn2.FillWeight = 150
        t_TextBoxColumn2.DefaultCellStyle.BackColor = Color.White
        EntriesGrid.Columns.Add(t_TextBoxColumn2)

        ' Column 10 is a button column; a click in any of its cells is handled by
        ' EntriesGrid_CellMouseClick, which removes that row.
        Dim t_dataGridViewButtonColumn As New DataGridViewButtonColumn
        t_dataGridViewButtonColumn.HeaderText = "Build"
        t_dataGridViewButtonColumn.FillWeight = 100
        t_dataGridViewButtonColumn.Text = "Build"
        t_dataGridViewButtonColumn.UseColumnTextForButtonValue = True
        t_dataGridViewButtonColumn.DefaultCellStyle.BackColor = Color.White
        EntriesGrid.Columns.Add(t_dataGridViewButtonColumn)
        ' Index 2 is the charity fund column. It is hidden rather than removed so that the later
        ' columns keep their indexes.
        If Not bIsCharityModuleEnabled Then
            EntriesGrid.Columns(2).Visible = False
        End If
        ' Starts the grid with one empty line.
        addRow()
    End Sub
    Private Sub addRow()
        EntriesGrid.Rows.Add()

        ' Cost code and project-only transaction type stay read-only until a project is picked;
        ' EntriesGrid_CellValueChanged unlocks them.
        EntriesGrid.Rows(EntriesGrid.RowCount - 1).Cells(4).ReadOnly = True
        EntriesGrid.Rows(EntriesGrid.RowCount - 1).Cells(5).ReadOnly = True
        ' Each new line is given a default tax code, stored as the string form of the list lookup
        ' result.
        EntriesGrid.Rows(EntriesGrid.RowCount - 1).Cells(7).Value = TaxFunctions.TaxCode.getTaxCodeFromList(StringTable.Lookup(-1251596164)).ToString
    End Sub
    ''' <summary>
    ''' Supplies the three choices for column 5. The first is a blank entry, which BuildHeaderData
    ''' rejects when a project is set. The second is the value that BuildHeaderData compares against
    ''' to demand a cost code.
    ''' </summary>
    Private Sub populateProjectOnlyTransactionTypeColumn(pobjCol As AdvantageDataGridViewComboBoxColumn)
        pobjCol.Items.Add(String.Empty)
        pobjCol.Items.Add(StringTable.Lookup(-1251624166))
        pobjCol.Items.Add(StringTable.Lookup(-1251624120))
    End Sub
    ''' <summary>
    ''' The grid reuses one editing control across cells, so the DropDown handler is removed before
    ''' it is added again. Without this, each edit would attach one more copy of the handler.
    ''' </summary>
    Private Sub DGView_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles EntriesGrid.EditingControlShowing
        If TypeOf e.Control Is ComboBox Then
            Dim cbo As ComboBox = CType(e.Control, ComboBox)
            cbo.BackColor = Color.White
            Try
                RemoveHandler cbo.DropDown, AddressOf comboBoxDropDownEventHandler
            Catch
            End Try
            AddHandler cbo.DropDown, AddressOf comboBoxDropDownEventHandler
        ElseIf TypeOf e.Control Is TextBox Then
            e.Control.BackColor = Color.White
        End If
    End Sub
    Private Sub comboBoxDropDownEventHandler(sender As Object, e As System.EventArgs)
        CType(sender, ComboBox).BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Commits on every dirty-state change, so a combo selection raises CellValueChanged at once
    ''' rather than only when the user leaves the cell.
    ''' </summary>
    Private Sub cellValueChangedEventHandler(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EntriesGrid.CurrentCellDirtyStateChanged
        EntriesGrid.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub
    ''' <summary>
    ''' Adding or removing rows resizes the grid to its content and re-evaluates whether Post is
    ''' enabled.
    ''' </summary>
    Private Sub EntriesGrid_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles EntriesGrid.RowsAdded
        GridHelper.FitGridHeight(sender, 0)
        entriesGrid_rowsAddedRemovedSeparated()
    End Sub
    Private Sub EntriesGrid_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles EntriesGrid.RowsRemoved
        GridHelper.FitGridHeight(sender, 0)
        entriesGrid_rowsAddedRemovedSeparated()
    End Sub
    ''' <summary>
    ''' On entering details, debit or credit, the row's lookup columns (all but 6) that are still
    ''' empty are filled with the first item of their list. This means a line typed straight into
    ''' the amount fields still carries values for BuildHeaderData to resolve.
    ''' </summary>
    Private Sub EntriesGrid_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles EntriesGrid.CellEnter
        If (e.ColumnIndex = 6 Or e.ColumnIndex = 8 Or e.ColumnIndex = 9) Then
            For Each column As Integer In {0, 1, 2, 3, 4, 5, 7}
                selectOrDeselect(column, e.RowIndex)
            Next
        End If
    End Sub
    Private Sub selectOrDeselect(pnColumnOffset As Integer, pnRowIndex As Integer)
        ' Treats the cell as the extended combo cell type. A cell with a value already, or with an
        ' empty item list, is left unchanged.
        Dim objComboBoxCell As DataGridViewComboBoxCellExtended = EntriesGrid.Item(pnColumnOffset, pnRowIndex)
        If objComboBoxCell.Value Is Nothing And objComboBoxCell.Items.Count > 0 Then
            objComboBoxCell.Value = objComboBoxCell.Items(0)
        End If
    End Sub
    ''' <summary>
    ''' Re-formats the debit and credit of every row, not only the cell being left. For example,
    ''' 12.5 becomes 12.50. A value that cannot be converted to Decimal, such as an empty string, is
    ''' blanked.
    ''' </summary>
    Private Sub EntriesGrid_CellLeave(sender As Object, e As DataGridViewCellEventArgs) Handles EntriesGrid.CellLeave
        For Each objRow As DataGridViewRow In EntriesGrid.Rows
            Dim debit As Decimal = 0
            Try
                debit = objRow.Cells(8).Value
                objRow.Cells(8).Value = Format(debit, "N2")
            Catch ex As Exception
                debit = 0
                objRow.Cells(8).Value = String.Empty
            End Try
            Dim credit As Decimal = 0
            Try
                credit = objRow.Cells(9).Value
                objRow.Cells(9).Value = Format(credit, "N2")
            Catch ex As Exception
                credit = 0
                objRow.Cells(9).Value = String.Empty
            End Try
        Next
    End Sub
    Private Sub EntriesGrid_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles EntriesGrid.CellMouseClick

        ' RowIndex -1 is the header row, so header clicks are ignored.
        If e.ColumnIndex = 10 And e.RowIndex > -1 Then
            EntriesGrid.Rows.RemoveAt(e.RowIndex)
        End If
    End Sub
    Private Sub EntriesGrid_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles EntriesGrid.CellValueChanged
        Dim removeNetDebitAndCreditIfEitherIsPopulated As Boolean = False
        ' Debit and credit are mutually exclusive. Entering one clears the other on the same row,
        ' which raises this event again for the cleared cell. In VB, a Nothing value compares
        ' equal to String.Empty here, so an empty cell never clears its partner.
        If e.ColumnIndex = 8 And e.RowIndex > -1 Then
            If EntriesGrid.Item(8, e.RowIndex).Value <> String.Empty Then
                EntriesGrid.Item(9, e.RowIndex).Value = String.Empty
            End If
            removeNetDebitAndCreditIfEitherIsPopulated = True
        End If

        If e.ColumnIndex = 9 And e.RowIndex > -1 Then
            If EntriesGrid.Item(9, e.RowIndex).Value <> String.Empty Then
                EntriesGrid.Item(8, e.RowIndex).Value = String.Empty
            End If
            removeNetDebitAndCreditIfEitherIsPopulated = True
        End If
        ' The total is recomputed after any debit or credit change, including the clearing done
        ' just above.
        If removeNetDebitAndCreditIfEitherIsPopulated Then
            updateTotal()
        End If


        ' Column 3 is the project. Clearing it also wipes and locks cost code and transaction
        ' type, so no row keeps those values without a project.
        If e.ColumnIndex = 3 And e.RowIndex > -1 Then
            If EntriesGrid.Item(3, e.RowIndex).Value = String.Empty Then
                EntriesGrid.Item(4, e.RowIndex).Value = String.Empty 'cost code
                EntriesGrid.Item(5, e.RowIndex).Value = String.Empty 'project only transaction type

                EntriesGrid.Rows(e.RowIndex).Cells(4).ReadOnly = True
                EntriesGrid.Rows(e.RowIndex).Cells(5).ReadOnly = True
            Else
                'user has selected a project, so permit selection of a cost code and a project only transaction type
                EntriesGrid.Rows(e.RowIndex).Cells(4).ReadOnly = False
                EntriesGrid.Rows(e.RowIndex).Cells(5).ReadOnly = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sums debit minus credit over all rows. A cell that fails Decimal conversion counts as 0 and
    ''' is blanked. For example, a debit of 100 with a credit of 60 gives 40.00, shown in red with
    ''' Post disabled; adding a credit of 40 gives 0.00, which re-enables Post.
    ''' </summary>
    Private Sub updateTotal()
        Dim lnTotDebit As Decimal = 0
        For Each objRow As DataGridViewRow In EntriesGrid.Rows
            Dim debit As Decimal = 0
            Try
                debit = objRow.Cells(8).Value
            Catch ex As Exception
                debit = 0
                objRow.Cells(8).Value = String.Empty
            End Try
            Dim credit As Decimal = 0
            Try
                credit = objRow.Cells(9).Value
            Catch ex As Exception
                credit = 0
                objRow.Cells(9).Value = String.Empty
            End Try
            lnTotDebit += (debit - credit)
        Next
        TotalTextBox.Text = Format(lnTotDebit, "N2")
        If lnTotDebit <> 0 Then
            TotalTextBox.BackColor = Color.Red
            PostButton.Enabled = False
        Else
            TotalTextBox.BackColor = Color.White
            PostButton.Enabled = True
        End If
    End Sub
    Private Sub AddLineButton_Click(sender As Object, e As EventArgs) Handles AddLineButton.Click
        addRow()
    End Sub
    ''' <summary>
    ''' Enables Post for any non-empty grid without regard to the running total; updateTotal sets it
    ''' again on the next debit or credit change.
    ''' </summary>
    Private Sub entriesGrid_rowsAddedRemovedSeparated()
        If EntriesGrid.RowCount > 0 Then
            PostButton.Enabled = True
        Else
            PostButton.Enabled = False
        End If
    End Sub
    Private Sub TitleGrid_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles TitleGrid.RowsAdded
        GridHelper.FitGridHeight(sender, 200)
    End Sub
    Private Sub TitleGrid_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles TitleGrid.RowsRemoved
        GridHelper.FitGridHeight(sender, 200)
    End Sub
    ''' <summary>
    ''' The reversal date is shown only while Reverse is ticked; BuildHeaderData reads the picker
    ''' value whether or not it is visible.
    ''' </summary>
    Private Sub ReverseCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReverseCheckBox.CheckedChanged
        If ReverseCheckBox.Checked Then
            ReversalDateLabel.Visible = True
            ReversalDatePicker.Visible = True
        Else
            ReversalDateLabel.Visible = False
            ReversalDatePicker.Visible = False
        End If
    End Sub
    Private Sub PostButton_Click(sender As Object, e As EventArgs) Handles PostButton.Click
        ' Demo mode returns before the Try block, so no session is opened and the Finally cleanup
        ' does not run.
        If OperationMenu.IsInDemoMode() Then
            MessageBox.Show(StringTable.Lookup(-1251644866), StringTable.Lookup(-1251581515), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        Try
            ' A blank reference is raised as a RecoverableException so that it reaches the warning
            ' path below.
            If ReferenceTextBox.Text.Trim = String.Empty Then Throw New RecoverableException(StringTable.Lookup(-1251644963))
            SageAccountsSession.OpenSession(Constants.AccountFilter.Journal, False, 0, 0, False, False)
            JournalEntryImport.SetImportedHeaders(BuildHeaderData)
            ' Balance problems are shown as a single group under key 0, and nothing is posted. The
            ' early Return still passes through Finally, which closes the session.
            Dim problems As List(Of String) = JournalEntryImport.GetBalanceErrors
            If problems.Count > 0 Then
                ImportDialogs.ShowErrors(New Dictionary(Of Integer, List(Of String)) From {{0, problems}})
                Return
            End If
            JournalEntryImport.PostJournalEntries()
            ' The form is cleared only after PostJournalEntries returns without an exception.
            resetForm()
        Catch ex As RecoverableException
            ' A RecoverableException with an empty message ends the post silently, with no message
            ' box and no log entry.
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, StringTable.Lookup(-1251479590), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Logger.WriteLog(Logger.LogLevel.INFO, ex.Message, 0, 0, 0)
            End If
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            MessageBox.Show(ex.Message, StringTable.Lookup(-1251479590), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Arrow
            ProgressReporter.ReportProgress(0, String.Empty, Progress, ProgressLabel, Me)
            SageAccountsSession.CloseSession(False, True, False)
        End Try
    End Sub
    ''' <summary>
    ''' Builds one HeaderData with one split per grid row, all sharing the reference, the main date
    ''' and the reversal settings. Validation failures throw a RecoverableException that aborts the
    ''' whole list rather than only the bad row.
    ''' </summary>
    Friend Function BuildHeaderData() As List(Of HeaderData)
        Dim headers As New List(Of HeaderData)
        Dim jpr As String = ReferenceTextBox.Text
        Dim dtmMain As Date = DatePicker.Value
        Dim bIsReversal As Boolean = ReverseCheckBox.Checked
        Dim dtmReversal As Date = ReversalDatePicker.Value
        For Each objRow As DataGridViewRow In EntriesGrid.Rows
            Dim header As New HeaderData
            header.splits.Add(New SplitData)

            header.DATE = dtmMain
            header.ref = jpr
            header.INV_REF = jpr
            Try
                ' A row whose nominal lookup raises BillingFailureException is left out of the
                ' list, and the remaining rows continue.
                header.splits(0).nominalCode = NominalFunctions.NominalCode.getNominalAccountInfoFromListByAccountRefAndName(objRow.Cells(0).Value).ACCOUNT_REF
            Catch ex As BillingFailureException
                Continue For
            End Try
            header.splits(0).departmentCode = DepartmentFunctions.DepartmentCode.getDepartmentStringFromList(objRow.Cells(1).Value).DEPT_REF
            header.splits(0).fundNumber = CharityFundFunctions.CharityFund.getCharityFundStringFromList(objRow.Cells(2).Value).FUNDID
            header.splits(0).extraRef = ProjectFunctions.Project.getProjectStringFromList(objRow.Cells(3).Value).Reference
            header.splits(0).costCodeRef = CostCodeFunctions.CostCode.getCostCodeStringFromList(objRow.Cells(4).Value).Reference
            header.splits(0).projectOnlyTransactionType = objRow.Cells(5).Value
            ' A project without a transaction type is rejected.
            If header.splits(0).extraRef <> String.Empty And header.splits(0).projectOnlyTransactionType = String.Empty Then
                'if a project is selected then a project only transaction type is mandatory - it cannot be blank
                Throw New RecoverableException(StringTable.Lookup(-1251644999))
            End If
            ' When the first non-blank transaction type option is chosen, both a cost code and a
            ' project are required.
            If header.splits(0).projectOnlyTransactionType = StringTable.Lookup(-1251624166) Then
                'if project only transaction type is labour cost then mandatory costcode
                If header.splits(0).costCodeRef = String.Empty Or header.splits(0).extraRef = String.Empty Then
                    Throw New RecoverableException(StringTable.Lookup(-1251645078))
                End If
            End If

            header.splits(0).details = objRow.Cells(6).Value
            ' The tax code number is taken from the first element returned by calling a method,
            ' named by a looked-up string, on the cell's stored value.
            header.splits(0).taxCode = TransactionFunctions.getTaxCodeNumber(CallByName(objRow.Cells(7).Value, StringTable.Lookup(-1251586267), CallType.Method, StringTable.Lookup(-1251479249))(0))

            ' Marks whether the debit branch completed. If the debit cell is Nothing, or if any
            ' assignment in the Try block throws, the row is treated as a credit.
            Dim taxFixedElsewhere As Boolean = False
            Try
                If objRow.Cells(8).Value Is Nothing Then

                Else
                    ' Debit rows use type 15. The chosen first transaction type option is replaced
                    ' by a debit-specific value, and any other option is blanked.
                    header.typeAsSdoInteger = 15
                    header.type = StringTable.Lookup(-1251610794)
                    header.splits(0).netAmount = objRow.Cells(8).Value
                    header.splits(0).netAmountDebit = objRow.Cells(8).Value
                    header.NET_AMOUNT = header.splits(0).netAmount
                    If header.splits(0).projectOnlyTransactionType = StringTable.Lookup(-1251624166) Then
                        header.splits(0).projectOnlyTransactionType = StringTable.Lookup(-1251499965)
                    Else
                        header.splits(0).projectOnlyTransactionType = String.Empty
                    End If
                    taxFixedElsewhere = True
                End If
            Catch
            End Try
            If Not taxFixedElsewhere Then
                ' Credit rows use type 16, with the same type replacement but using a
                ' credit-specific value.
                header.typeAsSdoInteger = 16
                header.type = StringTable.Lookup(-1251610769)
                header.splits(0).netAmount = objRow.Cells(9).Value
                header.splits(0).netAmountCredit = objRow.Cells(9).Value
                header.NET_AMOUNT = header.splits(0).netAmount
                If header.splits(0).projectOnlyTransactionType = StringTable.Lookup(-1251624166) Then
                    header.splits(0).projectOnlyTransactionType = StringTable.Lookup(-1251499915)
                Else
                    header.splits(0).projectOnlyTransactionType = String.Empty
                End If
            End If
            ' Tax is fixed at zero, so each split carries only its net amount, in the base
            ' currency.
            header.splits(0).taxAmount = 0
            header.TAX_AMOUNT = header.splits(0).taxAmount
            header.currencyCode = CurrencyFunctions.Currency.getBaseCurrency().CODE

            header.doReversal = bIsReversal
            header.reversalDate = dtmReversal
            ' The username comes from the saved settings under a looked-up key.
            header.username = Settings.getValue(StringTable.Lookup(-1251645187))
            headers.Add(header)
        Next
        Return headers
    End Function
    Private Sub SettingsButton_Click(sender As Object, e As EventArgs) Handles SettingsButton.Click
        AppEnvironment.CommonLibrary.showSettingsForm(Settings.SettingsSection.USER_SETTINGS, Licencing.ProgramTab.JOURNAL_ENTRY, Licencing.Operation.getOperationById(Licencing.OperationId.JOURNAL_ENTRY))
    End Sub

    ''' <summary>
    ''' Imports a spreadsheet through JournalEntryImport and then recomputes the total and Post
    ''' state.
    ''' </summary>
    Private Sub RefreshButton_Click(sender As Object, e As EventArgs) Handles RefreshButton.Click
        JournalEntryImport.ImportSpreadsheet()
        updateTotal()
    End Sub
    Private Sub ViewButton_Click(sender As Object, e As EventArgs) Handles ViewButton.Click
        JournalEntryImport.ExportJournalToSpreadsheet()
    End Sub
    Private Sub ClearButton_Click(sender As Object, e As EventArgs) Handles ClearButton.Click
        resetForm()
    End Sub
    ''' <summary>
    ''' Returns the header fields to today and empty. Clearing the rows disables Post through
    ''' RowsRemoved, and the new blank row then enables it again through RowsAdded. An exception
    ''' from addRow is swallowed, which leaves the grid empty.
    ''' </summary>
    Private Sub resetForm()
        ReferenceTextBox.Text = String.Empty
        DatePicker.Value = Today
        ReverseCheckBox.Checked = False
        ReversalDatePicker.Value = Today
        EntriesGrid.Rows.Clear()
        Try
            addRow()
        Catch
        End Try
    End Sub
End Class
