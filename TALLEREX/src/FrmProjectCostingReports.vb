''' <summary>
''' The project cost report: the project statuses to include (none ticked: all) are gathered into a
''' ReportCriteria and the report is exported to Excel through CostReportExport.
''' </summary>
Public Class FrmProjectCostingReports
    Inherits Form

    Friend StatusList As New CheckedListBox With {.Dock = DockStyle.Fill}
    Friend WithEvents ExportButton As New Button With {.Text = "Export", .Dock = DockStyle.Bottom}
    Friend WithEvents SettingsButton As New Button With {.Text = "Settings", .Dock = DockStyle.Bottom}

    Public Sub New()
        Text = "Project cost report"
        Size = New Drawing.Size(360, 320)
        Controls.Add(StatusList)
        Controls.Add(ExportButton)
        Controls.Add(SettingsButton)
        Try
            For Each status In ProjectFunctions.ProjectStatus.getProjectStatuses(Constants.AccountFilter.UserConnection, False)
                StatusList.Items.Add(status.id)
            Next
        Catch ex As Exception
            ' with no accounts session the statuses are read when the report runs
        End Try
    End Sub

    Friend Function GetCriteria() As ReportCriteria
        Dim criteria As New ReportCriteria
        criteria.NominalCodeFilter = StatusList.CheckedItems.Cast(Of Object)().Select(Function(s) CStr(s)).ToList()
        criteria.NominalCodeFilterEnabled = criteria.NominalCodeFilter.Count > 0
        Return criteria
    End Function

    Private Sub ExportButton_Click(sender As Object, e As EventArgs) Handles ExportButton.Click
        CostReportExport.ExportCostReport(GetCriteria())
    End Sub

    Private Sub SettingsButton_Click(sender As Object, e As EventArgs) Handles SettingsButton.Click
        CostReportExport.OpenSettingsDialog()
    End Sub

End Class
