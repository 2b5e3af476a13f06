Imports System.Data.SqlClient

''' <summary>
''' The program's connection to the company's SQL Server database.
''' </summary>
Friend Module DatabaseConnector

    ''' <summary>How often a connection is tried, and how long to wait between tries.</summary>
    Friend Const MaxAttempts As Integer = 3
    Friend Const RetryDelaySeconds As Integer = 5

    Private connection As SqlConnection

    ''' <summary>Connects to the database named by dataPath (server\database) as the user.</summary>
    Friend Sub Connect(ByVal dataPath As String, ByVal userName As String, ByVal password As String)
        Disconnect()
        Dim parts As String() = dataPath.Split("\"c)
        Dim builder As New SqlConnectionStringBuilder With {.DataSource = parts(0), .UserID = userName, .Password = password}
        If parts.Length > 1 Then builder.InitialCatalog = parts(parts.Length - 1)
        connection = New SqlConnection(builder.ConnectionString)
        connection.Open()
    End Sub

    ''' <summary>Connects again to the database on the server, as the user, or with Windows sign-in when no user is set.</summary>
    Friend Sub Restore(ByVal serverName As String, ByVal databaseName As String, ByVal userName As String)
        Disconnect()
        Dim builder As New SqlConnectionStringBuilder With {.DataSource = serverName, .InitialCatalog = databaseName}
        If String.IsNullOrEmpty(userName) Then
            builder.IntegratedSecurity = True
        Else
            builder.UserID = userName
        End If
        connection = New SqlConnection(builder.ConnectionString)
        connection.Open()
    End Sub

    ''' <summary>Connects to the company's database as its settings name it, as the exclusive runs do; a
    ''' connection that cannot be made stops the job with the failure's message.</summary>
    Friend Sub ConnectToCompanyDatabase()
        Dim suffix As String = CompanyKeySuffix.ForCompany(AppEnvironment.Company.GetId())
        Try
            Connect(AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251539496) & suffix), AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251539552) & suffix), AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251539582) & suffix))
        Catch ex As Exception
            Disconnect()
            Throw New AdvantageCommonCode.RecoverableException(ex.Message)
        End Try
    End Sub

    Friend Sub Disconnect()
        If connection IsNot Nothing Then
            connection.Dispose()
            connection = Nothing
        End If
    End Sub

    ''' <summary>The payslip creator's database: on the local server named (the instance folder's name is
    ''' the database), with Windows sign-in.</summary>
    Friend Function GetSecureDatabaseAccess(ByVal sqlInstance As String, ByVal serverName As String) As AdvantageCommonCode.SecureDatabaseAccess
        Return AdvantageCommonCode.SecureDatabaseAccess.getConnection(serverName, IO.Path.GetFileName(sqlInstance.TrimEnd("\"c)), String.Empty, String.Empty)
    End Function

    ''' <summary>The database named by dataPath (server\database); connectionType names how it is reached.</summary>
    Friend Function Connect(ByVal dataPath As String, ByVal connectionType As String) As AdvantageCommonCode.SecureDatabaseAccess
        Dim parts As String() = dataPath.Split("\"c)
        Return AdvantageCommonCode.SecureDatabaseAccess.getConnection(parts(0), parts(parts.Length - 1), String.Empty, String.Empty)
    End Function

    ''' <summary>Today's date on the database server.</summary>
    Friend Function getCurrentDate() As Date
        Using command As New SqlCommand("SELECT CONVERT(date, GETDATE())", connection)
            Return CDate(command.ExecuteScalar())
        End Using
    End Function

    ''' <summary>Posts the summary's rate lines (reference, rate, units) as one person's timesheet for the
    ''' period; True when every line was written.</summary>
    Friend Function isLegal(ByVal summary As TimesheetRateSummary) As Boolean
        Dim written As Integer = 0
        For Each line In summary.GetSummaries()
            Using command As New SqlCommand("INSERT INTO Timesheets (PayrollReference, PeriodStart, RateReference, Rate, Units) VALUES (@payroll, @start, @reference, @rate, @units)", connection)
                command.Parameters.AddWithValue("@payroll", summary.GetPeriodLabel())
                command.Parameters.AddWithValue("@start", summary.GetPeriodStart())
                command.Parameters.AddWithValue("@reference", line.GetAccountRef())
                command.Parameters.AddWithValue("@rate", line.GetCreditLimit())
                command.Parameters.AddWithValue("@units", line.GetBalance())
                written += command.ExecuteNonQuery()
            End Using
        Next
        Return written = summary.GetSummaries().Count
    End Function

    ''' <summary>The payroll database's companies.</summary>
    Friend Function GetCompanies() As List(Of PayrollCompany)
        Return ReadRows("SELECT * FROM Company").Select(Function(row) New PayrollCompany(row)).ToList()
    End Function

    ''' <summary>The payroll database's employees.</summary>
    Friend Function GetEmployees() As List(Of Employee)
        Return ReadRows("SELECT * FROM Employees").Select(Function(row) New Employee(row)).ToList()
    End Function

    Private Function ReadRows(ByVal query As String) As IEnumerable(Of DataRow)
        Return ReadTable(query, Nothing).Rows.Cast(Of DataRow)()
    End Function

    ''' <summary>The rows the query gives, its values passed in order as @0, @1, …; the company's database
    ''' is connected first when no connection is open.</summary>
    Friend Function ReadTable(ByVal query As String, ByVal values As List(Of Object)) As DataTable
        If connection Is Nothing Then ConnectToCompanyDatabase()
        Dim table As New DataTable
        Using adapter As New SqlDataAdapter(query, connection)
            For i As Integer = 0 To If(values Is Nothing, 0, values.Count) - 1
                adapter.SelectCommand.Parameters.AddWithValue("@" & i, values(i))
            Next
            adapter.Fill(table)
        End Using
        Return table
    End Function

End Module
