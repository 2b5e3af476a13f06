' Maps each cell position in a row to a name string by reading one late-bound property from each
' cell's value and matching it against StringTable entries. Positions whose value matches no
' entry, or matches a branch with no Add, get no entry, so the result can be sparse or empty.
Imports AdvantageCommonCode

Partial Module CellClassifier
    ''' <summary>
    ''' The result is keyed by each cell's zero-based position in c.cells, not by any column
    ''' identifier.
    ''' </summary>
    Private Function BuildCellTypeNames(ByVal c As SpreadsheetRow) As Dictionary(Of Integer, String)
        Dim column As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)
        Dim f As Integer
        Dim cb As Object
        ' An empty row skips the loop and returns an empty dictionary.
        For f = 0 To c.cells.Count - 1
            ' CallByName reads the property whose name is StringTable.Lookup(-1251729087). A cell
            ' value lacking that property makes the call throw. Because cb is Object, each
            ' comparison below is late-bound.
            cb = CallByName(c.cells.Item(f).cellValue, StringTable.Lookup(-1251729087), CallType.Get)
            ' The first matching branch wins, and f is distinct per iteration, so Add never meets
            ' a duplicate key. Pairs joined by OrElse give two input values the same name.
            If cb = StringTable.Lookup(-1251729097) OrElse cb = StringTable.Lookup(-1251729108) Then
                column.Add(f, StringTable.Lookup(-1251729127))
            ElseIf cb = StringTable.Lookup(-1251729153) OrElse cb = StringTable.Lookup(-1251729173) Then
                column.Add(f, StringTable.Lookup(-1251729192))
            ElseIf cb = StringTable.Lookup(-1251729242) Then
                column.Add(f, StringTable.Lookup(-1251711605))
            ElseIf cb = StringTable.Lookup(-1251729251) Then
            ElseIf cb = StringTable.Lookup(-1251729295) Then
            ElseIf cb = StringTable.Lookup(-1251729311) Then
            ElseIf cb = StringTable.Lookup(-1251729325) OrElse cb = StringTable.Lookup(-1251729356) Then
                column.Add(f, StringTable.Lookup(-1251721143))
            ElseIf cb = StringTable.Lookup(-1251729373) Then
            ElseIf cb = StringTable.Lookup(-1251729382) Then
            ElseIf cb = StringTable.Lookup(-1251727363) Then
            ElseIf cb = StringTable.Lookup(-1251727380) Then
            ElseIf cb = StringTable.Lookup(-1251727400) Then
            ElseIf cb = StringTable.Lookup(-1251727427) Then
            ElseIf cb = StringTable.Lookup(-1251727468) Then
            ElseIf cb = StringTable.Lookup(-1251727475) Then
            ElseIf cb = StringTable.Lookup(-1251727494) Then
            ElseIf cb = StringTable.Lookup(-1251727530) OrElse cb = StringTable.Lookup(-1251486272) Then
                column.Add(f, StringTable.Lookup(-1251728821))
            ElseIf cb = StringTable.Lookup(-1251727540) Then
            ElseIf cb = StringTable.Lookup(-1251727557) Then
            ElseIf cb = StringTable.Lookup(-1251727588) OrElse cb = StringTable.Lookup(-1251727626) Then
                column.Add(f, StringTable.Lookup(-1251729034))
            ElseIf cb = StringTable.Lookup(-1251727639) Then
            ElseIf cb = StringTable.Lookup(-1251727680) OrElse cb = StringTable.Lookup(-1251727694) Then
                column.Add(f, StringTable.Lookup(-1251728876))
            ElseIf cb = StringTable.Lookup(-1251727712) OrElse cb = StringTable.Lookup(-1251727716) Then
                column.Add(f, StringTable.Lookup(-1251728907))
            ElseIf cb = StringTable.Lookup(-1251727732) OrElse cb = StringTable.Lookup(-1251727748) Then
                column.Add(f, StringTable.Lookup(-1251728940))
            ElseIf cb = StringTable.Lookup(-1251727776) OrElse cb = StringTable.Lookup(-1251727780) Then
                column.Add(f, StringTable.Lookup(-1251728949))
            ElseIf cb = StringTable.Lookup(-1251727796) Then
            ElseIf cb = StringTable.Lookup(-1251727822) Then
            ElseIf cb = StringTable.Lookup(-1251727830) OrElse cb = StringTable.Lookup(-1251727859) Then
                column.Add(f, StringTable.Lookup(-1251728982))
            ElseIf cb = StringTable.Lookup(-1251727877) Then
            ElseIf cb = StringTable.Lookup(-1251727912) Then
            ElseIf cb = StringTable.Lookup(-1251727939) Then
            End If
        Next f
        ' For example, three cells where only cell 1 matches an adding branch give a dictionary
        ' holding key 1 only.
        Return column
    End Function
End Module
