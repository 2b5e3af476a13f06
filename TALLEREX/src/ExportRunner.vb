Imports System.IO

''' <summary>
''' The payroll exporter's runs, each started by creating a runner. Field audits: the employees'
''' fields, one line each, written to a CSV file in the data folder. Get payroll: the companies and
''' employees read again from the payroll database and held for the program. Both read the payroll
''' database through DatabaseConnector, connected first with the company's settings; a failure is
''' shown and ends the run.
''' </summary>
Friend NotInheritable Class ExportRunner

    Friend Enum ExportMode
        FieldAudits
        GetPayrollFromAdp
    End Enum

    Friend Shared Property PayrollData As SagePayrollData

    Friend Sub New(ByVal mode As ExportMode)
        Try
            DatabaseConnector.ConnectToCompanyDatabase()
            Select Case mode
                Case ExportMode.FieldAudits
                    WriteFieldAudit(DatabaseConnector.GetEmployees(), Path.Combine(AdvantageCommonCode.Settings.DataFolder, "FieldAudit.csv"))
                Case ExportMode.GetPayrollFromAdp
                    PayrollData = New SagePayrollData With {.company = DatabaseConnector.GetCompanies(), .employees = DatabaseConnector.GetEmployees()}
            End Select
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.ToString(), 0, 0, 0)
            MessageBox.Show(ex.Message, mode.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            DatabaseConnector.Disconnect()
        End Try
    End Sub

    ''' <summary>A heading line of the employee field names, then one line of values per employee.</summary>
    Friend Shared Sub WriteFieldAudit(ByVal employees As List(Of Employee), ByVal fileName As String)
        Dim fields = GetType(Employee).GetFields().Where(Function(f) Not f.FieldType.IsGenericType AndAlso f.FieldType IsNot GetType(EmployeePaymentSummary)).ToList()
        Dim lines As New List(Of String) From {String.Join(",", fields.Select(Function(f) f.Name))}
        For Each employee In employees
            lines.Add(String.Join(",", fields.Select(Function(f) Convert.ToString(f.GetValue(employee))).Select(Function(t) If(t.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0, """" & t.Replace("""", """""") & """", t))))
        Next
        File.WriteAllLines(fileName, lines)
    End Sub

End Class
