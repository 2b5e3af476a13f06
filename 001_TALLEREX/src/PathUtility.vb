Imports System.IO

''' <summary>
''' File paths for documents the program writes out.
''' </summary>
Friend Module PathUtility

    ''' <summary>
    ''' A path in the folder for the name and extension that no file has yet: the plain name when
    ''' number is below 0 and it is free, else the name with the first free number from 1 (or number) on.
    ''' </summary>
    Friend Function GetUniqueFilePath(ByVal folder As String, ByVal name As String, ByVal extension As String, ByVal number As Integer) As String
        Dim ext As String = If(extension.StartsWith("."), extension, "." & extension)
        Dim candidate As String = Path.Combine(folder, name & ext)
        If number < 0 AndAlso Not File.Exists(candidate) Then Return candidate
        Dim n As Integer = Math.Max(number, 1)
        Do
            candidate = Path.Combine(folder, name & "(" & n & ")" & ext)
            n += 1
        Loop While File.Exists(candidate)
        Return candidate
    End Function

    Friend Sub WriteBytesToFile(ByVal content As Byte(), ByVal fileName As String)
        File.WriteAllBytes(fileName, content)
    End Sub

End Module
