' Exports payslips as PDFs for employees whose pay date is still unclaimed. ShowPayslips must run
' first: it works out and saves the save folder, creates the subfolder for today's date, opens the
' database access object sda and builds the employee list form frm. The query and export methods
' all rely on those module fields being set. ExportPayslips reads the ticked or all rows from
' frm's grid, renders one PDF per valid employee into payslipFolder, adds a password step where
' one is set, then opens the folder.
#Region "Imports"

Imports AdvantageCommonCode
Imports System.IO

#End Region 'Imports

Module PayslipExport

#Region "Fields"

    ''' <summary>
    ''' Built by ShowPayslips. getEmployees walks its grid, so an export needs this form to exist.
    ''' </summary>
    Private frm As EmployeeListForm = Nothing
    ''' <summary>
    ''' Assigned in advancedPayslipCreatorPreReqsMet. Every query and payslip builder in this module
    ''' goes through it.
    ''' </summary>
    Private sda As SecureDatabaseAccess = Nothing
    Private baseFolder As String = Nothing
    ''' <summary>
    ''' Set to baseFolder plus today's date in yyyy-MM-dd form, so each day's exports land in their
    ''' own subfolder.
    ''' </summary>
    Private payslipFolder As String = Nothing

#End Region 'Fields

#Region "Methods"

    Friend Sub ShowPayslips()
        'Check if the advanced payslip creator  directory exists, if so there are multiple advanced payslip creators in the system and this will cause issues
        If Not advancedPayslipCreatorPreReqsMet() Then
            MessageBox.Show("You currently have 2 advanced payslip creators linked to different sage accounts in the same company.  This is currently unsupported, please contact Sage to discuss options.", "Multiple advanced payslip creators detected", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        ' Pay dates are fetched before the form is built because the form's constructor takes
        ' them. Employees are then loaded for whatever date the combo box starts on.
        Dim unclaimed As DataTable = GetUnclaimedPayDates()
        frm = New EmployeeListForm(unclaimed)
        Dim empList As List(Of Employee) = LoadEmployees(CDate(frm.cboDate.SelectedItem))
        frm.LoadEmployees(empList)
        frm.ShowDialog()
    End Sub

    Private Function advancedPayslipCreatorPreReqsMet() As Boolean
        Dim result As Boolean = False
        'Get the advanced payslip creator named instances server and database
        Dim sql_instance As String = Settings.getValue("sqlinstance" & CompanyKeySuffix.ForSerial(AppEnvironment.Company.GetSerialNumber()))

        ' The setting is keyed by the company serial. An empty value falls back to a default from
        ' the string table.
        baseFolder = Settings.getValue("saveFolder" & CompanyKeySuffix.ForSerial(AppEnvironment.Company.GetSerialNumber()))
        If baseFolder = String.Empty Then
            baseFolder = StringTable.Lookup(-1251801298)
        End If
        ' The [username] placeholder becomes the stored Windows user name, and a trailing
        ' backslash is ensured so that later concatenation yields valid paths. The normalised
        ' value is written back and saved.
        baseFolder = baseFolder.Replace("[username]", Settings.getValue("windowsUsername"))
        If Right(baseFolder, 1) <> "\" Then baseFolder = baseFolder & "\"
        Settings.setValue("saveFolder" & CompanyKeySuffix.ForSerial(AppEnvironment.Company.GetSerialNumber()), baseFolder)
        Settings.saveSettings()
        payslipFolder = baseFolder & Today.ToString("yyyy-MM-dd")
        Try
            ' If this throws a RecoverableException, its message is shown and False is returned,
            ' so ShowPayslips then shows its own warning as well.
            CommonUtilities.EnsureDirectory(payslipFolder)
        Catch ex As RecoverableException
            MessageBox.Show(ex.Message, "Multiple advanced payslip creators detected", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try
        'At this point we know 1 and only 1 expected payslip folder exists.  Now we have to determined if it is linked with the same company database (ex db mean 2 advanced payslip creators with the same company database)

        Dim ex_sql_instance As String
        Dim defaultFound As Boolean = False
        ' If distrib.dll exists under the configured instance path, the named SQLEXPRESS instance
        ' is used. Otherwise the default local instance is used.
        If (File.Exists(sql_instance & "\data\distrib.dll")) Then
            'ex sql server
            defaultFound = True
        End If

        ex_sql_instance = Nothing
        If defaultFound Then
            'Sql server or MSDE
            ex_sql_instance = "localhost\SQLEXPRESS"
        Else
            'sage standard
            ex_sql_instance = "localhost"
        End If

        ' Any exception, including the one thrown for a Nothing result, is only logged. result
        ' stays False and ShowPayslips stops.
        Try
            sda = DatabaseConnector.GetSecureDatabaseAccess(sql_instance, ex_sql_instance)

            If sda Is Nothing Then
                Throw New RecoverableException("Could not create the SecureDatabaseAccess object")
            End If
            result = True
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, "Could not connect to the Advanced Payslip Creator's database: " & ex.ToString, 0, 0, 0)
        End Try
        Return result
    End Function

    Friend Function LoadEmployees(ByVal payDate As Date) As List(Of Employee)
        ' The date is written as yyyy-MM-dd so it matches in SQL. At most 99 rows are returned,
        ' ordered by last name and then first name.
        Dim query As String = "select top 99 * from employees where ASPSLAYPayDate = '" & payDate.ToString("yyyy-MM-dd") & "' order by [Last Name],[First Name]"
        Dim dt As DataTable = sda.executeReadQuery(query)
        Dim result As New List(Of Employee)
        For Each dr As DataRow In dt.Rows
            Dim emp As New Employee(dr)
            result.Add(emp)
        Next
        Return result
    End Function

    Private Function GetUnclaimedPayDates() As DataTable
        ' Returns distinct pay dates on or before today whose claim status is 0 or null. CONVERT
        ' to date ignores the time of day.
        Dim qry As String = "select distinct ASPSLAYPayDate from employees where(CONVERT(date,ASPSLAYPayDate)= CONVERT(date,GETDATE()) OR CONVERT(date,ASPSLAYPayDate)< CONVERT(date,GETDATE())) and (ASPSLAYClaimStaus = 0 OR ASPSLAYClaimStaus is null)"
        Return sda.executeReadQuery(qry)
    End Function

    Friend Sub ExportPayslips(ByVal filterType As ConsolidatedBilling.SelectionMode2, ByVal payDate As Date)
        Dim empList As List(Of Employee) = getEmployees(filterType)
        ' An empty selection throws to the caller instead of producing an empty folder.
        If empList.Count = 0 Then
            Throw New RecoverableException("No employees were found matching the criteria")
        End If

        ' The export and the opening of the folder happen only when ShowDemoWarning returns False.
        If Not OperationMenu.ShowDemoWarning() Then
            createPayslips(empList, payDate)
            Process.Start(payslipFolder)

        End If
    End Sub

    Private Function getEmployees(ByVal filterType As ConsolidatedBilling.SelectionMode2) As List(Of Employee)
        Dim result As New List(Of Employee)
        For Each tr As DataGridViewRow In frm.dgvEmployees.Rows
            Dim dc As DataGridViewCheckBoxCell = tr.Cells(0)
            ' ALL takes every row, while SELECTED takes only rows whose first-column checkbox is
            ' ticked. Each row's Tag holds its Employee.
            If (filterType = ConsolidatedBilling.SelectionMode2.ALL) Or (filterType = ConsolidatedBilling.SelectionMode2.SELECTED And dc.Value) Then
                result.Add(tr.Tag)
            End If
        Next
        Return result
    End Function

    Private Sub createPayslips(ByVal empList As List(Of Employee), ByVal payDate As Date)
        For Each dr As Employee In empList
            Dim adv As New PayslipBuilder(sda, dr.reference, payDate)
            ' Invalid builders are skipped without notice. Each PDF is named after the employee's
            ' upper-cased NI number.
            If adv.IsValid() Then
                Dim payslipHtml As String = adv.GetPayslipHtml()
                Dim employeeNiNumber As String = adv.GetEmployee().nINumber.ToUpper
                Dim fname As String = employeeNiNumber & ".pdf"
                CommissionStatementBuilder.RenderStatementPdf(payslipHtml, payslipFolder, employeeNiNumber, False)
                Dim loc As String = payslipFolder & "\" & employeeNiNumber & ".pdf"
                Dim loc2 As String = payslipFolder & "\" & fname & ".pdf"
                Dim pword As String = adv.GetEmployee().payslipPassword
                ' Runs only for a non-empty password. The tool is given the password, 256, the
                ' rendered file as loc and loc2.
                If pword <> String.Empty Then ResourceFile.RunToolAndReplace(pword, 256, loc, loc2, True)
            End If
        Next
    End Sub

#End Region 'Methods

End Module
