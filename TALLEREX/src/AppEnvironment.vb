' Holds process-wide settings and shared state as module-level fields that any code in the
' assembly can read or overwrite directly. The folder paths and the executable name are computed
' once, when the module is first used, from the running assembly's name and location.
' ReleaseMainForm is the cleanup step for forms that MainForm may be tracking.
Imports AdvantageCommonCode
Imports System.IO
Imports Newtonsoft.Json

Friend Module AppEnvironment

#Region "Properties in the Module"
   Public CommonDataFolder As String =
      Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & Reflection.Assembly.GetExecutingAssembly.GetName.Name
   ''' <summary>
   ''' CodeBase is a URI, so GetDirectoryName yields a path that starts with "file:\". Substring(6)
   ''' drops those six characters to leave a plain directory path.
   ''' </summary>
   Public AssemblyFolder As String =
      Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase).Substring(6)

   Public PersonalFolder As String =
   Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\" & Reflection.Assembly.GetExecutingAssembly.GetName.Name

   Public ExecutableFileName As String = Application.ExecutablePath.Substring(Application.ExecutablePath.LastIndexOf("\") + 1)

   Friend IsInitialized As Boolean = False
   Friend DefaultTitle As String = "NONE"
   Friend DefaultCaption As String = "PR"
   Friend CommonLibrary As AdvantageCommonCodeLibrary
   Friend DefaultMessage As String = "AP"
   Friend Company As TALLEREX.Company
   Friend MainController As New LoggingStub
   Friend ActiveView As QueryHelpers = Nothing
   Friend MainForm As Form = Nothing
   Friend DefaultStatus As String = "PO"
   Friend PrimaryColor As Color = Color.FromArgb(0, 108, 103)
   Friend SecondaryColor As Color = Color.FromArgb(170, 228, 223)
   Friend ModuleState As MergeStep
   Friend JsonSettings As New JsonSerializerSettings With {.DateTimeZoneHandling = DateTimeZoneHandling.Local, .DateFormatString = "yyyy-MM-dd HH:mm:ss.fffffffK"}

#End Region

   ''' <summary>Disposes a closed status form, clearing MainForm when it still points at it.</summary>
   Friend Sub ReleaseMainForm(ByVal form As Form)
      ' This compares references, so closing some other form leaves MainForm as it is, although
      ' the form passed in is still disposed.
      If MainForm Is form Then MainForm = Nothing
      form.Dispose()
   End Sub

End Module
