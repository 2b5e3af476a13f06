Partial Friend NotInheritable Class RecordGroupSet

    ''' <summary>The kinds of check-data record file.</summary>
    Friend Enum ExportFormat
        Errors
        Warnings
        Comments
    End Enum

    ''' <summary>Shows the report of each check-data file of the company's accounts data folder.</summary>
    Friend Shared Sub ShowReport()
        Dim folder As String = DataFile.GetSageAccountsDirectoryPath()
        Dim report As New System.Text.StringBuilder()
        For Each format As ExportFormat In [Enum].GetValues(GetType(ExportFormat))
            report.AppendLine(GetFormatLabel(format)).AppendLine(Load(folder, format).BuildReport())
        Next
        MessageBox.Show(report.ToString(), "Check data")
    End Sub

End Class
