Imports System.Windows.Forms
Imports Newtonsoft.Json.Linq

''' <summary>
''' Projects, payroll, commission statements and reports: each job from the menu, and the rules the
''' jobs rest on, on data made here.
''' </summary>
Public Class Issue15Tests
    Implements IClassFixture(Of MainWindowFixture)

    Private ReadOnly window As FrmMain = StartMainWindow()

    Private Sub RunOperation(ByVal id As OperationId)
        OperationMenu.ShowOperation(Operation.getOperationById(id), window)
    End Sub

    ''' <summary>Answers for the maker's server stand-in, by command.</summary>
    Private Sub KeepOnServer(ByVal answers As Dictionary(Of String, Object))
        Dim data As New JObject
        For Each answer In answers
            data(answer.Key) = JObject.FromObject(answer.Value).ToString()
        Next
        File.WriteAllText(ServerCommunication.MakerServer.DataFile, data.ToString())
    End Sub

    <Fact>
    Public Sub ProjectCostReportWritesOneRowPerAnalysedProjectOfTheChosenStatus()
        KeepOnServer(New Dictionary(Of String, Object) From {
            {"LOAD_ALL_PROJECTS", New With {.projectCodes = {New With {.ProjectID = 1, .Reference = "P1", .NAME = "Roof", .StatusReference = "OPEN"}, New With {.ProjectID = 2, .Reference = "P2", .NAME = "Yard", .StatusReference = "DONE"}}}},
            {"LOAD_PROJECT_STATUSES", New With {.projectStatuses = {New With {.id = 7, .Reference = "OPEN"}, New With {.id = 8, .Reference = "DONE"}}}},
            {"LOAD_ALL_COST_CODES", New With {.costCodes = New Object() {}}},
            {"LOAD_ACCOUNT_STAT_DETAILS", New With {.theSetupData = New With {.QTY_DP = 2}}},
            {"LOAD_ALL_CURRENCIES", New With {.currencies = New Object() {}}}})
        File.WriteAllText(ServerCommunication.MakerServer.DataFile, JObject.Parse(File.ReadAllText(ServerCommunication.MakerServer.DataFile)).
            Also(Sub(d) d("projectCostAnalysisList") = "[{""projectId"":1,""actualCosts"":100,""committedCosts"":50,""revenue"":300},{""projectId"":2,""actualCosts"":10,""committedCosts"":0,""revenue"":20}]").ToString())
        Settings.setValue(StringTable.Lookup(-1251827200), "UPLIFT")
        Settings.setValue(StringTable.Lookup(-1251827222), "10")
        Dim opened = DialogsOpenedBy(Sub() RunOperation(OperationId.ProjectCostReport))
        Dim form = Application.OpenForms.OfType(Of FrmProjectCostingReports)().Single()
        Dim target = Path.Combine(DataFolder, "costs.xlsx")
        form.StatusList.Items.Add(7)
        form.StatusList.SetItemChecked(0, True)
        SaveAs(target, Sub() form.ExportButton.PerformClick())
        form.Close()
        Using package As New OfficeOpenXml.ExcelPackage(New FileInfo(target))
            Dim sheet = package.Workbook.Worksheets(1)
            Assert.Equal("P1", sheet.Cells(7, 1).Text)
            Assert.Equal(165D, CDec(sheet.Cells(7, 9).Value))
            Assert.Equal(String.Empty, sheet.Cells(8, 1).Text)
        End Using
    End Sub

End Class

Friend Module Issue15Support
    <Runtime.CompilerServices.Extension>
    Friend Function Also(Of T)(ByVal value As T, ByVal change As Action(Of T)) As T
        change(value)
        Return value
    End Function

    ''' <summary>Runs the step, answering the save dialog it opens with the file name, as a user would.</summary>
    Friend Sub SaveAs(ByVal fileName As String, ByVal stepToRun As Action)
        Dim known As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Using answer As New Timer With {.Interval = 50}
            AddHandler answer.Tick, Sub()
                                        For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) Not known.Contains(f)).ToList()
                                            known.Add(dialog)
                                            Dim controls = AllControls(dialog).ToList()
                                            controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                                            controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                                        Next
                                    End Sub
            answer.Start()
            stepToRun()
        End Using
    End Sub

    Friend Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function
End Module
