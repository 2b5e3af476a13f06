Friend NotInheritable Class LoggingStub

    ''' <summary>
    ''' Prefixes the message with the area name. The code argument is not used.
    ''' </summary>
    Friend Sub LogEvent(ByVal level As Logger.LogLevel, ByVal area As ProcessMapping.ProcessArea, ByVal message As String, ByVal code As Integer)
        Logger.WriteLog(level, area.ToString() & StringTable.Lookup(-1251484354) & message, 0, 0, 0)
    End Sub

    Friend Function LookupItem(ByVal key As String, ByVal values As List(Of Object), ByVal index As Integer, ByVal exact As Boolean) As Position
        Return Nothing
    End Function

    Friend Function LoadTable(ByVal query As String, ByVal values As List(Of Object), ByVal index As Integer) As DataTable
        Return Nothing
    End Function

End Class
