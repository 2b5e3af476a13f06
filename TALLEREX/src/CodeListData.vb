''' <summary>
''' The codes of the code-list edit: each code as read, the code typed for it (its own until
''' changed), its description and its row in the grid.
''' </summary>
Partial Friend Module CodeData

    Friend Codes As New List(Of CodeItem)
    Friend CodeIndex As New Dictionary(Of Integer, CodeItem)

    Partial Friend Class CodeItem
        Friend OriginalCode, NewCode As String
        Friend Position, RowIndex As Integer
    End Class

    ''' <summary>Reads the codes and descriptions of the code table through the open session, in record order.</summary>
    Friend Function LoadCodes(ByVal filter As TALLEREX.Constants.AccountFilter) As List(Of CodeItem)
        Dim records As Object = SageAccountsSession.GetAccountsObject(False, False).CreateObject(StringTable.Lookup(-1251488605))
        Dim items As New List(Of CodeItem)
        records.MoveFirst()
        Do
            Dim code As String = CStr(records.Fields(StringTable.Lookup(-1251569308)).Value)
            items.Add(New CodeItem With {.OriginalCode = code, .NewCode = code, .Description = CStr(records.Fields(StringTable.Lookup(-1251569324)).Value), .Position = items.Count})
        Loop While records.MoveNext
        Return items
    End Function

End Module
