''' <summary>
''' Builds project reports in two ways: ShowReports opens a reports form after preloading lookup
''' lists inside an accounts session, and the Export routines hand ExcelExportRunner one
''' PopulateWorksheet step for each OrderLine. Each worksheet gets a fixed header block (title,
''' date, time, project details, filter criteria), then rows from a nested chain of builders:
''' projects, then departments, then nominal accounts or chart categories, down to one row per split
''' transaction. Every level returns a ReportSheetBuilder whose rows are flattened into the parent's
''' AuxiliaryRows and whose AmountSplitOut, AmountSplitIn and AmountSplit are summed upward. The
''' OrderLine's kind and flags choose which branch runs and which total rows are added, and module
''' fields carry the form and the loaded flag from ShowReports into LoadReportData and
''' LoadCachedData.
''' </summary>
Module ProjectReportModule

    ''' <summary>
    ''' Form created by ShowReports; LoadReportData passes it to the progress reporter and hides its
    ''' progress panel, so it must be assigned before LoadReportData runs.
    ''' </summary>
    Private reportsForm As TALLEREX.FrmReports = Nothing
    ''' <summary>
    ''' Set to True only by LoadCachedData once every lookup list has loaded; ShowReports reads it
    ''' to decide whether to show the form.
    ''' </summary>
    Private dataLoaded As Boolean = False
    Private pnlProgress As Panel = Nothing
    Private prgProgress As ProgressBar = Nothing
    Private lblProgress As Label = Nothing

    ''' <summary>
    ''' Each call builds a fresh form and clears dataLoaded, so the lookup lists are reloaded every
    ''' time; any exception during loading leaves dataLoaded False and the form is never shown.
    ''' </summary>
    Friend Sub ShowReports()
        reportsForm = New TALLEREX.FrmReports
        dataLoaded = False

        ' LoadReportData handles its own exceptions, so control always comes back here and
        ' dataLoaded is the only sign of success.
        LoadReportData()
        If dataLoaded Then
            reportsForm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Wraps LoadCachedData in an accounts session and turns failures into message boxes instead of
    ''' letting them escape to ShowReports.
    ''' </summary>
    Private Sub LoadReportData()
        Try
            SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.ReportConnection, False, 0, 0, False, False)
            ' If this throws partway through, dataLoaded stays False because it is set only at the
            ' end of LoadCachedData.
            LoadCachedData()
        Catch ex As AdvantageCommonCode.SageAccountsExclusiveModeException
            ' Exclusive-mode failures get an information box and are not logged, unlike the two
            ' cases below.
            MessageBox.Show(StringTable.GetString(-1251666246), StringTable.GetString(-1251666360), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As AdvantageCommonCode.RecoverableException
            Dim recoverable As AdvantageCommonCode.RecoverableException = ex
            ' A recoverable exception with an empty message is swallowed with no box and no log
            ' entry, leaving dataLoaded False so the form silently stays hidden.
            If recoverable.Message <> String.Empty Then
                MessageBox.Show(recoverable.Message, StringTable.GetString(-1251479590), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Logger.WriteLog(Logger.LogLevel.INFO, recoverable.Message, 0, 0, 0)
            End If
        Catch ex As Exception
            ' Any other exception is logged at ERROR level first and then shown to the user with
            ' an error icon.
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            MessageBox.Show(ex.Message, StringTable.GetString(-1251479590), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The Finally steps run on success and on every caught failure: cursor reset, progress
            ' cleared to 0, panel hidden and session closed.
            Cursor.Current = Cursors.Arrow
            ProgressReporter.ReportProgress(0, String.Empty, prgProgress, lblProgress, reportsForm)
            reportsForm.ProgressPanel.Hide()
            ' CloseSession runs even when OpenSession itself threw, so the close call must
            ' tolerate a session that never opened.
            SageAccountsSession.CloseSession(False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' The dataLoaded guard makes a repeat call a no-op until ShowReports resets the flag.
    ''' </summary>
    Private Sub LoadCachedData()
        If dataLoaded = False Then
            Dim useCache As Boolean = True
            ' The errors cache is cleared before any list is fetched, so entries from an earlier
            ' load do not carry into this one.
            CustomErrors.AccountsLists.cleanCache()

            ' Progress is set to 10 once before the fetches; it is not advanced between them and
            ' is reset to 0 in LoadReportData's Finally.
            ProgressReporter.ReportProgress(10, StringTable.GetString(-1251666392), prgProgress, lblProgress, reportsForm)
            ' Every fetch below uses the user connection, although the session was opened with the
            ' report connection.
            TALLEREX.DepartmentFunctions.DepartmentCode.getDepartmentCodes(TALLEREX.Constants.AccountFilter.UserConnection, useCache, True, False, Nothing)
            TALLEREX.NominalFunctions.NominalCode.getNominalCodes(TALLEREX.Constants.AccountFilter.UserConnection, useCache, False, Nothing)
            TALLEREX.TaxFunctions.TaxCode.getTaxCodes(TALLEREX.Constants.AccountFilter.UserConnection, True)
            TALLEREX.CharityFundFunctions.CharityFund.getCharityFunds(TALLEREX.Constants.AccountFilter.UserConnection, useCache, False, False, Nothing)
            TALLEREX.ProjectFunctions.Project.getProjects(TALLEREX.Constants.AccountFilter.UserConnection, useCache, True, False, Nothing, Nothing)
            ' The project transaction data is loaded only when the named boolean setting is on;
            ' every other list is fetched unconditionally.
            If AdvantageCommonCode.Settings.getBooleanValue(StringTable.GetString(-1251825707)) Then
                TALLEREX.ProjectTransaction.EnsureLoaded()
            End If
            TALLEREX.CostCodeFunctions.CostCode.getCostCodes(TALLEREX.Constants.AccountFilter.UserConnection, useCache, True, False, Nothing)
            TALLEREX.CurrencyFunctions.Currency.getCurrencies(TALLEREX.Constants.AccountFilter.UserConnection, useCache)
            TALLEREX.SetupDataFunctions.SetupData.getSetupData(TALLEREX.Constants.AccountFilter.UserConnection, useCache)
            TALLEREX.HeaderData.getHeaders(TALLEREX.Constants.AccountFilter.UserConnection, useCache)
            TALLEREX.SplitData.getSplits(TALLEREX.Constants.AccountFilter.UserConnection, useCache)
            TALLEREX.CategoryFunctions.Category.getCategories(TALLEREX.Constants.AccountFilter.UserConnection, useCache)
            TALLEREX.ChartOfAccountsFunctions.ChartData.getCharts(TALLEREX.Constants.AccountFilter.UserConnection, useCache)

            ' Reached only if none of the fetches above threw; this is what allows ShowReports to
            ' display the form.
            dataLoaded = True
        End If
    End Sub

    ''' <summary>
    ''' Each Export routine builds the OrderLine describing a report and passes the runner a step
    ''' list and a line list of equal length in the same order.
    ''' </summary>
    Friend Sub ExportCategoryReport(criteria As ReportCriteria)
        Dim categoryLine As OrderLine = CreateCategoryLine()
        ExcelExportRunner.RunExport(New List(Of ExcelExportRunner.ExportStep) From {AddressOf PopulateWorksheet}, criteria, New List(Of OrderLine) From {categoryLine})
    End Sub

    Friend Sub ExportNominalReport(criteria As ReportCriteria)
        Dim nominalLine As OrderLine = CreateNominalDetailLine()

        ExcelExportRunner.RunExport(New List(Of ExcelExportRunner.ExportStep) From {AddressOf PopulateWorksheet}, criteria, New List(Of OrderLine) From {nominalLine})
    End Sub

    Friend Sub ExportNominalSummaryReport(criteria As ReportCriteria)
        Dim summaryLine As OrderLine = CreateNominalSummaryLine()
        ExcelExportRunner.RunExport(New List(Of ExcelExportRunner.ExportStep) From {AddressOf PopulateWorksheet}, criteria, New List(Of OrderLine) From {summaryLine})
    End Sub

    ''' <summary>
    ''' The same PopulateWorksheet step appears three times, once for each of the three lines, so
    ''' the workbook receives the category, nominal detail and nominal summary sheets in that order.
    ''' </summary>
    Friend Sub ExportAllReports(criteria As ReportCriteria)
        Dim categoryLine As OrderLine = CreateCategoryLine()
        Dim nominalLine As OrderLine = CreateNominalDetailLine()
        Dim summaryLine As OrderLine = CreateNominalSummaryLine()
        ExcelExportRunner.RunExport(New List(Of ExcelExportRunner.ExportStep) From {AddressOf PopulateWorksheet, AddressOf PopulateWorksheet, AddressOf PopulateWorksheet}, criteria, New List(Of OrderLine) From {categoryLine, nominalLine, summaryLine})
    End Sub

    ''' <summary>
    ''' Category kind with the active, backorder, posted and ready flags all cleared:
    ''' BuildDepartmentSection appends a blank separator row instead of a zero total, and no extra
    ''' totals are added in BuildProjectSection or BuildProjectSections.
    ''' </summary>
    Private Function CreateCategoryLine() As OrderLine
        Dim line As New OrderLine(StringTable.GetString(-1251825719), StringTable.GetString(-1251825773))

        line.SetKind(OrderLine.OrderLineKind.Category)
        line.SetIsActive(False)
        line.SetIsBackorder(False)
        line.SetIsPosted(False)
        line.SetIsReady(False)

        Return line
    End Function

    ''' <summary>
    ''' CoA kind with active set and posted cleared: BuildNominalSection writes one summary row per
    ''' nominal instead of transaction rows, and BuildDepartmentSection calls setZeroTotal(False).
    ''' </summary>
    Private Function CreateNominalDetailLine() As OrderLine
        Dim line As New OrderLine(StringTable.GetString(-1251825792), StringTable.GetString(-1251483268))

        line.SetKind(OrderLine.OrderLineKind.CoA)
        line.SetIsActive(True)
        line.SetIsPosted(False)

        Return line
    End Function

    ''' <summary>
    ''' CoA kind with active and held cleared; the posted, ready and backorder flags are not set
    ''' here, so their values depend on OrderLine's defaults.
    ''' </summary>
    Private Function CreateNominalSummaryLine() As OrderLine
        Dim line As New OrderLine(StringTable.GetString(-1251825822), StringTable.GetString(-1251825848))

        line.SetIsActive(False)
        line.SetKind(OrderLine.OrderLineKind.CoA)
        line.SetIsHeld(False)

        Return line
    End Function

    ''' <summary>
    ''' Lays out one worksheet for a single OrderLine: a 7-cell title row, date and time rows,
    ''' project header rows, criteria rows and then the report body, with a blank row between
    ''' blocks.
    ''' </summary>
    Private Sub PopulateWorksheet(ByRef document As AdvantageCommonCode.ExcelDocument, criteria As ReportCriteria, line As OrderLine)
        ' The sheet is named from the line description, so each line of ExportAllReports needs a
        ' different description for its sheet.
        Dim worksheet As AdvantageCommonCode.ExcelWorksheet = document.addWorksheet(line.GetDescription(), 0, 0)
        Dim titleRow As AdvantageCommonCode.SpreadsheetRow = New AdvantageCommonCode.SpreadsheetRow
        Dim results As ReportSheetBuilder

        titleRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(line.GetReferenceCode(), StringTable.GetString(-1251607655), 0))
        ' Six empty cells in the same style follow the reference code, so the styled title row is
        ' seven cells wide.
        For index = 1 To 6
            titleRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(String.Empty, StringTable.GetString(-1251607655), 0))
        Next
        worksheet.spreadsheetRows.Add(titleRow)

        Dim dateRow As AdvantageCommonCode.SpreadsheetRow = New AdvantageCommonCode.SpreadsheetRow
        ' Date and time come from separate Now calls, so a run across midnight could print a date
        ' and a time that differ by a day.
        dateRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(StringTable.GetString(-1251827266) & Now.ToString(StringTable.GetString(-1251574787))))
        worksheet.spreadsheetRows.Add(dateRow)

        Dim timeRow As AdvantageCommonCode.SpreadsheetRow = New AdvantageCommonCode.SpreadsheetRow
        timeRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(StringTable.GetString(-1251827287) & Now.ToString(StringTable.GetString(-1251481498))))
        worksheet.spreadsheetRows.Add(timeRow)

        worksheet.spreadsheetRows.Add(AdvantageCommonCode.SpreadsheetRow.getBlankRow)

        worksheet.spreadsheetRows.AddRange(BuildProjectHeaderRows(criteria))

        worksheet.spreadsheetRows.Add(AdvantageCommonCode.SpreadsheetRow.getBlankRow)

        worksheet.spreadsheetRows.AddRange(BuildCriteriaRows(criteria))

        worksheet.spreadsheetRows.Add(AdvantageCommonCode.SpreadsheetRow.getBlankRow)

        ' BuildReport opens its own accounts session for this sheet and converts errors into rows,
        ' so an error message shows up here as body content.
        results = BuildReport(criteria, line)
        ' Only AuxiliaryRows and TotalRows are written; BuildProjectSections has already flattened
        ' all nested heading and total rows into AuxiliaryRows.
        If results.AuxiliaryRows.Count > 0 Then
            worksheet.spreadsheetRows.AddRange(results.AuxiliaryRows)
            worksheet.spreadsheetRows.AddRange(results.TotalRows)
        Else
            ' With no body rows, for example when no project passes the filters or a recoverable
            ' error had an empty message, a single message row replaces the body.
            Dim emptyRow As AdvantageCommonCode.SpreadsheetRow = New AdvantageCommonCode.SpreadsheetRow

            emptyRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(StringTable.GetString(-1251827304)))
            worksheet.spreadsheetRows.Add(emptyRow)
        End If
    End Sub

    ''' <summary>
    ''' Any failure while building is caught, so the caller always gets a builder; on failure it
    ''' holds only one message row, because the partly built result is never assigned.
    ''' </summary>
    Private Function BuildReport(criteria As ReportCriteria, line As OrderLine) As ReportSheetBuilder
        Dim results As New ReportSheetBuilder

        Try
            SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.ReportConnection, False, 0, 0, False, False)
            results = BuildProjectSections(criteria, line)
        Catch ex As AdvantageCommonCode.SageAccountsExclusiveModeException
            Dim exclusiveRow As AdvantageCommonCode.SpreadsheetRow = New AdvantageCommonCode.SpreadsheetRow
            ' Exclusive mode produces a row with the text that LoadReportData shows in a message
            ' box.
            exclusiveRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(StringTable.GetString(-1251666246)))
            results.AuxiliaryRows.Add(exclusiveRow)
        Catch ex As AdvantageCommonCode.RecoverableException
            Dim recoverable As AdvantageCommonCode.RecoverableException = ex
            ' Recoverable exceptions with an empty message add no row, so the sheet shows the
            ' no-data message instead of an error.
            If recoverable.Message <> String.Empty Then
                Dim errorRow As AdvantageCommonCode.SpreadsheetRow = New AdvantageCommonCode.SpreadsheetRow
                errorRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(StringTable.GetString(-1251827344) & recoverable.Message))
                results.AuxiliaryRows.Add(errorRow)
                Logger.WriteLog(Logger.LogLevel.INFO, recoverable.Message, 0, 0, 0)
            End If
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            Dim errorRow As AdvantageCommonCode.SpreadsheetRow = New AdvantageCommonCode.SpreadsheetRow
            errorRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(StringTable.GetString(-1251827344) & ex.Message))
            results.AuxiliaryRows.Add(errorRow)
        Finally
            ' Closed on every path so each worksheet leaves no session open before the next step
            ' runs.
            SageAccountsSession.CloseSession(False, True, False)
        End Try

        Return results
    End Function

    ''' <summary>
    ''' Produces two 8-cell rows: name and description, then reference and start date, with six
    ''' styled blanks between each pair.
    ''' </summary>
    Private Function BuildProjectHeaderRows(criteria As ReportCriteria) As List(Of AdvantageCommonCode.SpreadsheetRow)
        Dim rows As New List(Of AdvantageCommonCode.SpreadsheetRow)
        Dim firstRow As AdvantageCommonCode.SpreadsheetRow
        Dim secondRow As AdvantageCommonCode.SpreadsheetRow
        ' All four fields start as the same placeholder text, which is what prints when no project
        ' passes the filter.
        Dim projectName As String = StringTable.GetString(-1251636215)
        Dim projectDescription As String = StringTable.GetString(-1251636215)
        Dim projectReference As String = StringTable.GetString(-1251636215)
        Dim projectStartDate As String = StringTable.GetString(-1251636215)
        Dim found As Boolean = False

        ' The filter keeps every project when BankCodeFilterEnabled is False, otherwise only
        ' projects whose ProjectID string is in BankCodeFilter.
        For Each project In TALLEREX.ProjectFunctions.Project.getProjects(TALLEREX.Constants.AccountFilter.UserConnection, False, False, False, Nothing, Nothing)
            If criteria.BankCodeFilterEnabled = False OrElse criteria.BankCodeFilter.Contains(CStr(project.ProjectID)) = True Then
                ' The first matching project fills the fields; a second match replaces all four
                ' with a different placeholder and stops the loop. So 0 matches give the first
                ' placeholder, 1 match gives that project's details and 2 or more give the second
                ' placeholder.
                If Not found Then
                    projectName = project.Name
                    projectDescription = project.Description
                    projectReference = project.Reference
                    ' CStr formats the start date using the current culture.
                    projectStartDate = CStr(project.StartDate)

                    found = True
                ElseIf found Then
                    projectName = StringTable.GetString(-1251825862)
                    projectDescription = StringTable.GetString(-1251825862)
                    projectReference = StringTable.GetString(-1251825862)
                    projectStartDate = StringTable.GetString(-1251825862)

                    Exit For
                End If
            End If
        Next

        firstRow = New AdvantageCommonCode.SpreadsheetRow
        firstRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(projectName, StringTable.GetString(-1251607655), 0))
        For index = 1 To 6
            firstRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(String.Empty, StringTable.GetString(-1251607655), 0))
        Next
        firstRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(projectDescription, StringTable.GetString(-1251607655), 0))
        rows.Add(firstRow)

        secondRow = New AdvantageCommonCode.SpreadsheetRow
        secondRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(projectReference, StringTable.GetString(-1251607655), 0))
        For index = 1 To 6
            secondRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(String.Empty, StringTable.GetString(-1251607655), 0))
        Next
        secondRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(projectStartDate, StringTable.GetString(-1251607655), 0))
        rows.Add(secondRow)

        Return rows
    End Function

    ''' <summary>
    ''' Builds three rows of eight cells each: label, value and an unstyled spacer, repeated, with
    ''' the third pair having no trailing spacer.
    ''' </summary>
    Private Function BuildCriteriaRows(criteria As ReportCriteria) As List(Of AdvantageCommonCode.SpreadsheetRow)
        Dim rows As New List(Of AdvantageCommonCode.SpreadsheetRow)
        Dim firstRow As AdvantageCommonCode.SpreadsheetRow
        Dim secondRow As AdvantageCommonCode.SpreadsheetRow
        Dim thirdRow As AdvantageCommonCode.SpreadsheetRow

        firstRow = New AdvantageCommonCode.SpreadsheetRow
        firstRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(StringTable.GetString(-1251825880), StringTable.GetString(-1251763593), 0))
        ' RecordReference is printed here, but the nominal range filter actually uses RecordNumber
        ' and SortOrder.
        firstRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(criteria.RecordReference, StringTable.GetString(-1251825917), 0))
        firstRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(String.Empty, String.Empty, 0))
        firstRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(StringTable.GetString(-1251825921), StringTable.GetString(-1251763593), 0))
        firstRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(criteria.DueFrom, StringTable.GetString(-1251825956), 0))
        firstRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(String.Empty, String.Empty, 0))
        firstRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(StringTable.GetString(-1251825972), StringTable.GetString(-1251763593), 0))
        firstRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(criteria.StartDate, StringTable.GetString(-1251825956), 0))
        rows.Add(firstRow)

        secondRow = New AdvantageCommonCode.SpreadsheetRow
        secondRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(StringTable.GetString(-1251826013), StringTable.GetString(-1251763593), 0))
        secondRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(criteria.SortField, StringTable.GetString(-1251825917), 0))
        secondRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(String.Empty, String.Empty, 0))
        secondRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(StringTable.GetString(-1251826023), StringTable.GetString(-1251763593), 0))
        secondRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(criteria.DueTo, StringTable.GetString(-1251825956), 0))
        secondRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(String.Empty, String.Empty, 0))
        secondRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(StringTable.GetString(-1251826052), StringTable.GetString(-1251763593), 0))
        secondRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(criteria.EndDate, StringTable.GetString(-1251825956), 0))
        rows.Add(secondRow)

        thirdRow = New AdvantageCommonCode.SpreadsheetRow
        thirdRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(StringTable.GetString(-1251826095), StringTable.GetString(-1251763593), 0))
        ' IIf returns Object, so ToString is needed; each of the three filter flags shows one of
        ' two fixed strings depending on whether it is enabled.
        thirdRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(IIf(criteria.BankCodeFilterEnabled, StringTable.GetString(-1251826111), StringTable.GetString(-1251636187)).ToString, StringTable.GetString(-1251825956), 0))
        thirdRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(String.Empty, String.Empty, 0))
        thirdRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(StringTable.GetString(-1251826127), StringTable.GetString(-1251763593), 0))
        thirdRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(IIf(criteria.AccountRefFilterEnabled, StringTable.GetString(-1251826111), StringTable.GetString(-1251636187)).ToString, StringTable.GetString(-1251825956), 0))
        thirdRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(String.Empty, String.Empty, 0))
        thirdRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(StringTable.GetString(-1251826142), StringTable.GetString(-1251763593), 0))
        thirdRow.cells.Add(New AdvantageCommonCode.SpreadsheetCell(IIf(criteria.InvoiceRefFilterEnabled, StringTable.GetString(-1251826111), StringTable.GetString(-1251636187)).ToString, StringTable.GetString(-1251825956), 0))
        rows.Add(thirdRow)

        Return rows
    End Function

    ''' <summary>
    ''' Walks every project that passes the bank-code and date filters, nests each project's
    ''' department output and adds its totals, then optionally appends zeroed out-totals and a
    ''' cross-project department section.
    ''' </summary>
    Private Function BuildProjectSections(criteria As ReportCriteria, line As OrderLine) As ReportSheetBuilder
        Dim results As New ReportSheetBuilder
        Dim departmentResults As ReportSheetBuilder
        Dim project As TALLEREX.ProjectFunctions.Project
        Dim projectResults As ReportSheetBuilder
        Dim projects As List(Of TALLEREX.ProjectFunctions.Project) = New List(Of TALLEREX.ProjectFunctions.Project)

        For Each project In TALLEREX.ProjectFunctions.Project.getProjects(TALLEREX.Constants.AccountFilter.UserConnection, False, True, False, Nothing, Nothing)
            ' BankCodeFilter holds ProjectID values as strings; the check only runs when
            ' BankCodeFilterEnabled is True.
            If criteria.BankCodeFilterEnabled = True AndAlso criteria.BankCodeFilter.Contains(CStr(project.ProjectID)) = False Then
                Continue For

            End If

            ' Skip projects started outside the due date range, unless they have no reference
            If (project.StartDate < criteria.DueFrom Or project.StartDate > criteria.DueTo) And project.Reference <> String.Empty Then
                ' Or and And here do not short-circuit, so StartDate and Reference are read for
                ' every project that reaches this test.
                Continue For
            End If

            ' The project is added before its section is built, so projects with no rows are still
            ' in the list passed to the held-line section below.
            projects.Add(project)
            projectResults = BuildProjectSection(project, criteria, line)
            ' Projects that produced no rows add nothing to the sheet or to the totals.
            If projectResults.AuxiliaryRows.Count <> 0 Then
                results.AuxiliaryRows.AddRange(projectResults.HeadingRows)
                results.AuxiliaryRows.AddRange(projectResults.AuxiliaryRows)
                results.AuxiliaryRows.AddRange(projectResults.TotalRows)

                results.AmountSplitOut = results.AmountSplitOut + projectResults.AmountSplitOut
                results.AmountSplitIn = results.AmountSplitIn + projectResults.AmountSplitIn
                results.AmountSplit = results.AmountSplit + projectResults.AmountSplit
            End If
        Next

        ' setZeroTotalOut is applied to the combined result only when the line's ready flag is
        ' set, and it receives the posted flag.
        If line.GetIsReady() Then
            results.setZeroTotalOut(line.GetIsPosted())
        End If

        ' With the held flag set, one extra section is built across all filtered projects with
        ' department Nothing, which BuildNominalResults turns into a department reference of -1.
        If line.GetIsHeld() Then
            departmentResults = BuildDepartmentSection(projects, Nothing, criteria, line)

            results.AuxiliaryRows.AddRange(departmentResults.HeadingRows)
            results.AuxiliaryRows.AddRange(departmentResults.AuxiliaryRows)
            results.AuxiliaryRows.AddRange(departmentResults.TotalRows)
        End If

        Return results
    End Function

    ''' <summary>
    ''' setPrognosis and setTotalsToZero prepare the project builder before any department data is
    ''' merged, so its own heading and total rows are in place when the caller reads them.
    ''' </summary>
    Private Function BuildProjectSection(ByRef project As TALLEREX.ProjectFunctions.Project, criteria As ReportCriteria, line As OrderLine) As ReportSheetBuilder
        Dim section As New ReportSheetBuilder
        Dim departmentResults As ReportSheetBuilder
        Dim projects As List(Of TALLEREX.ProjectFunctions.Project)

        section.setPrognosis(project)

        section.setTotalsToZero()

        ' The single-project list lets the department and nominal builders work on one project
        ' here and on many in the held-line case.
        projects = New List(Of TALLEREX.ProjectFunctions.Project) From {project}
        departmentResults = BuildDepartmentSections(projects, criteria, line)
        If departmentResults.AuxiliaryRows.Count = 0 Then
            ' An empty builder is returned instead of the prepared section, so the caller's count
            ' test drops the project and its prepared rows.
            Return New ReportSheetBuilder
        End If

        section.AuxiliaryRows.AddRange(departmentResults.AuxiliaryRows)
        section.AmountSplitOut = section.AmountSplitOut + departmentResults.AmountSplitOut
        section.AmountSplitIn = section.AmountSplitIn + departmentResults.AmountSplitIn
        section.AmountSplit = section.AmountSplit + departmentResults.AmountSplit

        ' With the backorder flag set, setZeroTotalIn is applied after this project's totals have
        ' been added.
        If line.GetIsBackorder() Then
            section.setZeroTotalIn(line.GetIsPosted())
        End If

        Return section
    End Function

    ''' <summary>
    ''' Builds one section per department that passes AccountRefFilter (matched by DEPT_REF) and
    ''' adds only those sections that have rows.
    ''' </summary>
    Private Function BuildDepartmentSections(projects As List(Of TALLEREX.ProjectFunctions.Project), criteria As ReportCriteria, line As OrderLine) As ReportSheetBuilder
        Dim results As New ReportSheetBuilder
        Dim departmentResults As ReportSheetBuilder
        Dim department As TALLEREX.DepartmentFunctions.DepartmentCode

        For Each department In TALLEREX.DepartmentFunctions.DepartmentCode.getDepartmentCodes(TALLEREX.Constants.AccountFilter.UserConnection, False, True, False, Nothing)
            ' AccountRefFilter is checked against department references, not account references;
            ' all departments are kept when AccountRefFilterEnabled is False.
            If criteria.AccountRefFilterEnabled = True AndAlso criteria.AccountRefFilter.Contains(department.DEPT_REF) = False Then
                Continue For
            End If

            departmentResults = BuildDepartmentSection(projects, department, criteria, line)
            If departmentResults.AuxiliaryRows.Count <> 0 Then
                results.AuxiliaryRows.AddRange(departmentResults.HeadingRows)
                results.AuxiliaryRows.AddRange(departmentResults.AuxiliaryRows)
                results.AuxiliaryRows.AddRange(departmentResults.TotalRows)

                results.AmountSplitOut = results.AmountSplitOut + departmentResults.AmountSplitOut
                results.AmountSplitIn = results.AmountSplitIn + departmentResults.AmountSplitIn
                results.AmountSplit = results.AmountSplit + departmentResults.AmountSplit
            End If
        Next

        Return results
    End Function

    ''' <summary>
    ''' Tags the builder with the department and line settings, then sends the work to the nominal
    ''' or chart builder according to the line kind.
    ''' </summary>
    Private Function BuildDepartmentSection(projects As List(Of TALLEREX.ProjectFunctions.Project), department As TALLEREX.DepartmentFunctions.DepartmentCode, criteria As ReportCriteria, line As OrderLine) As ReportSheetBuilder
        Dim section As New ReportSheetBuilder
        Dim detail As ReportSheetBuilder = Nothing

        section.setDepartmentCode(department)
        section.setParameters(line)

        ' Only the CoA and Category kinds are routed; detail stays Nothing for any other kind.
        Select Case line.GetKind()
            Case OrderLine.OrderLineKind.CoA
                detail = BuildNominalSection(projects, department, criteria, line)
            Case OrderLine.OrderLineKind.Category
                detail = BuildChartSection(projects, department, criteria, line)
        End Select

        ' A department with no detail rows returns a fresh builder, so the caller skips it.
        If detail.AuxiliaryRows.Count = 0 Then
            Return New ReportSheetBuilder
        Else
            section.AuxiliaryRows.AddRange(detail.HeadingRows)
            section.AuxiliaryRows.AddRange(detail.AuxiliaryRows)
            section.AuxiliaryRows.AddRange(detail.TotalRows)

            section.AmountSplitOut = section.AmountSplitOut + detail.AmountSplitOut
            section.AmountSplitIn = section.AmountSplitIn + detail.AmountSplitIn
            section.AmountSplit = section.AmountSplit + detail.AmountSplit

            ' Active lines get setZeroTotal(posted flag); other lines get a blank row in
            ' TotalRows, which the caller appends after this section as a separator.
            If line.GetIsActive() Then
                section.setZeroTotal(line.GetIsPosted())
            Else
                section.TotalRows.Add(AdvantageCommonCode.SpreadsheetRow.getBlankRow)
            End If

            Return section
        End If
    End Function

    ''' <summary>
    ''' Lists each nominal inside the criteria's numeric range that has splits, either as full
    ''' transaction rows or as one summary row, and adds all three totals.
    ''' </summary>
    Private Function BuildNominalSection(projects As List(Of TALLEREX.ProjectFunctions.Project), department As TALLEREX.DepartmentFunctions.DepartmentCode, criteria As ReportCriteria, line As OrderLine) As ReportSheetBuilder
        Dim results As New ReportSheetBuilder
        Dim nominalResults As ReportSheetBuilder
        Dim row As AdvantageCommonCode.SpreadsheetRow
        Dim nominal As TALLEREX.NominalFunctions.NominalCode

        For Each nominal In TALLEREX.NominalFunctions.NominalCode.getNominalCodes(TALLEREX.Constants.AccountFilter.UserConnection, False, False, Nothing)
            ' The range check is inclusive: with RecordNumber 4000 and SortOrder 4999, nominal
            ' 4999 is kept and 5000 skipped. A non-numeric ACCOUNT_REF makes Integer.Parse throw,
            ' which BuildReport turns into an error row.
            If Integer.Parse(nominal.ACCOUNT_REF) < criteria.RecordNumber Or Integer.Parse(nominal.ACCOUNT_REF) > criteria.SortOrder Then
                Continue For
            End If

            nominalResults = BuildNominalResults(projects, department, nominal, criteria, line)
            If nominalResults.AuxiliaryRows.Count = 0 Then
                Continue For
            End If

            ' With the posted flag set, the nominal's heading, split rows and total rows are
            ' copied; otherwise they are collapsed into one row of reference, name and out, in and
            ' net amounts.
            If line.GetIsPosted() Then
                results.AuxiliaryRows.AddRange(nominalResults.HeadingRows)
                results.AuxiliaryRows.AddRange(nominalResults.AuxiliaryRows)
                results.AuxiliaryRows.AddRange(nominalResults.TotalRows)
            Else
                row = New AdvantageCommonCode.SpreadsheetRow
                row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(nominal.ACCOUNT_REF, StringTable.GetString(-1251825917), 0))
                row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(nominal.NAME, String.Empty, 0))

                ' Zero amounts leave an empty cell rather than a printed 0, so the columns stay
                ' aligned.
                If nominalResults.AmountSplitOut <> 0 Then
                    row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(nominalResults.AmountSplitOut, StringTable.GetString(-1251827702), 0))
                Else
                    row.cells.Add(New AdvantageCommonCode.SpreadsheetCell)
                End If

                If nominalResults.AmountSplitIn <> 0 Then
                    row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(nominalResults.AmountSplitIn, StringTable.GetString(-1251827702), 0))
                Else
                    row.cells.Add(New AdvantageCommonCode.SpreadsheetCell)
                End If

                If nominalResults.AmountSplit <> 0 Then
                    row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(nominalResults.AmountSplit, StringTable.GetString(-1251827702), 0))
                Else
                    row.cells.Add(New AdvantageCommonCode.SpreadsheetCell)
                End If

                results.AuxiliaryRows.Add(row)
            End If

            ' Totals are added in both branches, so the department totals are the same whichever
            ' layout is chosen.
            results.AmountSplitOut = results.AmountSplitOut + nominalResults.AmountSplitOut
            results.AmountSplitIn = results.AmountSplitIn + nominalResults.AmountSplitIn
            results.AmountSplit = results.AmountSplit + nominalResults.AmountSplit
        Next

        Return results
    End Function

    ''' <summary>
    ''' Groups nominal totals by chart category for each nominal category from Sales to Overheads,
    ''' adds a subtotal before Overheads and a grand total at the end.
    ''' </summary>
    Private Function BuildChartSection(projects As List(Of TALLEREX.ProjectFunctions.Project), department As TALLEREX.DepartmentFunctions.DepartmentCode, criteria As ReportCriteria, line As OrderLine) As ReportSheetBuilder
        Dim results As New ReportSheetBuilder
        Dim row As AdvantageCommonCode.SpreadsheetRow
        ' Only the first chart returned is used; the categories are later matched against its
        ' recordNumber.
        Dim chart As TALLEREX.ChartOfAccountsFunctions.ChartData = TALLEREX.ChartOfAccountsFunctions.ChartData.getCharts(TALLEREX.Constants.AccountFilter.UserConnection, False)(0)
        Dim categories As List(Of TALLEREX.CategoryFunctions.Category) = TALLEREX.CategoryFunctions.Category.getCategories(TALLEREX.Constants.AccountFilter.UserConnection, False)

        ' The loop runs over the enum's numeric values from Sales to Overheads inclusive, so
        ' categories are visited in value order.
        For nominalCategory As TALLEREX.Constants.NominalCategory = TALLEREX.Constants.NominalCategory.Sales To TALLEREX.Constants.NominalCategory.Overheads
            Dim categoryResults As ReportSheetBuilder = BuildCategoryGroup(nominalCategory, chart, categories, projects, department, criteria, line)
            ' Before the Overheads rows are added, results.AmountSplit holds only the groups
            ' visited earlier, so this row is a subtotal of them. It is written if those groups or
            ' Overheads produced rows.
            If nominalCategory = TALLEREX.Constants.NominalCategory.Overheads And (results.AuxiliaryRows.Count > 0 Or categoryResults.AuxiliaryRows.Count > 0) Then
                row = New AdvantageCommonCode.SpreadsheetRow
                row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(String.Empty))
                row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(StringTable.GetString(-1251826148), StringTable.GetString(-1251607682), 0))
                row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(String.Empty))
                row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(results.AmountSplit, StringTable.GetString(-1251826186), 0))
                results.AuxiliaryRows.Add(row)
                results.AuxiliaryRows.Add(AdvantageCommonCode.SpreadsheetRow.getBlankRow)
            End If

            ' A group with no category rows adds neither rows nor totals.
            If categoryResults.AuxiliaryRows.Count <> 0 Then
                results.AuxiliaryRows.AddRange(categoryResults.HeadingRows)
                results.AuxiliaryRows.AddRange(categoryResults.AuxiliaryRows)
                results.AuxiliaryRows.AddRange(categoryResults.TotalRows)

                results.AmountSplitOut = results.AmountSplitOut + categoryResults.AmountSplitOut
                results.AmountSplitIn = results.AmountSplitIn + categoryResults.AmountSplitIn
                results.AmountSplit = results.AmountSplit + categoryResults.AmountSplit
            End If
        Next

        ' The final row repeats results.AmountSplit, which now includes every group, Overheads
        ' included, so it is a grand total; it is written only when some row exists.
        If results.AuxiliaryRows.Count > 0 Then
            row = New AdvantageCommonCode.SpreadsheetRow
            row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(String.Empty))
            row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(StringTable.GetString(-1251826200), StringTable.GetString(-1251826240), 0))
            row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(String.Empty, StringTable.GetString(-1251826240), 0))
            row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(results.AmountSplit, StringTable.GetString(-1251826240), 0))
            results.AuxiliaryRows.Add(row)
            results.AuxiliaryRows.Add(AdvantageCommonCode.SpreadsheetRow.getBlankRow)
        End If

        Return results
    End Function

    ''' <summary>
    ''' setCoa tags the group with the chart and nominal category, each matching category with a
    ''' non-zero net gets one row, and reverseMinusTotal runs after all of them are summed.
    ''' </summary>
    Private Function BuildCategoryGroup(nominalCategory As TALLEREX.Constants.NominalCategory, chart As TALLEREX.ChartOfAccountsFunctions.ChartData, categories As List(Of TALLEREX.CategoryFunctions.Category), projects As List(Of TALLEREX.ProjectFunctions.Project), department As TALLEREX.DepartmentFunctions.DepartmentCode, criteria As ReportCriteria, line As OrderLine) As ReportSheetBuilder
        Dim results As New ReportSheetBuilder
        Dim categoryResults As ReportSheetBuilder
        Dim row As AdvantageCommonCode.SpreadsheetRow

        results.setCoa(chart, nominalCategory)

        For Each category In categories
            ' A category belongs to this group only when both its chart number and its nominal
            ' category match.
            If category.coaNumber <> chart.recordNumber OrElse category.nomCategory <> nominalCategory Then
                Continue For
            End If

            categoryResults = BuildCategoryTotals(category, projects, department, criteria, line)
            ' Only the net AmountSplit is tested, so a category whose in and out amounts cancel is
            ' left out even when each is non-zero.
            If categoryResults.AmountSplit <> 0 Then
                row = New AdvantageCommonCode.SpreadsheetRow
                row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(category.NAME))
                row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(String.Empty))
                row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(categoryResults.AmountSplit, StringTable.GetString(-1251826253), 0))
                results.AuxiliaryRows.Add(row)

                results.AmountSplitOut = results.AmountSplitOut + categoryResults.AmountSplitOut
                results.AmountSplitIn = results.AmountSplitIn + categoryResults.AmountSplitIn
                results.AmountSplit = results.AmountSplit + categoryResults.AmountSplit
            End If
        Next

        results.reverseMinusTotal()

        Return results
    End Function

    ''' <summary>
    ''' Sums the nominals in the category's LOW to HIGH range that also fall in the criteria range,
    ''' with every sign flipped: a nominal net of +150 gives a category net of -150.
    ''' </summary>
    Private Function BuildCategoryTotals(category As TALLEREX.CategoryFunctions.Category, projects As List(Of TALLEREX.ProjectFunctions.Project), department As TALLEREX.DepartmentFunctions.DepartmentCode, criteria As ReportCriteria, line As OrderLine) As ReportSheetBuilder
        Dim results As New ReportSheetBuilder
        Dim nominalResults As ReportSheetBuilder
        Dim nominal As TALLEREX.NominalFunctions.NominalCode
        ' LOW and HIGH are passed as strings, so the range lookup gets their text form.
        Dim nominals As List(Of TALLEREX.NominalFunctions.NominalCode) = TALLEREX.NominalFunctions.NominalCode.getNominalCodesInRange(CStr(category.LOW), CStr(category.HIGH))

        For Each nominal In nominals
            If Integer.Parse(nominal.ACCOUNT_REF) < criteria.RecordNumber Or Integer.Parse(nominal.ACCOUNT_REF) > criteria.SortOrder Then
                Continue For
            End If

            nominalResults = BuildNominalResults(projects, department, nominal, criteria, line)

            ' Nominals with no split rows are skipped, even though their totals would be zero
            ' anyway.
            If nominalResults.AuxiliaryRows.Count <> 0 Then
                results.AmountSplitOut = results.AmountSplitOut - nominalResults.AmountSplitOut
                results.AmountSplitIn = results.AmountSplitIn - nominalResults.AmountSplitIn
                results.AmountSplit = results.AmountSplit - nominalResults.AmountSplit
            End If
        Next

        Return results
    End Function

    ''' <summary>
    ''' Gets the splits for one nominal, limited to the given projects and to one department (-1
    ''' when department is Nothing), builds the rows, then applies the nominal and the reversal
    ''' adjustments.
    ''' </summary>
    Private Function BuildNominalResults(projects As List(Of TALLEREX.ProjectFunctions.Project), department As TALLEREX.DepartmentFunctions.DepartmentCode, nominal As TALLEREX.NominalFunctions.NominalCode, criteria As ReportCriteria, line As OrderLine) As ReportSheetBuilder
        Dim results As ReportSheetBuilder
        Dim departmentRef As Integer = -1

        If department IsNot Nothing Then
            departmentRef = CInt(department.DEPT_REF)
        End If

        Dim splits As List(Of TALLEREX.SplitData) = TALLEREX.SplitData.getSplitsForNominalAccount(nominal, False, departmentRef, projects, criteria)
        ' With no splits an untagged empty builder is returned, which every caller treats as
        ' nothing to show.
        If splits.Count = 0 Then
            Return New ReportSheetBuilder
        End If

        results = BuildSplitRows(splits, nominal)
        results.setNominal(nominal)
        ' setNominal, reverseNominalType and reverseMinusCategory run in this order after all
        ' split rows and totals exist, so they act on the finished sums.
        results.reverseNominalType()
        results.reverseMinusCategory()

        Return results
    End Function

    ''' <summary>
    ''' Emits one 13-column row per split and sums out, in and net amounts; net is +amount for out
    ''' and -amount for in.
    ''' </summary>
    Private Function BuildSplitRows(splits As List(Of TALLEREX.SplitData), nominal As TALLEREX.NominalFunctions.NominalCode) As ReportSheetBuilder
        Dim results As ReportSheetBuilder = New ReportSheetBuilder
        Dim row As AdvantageCommonCode.SpreadsheetRow

        For Each split As TALLEREX.SplitData In splits
            Dim dblOutAmount As Decimal = 0
            Dim dblInAmount As Decimal = 0
            Dim dblSplitAmount As Decimal = 0
            Dim coa As Boolean = TALLEREX.TransactionFunctions.TransactionTypeRules.isCoaTransaction(split, nominal)
            Dim chartNominalCodeReversed As Boolean = TALLEREX.ChartOfAccountsFunctions.ChartData.isNominalReversed(split.NOMINAL_CODE)

            Dim amount As Decimal = 0

            ' Debtors, bank and creditors control accounts use net plus tax; both tax control
            ' accounts use tax only, except for split types 15 and 16, which use net plus tax;
            ' every other nominal uses net alone.
            If nominal.isDebtorsControlAccount Then
                amount = split.netAmount + split.taxAmount
            ElseIf nominal.isBankAccount Then
                amount = split.netAmount + split.taxAmount
            ElseIf nominal.isCreditorsControlAccount Then
                amount = split.netAmount + split.taxAmount
            ElseIf nominal.isSalesTaxControlAccount Then
                If split.typeAsSdoInteger = 16 Or split.typeAsSdoInteger = 15 Then
                    amount = split.netAmount + split.taxAmount
                Else
                    amount = split.taxAmount
                End If

            ElseIf nominal.isPurchaseTaxControlAccount Then
                If split.typeAsSdoInteger = 16 Or split.typeAsSdoInteger = 15 Then
                    amount = split.netAmount + split.taxAmount
                Else
                    amount = split.taxAmount
                End If
            Else
                amount = split.netAmount
            End If

            ' Example: with amount 100, coa True and reversed False give out 100 and net +100,
            ' while coa True and reversed True give in 100 and net -100.
            If coa Xor chartNominalCodeReversed Then ' if transaction is coa and coa nominal not reversed, or transaction is not coa and coa nominal is reversed = out
                dblOutAmount = amount
                dblSplitAmount = amount
            Else
                dblInAmount = amount
                dblSplitAmount = -amount
            End If

            Dim costcode As String = Nothing

            ' Cost code stays Nothing for id 0, leaving an empty cost-code cell.
            If split.costCodeId <> 0 Then
                costcode = TALLEREX.CostCodeFunctions.CostCode.getCostCodeFromList(split.costCodeId, False).Reference
            End If

            If split.projectId <> 0 Then
                ' projectRef is set on the split itself from the project list, so the reference
                ' printed below comes from that list.
                split.projectRef = TALLEREX.ProjectFunctions.Project.getProjectFromList(split.projectId, False).Reference
            End If

            Dim strAccountRef As String = Nothing
            Dim strAccountName As String = Nothing

            ' Customer and supplier lookups both read the split's header; if both tests were true,
            ' the supplier values would overwrite the customer values. If neither is true,
            ' reference and name stay Nothing.
            If split.isCustomerTransaction() Then
                Dim oHeaderData As TALLEREX.HeaderData = TALLEREX.HeaderData.getHeaderDataByRecordNumber(split.HEADER_NUMBER, False)
                strAccountRef = oHeaderData.ACCOUNT_REF
                strAccountName = TALLEREX.CustomerFunctions.Customer.findByAccountRef(oHeaderData.ACCOUNT_REF).NAME
            End If

            If split.isSupplierTransaction() Then
                Dim oHeaderData As TALLEREX.HeaderData = TALLEREX.HeaderData.getHeaderDataByRecordNumber(split.HEADER_NUMBER, False)
                strAccountRef = oHeaderData.ACCOUNT_REF
                strAccountName = TALLEREX.SupplierFunctions.SupplierCode.findByAccountRef(oHeaderData.ACCOUNT_REF).NAME
            End If

            row = New AdvantageCommonCode.SpreadsheetRow
            ' Column order: transaction number, type, date, project, nominal, account reference,
            ' account name, department, cost code, details, out, in, net.
            row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(CDec(split.TRAN_NUMBER), StringTable.GetString(-1251763686), 0))
            row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(split.type, StringTable.GetString(-1251763666), 0))
            row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(split.transactionDate, StringTable.GetString(-1251763666), 0))
            row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(split.projectRef, StringTable.GetString(-1251763666), 0))
            row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(nominal.ACCOUNT_REF, StringTable.GetString(-1251763686), 0))
            row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(strAccountRef, StringTable.GetString(-1251763666), 0))
            row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(strAccountName, StringTable.GetString(-1251763666), 0))
            row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(CDec(split.departmentCode), StringTable.GetString(-1251763686), 0))
            row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(costcode, StringTable.GetString(-1251763666), 0))
            row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(split.details))

            ' Out and in are left empty when zero; the net cell is always written, so a zero
            ' amount still shows there.
            If dblOutAmount <> 0 Then
                row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(dblOutAmount, StringTable.GetString(-1251827702), 0))
            Else
                row.cells.Add(New AdvantageCommonCode.SpreadsheetCell)
            End If

            If dblInAmount <> 0 Then
                row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(dblInAmount, StringTable.GetString(-1251827702), 0))
            Else
                row.cells.Add(New AdvantageCommonCode.SpreadsheetCell)
            End If

            row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(dblSplitAmount, StringTable.GetString(-1251827702), 0))

            results.AuxiliaryRows.Add(row)

            ' One of out and in is always zero for a given split, so each split adds to just one
            ' of them and to the net.
            results.AmountSplitOut = results.AmountSplitOut + dblOutAmount
            results.AmountSplitIn = results.AmountSplitIn + dblInAmount
            results.AmountSplit = results.AmountSplit + dblSplitAmount
        Next

        Return results
    End Function

End Module
