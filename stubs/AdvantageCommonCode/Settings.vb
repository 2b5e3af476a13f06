' Stand-in for the maker's AdvantageCommonCode settings store (not served): registered
' parameters with defaults, and their values kept in a tab-separated file in the data folder.
Imports System.IO

Namespace AdvantageCommonCode

    ''' <summary>Names of the program's own settings that are read by name.</summary>
    Public NotInheritable Class ApplicationSetting
        Public Const tempDirectory As String = "tempDirectory"
    End Class

    Public NotInheritable Class Settings

        Public Enum ParameterType
            StringValue = 0
            TrueFalse = 1
            DropDown = 2
            Button = 3
            Options = 4
            Checkbox = 5
            Numeric = 6
            Number = 7
            [String] = 8
            Text = 9
            List = 10
            Choice = 11
            [Boolean] = 12
            [Decimal] = 13
        End Enum

        Public Enum SettingsSection
            General = 0
            Preference = 1
            LineItem = 2
            Operations = 3
            Integration = 4
            SageApi = 5
            CrmSoftware = 6
            BusinessPermit = 7
            CompanyControls = 8
            MachineCalendar = 9
            WorkOrders = 10
            Custom = 11
            Other = 12
            Scheduling = 13
            SharedSettings = 14
            fileParameter = 15
            pathParameter = 16
            userParameter = 17
            PopularSettings = 18
            Products = 19
            SALESORDERS = 20
            Settings = 21
            USER_SETTINGS = 22
            __General = 23
        End Enum

        Public Enum AdvantageParameterName
            AutomationTasks
        End Enum

        Public NotInheritable Class ConsolidatedBillingOptions
            Public Const DO_NOT_SAVE As String = "DO_NOT_SAVE"
            Public Const SAVE_IN_ANALYSIS_1 As String = "SAVE_IN_ANALYSIS_1"
            Public Const SAVE_IN_ANALYSIS_2 As String = "SAVE_IN_ANALYSIS_2"
            Public Const SAVE_IN_ANALYSIS_3 As String = "SAVE_IN_ANALYSIS_3"
            Public Const SAVE_IN_COMMENT_1 As String = "SAVE_IN_COMMENT_1"
            Public Const SAVE_IN_COMMENT_2 As String = "SAVE_IN_COMMENT_2"
            Public Const SAVE_IN_JOB_REFERENCE As String = "SAVE_IN_JOB_REFERENCE"
        End Class

        Public NotInheritable Class ShowInvoicesFormat
            Public Const NUMBERS As String = "NUMBERS"
            Public Const REFS As String = "REFS"
            Public Const BOTH As String = "BOTH"
        End Class

        Public NotInheritable Class ConsolidatedBillingSortOptions
            Public Const NONE As String = "NONE"
            Public Const ASCENDING As String = "ASCENDING"
            Public Const DESCENDING As String = "DESCENDING"
        End Class

        ''' <summary>One registered setting: its default, where it is shown and the operations it belongs to.</summary>
        Public NotInheritable Class Parameter
            Public Key As String
            Public Label As String
            Public DefaultValue As String
            Public Description As String
            Public Type As ParameterType
            Public Section As SettingsSection
            Public Handler As EventHandler
            Public Choices As List(Of String)
            Public Operations As New List(Of Integer)
            ''' <summary>The value a server parameter holds (getServerParameters).</summary>
            Public value As String
        End Class

        ''' <summary>A parameter asked of the maker's server by name.</summary>
        Public NotInheritable Class ServerParameter
            Public ReadOnly name As String
            Public ReadOnly serverSide As Boolean
            Public Sub New(name As String, serverSide As Boolean)
                Me.name = name
                Me.serverSide = serverSide
            End Sub
        End Class

        ''' <summary>The named parameters with the values the server stand-in keeps for them (the settings' values).</summary>
        Public Shared Function getServerParameters(names As List(Of ServerParameter)) As Dictionary(Of String, Parameter)
            Dim result As New Dictionary(Of String, Parameter)
            For Each p In names
                result(p.name) = New Parameter With {.Key = p.name, .value = getValue(p.name)}
            Next
            Return result
        End Function

        ''' <summary>Keys of the commission statement settings.</summary>
        Public Const STARTING_MONTH_OF_FINANCIAL_YEAR As String = "STARTING_MONTH_OF_FINANCIAL_YEAR"
        Public Const OUTPUT_FOLDER_CREDIT_STATEMENTS As String = "OUTPUT_FOLDER_CREDIT_STATEMENTS"
        Public Const COMMISSION_STATEMENTS_COMBINED_FILE_NAME As String = "COMMISSION_STATEMENTS_COMBINED_FILE_NAME"
        Public Const COMMISSION_STATEMENT_FILENAME As String = "COMMISSION_STATEMENT_FILENAME"
        Public Const DESTINATION_FOLDER_IS_CO_OP As String = "DESTINATION_FOLDER_IS_CO_OP"

        Public Shared ReadOnly Parameters As New Dictionary(Of String, Parameter)(StringComparer.OrdinalIgnoreCase)
        Public Shared ReadOnly ServerParameters As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        Private Shared ReadOnly values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private Shared ReadOnly globals As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private Shared folder As String = String.Empty

        ''' <summary>
        ''' The per-company keys the program has read or set (a registered key, "_" and the company,
        ''' as the program builds them), each with its registered key, so the settings dialog can show them.
        ''' </summary>
        Public Shared ReadOnly CompanyKeys As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private Shared ReadOnly keysSeen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        Private Shared Sub NoteCompanyKey(key As String)
            If Not keysSeen.Add(key) OrElse Parameters.ContainsKey(key) Then Return
            Dim registered = Parameters.Keys.Where(Function(k) key.StartsWith(k & "_", StringComparison.OrdinalIgnoreCase)).OrderByDescending(Function(k) k.Length).FirstOrDefault()
            If registered IsNot Nothing Then CompanyKeys(key) = registered
        End Sub

        ''' <summary>The program's data folder, where the settings and the server stand-in's data are kept.</summary>
        Public Shared ReadOnly Property DataFolder As String
            Get
                Return folder
            End Get
        End Property

        Public Shared ReadOnly Property SettingsFile As String
            Get
                Return Path.Combine(folder, "settings.txt")
            End Get
        End Property

        Public Shared Sub createEmptySettingsInstance(dataFolder As String, message As String, name As String, programName As String)
            folder = dataFolder
            Parameters.Clear()
            ServerParameters.Clear()
            values.Clear()
            globals.Clear()
            CompanyKeys.Clear()
            keysSeen.Clear()
            ' The maker's own setting for the folder the program's logs go under: the data folder.
            addParameter("CommentPath", "CommentPath", dataFolder, String.Empty, ParameterType.Text, False, True, SettingsSection.General, False, String.Empty)
        End Sub

        Public Shared Sub addParameter(key As String, label As String, defaultValue As String, description As String, type As ParameterType,
                                       visible As Boolean, advanced As Boolean, section As SettingsSection, isPassword As Boolean, group As String,
                                       Optional handler As EventHandler = Nothing, Optional choices As List(Of String) = Nothing,
                                       Optional dependsOn As String() = Nothing, Optional dependsOnValues As String() = Nothing)
            Parameters(key) = New Parameter With {.Key = key, .Label = label, .DefaultValue = defaultValue, .Description = description,
                                                  .Type = type, .Section = section, .Handler = handler, .Choices = choices}
        End Sub

        Public Shared Sub registerOperation(key As String, operation As Integer)
            If Parameters.ContainsKey(key) Then Parameters(key).Operations.Add(operation)
        End Sub

        Public Shared Sub registerServerParamForOperation(operation As Integer, name As String, serverSide As Boolean)
            ServerParameters(name) = operation
        End Sub

        Public Shared Sub loadSettings(logPath As String)
            If Not File.Exists(SettingsFile) Then Return
            For Each line In File.ReadAllLines(SettingsFile)
                Dim parts = line.Split(ControlChars.Tab)
                If parts.Length < 3 Then Continue For
                Dim target = If(parts(0) = "G", globals, values)
                target(Unescape(parts(1))) = Unescape(parts(2))
                If target Is values Then NoteCompanyKey(Unescape(parts(1)))
            Next
        End Sub

        ''' <summary>Reads the settings file again, so values saved since are seen.</summary>
        Public Shared Sub updateSettings(logPath As Object)
            loadSettings(CStr(logPath))
        End Sub

        ''' <summary>Reads the settings file again after a change was saved.</summary>
        Public Shared Sub refreshRequired()
            loadSettings(String.Empty)
        End Sub

        Public Shared Sub saveSettings()
            Directory.CreateDirectory(folder)
            Dim lines As New List(Of String)
            For Each kv In values
                lines.Add("V" & ControlChars.Tab & Escape(kv.Key) & ControlChars.Tab & Escape(kv.Value))
            Next
            For Each kv In globals
                lines.Add("G" & ControlChars.Tab & Escape(kv.Key) & ControlChars.Tab & Escape(kv.Value))
            Next
            File.WriteAllLines(SettingsFile, lines)
        End Sub

        Public Shared Sub backupSettingsFile()
            If File.Exists(SettingsFile) Then File.Copy(SettingsFile, SettingsFile & ".bak", True)
        End Sub

        Public Shared Sub restoreSettingsFile()
            If File.Exists(SettingsFile & ".bak") Then File.Copy(SettingsFile & ".bak", SettingsFile, True)
        End Sub

        Public Shared Function getValue(key As String) As String
            NoteCompanyKey(key)
            Dim value As String = Nothing
            If values.TryGetValue(key, value) Then Return value
            If Parameters.ContainsKey(key) AndAlso Parameters(key).DefaultValue IsNot Nothing Then Return Parameters(key).DefaultValue
            Return String.Empty
        End Function

        Public Shared Function getBooleanValue(key As String) As Boolean
            Dim result As Boolean
            Return Boolean.TryParse(getValue(key), result) AndAlso result
        End Function

        Public Shared Function getNumericValue(key As String) As Decimal
            Dim result As Decimal
            Decimal.TryParse(getValue(key), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, result)
            Return result
        End Function

        Public Shared Function getDateValue(key As String) As Date
            Dim result As Date
            Date.TryParse(getValue(key), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, result)
            Return result
        End Function

        Public Shared Sub setValue(key As String, value As String)
            NoteCompanyKey(key)
            values(key) = If(value, String.Empty)
        End Sub

        Public Shared Function getGlobalParameter(name As Object) As String
            Dim value As String = Nothing
            Return If(globals.TryGetValue(name.ToString(), value), value, String.Empty)
        End Function

        Public Shared Sub setGlobalParameter(name As Object, value As String)
            globals(name.ToString()) = If(value, String.Empty)
        End Sub

        Private Shared Function Escape(text As String) As String
            Return text.Replace("\", "\\").Replace(ControlChars.Tab, "\t").Replace(vbCr, "\r").Replace(vbLf, "\n")
        End Function

        Private Shared Function Unescape(text As String) As String
            Return System.Text.RegularExpressions.Regex.Replace(text, "\\(.)", Function(m) If(m.Groups(1).Value = "t", ControlChars.Tab, If(m.Groups(1).Value = "r", vbCr, If(m.Groups(1).Value = "n", vbLf, m.Groups(1).Value))))
        End Function

    End Class

End Namespace
