Imports System.Windows.Forms
Imports Newtonsoft.Json.Linq

''' <summary>
''' Projects, payroll, commission statements and reports: each job from the menu, and the rules the
''' jobs rest on, on data made here.
''' </summary>
Public Class ProjectsPayrollAndReportsTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' Each test instance gets the main window from StartMainWindow as the owner of the operations
    ''' it opens.
    ''' </summary>
    Private ReadOnly window As FrmMain = StartMainWindow()

    Private Sub RunOperation(ByVal id As OperationId)
        OperationMenu.ShowOperation(Operation.getOperationById(id), window)
    End Sub

    ''' <summary>Answers for the maker's server stand-in, by command.</summary>
    Private Sub KeepOnServer(ByVal answers As Dictionary(Of String, Object))
        ' Each answer is serialised to a JSON string and stored under its command key;
        ' JObject.FromObject throws for a value that does not serialise to a JSON object.
        Dim data As New JObject
        For Each answer In answers
            data(answer.Key) = JObject.FromObject(answer.Value).ToString()
        Next
        ' The whole answer set replaces the contents of the server's data file.
        File.WriteAllText(ServerCommunication.MakerServer.DataFile, data.ToString())
    End Sub

    <Fact>
    Public Sub ProjectCostReportOpensItsCriteriaForm()
        ' Every window except the criteria form is closed as it opens. Single then requires
        ' exactly one criteria form to be left, and it is closed.
        WhenOpened(Sub() RunOperation(OperationId.ProjectCostReport), Sub(w) If Not TypeOf w Is FrmProjectCostingReports Then w.Close())
        Application.OpenForms.OfType(Of FrmProjectCostingReports)().Single().Close()
    End Sub

    <Fact>
    Public Sub ProjectReportsStopAtTheAccountsSession()
        Dim opened = DialogsOpenedBy(Sub() RunOperation(OperationId.ProjectReports))
        Assert.Contains(opened, Function(d) d.StartsWith("MessageBoxForm:"))
        ' After the message, no reports form is left open.
        Assert.Empty(Application.OpenForms.OfType(Of FrmReports)())
    End Sub

    <Fact>
    Public Sub ProjectReportSheetShowsTheSessionErrorInPlaceOfData()
        ProjectFunctions.Project.setProjects(New List(Of ProjectFunctions.Project) From {New ProjectFunctions.Project With {.ProjectID = 1, .Reference = "P1", .NAME = "Roof"}})
        Dim target = Path.Combine(DataFolder, "categories.xlsx")
        ' The export opens a save dialog, which SaveAs answers with the target path.
        SaveAs(target, Sub() ProjectReportModule.ExportCategoryReport(New ReportCriteria With {.RecordReference = "4000"}))
        Using package As New OfficeOpenXml.ExcelPackage(New FileInfo(target))
            ' The first worksheet holds the report: the project name at row 5, column 1, the
            ' record reference at row 8, column 2, and the session error text in place of the data
            ' from row 12.
            Dim sheet = package.Workbook.Worksheets(1)
            Assert.Equal("Roof", sheet.Cells(5, 1).Text)
            Assert.Equal("4000", sheet.Cells(8, 2).Text)
            Assert.StartsWith(StringTable.Lookup(-1251827344), sheet.Cells(12, 1).Text)
        End Using
    End Sub

    <Fact>
    Public Sub ProjectEditorAndCommissionStatementsStopAtTheAccountsSessionWithTheirMessage()
        For Each id In {OperationId.ProjectEditor, OperationId.CommissionStatements}
            ' The expected dialog title is each operation's own id name.
            Assert.Equal({"MessageBoxForm::" & id.ToString()}, DialogsOpenedBy(Sub() RunOperation(id)))
        Next
    End Sub

    ''' <summary>The text of each message box the step shows, closing them.</summary>
    Private Function MessagesShownBy(ByVal stepToRun As Action) As List(Of String)
        Dim texts As New List(Of String)
        WhenOpened(stepToRun, Sub(box)
                                  ' Records each box's caption and its private message text as
                                  ' "caption:text", then closes the box so the step can go on.
                                  texts.Add(box.Text & ":" & CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)))
                                  box.Close()
                              End Sub)
        Return texts
    End Function

    <Fact>
    Public Sub TimesheetSyncAndPayrollExporterStopAtTheCompanyDatabaseConnectionWithAMessage()
        ' named pipes are not offered here, so connecting to this server fails at once
        Settings.setValue(StringTable.Lookup(-1251539496) & CompanyKeySuffix.ForCompany(AppEnvironment.Company.GetId()), "np:nowhere")
        ' The message the platform gives for a named-pipe connection; each failing step is
        ' expected to show it.
        Dim failure = "Access to remote named pipes is not supported on this platform."
        Assert.Equal({"CostingTimesheetSync:" & failure}, MessagesShownBy(Sub() RunOperation(OperationId.CostingTimesheetSync)))
        ' The payroll exporter opens its own form rather than a message.
        Assert.Contains(DialogsOpenedBy(Sub() RunOperation(OperationId.PayrollExporter)), Function(d) d.StartsWith("FrmPayrollExporter:"))
        Using form As New FrmPayrollExporter
            form.Show()
            ' Each button shows one failure message, in the order the buttons are clicked,
            ' captioned with its own step name.
            Assert.Equal({"FieldAudits:" & failure, "GetPayrollFromAdp:" & failure}, MessagesShownBy(Sub()
                                                                                                       form.btnIntegration.PerformClick()
                                                                                                       form.Button1.PerformClick()
                                                                                                   End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub CustomerAnalysisStopsAtTheDatabaseConnectionWithItsMessage()
        ' These setting keys use a suffix built from the company name, while the test above builds
        ' its key from the company id.
        Dim company = CompanyKeySuffix.GetSuffix(AppEnvironment.Company.GetCompanyName())
        Settings.setValue(StringTable.Lookup(-1251483735) & company, "np:nowhere")
        ' The folder path ends in a separator.
        Settings.setValue(StringTable.Lookup(-1251802460) & company, DataFolder & Path.DirectorySeparatorChar)
        ' Exactly one message is expected, with its caption and text both taken from the string
        ' table.
        Assert.Equal({StringTable.Lookup(-1251801268) & ":" & StringTable.Lookup(-1251860412)}, MessagesShownBy(Sub() RunOperation(OperationId.CustomerAnalysis)))
    End Sub

    <Fact>
    Public Sub PurchaseOrderTotalsStopAtTheAccountsSession()
        Assert.Contains("MessageBoxForm::PurchaseOrderTotals", DialogsOpenedBy(Sub() RunOperation(OperationId.PurchaseOrderTotals)))
    End Sub

    <Fact>
    Public Sub PurchaseOrderTotalsRowsAreAsWideAsTheHeadings()
        ' The "+" in the name reaches ExportRow as a type nested in RangeExporter.
        Dim rowType = GetType(OperationMenu).Assembly.GetType("TALLEREX.RangeExporter+ExportRow")
        Dim separator = StringTable.Lookup(-1251773339)
        Dim headings = CStr(rowType.GetMethod("getHeadings", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing))
        ' A row made through its non-public constructor holds default values, yet it must still
        ' produce one field per heading.
        Dim text = CStr(rowType.GetMethod("getText").Invoke(Activator.CreateInstance(rowType, True), Nothing))
        Assert.Equal(Split(headings, separator).Length, Split(text, separator).Length)
    End Sub

    <Fact>
    Public Sub TimesheetHoursSplitIntoBaseDayAndOvertime()
        ' Both rates use the base reference "BASE" and overtime above 8 hours. Only rate 1 turns 8
        ' hours into one day unit. Rate 2 leaves useDayRate unset, so its first 8 hours count as
        ' base.
        TimesheetRateSummary.SetRateTable(New Dictionary(Of Integer, CreateTimesheetRate) From {
            {1, New CreateTimesheetRate With {.reference = "BASE", .rate = 10, .useDayRate = True, .dayRateThreshold = 8, .dayRateReference = "DAY", .dayRate = 70, .useOvertimeRate = True, .overtimeRateReference = "OT", .overtimeRate = 15}},
            {2, New CreateTimesheetRate With {.reference = "BASE", .rate = 10, .dayRateThreshold = 8, .useOvertimeRate = True, .overtimeRateReference = "OT", .overtimeRate = 15}}})
        Dim summary As New TimesheetRateSummary
        ' Seven daily hour entries per rate, one per day of the week: rate 1 has 10 and 6, and
        ' rate 2 has 9.
        summary.SetEntryHours(New Dictionary(Of Integer, ArrayList) From {{1, New ArrayList From {10D, 6D, 0D, 0D, 0D, 0D, 0D}}, {2, New ArrayList From {9D, 0D, 0D, 0D, 0D, 0D, 0D}}})
        summary.BuildRateTotals()
        ' Units are collected per account reference; BuildRateTotals must run first to fill the
        ' summaries.
        Dim units = summary.GetSummaries().ToDictionary(Function(s) s.GetAccountRef(), Function(s) s.GetBalance())
        ' rate 1: 10 hours = a day and 2 overtime, 6 hours base; rate 2: 9 hours = 8 base and 1 overtime
        Assert.Equal(14D, units("BASE"))
        ' Totals: BASE is 6 + 8 = 14, DAY is 1 from rate 1, and OT is 2 + 1 = 3.
        Assert.Equal(1D, units("DAY"))
        Assert.Equal(3D, units("OT"))
    End Sub

    <Fact>
    Public Sub TimesheetsAreProcessedOnTheNamedWeekdayAfterTheirWeek()
        ' With "Saturday" the result lands 13 days after the given date. With Nothing it is
        ' exactly 7 days after.
        Assert.Equal(#1/14/2026#, TimesheetProcessor.AddProcessDays(#1/1/2026#, "Saturday"))
        Assert.Equal(#1/8/2026#, TimesheetProcessor.AddProcessDays(#1/1/2026#, Nothing))
    End Sub

    Private Shared Sub HoldLedgerHeaders(ByVal headers As List(Of HeaderData))
        ' Replaces the private static header list, so the statement code reads these entries
        ' instead of loading ledger headers.
        GetType(HeaderData).GetField("headers", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, headers)
    End Sub

    <Fact>
    Public Sub CommissionStatementsOpenOnAPeriodStartingThisFinancialYear()
        SupplierFunctions.SupplierCode.setSupplierCodes(New List(Of SupplierFunctions.SupplierCode) From {New SupplierFunctions.SupplierCode With {.ACCOUNT_REF = "FARM1", .NAME = "Farm", .ANALYSIS_1 = "dp"}}, True)
        ' The financial year is set to start in the current month.
        Settings.setValue(Settings.STARTING_MONTH_OF_FINANCIAL_YEAR, CStr(Today.Month))
        Dim start As Date
        ' The dialog's start date is read as it opens, and the dialog is closed.
        WhenOpened(AddressOf CommissionStatementBuilder.ShowStatementDialog, Sub(form)
                                                                         start = CType(form, FrmProduceCommissionStatements).StartDatePicker.Value
                                                                         form.Close()
                                                                     End Sub)
        ' a start month of this month steps back to the quarter before, never into next year
        Assert.Equal(New Date(Today.AddMonths(-3).Year, Today.AddMonths(-3).Month, 1), start.Date)
    End Sub

    <Fact>
    Public Sub CommissionStatementsAreOnePdfPerSupplierAndACombinedOne()
        Dim folder = Path.Combine(DataFolder, "statements")
        ' Statements are written under this folder, in year and month subfolders.
        Settings.setValue(Settings.OUTPUT_FOLDER_CREDIT_STATEMENTS, folder)
        Settings.setValue(Settings.COMMISSION_STATEMENTS_COMBINED_FILE_NAME, "all")
        Dim farm As New SupplierFunctions.SupplierCode With {.ACCOUNT_REF = "FARM1", .NAME = "Farm", .ANALYSIS_1 = "dp"}
        Dim shop As New SupplierFunctions.SupplierCode With {.ACCOUNT_REF = "SHOP1", .NAME = "Shop", .ANALYSIS_1 = "r"}
        SupplierFunctions.SupplierCode.setSupplierCodes(New List(Of SupplierFunctions.SupplierCode) From {farm, shop}, True)
        ' Two entries fall in the March period. The April one for SHOP1 falls outside it, and
        ' SHOP1 still gets a file from its March entry.
        HoldLedgerHeaders(New List(Of HeaderData) From {
            New HeaderData With {.typeAsSdoInteger = 6, .ACCOUNT_REF = "FARM1", .[DATE] = #3/5/2026#, .DETAILS = "12 trays", .NET_AMOUNT = 30, .INV_REF = "05/03 A"},
            New HeaderData With {.typeAsSdoInteger = 6, .ACCOUNT_REF = "SHOP1", .[DATE] = #3/9/2026#, .DETAILS = "40.00 sales", .NET_AMOUNT = 40, .INV_REF = "09/03 B"},
            New HeaderData With {.typeAsSdoInteger = 6, .ACCOUNT_REF = "SHOP1", .[DATE] = #4/9/2026#, .DETAILS = "9.00 sales", .NET_AMOUNT = 9, .INV_REF = "09/04 C"}})
        Dim opened = DialogsOpenedBy(Sub()
                                         Try
                                             ' Generates the March statements for the given year,
                                             ' with the period ending on the month's last day.
                                             CommissionStatementBuilder.GenerateStatements(CommissionStatementBuilder.StatementPeriod.publish_to_internet, 2026, 3, #3/31/2026#, Nothing)
                                         Catch ex As System.ComponentModel.Win32Exception
                                             ' no program here opens the output folder
                                         End Try
                                     End Sub)
        ' One PDF per supplier, named after its account reference in lower case, plus the combined
        ' file under the configured name.
        Assert.Equal({"all.pdf", "farm1.pdf", "shop1.pdf"}, Directory.GetFiles(Path.Combine(folder, "2026", "03")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n))
        ' The combined file starts with the PDF signature.
        Assert.StartsWith("%PDF", File.ReadAllText(Path.Combine(folder, "2026", "03", "all.pdf")))
    End Sub

    <Fact>
    Public Sub RetailBoxEntriesAreCountedOnceInTheStatementTotals()
        ' The private Shared routine that fills a statement template from a list of header
        ' entries.
        Dim fill = GetType(CommissionStatementBuilder).GetMethod("addSummaryOfHeaderDetails", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim entries As New List(Of HeaderData) From {
            New HeaderData With {.typeAsSdoInteger = 6, .DETAILS = "3 boxes", .NET_AMOUNT = 30, .INV_REF = "01/03 A"},
            New HeaderData With {.typeAsSdoInteger = 6, .DETAILS = "12.50 sales", .NET_AMOUNT = 12.5D, .INV_REF = "02/03 B"}}
        ' The template's three placeholders are separated by "|", so the result splits into credit
        ' table, debit table and totals. Analysis code "r" selects the retail handling.
        Dim text = CStr(fill.Invoke(Nothing, {"r", "{$creditTable}|{$debitTable}|{$totalsForAccount}", New SupplierFunctions.SupplierCode, entries, Today}))
        Dim parts = text.Split("|"c)
        Assert.DoesNotContain("boxes", parts(0))
        ' The box entry appears in the debit table only, not among the credits.
        Assert.Contains("3 boxes", parts(1))
        ' The total is 30 for the boxes plus 12.50 in sales, 42.50, with the box entry counted
        ' once.
        Assert.Contains("Total Due</td><td class='totalCol number'><div class='total'><span class='value'>£42.50", parts(2))
    End Sub

End Class

Friend Module ReportTestSupport
    <Runtime.CompilerServices.Extension>
    Friend Function Also(Of T)(ByVal value As T, ByVal change As Action(Of T)) As T
        ' Applies the change to the value itself and returns that same value, so a setup step can
        ' be chained onto an expression.
        change(value)
        Return value
    End Function

    ''' <summary>Runs the step, answering the save dialog it opens with the file name, as a user would.</summary>
    Friend Sub SaveAs(ByVal fileName As String, ByVal stepToRun As Action)
        ' Each dialog the step opens is answered with the file name and its Save button.
        WhenOpened(stepToRun, Sub(dialog) AnswerFileDialog(dialog, fileName, "Save"))
    End Sub
End Module
