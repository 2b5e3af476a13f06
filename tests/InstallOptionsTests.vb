''' <summary>
''' The installer-options program (App) run as a process, as the installer runs it: its
''' switches come from the command line and its line goes into InstallOptions.reg.
''' </summary>
Public Class InstallOptionsTests
    Implements IDisposable

    ''' <summary>
    ''' The options file sits under the machine-wide application data folder, so the test keeps
    ''' whatever was there before.
    ''' </summary>
    Private ReadOnly optionsFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "IconInstaller", "InstallOptions.reg")
    Private ReadOnly saved As String

    ''' <summary>
    ''' xUnit builds the class before each test and disposes it after. Each test therefore starts
    ''' from an empty options file, and the earlier contents, or the absence of a file, come back
    ''' afterwards.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Path.GetDirectoryName(optionsFile))
        If File.Exists(optionsFile) Then saved = File.ReadAllText(optionsFile)
        File.WriteAllText(optionsFile, "")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If saved Is Nothing Then File.Delete(optionsFile) Else File.WriteAllText(optionsFile, saved)
    End Sub

    Private Function RunApp(ParamArray switches As String()) As String
        ' App.exe is started under mono from the test assembly's folder, with the switches joined
        ' by spaces. Only standard error is redirected, since the tests read nothing else.
        Dim start As New ProcessStartInfo("mono", """" & Path.Combine(Path.GetDirectoryName(GetType(InstallOptionsTests).Assembly.Location), "App.exe") & """ " & String.Join(" ", switches)) With {
            .UseShellExecute = False, .RedirectStandardError = True}
        ' MONO_IOMAP=all lets Mono accept backslashes and mixed case in the file paths the program
        ' uses.
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        Using app = Process.Start(start)
            ' Standard error is read to the end before waiting, so a full pipe cannot hold the
            ' process.
            Dim errors = app.StandardError.ReadToEnd()
            app.WaitForExit()
            Return errors
        End Using
    End Function

    <Fact>
    Public Sub AllSwitchesAddNumberedLinesInStoredOrder()
        RunApp("/Register=r", "/Silent=s", "/Types=t", "/Packages=p", "/ChangeLogs=c", "/Mozilla=m", "/Associations=/Options")
        RunApp("/Register=r2", "/Silent=s", "/Types=t", "/Packages=p", "/ChangeLogs=c", "/Mozilla=m", "/Associations=")
        ' Each run adds a line numbered in run order after the key header. The fields follow the
        ' order Silent, Types, Packages, Mozilla, Register, Associations, ChangeLogs rather than
        ' the switch order, and an empty Associations value leaves an empty field.
        Assert.Equal({"[HKEY_LOCAL_MACHINE\SOFTWARE\IconInstaller\InstallOptions]", "1=s|t|p|m|r|/Options|c", "2=s|t|p|m|r2||c"}, File.ReadAllLines(optionsFile))
    End Sub

    <Fact>
    Public Sub MissingOrUnknownSwitchWritesNothing()
        ' Mozilla is missing and /Colour is unknown; both are reported, and the file stays empty.
        Dim errors = RunApp("/Register=r", "/Silent=s", "/Types=t", "/Packages=p", "/ChangeLogs=c", "/Colour=red", "/Associations=/Options")
        Assert.Contains("No Mozilla option", errors)
        Assert.Contains("/Colour", errors)
        Assert.Equal("", File.ReadAllText(optionsFile))
    End Sub

    <Fact>
    Public Sub AssociationsValueIsCheckedCaseSensitively()
        ' /options in lower case is refused where /Options is accepted.
        Dim errors = RunApp("/Register=r", "/Silent=s", "/Types=t", "/Packages=p", "/ChangeLogs=c", "/Mozilla=m", "/Associations=/options")
        Assert.Contains("Invalid Command Line: /options", errors)
        Assert.Equal("", File.ReadAllText(optionsFile))
    End Sub

End Class
