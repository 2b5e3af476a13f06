' Turns a cell kind or a type-name string into registry entries, labels and year numbers, with
' every string fetched from StringTable.Lookup by an integer key. RegisterCodeEntries adds a fixed
' key/value pair to a descriptor's Values collection for each CellType. MapPrimaryLabel and
' MapSecondaryLabel each return a label or Nothing for a type name. Many first values of the
' registered pairs reuse the same lookups that the label mappers and ToFiscalYear test as type
' names, so changing one of those keys affects several routines at once. ToFiscalYear turns
' numeric year text into an integer and rebases large years for certain type names, and
' NormalizeCode cleans a code string into a canonical form. No routine here keeps state between
' calls.
Imports AdvantageCommonCode

Partial Module CellClassifier

    ''' <summary>
    ''' Adds the fixed entry or entries for one cell kind to descriptor.Values, looking up both
    ''' strings again on every call. The code argument takes no part in choosing or building the
    ''' entry. Kinds that no Case clause names add nothing.
    ''' </summary>
    Private Sub RegisterCodeEntries(ByRef descriptor As CellDescriptor, cellKind As CellType, code As String)
        Select Case cellKind
            Case CellType.Type0
                ' Many branches pair their own first lookup with the shared second lookup
                ' -1251512496, so the kind is told apart by the first value alone.
                descriptor.Values.Add(StringTable.Lookup(-1251717660), StringTable.Lookup(-1251512496))
            Case CellType.Type1
                descriptor.Values.Add(StringTable.Lookup(-1251717688), StringTable.Lookup(-1251512496))
            Case CellType.Type2
                descriptor.Values.Add(StringTable.Lookup(-1251717733), StringTable.Lookup(-1251512496))
            Case CellType.Type3
                ' Type3 and Type4 share a first value and differ only in the second. The same
                ' grouping recurs for 16/17, 18–21, 22/23, 44/46/47, 48–50, 62–67 and 77–82.
                ' Type18 and Type20 add an identical pair, as do Type33 and Type38.
                descriptor.Values.Add(StringTable.Lookup(-1251713128), StringTable.Lookup(-1251747295))
            Case CellType.Type4
                descriptor.Values.Add(StringTable.Lookup(-1251713128), StringTable.Lookup(-1251747305))
            Case CellType.Type5
                descriptor.Values.Add(StringTable.Lookup(-1251717848), StringTable.Lookup(-1251747303))
            Case CellType.Type6
                descriptor.Values.Add(StringTable.Lookup(-1251717925), StringTable.Lookup(-1251512496))
            Case CellType.Type7
                ' Type7 and Type8 share a first value. Only Type7 has its own second value; Type8
                ' uses the shared default.
                descriptor.Values.Add(StringTable.Lookup(-1251716147), StringTable.Lookup(-1251747314))
            Case CellType.Type8
                descriptor.Values.Add(StringTable.Lookup(-1251716147), StringTable.Lookup(-1251512496))
            Case CellType.Type9
                descriptor.Values.Add(StringTable.Lookup(-1251717972), StringTable.Lookup(-1251512496))
            Case CellType.Type10
                descriptor.Values.Add(StringTable.Lookup(-1251718032), StringTable.Lookup(-1251512496))
            Case CellType.Type11
                descriptor.Values.Add(StringTable.Lookup(-1251717329), StringTable.Lookup(-1251512496))
            Case CellType.Type12
                descriptor.Values.Add(StringTable.Lookup(-1251718137), StringTable.Lookup(-1251512496))
            Case CellType.Type13
                descriptor.Values.Add(StringTable.Lookup(-1251717543), StringTable.Lookup(-1251512496))
            Case CellType.Type14
                descriptor.Values.Add(StringTable.Lookup(-1251717454), StringTable.Lookup(-1251512496))
            Case CellType.Type16
                descriptor.Values.Add(StringTable.Lookup(-1251715210), StringTable.Lookup(-1251747353))
            Case CellType.Type17
                descriptor.Values.Add(StringTable.Lookup(-1251715210), StringTable.Lookup(-1251747364))
            Case CellType.Type18
                descriptor.Values.Add(StringTable.Lookup(-1251715486), StringTable.Lookup(-1251747408))
            Case CellType.Type19
                descriptor.Values.Add(StringTable.Lookup(-1251715486), StringTable.Lookup(-1251747453))
            Case CellType.Type20
                descriptor.Values.Add(StringTable.Lookup(-1251715486), StringTable.Lookup(-1251747408))
            Case CellType.Type21
                descriptor.Values.Add(StringTable.Lookup(-1251715486), StringTable.Lookup(-1251747492))
            Case CellType.Type23
                descriptor.Values.Add(StringTable.Lookup(-1251716073), StringTable.Lookup(-1251747549))
            Case CellType.Type22
                descriptor.Values.Add(StringTable.Lookup(-1251716073), StringTable.Lookup(-1251747578))
            Case CellType.Type24
                descriptor.Values.Add(StringTable.Lookup(-1251720215), StringTable.Lookup(-1251512496))
            Case CellType.Type25
                descriptor.Values.Add(StringTable.Lookup(-1251720283), StringTable.Lookup(-1251512496))
            Case CellType.Type26
                descriptor.Values.Add(StringTable.Lookup(-1251720334), StringTable.Lookup(-1251512496))
            Case CellType.Type27
                descriptor.Values.Add(StringTable.Lookup(-1251717848), StringTable.Lookup(-1251747615))
            Case CellType.Type28
                descriptor.Values.Add(StringTable.Lookup(-1251720373), StringTable.Lookup(-1251512496))
            Case CellType.Type29
                descriptor.Values.Add(StringTable.Lookup(-1251720446), StringTable.Lookup(-1251512496))
            Case CellType.Type30
                descriptor.Values.Add(StringTable.Lookup(-1251720472), StringTable.Lookup(-1251512496))
            Case CellType.Type31
                descriptor.Values.Add(StringTable.Lookup(-1251720534), StringTable.Lookup(-1251512496))
            Case CellType.Type32
                descriptor.Values.Add(StringTable.Lookup(-1251720606), StringTable.Lookup(-1251512496))
            Case CellType.Type33
                descriptor.Values.Add(StringTable.Lookup(-1251727204), StringTable.Lookup(-1251512496))
            Case CellType.Type35
                descriptor.Values.Add(StringTable.Lookup(-1251720646), StringTable.Lookup(-1251512496))
            Case CellType.Type36
                descriptor.Values.Add(StringTable.Lookup(-1251720714), StringTable.Lookup(-1251512496))
            Case CellType.Type37
                descriptor.Values.Add(StringTable.Lookup(-1251720759), StringTable.Lookup(-1251512496))
            Case CellType.Type38
                descriptor.Values.Add(StringTable.Lookup(-1251727204), StringTable.Lookup(-1251512496))
            Case CellType.Type39
                descriptor.Values.Add(StringTable.Lookup(-1251720889), StringTable.Lookup(-1251512496))
            ' Type40 is the only kind that adds two entries. The first reuses the pair that Type33
            ' and Type38 register, and the second is its own.
            Case CellType.Type40
                descriptor.Values.Add(StringTable.Lookup(-1251727204), StringTable.Lookup(-1251512496))
                descriptor.Values.Add(StringTable.Lookup(-1251720842), StringTable.Lookup(-1251512496))
            Case CellType.Type43
                descriptor.Values.Add(StringTable.Lookup(-1251725386), StringTable.Lookup(-1251747628))
            Case CellType.Type44
                descriptor.Values.Add(StringTable.Lookup(-1251714324), StringTable.Lookup(-1251747643))
            Case CellType.Type45
                descriptor.Values.Add(StringTable.Lookup(-1251714598), StringTable.Lookup(-1251747638))
            Case CellType.Type46
                descriptor.Values.Add(StringTable.Lookup(-1251714324), StringTable.Lookup(-1251747666))
            Case CellType.Type47
                descriptor.Values.Add(StringTable.Lookup(-1251714324), StringTable.Lookup(-1251747638))
            Case CellType.Type48
                descriptor.Values.Add(StringTable.Lookup(-1251714886), StringTable.Lookup(-1251747686))
            Case CellType.Type49
                descriptor.Values.Add(StringTable.Lookup(-1251714886), StringTable.Lookup(-1251747714))
            Case CellType.Type50
                descriptor.Values.Add(StringTable.Lookup(-1251714886), StringTable.Lookup(-1251747751))
            Case CellType.Type51
                descriptor.Values.Add(StringTable.Lookup(-1251713287), StringTable.Lookup(-1251747808))
            Case CellType.Type52
                descriptor.Values.Add(StringTable.Lookup(-1251713719), StringTable.Lookup(-1251584404))
            Case CellType.Type53
                descriptor.Values.Add(StringTable.Lookup(-1251720933), StringTable.Lookup(-1251512496))
            Case CellType.Type54
                descriptor.Values.Add(StringTable.Lookup(-1251717892), StringTable.Lookup(-1251512496))
            Case CellType.Type55
                descriptor.Values.Add(StringTable.Lookup(-1251721018), StringTable.Lookup(-1251512496))
            Case CellType.Type56
                ' Type56, Type97 and Type98 share this first value, and each pairs it with a
                ' different second value.
                descriptor.Values.Add(StringTable.Lookup(-1251716735), StringTable.Lookup(-1251747815))
            Case CellType.Type57
                descriptor.Values.Add(StringTable.Lookup(-1251716958), StringTable.Lookup(-1251745805))
            Case CellType.Type58
                descriptor.Values.Add(StringTable.Lookup(-1251715697), StringTable.Lookup(-1251745822))
            Case CellType.Type59
                descriptor.Values.Add(StringTable.Lookup(-1251726527), StringTable.Lookup(-1251745831))
            Case CellType.Type60
                descriptor.Values.Add(StringTable.Lookup(-1251721076), StringTable.Lookup(-1251512496))
            Case CellType.Type61
                descriptor.Values.Add(StringTable.Lookup(-1251721193), StringTable.Lookup(-1251512496))
            Case CellType.Type62
                descriptor.Values.Add(StringTable.Lookup(-1251716416), StringTable.Lookup(-1251606939))
            Case CellType.Type63
                descriptor.Values.Add(StringTable.Lookup(-1251716416), StringTable.Lookup(-1251745858))
            Case CellType.Type64
                descriptor.Values.Add(StringTable.Lookup(-1251716416), StringTable.Lookup(-1251745902))
            Case CellType.Type65
                descriptor.Values.Add(StringTable.Lookup(-1251716416), StringTable.Lookup(-1251745917))
            Case CellType.Type66
                descriptor.Values.Add(StringTable.Lookup(-1251716416), StringTable.Lookup(-1251745945))
            Case CellType.Type67
                descriptor.Values.Add(StringTable.Lookup(-1251716416), StringTable.Lookup(-1251745956))
            Case CellType.Type68
                descriptor.Values.Add(StringTable.Lookup(-1251718073), StringTable.Lookup(-1251512496))
            Case CellType.Type69
                descriptor.Values.Add(StringTable.Lookup(-1251719187), StringTable.Lookup(-1251512496))
            Case CellType.Type70
                descriptor.Values.Add(StringTable.Lookup(-1251719251), StringTable.Lookup(-1251512496))
            Case CellType.Type71
                descriptor.Values.Add(StringTable.Lookup(-1251719323), StringTable.Lookup(-1251512496))
            Case CellType.Type72
                descriptor.Values.Add(StringTable.Lookup(-1251719385), StringTable.Lookup(-1251512496))
            Case CellType.Type73
                descriptor.Values.Add(StringTable.Lookup(-1251719503), StringTable.Lookup(-1251512496))
            Case CellType.Type74
                descriptor.Values.Add(StringTable.Lookup(-1251719450), StringTable.Lookup(-1251512496))
            Case CellType.Type75
                descriptor.Values.Add(StringTable.Lookup(-1251719555), StringTable.Lookup(-1251512496))
            Case CellType.Type76
                descriptor.Values.Add(StringTable.Lookup(-1251719604), StringTable.Lookup(-1251512496))
            Case CellType.Type77
                descriptor.Values.Add(StringTable.Lookup(-1251726871), StringTable.Lookup(-1251745993))
            Case CellType.Type78
                descriptor.Values.Add(StringTable.Lookup(-1251726871), StringTable.Lookup(-1251747453))
            Case CellType.Type79
                descriptor.Values.Add(StringTable.Lookup(-1251726871), StringTable.Lookup(-1251747408))
            Case CellType.Type80
                descriptor.Values.Add(StringTable.Lookup(-1251726871), StringTable.Lookup(-1251747492))
            Case CellType.Type81
                descriptor.Values.Add(StringTable.Lookup(-1251726871), StringTable.Lookup(-1251746011))
            Case CellType.Type82
                descriptor.Values.Add(StringTable.Lookup(-1251726871), StringTable.Lookup(-1251746025))
            Case CellType.Type83
                descriptor.Values.Add(StringTable.Lookup(-1251717777), StringTable.Lookup(-1251512496))
            Case CellType.Type84
                descriptor.Values.Add(StringTable.Lookup(-1251719652), StringTable.Lookup(-1251512496))
            Case CellType.Type85
                descriptor.Values.Add(StringTable.Lookup(-1251719716), StringTable.Lookup(-1251512496))
            Case CellType.Type86
                descriptor.Values.Add(StringTable.Lookup(-1251719778), StringTable.Lookup(-1251512496))
            Case CellType.Type87
                descriptor.Values.Add(StringTable.Lookup(-1251719847), StringTable.Lookup(-1251512496))
            Case CellType.Type88
                descriptor.Values.Add(StringTable.Lookup(-1251719908), StringTable.Lookup(-1251512496))
            Case CellType.Type89
                descriptor.Values.Add(StringTable.Lookup(-1251719971), StringTable.Lookup(-1251512496))
            Case CellType.Type90
                descriptor.Values.Add(StringTable.Lookup(-1251720048), StringTable.Lookup(-1251512496))
            Case CellType.Type91
                descriptor.Values.Add(StringTable.Lookup(-1251720087), StringTable.Lookup(-1251512496))
            Case CellType.Type92
                descriptor.Values.Add(StringTable.Lookup(-1251720131), StringTable.Lookup(-1251512496))
            Case CellType.Type93
                descriptor.Values.Add(StringTable.Lookup(-1251720181), StringTable.Lookup(-1251512496))
            Case CellType.Type94
                descriptor.Values.Add(StringTable.Lookup(-1251714108), StringTable.Lookup(-1251512496))
            Case CellType.Type95
                descriptor.Values.Add(StringTable.Lookup(-1251714145), StringTable.Lookup(-1251512496))
            Case CellType.Type96
                descriptor.Values.Add(StringTable.Lookup(-1251714217), StringTable.Lookup(-1251512496))
            Case CellType.Type97
                descriptor.Values.Add(StringTable.Lookup(-1251716735), StringTable.Lookup(-1251746038))
            Case CellType.Type98
                descriptor.Values.Add(StringTable.Lookup(-1251716735), StringTable.Lookup(-1251746090))
            Case CellType.Type99
                descriptor.Values.Add(StringTable.Lookup(-1251714286), StringTable.Lookup(-1251512496))
            ' These four kinds are listed with an empty body so that they add nothing on purpose
            ' and never reach the Else branch.
            Case CellType.Type15, CellType.Type34, CellType.Type41, CellType.Type42
            Case Else
                ' Any kind not named above reaches this point. When a debugger is attached,
                ' execution stops here so the unmapped kind can be inspected, and afterwards the
                ' method returns with the descriptor unchanged.
                Debugger.Break()
        End Select
    End Sub

    ''' <summary>
    ''' Converts year text to an integer. For two groups of type names, years above 2000 are rebased
    ''' by subtracting a fixed offset, and all other values are returned as parsed.
    ''' </summary>
    Private Function ToFiscalYear(yearText As String, typeName As String) As Integer
        Dim result As Integer
        If IsNumeric(yearText) Then
            ' The value is floored before conversion, so "2005.7" gives 2005 and "-0.5" gives -1.
            ' A numeric value too large for Integer makes CInt throw an OverflowException instead
            ' of the RecoverableException below.
            result = CInt(Math.Floor(CDbl(yearText)))
        Else
            ' Nothing and any non-numeric text end here. The message places the raw text between
            ' two looked-up fragments.
            Throw New RecoverableException(StringTable.Lookup(-1251746097) & yearText & StringTable.Lookup(-1251746143))
        End If

        ' Or does not short-circuit, so all four Equals calls run. A Nothing typeName throws a
        ' NullReferenceException at the first call. The threshold is strict, so for these names
        ' 2005 becomes 11, 2001 becomes 7, and 2000 stays 2000.
        If (typeName.Equals(StringTable.Lookup(-1251714324)) Or typeName.Equals(StringTable.Lookup(-1251715210)) Or typeName.Equals(StringTable.Lookup(-1251726871)) Or typeName.Equals(StringTable.Lookup(-1251715486))) AndAlso result > 2000 Then
            result = result - 1994
        ElseIf typeName.Equals(StringTable.Lookup(-1251713128)) AndAlso result > 2000 Then
            result = result - 1998
        End If

        ' Any other type name, or any year of 2000 or less, is returned as floored, so "12" gives
        ' 12.
        Return result
    End Function

    ''' <summary>
    ''' Strips one looked-up substring, uppercases the rest, and then swaps exactly two known
    ''' results for replacement strings. Any other result passes through.
    ''' </summary>
    Private Function NormalizeCode(code As String) As String
        Dim result As String
        ' The removal runs before ToUpper, so the substring is matched in the input's original
        ' casing. ToUpper uses the current culture. A Nothing code throws a NullReferenceException
        ' at Replace.
        Dim cleaned As String = code.Replace(StringTable.Lookup(-1251479249), String.Empty).ToUpper
        ' Matching runs on the cleaned, uppercased text, so inputs that differ only in letter case
        ' or by the removed substring reach the same branch.
        Select Case cleaned
            Case StringTable.Lookup(-1251746150)
                result = StringTable.Lookup(-1251746191)
            Case StringTable.Lookup(-1251746164)
                result = StringTable.Lookup(-1251746207)
            Case Else
                ' The Else branch returns the cleaned text, not the original code, so callers
                ' always get the stripped, uppercased form.
                result = cleaned
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Maps a type name to its primary label. Select Case calls StringTable.Lookup for each Case in
    ''' order until one matches, so names near the end cost more lookups. The result can be Nothing,
    ''' so callers must allow for it.
    ''' </summary>
    Private Function MapPrimaryLabel(typeName As String) As String
        Dim result As String
        Select Case typeName
            Case StringTable.Lookup(-1251714324)
                result = StringTable.Lookup(-1251714369)
            ' These three names are listed but give Nothing, which is the same result an unlisted
            ' name gets from Case Else.
            Case StringTable.Lookup(-1251714598)
                result = Nothing
            Case StringTable.Lookup(-1251714886)
                result = Nothing
            Case StringTable.Lookup(-1251713128)
                result = Nothing
            Case StringTable.Lookup(-1251713287)
                ' Only the first matching Case is used, so if two listed lookups ever returned the
                ' same text, the earlier branch would win.
                result = StringTable.Lookup(-1251713375)
            Case StringTable.Lookup(-1251713719)
                result = StringTable.Lookup(-1251713792)
            Case StringTable.Lookup(-1251716147)
                result = StringTable.Lookup(-1251716222)
            Case StringTable.Lookup(-1251716735)
                result = StringTable.Lookup(-1251716783)
            Case StringTable.Lookup(-1251716958)
                result = StringTable.Lookup(-1251717001)
            Case StringTable.Lookup(-1251715210)
                result = StringTable.Lookup(-1251715250)
            Case StringTable.Lookup(-1251715486)
                result = StringTable.Lookup(-1251715534)
            Case StringTable.Lookup(-1251715697)
                result = StringTable.Lookup(-1251715785)
            Case StringTable.Lookup(-1251716073)
                result = StringTable.Lookup(-1251726341)
            Case StringTable.Lookup(-1251726527)
                result = StringTable.Lookup(-1251726583)
            Case StringTable.Lookup(-1251726871)
                result = StringTable.Lookup(-1251726929)
            Case StringTable.Lookup(-1251716416)
                result = StringTable.Lookup(-1251716474)
            Case StringTable.Lookup(-1251727204)
                result = StringTable.Lookup(-1251727253)
            Case StringTable.Lookup(-1251725386)
                result = StringTable.Lookup(-1251725442)
            Case Else
                result = Nothing
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Tests the same type names in the same order as MapPrimaryLabel. Eight names give a label
    ''' here, and six of them also have a primary label.
    ''' </summary>
    Private Function MapSecondaryLabel(typeName As String) As String
        Dim result As String
        Select Case typeName
            Case StringTable.Lookup(-1251714324)
                result = StringTable.Lookup(-1251714460)
            ' This name and the next one have a secondary label but no primary label.
            Case StringTable.Lookup(-1251714598)
                result = StringTable.Lookup(-1251714742)
            Case StringTable.Lookup(-1251714886)
                result = StringTable.Lookup(-1251715032)
            ' This is the only listed name for which both mappers return Nothing. It is also the
            ' name that ToFiscalYear rebases with the 1998 offset.
            Case StringTable.Lookup(-1251713128)
                result = Nothing
            Case StringTable.Lookup(-1251713287)
                result = StringTable.Lookup(-1251713519)
            Case StringTable.Lookup(-1251713719)
                result = StringTable.Lookup(-1251713914)
            Case StringTable.Lookup(-1251716147)
                ' Most names from here to Case Else give Nothing. Only the two names matched at
                ' 303 and 315, plus the one at 321, return a label.
                result = Nothing
            Case StringTable.Lookup(-1251716735)
                result = Nothing
            Case StringTable.Lookup(-1251716958)
                result = StringTable.Lookup(-1251717037)
            Case StringTable.Lookup(-1251715210)
                result = Nothing
            Case StringTable.Lookup(-1251715486)
                result = Nothing
            Case StringTable.Lookup(-1251715697)
                result = Nothing
            Case StringTable.Lookup(-1251716073)
                result = Nothing
            Case StringTable.Lookup(-1251726527)
                result = Nothing
            Case StringTable.Lookup(-1251726871)
                result = StringTable.Lookup(-1251726986)
            Case StringTable.Lookup(-1251716416)
                result = Nothing
            Case StringTable.Lookup(-1251727204)
                result = Nothing
            Case StringTable.Lookup(-1251725386)
                result = StringTable.Lookup(-1251725530)
            Case Else
                ' Unlisted names give Nothing, just as they do in MapPrimaryLabel.
                result = Nothing
        End Select
        Return result
    End Function

End Module
