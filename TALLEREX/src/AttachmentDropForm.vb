' Collects a list of file paths for a kit from three sources: shell file drops, virtual file drops
' that carry only file descriptors and file contents, and a multi-select open dialog. Virtual
' items are first written under a unique name into a temp folder below the active company path.
' All sources go through PopulateDropFileVisuals, which appends to _fileDrops and the label and
' reveals Clear and OK. The caller reads GetSelectedFolder and GetAttachedFiles afterwards. Clear,
' Cancel and a user close delete only the listed files that lie in the temp folder, so files
' picked in place stay untouched.
Imports AdvantageCommonCodeCSharp.Controls
Imports System.IO
Imports System.Text

'''<summary>Quick dialog to drop files.</summary>
Friend NotInheritable Class AttachmentDropForm

    ''' <summary>
    ''' Set to an empty string at Load and replaced with the dropdown text only on OK, so without OK
    ''' the caller gets an empty string.
    ''' </summary>
    Dim _selectedKit As String = Nothing
    ''' <summary>
    ''' Created at Load and holds every added path, both paths picked in place and temp copies
    ''' written by this form.
    ''' </summary>
    Dim _fileDrops As List(Of String) = Nothing

    Friend Function GetSelectedFolder() As String
        Return _selectedKit
    End Function

    Friend Function GetAttachedFiles() As List(Of String)
        Return _fileDrops
    End Function

    Private Sub frmFileDrop_Load(sender As Object, e As EventArgs) Handles Me.Load
        _selectedKit = String.Empty
        _fileDrops = New List(Of String)
        ' "- " is a placeholder that PopulateDropFileVisuals recognises and drops, so it never
        ' shows up in the list of names.
        DropTargetLabel.Text = "- "
    End Sub
    Private Sub pnlTextBox_DragEnter(sender As Object,
                                     e As System.Windows.Forms.DragEventArgs) _
        Handles FileListPanel.DragEnter, DropTargetLabel.DragEnter

        ' Accepts real paths or the descriptor format used for virtual items, such as mail
        ' attachments, that have no path on disk yet.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Or
                e.Data.GetDataPresent(OutlookDataObject.CFSTR_FILEDESCRIPTORW) Then
            e.Effect = DragDropEffects.Copy

            'apply visuals to show user it can be dropped:
            DropTargetLabel.BackColor = Color.LightGreen
            FileListPanel.BackColor = Color.LightGreen
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    Private Sub pnlTextBox_DragLeave(sender As Object, e As System.EventArgs) _
        Handles DropTargetLabel.DragLeave, FileListPanel.DragLeave
        ' Restores the default colour when the drag leaves without a drop.
        DropTargetLabel.BackColor = Drawing.Color.FromKnownColor(KnownColor.Control)
        FileListPanel.BackColor = Drawing.Color.FromKnownColor(KnownColor.Control)
    End Sub

    Private Sub pnlTextBox_DragDrop(sender As Object,
                                    e As System.Windows.Forms.DragEventArgs) Handles DropTargetLabel.DragDrop, FileListPanel.DragDrop

        ' Real paths win. The virtual-file route runs only when no FileDrop data exists, and any
        ' exception there becomes a warning box instead of propagating.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            pnlTextBox_GetDropFiles(sender, e)
        Else
            Try
                pnlTextBox_GetAttachedFiles(sender, e)
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show("Can not save files!" + vbCrLf + ex.Message +
                                                     vbCrLf +
                                                     vbCrLf + "The kit editor only opens actual files.  Please save the items locally from your email client " +
                                                     vbCrLf + "and then drop them from the folder into the kit editor",
                                                     "Invalid drop item.", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If

        'revert visuals 
        DropTargetLabel.BackColor = Drawing.Color.FromKnownColor(KnownColor.Control)
        FileListPanel.BackColor = Drawing.Color.FromKnownColor(KnownColor.Control)
    End Sub

    Private Sub pnlTextBox_GetDropFiles(sender As Object, e As DragEventArgs)
        Dim data As Object = e.Data.GetData(DataFormats.FileDrop)
        Dim paths As String()

        ' Only a string array is used; any other payload shape is ignored without feedback.
        If data.GetType() Is GetType(String()) Then
            paths = CType(data, String())
            PopulateDropFileVisuals(paths.ToList)
        End If
    End Sub

    Private Sub pnlTextBox_GetAttachedFiles(sender As Object, e As DragEventArgs)
        Dim dataObject As OutlookDataObject
        Dim AttachmentFileName As String()
        Dim AttachmentMemoryStream As System.IO.MemoryStream()
        Dim writeFilePath As String
        dataObject = New OutlookDataObject(e.Data)
        Dim attachmentCount As Integer
        Dim path As String
        Dim list As List(Of String)

        ' Names and streams are parallel arrays: name i belongs to stream i.
        AttachmentFileName = dataObject.GetData(OutlookDataObject.CFSTR_FILEDESCRIPTORW)
        AttachmentMemoryStream = dataObject.GetData(OutlookDataObject.CFSTR_FILECONTENTS)
        ' The temp folder is the active company path joined with the kit-assembly temp folder
        ' name; Delete_TempFiles uses the same expression to decide what it may delete.
        path = AdvantageCommonCode.Settings.getValue(DefaultSetting.Company_Path_Active) & AccountingModule.KitAssembly_TempFolderName

        CommonUtilities.EnsureDirectory(path)

        list = New List(Of String)

        For attachmentCount = 0 To AttachmentFileName.Length - 1
            writeFilePath = AttachmentFileName(attachmentCount)
            ' The descriptor name may contain a folder part. It is split into directory and last
            ' segment and resolved under the temp folder to a name not yet in use, so two
            ' attachments with the same name do not overwrite each other.
            writeFilePath = PathUtility.GetUniqueFilePath(path, PathUtility.RemoveLastSegment(writeFilePath), PathUtility.GetLastSegment(writeFilePath), -1)

            'Save attachment to hard disk.
            Using AttachmentMemoryStream(attachmentCount)
                Using writeStream = File.Create(writeFilePath)
                    ' MemoryStream.WriteTo copies the whole buffer no matter where the stream
                    ' position is.
                    AttachmentMemoryStream(attachmentCount).WriteTo(
                        writeStream)
                    writeStream.Close()
                End Using
            End Using

            ' The temp path is recorded, not the descriptor name, which is what lets
            ' Delete_TempFiles find and remove it later.
            list.Add(writeFilePath)
        Next

        PopulateDropFileVisuals(list)
    End Sub

    Private Sub PopulateDropFileVisuals(list As List(Of String))
        Dim sb As StringBuilder
        Dim fi As FileInfo

        If list IsNot Nothing Then

            sb = New StringBuilder

            ' Existing names are kept so that repeated drops add up: with label "a.pdf", dropping
            ' b.pdf gives "a.pdf", a line feed, then "b.pdf".
            If DropTargetLabel.Text <> "- " Then sb.Append(DropTargetLabel.Text)
            For Each namePath In list
                _fileDrops.Add(namePath)

                fi = New FileInfo(namePath)
                ' Keys.LineFeed has the value 10, so a line feed goes only between names, never
                ' before the first one.
                If sb.Length > 0 Then sb.Append(ChrW(Keys.LineFeed))
                sb.Append(fi.Name)
            Next

            DropTargetLabel.Text = sb.ToString
        End If

        ' This sits outside the Nothing check, so the buttons also appear when only earlier drops
        ' exist.
        If _fileDrops.Count > 0 Then
            ClearButton.Show()
            OkButton.Show()
        End If
    End Sub

    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        _selectedKit = FolderDropdown.Text
    End Sub

    Private Sub ClearButton_Click(sender As Object, e As EventArgs) Handles ClearButton.Click
        Delete_TempFiles()

        'reset ui:
        _fileDrops.Clear()
        ' Set to empty rather than "- "; the next append still starts clean because empty text
        ' adds nothing.
        DropTargetLabel.Text = String.Empty

        ClearButton.Hide()
        OkButton.Hide()
    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        Delete_TempFiles()
    End Sub

    Private Sub frmFileDrop_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only closes the user starts clean up; other close reasons leave the temp files in place.
        If e.CloseReason = CloseReason.UserClosing Then Delete_TempFiles()
    End Sub

    Private Sub Delete_TempFiles()
        ' This can run more than once, for example Cancel followed by a user close. File.Delete
        ' does not throw for a file that is already gone.
        For Each namePath In _fileDrops
            'Only files that lie in the temp folder are deleted.
            If namePath.StartsWith(AdvantageCommonCode.Settings.getValue(DefaultSetting.Company_Path_Active) &
                                   AccountingModule.KitAssembly_TempFolderName) Then IO.File.Delete(namePath)
        Next
    End Sub
    Private Sub BrowseButton_Click(sender As Object, e As EventArgs) Handles BrowseButton.Click
        Using fd As OpenFileDialog = New OpenFileDialog()

        ' Picked files are added by their own paths, so they are deleted only if they happen to
        ' lie inside the temp folder.
        fd.Filter = "PDF files (*.pdf)|*.pdf|All files (*.*)|*.*"
        fd.RestoreDirectory = True
        fd.CheckPathExists = True
        fd.Title = "Select your Kit Assembly File(s)"
        fd.Multiselect = True

        If fd.ShowDialog() = DialogResult.OK Then
            PopulateDropFileVisuals(fd.FileNames.ToList)
        End If
        End Using
    End Sub
End Class
