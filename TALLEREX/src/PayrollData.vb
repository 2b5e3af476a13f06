''' <summary>
''' The payroll database's data the program holds: its companies and employees.
''' </summary>
Public Class SagePayrollData
    Public company As List(Of PayrollCompany)
    Public employees As List(Of Employee)
End Class
