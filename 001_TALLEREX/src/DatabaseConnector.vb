Imports System.Data.SqlClient

''' <summary>
''' The program's connection to the company's SQL Server database.
''' </summary>
Friend Module DatabaseConnector

    Private connection As SqlConnection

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

    Friend Sub Disconnect()
        If connection IsNot Nothing Then
            connection.Dispose()
            connection = Nothing
        End If
    End Sub

End Module
