Imports System.IO
Imports AdvantageCommonCode

''' <summary>
''' Holds a document's bytes, writes them to a unique file, and runs an external tool that replaces
''' a document file with its output. SetLocation may name the file and folder. Initialize fills any
''' unset one from a setting or a fixed name, picks a unique path, creates its folder and writes the
''' bytes, and GetFilePath then returns that path. RunToolAndReplace is shared and uses only the
''' paths it is given.
''' </summary>
Friend Class ResourceFile
    Protected Content As Byte()
    Protected FileName As String
    Protected Directory As String
    Protected FullPath As String
    Protected IsLoaded As Boolean

    Protected Sub New()
        Content = Nothing
        FileName = Nothing
        Directory = Nothing
        FullPath = Nothing
        IsLoaded = False
    End Sub

    ''' <summary>
    ''' Matches the parameterless constructor except that Content keeps the given array, so the file
    ''' fields stay Nothing until SetLocation or Initialize sets them.
    ''' </summary>
    Protected Friend Sub New(ByVal document() As Byte)
        Me.Content = Nothing
        FileName = Nothing
        Directory = Nothing
        FullPath = Nothing
        IsLoaded = False
        Me.Content = document
    End Sub

    Friend Function GetFilePath() As String
        Return FullPath
    End Function


    Friend Sub SetLocation(ByVal fileName As String, ByVal baseDir As String)
        Me.FileName = fileName
        Me.Directory = baseDir
    End Sub

    Friend Sub Initialize()
        ' Defaults fill only values that are still Nothing, so SetLocation must run before
        ' Initialize for its name and folder to be used.
        If Directory Is Nothing Then Directory = Settings.getValue(StringTable.Lookup(-1251481513)) & StringTable.Lookup(-1251574668)
        If FileName Is Nothing Then FileName = StringTable.Lookup(-1251861561)

        'pin a path to name/basedir passed in
        FullPath = PathUtility.GetUniqueFilePath(Directory, FileName, StringTable.Lookup(-1251796240), -1)

        'create the dir path
        CommonUtilities.EnsureDirectory(Path.GetDirectoryName(FullPath))
        PathUtility.WriteBytesToFile(Content, FullPath)
        ' Set only after the write returns, so an exception from the path, folder or write step
        ' leaves it False.
        IsLoaded = True
    End Sub

    Friend Shared Sub RunToolAndReplace(ByVal password As String, ByVal maxCommandLength As Integer, ByVal documentPath As String, ByVal outputPath As String, ByVal waitForCompletion As Boolean)
        Dim encryptionProcess As Process = Nothing

        Dim startInfo As New ProcessStartInfo()
        startInfo.FileName = Path.Combine(AppEnvironment.AssemblyFolder, StringTable.Lookup(-1251861580))
        startInfo.WorkingDirectory = Path.GetDirectoryName(startInfo.FileName)
        startInfo.UseShellExecute = False
        startInfo.CreateNoWindow = True
        startInfo.RedirectStandardInput = True
        startInfo.RedirectStandardOutput = True
        startInfo.RedirectStandardError = True

        ' The password goes quoted by the Windows command-line rules (backslashes before a quote or the end doubled, a quote escaped), so a space or quote in it stays inside its own argument.
        Dim quotedPassword As String = """" & Text.RegularExpressions.Regex.Replace(Text.RegularExpressions.Regex.Replace(password, "(\\*)""", "$1$1\"""), "(\\+)\z", "$1$1") & """"
        startInfo.Arguments = StringTable.Lookup(-1251861595) & quotedPassword & StringTable.Lookup(-1251479249) & quotedPassword & StringTable.Lookup(-1251861611) & documentPath & StringTable.Lookup(-1251861627) & outputPath & StringTable.Lookup(-1251545511)

        encryptionProcess = Process.Start(startInfo)
        ' Reading both redirected streams asynchronously keeps the tool from blocking on a full
        ' pipe while this method waits.
        encryptionProcess.BeginOutputReadLine()
        encryptionProcess.BeginErrorReadLine()
        Dim completed As Boolean = False
        Try
            ' Waits at most 10000 ms, then kills the tool; an InvalidOperationException from Kill,
            ' such as when the tool has already exited, is ignored.
            completed = encryptionProcess.WaitForExit(10000)
            If Not completed Then
                Try
                    encryptionProcess.Kill()
                Catch ex As InvalidOperationException
                End Try
            End If
        Finally
            encryptionProcess.Dispose()
        End Try

        ' The document is replaced only when the tool exited in time and the output file exists.
        If completed AndAlso File.Exists(outputPath) Then
            File.Delete(documentPath)
            File.Move(outputPath, documentPath)
        End If
    End Sub

End Class
