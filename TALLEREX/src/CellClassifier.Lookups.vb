Partial Module CellClassifier

    ''' <summary>
    ''' The cell kinds ClassifyCell registers (RegisterCodeEntries handles each by number).
    ''' </summary>
    Private Enum CellType
        Type0
        Type1
        Type2
        Type3
        Type4
        Type5
        Type6
        Type7
        Type8
        Type9
        Type10
        Type11
        Type12
        Type13
        Type14
        Type15
        Type16
        Type17
        Type18
        Type19
        Type20
        Type21
        Type22
        Type23
        Type24
        Type25
        Type26
        Type27
        Type28
        Type29
        Type30
        Type31
        Type32
        Type33
        Type34
        Type35
        Type36
        Type37
        Type38
        Type39
        Type40
        Type41
        Type42
        Type43
        Type44
        Type45
        Type46
        Type47
        Type48
        Type49
        Type50
        Type51
        Type52
        Type53
        Type54
        Type55
        Type56
        Type57
        Type58
        Type59
        Type60
        Type61
        Type62
        Type63
        Type64
        Type65
        Type66
        Type67
        Type68
        Type69
        Type70
        Type71
        Type72
        Type73
        Type74
        Type75
        Type76
        Type77
        Type78
        Type79
        Type80
        Type81
        Type82
        Type83
        Type84
        Type85
        Type86
        Type87
        Type88
        Type89
        Type90
        Type91
        Type92
        Type93
        Type94
        Type95
        Type96
        Type97
        Type98
        Type99
    End Enum

    ''' <summary>Set by CopyFieldsToContact when it writes a contact; SyncContacts resets and reads it.</summary>
    Private ContactWasUpdated As Boolean

    ''' <summary>
    ''' The record kinds, each heading its own field map: the kind's name, then its fields. The map
    ''' after a kind's own map, when it heads no kind, holds the kind's code and date fields.
    ''' </summary>
    Private Function KindMaps() As List(Of Dictionary(Of String, Type))
        Return New List(Of Dictionary(Of String, Type)) From {ContactFieldMap02, ContactFieldMap03, ContactFieldMap04, ContactFieldMap05,
            ContactFieldMap06, ContactFieldMap07, ContactFieldMap08, ContactFieldMap09, ContactFieldMap10, ContactFieldMap11,
            ContactFieldMap12, ContactFieldMap13, ContactFieldMap14, ContactFieldMap15, ContactFieldMap16, ContactFieldMap17,
            ContactFieldMap18, ContactFieldMap19, ContactFieldMap20, ContactFieldMap21, ContactFieldMap22, ContactFieldMap23,
            ContactFieldMap24, ContactFieldMap25, ContactFieldMap26, ContactFieldMap27, ContactFieldMap28, ContactFieldMap29,
            ContactFieldMap30, ContactFieldMap31, ContactFieldMap32, ContactFieldMap33, ContactFieldMap34, ContactFieldMap35,
            ContactFieldMap36}
    End Function

    ''' <summary>True for a record kind name (one MapPrimaryLabel and MapSecondaryLabel list).</summary>
    Private Function IsKnownKey(ByVal key As String) As Boolean
        Return KindMaps().Any(Function(m) m.Keys.First() = key)
    End Function

    ''' <summary>The kind's own fields that are neither its name nor one of its two labels.</summary>
    Private Function KindFields(ByVal kind As String) As List(Of String)
        Dim own = KindMaps().FirstOrDefault(Function(m) m.Keys.First() = kind)
        If own Is Nothing Then Return New List(Of String)
        Return own.Keys.Skip(1).Where(Function(k) k <> MapPrimaryLabel(kind) AndAlso k <> MapSecondaryLabel(kind) AndAlso own(k) IsNot GetType(Date)).ToList()
    End Function

    ''' <summary>The kind's code and date fields: the map after its own, unless that one heads a kind.</summary>
    Private Function KindDetailFields(ByVal kind As String) As Dictionary(Of String, Type)
        Dim maps = KindMaps()
        Dim index = maps.FindIndex(Function(m) m.Keys.First() = kind)
        Dim details As New Dictionary(Of String, Type)
        If index < 0 Then Return details
        For Each k In maps(index).Keys.Skip(1).Where(Function(f) maps(index)(f) Is GetType(Date))
            details(k) = GetType(Date)
        Next
        If index + 1 < maps.Count AndAlso Not IsKnownKey(maps(index + 1).Keys.First()) Then
            For Each k In maps(index + 1).Keys
                If Not details.ContainsKey(k) Then details(k) = maps(index + 1)(k)
            Next
        End If
        Return details
    End Function

    Private Function LookupPrimary(ByVal kind As String) As String
        Return KindFields(kind).FirstOrDefault()
    End Function

    Private Function LookupSecondary(ByVal kind As String) As String
        Return KindFields(kind).Skip(1).FirstOrDefault()
    End Function

    Private Function LookupTertiary(ByVal kind As String) As String
        Return KindDetailFields(kind).Where(Function(p) p.Value IsNot GetType(Date)).Select(Function(p) p.Key).FirstOrDefault()
    End Function

    Private Function LookupQuaternary(ByVal kind As String) As String
        Return KindDetailFields(kind).Where(Function(p) p.Value Is GetType(Date)).Select(Function(p) p.Key).FirstOrDefault()
    End Function

End Module
