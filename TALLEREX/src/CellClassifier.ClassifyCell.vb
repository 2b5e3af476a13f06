Partial Module CellClassifier

#Region "Spreadsheet Translation"

    ''' <summary>
    ''' Finds the code column in the row, matches that cell's value against the known codes and
    ''' returns a descriptor holding the categories registered for it. An empty cell gives a
    ''' descriptor with no entries, and an unknown code throws instead of returning.
    ''' </summary>
    Private Function ClassifyCell(ByVal row As AdvantageCommonCode.SpreadsheetRow, ByVal columnNames As Dictionary(Of Integer, String)) As CellDescriptor
        ' Only read once columnFound is True. A key of 0 is a real column, so testing columnNumber
        ' for 0 could not tell a match in column 0 from no match; the separate flag keeps the two
        ' apart.
        Dim columnNumber As Integer
        Dim columnFound As Boolean = False
        ' Dictionary enumeration order is not specified, so if two columns carry the matching
        ' name, which one is used is not fixed. The loop stops at the first match.
        For Each currentKey As Integer In columnNames.Keys
            ' This calls Equals on the stored name, so a name of Nothing in any entry visited
            ' before the match throws. The comparison is the ordinal, case-sensitive
            ' String.Equals.
            If columnNames(currentKey).Equals(StringTable.Lookup(-1251728821)) Then
                ' The stored value is the dictionary key, which is the index later used on
                ' row.cells. The lookup sits inside the loop, so each key visited costs one
                ' StringTable.Lookup call. If the code column is the fifth key enumerated, the
                ' header scan makes five lookups before any cell is read.
                columnNumber = currentKey
                columnFound = True
                ' Leaving here keeps the first matching key; without Exit For, a later column with
                ' the same name would overwrite columnNumber.
                Exit For
            End If
        Next
        ' A header without the code column fails here, before any cell of the row is touched. The
        ' caller gets the same RecoverableException type as for an unknown code, but with a fixed
        ' message.
        If Not columnFound Then
            Throw New AdvantageCommonCode.RecoverableException("The code column was not found in the header row.")
        End If

        ' Declared as Object because the value comes from late-bound CallByName calls. As a
        ' result, each "=" comparison below is resolved at run time.
        Dim fieldValue As Object
        ' Created before the empty-cell check so the caller always gets a descriptor back, even
        ' when nothing is registered into it.
        Dim returnValue As New CellDescriptor
        ' A cell whose value is Nothing is skipped without error. The row must still have a cell
        ' at columnNumber for this test to run.
        If Not (row.cells(columnNumber).cellValue Is Nothing) Then
            ' Reads two members in turn, the second one on the result of the first, with the
            ' member names taken from the string table. If either member is missing on the runtime
            ' type, CallByName fails here at run time rather than at compile time.
            fieldValue = CallByName(CallByName(row.cells(columnNumber).cellValue, StringTable.Lookup(-1251500961), CallType.Get), StringTable.Lookup(-1251727967), CallType.Get)
            ' The branches are tested in order and the chain stops at the first match. If two
            ' lookups return the same text, only the earlier branch can run for it. Each step
            ' makes a new StringTable.Lookup call, so a code far down the chain costs one lookup
            ' and comparison for every branch above it.
            If fieldValue = StringTable.Lookup(-1251727977) Then
                ' CType from Integer to an enum does not check that the number is a defined member
                ' of CellType, so each literal here is passed on as written. Many codes share the
                ' same number, which gives several codes the same category.
                RegisterCodeEntries(returnValue, CType(16, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251727973) Then
                ' Comparison 2 of the chain, so a value matching here has cost two chain lookups
                ' on top of the header scan and the two member-name lookups that produced
                ' fieldValue. This branch and the two after it register CellType 77. The same
                ' value is registered by keys -1251722339, -1251722368, -1251722383, -1251739482,
                ' -1251738040, -1251750945 and -1251751020, so a change to how 77 is handled
                ' touches all those codes too.
                RegisterCodeEntries(returnValue, CType(77, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251727973) Then
                RegisterCodeEntries(returnValue, CType(77, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251727985) Then
                ' Every branch in the chain passes Nothing as the third argument to
                ' RegisterCodeEntries, so the CellType value is the only thing that distinguishes
                ' one branch's effect from another's. A key can be tested at any position in the
                ' chain without changing the descriptor it yields, as long as no earlier lookup
                ' returns the same text.
                RegisterCodeEntries(returnValue, CType(77, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728013) Then
                ' Comparison 5, CellType 25. Because fieldValue is an Object, every test compares
                ' late-bound. If the member read for fieldValue yields a number rather than text,
                ' each lookup string is converted to a number for the comparison, and a lookup
                ' text that is not numeric makes that conversion throw InvalidCastException
                ' instead of falling through. Other keys for 25 appear from comparison 323 onward.
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728025) Then
                ' Comparisons 6 to 8 register CellType 15, a value that recurs in small groups and
                ' single branches throughout the chain. Adjacent placement does not matter for the
                ' result: each branch only adds its own entry, so three keys in a row with the
                ' same value behave exactly like three scattered ones.
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728021) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728034) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728051) Then
                ' Comparisons 9 to 11 register CellType 0. The chain treats 0 like any other value
                ' and still calls RegisterCodeEntries with it, whereas an empty cell never reaches
                ' that call. A code mapped to 0 and an empty cell therefore take different paths
                ' even though neither names a non-zero category.
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728080) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728089) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728086) Then
                ' Comparison 12, CellType 98. The only other keys for 98 are -1251752864,
                ' -1251752889, -1251746989 and -1251747090, at comparisons 873, 874, 883 and 887.
                ' Those codes make over seventy times as many chain lookups as this one to land in
                ' the same category.
                RegisterCodeEntries(returnValue, CType(98, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728103) Then
                RegisterCodeEntries(returnValue, CType(56, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728116) Then
                ' Comparison 14, CellType 96, whose other keys sit at comparisons 110, 137, 281,
                ' 573 to 575, 629 and 630. Moving one of those branches nearer the top would
                ' shorten its own path, while every branch it jumps over would cost one more
                ' lookup.
                RegisterCodeEntries(returnValue, CType(96, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728141) Then
                ' Comparison 15, CellType 55. The remaining keys for 55 sit together near the end,
                ' at comparisons 601 to 604 and 606, broken only by a CellType 56 branch at 605.
                RegisterCodeEntries(returnValue, CType(55, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728154) Then
                ' Comparisons 16 and 17 register CellType 29. The value returns singly at
                ' comparison 459 and in runs at 484 to 487, 523 to 528 and 614 to 616, so codes
                ' sharing this category are spread over about six hundred tests.
                RegisterCodeEntries(returnValue, CType(29, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728172) Then
                RegisterCodeEntries(returnValue, CType(29, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728166) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728219) Then
                ' Comparison 19, CellType 16, the value the first comparison in the chain also
                ' registers; the code tested first is the cheapest possible match, at one chain
                ' lookup. The other keys for 16 are at comparisons 274, 277 and 283.
                RegisterCodeEntries(returnValue, CType(16, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728216) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728225) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728241) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728260) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728275) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728292) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728307) Then
                ' Comparisons 26 and 27 register CellType 44, and 28 registers 46. The two values
                ' stay close throughout: 44 returns at 363, 367, 412, 413, 415, 479 and 570, and
                ' 46 at 364, 365, 414, 416, 417 and 581, alternating between comparisons 412 and
                ' 417.
                RegisterCodeEntries(returnValue, CType(44, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728333) Then
                RegisterCodeEntries(returnValue, CType(44, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728351) Then
                RegisterCodeEntries(returnValue, CType(46, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728361) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251728380) Then
                ' Comparison 30 is the first of many branches for CellType 61. Unlike most values,
                ' 61 seldom forms a run; it is usually a lone branch between runs of other values,
                ' as at comparison 328 between two runs of 25 and at 422 among the branches for
                ' 51.
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722249) Then
                ' Comparisons 31, 33 and 34 register CellType 47, with a 0 at 32 between them.
                ' Since 47 comes back at 366, 373, 375, 432, 444 and 585 to 587, grouping codes by
                ' category means looking across the whole chain, not just at nearby branches.
                RegisterCodeEntries(returnValue, CType(47, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722265) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722284) Then
                RegisterCodeEntries(returnValue, CType(47, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722278) Then
                RegisterCodeEntries(returnValue, CType(47, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722296) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722306) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722321) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722339) Then
                ' Comparisons 38 to 40 form the second group for CellType 77, after comparisons 2
                ' to 4. A value matching the last of them has made forty chain lookups.
                RegisterCodeEntries(returnValue, CType(77, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722368) Then
                RegisterCodeEntries(returnValue, CType(77, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722383) Then
                RegisterCodeEntries(returnValue, CType(77, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722394) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722412) Then
                ' Comparisons 42 and 43 register CellType 11; its only other keys are at
                ' comparisons 234 to 236, so exactly five codes lead to it.
                RegisterCodeEntries(returnValue, CType(11, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722428) Then
                RegisterCodeEntries(returnValue, CType(11, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722422) Then
                ' Comparisons 44 and 45 register CellType 56. Its nine keys are at comparisons 13,
                ' 44, 45, 241, 392, 605, 607, 672 and 788, never more than two in a row.
                RegisterCodeEntries(returnValue, CType(56, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722437) Then
                RegisterCodeEntries(returnValue, CType(56, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722455) Then
                ' Comparison 46 registers CellType 14, and the next registers 13. Both return
                ' together between comparisons 248 and 267: 13 at 248, a run of ten 14s at 252 to
                ' 261, then 13 again at 264 to 267.
                RegisterCodeEntries(returnValue, CType(14, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722466) Then
                RegisterCodeEntries(returnValue, CType(13, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722481) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722500) Then
                ' Comparisons 48 to 51 register CellType 15 four times. A code matching the last
                ' has made 51 chain lookups, on top of the header-scan lookups and the two
                ' member-name lookups made before the chain starts.
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722536) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722551) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722561) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722579) Then
                ' Comparisons 53 to 61 are a run of nine CellType 0 branches. Inserting or
                ' removing a branch above any code changes that code's cost by one lookup but
                ' never its result, provided the inserted lookup does not return the same text as
                ' a later one.
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722605) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722623) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722636) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722630) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722648) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722657) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722686) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722703) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722716) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722752) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722772) Then
                ' Comparisons 64, 65 and 66 register CellType 49, 50 and 48 in that order. No
                ' other branch registers any of these three values, so each of these keys is the
                ' only code that reaches its category in this method.
                RegisterCodeEntries(returnValue, CType(49, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722808) Then
                RegisterCodeEntries(returnValue, CType(50, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722859) Then
                RegisterCodeEntries(returnValue, CType(48, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722870) Then
                ' Comparisons 67 to 70 alternate CellType 9 and 93. The largest block for 93 comes
                ' much later, twenty in a row at comparisons 832 to 851, and 93 is also what the
                ' last comparison of the chain, 892, registers.
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722921) Then
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722954) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722986) Then
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723019) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723055) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723082) Then
                ' Comparisons 73 to 75 register CellType 43. Its only other keys form a run of
                ' seven at comparisons 563 to 569, so ten codes share it in all.
                RegisterCodeEntries(returnValue, CType(43, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723104) Then
                RegisterCodeEntries(returnValue, CType(43, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723118) Then
                RegisterCodeEntries(returnValue, CType(43, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723124) Then
                ' Comparison 76 registers CellType 9, which appears here as a single branch
                ' between 43 and 15, as it does at 79 between two 0s.
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723167) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723182) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723204) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723243) Then
                ' Comparisons 80 to 90 are eleven CellType 0 branches in a row. A code matching
                ' the last of them has cost ninety chain lookups.
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721232) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721238) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721289) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721328) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721347) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721377) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721422) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721455) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721481) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721520) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721521) Then
                ' Comparisons 91 to 96 register CellType 15 six times in a row, one of the longer
                ' groups for that value.
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721568) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721569) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721591) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721602) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721620) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721659) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721689) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721709) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721743) Then
                ' Comparisons 100 to 108 register CellType 4 nine times in a row, after a single 4
                ' at comparison 98 and a 15 at 99. 4 keeps recurring in groups down to comparisons
                ' 867 to 870.
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721750) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721790) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721796) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721814) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721849) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721870) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721876) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721893) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721924) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721953) Then
                ' Comparison 110 registers CellType 96 between two 0 branches; it is the second
                ' key for 96 after comparison 14.
                RegisterCodeEntries(returnValue, CType(96, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251721988) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722025) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722039) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722065) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722107) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722125) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722157) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722178) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251722215) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724294) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724324) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724361) Then
                ' Comparison 122 registers CellType 3. With comparisons 125 to 130, these are the
                ' only seven keys for 3, and the two branches between, at 123 and 124, register 4.
                RegisterCodeEntries(returnValue, CType(3, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724384) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724390) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724432) Then
                RegisterCodeEntries(returnValue, CType(3, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724435) Then
                RegisterCodeEntries(returnValue, CType(3, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724454) Then
                RegisterCodeEntries(returnValue, CType(3, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724484) Then
                RegisterCodeEntries(returnValue, CType(3, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724502) Then
                RegisterCodeEntries(returnValue, CType(3, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724529) Then
                RegisterCodeEntries(returnValue, CType(3, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724569) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724580) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724613) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724653) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724681) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724694) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724728) Then
                RegisterCodeEntries(returnValue, CType(96, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724754) Then
                ' Comparisons 138 to 143 register CellType 4 six times, following five 4s at 132
                ' to 136 and a 96 at 137.
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724793) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724831) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724834) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724872) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724901) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724955) Then
                ' Comparison 144 registers CellType 9 as a single branch between a run of 4s and a
                ' 0.
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724988) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724995) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251725031) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251725084) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251725117) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251725137) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251725170) Then
                ' Comparisons 151 to 161 are eleven CellType 0 branches in a row, the same length
                ' as the run at 80 to 90.
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251725201) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251725246) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251725249) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251725289) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251725297) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723286) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723340) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723372) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723377) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723424) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723449) Then
                RegisterCodeEntries(returnValue, CType(27, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723481) Then
                RegisterCodeEntries(returnValue, CType(27, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723501) Then
                ' Comparisons 164 to 175 register CellType 5 twelve times in a row. The next
                ' branch registers 34 and the one after it 5 again, so one code for a different
                ' category sits inside the group for 5.
                RegisterCodeEntries(returnValue, CType(5, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723521) Then
                RegisterCodeEntries(returnValue, CType(5, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723565) Then
                RegisterCodeEntries(returnValue, CType(5, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723593) Then
                RegisterCodeEntries(returnValue, CType(5, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723606) Then
                RegisterCodeEntries(returnValue, CType(5, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723639) Then
                RegisterCodeEntries(returnValue, CType(5, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723665) Then
                RegisterCodeEntries(returnValue, CType(5, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723699) Then
                RegisterCodeEntries(returnValue, CType(5, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723741) Then
                RegisterCodeEntries(returnValue, CType(5, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723775) Then
                RegisterCodeEntries(returnValue, CType(5, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723801) Then
                RegisterCodeEntries(returnValue, CType(5, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723835) Then
                RegisterCodeEntries(returnValue, CType(5, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723853) Then
                RegisterCodeEntries(returnValue, CType(34, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723888) Then
                RegisterCodeEntries(returnValue, CType(5, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723904) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723910) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723941) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251723976) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724003) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724048) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724065) Then
                RegisterCodeEntries(returnValue, CType(5, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724110) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724119) Then
                ' Comparison 186 registers CellType 54. The only other keys for 54 are at
                ' comparison 596 and the branch at 579, where 54 is the second of two entries.
                RegisterCodeEntries(returnValue, CType(54, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724141) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724170) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724190) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724217) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724250) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251724262) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734555) Then
                ' Comparisons 193 to 197 register CellType 0 five times in a row.
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734586) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734598) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734627) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734658) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734702) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734727) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734758) Then
                ' Comparisons 200 to 217 register CellType 6 eighteen times in a row, after a
                ' single 6 at 187. A code matching the last of them makes 217 chain lookups.
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734786) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734843) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734853) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734887) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734914) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734948) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734980) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735011) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735054) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735085) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735119) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735151) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735182) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735202) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735237) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735292) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735327) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735358) Then
                ' Comparison 218 registers CellType 57, and 219 and 220 register 8 and 7; no other
                ' branch registers 8 or 7. 57 returns at comparisons 251, 608 and 611.
                RegisterCodeEntries(returnValue, CType(57, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735391) Then
                RegisterCodeEntries(returnValue, CType(8, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735421) Then
                RegisterCodeEntries(returnValue, CType(7, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735451) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735482) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735513) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735523) Then
                ' Comparison 224 registers CellType 66, which returns only at 663, 668 and 772.
                RegisterCodeEntries(returnValue, CType(66, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735542) Then
                ' Comparisons 225 to 230 register CellType 0 six times in a row.
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733526) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733553) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733590) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733647) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733680) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733699) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733732) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733764) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733786) Then
                RegisterCodeEntries(returnValue, CType(11, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733806) Then
                RegisterCodeEntries(returnValue, CType(11, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733814) Then
                RegisterCodeEntries(returnValue, CType(11, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733854) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733857) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733895) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733921) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733960) Then
                RegisterCodeEntries(returnValue, CType(56, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733989) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734021) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734053) Then
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734095) Then
                ' Comparisons 245 and 246 are the only keys for CellType 12.
                RegisterCodeEntries(returnValue, CType(12, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734100) Then
                RegisterCodeEntries(returnValue, CType(12, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734137) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734169) Then
                RegisterCodeEntries(returnValue, CType(13, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734178) Then
                ' Comparison 249 registers CellType 89. Its other seven keys form a run at
                ' comparisons 857 to 863, more than six hundred tests further on.
                RegisterCodeEntries(returnValue, CType(89, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734212) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734254) Then
                RegisterCodeEntries(returnValue, CType(57, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734259) Then
                RegisterCodeEntries(returnValue, CType(14, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734280) Then
                RegisterCodeEntries(returnValue, CType(14, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734308) Then
                RegisterCodeEntries(returnValue, CType(14, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734347) Then
                RegisterCodeEntries(returnValue, CType(14, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734360) Then
                RegisterCodeEntries(returnValue, CType(14, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734409) Then
                RegisterCodeEntries(returnValue, CType(14, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734446) Then
                RegisterCodeEntries(returnValue, CType(14, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734475) Then
                RegisterCodeEntries(returnValue, CType(14, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251734505) Then
                RegisterCodeEntries(returnValue, CType(14, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736588) Then
                RegisterCodeEntries(returnValue, CType(14, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736623) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736655) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736682) Then
                RegisterCodeEntries(returnValue, CType(13, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736715) Then
                RegisterCodeEntries(returnValue, CType(13, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736724) Then
                RegisterCodeEntries(returnValue, CType(13, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736765) Then
                RegisterCodeEntries(returnValue, CType(13, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736788) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736807) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736838) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736890) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736926) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736945) Then
                ' CellType 10 is never registered by two neighbouring branches: its seven keys are
                ' at comparisons 273, 289, 503, 618, 684, 735 and 767, each between branches for
                ' other values.
                RegisterCodeEntries(returnValue, CType(10, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736981) Then
                RegisterCodeEntries(returnValue, CType(16, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737024) Then
                RegisterCodeEntries(returnValue, CType(5, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737054) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737073) Then
                RegisterCodeEntries(returnValue, CType(16, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737120) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737139) Then
                ' Comparison 279 registers CellType 1, whose only other keys are at comparisons
                ' 571 and 572.
                RegisterCodeEntries(returnValue, CType(1, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737176) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737227) Then
                RegisterCodeEntries(returnValue, CType(96, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737264) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737284) Then
                RegisterCodeEntries(returnValue, CType(16, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737327) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737347) Then
                ' Comparisons 285 to 287 and 290 are the only four keys for CellType 17; the two
                ' branches between them register 0 and 10.
                RegisterCodeEntries(returnValue, CType(17, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737391) Then
                RegisterCodeEntries(returnValue, CType(17, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737422) Then
                RegisterCodeEntries(returnValue, CType(17, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737454) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737476) Then
                RegisterCodeEntries(returnValue, CType(10, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737512) Then
                RegisterCodeEntries(returnValue, CType(17, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737544) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737593) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735559) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735589) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735642) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735679) Then
                ' Comparisons 296 and 297 start the branches for CellType 20, which continue at
                ' 299, 301, 303, 306, 307 and 311. Single branches for 18, 19 and 21 sit between
                ' them at 300, 302 and 304, and none of those three values has another key in the
                ' chain.
                RegisterCodeEntries(returnValue, CType(20, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735681) Then
                RegisterCodeEntries(returnValue, CType(20, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735725) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735753) Then
                RegisterCodeEntries(returnValue, CType(20, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735791) Then
                RegisterCodeEntries(returnValue, CType(18, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735817) Then
                RegisterCodeEntries(returnValue, CType(20, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735831) Then
                RegisterCodeEntries(returnValue, CType(19, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735862) Then
                RegisterCodeEntries(returnValue, CType(20, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735916) Then
                RegisterCodeEntries(returnValue, CType(21, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735948) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251735981) Then
                RegisterCodeEntries(returnValue, CType(20, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736016) Then
                RegisterCodeEntries(returnValue, CType(20, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736042) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736056) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736107) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736143) Then
                RegisterCodeEntries(returnValue, CType(20, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736152) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736177) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736210) Then
                ' Comparisons 314 and 315 register CellType 34. Its other keys are at 176, 546,
                ' 651, 652 and 785.
                RegisterCodeEntries(returnValue, CType(34, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736245) Then
                RegisterCodeEntries(returnValue, CType(34, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736297) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736335) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736367) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736394) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736425) Then
                ' Comparison 320 is the only key for CellType 22. The next registers 23, which
                ' returns only at comparisons 517 and 680.
                RegisterCodeEntries(returnValue, CType(22, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736460) Then
                RegisterCodeEntries(returnValue, CType(23, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736465) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736504) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251736534) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730443) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730476) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730484) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730527) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730555) Then
                ' Comparisons 323 to 327 and 329 to 337 register CellType 25 on either side of a
                ' single 61, and a run of fourteen CellType 28 branches follows at 338 to 351.
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730566) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730600) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730626) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730669) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730700) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730710) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730743) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730781) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730811) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730824) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730849) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730893) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730921) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730958) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730983) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731036) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731069) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731090) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731147) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731184) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731201) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731238) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731270) Then
                ' Comparisons 352 to 362 all register CellType 25 except a 15 at 355.
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731309) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731320) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731346) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731383) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731415) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731441) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251729432) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251729462) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251729516) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251729547) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251729558) Then
                RegisterCodeEntries(returnValue, CType(44, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251729599) Then
                RegisterCodeEntries(returnValue, CType(46, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251729603) Then
                RegisterCodeEntries(returnValue, CType(46, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251729634) Then
                RegisterCodeEntries(returnValue, CType(47, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251729691) Then
                RegisterCodeEntries(returnValue, CType(44, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251729697) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251729718) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251729771) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251729801) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251729840) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251729857) Then
                RegisterCodeEntries(returnValue, CType(47, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251729879) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251729907) Then
                RegisterCodeEntries(returnValue, CType(47, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251729938) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251729995) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730003) Then
                ' Comparisons 378 to 391 are a second run of fourteen CellType 28 branches. They
                ' are followed by a 56 at 392 and three more 28s at 393 to 395, bringing the keys
                ' for 28 in these three runs to 31.
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730041) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730055) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730108) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730141) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730162) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730219) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730249) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730286) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730311) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730341) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730376) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251730407) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732483) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732502) Then
                RegisterCodeEntries(returnValue, CType(56, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732553) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732567) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732605) Then
                RegisterCodeEntries(returnValue, CType(28, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732616) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732653) Then
                ' Comparisons 397 to 402 register CellType 26 six times; 26 returns alone at 411,
                ' 442 and 872.
                RegisterCodeEntries(returnValue, CType(26, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732664) Then
                RegisterCodeEntries(returnValue, CType(26, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732698) Then
                RegisterCodeEntries(returnValue, CType(26, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732711) Then
                RegisterCodeEntries(returnValue, CType(26, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732746) Then
                RegisterCodeEntries(returnValue, CType(26, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732754) Then
                RegisterCodeEntries(returnValue, CType(26, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732787) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732818) Then
                ' Comparison 404 registers CellType 24; the only other key for it is at comparison
                ' 686.
                RegisterCodeEntries(returnValue, CType(24, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732854) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732886) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732917) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732950) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732983) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733010) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733044) Then
                RegisterCodeEntries(returnValue, CType(26, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733063) Then
                RegisterCodeEntries(returnValue, CType(44, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733104) Then
                RegisterCodeEntries(returnValue, CType(44, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733136) Then
                RegisterCodeEntries(returnValue, CType(46, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733162) Then
                RegisterCodeEntries(returnValue, CType(44, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733174) Then
                RegisterCodeEntries(returnValue, CType(46, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733228) Then
                RegisterCodeEntries(returnValue, CType(46, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733258) Then
                ' CellType 51 and 52 travel together. 51 is at comparisons 418 to 421 and 423,
                ' with 52 at 424 and 425, and again 51 at 590 is followed directly by 52 at 591;
                ' neither value has any other key.
                RegisterCodeEntries(returnValue, CType(51, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733296) Then
                RegisterCodeEntries(returnValue, CType(51, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733326) Then
                RegisterCodeEntries(returnValue, CType(51, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733348) Then
                RegisterCodeEntries(returnValue, CType(51, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733378) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733435) Then
                RegisterCodeEntries(returnValue, CType(51, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733465) Then
                RegisterCodeEntries(returnValue, CType(52, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251733480) Then
                RegisterCodeEntries(returnValue, CType(52, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731459) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731501) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731531) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731544) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731596) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731628) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731663) Then
                RegisterCodeEntries(returnValue, CType(47, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731694) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731713) Then
                ' Comparisons 434 to 437 register CellType 58, and 447 to 450 register 59. Near
                ' comparison 611, the values 57, 58 and 59 appear once each, in that order.
                RegisterCodeEntries(returnValue, CType(58, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731750) Then
                RegisterCodeEntries(returnValue, CType(58, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731807) Then
                RegisterCodeEntries(returnValue, CType(58, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731828) Then
                RegisterCodeEntries(returnValue, CType(58, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731861) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731913) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731952) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251731978) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732003) Then
                RegisterCodeEntries(returnValue, CType(26, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732018) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732052) Then
                RegisterCodeEntries(returnValue, CType(47, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732092) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732101) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732136) Then
                RegisterCodeEntries(returnValue, CType(59, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732188) Then
                RegisterCodeEntries(returnValue, CType(59, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732224) Then
                RegisterCodeEntries(returnValue, CType(59, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732244) Then
                RegisterCodeEntries(returnValue, CType(59, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732280) Then
                ' Comparisons 451 to 456 register CellType 27. Its other keys are at 162, 163, 478
                ' and 891, the second-to-last comparison in the chain.
                RegisterCodeEntries(returnValue, CType(27, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732310) Then
                RegisterCodeEntries(returnValue, CType(27, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732364) Then
                RegisterCodeEntries(returnValue, CType(27, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732393) Then
                RegisterCodeEntries(returnValue, CType(27, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732430) Then
                RegisterCodeEntries(returnValue, CType(27, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251732459) Then
                RegisterCodeEntries(returnValue, CType(27, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742732) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742738) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742778) Then
                RegisterCodeEntries(returnValue, CType(29, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742811) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742848) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742865) Then
                ' Comparisons 462 and 463 register CellType 70; the remaining keys for 70 are at
                ' 692 to 695.
                RegisterCodeEntries(returnValue, CType(70, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742909) Then
                RegisterCodeEntries(returnValue, CType(70, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742942) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742969) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742982) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743016) Then
                ' Comparisons 467 and 468 are the only keys for CellType 84 and 41, and the eight
                ' that follow, 469 to 476, are the only keys for 39.
                RegisterCodeEntries(returnValue, CType(84, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743056) Then
                RegisterCodeEntries(returnValue, CType(41, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743076) Then
                RegisterCodeEntries(returnValue, CType(39, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743106) Then
                RegisterCodeEntries(returnValue, CType(39, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743141) Then
                RegisterCodeEntries(returnValue, CType(39, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743176) Then
                RegisterCodeEntries(returnValue, CType(39, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743207) Then
                RegisterCodeEntries(returnValue, CType(39, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743238) Then
                RegisterCodeEntries(returnValue, CType(39, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743291) Then
                RegisterCodeEntries(returnValue, CType(39, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743327) Then
                RegisterCodeEntries(returnValue, CType(39, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743359) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743374) Then
                RegisterCodeEntries(returnValue, CType(27, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743401) Then
                RegisterCodeEntries(returnValue, CType(44, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743436) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743443) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743474) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743493) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743533) Then
                RegisterCodeEntries(returnValue, CType(29, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743562) Then
                RegisterCodeEntries(returnValue, CType(29, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743574) Then
                RegisterCodeEntries(returnValue, CType(29, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743607) Then
                RegisterCodeEntries(returnValue, CType(29, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743635) Then
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743676) Then
                ' Comparisons 489 to 492 register CellType 0 four times in a row.
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743684) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743717) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741724) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741737) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741769) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741777) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741810) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741845) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741878) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741906) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741941) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741969) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742015) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742023) Then
                RegisterCodeEntries(returnValue, CType(10, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742075) Then
                ' Comparison 504 is the only key for CellType 30; the next registers 32, which
                ' returns at 529 and 553.
                RegisterCodeEntries(returnValue, CType(30, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742111) Then
                RegisterCodeEntries(returnValue, CType(32, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742143) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742149) Then
                ' Comparisons 507 to 511 register CellType 0 five times in a row.
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742177) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742209) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742254) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742279) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742305) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742350) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742378) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742414) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742436) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742477) Then
                RegisterCodeEntries(returnValue, CType(23, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742498) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742537) Then
                ' Comparisons 519 to 521 are the only keys for CellType 31.
                RegisterCodeEntries(returnValue, CType(31, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742556) Then
                RegisterCodeEntries(returnValue, CType(31, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742576) Then
                RegisterCodeEntries(returnValue, CType(31, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742605) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742613) Then
                RegisterCodeEntries(returnValue, CType(29, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742642) Then
                RegisterCodeEntries(returnValue, CType(29, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742676) Then
                RegisterCodeEntries(returnValue, CType(29, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251742717) Then
                RegisterCodeEntries(returnValue, CType(29, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744793) Then
                RegisterCodeEntries(returnValue, CType(29, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744806) Then
                RegisterCodeEntries(returnValue, CType(29, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744857) Then
                RegisterCodeEntries(returnValue, CType(32, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744865) Then
                ' Comparisons 530 and 531 are the only keys for CellType 37 and 42 respectively.
                RegisterCodeEntries(returnValue, CType(37, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744904) Then
                RegisterCodeEntries(returnValue, CType(42, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744930) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744987) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745024) Then
                ' Comparison 534 registers CellType 45, whose other keys are comparisons 578 and
                ' 579; at 579 it is registered together with 54.
                RegisterCodeEntries(returnValue, CType(45, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745050) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745075) Then
                ' Comparison 536 registers CellType 53; the other keys for 53 are at 592 to 595.
                RegisterCodeEntries(returnValue, CType(53, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745105) Then
                ' Comparisons 537 to 543 register CellType 6 seven times; together with the run at
                ' 200 to 217, they hold most of the keys for 6.
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745141) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745172) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745210) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745243) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745253) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745283) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745321) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745357) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745385) Then
                RegisterCodeEntries(returnValue, CType(34, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745418) Then
                ' Comparison 547 is the only key for CellType 83. CellType 60 follows at 549 and
                ' 550 and returns only at 641 and 642.
                RegisterCodeEntries(returnValue, CType(83, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745455) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745484) Then
                RegisterCodeEntries(returnValue, CType(60, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745516) Then
                RegisterCodeEntries(returnValue, CType(60, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745525) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745555) Then
                ' From comparison 552 to 562, most branches register values found almost nowhere
                ' else. 92, 35, 36 and 40 have one key each, at 552, 555, 557 and 561; 38 has two,
                ' at 559 and 560; and 33 has two, at 554 and 562.
                RegisterCodeEntries(returnValue, CType(92, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745600) Then
                RegisterCodeEntries(returnValue, CType(32, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745604) Then
                RegisterCodeEntries(returnValue, CType(33, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745645) Then
                RegisterCodeEntries(returnValue, CType(35, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745680) Then
                RegisterCodeEntries(returnValue, CType(6, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745709) Then
                RegisterCodeEntries(returnValue, CType(36, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745742) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251745776) Then
                RegisterCodeEntries(returnValue, CType(38, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743754) Then
                RegisterCodeEntries(returnValue, CType(38, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743788) Then
                RegisterCodeEntries(returnValue, CType(40, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743817) Then
                RegisterCodeEntries(returnValue, CType(33, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743831) Then
                RegisterCodeEntries(returnValue, CType(43, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743870) Then
                RegisterCodeEntries(returnValue, CType(43, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743903) Then
                RegisterCodeEntries(returnValue, CType(43, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743934) Then
                RegisterCodeEntries(returnValue, CType(43, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251743954) Then
                RegisterCodeEntries(returnValue, CType(43, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744011) Then
                RegisterCodeEntries(returnValue, CType(43, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744048) Then
                RegisterCodeEntries(returnValue, CType(43, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744075) Then
                RegisterCodeEntries(returnValue, CType(44, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744094) Then
                RegisterCodeEntries(returnValue, CType(1, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744119) Then
                RegisterCodeEntries(returnValue, CType(1, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744150) Then
                RegisterCodeEntries(returnValue, CType(96, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744201) Then
                RegisterCodeEntries(returnValue, CType(96, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744240) Then
                RegisterCodeEntries(returnValue, CType(96, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744259) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744298) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744333) Then
                ' Comparison 578 registers CellType 45 alone, while the very next branch registers
                ' 45 and then 54, so these two neighbouring codes yield descriptors that differ by
                ' one registered entry.
                RegisterCodeEntries(returnValue, CType(45, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744367) Then
                ' This code is the only one in the chain that registers two entries on the same
                ' descriptor, one after the other.
                RegisterCodeEntries(returnValue, CType(45, CellType), Nothing)
                RegisterCodeEntries(returnValue, CType(54, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744387) Then
                ' Comparison 580. The branch above made two register calls but only one
                ' comparison, so lookup costs still rise by exactly one per branch from here.
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744423) Then
                RegisterCodeEntries(returnValue, CType(46, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744451) Then
                RegisterCodeEntries(returnValue, CType(5, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744488) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744520) Then
                RegisterCodeEntries(returnValue, CType(5, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744572) Then
                ' Comparisons 585 to 587 register CellType 47 three times, the only run of that
                ' value; its other keys are single branches at 31, 33, 34, 366, 373, 375, 432 and
                ' 444.
                RegisterCodeEntries(returnValue, CType(47, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744603) Then
                RegisterCodeEntries(returnValue, CType(47, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744640) Then
                RegisterCodeEntries(returnValue, CType(47, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744660) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744693) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744721) Then
                RegisterCodeEntries(returnValue, CType(51, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251744756) Then
                RegisterCodeEntries(returnValue, CType(52, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738644) Then
                RegisterCodeEntries(returnValue, CType(53, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738683) Then
                RegisterCodeEntries(returnValue, CType(53, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738716) Then
                RegisterCodeEntries(returnValue, CType(53, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738751) Then
                RegisterCodeEntries(returnValue, CType(53, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738782) Then
                RegisterCodeEntries(returnValue, CType(54, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738788) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738805) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738834) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738891) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738927) Then
                RegisterCodeEntries(returnValue, CType(55, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738948) Then
                RegisterCodeEntries(returnValue, CType(55, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738980) Then
                RegisterCodeEntries(returnValue, CType(55, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739016) Then
                RegisterCodeEntries(returnValue, CType(55, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739046) Then
                RegisterCodeEntries(returnValue, CType(56, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739103) Then
                RegisterCodeEntries(returnValue, CType(55, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739136) Then
                RegisterCodeEntries(returnValue, CType(56, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739142) Then
                ' Comparison 608 registers CellType 57, and 611 registers it again; together with
                ' 218 and 251, these are its four keys.
                RegisterCodeEntries(returnValue, CType(57, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739179) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739209) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739243) Then
                RegisterCodeEntries(returnValue, CType(57, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739264) Then
                RegisterCodeEntries(returnValue, CType(58, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739289) Then
                RegisterCodeEntries(returnValue, CType(59, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739322) Then
                RegisterCodeEntries(returnValue, CType(29, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739341) Then
                RegisterCodeEntries(returnValue, CType(29, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739362) Then
                RegisterCodeEntries(returnValue, CType(29, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739394) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739429) Then
                RegisterCodeEntries(returnValue, CType(10, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739482) Then
                ' Comparison 619 registers CellType 77, whose keys are 2 to 4, 38 to 40, 619, 638,
                ' 731 and 733.
                RegisterCodeEntries(returnValue, CType(77, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739492) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739528) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739579) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739616) Then
                ' Comparisons 623 to 627 register 79, 79, 78, 79 and 80; no other branch registers
                ' 78 or 80.
                RegisterCodeEntries(returnValue, CType(79, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739622) Then
                RegisterCodeEntries(returnValue, CType(79, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737605) Then
                RegisterCodeEntries(returnValue, CType(78, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737660) Then
                RegisterCodeEntries(returnValue, CType(79, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737690) Then
                RegisterCodeEntries(returnValue, CType(80, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737722) Then
                RegisterCodeEntries(returnValue, CType(5, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737760) Then
                RegisterCodeEntries(returnValue, CType(96, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737790) Then
                RegisterCodeEntries(returnValue, CType(96, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737812) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737844) Then
                ' CellType 81 is registered at comparison 632, at 634 to 637 after a single 61,
                ' and once more at 734.
                RegisterCodeEntries(returnValue, CType(81, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737873) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737912) Then
                RegisterCodeEntries(returnValue, CType(81, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737950) Then
                RegisterCodeEntries(returnValue, CType(81, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251737975) Then
                RegisterCodeEntries(returnValue, CType(81, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738001) Then
                RegisterCodeEntries(returnValue, CType(81, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738040) Then
                RegisterCodeEntries(returnValue, CType(77, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738078) Then
                RegisterCodeEntries(returnValue, CType(82, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738078) Then
                RegisterCodeEntries(returnValue, CType(82, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738097) Then
                RegisterCodeEntries(returnValue, CType(60, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738118) Then
                RegisterCodeEntries(returnValue, CType(60, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738171) Then
                ' Comparisons 643 to 647 register CellType 0 five times in a row.
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738181) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738235) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738266) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738301) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738330) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738342) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738399) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738408) Then
                RegisterCodeEntries(returnValue, CType(34, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738418) Then
                RegisterCodeEntries(returnValue, CType(34, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738463) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738491) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738499) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738542) Then
                ' Comparisons 656 and 657 register CellType 94, whose keys cluster near the end:
                ' 706, 810 to 813, 816 to 827, 829 and 830.
                RegisterCodeEntries(returnValue, CType(94, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738569) Then
                RegisterCodeEntries(returnValue, CType(94, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738607) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251738613) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740692) Then
                ' Comparisons 660 to 668 hold every key for CellType 62, 63, 64, 65 and 67, mixed
                ' with two of the four keys for 66.
                RegisterCodeEntries(returnValue, CType(64, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740734) Then
                RegisterCodeEntries(returnValue, CType(64, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740763) Then
                RegisterCodeEntries(returnValue, CType(65, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740795) Then
                RegisterCodeEntries(returnValue, CType(66, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740827) Then
                RegisterCodeEntries(returnValue, CType(67, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740857) Then
                RegisterCodeEntries(returnValue, CType(63, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740893) Then
                RegisterCodeEntries(returnValue, CType(62, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740927) Then
                RegisterCodeEntries(returnValue, CType(62, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740936) Then
                RegisterCodeEntries(returnValue, CType(66, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740988) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741024) Then
                ' Comparison 670 is the only key for CellType 68, and 675 the only key for 69.
                ' Between them, 671 registers 99, which returns at 759, 888 and 889.
                RegisterCodeEntries(returnValue, CType(68, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741055) Then
                RegisterCodeEntries(returnValue, CType(99, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741069) Then
                RegisterCodeEntries(returnValue, CType(56, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741100) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741113) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741148) Then
                RegisterCodeEntries(returnValue, CType(69, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741153) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741200) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741227) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741239) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741276) Then
                RegisterCodeEntries(returnValue, CType(23, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741283) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741303) Then
                RegisterCodeEntries(returnValue, CType(25, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741341) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741369) Then
                RegisterCodeEntries(returnValue, CType(10, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741406) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741437) Then
                RegisterCodeEntries(returnValue, CType(24, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741472) Then
                ' Comparisons 687 to 691 register CellType 9 five times in a row, its longest run;
                ' elsewhere 9 appears as single branches or pairs.
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741489) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741525) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741577) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741613) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741636) Then
                ' Comparisons 692 to 702 cover CellType 70, 71 and 72 in sequence, with 71 and 72
                ' interleaving at the end; 71 and 72 have no keys outside this stretch.
                RegisterCodeEntries(returnValue, CType(70, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251741676) Then
                RegisterCodeEntries(returnValue, CType(70, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739659) Then
                RegisterCodeEntries(returnValue, CType(70, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739680) Then
                RegisterCodeEntries(returnValue, CType(70, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739687) Then
                RegisterCodeEntries(returnValue, CType(71, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739717) Then
                RegisterCodeEntries(returnValue, CType(71, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739752) Then
                RegisterCodeEntries(returnValue, CType(71, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739783) Then
                RegisterCodeEntries(returnValue, CType(72, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739809) Then
                RegisterCodeEntries(returnValue, CType(72, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739843) Then
                RegisterCodeEntries(returnValue, CType(71, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739874) Then
                RegisterCodeEntries(returnValue, CType(72, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739912) Then
                ' Comparisons 703 to 705 are the only keys for CellType 2.
                RegisterCodeEntries(returnValue, CType(2, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739940) Then
                RegisterCodeEntries(returnValue, CType(2, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251739983) Then
                RegisterCodeEntries(returnValue, CType(2, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740012) Then
                RegisterCodeEntries(returnValue, CType(94, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740043) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740076) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740082) Then
                ' Comparisons 709 to 726 hold every key for CellType 73, 74, 75 and 76. 74 is at
                ' 709, 710, 712, 716 and 717; 73 alone at 711; 75 at 713 to 715; and a run of nine
                ' 76s at 718 to 726.
                RegisterCodeEntries(returnValue, CType(74, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740122) Then
                RegisterCodeEntries(returnValue, CType(74, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740153) Then
                RegisterCodeEntries(returnValue, CType(73, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740191) Then
                RegisterCodeEntries(returnValue, CType(74, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740219) Then
                RegisterCodeEntries(returnValue, CType(75, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740227) Then
                RegisterCodeEntries(returnValue, CType(75, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740270) Then
                RegisterCodeEntries(returnValue, CType(75, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740298) Then
                RegisterCodeEntries(returnValue, CType(74, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740308) Then
                RegisterCodeEntries(returnValue, CType(74, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740347) Then
                RegisterCodeEntries(returnValue, CType(76, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740365) Then
                RegisterCodeEntries(returnValue, CType(76, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740376) Then
                RegisterCodeEntries(returnValue, CType(76, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740427) Then
                RegisterCodeEntries(returnValue, CType(76, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740433) Then
                RegisterCodeEntries(returnValue, CType(76, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740466) Then
                RegisterCodeEntries(returnValue, CType(76, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740511) Then
                RegisterCodeEntries(returnValue, CType(76, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740543) Then
                RegisterCodeEntries(returnValue, CType(76, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740576) Then
                RegisterCodeEntries(returnValue, CType(76, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740603) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740611) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251740650) Then
                ' Comparisons 729 and 730 register CellType 90, which returns once at 773. The
                ' comparison after that, 774, is the first key for 91, which continues at 789 and
                ' 790.
                RegisterCodeEntries(returnValue, CType(90, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750925) Then
                RegisterCodeEntries(returnValue, CType(90, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750945) Then
                RegisterCodeEntries(returnValue, CType(77, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750968) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751020) Then
                RegisterCodeEntries(returnValue, CType(77, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751038) Then
                RegisterCodeEntries(returnValue, CType(81, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751070) Then
                RegisterCodeEntries(returnValue, CType(10, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751095) Then
                ' Comparisons 736 to 748 hold every key for CellType 85, 86 and 87: three each for
                ' 85 and 86, then three CellType 0 branches, then four for 87.
                RegisterCodeEntries(returnValue, CType(85, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751127) Then
                RegisterCodeEntries(returnValue, CType(85, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751160) Then
                RegisterCodeEntries(returnValue, CType(85, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751186) Then
                RegisterCodeEntries(returnValue, CType(86, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751217) Then
                RegisterCodeEntries(returnValue, CType(86, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751251) Then
                RegisterCodeEntries(returnValue, CType(86, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751281) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751316) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751356) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751386) Then
                RegisterCodeEntries(returnValue, CType(87, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751421) Then
                RegisterCodeEntries(returnValue, CType(87, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751454) Then
                RegisterCodeEntries(returnValue, CType(87, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751479) Then
                RegisterCodeEntries(returnValue, CType(87, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751510) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751563) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751571) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751607) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751635) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751671) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751723) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751759) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751762) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751796) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751813) Then
                RegisterCodeEntries(returnValue, CType(99, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751866) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751883) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751889) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751928) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251749931) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251749942) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251749993) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750030) Then
                RegisterCodeEntries(returnValue, CType(10, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750055) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750086) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750138) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750175) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750182) Then
                RegisterCodeEntries(returnValue, CType(66, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750220) Then
                RegisterCodeEntries(returnValue, CType(90, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750249) Then
                RegisterCodeEntries(returnValue, CType(91, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750284) Then
                ' Comparisons 775 to 782 register CellType 0 eight times in a row.
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750274) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750307) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750350) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750359) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750387) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750408) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750446) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750476) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750484) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750522) Then
                RegisterCodeEntries(returnValue, CType(34, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750547) Then
                ' CellType 88 is registered at comparisons 786 and 787 and by nine more branches
                ' at 792 to 800; no other key registers it.
                RegisterCodeEntries(returnValue, CType(88, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750584) Then
                RegisterCodeEntries(returnValue, CType(88, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750633) Then
                RegisterCodeEntries(returnValue, CType(56, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750654) Then
                RegisterCodeEntries(returnValue, CType(91, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750657) Then
                RegisterCodeEntries(returnValue, CType(91, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750680) Then
                RegisterCodeEntries(returnValue, CType(9, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750711) Then
                RegisterCodeEntries(returnValue, CType(88, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750734) Then
                RegisterCodeEntries(returnValue, CType(88, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750744) Then
                RegisterCodeEntries(returnValue, CType(88, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750760) Then
                RegisterCodeEntries(returnValue, CType(88, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750796) Then
                RegisterCodeEntries(returnValue, CType(88, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750815) Then
                RegisterCodeEntries(returnValue, CType(88, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750826) Then
                RegisterCodeEntries(returnValue, CType(88, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750845) Then
                RegisterCodeEntries(returnValue, CType(88, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750849) Then
                RegisterCodeEntries(returnValue, CType(88, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750891) Then
                ' Comparisons 801 to 805 register CellType 0 five times in a row.
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251750898) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752988) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753019) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753055) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753063) Then
                ' Comparison 806 registers CellType 95, whose only other key is at 864.
                RegisterCodeEntries(returnValue, CType(95, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753095) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753125) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753166) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753193) Then
                RegisterCodeEntries(returnValue, CType(94, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753205) Then
                RegisterCodeEntries(returnValue, CType(94, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753239) Then
                RegisterCodeEntries(returnValue, CType(94, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753292) Then
                RegisterCodeEntries(returnValue, CType(94, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753302) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753331) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753363) Then
                RegisterCodeEntries(returnValue, CType(94, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753395) Then
                RegisterCodeEntries(returnValue, CType(94, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753428) Then
                RegisterCodeEntries(returnValue, CType(94, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753471) Then
                RegisterCodeEntries(returnValue, CType(94, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753477) Then
                RegisterCodeEntries(returnValue, CType(94, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753510) Then
                RegisterCodeEntries(returnValue, CType(94, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753563) Then
                RegisterCodeEntries(returnValue, CType(94, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753596) Then
                RegisterCodeEntries(returnValue, CType(94, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753628) Then
                RegisterCodeEntries(returnValue, CType(94, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753660) Then
                RegisterCodeEntries(returnValue, CType(94, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753689) Then
                RegisterCodeEntries(returnValue, CType(94, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753721) Then
                RegisterCodeEntries(returnValue, CType(94, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753758) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753778) Then
                RegisterCodeEntries(returnValue, CType(94, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753810) Then
                RegisterCodeEntries(returnValue, CType(94, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753855) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753862) Then
                ' Comparisons 832 to 851 register CellType 93 twenty times in a row. A code
                ' matching the last of them has made 851 chain lookups.
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753899) Then
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753913) Then
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753928) Then
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753961) Then
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251753982) Then
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751968) Then
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251751999) Then
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752026) Then
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752057) Then
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752072) Then
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752104) Then
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752136) Then
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752174) Then
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752204) Then
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752218) Then
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752229) Then
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752269) Then
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752299) Then
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752336) Then
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752350) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752358) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752415) Then
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752428) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752435) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752472) Then
                ' Comparisons 857 to 863 register CellType 89 seven times; with the key at 249,
                ' these are its eight keys.
                RegisterCodeEntries(returnValue, CType(89, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752512) Then
                RegisterCodeEntries(returnValue, CType(89, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752543) Then
                RegisterCodeEntries(returnValue, CType(89, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752546) Then
                RegisterCodeEntries(returnValue, CType(89, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752580) Then
                RegisterCodeEntries(returnValue, CType(89, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752622) Then
                RegisterCodeEntries(returnValue, CType(89, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752626) Then
                RegisterCodeEntries(returnValue, CType(89, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752669) Then
                RegisterCodeEntries(returnValue, CType(95, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752688) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752718) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752730) Then
                ' Comparisons 867 to 870 register CellType 4 four times, the last group for that
                ' value.
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752745) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752767) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752782) Then
                RegisterCodeEntries(returnValue, CType(4, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752812) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752820) Then
                RegisterCodeEntries(returnValue, CType(26, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752864) Then
                ' From comparison 873 to 889, the values 97, 98 and 99 appear in a tight mix. 98
                ' is at 873, 874, 883 and 887; 97 at 875, 882 and 885; and 99 at 888 and 889. They
                ' are separated by single 61s at 884 and 886 and a run of six 15s at 876 to 881.
                RegisterCodeEntries(returnValue, CType(98, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752889) Then
                RegisterCodeEntries(returnValue, CType(98, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752925) Then
                RegisterCodeEntries(returnValue, CType(97, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251752957) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251746817) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251746855) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251746889) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251746899) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251746915) Then
                RegisterCodeEntries(returnValue, CType(15, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251746960) Then
                RegisterCodeEntries(returnValue, CType(97, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251746989) Then
                RegisterCodeEntries(returnValue, CType(98, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251746997) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251747031) Then
                RegisterCodeEntries(returnValue, CType(97, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251747063) Then
                RegisterCodeEntries(returnValue, CType(61, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251747090) Then
                RegisterCodeEntries(returnValue, CType(98, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251747133) Then
                RegisterCodeEntries(returnValue, CType(99, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251747165) Then
                RegisterCodeEntries(returnValue, CType(99, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251747173) Then
                RegisterCodeEntries(returnValue, CType(0, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251747212) Then
                ' Comparison 891 registers CellType 27, a value otherwise reached much earlier, at
                ' 162, 163, 451 to 456 and 478.
                RegisterCodeEntries(returnValue, CType(27, CellType), Nothing)
            ElseIf fieldValue = StringTable.Lookup(-1251747217) Then
                ' Comparison 892, the last. A value that matches none of the branches has made all
                ' 892 chain lookups and comparisons before the Else below runs, the longest path
                ' through this method.
                RegisterCodeEntries(returnValue, CType(93, CellType), Nothing)
            Else
                ' The message reads a member straight off the cell value with a single CallByName,
                ' not the two-step read that produced fieldValue, so the text shown need not be
                ' the text that was compared. Building it costs three more lookups. If that member
                ' is missing, the call fails with MissingMemberException, which then takes the
                ' place of the RecoverableException.
                Throw New AdvantageCommonCode.RecoverableException(StringTable.Lookup(-1251747260) & CallByName(row.cells(columnNumber).cellValue, StringTable.Lookup(-1251623025), CallType.Get) & StringTable.Lookup(-1251545511))
            End If
        End If

        ' If the cell was empty this descriptor has no entries. Otherwise it holds whatever the
        ' matched branch registered.
        Return returnValue
    End Function

#End Region

End Module
