Imports System.IO

''' <summary>
''' File names for saved documents and attachments: a name not yet taken in a folder, and the name's
''' parts either side of its last full stop.
''' </summary>
Friend Module PathUtility

    ''' <summary>The folder's path for the name and extension; when taken (or index is 0 or more), the first free "name (n)".</summary>
    Friend Function GetUniqueFilePath(directory As String, fileName As String, extension As String, index As Integer) As String
        Dim suffix = If(String.IsNullOrEmpty(extension) OrElse extension.StartsWith("."), extension, "." & extension)
        Dim candidate = Path.Combine(directory, fileName & If(index >= 0, " (" & index & ")", String.Empty) & suffix)
        Dim n = Math.Max(index, 0)
        While File.Exists(candidate)
            n += 1
            candidate = Path.Combine(directory, fileName & " (" & n & ")" & suffix)
        End While
        Return candidate
    End Function

    ''' <summary>The name up to its last full stop (all of it when there is none).</summary>
    Friend Function RemoveLastSegment(fileName As String) As String
        Dim name = Path.GetFileName(fileName)
        Dim dot = name.LastIndexOf("."c)
        Return If(dot > 0, name.Substring(0, dot), name)
    End Function

    ''' <summary>The name's last segment from its last full stop (the extension with its dot).</summary>
    Friend Function GetLastSegment(fileName As String) As String
        Dim name = Path.GetFileName(fileName)
        Dim dot = name.LastIndexOf("."c)
        Return If(dot > 0, name.Substring(dot), String.Empty)
    End Function

    Friend Sub WriteBytesToFile(content As Byte(), filePath As String)
        File.WriteAllBytes(filePath, If(content, New Byte() {}))
    End Sub

End Module
