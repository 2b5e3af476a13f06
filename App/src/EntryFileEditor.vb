' Edits a .reg-style text file as a list of lines. A section is a [HKEY_LOCAL_MACHINE\subkey]
' header plus the name=value lines that follow it, up to the first empty or whitespace-only line
' or the end of the file. Each routine reads the whole file, finds the header by a
' case-insensitive exact line match, scans the section, and rewrites the file only after it has
' changed something. UpsertEntry adds or replaces a line and appends the header when it is
' missing. RemoveEntry and RemoveEntriesByValue match on the text after the first equals sign,
' RemoveUniqueEntry matches on the name before it, and all three throw ApplicationException when
' the header is missing.
Imports System.Text.RegularExpressions

Friend Module EntryFileEditor
    ''' <summary>
    ''' With clearSubKey False, a line whose name equals registryValueName is overwritten in place,
    ''' or else a new line is inserted. With clearSubKey True, a new line is always added, named
    ''' registryValueName plus one past the highest number already used; the file is left untouched
    ''' when a numbered line already holds the same value, compared trimmed and case-insensitively.
    ''' registryValueName is ByRef, so in numbered mode the caller gets back the numbered name that
    ''' was written.
    ''' </summary>
    Public Sub UpsertEntry(ByVal registryKeyPath As String, ByVal registrySubKeyPath As String, ByRef registryValueName As String, ByVal registryValue As String, ByVal clearSubKey As Boolean)
        Dim fileLines As List(Of String)
        Dim varCrLFPattern As String
        Dim lineInsertionIdx As Integer
        Dim insertRegFileEntry As Boolean
        Dim subKeyIndex As Integer
        Dim optionCounter As Integer
        Dim optionsSection As Integer
        Dim registryLine As String
        Dim sectionHeader As String

        subKeyIndex = -1
        lineInsertionIdx = -1
        insertRegFileEntry = False
        varCrLFPattern = String.Empty
        ' Starting at 1 keeps the highest-number search below from producing anything less than 1.
        optionsSection = 1

        sectionHeader = "[HKEY_LOCAL_MACHINE\" + registrySubKeyPath + "]"

        ' An empty line, or one made only of spaces and tabs, ends the section.
        varCrLFPattern = "^[\x20\t]*$"
        Dim blankLineRegex As New Regex(varCrLFPattern)

        ' registryValueName is placed into the pattern as regex text, not escaped, and the match
        ' is case-sensitive, unlike the header lookup.
        varCrLFPattern = "^" + registryValueName + "\d+"
        Dim optionKeyRegex As New Regex(varCrLFPattern)

        ' ReadAllLines throws when the file does not exist; this routine creates a missing section
        ' but not a missing file.
        fileLines = New List(Of String)(System.IO.File.ReadAllLines(registryKeyPath))

        subKeyIndex = fileLines.FindIndex(Function(line) line.Equals(sectionHeader, StringComparison.OrdinalIgnoreCase))
        ' A missing header is appended at the end of the file, and the new entry is then inserted
        ' directly after it as the last line.
        If subKeyIndex < 0 Then
            'Add new registry Node to update the Section/Key if it is not present in the registry file
            fileLines.Add(sectionHeader)
            subKeyIndex = fileLines.Count - 1
            insertRegFileEntry = False
            lineInsertionIdx = subKeyIndex + 1
        Else
            ' The default insertion point is just after the header; the scan moves it to the blank
            ' line that closes the section, or to the end of the file when the file's last line is
            ' a name=value line inside the section.
            lineInsertionIdx = subKeyIndex + 1

            For destLineNumber As Integer = subKeyIndex + 1 To fileLines.Count - 1
                'Once we hit a blank line, stop searching
                If blankLineRegex.IsMatch(fileLines(destLineNumber)) Then
                    ' Inserting at the blank line's index places the new entry before that line,
                    ' so it stays inside the section.
                    lineInsertionIdx = destLineNumber
                    Exit For
                End If

                registryLine = String.Empty
                If fileLines(destLineNumber).Contains("=") Then
                    registryLine = fileLines(destLineNumber).Split("="c)(0)
                    If clearSubKey Then
                        If optionKeyRegex.IsMatch(registryLine) Then
                            ' The counter is the first run of digits in the name, so Opt3 gives 3;
                            ' optionsSection ends up holding the highest number seen.
                            optionCounter = CInt(New Regex("\d+").Match(registryLine).Value)
                            If optionCounter > optionsSection Then
                                optionsSection = optionCounter
                            End If
                            Dim registryValueString As String = String.Empty
                            registryValueString = fileLines(destLineNumber).Substring(fileLines(destLineNumber).IndexOf("=") + 1)
                            ' The same value is already stored under a numbered name, and
                            ' returning here skips the rewrite entirely, which keeps repeated
                            ' calls from adding duplicates.
                            If registryValue.Trim.ToLower.Equals(registryValueString.Trim.ToLower) Then
                                Exit Sub
                            End If
                            ' Records that a numbered entry exists, so the new number becomes the
                            ' highest number plus one instead of restarting at 1.
                            insertRegFileEntry = True
                        End If
                    Else
                        ' A case-insensitive exact name match remembers this line so that the
                        ' assignment below replaces it rather than inserting a new one.
                        If registryLine.Equals(registryValueName, StringComparison.OrdinalIgnoreCase) Then
                            insertRegFileEntry = True
                            lineInsertionIdx = destLineNumber
                            Exit For
                        End If
                    End If
                    ' Reaching the file's last line without a blank line means the section runs to
                    ' the end of the file, so the new entry is appended.
                    If destLineNumber = (fileLines.Count - 1) Then
                        lineInsertionIdx = fileLines.Count
                    End If
                End If
            Next
        End If

        ' For example, a section holding Opt1 and Opt3 leaves optionsSection at 3, which becomes
        ' 4, so Opt4 is written; with no numbered lines the number is 1, giving Opt1.
        If clearSubKey And insertRegFileEntry Then
            optionsSection = optionsSection + 1
        ElseIf clearSubKey Then
            optionsSection = 1
        End If

        Dim detailedRegistryValue As String = String.Empty

        If clearSubKey Then
            registryValueName = registryValueName & optionsSection
        End If
        detailedRegistryValue = registryValueName + "=" + registryValue

        ' Replacement happens only in unnumbered mode; numbered entries are always inserted as a
        ' new line.
        If insertRegFileEntry And Not clearSubKey Then
            fileLines(lineInsertionIdx) = detailedRegistryValue
        Else
            fileLines.Insert(lineInsertionIdx, detailedRegistryValue)
        End If

        ' The whole file is rewritten from the edited list using WriteAllLines' default UTF-8
        ' encoding, whatever encoding the file had before.
        System.IO.File.Delete(registryKeyPath)
        System.IO.File.WriteAllLines(registryKeyPath, fileLines.ToArray())

    End Sub

    ''' <summary>
    ''' Deletes the first line in the section whose value, the text after the first equals sign,
    ''' equals registryValueName after both are trimmed and compared ignoring case; the name part of
    ''' the line is not examined. When no such line appears before the closing blank line or the end
    ''' of the file, the file is not rewritten.
    ''' </summary>
    Public Sub RemoveEntry(ByVal registryKeyPath As String, ByVal registrySubKeyPath As String, ByVal registryValueName As String)
        Dim fileLines As List(Of String)
        Dim varCrLFPattern As String
        Dim lineDeletionIndex As Integer
        Dim deleteRegFileEntry As Boolean
        Dim subKeyIndex As Integer
        Dim registryLine As String
        Dim sectionHeader As String

        subKeyIndex = -1
        lineDeletionIndex = -1
        deleteRegFileEntry = False

        sectionHeader = "[HKEY_LOCAL_MACHINE\" + registrySubKeyPath + "]"

        varCrLFPattern = "^[\x20\t]*$"
        Dim blankLineRegex As New Regex(varCrLFPattern)

        fileLines = New List(Of String)(System.IO.File.ReadAllLines(registryKeyPath))

        subKeyIndex = fileLines.FindIndex(Function(line) line.Equals(sectionHeader, StringComparison.OrdinalIgnoreCase))
        ' Unlike UpsertEntry, this routine treats a missing header as an error and throws it to
        ' the caller.
        If (subKeyIndex < 0) Then
            Throw New ApplicationException("INF entry failed to update: '" & sectionHeader & "' entry not found in the registry file.")
        End If

        For LineNumber As Integer = subKeyIndex + 1 To fileLines.Count - 1
            'Once we hit a blank line, stop searching
            If blankLineRegex.IsMatch(fileLines(LineNumber)) Then
                deleteRegFileEntry = False
                Exit For
            End If
            registryLine = String.Empty
            If fileLines(LineNumber).Contains("=") Then
                ' Taking the substring from one past the first equals sign keeps any later equals
                ' signs as part of the value.
                registryLine = fileLines(LineNumber).Substring(fileLines(LineNumber).IndexOf("=") + 1)
                If (registryValueName.Trim.ToLower.Equals(registryLine.Trim.ToLower)) Then
                    deleteRegFileEntry = True
                    lineDeletionIndex = LineNumber
                    Exit For
                End If
                If LineNumber = fileLines.Count - 1 Then
                    deleteRegFileEntry = False
                End If
            End If
        Next

        If Not deleteRegFileEntry Then
            Exit Sub
        Else
            fileLines.RemoveAt(lineDeletionIndex)
        End If

        System.IO.File.Delete(registryKeyPath)
        System.IO.File.WriteAllLines(registryKeyPath, fileLines.ToArray())
    End Sub

    ''' <summary>
    ''' Removes every line in the section whose value contains registryValueName, with both sides
    ''' trimmed and compared ignoring case, and rewrites the file once at the end only if at least
    ''' one line was removed.
    ''' </summary>
    Public Sub RemoveEntriesByValue(ByVal registryKeyPath As String, ByVal registrySubKeyPath As String, ByVal registryValueName As String)
        Dim fileLines As List(Of String)
        Dim lineInsertionIdx As Integer
        Dim deleteRegFileEntry As Boolean
        Dim updateRegFile As Boolean
        Dim subKeyIndex As Integer
        Dim registryLine As String
        Dim sectionHeader As String

        subKeyIndex = -1
        lineInsertionIdx = -1
        deleteRegFileEntry = False

        sectionHeader = "[HKEY_LOCAL_MACHINE\" + registrySubKeyPath + "]"

        Dim varCrLFPattern As String = "^[\x20\t]*$"
        Dim blankLineRegex As New Regex(varCrLFPattern)

        updateRegFile = False

        fileLines = New List(Of String)(System.IO.File.ReadAllLines(registryKeyPath))

        subKeyIndex = fileLines.FindIndex(Function(line) line.Equals(sectionHeader, StringComparison.OrdinalIgnoreCase))
        If subKeyIndex < 0 Then
            Throw New ApplicationException("INF entry failed to update: '" + sectionHeader + "' entry not found in the registry file.")
        End If

        ' Each pass rescans from the header and removes one match, because a removal shifts the
        ' later lines up; the loop ends on the first pass that finds nothing, so three matching
        ' lines take four passes.
        Do
            deleteRegFileEntry = False
            For LineNumber As Integer = subKeyIndex + 1 To fileLines.Count - 1
                'Once we hit a blank line, stop searching
                If blankLineRegex.IsMatch(fileLines(LineNumber)) Then
                    deleteRegFileEntry = False
                    Exit For
                End If
                registryLine = String.Empty
                If fileLines(LineNumber).Contains("=") Then
                    registryLine = fileLines(LineNumber).Substring(fileLines(LineNumber).IndexOf("=") + 1)
                    ' This tests containment, not equality, so a fragment such as one field of a
                    ' pipe-joined value matches every line that holds it.
                    If registryLine.Trim.ToLower.Contains(registryValueName.ToLower.Trim) Then
                        deleteRegFileEntry = True
                        lineInsertionIdx = LineNumber
                        Exit For
                    End If
                    If LineNumber = fileLines.Count - 1 Then
                        deleteRegFileEntry = False
                    End If
                End If
            Next

            If Not deleteRegFileEntry Then
                Exit Do
            Else
                fileLines.RemoveAt(lineInsertionIdx)
                updateRegFile = True
            End If
        Loop While deleteRegFileEntry

        If updateRegFile Then
            System.IO.File.Delete(registryKeyPath)
            System.IO.File.WriteAllLines(registryKeyPath, fileLines.ToArray())
        End If
    End Sub

    ''' <summary>
    ''' Removes the line whose name, the text before the first equals sign, equals registryValueName
    ''' ignoring case. A missing header, a blank line before any match, or reaching the end of the
    ''' file without a match each throws ApplicationException and leaves the file unchanged.
    ''' </summary>
    Public Sub RemoveUniqueEntry(ByVal registryKeyPath As String, ByVal registrySubKeyPath As String, ByVal registryValueName As String)
        Dim fileLines As List(Of String)
        Dim subKeyIndex As Integer
        Dim lineDeletionIndex As Integer
        Dim registryLine As String
        Dim sectionHeader As String

        subKeyIndex = -1
        lineDeletionIndex = -1

        sectionHeader = "[HKEY_LOCAL_MACHINE\" + registrySubKeyPath + "]"

        Dim varCrLFPattern As String = "^[\x20\t]*$"
        Dim blankLineRegex As New Regex(varCrLFPattern)

        fileLines = New List(Of String)(System.IO.File.ReadAllLines(registryKeyPath))

        subKeyIndex = fileLines.FindIndex(Function(line) line.Equals(sectionHeader, StringComparison.OrdinalIgnoreCase))
        If subKeyIndex < 0 Then
            Throw New ApplicationException("INF entry failed to remove: '" + sectionHeader + "' entry not found in the registry file: " + registryKeyPath)
        End If

        For LineNumber As Integer = subKeyIndex + 1 To fileLines.Count - 1
            'A blank line ends the section without the entry
            If blankLineRegex.IsMatch(fileLines(LineNumber)) Then
                Throw New ApplicationException("INF entry failed to remove: '" + registryValueName + "' entry not found under '" + sectionHeader + "' in the registry file: " + registryKeyPath)
            End If
            registryLine = String.Empty
            If fileLines(LineNumber).Contains("=") Then
                registryLine = fileLines(LineNumber).Split("="c)(0)
                If registryLine.Equals(registryValueName, StringComparison.OrdinalIgnoreCase) Then
                    lineDeletionIndex = LineNumber
                    Exit For
                End If
            End If
        Next

        ' Reached when the section runs to the end of the file without the name, because the loop
        ' then finishes without meeting a blank line to throw on.
        If lineDeletionIndex = -1 Then
            Throw New ApplicationException("INF entry failed to remove: '" + registryValueName + "' entry not found under '" + sectionHeader + "' in the registry file: " + registryKeyPath)
        End If

        ' Only the first matching line is removed; later lines with the same name stay in the
        ' file.
        fileLines.RemoveAt(lineDeletionIndex)
        System.IO.File.Delete(registryKeyPath)
        System.IO.File.WriteAllLines(registryKeyPath, fileLines.ToArray())
    End Sub

End Module
