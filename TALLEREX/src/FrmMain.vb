' Main window of the application. On load it prepares the application, builds the program tabs the
' licence allows, applies command-line arguments, restarts saved background tasks and starts an
' update check. Each product tab shows operation buttons, and OperationsByTab records which
' operation is selected on each tab; the click, settings, run and help handlers all read or change
' that map. Command-line arguments pick an operation through setCurrentOperation, which clicks the
' operation and run buttons in code as a user would. The shared suppressTabChange flag keeps
' MainTabs_Selecting from opening the settings form while setupTabs moves tab pages around.
Imports System.IO
Imports AdvantageCommonCode
Imports AdvantageCommonCode.Licencing
Imports System.Collections.ObjectModel
Imports AdvantageCommonCodeCSharp

Public Class FrmMain
    Inherits AdvantageControls.FrmAdvantageBaseForm

    ''' <summary>
    ''' Set to True while setupTabs or showAbout add and remove tab pages, so that
    ''' MainTabs_Selecting does not open the accounts settings form in the middle of that work.
    ''' </summary>
    Dim suppressTabChange As Boolean = False
    ''' <summary>
    ''' One entry per product tab that setupTabs added, holding the operation selected on that tab.
    ''' setupTabs stores a new Operation() as a placeholder, and HandleOperationClick treats an id
    ''' of 0 as nothing selected. Reading a tab that was never added throws KeyNotFoundException.
    ''' </summary>
    Friend OperationsByTab As New Dictionary(Of ProgramTab, Operation)

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' The order matters. The tabs and OperationsByTab must exist before processCommandLineArgs
    ''' runs, because it selects tabs and looks operations up in the map.
    ''' </summary>
    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            AppInitializer.InitializeApplication()

            setupTabs(Me, False)

            processCommandLineArgs(My.Application.CommandLineArgs)

            BackgroundTaskRegistry.RunSavedTasks()

            'Checks for new update at Background Thread and displays according to the update status
            VersionChecking.autoCheckForUpdate(AppEnvironment.DefaultCaption, MyBase.ProductVersion, AppEnvironment.IsInitialized)

        Catch ex As FatalException
            ' Only FatalException is caught. Its message is shown and End stops the program. Any
            ' other exception leaves this handler.
            MessageBox.Show(ex.Message, "Starting Up", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End Try

    End Sub

    ''' <summary>Running background tasks are saved (and, if the user agrees, ended) as the window closes, so the next start restarts them.</summary>
    Private Sub FrmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        BackgroundTaskRegistry.StopAllTasks(True)
    End Sub

    Private Sub testDbFileConnection()
        SqlScripting.saveCoreScripts()
    End Sub

    Private Sub testExcelSearch()

        Dim searchValue As Object = 46.4D
        Dim databaseAccess As SecureDatabaseAccess = SecureDatabaseAccess.getConnection("Excel A", "2015", "Sheet1", "I88")
        Dim excelDatabase = New AccessDatabase(databaseAccess)

        Dim search As DatabaseSearch = New ValueSearch(databaseAccess, searchValue, String.Empty, String.Empty)

        Dim matchedLocations = search.matchedLocations

        For Each match In matchedLocations
        Next

    End Sub

    Private Sub testAccessSearch()

        Dim searchValue As String = "Area"
        Dim databaseAccess As SecureDatabaseAccess = SecureDatabaseAccess.getConnection("Excel A", "2015", "Sheet1", "I88")
        Dim database = New AccessDatabase(databaseAccess)

        Dim search As DatabaseSearch = New PartialMatchFieldSearch(databaseAccess, searchValue, String.Empty, String.Empty)

        Dim matchedLocations = search.matchedLocations

        For Each match In matchedLocations
        Next

    End Sub

    ''' <summary>
    ''' Opens an accounts session, gets the split-column records from the late-bound accounts object
    ''' and lists them in a ListView that replaces the contents of DetailsPanel. Because the object
    ''' is typed as Object, member names are resolved at run time, and a missing member throws at
    ''' that point. The Finally block still closes the session when that happens.
    ''' </summary>
    Private Sub testSplitColumnFromFilter()

        ' The session is opened before the Try, so CloseSession only runs once the open has
        ' succeeded.
        SageAccountsSession.OpenSession(Constants.AccountFilter.None, False, 0, 0, False, False)
        Try
        Dim lv As New ListView
        ' Clearing DetailsPanel removes everything it held. That includes any operation buttons
        ' there, which setCurrentOperation searches for on the accounting tab.
        DetailsPanel.Controls.Clear()
        DetailsPanel.Controls.Add(lv)

        Dim splitColumn As Object = SageAccountsSession.GetAccountsObject(False, False).SplitColumnFromFilter
        ' If the looked-up entry does not exist, nothing is shown and no message appears. The
        ' message below only covers an existing entry that has no records.
        If splitColumn.Exists(StringTable.Lookup(-1251644308)) Then

            Dim rec As Object = splitColumn.getFiles
            If rec.Count > 0 Then

                lv.Columns.Clear()
                lv.Columns.Add("ItemId", 40, HorizontalAlignment.Left)
                lv.Columns.Add("SubItem", 70, HorizontalAlignment.Left)
                lv.Columns.Add("Quantity", 50, HorizontalAlignment.Left)
                lv.Columns.Add("Length", 80, HorizontalAlignment.Left)
                lv.Columns.Add("Width", 70, HorizontalAlignment.Left)
                lv.Columns.Add("UOM", 40, HorizontalAlignment.Left)
                lv.Columns.Add("Part", 70, HorizontalAlignment.Left)
                lv.Columns.Add("Footage", 100, HorizontalAlignment.Left)
                lv.Columns.Add("Sheet", 70, HorizontalAlignment.Left)

                lv.Items.Clear()
                ' Each record becomes one row: ItemId is the item text and eight sub-items follow.
                ' The order of the SubItems.Add calls must match the nine columns added above, or
                ' values will land under the wrong headings.
                For Each field In rec

                    Dim li As ListViewItem = lv.Items.Add(field.ItemId)
                    li.SubItems.Add(field.SubItem)
                    li.SubItems.Add(field.Quantity)
                    li.SubItems.Add(field.Length.Containsemnt)
                    li.SubItems.Add(field.Width)
                    li.SubItems.Add(field.UOM)
                    li.SubItems.Add(field.Containshead.Width)
                    li.SubItems.Add(field.Footage)
                    li.SubItems.Add(field.Sheet)

                Next

                ' Column headers and sub-items are only visible in Details view.
                lv.View = View.Details

                lv.Dock = DockStyle.Fill
                lv.Width = 100
                lv.Height = 100
                lv.Show()

            Else
                MessageBox.Show("Item is not splitted from any file", "Processed List", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        End If

        Finally
        ' Runs whether or not anything above throws, so the session opened above is always closed.
        SageAccountsSession.CloseSession(False, True, False)
        End Try

    End Sub

    Private Sub runSplitColumnTest()

        testSplitColumnFromFilter()

    End Sub

    Private Sub openAccountsSession()
        SageAccountsSession.OpenSession(Constants.AccountFilter.None, False, 0, 0, False, False)
    End Sub

    ''' <summary>
    ''' Brings the window back into view (opacity, taskbar button, normal state, front and focus),
    ''' then handles the given strings exactly as command-line arguments are handled at load, and
    ''' runs the update check again.
    ''' </summary>
    Friend Sub ShowWithArguments(ByVal businessFiles As ReadOnlyCollection(Of String))

        MyBase.Opacity = 100.0
        MyBase.ShowInTaskbar = True
        MyBase.WindowState = FormWindowState.Normal

        MyBase.BringToFront()
        MyBase.Activate()
        MyBase.Show()

        processCommandLineArgs(businessFiles)

        VersionChecking.autoCheckForUpdate(AppEnvironment.DefaultCaption, MyBase.ProductVersion, AppEnvironment.IsInitialized)

    End Sub

    '### SUB: processComandLineArgs
    Private Sub processCommandLineArgs(ByVal commandLineArguments As ReadOnlyCollection(Of String))

        'Parse the command line arguments...
        For Each arg As String In commandLineArguments

            '################################################################################
            '### SET THE PROGRAM UP FOR THE SECTION THE USER WANTS TO USE
            'Set for batch
            Select Case arg.ToLower

                ' Arguments are lower-cased before matching, and an argument that matches no case
                ' is ignored. Select Case stops at the first match, so this case takes its value
                ' and does nothing with it.
                Case StringTable.Lookup(-1251646579)

                Case StringTable.Lookup(-1251646596)
                    ' Index 0 is whichever product tab setupTabs inserted first. The Accounting
                    ' tab is inserted at 0 after the Vertical tab, so it takes index 0 whenever it
                    ' is shown.
                    MainTabs.SelectedIndex = 0
                    setCurrentOperation(OperationId.SageTransaction)

                Case StringTable.Lookup(-1251646634)
                    MainTabs.SelectedIndex = 0
                    setCurrentOperation(OperationId.SageDeleteDocByCode)

                Case StringTable.Lookup(-1251646644)
                    MainTabs.SelectedIndex = 0
                    setCurrentOperation(OperationId.SageCustomerBatchDellAndCrt)

                Case StringTable.Lookup(-1251646681)
                    MainTabs.SelectedIndex = 0
                    setCurrentOperation(OperationId.SageGeneralLedgerTransfer)

                Case StringTable.Lookup(-1251646703)
                    MainTabs.SelectedIndex = 0
                    setCurrentOperation(OperationId.SageInventoryRepricing)

                Case StringTable.Lookup(-1251646705)
                    MainTabs.SelectedIndex = 0
                    setCurrentOperation(OperationId.SageTaxTableUpdate)

                Case StringTable.Lookup(-1251646751)
                    MainTabs.SelectedIndex = 0
                    setCurrentOperation(OperationId.SageACHGBA)

                Case StringTable.Lookup(-1251646760)

                    MainTabs.SelectedIndex = 0
                    setCurrentOperation(OperationId.SVStagedLabourEntry)

                Case StringTable.Lookup(-1251646787)

                    MainTabs.SelectedIndex = 0
                    setCurrentOperation(OperationId.SVStockOutItemOrder)

                Case StringTable.Lookup(-1251646831)

                    MainTabs.SelectedIndex = 0
                    setCurrentOperation(OperationId.SVSwitchDefaultPhaseTask)

                Case StringTable.Lookup(-1251646839)
                    ' This operation uses index 1. When both product tabs are shown, that is the
                    ' tab that comes second.
                    MainTabs.SelectedIndex = 1
                    setCurrentOperation(OperationId.SVArtwork)

                Case StringTable.Lookup(-1251646876)
                    MainTabs.SelectedIndex = 0
                    setCurrentOperation(OperationId.AddQuote)

                Case StringTable.Lookup(-1251646895)
                    MainTabs.SelectedIndex = 0
                    setCurrentOperation(OperationId.RefreshMaterial)

                ' Once setCurrentOperation has run the operation, Close shuts the main window. The
                ' For Each loop still visits any arguments that remain.
                Case StringTable.Lookup(-1251646910)
                    MainTabs.SelectedIndex = 0
                    setCurrentOperation(OperationId.ProcessInvoicesForBonus)
                    'break out of show settings form.
                    MyBase.Close()

            End Select

        Next

    End Sub

    ''' <summary>
    ''' Removes both product tabs, then inserts each licensed one at index 0 along with a
    ''' placeholder operation and its buttons. The Accounting tab is also added when the Vertical
    ''' section is not licensed. For example, with no licensed sections only the Accounting tab
    ''' comes back.
    ''' </summary>
    Private Sub setupTabs(ByRef pMyForm As FrmMain, ByVal suppressTabChange As Boolean)

        '### Central Spot to add tabs as needed
        Me.suppressTabChange = True
        ' The pages are removed while the field suppressTabChange is True. The by-value parameter
        ' of the same name is a separate value that only decides whether a new tab is selected.
        MainTabs.TabPages.Remove(ProductsTab)
        MainTabs.TabPages.Remove(ProductsLicenceTab)
        Me.suppressTabChange = False

        ' The map is cleared first because Dictionary.Add throws on a duplicate key, and this
        ' method runs again after a licence switch or from showAbout.
        OperationsByTab.Clear()

        Dim productSectionLicensed = False

        If Licence.getLicence.isProductSectionLicensed(ProgramTab.Vertical) Then

            If Not (MainTabs.TabPages.Contains(ProductsLicenceTab)) Then

                OperationsByTab.Add(ProgramTab.Vertical, New Operation())

                'Fill in first buttons for each tab so everything is displayed correctly even though the user hasn't 
                'actually clicked on them yet.
                OperationMenu.PopulateTabButtons(ProgramTab.Vertical, pMyForm)

                MainTabs.TabPages.Insert(0, ProductsLicenceTab)

                ' showAbout passes True, so rebuilding the tabs keeps the current selection
                ' instead of jumping to the new page.
                If Not (suppressTabChange) Then
                    MainTabs.SelectedTab = ProductsLicenceTab
                End If

            End If

            productSectionLicensed = True

        End If

        ' MainTabs.Contains checks the control collection. ProductsTab was removed above, so this
        ' second condition holds whenever the Vertical section is unlicensed.
        If Licence.getLicence.isProductSectionLicensed(ProgramTab.Accounting) Or
            (Not (productSectionLicensed) AndAlso
             Not (MainTabs.Contains(ProductsTab))) Then

            OperationsByTab.Add(ProgramTab.Accounting, New Operation())

            'Fill in first buttons for each tab so everything is displayed correctly even though the user hasn't 
            'actually clicked on them yet.
            OperationMenu.PopulateTabButtons(ProgramTab.Accounting, pMyForm)

            MainTabs.TabPages.Insert(0, ProductsTab)

            If Not (suppressTabChange) Then
                MainTabs.SelectedTab = ProductsTab
            End If

        End If
        If MainTabs.TabPages.Count = 3 Then
            MainTabs.SelectedTab = OptionsTab
        End If

    End Sub

    ''' <summary>
    ''' The Tag works as a two-state flag. The first click backs up the settings file and installs
    ''' the default licence. The next click restores the file, reloads the settings and rebuilds the
    ''' licence from the stored key. The tabs are rebuilt afterwards because the licensed sections
    ''' may have changed.
    ''' </summary>
    Private Sub btnSwitchLicence_Click(sender As Object, e As EventArgs) Handles LicenceToggleButton.Click

        'Switch the licence.
        If LicenceToggleButton.Tag = "REQUEST NEW LICENCE" Then
            ' The backup must be restored before loadSettings, so that the licence key read below
            ' comes from the restored settings.
            Settings.restoreSettingsFile()
            Settings.loadSettings(Logger.CurrentLogPath)
            Licence.setupLicence(LicenceKeyReader.ReadLicenceKey(Settings.getGlobalParameter("License"), False, True), AppEnvironment.DefaultCaption, False, Nothing, False)
            LicenceToggleButton.Text = "Request New Licence"
            LicenceToggleButton.Tag = String.Empty
        Else
            Settings.backupSettingsFile()
            Licence.setupDefaultLicence(AppEnvironment.DefaultCaption)
            LicenceToggleButton.Text = "Restore Old Licence"
            LicenceToggleButton.Tag = "REQUEST NEW LICENCE"
        End If

        'Re-draw form.
        setupTabs(Me, False)

    End Sub

    Private Sub btnAccountingSettings_Click(sender As Object, e As EventArgs) Handles AccountingSettingsButton.Click

        ' Uses the operation currently selected on the Accounting tab. If the settings form
        ' reports that the accounts connection must drop, ResetSession makes later work reconnect.
        Dim newOperation As Operation = Operation.getOperationById(OperationsByTab(ProgramTab.Accounting).id)

        If AppEnvironment.CommonLibrary.showSettingsForm(Settings.SettingsSection.SageApi,
                                     newOperation.tab, newOperation).accountsDisconnectionRequired Then

            SageAccountsSession.ResetSession()

        End If

    End Sub

    Private Sub btnAccountingRun_Click(sender As Object, e As EventArgs) Handles OpenButton.Click
        Dim newOperation As Operation = Operation.getOperationById(OperationsByTab(ProgramTab.Accounting).id)

        ' ShowOperation runs first, and then the main window is pushed behind other windows.
        OperationMenu.ShowOperation(newOperation, Me)
        MyBase.SendToBack()
    End Sub


    Private Function pickBusinessFilesForm(ByVal pBusinessFiles As List(Of SageDataObject)) As List(Of String)

        Dim fr As New FrmRestrictProduct

        If fr.ShowDialog = DialogResult.OK Then
            Return SageDataObject.getStringList(fr.getAllowedAccounts())
        Else
            Throw New RecoverableException()
        End If

    End Function

    Private Sub btnVerticalSettings_Click(sender As Object, e As EventArgs) Handles AboutButton.Click
        ' After the settings form closes, choosing CrmTestSetup stores the text "True" under a key
        ' built from a looked-up prefix plus the company's suffix, then saves the settings.
        Dim newOperation As Operation = Operation.getOperationById(OperationsByTab(ProgramTab.Vertical).id)
        AppEnvironment.CommonLibrary.showSettingsForm(Settings.SettingsSection.CrmSoftware, newOperation.tab, newOperation)
        If newOperation.id = Operation.getOperationById(OperationId.CrmTestSetup).id Then
            Settings.setValue(StringTable.Lookup(-1251480948) + CompanyKeySuffix.ForCompany(AppEnvironment.Company.GetKey()), CStr(True))
            Settings.saveSettings()
        End If
    End Sub

    Private Sub btnVerticalRun_Click(sender As Object, e As EventArgs) Handles HelpButton.Click
        Dim newOperation As Operation = Operation.getOperationById(OperationsByTab(ProgramTab.Vertical).id)
        OperationMenu.ShowOperation(newOperation, Me)
    End Sub

    ''' <summary>
    ''' A button's name is the operation-button prefix plus an OperationId name. The prefix is dropped
    ''' before Enum.Parse, which throws if the rest isn't a member name. The first click only
    ''' selects the operation; a second click on the selected button runs it.
    ''' </summary>
    Friend Sub HandleOperationClick(ByVal sender As Button, ByVal e As EventArgs)

        'Convert the button image based on name to operation id

        Dim newOperation As Operation = Operation.getOperationById(
            CType(System.Enum.Parse(GetType(OperationId), sender.Name.ToString.Substring(StringTable.Lookup(-1251647004).Length)), OperationId))

        ' The tab comes from the operation itself, not from the panel that holds the button.
        Dim selectedTab As ProgramTab = newOperation.tab

        ' A second click on the selected button runs the operation. The button shows the Selected
        ' style while ShowOperation runs and goes back to Enabled afterwards.
        If OperationsByTab(selectedTab).id = newOperation.id Then
            OperationMenu.ApplyButtonStyle(sender, OperationMenu.ButtonStyle.Selected)
            OperationMenu.ShowOperation(newOperation, Me)
            OperationMenu.ApplyButtonStyle(sender, OperationMenu.ButtonStyle.Enabled)

        Else
            ' An id of 0 means the tab still holds its placeholder, so there is no earlier button
            ' to disable. Otherwise the earlier button is found by name among the clicked button's
            ' siblings. For example, with id 0 a click on X only selects X, and a second click on
            ' X runs it.
            If OperationsByTab(selectedTab).id <> 0 Then
                Dim oldButton As Button = CType(sender.Parent.Controls(StringTable.Lookup(-1251647004) + OperationsByTab(selectedTab).id.ToString), Button)
                OperationMenu.ApplyButtonStyle(oldButton, OperationMenu.ButtonStyle.Disabled)
            End If
            OperationsByTab.Item(selectedTab) = newOperation
            OperationMenu.ApplyButtonStyle(sender, OperationMenu.ButtonStyle.Enabled)
            ' Selecting a new operation only updates the map, the button styles and the tab
            ' details. Nothing runs until the button is clicked again.
            OperationMenu.UpdateTabDetails(selectedTab, newOperation)

        End If

    End Sub

    Private Sub TestGroupAssociations_Click(sender As Object, e As EventArgs) Handles FirstHelpButton.Click
        Try
            ' The help address is a looked-up base string followed by the selected operation's
            ' helpLink, and Process.Start opens it with the shell. Any failure is shown in a
            ' message box and is not passed on.
            Process.Start(StringTable.Lookup(-1251645423) & OperationsByTab(ProgramTab.Vertical).helpLink)
        Catch ex As Exception
            MessageBox.Show("Icon_139 - help link failed as" & ex.Message, "User's guide error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnHelpAccounting_Click(sender As Object, e As EventArgs) Handles HelpLinkButton.Click
        Try
            Process.Start(StringTable.Lookup(-1251645423) & OperationsByTab(ProgramTab.Accounting).helpLink)
        Catch ex As Exception
            MessageBox.Show("Icon_139 - help link failed as" & ex.Message, "User's guide error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub LogsTab_Enter(sender As Object, e As EventArgs) Handles LogsTab.Enter
        LogFileViewer.RefreshLogButtons()
    End Sub

    Private Sub ResetButton_Click(sender As Object, e As EventArgs) Handles ResetButton.Click
        ' The click runs DataExporter.ExportAll, and nothing else.
        DataExporter.ExportAll()
    End Sub

    ''' <summary>
    ''' Finds the operation in operationList, chooses the panel and run button for its tab, clicks
    ''' its operation button if it is not already selected, then clicks run and minimises the
    ''' window. An unknown id, or a tab other than these two, throws FatalException. Load catches
    ''' that and ends the program.
    ''' </summary>
    Private Sub setCurrentOperation(ByVal targetOperationId As Licencing.OperationId)

        'Select the operation tab for which this operation is on
        Dim selectedProgramTab As Licencing.ProgramTab = Nothing
        Dim operationPanel As Panel = Nothing
        Dim runButton As Button = Nothing
        For Each op In Licencing.operationList
            If op.id = targetOperationId Then
                Select Case op.tab
                    Case Licencing.ProgramTab.Vertical
                        selectedProgramTab = ProgramTab.Vertical
                        operationPanel = ResultsPanel
                        runButton = HelpButton
                    Case Licencing.ProgramTab.Accounting
                        selectedProgramTab = ProgramTab.Accounting
                        operationPanel = DetailsPanel
                        runButton = OpenButton
                End Select

                ' The first operation with a matching id is the one used.
                Exit For
            End If
        Next

        If operationPanel Is Nothing Then
            ' CStr on an enum value gives its number, not its name.
            Throw New FatalException("No operation found with id: " + CStr(targetOperationId))
        End If

        'Check on operation button and click it
        Dim buttonPressed As Boolean = False
        For i As Integer = 0 To operationPanel.Controls.Count - 1
            ' Buttons are named with the operation-button prefix plus the OperationId name, which
            ' is the same rule HandleOperationClick parses.
            If (operationPanel.Controls(i).Name = StringTable.Lookup(-1251647004) + targetOperationId.ToString) Then
                Dim operationButton As Button = CType(operationPanel.Controls(i), Button)
                operationPanel.ScrollControlIntoView(operationButton)
                ' The button is clicked only when its operation is not already selected. Clicking
                ' the selected button would run it through HandleOperationClick, and then the run
                ' button would run it a second time.
                If OperationsByTab(selectedProgramTab).id <> targetOperationId Then
                    operationButton.PerformClick()
                End If
                buttonPressed = True
            End If
        Next

        'If operation button was found and clicked then perform click on run and minimize window
        If buttonPressed Then
            ' The run handler looks up OperationsByTab, which now holds the target, so it runs the
            ' operation chosen above.
            runButton.PerformClick()
            MyBase.SendToBack()
            MyBase.WindowState = FormWindowState.Minimized
        End If

    End Sub


    ''' <summary>
    ''' The options, accounts and logs tabs act like buttons. Selecting one opens a form and the
    ''' change is cancelled, so the current product tab stays selected. The accounts settings form
    ''' is skipped while suppressTabChange is set.
    ''' </summary>
    Private Sub MainTabs_Selecting(ByVal sender As TabControl, ByVal e As System.ComponentModel.CancelEventArgs) Handles MainTabs.Selecting

        'Do not allow user to select these tabs
        If sender.SelectedTab.Name = OptionsTab.Name Then

            showAbout(Me)
            e.Cancel = True

        ElseIf (sender.SelectedTab.Name = AccountsTab.Name) And (Not suppressTabChange) Then
            If AppEnvironment.CommonLibrary.showSettingsForm(Settings.SettingsSection.General, ProgramTab.Accounting,
                Nothing).accountsDisconnectionRequired Then
                SageAccountsSession.ResetSession()

            End If
            e.Cancel = True

        ElseIf (sender.SelectedTab.Name = LogsTab.Name) Then

            showLogs()
            e.Cancel = True

        End If

    End Sub

    Private Sub showAbout(ByRef pMyForm As FrmMain)

        ' When the about form returns True, the action is logged, the icons are refreshed and the
        ' tabs are rebuilt with the flag set. Passing True keeps the current selection.
        If AppEnvironment.CommonLibrary.showAboutForm(AppEnvironment.DefaultCaption, MyBase.ProductVersion, StringTable.Lookup(-1251645423), "mailto:support@vendor.example", True) Then
            Logger.WriteLog(Logger.LogLevel.TRACE, "User has clicked on Clear Save Directory button.", 0, 0, 0)
            LicenceIconUpdater.UpdateIconsForLicence(String.Empty)
            suppressTabChange = True
            setupTabs(pMyForm, True)
            suppressTabChange = False
        End If

    End Sub

    Private Sub showLogs()
        AppEnvironment.CommonLibrary.showLogsForm()
    End Sub

    Private Sub LogButton_Click(sender As Object, e As EventArgs) Handles LogButton.Click
        ' Shows the split-column listing in DetailsPanel.
        runSplitColumnTest()
    End Sub
End Class
