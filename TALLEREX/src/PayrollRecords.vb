''' <summary>
''' The payroll records a payslip is built from. Each is read from a row of the payroll database:
''' a field takes the column of the same name; a field the row lacks keeps its default.
''' </summary>
Friend Module PayrollRecords

    ''' <summary>
    ''' Sets each public instance field of the record from the row's column of the same name, found
    ''' with DataColumnCollection.Contains, which ignores case. Columns that are missing or hold
    ''' DBNull are skipped, so the field keeps its initializer or type default. Properties and
    ''' non-public fields are never touched.
    ''' </summary>
    Friend Sub FillFromRow(ByVal record As Object, ByVal row As DataRow)
        For Each field In record.GetType().GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
            If row.Table.Columns.Contains(field.Name) AndAlso Not IsDBNull(row(field.Name)) Then
                ' CTypeDynamic converts the column value to the field's declared type at run time.
                ' For example, a Long column value of 42 is stored in an Integer field as 42. A
                ' value that cannot be converted throws, and the remaining fields are not set.
                field.SetValue(record, CTypeDynamic(row(field.Name), field.FieldType))
            End If
        Next
    End Sub

End Module

Public Class PayrollCompany
    Public name As String = String.Empty

    Friend Sub New(ByVal row As DataRow)
        FillFromRow(Me, row)
    End Sub
End Class

Public Class Employee
    Public reference As Integer
    ''' <summary>
    ''' String fields start as String.Empty, so a missing or null column leaves them empty rather
    ''' than Nothing.
    ''' </summary>
    Public title As String = String.Empty
    Public forename As String = String.Empty
    Public surname As String = String.Empty
    ''' <summary>
    ''' With no usable column, processDate keeps Date's default of 1 January 0001.
    ''' </summary>
    Public processDate As Date
    Public nINumber As String = String.Empty
    Public addressLine1 As String = String.Empty
    Public addressLine2 As String = String.Empty
    Public addressLine3 As String = String.Empty
    Public addressLine4 As String = String.Empty
    Public addressLine5 As String = String.Empty
    Public postCode As String = String.Empty
    Public departmentReference As String = String.Empty
    Public directPaymentMethod As String = String.Empty
    Public directPaymentPeriod As String = String.Empty
    Public holsEntitlementPlus As Decimal
    Public holsTakenPlusBooked As Decimal
    Public isLeaverCurrently As Boolean
    Public isOnHold As Boolean
    Public payslipPassword As String = String.Empty
    ''' <summary>
    ''' These three lists start empty, and employeePaymentSummary starts as Nothing. FillFromRow
    ''' changes them only if the row has a column with that exact field name.
    ''' </summary>
    Public employeePaymentsForPayslip As New List(Of EmployeePaymentForPayslip)
    Public employeeDeductionsForPayslip As New List(Of EmployeeDeductionForPayslip)
    Public employeeAttachments As New List(Of EmployeeAttachment)
    Public employeePaymentSummary As EmployeePaymentSummary

    Friend Sub New(ByVal row As DataRow)
        FillFromRow(Me, row)
    End Sub

    Friend Function getTitleAndName() As String
        ' Empty parts are dropped before joining, so no double spaces appear. In VB, a Nothing
        ' string also equals String.Empty here. For example, title "", forename "Ann" and surname
        ' "Lee" give "Ann Lee".
        Return String.Join(" ", {title, forename, surname}.Where(Function(part) part <> String.Empty))
    End Function
End Class

Public Class EmployeePaymentForPayslip
    Public Description As String = String.Empty
    Public HrsNoCur As Decimal
    Public RateAmtCur As Decimal
    Public AmtCur As Decimal

    Friend Sub New(ByVal row As DataRow)
        FillFromRow(Me, row)
    End Sub
End Class

Public Class EmployeeDeductionForPayslip
    Public Description As String = String.Empty
    Public AmtCur As Decimal

    Friend Sub New(ByVal row As DataRow)
        FillFromRow(Me, row)
    End Sub
End Class

Public Class EmployeeAttachment
    Public DefaultDescription As String = String.Empty
    Public TotalAmtDedn As Decimal

    Friend Sub New(ByVal row As DataRow)
        FillFromRow(Me, row)
    End Sub
End Class

''' <summary>The totals of one payment, for the employee's payment period.</summary>
Public Class EmployeePaymentSummary
    Public TaxPeriod As Integer
    Public TaxCodeFormatted As String = String.Empty
    Public TotalGross As Decimal
    Public GrossForTax As Decimal
    Public TaxPaid As Decimal
    Public NationalInsurance As Decimal
    Public StdNICEarns As Decimal
    Public StudentLoan As Decimal
    Public EePension As Decimal
    Public EmployerPens As Decimal
    Public EePensionTdText As String = String.Empty
    Public ErPensionText As String = String.Empty
    Public ErPensionTdText As String = String.Empty
    Public AdminFee As Decimal
    Public CashRndBF As Decimal
    Public CashRndCF As Decimal
    Public RndNetPay As Decimal
    Public FutureTotalGross As Decimal
    Public FutureTaxGross As Decimal
    Public FutureTotalTax As Decimal
    Public FutureNIC As Decimal
    Public FutureStdEarns As Decimal
    Public FutureEmployeePens As Decimal
    Public FutureEmployerPens As Decimal

    Friend Sub New(ByVal row As DataRow, ByVal paymentPeriod As String)
        ' Only the row is used to fill the summary's fields.
        FillFromRow(Me, row)
    End Sub
End Class
