Imports System.IO
Imports System.Windows.Forms

Friend Module LogFileViewer
    Private last_file_name As String = String.Empty
    Private button_size As Integer = 30

    ''' <summary>
    ''' Rebuilds the list of log file buttons and shows the contents of the current log file
    ''' </summary>
    Friend Sub RefreshLogButtons()
        'make sure there is a file set as current
        If (last_file_name = String.Empty Or Not (AdvantageCommonCode.CommonCodeLoggingUI.logFiles.Contains(last_file_name))) And AdvantageCommonCode.CommonCodeLoggingUI.logFiles.Count > 0 Then
            ' Falls back to the first registered log when none is remembered or the remembered one
            ' is no longer registered. With no logs registered, the value is left as it is.
            last_file_name = AdvantageCommonCode.CommonCodeLoggingUI.logFiles(0)
        End If

        My.Forms.FrmMain.NavigationPanel.Controls.Clear()
        'first work through the list creating a button for each one
        Dim counter As Integer = 0
        Do While AdvantageCommonCode.CommonCodeLoggingUI.logFiles.Count > counter
            Try
                ' The counter advances only when a button is added. After a missing file is
                ' unregistered, the same index is tried again. The loop ends only once every
                ' remaining entry has a button.
                AddLogButton(AdvantageCommonCode.CommonCodeLoggingUI.logFiles(counter), counter)
                counter += 1
            Catch ex As AdvantageCommonCode.RecoverableException
            End Try
        Loop
    End Sub

    Friend Sub AddLogButton(ByVal file_path As String, ByVal counter As Integer)
        'get the info for the new file object
        Dim fi As New FileInfo(file_path)
        If Not fi.Exists Then
            AdvantageCommonCode.CommonCodeLoggingUI.unregisterLogFile(file_path)
            Throw New AdvantageCommonCode.RecoverableException(My.Resources.FILE_NOT_FOUND)
        End If

        'Create a new button for the file object
        Dim fButt As New Button
        fButt.Enabled = True
        ' Subtracting 8 leaves a 4-pixel margin on each side.
        fButt.Size = New Size(My.Forms.FrmMain.NavigationPanel.Width - 8, button_size)
        ' The index in the name lets showContents find the previously selected button again.
        fButt.Name = "fileButt" & counter.ToString
        If fi.Name.Length > 20 Then
            ' Names longer than 20 characters are cut short. The full path is shown in the
            ' tooltip.
            fButt.Text = fi.Name.Substring(0, 20) & "..."
        Else
            fButt.Text = fi.Name
        End If
        Dim fTip As New ToolTip
        fTip.SetToolTip(fButt, fi.FullName)

        fButt.Cursor = Cursors.Hand
        'stack the buttons with a gap of 4 between them
        fButt.Location = New System.Drawing.Point(4, counter * (button_size + 4) + 4)
        fButt.Font = New Font("MS Shell Dlg", 9, FontStyle.Regular)
        fButt.FlatStyle = FlatStyle.Flat
        fButt.FlatAppearance.BorderSize = 0
        ' Only the current file's button is highlighted, and its contents are loaded while the
        ' list is rebuilt.
        If file_path = last_file_name Then
            OperationMenu.ApplyButtonStyle(fButt, OperationMenu.ButtonStyle.selected_button)
            listFileContents(fi)
        Else
            OperationMenu.ApplyButtonStyle(fButt, OperationMenu.ButtonStyle.normal_button)
        End If
        AddHandler fButt.Click, AddressOf showContents
        My.Forms.FrmMain.NavigationPanel.Controls.Add(fButt)
    End Sub

    Private Sub listFileContents(ByVal fi As FileInfo)
        With My.Forms.FrmMain.ContentPanel
            .Controls.Clear()
            Dim logContentTxt As New TextBox
            logContentTxt.Location = New System.Drawing.Point(0, 0)
            logContentTxt.Size = New System.Drawing.Size(.Width, .Height)
            logContentTxt.Font = New Font("MS Shell Dlg", 9, FontStyle.Regular)
            logContentTxt.ForeColor = Color.Black
            logContentTxt.BackColor = Color.White
            logContentTxt.BorderStyle = BorderStyle.None
            logContentTxt.ReadOnly = True
            logContentTxt.ScrollBars = ScrollBars.Both
            logContentTxt.Multiline = True
            ' A missing file leaves the text box empty, but the box is still added.
            If fi IsNot Nothing AndAlso fi.Exists Then
                Dim fc As String() = IO.File.ReadAllLines(fi.FullName)
                ' Lines below the LOG_LEVEL setting are hidden. Lines with no recognised prefix
                ' count as NONE. The setting is parsed again for every line.
                For Each line In fc
                    'check if the severity is above the required level
                    If getLogLevel(line) >= [Enum].Parse(GetType(Logger.LogLevel), AdvantageCommonCode.Settings.getValue(Constants.Settings.LOG_LEVEL)) Then logContentTxt.Text &= line & vbNewLine
                Next
            End If
            .Controls.Add(logContentTxt)
        End With
    End Sub

    ''' <summary>
    ''' Gets the log level for this line. Each line should begin, after the timestamp and " - "
    ''' that WriteToFile puts first, with a full text log level. If no level is found then NONE is
    ''' returned.
    ''' </summary>
    Private Function getLogLevel(ByVal p_line As String) As Logger.LogLevel
        ' The match is case-sensitive and only at the start of the text after the timestamp.
        If p_line.Contains(" - ") Then p_line = p_line.Substring(p_line.IndexOf(" - ") + 3)
        If p_line.StartsWith(Logger.LogLevel.SEVERE.ToString) Then
            Return Logger.LogLevel.SEVERE
        ElseIf p_line.StartsWith(Logger.LogLevel.ERROR.ToString) Then
            Return Logger.LogLevel.ERROR
        ElseIf p_line.StartsWith(Logger.LogLevel.WARNING.ToString) Then
            Return Logger.LogLevel.WARNING
        ElseIf p_line.StartsWith(Logger.LogLevel.INFO.ToString) Then
            Return Logger.LogLevel.INFO
        ElseIf p_line.StartsWith(Logger.LogLevel.TRACE.ToString) Then
            Return Logger.LogLevel.TRACE
        End If
        Return Logger.LogLevel.NONE
    End Function

    ''' <summary>
    ''' This will check whether the file is still there and then call the listContents to scroll through it and present it in the display
    ''' </summary>
    Private Sub showContents(ByVal p_Button As Button, ByVal p_e As EventArgs)
        Dim counter As Integer = CInt(p_Button.Name.ToString.Substring(8))
        'get the info for the new file object and check whether it exists
        Dim fi As New FileInfo(AdvantageCommonCode.CommonCodeLoggingUI.logFiles(counter))
        ' A file removed since the list was built is unregistered, and the list is rebuilt instead
        ' of shown.
        If Not fi.Exists Then
            AdvantageCommonCode.CommonCodeLoggingUI.unregisterLogFile(fi.FullName)
            RefreshLogButtons()
            Exit Sub
        End If
        'make the clicked one highlighted
        If last_file_name <> String.Empty AndAlso AdvantageCommonCode.CommonCodeLoggingUI.logFiles.Contains(last_file_name) Then
            ' Resets the previously selected button's style. If no control has the matching name,
            ' nothing is changed.
            Dim lastIndex As Integer = AdvantageCommonCode.CommonCodeLoggingUI.logFiles.IndexOf(last_file_name)
            Dim lastButton As Button = CType(p_Button.Parent.Controls("fileButt" & lastIndex.ToString), Button)
            If lastButton IsNot Nothing Then OperationMenu.ApplyButtonStyle(lastButton, OperationMenu.ButtonStyle.normal_button)
        End If
        OperationMenu.ApplyButtonStyle(p_Button, OperationMenu.ButtonStyle.selected_button)
        last_file_name = fi.FullName
        listFileContents(fi)
    End Sub
End Module
