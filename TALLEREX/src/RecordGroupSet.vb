' Reads fixed-length records from a data file chosen by export format and groups their text by an
' integer code, then renders the groups as one report string. Load fills an instance: it builds
' the file name from GetFormatLabel, reads the records and appends each record's text to the list
' for its code, in read order. BuildReport walks those groups and caps each one at 100 lines.
' GetCheckDescription maps a code to a description, with a fallback text that includes the code
' itself.
Imports System.Text

Partial Friend NotInheritable Class RecordGroupSet
    ''' <summary>
    ''' Maps each code to its record texts in read order; filled by Load through the instance it
    ''' creates.
    ''' </summary>
    Private groups As Dictionary(Of Integer, List(Of String)) = Nothing
    Private Shared knownCodes As New List(Of Integer)

    Friend Sub New()
        groups = New Dictionary(Of Integer, List(Of String))
    End Sub

    ''' <summary>
    ''' Gets the file label for the given format.
    ''' </summary>
    Friend Shared Function GetFormatLabel(format As ExportFormat) As String
        Dim label As String
        Select Case format
            Case ExportFormat.Errors
                label = "Errors"
            Case ExportFormat.Warnings
                label = "Warnings"
            Case ExportFormat.Comments
                label = "Comments"
            Case Else
                label = ""
        End Select
        Return label
    End Function

    ''' <summary>
    ''' Reads the check data records from the given folder and groups them by code.
    ''' </summary>
    Friend Shared Function Load(path As String, format As ExportFormat) As RecordGroupSet
        ' Load never throws. Groups read before a failure are kept, and the exception message is
        ' added as group 0. If group 0 already exists from the records, the message is added to it.
        Dim result As New RecordGroupSet
        Dim groupId As Integer
        Dim records As List(Of Byte())
        Dim text As String
        Try
            ' Adds a trailing backslash only when it is missing, so folder paths with and without
            ' one end up in the same form.
            If Right(path, 1) <> "\" Then
                path &= "\"
            End If
            path &= ""
            ' The record length is taken from the check-data layout, so every record is split
            ' using that layout's offsets below.
            Dim dataFile As New DataFile(path & GetFormatLabel(format), DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.CHECK_DATA))
            records = dataFile.ReadRecords(-1, -1)
            For Each record As Byte() In records
                ' Each record carries its code as a 32-bit integer at byte offset 260, and its
                ' text comes from ReadField over 0 and 259 with trailing whitespace removed.
                groupId = DtaFileHelper.ReadInt32(record, 260)
                text = DtaFileHelper.ReadField(record, 0, 259).TrimEnd()
                ' Groups are created the first time a code is seen, so duplicates accumulate. For
                ' example, codes 4, 10, 4 give group 4 two lines and group 10 one.
                If Not result.groups.ContainsKey(groupId) Then
                    result.groups.Add(groupId, New List(Of String))
                End If
                result.groups(groupId).Add(text)
            Next
        Catch ex As Exception
            If Not result.groups.ContainsKey(0) Then
                result.groups.Add(0, New List(Of String))
            End If
            result.groups(0).Add("" & ex.Message)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Builds the report text of all groups, at most 100 lines per group.
    ''' </summary>
    Friend Function BuildReport() As String
        Dim report As New StringBuilder("")
        ' Groups come out in the dictionary's enumeration order, which this code does not sort by
        ' code.
        For Each key As Integer In groups.Keys
            ' The count printed is the full group size, even when the listed lines are cut at 100.
            report.Append("" & CStr(groups(key).Count) & "")
            report.Append("")
            Dim count As Integer = 0
            For Each line As String In groups(key)
                count += 1
                ' count reaches 101 on the 101st line, so exactly 100 lines are appended before
                ' the overflow text. A group of exactly 100 lines gets no overflow text.
                If count > 100 Then
                    report.Append("")
                    Exit For
                End If
                report.Append("" & line & "")
            Next
            report.Append("")
            report.Append("")
        Next
        report.Append("")
        Return report.ToString()
    End Function

    ''' <summary>
    ''' Codes without a case of their own fall to Case Else, whose text ends with the code number.
    ''' For example, code 3 gives a text ending in 3.
    ''' </summary>
    Private Shared Function GetCheckDescription(code As Integer, detail As String) As String
        Dim description As String = Nothing
        Select Case code
            Case 0
                description = ""
            Case 2
                description = ""
            Case 4
                description = ""
            Case 10
                description = ""
            Case 11
                description = ""
            Case 27
                description = ""
            Case 29
                description = ""
            Case 36
                description = ""
            Case 47
                description = ""
            Case 55
                description = ""
            Case 57
                description = ""
            Case 65
                description = ""
            Case 66
                description = ""
            Case 79
                description = ""
            Case 101
                description = ""
            Case 102
                description = ""
            Case 105
                description = ""
            Case 109
                description = ""
            Case 110
                description = ""
            Case 111
                description = ""
            Case 112
                description = ""
            Case 125
                description = ""
            Case 126
                description = ""
            Case 128
                description = ""
            Case 129
                description = ""
            Case 141
                description = ""
            Case 142
                description = ""
            Case 149
                description = ""
            Case 151
                description = ""
            Case 152
                description = ""
            Case 161
                description = ""
            Case 162
                description = ""
            Case 171
                description = ""
            Case 172
                description = ""
            Case 196
                description = ""
            Case 197
                description = ""
            Case 198
                description = ""
            Case 199
                description = ""
            Case 201
                description = ""
            Case 202
                description = ""
            Case 203
                description = ""
            Case Else
                description = "" & CStr(code)
        End Select
        Return description
    End Function
End Class
