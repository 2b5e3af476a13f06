Imports System.Windows.Forms

''' <summary>
''' The main program's start and its main window, driven as a user drives them.
''' </summary>
Public Class StartTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' The initializer calls StartMainWindow, which creates and shows the window only on first use
    ''' and returns that same instance afterwards. Each test therefore shares one window, so
    ''' selected operations and settings carry over from test to test, and the class fixture
    ''' disposes the window once the tests are done.
    ''' </summary>
    Private ReadOnly window As FrmMain = StartMainWindow()

    ''' <summary>
    ''' The button is looked up by control name: a looked-up prefix joined to the enum member's
    ''' name. Controls(key) gives Nothing when no child has that name, which the Null check below
    ''' relies on.
    ''' </summary>
    Private Function OperationButton(ByVal panel As Panel, ByVal id As OperationId) As Button
        Return CType(panel.Controls(StringTable.Lookup(-1251647004) & id.ToString()), Button)
    End Function

    <Fact>
    Public Sub MainWindowShowsBothProductTabsWithTheirOperationButtons()
        Assert.Same(window.ProductsTab, window.MainTabs.TabPages(0))
        Assert.Same(window.ProductsLicenceTab, window.MainTabs.TabPages(1))
        Assert.NotNull(OperationButton(window.DetailsPanel, OperationId.SageTransaction))
        Assert.NotNull(OperationButton(window.ResultsPanel, OperationId.SVArtwork))
        ' The results-panel operation has no button in the details panel, so each operation's
        ' button lives in one panel only.
        Assert.Null(OperationButton(window.DetailsPanel, OperationId.SVArtwork))
        Assert.True(window.OpenButton.Visible)
        Assert.True(OperationMenu.IsInDemoMode())
    End Sub

    <Fact>
    Public Sub FirstClickSelectsAnOperationAndSecondClickRunsIt()
        Dim dump = OperationButton(window.DetailsPanel, OperationId.SageTaxTableUpdate)
        ' A first click only selects the operation: it records it for the Accounting tab and puts
        ' its name in the heading.
        dump.PerformClick()
        Assert.Equal(OperationId.SageTaxTableUpdate, window.OperationsByTab(ProgramTab.Accounting).id)
        Assert.Equal("SageTaxTableUpdate", window.ProductHeadingLabel.Text)
        ' The invoice-day setting gets a value before the monitor runs; the settings test further
        ' down blanks it and supplies it through the dialog instead.
        Settings.setValue(Constants.settingInvoiceDayofMonth, "15")
        Dim monitor = OperationButton(window.DetailsPanel, OperationId.MonitorOutstandingInvoices)
        monitor.PerformClick()
        Assert.Equal(OperationId.MonitorOutstandingInvoices, window.OperationsByTab(ProgramTab.Accounting).id)
        ' Clicking the already selected button runs the operation. DialogsOpenedBy records each
        ' new form as type:name:text and closes it, so StartsWith matches the form's type name.
        Dim opened = DialogsOpenedBy(Sub() monitor.PerformClick())
        Assert.Contains(opened, Function(d) d.StartsWith("FrmMonitorOutstandingInvoices:"))
    End Sub

    <Fact>
    Public Sub CommandLineSwitchSelectsItsOperation()
        ' An unrecognised argument comes before the looked-up switch, so the switch is still found
        ' and acted on.
        window.ShowWithArguments(New ObjectModel.ReadOnlyCollection(Of String)({"unknown", StringTable.Lookup(-1251646705)}))
        Assert.Equal(OperationId.SageTaxTableUpdate, window.OperationsByTab(ProgramTab.Accounting).id)
    End Sub

    <Fact>
    Public Sub AccountsOptionsAndLogsTabsOpenTheirDialogsAndKeepTheProductTab()
        ' The test starts on the product tab because choosing each other tab opens a dialog, and
        ' the final check shows the window returns to the product tab.
        window.MainTabs.SelectedTab = window.ProductsTab
        ' Matching ":SettingsForm:" checks the form's Name, which sits between the two separators,
        ' not its type.
        Assert.Contains(DialogsOpenedBy(Sub() window.MainTabs.SelectedTab = window.AccountsTab), Function(d) d.Contains(":SettingsForm:"))
        Assert.Contains(DialogsOpenedBy(Sub() window.MainTabs.SelectedTab = window.OptionsTab), Function(d) d.Contains(":AboutForm:"))
        Assert.Contains(DialogsOpenedBy(Sub() window.MainTabs.SelectedTab = window.LogsTab), Function(d) d.Contains(":LogsForm:"))
        Assert.Same(window.ProductsTab, window.MainTabs.SelectedTab)
    End Sub

    <Fact>
    Public Sub AnOperationRunLeavesTheDaysLogForTheLogsDialog()
        DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(OperationId.RemoveDuplicateCustomers), window))
        ' The path joins the data folder that StartMainWindow set with today's date in
        ' year_month_day form; an INFO line there shows the run wrote to the day's file.
        Dim log = Path.Combine(DataFolder, "ProductivitySuite", "Logs", "Productivity_Suite_Log_" & Now.ToString("yyyy_MM_dd") & ".txt")
        Assert.Contains(File.ReadAllLines(log), Function(line) line.Contains(" - INFO: "))
        ' The logs dialog's file list must include Logger's name for today's file.
        Assert.Contains(Logger.BuildLogFileName(), CommonCodeLoggingUI.logFiles)
    End Sub

    ''' <summary>Opens a settings dialog with the step, types the value into the key's row (when listed) and presses OK.</summary>
    Private Sub SetInSettingsDialog(ByVal openDialog As Action, ByVal key As String, ByVal value As String)
        ' The timer polls every 50 ms on the UI thread. While openDialog shows a modal dialog, its
        ' message loop still runs Tick, and setting DialogResult closes that dialog and returns
        ' control here.
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Name = "SettingsForm").ToList()
                                           ' Stopping first keeps a later tick from answering the
                                           ' same dialog twice.
                                           timer.Stop()
                                           ' Column 0 holds keys and column 1 values; when no row
                                           ' matches, the dialog is accepted unchanged.
                                           Dim row = CType(dialog.Controls("SettingsGrid"), DataGridView).Rows.Cast(Of DataGridViewRow)().FirstOrDefault(Function(r) CStr(r.Cells(0).Value) = key)
                                           If row IsNot Nothing Then row.Cells(1).Value = value
                                           dialog.DialogResult = DialogResult.OK
                                       Next
                                   End Sub
            timer.Start()
            openDialog()
        End Using
    End Sub

    <Fact>
    Public Sub SettingsDialogsSetTheMonitorsServerParametersAndTheCompanysCrmLink()
        Settings.setValue(Constants.settingInvoiceDayofMonth, String.Empty)
        ' Putting the monitor in the Accounting slot makes the accounting settings button edit its
        ' settings and the Open button run it.
        window.OperationsByTab(ProgramTab.Accounting) = Operation.getOperationById(OperationId.MonitorOutstandingInvoices)
        SetInSettingsDialog(Sub() window.AccountingSettingsButton.PerformClick(), Constants.settingInvoiceDayofMonth, "15")
        Assert.Contains(DialogsOpenedBy(Sub() window.OpenButton.PerformClick()), Function(d) d.StartsWith("FrmMonitorOutstandingInvoices:"))
        ' the connection check's settings switch the company's CRM link on; the general settings list it
        Dim crmLink = StringTable.Lookup(-1251480948) & CompanyKeySuffix.ForCompany(AppEnvironment.Company.GetKey())
        window.OperationsByTab(ProgramTab.Vertical) = Operation.getOperationById(OperationId.CrmTestSetup)
        window.MainTabs.SelectedTab = window.ProductsLicenceTab
        ' No key is passed, so OK is pressed on the dialog just as it opens.
        SetInSettingsDialog(Sub() window.AboutButton.PerformClick(), Nothing, Nothing)
        window.MainTabs.SelectedTab = window.ProductsTab
        Assert.True(Settings.getBooleanValue(crmLink))
        ' The accounts tab opens the general settings, where the link's row is set to False
        ' through the grid.
        SetInSettingsDialog(Sub() window.MainTabs.SelectedTab = window.AccountsTab, crmLink, "False")
        Assert.False(Settings.getBooleanValue(crmLink))
    End Sub

    <Fact>
    Public Sub RunningTaskIsSavedAsTheWindowClosesAndRestartedAtTheNextStart()
        ' A thread that sleeps forever takes the place of a running monitor task; IsBackground
        ' keeps it from holding the process open.
        Dim worker As New Threading.Thread(Sub() Threading.Thread.Sleep(Threading.Timeout.Infinite)) With {.IsBackground = True}
        worker.Start()
        BackgroundTaskRegistry.ActiveTasks.Add(New BackgroundTaskRegistry.BackgroundTask(BackgroundTaskRegistry.BackgroundThreadTaskName.MONITOR_OUTSTANDING_INVOICES, worker))
        ' closing the window asks whether to end the tasks; closing that box leaves them running
        Dim closing = GetType(Form).GetMethod("OnFormClosing", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' OnFormClosing is protected, so reflection invokes it with a user-close reason; exactly
        ' one box opens and is closed.
        Assert.Single(DialogsOpenedBy(Sub() closing.Invoke(window, {New FormClosingEventArgs(CloseReason.UserClosing, False)})))
        worker.Abort()
        ' the next start: nothing running, no list in memory
        BackgroundTaskRegistry.ActiveTasks.Clear()
        BackgroundTaskRegistry.ActiveTaskNames.Clear()
        AppInitializer.InitializeApplication()
        Dim opened = DialogsOpenedBy(Sub() BackgroundTaskRegistry.RunSavedTasks())
        ' demo mode stops the monitor with its warning
        Assert.Single(opened)
        ' After the single warning, the saved tasks parameter holds an empty list.
        Assert.Equal("[]", Settings.getGlobalParameter(Settings.AdvantageParameterName.AutomationTasks))
    End Sub

    <Fact>
    Public Sub UnlicensedModulesLoseTheirMenuIcons()
        Dim program = StringTable.Lookup(-1251700873)
        ' Menu rows are pipe-separated with the program name first. The first row carries a
        ' looked-up program name and the second another entry.
        File.WriteAllLines(SageIconInstaller.InstallIcon.MenuFile, {program & "|menu|group|caption|x.exe /a", "Other|menu|group|caption|y.exe"})
        ' With an empty licence, the first row is removed and the other row kept.
        LicenceIconUpdater.UpdateIconsForLicence(String.Empty)
        Assert.Equal({"Other|menu|group|caption|y.exe"}, File.ReadAllLines(SageIconInstaller.InstallIcon.MenuFile))
    End Sub

    <Fact>
    Public Sub LicenceKeyThatCannotBeVerifiedEndsTheStart()
        ' The saved key cannot be verified, so InitializeApplication throws FatalException.
        Settings.setGlobalParameter(StringTable.Lookup(-1251646933), "KEY-1234")
        Settings.saveSettings()
        Try
            Assert.Throws(Of FatalException)(Sub() AppInitializer.InitializeApplication())
        Finally
            Settings.setGlobalParameter(StringTable.Lookup(-1251646933), String.Empty)
            Settings.saveSettings()
            AppInitializer.InitializeApplication()
        End Try
    End Sub

End Class
