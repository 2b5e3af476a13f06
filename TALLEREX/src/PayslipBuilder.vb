#Region "Imports"

Imports System.Text

#End Region

''' <summary>
''' Loads one employee's payslip data for a payroll year and payment date, and fills an HTML
''' template with it.
''' </summary>
Friend NotInheritable Class PayslipBuilder

#Region "Fields"

	''' <summary>
	''' Assigned only inside the constructor's valid-data branch, from the single company row.
	''' fillTemplate reads its name through GetCompany.
	''' </summary>
	Private ReadOnly payrollCompany As TALLEREX.PayrollCompany
	''' <summary>
	''' Received by reference and stored. All six constructor queries run through it, and no other
	''' method of this class reads this field. The year-end helpers take their own access object as
	''' a parameter.
	''' </summary>
	Private ReadOnly sda As AdvantageCommonCode.SecureDatabaseAccess
	''' <summary>
	''' Built from the single employee row, then given its payment list, deduction list, summary and
	''' attachments. fillTemplate reaches every one of these through GetEmployee.
	''' </summary>
	Private ReadOnly employee As TALLEREX.Employee
	''' <summary>
	''' Placed into every query except the company query, and into the employee-count message in
	''' validates. Because it is an Integer, it always becomes plain digits, with a leading minus
	''' sign if negative.
	''' </summary>
	Private ReadOnly payrollYearIdent As Integer
	''' <summary>
	''' Read only through paymentDateText, which turns it into the date text used by each dated
	''' query.
	''' </summary>
	Private ReadOnly paymentDate As DateTime
	''' <summary>
	''' Every table field is ReadOnly, so it can be assigned only in the constructor. Each result is
	''' kept for the object's lifetime, even when validation fails.
	''' </summary>
	Private ReadOnly payrollCompanyTable As DataTable
	Private ReadOnly employeeMainTable As DataTable
	''' <summary>
	''' Each row becomes one payment entry in query order. fillTemplate shows at most nine of them.
	''' </summary>
	Private ReadOnly employeePaymentTable As DataTable
	Private ReadOnly employeePaymentSummaryTable As DataTable
	''' <summary>
	''' Each row becomes one deduction entry in query order. fillTemplate shows at most four.
	''' </summary>
	Private ReadOnly employeeDeductionsTable As DataTable
	''' <summary>
	''' Each row becomes one attachment entry in query order. fillTemplate shows at most four.
	''' </summary>
	Private ReadOnly employeeAttachmentsTable As DataTable
	''' <summary>
	''' Fixed once by validates during construction. IsValid reports this stored value and never
	''' checks again.
	''' </summary>
	Private ReadOnly hasValidData As Boolean

#End Region

#Region "Methods"

	''' <summary>
	''' All six queries run before validation. If validation fails, payrollCompany and employee stay
	''' Nothing, so callers must check IsValid before using GetCompany, GetEmployee or
	''' GetPayslipHtml.
	''' </summary>
	Public Sub New(ByRef therSDA As AdvantageCommonCode.SecureDatabaseAccess,
				   ByVal payrollYearIdent As Integer,
				   ByVal paymentDate As DateTime)

		' These two fields must be set before any query builder runs, because each builder reads
		' them from the instance rather than taking parameters.
		Me.payrollYearIdent = payrollYearIdent
		Me.paymentDate = paymentDate
		' Must be assigned before the first executeReadQuery call below, which goes through this
		' field.
		sda = therSDA
		''need to create tables
		payrollCompanyTable = sda.executeReadQuery(payrollCompanyQuery())
		' Each query runs regardless of what earlier ones returned. Empty or duplicate results are
		' noticed only when validates checks the row counts afterwards.
		employeeMainTable = sda.executeReadQuery(employeeMainQuery())
		employeePaymentTable = sda.executeReadQuery(employeePaymentsQuery())
		employeePaymentSummaryTable = sda.executeReadQuery(employeePaymentSummaryQuery())
		employeeDeductionsTable = sda.executeReadQuery(employeeDeductionsQuery())
		employeeAttachmentsTable = sda.executeReadQuery(employeeAttachmentsQuery())
		' validates requires exactly one company row, one employee row and one summary row.
		' Payments, deductions and attachments may have any number of rows, including none.
		hasValidData = validates()

		' When this is False, the tables stay loaded but no company, employee or list objects are
		' created from them.
		If hasValidData Then
			' Only row 0 is used; validates guarantees there is exactly one.
			Dim row As DataRow = payrollCompanyTable.Rows(0)
			payrollCompany = New TALLEREX.PayrollCompany(row)

			row = employeeMainTable.Rows(0)
			' The employee must exist before the lists are assigned and before the summary is
			' built, since both steps use this object.
			employee = New TALLEREX.Employee(row)

			' Assigning new lists replaces any list already held by these properties. The counts
			' fillTemplate checks therefore come only from rows loaded here.
			employee.employeePaymentsForPayslip = New List(Of TALLEREX.EmployeePaymentForPayslip)
			employee.employeeDeductionsForPayslip = New List(Of TALLEREX.EmployeeDeductionForPayslip)

			' Row order from the payments query decides slot order. With 12 rows, rows 0 to 8 fill
			' slots 0 to 8 and rows 9 to 11 never appear.
			For Each paymentRow As DataRow In employeePaymentTable.Rows
				employee.employeePaymentsForPayslip.Add(New TALLEREX.EmployeePaymentForPayslip(paymentRow))
			Next

			' Needs the employee built first, because it takes directPaymentPeriod from it.
			employee.employeePaymentSummary = New TALLEREX.EmployeePaymentSummary(employeePaymentSummaryTable.Rows(0),
																			  employee.directPaymentPeriod)

			' Same ordering rule as payments. With 6 deduction rows, only rows 0 to 3 reach the
			' four deduction slots.
			For Each declRow As DataRow In employeeDeductionsTable.Rows
				employee.employeeDeductionsForPayslip.Add(New TALLEREX.EmployeeDeductionForPayslip(declRow))
			Next

			' One entry per attachment row, appended in query order to the employee's attachment
			' list.
			For Each attachmentRow As DataRow In employeeAttachmentsTable.Rows
				employee.employeeAttachments.Add(New TALLEREX.EmployeeAttachment(attachmentRow))
			Next
		End If
	End Sub

	''' <summary>
	''' Returns Nothing when validation failed. fillTemplate reads the company name through this
	''' accessor.
	''' </summary>
	Friend Function GetCompany() As TALLEREX.PayrollCompany
		Return payrollCompany
	End Function

	''' <summary>
	''' Only reports the value stored during construction. It does not rerun the queries or show the
	''' validation messages again.
	''' </summary>
	Friend Function IsValid() As Boolean
		Return hasValidData
	End Function

	''' <summary>
	''' fillTemplate reads every employee value through this accessor, so all of them come from the
	''' same object built in the constructor.
	''' </summary>
	Friend Function GetEmployee() As TALLEREX.Employee
		Return employee
	End Function

	''' <summary>
	''' The only query with neither year nor date in it, so its text is identical for every
	''' instance.
	''' </summary>
	Private Function payrollCompanyQuery() As String
		Return StringTable.Lookup(-1251854175)
	End Function

	''' <summary>
	''' Filters by year only. The four dated queries that follow also add the payment date.
	''' </summary>
	Private Function employeeMainQuery() As String
		' payrollYearIdent is an Integer, so only digits are placed into the query text.
		Return StringTable.Lookup(-1251854237) & payrollYearIdent & StringTable.Lookup(-1251852658)
	End Function

	''' <summary>
	''' Built as a prefix lookup, the year digits, a middle lookup, the date text and a closing
	''' lookup. All five dated queries end with that same closing lookup.
	''' </summary>
	Private Function employeePaymentsQuery() As String
		Return StringTable.Lookup(-1251852721) & payrollYearIdent & StringTable.Lookup(-1251852955) & paymentDateText() & StringTable.Lookup(-1251711485)
	End Function

	''' <summary>
	''' Its result must hold exactly one row, or validates fails and no objects are built.
	''' </summary>
	Private Function employeePaymentSummaryQuery() As String
		Return StringTable.Lookup(-1251852984) & payrollYearIdent & StringTable.Lookup(-1251856037) & paymentDateText() & StringTable.Lookup(-1251711485)
	End Function

	''' <summary>
	''' Same five-part construction as the payments query, with its own prefix and middle lookups.
	''' </summary>
	Private Function employeeDeductionsQuery() As String
		Return StringTable.Lookup(-1251856088) & payrollYearIdent & StringTable.Lookup(-1251856313) & paymentDateText() & StringTable.Lookup(-1251711485)
	End Function

	''' <summary>
	''' Same five-part construction, with the attachment prefix and middle lookups.
	''' </summary>
	Private Function employeeAttachmentsQuery() As String
		Return StringTable.Lookup(-1251856364) & payrollYearIdent & StringTable.Lookup(-1251854544) & paymentDateText() & StringTable.Lookup(-1251711485)
	End Function

	''' <summary>
	''' Same five-part construction as the other dated queries, using its own prefix and middle
	''' lookups.
	''' </summary>
	Private Function employeeHolidayQuery() As String
		Return StringTable.Lookup(-1251854590) & payrollYearIdent & StringTable.Lookup(-1251854797) & paymentDateText() & StringTable.Lookup(-1251711485)
	End Function

	''' <summary>
	''' Every dated query uses this one format, so they all filter on the same date text.
	''' </summary>
	Private Function paymentDateText() As String
		' A custom format string still uses the current culture for any culture-dependent parts it
		' contains. The text placed in the queries can therefore vary with machine settings if the
		' format includes such parts.
		Return paymentDate.ToString(StringTable.Lookup(-1251854841))
	End Function

	''' <summary>
	''' Builds a default template. The slot counts here (9 payments, 4 deductions, 4 attachments)
	''' must match the loops in fillTemplate. A slot missing here is never shown, and a slot added
	''' here without a matching loop is left as placeholder text.
	''' </summary>
	Friend Shared Function BuildTemplate() As String
		' The builder starts with one lookup, and each later piece is appended in sequence with no
		' separators added. The output is exactly these pieces joined in this order.
		Dim template As New StringBuilder(StringTable.Lookup(-1251494117))
		template.Append(StringTable.Lookup(-1251854864))
		template.Append(StringTable.Lookup(-1251854906))
		template.Append(StringTable.Lookup(-1251854917))
		template.Append(StringTable.Lookup(-1251854975))
		template.Append(StringTable.Lookup(-1251855035))
		template.Append(StringTable.Lookup(-1251855100))
		template.Append(StringTable.Lookup(-1251855150))
		' One lookup starts each small group of appends in this method and another always ends it.
		' They appear in matching pairs, so adding or removing a group means adding or removing
		' both.
		template.Append(StringTable.Lookup(-1251546721))
		template.Append(StringTable.Lookup(-1251546440))
		template.Append(StringTable.Lookup(-1251855185))
		template.Append(StringTable.Lookup(-1251546721))
		template.Append(StringTable.Lookup(-1251546749))
		template.Append(StringTable.Lookup(-1251494691))
		template.Append(StringTable.Lookup(-1251855227))
		template.Append(StringTable.Lookup(-1251855258))
		template.Append(StringTable.Lookup(-1251824574))
		template.Append(StringTable.Lookup(-1251855308))
		template.Append(StringTable.Lookup(-1251855301))
		template.Append(StringTable.Lookup(-1251865628))
		template.Append(StringTable.Lookup(-1251865693))
		' Payment slots 0 to 8. fillTemplate fills the same range.
		For paymentIndex As Integer = 0 To 8
			template.Append(StringTable.Lookup(-1251546440))
			' Each placeholder is a prefix, the slot number and a closing lookup. The closing part
			' keeps slot 1 from matching the start of a slot numbered 10 if more slots are ever
			' added.
			template.Append(StringTable.Lookup(-1251865756) & paymentIndex & StringTable.Lookup(-1251865790))
			template.Append(StringTable.Lookup(-1251865807) & paymentIndex & StringTable.Lookup(-1251865790))
			template.Append(StringTable.Lookup(-1251865853) & paymentIndex & StringTable.Lookup(-1251865790))
			template.Append(StringTable.Lookup(-1251865892) & paymentIndex & StringTable.Lookup(-1251865790))
			template.Append(StringTable.Lookup(-1251546721))
		Next
		template.Append(StringTable.Lookup(-1251546749))
		template.Append(StringTable.Lookup(-1251865693))
		template.Append(StringTable.Lookup(-1251546440))
		template.Append(StringTable.Lookup(-1251865944))
		template.Append(StringTable.Lookup(-1251865983))
		template.Append(StringTable.Lookup(-1251546542))
		template.Append(StringTable.Lookup(-1251546721))
		template.Append(StringTable.Lookup(-1251546440))
		template.Append(StringTable.Lookup(-1251866026))
		template.Append(StringTable.Lookup(-1251866051))
		template.Append(StringTable.Lookup(-1251866081))
		template.Append(StringTable.Lookup(-1251866141))
		template.Append(StringTable.Lookup(-1251866167))
		template.Append(StringTable.Lookup(-1251546721))
		template.Append(StringTable.Lookup(-1251546749))
		template.Append(StringTable.Lookup(-1251494691))
		template.Append(StringTable.Lookup(-1251866215))
		template.Append(StringTable.Lookup(-1251865693))
		template.Append(StringTable.Lookup(-1251546440))
		template.Append(StringTable.Lookup(-1251866300))
		template.Append(StringTable.Lookup(-1251866336))
		template.Append(StringTable.Lookup(-1251546721))
		template.Append(StringTable.Lookup(-1251546440))
		template.Append(StringTable.Lookup(-1251866372))
		template.Append(StringTable.Lookup(-1251866430))
		template.Append(StringTable.Lookup(-1251546721))
		' These three lookups are the same keys fillTemplate replaces for the employee pension,
		' student loan and admin fee. Each becomes either the blank text or a formatted amount
		' line, depending on whether its amount is zero.
		template.Append(StringTable.Lookup(-1251866496))
		template.Append(StringTable.Lookup(-1251866503))
		template.Append(StringTable.Lookup(-1251866544))
		' The deduction and attachment placeholders use the same lookups that fillTemplate
		' replaces. Change both places together.
		For deductionIndex As Integer = 0 To 3
			template.Append(StringTable.Lookup(-1251866546) & deductionIndex & StringTable.Lookup(-1251478114))
		Next
		For attachmentIndex As Integer = 0 To 3
			template.Append(StringTable.Lookup(-1251866588) & attachmentIndex & StringTable.Lookup(-1251478114))
		Next
		template.Append(StringTable.Lookup(-1251546749))
		template.Append(StringTable.Lookup(-1251494691))
		template.Append(StringTable.Lookup(-1251494691))
		template.Append(StringTable.Lookup(-1251854864))
		template.Append(StringTable.Lookup(-1251866595))
		template.Append(StringTable.Lookup(-1251864616))
		template.Append(StringTable.Lookup(-1251864665))
		template.Append(StringTable.Lookup(-1251864697))
		template.Append(StringTable.Lookup(-1251864729))
		template.Append(StringTable.Lookup(-1251864761))
		template.Append(StringTable.Lookup(-1251864793))
		template.Append(StringTable.Lookup(-1251864825))
		template.Append(StringTable.Lookup(-1251494691))
		template.Append(StringTable.Lookup(-1251866595))
		template.Append(StringTable.Lookup(-1251865693))
		template.Append(StringTable.Lookup(-1251546440))
		template.Append(StringTable.Lookup(-1251864860))
		template.Append(StringTable.Lookup(-1251864887))
		template.Append(StringTable.Lookup(-1251546721))
		template.Append(StringTable.Lookup(-1251546440))
		template.Append(StringTable.Lookup(-1251864958))
		template.Append(StringTable.Lookup(-1251865003))
		template.Append(StringTable.Lookup(-1251546721))
		template.Append(StringTable.Lookup(-1251546440))
		template.Append(StringTable.Lookup(-1251865044))
		template.Append(StringTable.Lookup(-1251865103))
		template.Append(StringTable.Lookup(-1251546721))
		' These four lookups are the keys fillTemplate replaces for the brought-forward rounding,
		' carried-forward rounding, payment period and employer pension lines. Removing one here
		' drops that line from this template.
		template.Append(StringTable.Lookup(-1251865142))
		template.Append(StringTable.Lookup(-1251865182))
		template.Append(StringTable.Lookup(-1251865190))
		template.Append(StringTable.Lookup(-1251865217))
		template.Append(StringTable.Lookup(-1251546749))
		template.Append(StringTable.Lookup(-1251494691))
		template.Append(StringTable.Lookup(-1251866595))
		template.Append(StringTable.Lookup(-1251865693))
		template.Append(StringTable.Lookup(-1251546440))
		template.Append(StringTable.Lookup(-1251865260))
		template.Append(StringTable.Lookup(-1251865286))
		template.Append(StringTable.Lookup(-1251546721))
		template.Append(StringTable.Lookup(-1251546440))
		template.Append(StringTable.Lookup(-1251865352))
		template.Append(StringTable.Lookup(-1251865396))
		template.Append(StringTable.Lookup(-1251546721))
		template.Append(StringTable.Lookup(-1251546440))
		template.Append(StringTable.Lookup(-1251865472))
		template.Append(StringTable.Lookup(-1251865495))
		template.Append(StringTable.Lookup(-1251546721))
		template.Append(StringTable.Lookup(-1251546440))
		template.Append(StringTable.Lookup(-1251865562))
		template.Append(StringTable.Lookup(-1251867660))
		template.Append(StringTable.Lookup(-1251546721))
		template.Append(StringTable.Lookup(-1251546440))
		template.Append(StringTable.Lookup(-1251867702))
		template.Append(StringTable.Lookup(-1251867771))
		template.Append(StringTable.Lookup(-1251546721))
		' These two lookups are the keys fillTemplate replaces for the future employee and
		' employer pension lines. Each is blanked when its amount is zero.
		template.Append(StringTable.Lookup(-1251867836))
		template.Append(StringTable.Lookup(-1251867842))
		template.Append(StringTable.Lookup(-1251546749))
		template.Append(StringTable.Lookup(-1251494691))
		template.Append(StringTable.Lookup(-1251494691))
		template.Append(StringTable.Lookup(-1251854864))
		template.Append(StringTable.Lookup(-1251867888))
		template.Append(StringTable.Lookup(-1251865693))
		template.Append(StringTable.Lookup(-1251546440))
		template.Append(StringTable.Lookup(-1251867937))
		template.Append(StringTable.Lookup(-1251546721))
		template.Append(StringTable.Lookup(-1251546440))
		template.Append(StringTable.Lookup(-1251867986))
		template.Append(StringTable.Lookup(-1251868044))
		template.Append(StringTable.Lookup(-1251868070))
		template.Append(StringTable.Lookup(-1251868138))
		template.Append(StringTable.Lookup(-1251546721))
		template.Append(StringTable.Lookup(-1251546749))
		template.Append(StringTable.Lookup(-1251494691))
		template.Append(StringTable.Lookup(-1251866595))
		template.Append(StringTable.Lookup(-1251865693))
		template.Append(StringTable.Lookup(-1251546440))
		template.Append(StringTable.Lookup(-1251868182))
		template.Append(StringTable.Lookup(-1251868228))
		template.Append(StringTable.Lookup(-1251546721))
		template.Append(StringTable.Lookup(-1251546749))
		template.Append(StringTable.Lookup(-1251494691))
		template.Append(StringTable.Lookup(-1251494691))
		template.Append(StringTable.Lookup(-1251494691))
		Return template.ToString()
	End Function

	''' <summary>
	''' Fills the template stored in settings, not the one from BuildTemplate.
	''' </summary>
	Friend Function GetPayslipHtml() As String
		' The template is read from settings on every call, so a change there applies on the next
		' call without rebuilding this object. A placeholder the stored template lacks is simply
		' skipped by Replace.
		Dim html As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251653546))
		' fillTemplate reads through GetEmployee and GetCompany and never checks for Nothing, so
		' this call depends on validation having passed.
		html = fillTemplate(html)
		Return html
	End Function

	''' <summary>
	''' Each Replace swaps every occurrence of its placeholder, so a token used twice in the
	''' template gets the same value twice. If an inserted value is Nothing, String.Replace removes
	''' the placeholder.
	''' </summary>
	Private Function fillTemplate(ByVal html As String) As String
		' Strings are immutable, so every Replace returns a new string and html must be reassigned
		' each time. Dropping one assignment would silently discard that replacement.
		html = html.Replace(StringTable.Lookup(-1251868297), CStr(GetEmployee().reference))
		html = html.Replace(StringTable.Lookup(-1251868312), GetEmployee().getTitleAndName())
		' processDate is formatted with its own lookup format. This is separate from the format
		' used for the query date text.
		html = html.Replace(StringTable.Lookup(-1251868344), GetEmployee().processDate.ToString(StringTable.Lookup(-1251574787)))
		html = html.Replace(StringTable.Lookup(-1251868377), GetEmployee().nINumber)
		' Only the first nine payments are written. Empty slots are still replaced so that no
		' placeholder remains in the output.
		For paymentIndex As Integer = 0 To 8
			' A count no greater than the index means the slot is past the end of the list. With 5
			' payments, slots 0 to 4 get values and slots 5 to 8 get the fixed fill text.
			If GetEmployee().employeePaymentsForPayslip.Count <= paymentIndex Then
				html = html.Replace(StringTable.Lookup(-1251868399) & paymentIndex & StringTable.Lookup(-1251478114), StringTable.Lookup(-1251824574))
				html = html.Replace(StringTable.Lookup(-1251868401) & paymentIndex & StringTable.Lookup(-1251478114), StringTable.Lookup(-1251824574))
				html = html.Replace(StringTable.Lookup(-1251868421) & paymentIndex & StringTable.Lookup(-1251478114), StringTable.Lookup(-1251824574))
				html = html.Replace(StringTable.Lookup(-1251868458) & paymentIndex & StringTable.Lookup(-1251478114), StringTable.Lookup(-1251824574))
			Else
				html = html.Replace(StringTable.Lookup(-1251868399) & paymentIndex & StringTable.Lookup(-1251478114), GetEmployee().employeePaymentsForPayslip(paymentIndex).Description)
				' Hours and amount share one format lookup, while the rate uses a different one.
				html = html.Replace(StringTable.Lookup(-1251868401) & paymentIndex & StringTable.Lookup(-1251478114), Format(GetEmployee().employeePaymentsForPayslip(paymentIndex).HrsNoCur, StringTable.Lookup(-1251573808)))
				html = html.Replace(StringTable.Lookup(-1251868421) & paymentIndex & StringTable.Lookup(-1251478114), Format(GetEmployee().employeePaymentsForPayslip(paymentIndex).RateAmtCur, StringTable.Lookup(-1251628691)))
				html = html.Replace(StringTable.Lookup(-1251868458) & paymentIndex & StringTable.Lookup(-1251478114), Format(GetEmployee().employeePaymentsForPayslip(paymentIndex).AmtCur, StringTable.Lookup(-1251573808)))
			End If
		Next
		' Holiday taken and entitlement figures are always written, even when zero, and use the
		' shared amount format.
		html = html.Replace(StringTable.Lookup(-1251868468), Format(GetEmployee().holsTakenPlusBooked, StringTable.Lookup(-1251573808)))
		html = html.Replace(StringTable.Lookup(-1251868507), Format(GetEmployee().holsEntitlementPlus, StringTable.Lookup(-1251573808)))
		html = html.Replace(StringTable.Lookup(-1251868514), Format(GetEmployee().employeePaymentSummary.TaxPaid, StringTable.Lookup(-1251573808)))
		html = html.Replace(StringTable.Lookup(-1251868535), Format(GetEmployee().employeePaymentSummary.NationalInsurance, StringTable.Lookup(-1251573808)))
		' A zero amount replaces the whole line with the blank text rather than printing 0. The
		' same rule applies to the student loan, admin fee, cash rounding and pension lines below.
		If GetEmployee().employeePaymentSummary.EePension = 0 Then
			html = html.Replace(StringTable.Lookup(-1251866496), StringTable.Lookup(-1251868574))
		Else
			' An amount line is a label lookup, the formatted value and a closing lookup. Every
			' optional line below ends with that same closing lookup.
			html = html.Replace(StringTable.Lookup(-1251866496), StringTable.Lookup(-1251868624) & Format(GetEmployee().employeePaymentSummary.EePension, StringTable.Lookup(-1251573808)) & StringTable.Lookup(-1251868671))
		End If
		' The test is for exactly zero. A negative student loan amount still produces a line.
		If GetEmployee().employeePaymentSummary.StudentLoan = 0 Then
			html = html.Replace(StringTable.Lookup(-1251866503), StringTable.Lookup(-1251868574))
		Else
			html = html.Replace(StringTable.Lookup(-1251866503), StringTable.Lookup(-1251866640) & Format(GetEmployee().employeePaymentSummary.StudentLoan, StringTable.Lookup(-1251573808)) & StringTable.Lookup(-1251868671))
		End If
		If GetEmployee().employeePaymentSummary.AdminFee = 0 Then
			html = html.Replace(StringTable.Lookup(-1251866544), StringTable.Lookup(-1251868574))
		Else
			html = html.Replace(StringTable.Lookup(-1251866544), StringTable.Lookup(-1251866686) & Format(GetEmployee().employeePaymentSummary.AdminFee, StringTable.Lookup(-1251573808)) & StringTable.Lookup(-1251868671))
		End If
		' Only the first four deductions are written. Unused slots get the blank text.
		For deductionIndex As Integer = 0 To 3
			If GetEmployee().employeeDeductionsForPayslip.Count <= deductionIndex Then
				html = html.Replace(StringTable.Lookup(-1251866546) & deductionIndex & StringTable.Lookup(-1251478114), StringTable.Lookup(-1251868574))
			Else
				' Built from a shared opening lookup, the description, a separator lookup, the
				' formatted amount and the closing lookup. Attachment and pension lines use the
				' same five parts.
				html = html.Replace(StringTable.Lookup(-1251866546) & deductionIndex & StringTable.Lookup(-1251478114), StringTable.Lookup(-1251866733) & GetEmployee().employeeDeductionsForPayslip(deductionIndex).Description & StringTable.Lookup(-1251866752) & Format(GetEmployee().employeeDeductionsForPayslip(deductionIndex).AmtCur, StringTable.Lookup(-1251573808)) & StringTable.Lookup(-1251868671))
			End If
		Next
		' Only the first four attachments are written. Unused slots get the blank text.
		For attachmentIndex As Integer = 0 To 3
			If GetEmployee().employeeAttachments.Count <= attachmentIndex Then
				html = html.Replace(StringTable.Lookup(-1251866588) & attachmentIndex & StringTable.Lookup(-1251478114), StringTable.Lookup(-1251868574))
			Else
				' Attachments use DefaultDescription as the label and TotalAmtDedn as the amount.
				html = html.Replace(StringTable.Lookup(-1251866588) & attachmentIndex & StringTable.Lookup(-1251478114), StringTable.Lookup(-1251866733) & GetEmployee().employeeAttachments(attachmentIndex).DefaultDescription & StringTable.Lookup(-1251866752) & Format(GetEmployee().employeeAttachments(attachmentIndex).TotalAmtDedn, StringTable.Lookup(-1251573808)) & StringTable.Lookup(-1251868671))
			End If
		Next
		' Address lines and the postcode are inserted as they are, with no formatting and no blank
		' check.
		html = html.Replace(StringTable.Lookup(-1251866778), GetEmployee().addressLine1)
		html = html.Replace(StringTable.Lookup(-1251866789), GetEmployee().addressLine2)
		html = html.Replace(StringTable.Lookup(-1251866820), GetEmployee().addressLine3)
		html = html.Replace(StringTable.Lookup(-1251866863), GetEmployee().addressLine4)
		html = html.Replace(StringTable.Lookup(-1251866870), GetEmployee().addressLine5)
		html = html.Replace(StringTable.Lookup(-1251866897), GetEmployee().postCode)
		' Gross, taxable gross and standard NI earnings are always written, even when zero.
		html = html.Replace(StringTable.Lookup(-1251866943), Format(GetEmployee().employeePaymentSummary.TotalGross, StringTable.Lookup(-1251573808)))
		html = html.Replace(StringTable.Lookup(-1251866951), Format(GetEmployee().employeePaymentSummary.GrossForTax, StringTable.Lookup(-1251573808)))
		html = html.Replace(StringTable.Lookup(-1251866985), Format(GetEmployee().employeePaymentSummary.StdNICEarns, StringTable.Lookup(-1251573808)))
		' Brought-forward and carried-forward rounding are checked separately, so either line can
		' appear without the other.
		If GetEmployee().employeePaymentSummary.CashRndBF = 0 Then
			html = html.Replace(StringTable.Lookup(-1251865142), StringTable.Lookup(-1251868574))
		Else
			html = html.Replace(StringTable.Lookup(-1251865142), StringTable.Lookup(-1251866993) & Format(GetEmployee().employeePaymentSummary.CashRndBF, StringTable.Lookup(-1251573808)) & StringTable.Lookup(-1251868671))
		End If
		If GetEmployee().employeePaymentSummary.CashRndCF = 0 Then
			html = html.Replace(StringTable.Lookup(-1251865182), StringTable.Lookup(-1251868574))
		Else
			html = html.Replace(StringTable.Lookup(-1251865182), StringTable.Lookup(-1251867047) & Format(GetEmployee().employeePaymentSummary.CashRndCF, StringTable.Lookup(-1251573808)) & StringTable.Lookup(-1251868671))
		End If
		' Always written, with no zero check, unlike the rounding lines around it.
		html = html.Replace(StringTable.Lookup(-1251865190), StringTable.Lookup(-1251867093) & GetEmployee().directPaymentPeriod & StringTable.Lookup(-1251868671))
		' The employer pension line takes its label from ErPensionText rather than a fixed lookup.
		If GetEmployee().employeePaymentSummary.EmployerPens = 0 Then
			html = html.Replace(StringTable.Lookup(-1251865217), StringTable.Lookup(-1251868574))
		Else
			html = html.Replace(StringTable.Lookup(-1251865217), StringTable.Lookup(-1251866733) & GetEmployee().employeePaymentSummary.ErPensionText & StringTable.Lookup(-1251866752) & Format(GetEmployee().employeePaymentSummary.EmployerPens, StringTable.Lookup(-1251573808)) & StringTable.Lookup(-1251868671))
		End If
		' The future totals are always written. Only the two future pension lines after them are
		' blanked when zero.
		html = html.Replace(StringTable.Lookup(-1251867161), Format(GetEmployee().employeePaymentSummary.FutureTotalGross, StringTable.Lookup(-1251573808)))
		html = html.Replace(StringTable.Lookup(-1251867176), Format(GetEmployee().employeePaymentSummary.FutureTaxGross, StringTable.Lookup(-1251573808)))
		html = html.Replace(StringTable.Lookup(-1251867213), Format(GetEmployee().employeePaymentSummary.FutureTotalTax, StringTable.Lookup(-1251573808)))
		html = html.Replace(StringTable.Lookup(-1251867217), Format(GetEmployee().employeePaymentSummary.FutureStdEarns, StringTable.Lookup(-1251573808)))
		html = html.Replace(StringTable.Lookup(-1251867264), Format(GetEmployee().employeePaymentSummary.FutureNIC, StringTable.Lookup(-1251573808)))
		If GetEmployee().employeePaymentSummary.FutureEmployeePens = 0 Then
			html = html.Replace(StringTable.Lookup(-1251867836), StringTable.Lookup(-1251868574))
		Else
			' Label and amount come from the summary, following the same five-part pattern as the
			' deduction lines.
			html = html.Replace(StringTable.Lookup(-1251867836), StringTable.Lookup(-1251866733) & GetEmployee().employeePaymentSummary.EePensionTdText & StringTable.Lookup(-1251866752) & Format(GetEmployee().employeePaymentSummary.FutureEmployeePens, StringTable.Lookup(-1251573808)) & StringTable.Lookup(-1251868671))
		End If
		If GetEmployee().employeePaymentSummary.FutureEmployerPens = 0 Then
			html = html.Replace(StringTable.Lookup(-1251867842), StringTable.Lookup(-1251868574))
		Else
			html = html.Replace(StringTable.Lookup(-1251867842), StringTable.Lookup(-1251866733) & GetEmployee().employeePaymentSummary.ErPensionTdText & StringTable.Lookup(-1251866752) & Format(GetEmployee().employeePaymentSummary.FutureEmployerPens, StringTable.Lookup(-1251573808)) & StringTable.Lookup(-1251868671))
		End If
		' The company name is the only value fillTemplate takes from the company object.
		html = html.Replace(StringTable.Lookup(-1251867290), GetCompany().name)
		html = html.Replace(StringTable.Lookup(-1251867299), GetEmployee().employeePaymentSummary.TaxCodeFormatted)
		html = html.Replace(StringTable.Lookup(-1251867316), GetEmployee().departmentReference)
		' TaxPeriod is converted with CStr, not Format, so it gets no number formatting.
		html = html.Replace(StringTable.Lookup(-1251867335), CStr(GetEmployee().employeePaymentSummary.TaxPeriod))
		html = html.Replace(StringTable.Lookup(-1251867350), GetEmployee().directPaymentMethod)
		' directPaymentPeriod appears twice in the output: here and inside the period line written
		' earlier.
		html = html.Replace(StringTable.Lookup(-1251867389), GetEmployee().directPaymentPeriod)
		' Rounded net pay uses the same amount format as the other totals.
		html = html.Replace(StringTable.Lookup(-1251867400), Format(GetEmployee().employeePaymentSummary.RndNetPay, StringTable.Lookup(-1251573808)))
		Return html
	End Function

	''' <summary>
	''' Reads one column from the first row of the query result and converts it with CDate. CDate
	''' parses strings using the current culture.
	''' </summary>
	Private Function getFinanceYearEndDate(ByVal therSDA As AdvantageCommonCode.SecureDatabaseAccess) As DateTime
		' Uses the first row of the result and expects at least one row.
		Return CDate(therSDA.executeReadQuery(StringTable.Lookup(-1251867434)).Rows(0)(StringTable.Lookup(-1251644279)))
	End Function

	''' <summary>
	''' Combines the year chosen below with month 4 and day 5. The result is the first 5 April on or
	''' after the finance year end date.
	''' </summary>
	Private Function constructFinancialYearEnd(ByVal therSDA As AdvantageCommonCode.SecureDatabaseAccess) As DateTime
		Dim financialYearEnd As DateTime = getFinanceYearEndDate(therSDA)

		' Sorts the year end by where it falls against 5 April.
		Dim beforeApril As Boolean = financialYearEnd.Month < 4
		Dim inApril As Boolean = financialYearEnd.Month = 4
		' This flag affects the result only in April. In every other month the condition below
		' ignores it.
		Dim earlyInMonth As Boolean = financialYearEnd.Day <= 5

		' The starting value 0 is always overwritten, because one of the two branches always runs.
		Dim payrollStartYear As Integer = 0
		' AndAlso binds tighter than OrElse, so this reads: before April, or in April on day 5 or
		' earlier. A year end of 31 March or 5 April keeps its year, while 6 April or later moves
		' to the next year.
		If beforeApril OrElse inApril AndAlso earlyInMonth Then
			payrollStartYear = financialYearEnd.Year
		Else
			' A year end in month 5 to 12 of year Y gives Y+1, so the result is 5 April of Y+1,
			' after the year end. A year end of 6 to 30 April also moves to the next year.
			payrollStartYear = financialYearEnd.Year + 1
		End If

		' Month and day values 4 and 5 are fixed; the format string decides their order. CDate
		' parses with the current culture, so that order must match it.
		Return CDate(String.Format(StringTable.Lookup(-1251867542), 4, 5, payrollStartYear))
	End Function

	''' <summary>
	''' Every check runs, so one call can show up to three message boxes, one for each failed check.
	''' </summary>
	Private Function validates() As Boolean
		' Starts True. A failed check sets it to False, and nothing sets it back, so any single
		' failure makes the whole result False.
		Dim rv As Boolean = True
		' The not-equal test fails on zero rows and on duplicates alike. Two company rows fail
		' just as no rows do.
		If payrollCompanyTable.Rows.Count <> 1 Then
			MessageBox.Show(StringTable.Lookup(-1251867578))
			rv = False
		End If
		If employeeMainTable.Rows.Count <> 1 Then
			' The message includes the year ident, so it shows which payroll year had the wrong
			' employee row count.
			MessageBox.Show(StringTable.Lookup(-1251867616) & payrollYearIdent & StringTable.Lookup(-1251867624))
			rv = False
		End If
		' Checked independently of the first two tests, so its message can appear together with
		' theirs.
		If employeePaymentSummaryTable.Rows.Count <> 1 Then
			MessageBox.Show(StringTable.Lookup(-1251861507))
			rv = False
		End If
		' Stored by the constructor as hasValidData and never recalculated afterwards.
		Return rv
	End Function

#End Region

End Class
