' Exports a project cost report to a single Excel worksheet and opens the related report and
' settings forms. ExportCostReport hands BuildWorksheet to the export runner together with one
' fixed report line. BuildWorksheet writes the title, date and time rows and the column headers,
' then asks BuildReportRowsSafely for the data rows. Data is fetched inside a server connection:
' the loaders run first, then the cost analyses are read, and the connection is closed afterwards.
' Failures while building rows become message rows on the sheet instead of ending the export.
Imports AdvantageCommonCode

Module CostReportExport
    ''' <summary>
    ''' Set on each ShowReportForm call; a later call replaces the reference to any earlier form.
    ''' </summary>
    Private reportForm As FrmProjectCostingReports = Nothing

    Dim isLoading As Boolean = False
    Dim loadPanel As Panel = Nothing
    Dim progressBar As ProgressBar = Nothing
    Dim progressLabel As Label = Nothing

    Friend Sub ShowReportForm()
        reportForm = New FrmProjectCostingReports()
        reportForm.Show()
    End Sub

    Private Sub LoadReportData()
        ' Progress goes through the module's shared bar and label fields, with the report form as
        ' owner.
        Call ProgressReporter.ReportProgress(10, StringTable.Lookup(-1251666392), progressBar, progressLabel, reportForm)

        Call DataLoader.LoadProjects(Nothing)
        Call DataLoader.LoadCostCodes()
        Call DataLoader.LoadSetupData()
        Call DataLoader.LoadCurrencies()
        Call DataLoader.LoadProjectStatuses()
    End Sub

    Friend Sub OpenSettingsDialog()
        ' RunWithServerConnection receives the settings form as a callback, so the form opens only
        ' through that call, with the same argument 68 used for the cost-analysis fetch.
        Dim serverFunction As New ServerConnectionModule.ObjectFunction(AddressOf ShowSettingsForm)
        ServerConnectionModule.RunWithServerConnection(serverFunction, 68)
    End Sub

    Private Function ShowSettingsForm() As Object
        ' The section and tab are fixed integer casts, and the operation is looked up by the
        ' project-cost-report id.
        AppEnvironment.CommonLibrary.showSettingsForm(CType(2, AdvantageCommonCode.Settings.SettingsSection), CType(0, AdvantageCommonCode.Licencing.ProgramTab), AdvantageCommonCode.Licencing.Operation.getOperationById(AdvantageCommonCode.Licencing.OperationId.ProjectCostReport))
        Return Nothing
    End Function

    ''' <summary>
    ''' One export step and a one-item line list are built here, so the runner gets exactly one
    ''' worksheet builder and one report line.
    ''' </summary>
    Friend Sub ExportCostReport(criteria As ReportCriteria)
        Dim reportLine As OrderLine = CreateReportLine()
        ExcelExportRunner.RunExport(New List(Of ExcelExportRunner.ExportStep) From {New ExcelExportRunner.ExportStep(AddressOf BuildWorksheet)}, criteria, New List(Of OrderLine) From {reportLine})
    End Sub

    Private Function CreateReportLine() As OrderLine
        ' Description and reference come from fixed string-table entries. BuildWorksheet uses the
        ' description as the sheet name and the reference as the first title cell.
        Dim reportLine As New OrderLine(StringTable.Lookup(-1251827139), StringTable.Lookup(-1251827184))
        reportLine.SetKind(CType(1, OrderLine.OrderLineKind))
        reportLine.SetIsActive(False)
        reportLine.SetIsBackorder(False)
        reportLine.SetIsPosted(False)
        reportLine.SetIsReady(False)
        Return reportLine
    End Function

    ''' <summary>
    ''' Both server parameters are requested in one call. The first supplies the pair's key as text,
    ''' and the second is converted with CDec to become its value. If either key is absent from the
    ''' returned dictionary, the indexer throws.
    ''' </summary>
    Friend Function GetUpliftParameter() As KeyValuePair(Of String, Decimal)
        Dim parameters As Dictionary(Of String, AdvantageCommonCode.Settings.Parameter) = AdvantageCommonCode.Settings.getServerParameters(New List(Of AdvantageCommonCode.Settings.ServerParameter) From {New AdvantageCommonCode.Settings.ServerParameter(StringTable.Lookup(-1251827200), False), New AdvantageCommonCode.Settings.ServerParameter(StringTable.Lookup(-1251827222), False)})
        Return New KeyValuePair(Of String, Decimal)(parameters(StringTable.Lookup(-1251827200)).value, CDec(parameters(StringTable.Lookup(-1251827222)).value))
    End Function

    Private Sub BuildWorksheet(ByRef document As ExcelDocument, criteria As ReportCriteria, reportLine As OrderLine)
        ' Title row is the reference cell plus six blank cells, seven styled cells in all.
        Dim sheet As ExcelWorksheet = document.addWorksheet(reportLine.GetDescription(), 0, 0)
        Dim titleRow As New SpreadsheetRow()
        titleRow.cells.Add(New SpreadsheetCell(reportLine.GetReferenceCode(), StringTable.Lookup(-1251607655), 0))
        Dim builder As ReportSheetBuilder
        For column As Integer = 1 To 6
            titleRow.cells.Add(New SpreadsheetCell(String.Empty, StringTable.Lookup(-1251607655), 0))
        Next
        sheet.spreadsheetRows.Add(titleRow)
        Dim dateRow As New SpreadsheetRow()
        ' Uses the same date format entry as the start-date column in the data rows.
        dateRow.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251827266) & Now.ToString(StringTable.Lookup(-1251574787))))
        sheet.spreadsheetRows.Add(dateRow)
        Dim timeRow As New SpreadsheetRow()
        timeRow.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251827287) & Now.ToString(StringTable.Lookup(-1251481498))))
        sheet.spreadsheetRows.Add(timeRow)
        sheet.spreadsheetRows.Add(SpreadsheetRow.getBlankRow())
        sheet.spreadsheetRows.AddRange(BuildHeaderRows(criteria))
        sheet.spreadsheetRows.Add(SpreadsheetRow.getBlankRow())
        builder = BuildReportRowsSafely(criteria, reportLine)
        ' Error message rows also land in AuxiliaryRows, so a failure shows its message here and
        ' suppresses the no-data row. An empty list, including an empty analysis list, falls
        ' through to the no-data row.
        If builder.AuxiliaryRows.Count > 0 Then
            sheet.spreadsheetRows.AddRange(builder.AuxiliaryRows)
            sheet.spreadsheetRows.AddRange(builder.TotalRows)
            Return
        End If
        Dim noDataRow As New SpreadsheetRow()
        noDataRow.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251827304)))
        sheet.spreadsheetRows.Add(noDataRow)
    End Sub

    Private Function BuildReportRowsSafely(criteria As ReportCriteria, reportLine As OrderLine) As ReportSheetBuilder
        ' Created before the call, so every catch branch has a builder to add its message row to.
        Dim result As New ReportSheetBuilder()
        Try
            result = BuildReportRows(criteria, reportLine)
        Catch ex As SageAccountsExclusiveModeException
            Dim messageRow As New SpreadsheetRow()
            messageRow.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251666246)))
            result.AuxiliaryRows.Add(messageRow)
        Catch ex As RecoverableException
            ' A RecoverableException with an empty message adds no row. The sheet then shows only
            ' the no-data row, and nothing is logged.
            If ex.Message <> String.Empty Then
                Dim messageRow As New SpreadsheetRow()
                messageRow.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251827344) & ex.Message))
                result.AuxiliaryRows.Add(messageRow)
                Logger.WriteLog(Logger.LogLevel.INFO, ex.Message, 0, 0, 0)
            End If
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            Dim messageRow As New SpreadsheetRow()
            messageRow.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251827344) & ex.Message))
            result.AuxiliaryRows.Add(messageRow)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' The eleven headers line up one for one with the eleven cells each data row gets in
    ''' BuildReportRows. All of them share the title-row style entry.
    ''' </summary>
    Private Function BuildHeaderRows(criteria As ReportCriteria) As List(Of SpreadsheetRow)
        Dim rows As New List(Of SpreadsheetRow)
        Dim headerRow As New SpreadsheetRow()
        headerRow.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251827376), StringTable.Lookup(-1251607655), 0))
        headerRow.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251678141), StringTable.Lookup(-1251607655), 0))
        headerRow.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251480082), StringTable.Lookup(-1251607655), 0))
        headerRow.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251479966), StringTable.Lookup(-1251607655), 0))
        headerRow.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251479977), StringTable.Lookup(-1251607655), 0))
        headerRow.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251585448), StringTable.Lookup(-1251607655), 0))
        headerRow.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251827377), StringTable.Lookup(-1251607655), 0))
        headerRow.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251827399), StringTable.Lookup(-1251607655), 0))
        headerRow.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251827436), StringTable.Lookup(-1251607655), 0))
        headerRow.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251827456), StringTable.Lookup(-1251607655), 0))
        headerRow.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251827466), StringTable.Lookup(-1251607655), 0))
        rows.Add(headerRow)
        Return rows
    End Function

    Private Function BuildReportRows(criteria As ReportCriteria, reportLine As OrderLine) As ReportSheetBuilder
        Dim row As SpreadsheetRow
        Dim project As ProjectFunctions.Project
        Dim analysis As ProjectFunctions.ProjectCostAnalysis
        Dim analyses As List(Of ProjectFunctions.ProjectCostAnalysis)
        Dim builder As New ReportSheetBuilder()
        analyses = Nothing
        Dim status As ProjectStatus
        Dim uplift As KeyValuePair(Of String, Decimal)
        ' Loading errors are reported twice: once in a message box here, then again as a sheet row
        ' by BuildReportRowsSafely. Other exceptions are rethrown as RecoverableException so they
        ' reach that handler's recoverable branch.
        Try
            analyses = LoadProjectCostAnalysis()
        Catch ex As RecoverableException
            MessageBox.Show(StringTable.Lookup(-1251827565), StringTable.Lookup(-1251676827), MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Throw
        Catch ex As Exception
            MessageBox.Show(StringTable.Lookup(-1251827661) & ex.Message & StringTable.Lookup(-1251577809), StringTable.Lookup(-1251676827), MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Throw New RecoverableException()
        End Try
        If analyses Is Nothing Then
            analyses = New List(Of ProjectFunctions.ProjectCostAnalysis)
        End If
        ' Read once before the loop, and every analysis's uplifted cost uses this same pair.
        uplift = GetUpliftParameter()
        For Each analysis In analyses
            project = Nothing
            Try
                ' A project missing from the loaded list drops its analysis, with no row but
                ' with a log entry.
                project = ProjectFunctions.Project.getProjectFromList(analysis.projectId, False)
            Catch ex As Exception
                Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
                Continue For
            End Try
            ' The filter compares the text form of the project's status id. For example, a filter
            ' containing "3" keeps a project whose status id is 3 and skips one whose id is 4. A
            ' status reference that resolves to Nothing is always skipped.
            If criteria.NominalCodeFilterEnabled() Then
                status = ProjectStatus.getProjectStatusByReference(project.StatusReference)
                If status Is Nothing OrElse Not criteria.NominalCodeFilter().Contains(CStr(status.id)) Then
                    Continue For
                End If
            End If
            row = New SpreadsheetRow()
            row.cells.Add(New SpreadsheetCell(project.Reference, String.Empty, 0))
            row.cells.Add(New SpreadsheetCell(project.StartDate.ToString(StringTable.Lookup(-1251574787)), String.Empty, 0))
            row.cells.Add(New SpreadsheetCell(project.CustomerReference, String.Empty, 0))
            row.cells.Add(New SpreadsheetCell(project.Name, String.Empty, 0))
            row.cells.Add(New SpreadsheetCell(project.Description, String.Empty, 0))
            row.cells.Add(New SpreadsheetCell(project.OrderNumber, String.Empty, 0))
            ' The four cost and revenue figures share one style entry, and the memo in the last
            ' column uses a different one.
            row.cells.Add(New SpreadsheetCell(analysis.actualCosts, StringTable.Lookup(-1251827702), 0))
            row.cells.Add(New SpreadsheetCell(analysis.committedCosts, StringTable.Lookup(-1251827702), 0))
            row.cells.Add(New SpreadsheetCell(analysis.getUpliftedCost(uplift), StringTable.Lookup(-1251827702), 0))
            row.cells.Add(New SpreadsheetCell(analysis.revenue, StringTable.Lookup(-1251827702), 0))
            row.cells.Add(New SpreadsheetCell(project.getMemo(), StringTable.Lookup(-1251825692), 0))
            builder.AuxiliaryRows.Add(row)
        Next
        Return builder
    End Function

    Friend Function LoadProjectCostAnalysis() As List(Of ProjectFunctions.ProjectCostAnalysis)
        Dim serverFunction As New ServerConnectionModule.ObjectFunction(AddressOf RefreshAndFetchCostAnalyses)
        ' The callback's Object result is cast back to the analysis list. A Nothing result passes
        ' through, and BuildReportRows replaces it with an empty list.
        Dim analyses As List(Of ProjectFunctions.ProjectCostAnalysis) = CType(ServerConnectionModule.RunWithServerConnection(serverFunction, 68), List(Of ProjectFunctions.ProjectCostAnalysis))

        ' Runs only when the connection call returns normally. An exception from the fetch skips
        ' it.
        AppEnvironment.CommonLibrary.closeServerCommunication()
        Return analyses
    End Function

    Friend Function RefreshAndFetchCostAnalyses() As List(Of ProjectFunctions.ProjectCostAnalysis)
        ' The loaders run inside the same server-connection call, before the analyses are fetched,
        ' so the lookups in BuildReportRows use data loaded in this pass.
        LoadReportData()

        Return PurchaseOrderModule.GetProjectCostAnalysis(True)
    End Function
End Module
