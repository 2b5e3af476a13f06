''' <summary>
''' The program's own text table. The table itself is not part of the source, so each lookup
''' hands back a stable placeholder made from the number alone.
''' </summary>
Friend Module StringTable

    Friend Function Lookup(ByVal id As Integer) As String
        Return id.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    Friend Function GetString(ByVal id As Integer) As String
        Return Lookup(id)
    End Function

End Module

''' <summary>
''' The same table as StringTable, under the name some parts of the program use.
''' </summary>
Friend Module StringLookup

    Friend Function Lookup(ByVal id As Integer) As String
        Return StringTable.Lookup(id)
    End Function

    Friend Function GetString(ByVal id As Integer) As String
        Return StringTable.Lookup(id)
    End Function

End Module
