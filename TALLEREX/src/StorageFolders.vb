' Builds the per-user folder layout under the LocalAppUserDirectory setting and moves files into
' it. Every path derives from GetRootFolder, and each subfolder getter appends one fixed name to
' it. CreateFolders makes them all. QueueFile and ArchiveFile move a path into the pending or
' completed folder, keeping its file name.
Imports System.IO
Imports AdvantageCommonCode

Friend Module StorageFolders
    ''' <summary>
    ''' Recomputed from Settings on every call, so a changed setting moves all folders; e.g. D:\Data
    ''' gives D:\Data\InsightClient.
    ''' </summary>
    Friend Function GetRootFolder() As String
        Dim LocalAppUserDirectory As String = Settings.getValue("LocalAppUserDirectory")
        Dim UserAppDirectoryPath As String = LocalAppUserDirectory & "\InsightClient"
        Return UserAppDirectoryPath
    End Function
    Friend Function GetPendingFolder() As String
        Return GetRootFolder() & "\Patients"
    End Function
    Friend Function GetCompletedFolder() As String
        Return GetRootFolder() & "\Orders"
    End Function
    Friend Function GetWorkFolder() As String
        Return GetRootFolder() & "\Imports"
    End Function
    Friend Function GetBackupFolder() As String
        Return GetRootFolder() & "\Settings"
    End Function
    ''' <summary>
    ''' CreateDirectory skips folders that already exist and builds missing parents, so repeated
    ''' calls are harmless.
    ''' </summary>
    Friend Sub CreateFolders()
        Global.System.IO.Directory.CreateDirectory(GetRootFolder())
        Global.System.IO.Directory.CreateDirectory(GetPendingFolder())
        Global.System.IO.Directory.CreateDirectory(GetWorkFolder())
        Global.System.IO.Directory.CreateDirectory(GetBackupFolder())
        Global.System.IO.Directory.CreateDirectory(GetCompletedFolder())
    End Sub
    ''' <summary>
    ''' File.Move throws if the destination already exists, so a same-named item already queued
    ''' stops the move.
    ''' </summary>
    Friend Sub QueueFile(patientFolderPath As String)
        Dim newPatientFolderPath As String = Path.Combine(GetPendingFolder(), Path.GetFileName(patientFolderPath))
        IO.File.Move(patientFolderPath, newPatientFolderPath)
    End Sub
    Friend Sub ArchiveFile(xmlPath As String)
        Dim newXMLPath As String = Path.Combine(GetCompletedFolder(), Path.GetFileName(xmlPath))
        IO.File.Move(xmlPath, newXMLPath)
    End Sub
End Module
