' Stand-in for the maker's database access (not served): a SQL Server database named by server,
' database, user and password, read with queries. getConnection connects to it first; no such server
' exists on this machine, so it stops there.
Imports System.Data
Imports System.Data.SqlClient

Namespace AdvantageCommonCode

    Public NotInheritable Class SecureDatabaseAccess
        Private ReadOnly connectionString As String

        Private Sub New(connectionString As String)
            Me.connectionString = connectionString
        End Sub

        Public Shared Function getConnection(server As String, database As String, user As String, password As String) As SecureDatabaseAccess
            Dim access As New SecureDatabaseAccess(New SqlConnectionStringBuilder With {.DataSource = server, .InitialCatalog = database, .UserID = user, .Password = password}.ConnectionString)
            Using connection As New SqlConnection(access.connectionString)
                connection.Open()
            End Using
            Return access
        End Function

        Public Function executeReadQuery(query As String) As DataTable
            Dim table As New DataTable
            Using connection As New SqlConnection(connectionString), adapter As New SqlDataAdapter(query, connection)
                adapter.Fill(table)
            End Using
            Return table
        End Function
    End Class

End Namespace
