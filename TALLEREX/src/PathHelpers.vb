' Builds and manages per-document-type folders under a base directory read from settings.
' GetFolderName picks a subfolder name for each AuditAction, GetBasePath joins the setting with
' that name, and the move, copy and ensure methods resolve their paths through GetBasePath before
' touching the file system. IO failures in those methods are logged, not thrown, so callers carry
' on after a failed move or create. EnsureFolder also returns a time-stamped file name in the
' folder that does not exist yet.
Imports TALLEREX.Constants

Friend Module PathHelpers

#Region "Public Methods"
    ''' <summary>
    ''' Each listed AuditAction has its own string-table entry, and any other value falls back to
    ''' one shared default entry.
    ''' </summary>
    Friend Function GetFolderName(pType As AuditAction) As String
        Dim pFolder As String

        Select Case pType

            Case AuditAction.Sales_Order

                pFolder = StringTable.Lookup(-1251480082)
            Case AuditAction.Sales_Credit

                pFolder = StringTable.Lookup(-1251483262)
            Case AuditAction.Purchase_Invoice

                pFolder = StringTable.Lookup(-1251483268)
            Case AuditAction.Purchase_Credit

                pFolder = StringTable.Lookup(-1251483294)
            Case AuditAction.Purchase_Order

                pFolder = StringTable.Lookup(-1251480727)
            Case AuditAction.Sales_Invoice

                pFolder = StringTable.Lookup(-1251480173)
            Case Else

                pFolder = StringTable.Lookup(-1251483312)

        End Select

        Return pFolder

    End Function

    ''' <summary>
    ''' Moves the whole fromFolder to toFolder under the same base path. A missing source is skipped
    ''' without logging. An IOException, such as when toFolder already exists, is logged and
    ''' swallowed, so the caller is never told the move failed.
    ''' </summary>
    Friend Sub MoveFolder(docType As AuditAction, fromFolder As String, toFolder As String)
        Dim pBasePath As String

        pBasePath = GetBasePath(docType)

        Try

            If System.IO.Directory.Exists(pBasePath + fromFolder) Then

                Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)

                Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251483322) & pBasePath & fromFolder & StringTable.Lookup(-1251483359) & pBasePath & toFolder & StringTable.Lookup(-1251481103), 0, 0, 0)

                System.IO.Directory.Move(pBasePath + fromFolder, pBasePath + toFolder)

            End If
        Catch pErr As IO.IOException
            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251483372) & pBasePath & fromFolder & StringTable.Lookup(-1251483359) & pBasePath & toFolder & StringTable.Lookup(-1251483417), 0, 0, 0)

        End Try

    End Sub

    ''' <summary>
    ''' The settings value has one string-table substring removed before the folder name is added.
    ''' The result ends with the same entry EnsureFolder puts between folder and file name, so
    ''' callers append subfolder names straight onto it with +.
    ''' </summary>
    Friend Function GetBasePath(pType As AuditAction) As String

        Return AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)).Replace(StringTable.Lookup(-1251483496), String.Empty) + StringTable.Lookup(-1251483511) + GetFolderName(pType) + StringTable.Lookup(-1251483547)

    End Function

    ''' <summary>
    ''' Files are moved rather than copied, and only the top-level files are moved; sub-folders stay
    ''' in place. A file that cannot be moved is logged and left in place; the others are still
    ''' moved.
    ''' </summary>
    Friend Sub CopyFolderContents(docType As AuditAction, fromFolder As String, toFolder As String)
        Dim pBasePath As String

        pBasePath = GetBasePath(docType)

        Try

            If System.IO.Directory.Exists(pBasePath + fromFolder) Then

                If Not System.IO.Directory.Exists(pBasePath + toFolder) Then
                    System.IO.Directory.CreateDirectory(pBasePath + toFolder)
                End If

                For Each pFile As String In System.IO.Directory.EnumerateFiles(pBasePath + fromFolder)
                    ' Drops the source folder path plus one more character from the full path,
                    ' leaving just the file name. For example, a 20-character folder path and a
                    ' 30-character file path leave the last 9 characters.
                    Dim pFileName As String = pFile.Substring((pBasePath + fromFolder).Length + 1)
                    Try
                        ' Failures are caught per file, so one file that cannot be moved does not
                        ' stop the rest of the loop.
                        System.IO.Directory.Move(pFile, System.IO.Path.Combine(pBasePath + toFolder, pFileName))
                    Catch pErr As IO.IOException
                        Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251483372) & pFile & StringTable.Lookup(-1251483359) & pBasePath & toFolder & StringTable.Lookup(-1251483417), 0, 0, 0)
                    End Try
                Next

            End If
        Catch pErr As IO.IOException
            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251483372) & pBasePath & fromFolder & StringTable.Lookup(-1251483359) & pBasePath & toFolder & StringTable.Lookup(-1251483417), 0, 0, 0)

        End Try

    End Sub

    ''' <summary>
    ''' Creates the subfolder if needed and returns a full path to an unused time-stamped file
    ''' inside it. If the create or the name search throws IOException, the error is logged and
    ''' pStampedName stays empty, so the returned path ends at the folder.
    ''' </summary>
    Friend Function EnsureFolder(pType As AuditAction, subFolder As String) As String
        Dim pBasePath As String = GetBasePath(pType)
        Dim pStampedName As String = String.Empty

        Try

            If Not System.IO.Directory.Exists(pBasePath + subFolder) Then
                System.IO.Directory.CreateDirectory(pBasePath + subFolder)
            End If

            pStampedName = GetStampedFileName(pBasePath + subFolder)

        Catch pErr As IO.IOException
            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251483539) & pBasePath & subFolder & StringTable.Lookup(-1251481103), 0, 0, 0)

        End Try

        Return pBasePath + subFolder + StringTable.Lookup(-1251483547) + pStampedName

    End Function

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Builds the name from the current time, formatted with a string-table pattern, plus an
    ''' optional counter and a fixed extension. It tries candidates until no such file exists in
    ''' pFolder.
    ''' </summary>
    Private Function GetStampedFileName(pFolder As String) As String
        Dim pStamp As String = Now.ToString(StringTable.Lookup(-1251483609)) & StringTable.Lookup(-1251483626)
        Dim pCounter As String = String.Empty
        Dim pExtension As String = StringTable.Lookup(-1251483648)

        Do While System.IO.File.Exists(pFolder & StringTable.Lookup(-1251481603) & pStamp & pCounter & pExtension)
            ' The first clash sets a starting counter from the string table. Each later clash
            ' parses the counter and adds one, so a counter of 2 becomes 3.
            If pCounter = String.Empty Then
                pCounter = StringTable.Lookup(-1251481611)
            Else
                pCounter = (CInt(pCounter) + 1).ToString()
            End If
        Loop

        Return pStamp & pCounter & pExtension

    End Function

#End Region

End Module
