''' <summary>
''' A queued costing timesheet: one person's units for seven days from the start date, at one rate.
''' Read from the queue table's JSON data.
''' </summary>
Public Class CreateTimesheetMessage
    Public id As Integer
    Public startDate As Date
    Public processDateSetting As String
    Public resource As TimesheetResource
    Public rateId As Integer
    Public rate As CreateTimesheetRate
    Public units1 As Decimal
    Public units2 As Decimal
    Public units3 As Decimal
    Public units4 As Decimal
    Public units5 As Decimal
    Public units6 As Decimal
    Public units7 As Decimal
End Class

''' <summary>The person a timesheet is for, by payroll reference.</summary>
Public Class TimesheetResource
    Public payrollReference As String
End Class

''' <summary>
''' A pay rate: the base rate and reference, and optionally a day rate (a full day at or over the
''' threshold hours) and an overtime rate (hours over the threshold), each with its own reference.
''' </summary>
Public Class CreateTimesheetRate
    Public reference As String
    Public rate As Decimal
    Public useDayRate As Boolean
    Public dayRateThreshold As Decimal
    Public dayRateReference As String
    Public dayRate As Decimal
    Public useOvertimeRate As Boolean
    Public overtimeRateReference As String
    Public overtimeRate As Decimal
End Class
