Imports ADODB

''' <summary>
''' Holds one connection and one recordset at a time. Execute must run before any record is read,
''' moved or closed.
''' </summary>
Friend NotInheritable Class LegacyDbReader
    ''' <summary>
    ''' Simple database access through ADO.
    ''' </summary>
    ''' <remarks></remarks>

    Private mCn As Connection = Nothing
    Private mRs As Recordset = Nothing
    Private mTableName As String = Nothing
    Private mFieldNames As List(Of String) = Nothing
    Private mFieldValues As List(Of String) = Nothing
    Private mRawValues As List(Of String) = Nothing

    Friend Sub New(ByVal tableName As String)

        ''' <summary>
        ''' The constructor for the class.
        ''' </summary>
        ''' <param name="tableName">Name of the table to be used.</param>
        ''' <remarks></remarks>

        mTableName = tableName
        mFieldNames = New List(Of String)
        mFieldValues = New List(Of String)
    End Sub

    Friend Sub AddColumn(ByVal raw As String)
        ''' <summary>
        ''' Adds a column to the column list
        ''' </summary>
        ''' <param name="raw"></param>
        ''' <remarks></remarks>

        If mRawValues Is Nothing Then mRawValues = New List(Of String)
        ' The column list is created only here, so at least one column must be added before
        ' Execute runs.
        mRawValues.Add(raw)
    End Sub

    Friend Sub AddFilter(ByVal name As String, ByVal value As String)
        ''' <summary>
        ''' Adds a field name and value to the filter lists
        ''' </summary>
        ''' <param name="name">The field name</param>
        ''' <param name="value">The field value</param>
        ''' <remarks></remarks>

        mFieldNames.Add(name)
        ' Only the value goes into the command text built by Execute, where it is appended as
        ' given.
        mFieldValues.Add(value)
    End Sub

    Friend Sub Execute()
        ''' <summary>
        ''' Builds the command from the columns, the table and the filter values
        ''' and executes it
        ''' </summary>
        ''' <remarks></remarks>

        Connect()
        Dim tempSQL As New Text.StringBuilder(StringTable.Lookup(-1251712062))
        Dim str As String
        ' Columns are joined with commas and no trailing comma. With a single column, no comma is
        ' added.
        For count As Integer = 0 To mRawValues.Count - 1
            If count > 0 Then tempSQL.Append(","c)
            tempSQL.Append(mRawValues(count))
        Next

        tempSQL.Append(StringTable.Lookup(-1251712080) & mTableName)
        ' Each filter value gets the same fixed prefix, in the order the filters were added.
        For Each str In mFieldValues
            tempSQL.Append(StringTable.Lookup(-1251479249) & str)
        Next
        Dim tempString As String = tempSQL.ToString
        Try
            mRs = mCn.Execute(tempString)
        Catch ex As Exception
            Debugger.Break()
            Logger.WriteLog(Logger.LogLevel.ERROR, "Query execution failed: " & ex.ToString, 0, 0, 0)
            mCn.Close()
            Throw
        End Try
    End Sub

    Friend Sub Connect()
        ''' <summary>
        ''' Opens the connection to the database
        ''' </summary>
        ''' <remarks></remarks>

        mCn = New Connection
        Dim tempString As String
        Dim str As String
        Dim companyVersion As Integer = SageAccountsSession.GetCompanyVersion()
        Dim companyPath As String = SageAccountsSession.ReadConfiguredCompanyPath()
        str = SageAccountsSession.ReadCompanyFolder()
        Dim passWord As String = SageAccountsSession.ReadCompanyFolderAlternate()
        tempString = StringTable.Lookup(-1251712120) & companyVersion & StringTable.Lookup(-1251712145) & companyPath
        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251712174), 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251712227) & tempString, 0, 0, 0)
        ' The password is passed to Open but is not written to the log.
        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251712271) & str, 0, 0, 0)
        Try

            mCn.Open(tempString, str, passWord)
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251712286) & ex.ToString, 0, 0, 0)
            ' A failure is logged with the full exception and then rethrown to the caller.
            Throw
        End Try
    End Sub

    Friend Function IsEndOfFile() As Boolean
        ''' <summary>
        ''' Returns whether we're at the end of the records
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>

        IsEndOfFile = mRs.EOF
    End Function

    Friend Function GetFieldValue(ByVal name As String) As Object
        ''' <summary>
        ''' Returns the value of a given field name
        ''' </summary>
        ''' <param name="name">The name of the field to be returned</param>
        ''' <returns>The value of the field</returns>
        ''' <remarks></remarks>

        Dim temp As Object = mRs.Fields(name).Value
        ' DBNull is turned into Nothing, so callers can test the result with Is Nothing.
        If IsDBNull(temp) Then temp = Nothing

        Return temp
    End Function

    Friend Sub MoveToNextRecord()
        ''' <summary>
        ''' Moves the record pointer to the next record
        ''' </summary>
        ''' <remarks></remarks>

        mRs.MoveNext()
    End Sub

    Friend Sub CloseAll()
        ''' <summary>
        ''' Closes the records and the connection
        ''' </summary>
        ''' <remarks></remarks>

        If mRs IsNot Nothing Then mRs.Close()
        ' The recordset, if Execute set one, is closed before its connection.
        mCn.Close()
    End Sub
End Class
