Imports Act.Framework

''' <summary>
''' The CRM link: export to the CRM database, opportunity import, the migration wizard, setup
''' scripts, the spreadsheet import, shipping notes and mailing labels.
''' </summary>
Public Class CrmTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' xUnit makes a new instance of the class for each test, so StartMainWindow is called again
    ''' for every test; only the class fixture is shared between them.
    ''' </summary>
    Private ReadOnly window As FrmMain = StartMainWindow()

    ''' <summary>
    ''' Opens the operation as the menu would and returns what DialogsOpenedBy recorded for the
    ''' dialogs shown meanwhile. The tests read each entry as the form's type name before a colon
    ''' and the dialog's text after the last colon.
    ''' </summary>
    Private Function Run(ByVal id As OperationId) As List(Of String)
        Return DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(id), window))
    End Function

    ''' <summary>Turns the company's CRM link on or off, with the in-memory CRM database named.</summary>
    Private Sub SetCrmLink(ByVal enabled As Boolean, ByVal database As String)
        ' The key suffix comes from the current company's key, so the two settings below apply to
        ' that company alone.
        Dim suffix = CompanyKeySuffix.ForCompany(AppEnvironment.Company.GetKey())
        Settings.setValue(StringTable.Lookup(-1251480948) & suffix, enabled.ToString())
        Settings.setValue(StringTable.Lookup(-1251480965) & suffix, database)
        ' the CRM database's SQL Server: this machine, on a port nothing listens on
        Settings.setValue("dbServer", "127.0.0.1,1")
    End Sub

    ''' <summary>
    ''' Each call writes a new GUID-named file under DataFolder, one argument per line, so files
    ''' from different tests or runs never clash. The path is returned for the code under test to
    ''' read.
    ''' </summary>
    Private Function TextFile(ByVal ParamArray lines As String()) As String
        Dim file = Path.Combine(DataFolder, Guid.NewGuid().ToString() & ".txt")
        System.IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    <Fact>
    Public Sub SpreadsheetImportOpensItsDialogOnTheVerticalTab()
        ' The operation's tab is checked first, so a failure there is not mistaken for a dialog
        ' that did not open.
        Assert.Equal(ProgramTab.Vertical, Operation.getOperationById(OperationId.CrmSpreadsheetImport).tab)
        Assert.Contains(Run(OperationId.CrmSpreadsheetImport), Function(d) d.StartsWith("FrmImportSageSpreadsheets:"))
    End Sub

    <Fact>
    Public Sub MigrationWizardAndMailingLabelsAreHeldByTheDemoWarning()
        ' Both operations must show at least one dialog, the demo warning, yet never their own
        ' form. NotEmpty keeps the test from passing only because nothing opened.
        For Each id In {OperationId.CrmDataMigration, OperationId.COMPANY_MAILING_LABELS}
            Dim opened = Run(id)
            Assert.NotEmpty(opened)
            Assert.DoesNotContain(opened, Function(d) d.StartsWith("FrmDataMigration:") OrElse d.StartsWith("FrmCrmLabelPrinting"))
        Next
    End Sub

    <Fact>
    Public Sub ShippingNotesStatusOpensThroughTheImportRunner()
        ' SoftwarePath is pointed into DataFolder, where the test then expects the run to have
        ' created the folder.
        Settings.setValue("SoftwarePath", Path.Combine(DataFolder, "software"))
        Assert.Contains(Run(OperationId.CrmShippingNotes), Function(d) d.StartsWith("FrmThreadStatus:"))
        Assert.True(Directory.Exists(Path.Combine(DataFolder, "software")))
    End Sub

    <Fact>
    Public Sub AShippingFileOfANameAlreadyProcessedIsStillMovedAside()
        ' A new GUID folder for each run means the Processed folder holds only the file written
        ' here.
        Dim root = Path.Combine(DataFolder, Guid.NewGuid().ToString())
        Directory.CreateDirectory(Path.Combine(root, "Processed"))
        ' Processed already has a ship.csv, so the move meets a name clash. The asserts expect the
        ' source to be gone and two files in Processed, so the earlier file is kept and the new
        ' one lands beside it under another name.
        File.WriteAllText(Path.Combine(root, "Processed", "ship.csv"), "earlier")
        File.WriteAllText(Path.Combine(root, "ship.csv"), "today")
        ' MoveFile is private and Shared, so it is reached by reflection with no target object.
        ' Its arguments are the file and the folder to move it into.
        GetType(BackgroundFileImporter).GetMethod("MoveFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, {New FileInfo(Path.Combine(root, "ship.csv")), Path.Combine(root, "Processed")})
        Assert.False(File.Exists(Path.Combine(root, "ship.csv")))
        Assert.Equal(2, Directory.GetFiles(Path.Combine(root, "Processed")).Length)
    End Sub

    <Fact>
    Public Sub CrmConnectionCheckStopsAtTheConnectionWithItsMessage()
        SetCrmLink(True, "crm-check")
        ' With the link on, the check connects to the SQL Server address set in SetCrmLink, where
        ' the connection cannot succeed.
        Dim opened = Run(OperationId.CrmTestSetup)
        ' the connection failure's message, and not the closing message
        Assert.Contains(opened, Function(d) d.EndsWith(":" & StringTable.Lookup(-1251748250)))
        Assert.DoesNotContain(opened, Function(d) d.EndsWith(":" & StringTable.Lookup(-1251912977)))
    End Sub

    <Fact>
    Public Sub ExportReadsTheCrmContactsThenStopsAtTheCrmDatabase()
        SetCrmLink(True, "crm-export")
        ' The contacts are created through a session that is closed again, so the export must open
        ' and close a session itself.
        ActSessionManager.LogOnFromSettings()
        For Each name In {"Ann Lee", "Bob Hale"}
            Dim contact = ActSessionManager.Session.Contacts.CreateContact()
            contact.FullName = name
            contact.Update()
        Next
        ActSessionManager.LogOff()
        ' Each mapping line is a CRM field, one comma, then a target path and field. The next test
        ' shows that a line without the comma is refused.
        Dim mapping = TextFile("FIRSTNAME,customer/CUSTCONTACT:firstname", "LASTNAME,customer/CUSTCONTACT:lastname")
        Dim opened = DialogsOpenedBy(Sub() OpActToCRM.RunExport(mapping, False))
        ' Reading the contacts works, but writing to the CRM database fails at the unreachable
        ' server and shows a dialog ending in ":Error". The session is still closed afterwards.
        Assert.Contains(opened, Function(d) d.EndsWith(":Error"))
        Assert.Null(ActSessionManager.Session)
    End Sub

    <Fact>
    Public Sub ExportRefusesAMappingLineWithoutOneComma()
        Dim mapping = TextFile("FIRSTNAME,customer/CUSTCONTACT:firstname", "LASTNAME")
        Dim ex = Assert.Throws(Of RecoverableException)(Sub() OpActToCRM.RunExport(mapping, False))
        Assert.StartsWith("Error on line 2 out of 2", ex.Message)
    End Sub

    <Fact>
    Public Sub OpportunityImportNeedsTheCompanysCrmLink()
        ' With the link off, the import must stop with the dialog whose text is the looked-up
        ' message and leave no session open.
        SetCrmLink(False, "crm-off")
        Dim mapping = TextFile("a,b")
        Dim opened = DialogsOpenedBy(Sub() OpportunityImporter.ImportFromFiles(TextFile("x"), mapping))
        Assert.Contains(opened, Function(d) d.EndsWith(":" & StringTable.Lookup(-1251487348)))
        Assert.Null(ActSessionManager.Session)
    End Sub

    <Fact>
    Public Sub FieldReferencesAreLookedUpInTheKindAskedFor()
        SetCrmLink(True, "crm-fields")
        ActSessionManager.LogOnFromSettings()
        Dim company = ActSessionManager.Session.Companies.CreateCompany()
        company.Fields("Region", True) = "North"
        company.Update()
        ' The same field name is found as a company field but not as a contact field, so the
        ' lookup is limited to the record kind given. A miss gives String.Empty rather than
        ' Nothing.
        Assert.NotEqual(String.Empty, ActSessionManager.FindFieldReference(RecordType.Company, "Region"))
        Assert.Equal(String.Empty, ActSessionManager.FindFieldReference(RecordType.Contact, "Region"))
        ActSessionManager.LogOff()
    End Sub

    <Fact>
    Public Sub ShippingRowsFindTheirCompanyByNameAndLocation()
        SetCrmLink(True, "crm-shipping")
        ActSessionManager.LogOnFromSettings()
        ' Two companies share the name Acme and differ only in Location, so a match on the name
        ' alone could not tell them apart.
        For Each place In {"Leeds", "York"}
            Dim company = ActSessionManager.Session.Companies.CreateCompany()
            company.Fields("Name", FieldNameType.Alias) = "Acme"
            company.Fields("Location", FieldNameType.Alias) = place
            company.Update()
        Next
        Assert.Equal("York", BackgroundFileImporter.FindCompanyByFields("Name", "Acme", "Location", "York").Fields("Location", FieldNameType.Alias))
        ' With no company at Hull, the lookup throws a RecoverableException instead of returning
        ' Nothing.
        Assert.Throws(Of RecoverableException)(Function() BackgroundFileImporter.FindCompanyByFields("Name", "Acme", "Location", "Hull"))
        ActSessionManager.LogOff()
    End Sub

End Class
