' Lists the active employees for a chosen processing cycle end date and runs report exports for
' that date. The constructor builds the date list before InitializeComponent, then binds it to the
' combo once the handlers are attached, so selecting a date can trigger
' cboDate_SelectedIndexChanged. That handler fetches employees through PayslipExport and refills
' the grid through LoadEmployees. The two export buttons pass the selected date with different
' selection modes and close the form on success. A third button edits a stored HTML letter
' template held in Settings.
Imports Advantage.HtmlEditor
Imports AdvantageCommonCode
Imports AdvantageControls

Public NotInheritable Class EmployeeListForm

    Private ReadOnly processingCycles As List(Of DateTime)

    Public Sub New(pcd As DataTable)
        ' Keeps the DataTable's row order, so the last entry is the last row, not necessarily the
        ' latest date.
        processingCycles = (From row In pcd.Rows.OfType(Of DataRow)() Select row.Field(Of DateTime)("ProcessingCycleEndDate")).ToList()

        InitializeComponent()

        cboDate.DataSource = processingCycles
        ' Selects the last date, which can raise the change handler and load the grid; an empty
        ' table gives -1, meaning no selection.
        cboDate.SelectedIndex = (cboDate.Items.Count - 1)

    End Sub

    Friend Sub LoadEmployees(emps As List(Of TALLEREX.Employee))

        GridHelper.StyleGrid(dgvEmployees, False)

        ' A Nothing list leaves the current rows in place; otherwise the rows are cleared first,
        ' so changing the date replaces rows rather than appending them.
        If emps IsNot Nothing Then
            dgvEmployees.Rows.Clear()
            ' Leavers and employees on hold are never shown.
            Dim goodEmployees As List(Of TALLEREX.Employee) = emps.Where(Function(e) Not e.isLeaverCurrently _
                                                                            AndAlso Not e.isOnHold).ToList()

            For Each [emp] In goodEmployees

                Dim row As New DataGridViewRow()
                ' Cells are added in grid column order: the checkbox, then seven text columns.
                row.Cells.Add(GridHelper.CreateCheckBoxCell(False))
                row.Cells.Add(GridHelper.CreateTextCell([emp].reference))
                row.Cells.Add(GridHelper.CreateTextCell([emp].title))
                row.Cells.Add(GridHelper.CreateTextCell([emp].forename))
                row.Cells.Add(GridHelper.CreateTextCell([emp].surname))
                row.Cells.Add(GridHelper.CreateTextCell([emp].addressLine1))
                row.Cells.Add(GridHelper.CreateTextCell([emp].addressLine2))
                row.Cells.Add(GridHelper.CreateTextCell([emp].postCode))
                ' The Tag keeps the Employee itself, so code can get it back from a row without
                ' re-reading the cells.
                row.Tag = [emp]

                dgvEmployees.Rows.Add(row)

            Next
        End If

    End Sub

    Private Sub DgvEmployees_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles dgvEmployees.RowsRemoved
        ' Runs once for each add or remove event, so a reload refits the height as the grid is
        ' cleared and again as each row is added.
        GridHelper.FitGridHeight(CType(sender, DataGridView), 0)

    End Sub

    Private Sub DgvEmployees_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles dgvEmployees.RowsAdded
        GridHelper.FitGridHeight(CType(sender, DataGridView), 0)
    End Sub


    Private Sub load_Click(sender As Object, e As EventArgs) Handles cmdLoadEmployees.Click
        Try

            ' On success the form closes; a caught exception leaves it open so the user can retry.
            PayslipExport.ExportPayslips(ConsolidatedBilling.SelectionMode2.LeaverAnnualLeaveReport, CDate(cboDate.SelectedItem))
            MessageBox.Show("Please check the reports have been created", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()

        Catch ex As AdvantageCommonCode.RecoverableException
            ' A RecoverableException with an empty message is swallowed without any message.
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    Private Sub btnCreateInsuranceDeclinedLetters_Click(sender As Object, e As EventArgs) Handles btnCreateInsuranceDeclinedLetters.Click
        Try

            ' Same flow as the load button, but with a different selection mode.
            PayslipExport.ExportPayslips(ConsolidatedBilling.SelectionMode2.LeavingReportReason, CDate(cboDate.SelectedItem))
            MessageBox.Show("Please check the reports have been created", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()

        Catch ex As AdvantageCommonCode.RecoverableException
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub ViewEditEmailButton_Click(sender As Object, e As EventArgs) Handles ViewEditEmailButton.Click


        Dim myHtmlForm As AdvantageHtmlEditor = New AdvantageHtmlEditor("EngagementStarterLetter.html")

        Try
            Dim val As String = Settings.getValue("EngagementStarterLetterContent")

            ' The editor's returned text replaces the stored value, which is then written back and
            ' saved.
            val = myHtmlForm.showHtmlForm(val, PurchaseOrderModule.PurchaseOrderForm)


            Settings.setValue("EngagementStarterLetterContent", val)
            Settings.saveSettings()

        Catch ex As FatalException
            ' A RecoverableException is ignored with no message.
            MessageBox.Show(ex.Message, "Investigate and Retry", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Catch ex As RecoverableException

        End Try
    End Sub

    Private Sub cboDate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDate.SelectedIndexChanged

        ' Runs on every selection change, including any raised from the constructor.
        Dim employees As List(Of TALLEREX.Employee) = PayslipExport.LoadEmployees(CDate(cboDate.SelectedItem))

        LoadEmployees(employees)


    End Sub
End Class
