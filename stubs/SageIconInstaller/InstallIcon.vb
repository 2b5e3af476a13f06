' Stand-in for the accounting package's menu (SageIconInstaller, not served): menu entries that
' the program installs and removes, kept one a line in a file in the common data folder.
Imports System.IO

Namespace SageIconInstaller

    Public NotInheritable Class InstallIcon

        Public Shared MenuFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SageIconInstaller", "menu.txt")

        Private Shared Function ReadEntries() As List(Of String)
            Return If(File.Exists(MenuFile), File.ReadAllLines(MenuFile).ToList(), New List(Of String))
        End Function

        Private Shared Sub WriteEntries(entries As List(Of String))
            Directory.CreateDirectory(Path.GetDirectoryName(MenuFile))
            File.WriteAllLines(MenuFile, entries)
        End Sub

        Private Shared Function Entry(programName As String, folder As String, menu As String, group As String, executable As String, caption As String, argument As String) As String
            Return String.Join("|", programName, menu, group, caption, Path.Combine(folder, executable) & " " & argument)
        End Function

        Public Shared Sub installIcon(programName As String, folder As String, menu As String, group As String, executable As String, caption As String, argument As String)
            Dim entries = ReadEntries()
            Dim added = Entry(programName, folder, menu, group, executable, caption, argument)
            If Not entries.Contains(added) Then entries.Add(added)
            WriteEntries(entries)
        End Sub

        Public Shared Sub unInstallIcon(programName As String, folder As String, menu As String, group As String, executable As String, caption As String, argument As String)
            Dim entries = ReadEntries()
            entries.Remove(Entry(programName, folder, menu, group, executable, caption, argument))
            WriteEntries(entries)
        End Sub

        Public Shared Sub removeReferencesToProgramName(programName As String)
            WriteEntries(ReadEntries().Where(Function(e) Not e.StartsWith(programName & "|")).ToList())
        End Sub

    End Class

End Namespace
