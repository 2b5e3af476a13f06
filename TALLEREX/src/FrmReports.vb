''' <summary>
''' The project analysis reports: the nominal range, the transaction and project start dates and the
''' project and department filters are gathered into a ReportCriteria, and each button exports its
''' report (or all of them) to Excel through ProjectReportModule.
''' </summary>
Public Class FrmReports
    Inherits Form

    Friend ProgressPanel As New Panel With {.Dock = DockStyle.Bottom, .Height = 24, .Visible = False}
    ''' <summary>
    ''' Val reads only leading digits, so these defaults pass 0 and 99999999 through GetCriteria
    ''' unchanged, text like "12ab" gives 12, and text with no leading digits gives 0.
    ''' </summary>
    Friend NominalFrom As New TextBox With {.Text = "0"}
    Friend NominalTo As New TextBox With {.Text = "99999999"}
    Friend StartDatePicker As New DateTimePicker
    Friend EndDatePicker As New DateTimePicker
    Friend DueFromPicker As New DateTimePicker
    Friend DueToPicker As New DateTimePicker
    Friend ProjectList As New CheckedListBox With {.Height = 80}
    Friend DepartmentList As New CheckedListBox With {.Height = 80}
    Friend WithEvents CategoryButton As New Button With {.Text = "Category", .AutoSize = True}
    Friend WithEvents NominalButton As New Button With {.Text = "Nominal", .AutoSize = True}
    Friend WithEvents SummaryButton As New Button With {.Text = "Summary", .AutoSize = True}
    Friend WithEvents AllButton As New Button With {.Text = "All", .AutoSize = True}

    Public Sub New()
        Text = "Project reports"
        Size = New Drawing.Size(460, 520)
        Dim layout As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .AutoScroll = True}
        ' The start date defaults to the first day of the current year, while EndDatePicker keeps
        ' the control's default of the current date and time.
        StartDatePicker.Value = New Date(Today.Year, 1, 1)
        DueFromPicker.Value = New Date(2000, 1, 1)
        DueToPicker.Value = Today.AddYears(10)
        ' The array order is the top-to-bottom order of the controls in the flow layout.
        layout.Controls.AddRange(New Control() {NominalFrom, NominalTo, StartDatePicker, EndDatePicker, DueFromPicker, DueToPicker, ProjectList, DepartmentList, CategoryButton, NominalButton, SummaryButton, AllButton})
        Controls.Add(layout)
        Controls.Add(ProgressPanel)
    End Sub

    ''' <summary>The form is shown once the report data is loaded: the projects and departments to filter by.</summary>
    Private Sub FrmReports_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The Project objects themselves go into the list, not their names, because GetCriteria
        ' casts the ticked items back to Project; the department list relies on the same rule.
        For Each project In ProjectFunctions.Project.getProjects(Constants.AccountFilter.UserConnection, False, True, False, Nothing, Nothing)
            ProjectList.Items.Add(project)
        Next
        For Each department In DepartmentFunctions.DepartmentCode.getDepartmentCodes(Constants.AccountFilter.UserConnection, False, True, False, Nothing)
            DepartmentList.Items.Add(department)
        Next
    End Sub

    ''' <summary>The criteria as the form shows them; a filter is on when anything in its list is ticked.</summary>
    Friend Function GetCriteria() As ReportCriteria
        Dim criteria As New ReportCriteria
        ' Each nominal box is read twice, once through Val and CInt and once as raw text; a number
        ' beyond the Integer range makes CInt throw OverflowException.
        criteria.RecordNumber = CInt(Val(NominalFrom.Text))
        criteria.RecordReference = NominalFrom.Text
        criteria.SortOrder = CInt(Val(NominalTo.Text))
        criteria.SortField = NominalTo.Text
        ' Date strips the time of day that the pickers carry, so the criteria hold midnight
        ' values.
        criteria.StartDate = StartDatePicker.Value.Date
        criteria.EndDate = EndDatePicker.Value.Date
        criteria.DueFrom = DueFromPicker.Value.Date
        criteria.DueTo = DueToPicker.Value.Date
        ' Ticked project IDs become BankCodeFilter and ticked department refs become
        ' AccountRefFilter; each Enabled flag is true only when its list is non-empty, so ticking
        ' nothing leaves that filter off.
        criteria.BankCodeFilter = ProjectList.CheckedItems.Cast(Of ProjectFunctions.Project)().Select(Function(p) CStr(p.ProjectID)).ToList()
        criteria.BankCodeFilterEnabled = criteria.BankCodeFilter.Count > 0
        criteria.AccountRefFilter = DepartmentList.CheckedItems.Cast(Of DepartmentFunctions.DepartmentCode)().Select(Function(d) CStr(d.DEPT_REF)).ToList()
        criteria.AccountRefFilterEnabled = criteria.AccountRefFilter.Count > 0
        Return criteria
    End Function

    ''' <summary>
    ''' Each button builds fresh criteria from the controls at click time, so edits made after the
    ''' form loaded are included.
    ''' </summary>
    Private Sub CategoryButton_Click(sender As Object, e As EventArgs) Handles CategoryButton.Click
        ProjectReportModule.ExportCategoryReport(GetCriteria())
    End Sub

    Private Sub NominalButton_Click(sender As Object, e As EventArgs) Handles NominalButton.Click
        ProjectReportModule.ExportNominalReport(GetCriteria())
    End Sub

    Private Sub SummaryButton_Click(sender As Object, e As EventArgs) Handles SummaryButton.Click
        ProjectReportModule.ExportNominalSummaryReport(GetCriteria())
    End Sub

    Private Sub AllButton_Click(sender As Object, e As EventArgs) Handles AllButton.Click
        ' All reads the controls once and passes that single criteria object to
        ' ProjectReportModule.
        ProjectReportModule.ExportAllReports(GetCriteria())
    End Sub

End Class
