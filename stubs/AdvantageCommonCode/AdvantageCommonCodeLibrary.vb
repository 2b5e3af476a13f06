' Stand-in for the maker's common dialogs (not served): the settings dialog over the registered
' parameters, the About dialog (version and licence state) and the Logs dialog.
Imports System.IO

Namespace AdvantageCommonCode

    ''' <summary>What a connection to the maker's server was made for.</summary>
    Public NotInheritable Class ConnectionInformation
        Private ReadOnly companyNumber As Integer

        Public Sub New(companyNumber As Integer)
            Me.companyNumber = companyNumber
        End Sub

        Public Function getServerCompanyNumber() As Integer
            Return companyNumber
        End Function
    End Class

    Public NotInheritable Class AdvantageCommonCodeLibrary

        Public NotInheritable Class SettingsFormResult
            Public Property accountsDisconnectionRequired As Boolean
        End Class

        Private ReadOnly programName As String

        Public Sub New(programName As String)
            Me.programName = programName
        End Sub

        ''' <summary>
        ''' Lists the section's parameters (or, for an operation, the parameters and server parameters
        ''' registered for it) in an editable grid, each followed by the per-company keys read for it (the
        ''' general settings list every per-company key). OK stores and saves the changes; a changed
        ''' accounts (SageApi) setting asks for the accounts session to be disconnected.
        ''' </summary>
        Public Function showSettingsForm(section As Settings.SettingsSection, tab As Licencing.ProgramTab, operation As Licencing.Operation) As SettingsFormResult
            Dim forOperation = operation IsNot Nothing AndAlso operation.id <> 0
            Dim registered = Settings.Parameters.Values.Where(Function(p) If(forOperation, p.Operations.Contains(operation.id), p.Section = section)).Select(Function(p) p.Key).ToList()
            If forOperation Then registered.AddRange(Settings.ServerParameters.Where(Function(s) s.Value = operation.id).Select(Function(s) s.Key))
            Dim shown = registered.Concat(Settings.CompanyKeys.Where(Function(c) operation Is Nothing OrElse registered.Contains(c.Value)).Select(Function(c) c.Key)).ToList()
            Dim result As New SettingsFormResult
            Using form As New Form With {.Text = programName, .Width = 640, .Height = 480, .Name = "SettingsForm"}
                Dim grid As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .Name = "SettingsGrid"}
                grid.Columns.Add("Key", "Key")
                grid.Columns.Add("Value", "Value")
                grid.Columns(0).ReadOnly = True
                For Each key In shown
                    grid.Rows.Add(key, Settings.getValue(key))
                Next
                Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
                form.Controls.Add(grid)
                form.Controls.Add(ok)
                form.AcceptButton = ok
                If form.ShowDialog() = DialogResult.OK Then
                    For Each row As DataGridViewRow In grid.Rows
                        Dim key = CStr(row.Cells(0).Value)
                        Dim value = If(CStr(row.Cells(1).Value), String.Empty)
                        If value <> Settings.getValue(key) Then
                            Settings.setValue(key, value)
                            Dim parameter As Settings.Parameter = Nothing
                            If Settings.Parameters.TryGetValue(If(Settings.CompanyKeys.ContainsKey(key), Settings.CompanyKeys(key), key), parameter) AndAlso parameter.Section = Settings.SettingsSection.SageApi Then result.accountsDisconnectionRequired = True
                        End If
                    Next
                    Settings.saveSettings()
                End If
            End Using
            Return result
        End Function

        ''' <summary>Shows the version and licence state; True when the user asks to clear the save directory.</summary>
        Public Function showAboutForm(caption As String, version As String, website As String, support As String, showClear As Boolean) As Boolean
            Dim licence = Licencing.Licence.getLicence()
            Dim state = If(licence Is Nothing OrElse licence.isDemo, "Demo licence", "Licensed to " & licence.company)
            Using form As New Form With {.Text = caption, .Width = 400, .Height = 220, .Name = "AboutForm"}
                form.Controls.Add(New Label With {.Text = programName & " " & version & vbNewLine & state & vbNewLine & website & vbNewLine & support, .Dock = DockStyle.Fill})
                Dim clear As New Button With {.Text = "Clear Save Directory", .DialogResult = DialogResult.Yes, .Dock = DockStyle.Bottom, .Visible = showClear}
                Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
                form.Controls.Add(clear)
                form.Controls.Add(ok)
                Return form.ShowDialog() = DialogResult.Yes
            End Using
        End Function

        ''' <summary>Connects to the maker's server; the stand-in server runs in this process, so it is always there.</summary>
        Public Function establishServerCommunication(silent As Boolean, caption As String, title As String, companyNumber As Integer, version As String, progress As Object, status As Object, owner As Object) As ConnectionInformation
            Return New ConnectionInformation(companyNumber)
        End Function

        Public Sub closeServerCommunication()
        End Sub

        ''' <summary>Reports how far a long read has gone (percent, what is being read).</summary>
        Public Event ProgressChanged(progress As Integer, text As String)

        Public Function getExcelFileContents(Optional filePath As String = Nothing) As ExcelDocument
            RaiseEvent ProgressChanged(0, filePath)
            Dim document = New ExcelService().getExcelFileContents(filePath)
            RaiseEvent ProgressChanged(100, filePath)
            Return document
        End Function

        Public Function createExcelDocument(fileType As ExcelDocumentFileType) As ExcelDocument
            Return New ExcelService().createExcelDocument(fileType)
        End Function

        ''' <summary>Lists the registered log files and shows the chosen one's text.</summary>
        Public Sub showLogsForm()
            Using form As New Form With {.Text = programName, .Width = 800, .Height = 500, .Name = "LogsForm"}
                Dim text As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill}
                Dim files As New ListBox With {.Dock = DockStyle.Left, .Width = 250}
                files.Items.AddRange(CommonCodeLoggingUI.logFiles.Cast(Of Object).ToArray())
                AddHandler files.SelectedIndexChanged, Sub() text.Text = If(File.Exists(CStr(files.SelectedItem)), File.ReadAllText(CStr(files.SelectedItem)), String.Empty)
                form.Controls.Add(text)
                form.Controls.Add(files)
                If files.Items.Count > 0 Then files.SelectedIndex = 0
                form.ShowDialog()
            End Using
        End Sub

    End Class

End Namespace
