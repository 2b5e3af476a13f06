Friend NotInheritable Class LoggingStub

    ''' <summary>
    ''' Prefixes the message with the area name. The code argument is not used.
    ''' </summary>
    Friend Sub LogEvent(ByVal level As Logger.LogLevel, ByVal area As ProcessMapping.ProcessArea, ByVal message As String, ByVal code As Integer)
        Logger.WriteLog(level, area.ToString() & StringTable.Lookup(-1251484354) & message, 0, 0, 0)
    End Sub

    ''' <summary>Runs the query, with its values, on the program's database connection.</summary>
    Friend Function LookupItem(ByVal key As String, ByVal values As List(Of Object), ByVal index As Integer, ByVal exact As Boolean) As Position
        DatabaseConnector.ReadTable(key, values)
        Return Nothing
    End Function

    ''' <summary>The rows the query, with its values, reads on the program's database connection.</summary>
    Friend Function LoadTable(ByVal query As String, ByVal values As List(Of Object), ByVal index As Integer) As DataTable
        Return DatabaseConnector.ReadTable(query, values)
    End Function

End Class
