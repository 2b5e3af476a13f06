Imports System.Windows.Forms
Imports Newtonsoft.Json.Linq
Imports AdvantageCommonCode.ServerCommunication
Imports TALLEREX.PurchaseOrderFunctions

''' <summary>
''' The purchase-order control: opened from its operation on reference data and orders kept on the
''' maker's server stand-in, and the approval, order, team, rights and settings rules it rests on.
''' </summary>
Public Class PurchaseOrderControlTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' xUnit builds a new instance of the class for each fact, so every test starts the main window
    ''' again through StartMainWindow; the shared part comes only from the class fixture. The window
    ''' is the owner passed to OperationMenu.ShowOperation.
    ''' </summary>
    Private ReadOnly window As FrmMain = StartMainWindow()
    ''' <summary>
    ''' The signed-in buyer's address; it matches the "Me" entry in Seed's user list and the only
    ''' authoriser of team 1 (Buyers) in Teams.
    ''' </summary>
    Private Const Me1 As String = "buyer@example.com"
    ''' <summary>
    ''' Matches the "Boss" user and the only authoriser of team 2 (Directors), so orders escalated
    ''' past Buyers land with this address.
    ''' </summary>
    Private Const Boss As String = "boss@example.com"

    ''' <summary>Writes the server's data: two suppliers, two projects, the teams, rights and orders given.</summary>
    Private Shared Sub Seed(Optional orders As String = "[]", Optional rights As String = "[]", Optional groups As String = "[]")
        ' Every server answer goes into one JObject keyed by command name, and the whole object is
        ' written to MakerServer.DataFile. That replaces whatever an earlier test left there, so
        ' each test starts from exactly what it seeds.
        Dim data As New JObject
        ' Each reference-data command first gets an empty object, so any command not filled in
        ' below still has an answer. The assignments that follow overwrite the few that need
        ' content.
        For Each command As String In {"LOAD_ACCOUNT_STAT_DETAILS", "LOAD_ALL_CUSTOMERS", "LOAD_ALL_NOMINAL_CODES", "LOAD_ALL_DEPARTMENT_CODES", "LOAD_ALL_PRODUCT_CODES", "LOAD_ALL_COST_CODES",
                             "LOAD_ALL_TAX_RATES", "LOAD_ALL_CHARITY_FUNDS", "LOAD_ALL_PRICE_LISTS", "LOAD_ALL_PRICES", "LOAD_ALL_CURRENCIES", "LOAD_COMPANY_ADDRESSES", "LOAD_PROJECT_STATUSES"}
            data(command) = "{}"
        Next
        ' The user list names both addresses, so the Buyers and Directors authorisers resolve to
        ' known users.
        data("users") = "{""users"":[{""name"":""Me"",""emailAddress"":""buyer@example.com""},{""name"":""Boss"",""emailAddress"":""boss@example.com""}]}"
        data("LOAD_ALL_NOMINAL_CODES") = "{""nominalCodes"":[{""ACCOUNT_REF"":""5000"",""NAME"":""Purchases""}]}"
        data("LOAD_ALL_PRODUCT_CODES") = "{""products"":[{""STOCK_CODE"":""BOLT""}]}"
        data("LOAD_PROJECT_STATUSES") = "{""projectStatuses"":[{""reference"":""ACTIVE""}]}"
        data("LOAD_ALL_DEPARTMENT_CODES") = "{""departmentCodes"":[]}"
        ' SUP01 is the supplier every Order uses. SUP02 has no e-mail field; it is the supplier
        ' the limit and import tests use as a second account.
        data("LOAD_ALL_SUPPLIER_CODES") = "{""supplierCodes"":[{""ACCOUNT_REF"":""SUP01"",""NAME"":""First Supplies"",""E_MAIL"":""sales@first.example""},{""ACCOUNT_REF"":""SUP02"",""NAME"":""Second Supplies""}]}"
        ' The project ids 1 and 2 are the values Order's project argument refers to. The cost
        ' analysis sorts its results by these ids.
        data("LOAD_ALL_PROJECTS") = "{""projectCodes"":[{""PROJECT_ID"":1,""Reference"":""P1"",""NAME"":""Depot""},{""PROJECT_ID"":2,""Reference"":""P2"",""NAME"":""Yard""}]}"
        ' Orders, rights and teams are parsed into real arrays, unlike the answers above, which
        ' are stored as text. Malformed text therefore throws here before anything is written, and
        ' the default "[]" gives an empty list.
        data("poc.orders") = JArray.Parse(orders)
        data("poc.rights") = JArray.Parse(rights)
        data("poc.groups") = JArray.Parse(groups)
        ' CreateDirectory does nothing if the folder already exists. It is needed before
        ' WriteAllText, which fails when the folder is missing (for example after a fresh data
        ' folder).
        Directory.CreateDirectory(Settings.DataFolder)
        File.WriteAllText(MakerServer.DataFile, data.ToString())
    End Sub

    ''' <summary>
    ''' Friend, so the spreadsheet tests can seed the same two teams with no orders and no rights.
    ''' </summary>
    Friend Shared Sub SeedServer()
        Seed(groups:=Teams)
    End Sub

    ''' <summary>
    ''' Builds one order as JSON text with a single line of 10 bolts whose unit price is net / 10.
    ''' For example, net 500 gives UNIT_PRICE 50 and NET_AMOUNT 500, and net 80 gives 8 each.
    ''' raisedBy fills both the address and the name. The team defaults to 1 (Buyers) and the
    ''' project to 1.
    ''' </summary>
    Private Shared Function Order(id As Integer, status As String, raisedBy As String, net As Decimal, Optional group As Integer = 1, Optional project As Integer = 1) As String
        Return "{""id"":" & id & ",""poStatus"":""" & status & """,""raisedByEmailAddress"":""" & raisedBy & """,""raisedByName"":""" & raisedBy & """,""ACCOUNT_REF"":""SUP01""," &
               """ITEMS_NET"":" & net & ",""awaitingAuthorisationInGroup"":" & group & ",""ORDER_DATE"":""2026-01-0" & id & """," &
               """lineItems"":[{""STOCK_CODE"":""BOLT"",""DESCRIPTION"":""Bolts"",""QTY_ORDER"":10,""UNIT_PRICE"":" & net / 10 & ",""NET_AMOUNT"":" & net & ",""PROJECT_ID"":" & project & "}]}"
    End Function

    ''' <summary>
    ''' Buyers (id 1) has Directors (id 2) as its parent, and Directors has parent -1, which ends
    ''' the chain. An approval above a Buyers member's limit is therefore handed up to Directors,
    ''' and no further.
    ''' </summary>
    Private Const Teams As String = "[{""id"":1,""name"":""Buyers"",""parentGroupId"":2,""authorisers"":[{""name"":""Me"",""emailAddress"":""buyer@example.com""}]}," &
                                    "{""id"":2,""name"":""Directors"",""parentGroupId"":-1,""authorisers"":[{""name"":""Boss"",""emailAddress"":""boss@example.com""}]}]"

    ''' <summary>
    ''' Builds one rights record in team 1 with the given limit and poAccess 4. The Boolean is
    ''' lower-cased because ToString gives "True" or "False", while JSON needs the literals true and
    ''' false.
    ''' </summary>
    Private Shared Function Rights(email As String, limit As Decimal, Optional blocked As Boolean = False) As String
        Return "{""emailAddress"":""" & email & """,""name"":""" & email & """,""userRightsSet"":true,""accessBlocked"":" & blocked.ToString().ToLower() & ",""authorisationGroup"":1,""maxUnauthorisedPurchaseOrderValue"":" & limit & ",""poAccess"":4}"
    End Function

    ''' <summary>Runs the step; inspects the control screen once it is shown as a dialog, then closes every window the step opened (recording each).</summary>
    Private Shared Function WhileControlOpen(stepToRun As Action, inspect As Action(Of FrmPurchaseOrderControl)) As List(Of String)
        ' A snapshot of the windows open before the step, so the timer handles only the windows
        ' the step itself opens.
        Dim known As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim opened As New List(Of String)
        ' A Windows Forms timer ticks through the UI thread's message loop, so it still fires
        ' while the step is blocked inside a ShowDialog loop. That is how modal windows get
        ' inspected and closed. Using disposes the timer once the step returns.
        Using closer As New Timer With {.Interval = 50}
            AddHandler closer.Tick, Sub()
                                        ' ToList copies the new windows first, because closing one
                                        ' changes Application.OpenForms while it is being
                                        ' enumerated.
                                        For Each shown In Application.OpenForms.Cast(Of Form)().Where(Function(f) Not known.Contains(f)).ToList()
                                            ' A control form that is not yet modal is skipped
                                            ' without being added to known. A later tick then
                                            ' picks it up once ShowDialog has made it modal, so
                                            ' inspect always sees the dialog form.
                                            If TypeOf shown Is FrmPurchaseOrderControl AndAlso Not shown.Modal Then Continue For
                                            ' Once added, later ticks neither record nor close
                                            ' this window again.
                                            known.Add(shown)
                                            ' Recorded as type name, colon and title. The
                                            ' assertions match on these prefixes, for example
                                            ' "FrmPurchaseOrderControl:".
                                            opened.Add(shown.GetType().Name & ":" & shown.Text)
                                            ' Finally cancels and closes the window even when
                                            ' inspect throws. Without it, a failed assertion would
                                            ' leave a modal dialog open, and the step would never
                                            ' return.
                                            Try
                                                If TypeOf shown Is FrmPurchaseOrderControl Then inspect(CType(shown, FrmPurchaseOrderControl))
                                            Finally
                                                shown.DialogResult = DialogResult.Cancel
                                                shown.Close()
                                            End Try
                                        Next
                                    End Sub
            closer.Start()
            ' The step runs synchronously and returns only after every modal window it showed has
            ' been closed by the timer.
            stepToRun()
            ' Handles the messages still pending (a last tick or a closing window) before the
            ' timer is disposed.
            Application.DoEvents()
        End Using
        Return opened
    End Function

    ''' <summary>
    ''' Opens the purchase-orders operation the way the menu does, owned by this test's main window.
    ''' The window descriptions are copied into opened only when the caller passed a list.
    ''' </summary>
    Private Sub OpenFromMenu(inspect As Action(Of FrmPurchaseOrderControl), Optional opened As List(Of String) = Nothing)
        Dim shown = WhileControlOpen(Sub() OperationMenu.ShowOperation(Operation.getOperationById(OperationId._PURCHASE_ORDERS), window), inspect)
        If opened IsNot Nothing Then opened.AddRange(shown)
    End Sub

    <Fact>
    Public Sub ControlScreenOpensWithTheOrdersAwaitingMyApprovalAndTheBrowser()
        ' The licence user's address decides which rights record, team and orders apply when the
        ' control screen loads.
        Licence.getUser().emailAddress = Me1
        ' Order 1 was raised by Boss and waits in team 1, order 2 is Me1's open order, and order 3
        ' is Me1's and waits in team 2. Me1 has rights with a limit of 100.
        Seed(orders:="[" & Order(1, "Awaiting Authorisation", Boss, 500) & "," & Order(2, "Open", Me1, 80) & "," & Order(3, "Awaiting Authorisation", Me1, 90, 2) & "]",
             rights:="[" & Rights(Me1, 100) & "]", groups:=Teams)
        ' The counts start at -1, so if inspect never ran, the assertions fail on the count rather
        ' than passing on zero.
        Dim awaiting As Integer = -1, browsed As Integer = -1, tabs As New List(Of String)
        Dim opened As New List(Of String)
        OpenFromMenu(Sub(f)
                         ' Read inside the callback because the form is closed as soon as inspect
                         ' returns.
                         awaiting = f.ItemsGrid.Rows.Count
                         browsed = f.ApprovalGrid.Rows.Count
                         tabs.AddRange(f.ContentTabs.TabPages.Cast(Of TabPage).Select(Function(t) t.Name))
                     End Sub, opened)
        ' The failure message lists every window opened and the title of the module's current
        ' form. The null-conditional covers the case where no form was created.
        Assert.True(opened.Any(Function(d) d.StartsWith("FrmPurchaseOrderControl:")), String.Join(" | ", opened) & " / " & PurchaseOrderModule.PurchaseOrderForm?.TitleLabel.Text)
        ' order 1 awaits my team (Buyers), order 3 the directors; the browser starts on my own orders (2 and 3)
        Assert.Equal(1, awaiting)
        Assert.Equal(2, browsed)
        ' GeneralTab appears because Me1 has a rights record; the no-rights test below expects it
        ' to be missing.
        Assert.Contains("GeneralTab", tabs)
    End Sub

    <Fact>
    Public Sub AFreshDataFolderOpensOnTheStartingSuppliersWithTheDemoUserAsAdministrator()
        ' An empty address together with the deleted data file makes the module start from no
        ' stored data at all.
        Licence.getUser().emailAddress = String.Empty
        ' File.Delete does not throw when the file is already absent.
        File.Delete(MakerServer.DataFile)
        Dim tabs As New List(Of String)
        OpenFromMenu(Sub(f) tabs.AddRange(f.ContentTabs.TabPages.Cast(Of TabPage).Select(Function(t) t.Name)))
        Assert.Contains("GeneralTab", tabs)
        ' With no data file, the held supplier codes include NORTHFIX from the starting data.
        Assert.Contains(SupplierFunctions.SupplierCode.getHeldSupplierCodes(), Function(s) s.ACCOUNT_REF = "NORTHFIX")
    End Sub

    <Fact>
    Public Sub ControlScreenShownAsADialogCanBeUsed()
        Licence.getUser().emailAddress = Me1
        SeedServer()
        Dim enabled As Boolean
        ' Both the form and its tab control must be enabled while shown modally; a dialog with
        ' disabled content could not be used.
        OpenFromMenu(Sub(f) enabled = f.Enabled AndAlso f.ContentTabs.Enabled)
        Assert.True(enabled)
    End Sub

    <Fact>
    Public Sub MyOrdersAwaitingApprovalAreListedInTheOrderListColumns()
        Licence.getUser().emailAddress = Me1
        ' A single order raised by Me1 that waits in team 1 (the default), where Me1 is the
        ' authoriser.
        Seed(orders:="[" & Order(3, "Awaiting Authorisation", Me1, 90) & "]", groups:=Teams)
        ' The form is assigned but never shown; LoadPurchaseOrders fills the LinesGrid of whatever
        ' form the module holds.
        PurchaseOrderModule.PurchaseOrderForm = New FrmPurchaseOrderControl
        PurchaseOrderModule.LoadPurchaseOrders()
        ' The first two cells of the first row are the order id and its status. CStr turns the
        ' cell values into strings for the comparison.
        Assert.Equal({"3", "Awaiting Authorisation"}, PurchaseOrderModule.PurchaseOrderForm.LinesGrid.Rows(0).Cells.Cast(Of DataGridViewCell).Take(2).Select(Function(c) CStr(c.Value)))
    End Sub

    ''' <summary>
    ''' Searches with every user for both user filters, zero numeric bounds and empty text filters.
    ''' It reads back every stored order, whatever its status, to check state after an action.
    ''' </summary>
    Private Shared Function AllOrders() As List(Of PurchaseOrder)
        Return PurchaseOrderModule.SearchPurchaseOrders(Constants.AllowedUsers.everyUser, String.Empty, Constants.AllowedUsers.everyUser, 0, 0, String.Empty, String.Empty, String.Empty, String.Empty).poList
    End Function

    ''' <summary>
    ''' Sets the licence address and the module's rights directly, without loading rights from the
    ''' server: rights are set, the limit is the one given, and the user is not blocked.
    ''' </summary>
    Private Shared Sub SignIn(email As String, limit As Decimal)
        Licence.getUser().emailAddress = email
        PurchaseOrderModule.SetUserRights(New PurchaseOrderUserRights With {.emailAddress = email, .name = email, .userRightsSet = True, .maxUnauthorisedPurchaseOrderValue = limit})
    End Sub

    <Fact>
    Public Sub BlockedUserIsStoppedAtStart()
        Licence.getUser().emailAddress = Me1
        ' The rights record has accessBlocked true, so the control screen is not expected to
        ' appear.
        Seed(rights:="[" & Rights(Me1, 100, blocked:=True) & "]", groups:=Teams)
        Dim opened As New List(Of String)
        ' The empty inspect body is never reached; only the windows opened are needed.
        OpenFromMenu(Sub(f)
                     End Sub, opened)
        Assert.DoesNotContain(opened, Function(d) d.StartsWith("FrmPurchaseOrderControl:"))
        ' The module's form exists even though it was never shown as a dialog. Its title carries
        ' the string-table text expected for a blocked start.
        Assert.Equal(StringTable.Lookup(-1251819571), PurchaseOrderModule.PurchaseOrderForm.TitleLabel.Text)
        ' WhileControlOpen closes only the windows it handled, and this form was never modal, so
        ' it is closed here.
        PurchaseOrderModule.PurchaseOrderForm.Close()
    End Sub

    <Fact>
    Public Sub UserWithoutRightsOpensOnOwnOrdersWithoutTheAdministrationTab()
        ' This address has no rights record and is not in the user list.
        Licence.getUser().emailAddress = "newcomer@example.com"
        ' The only order belongs to Me1, so the newcomer's own-orders browser starts empty.
        Seed(orders:="[" & Order(1, "Open", Me1, 80) & "]", groups:=Teams)
        Dim tabs As New List(Of String), browsed = -1
        OpenFromMenu(Sub(f)
                         tabs.AddRange(f.ContentTabs.TabPages.Cast(Of TabPage).Select(Function(t) t.Name))
                         browsed = f.ApprovalGrid.Rows.Count
                     End Sub)
        Assert.DoesNotContain("GeneralTab", tabs)
        Assert.Contains("SummaryTab", tabs)
        Assert.Equal(0, browsed)
    End Sub

    <Fact>
    Public Sub ApprovalAboveMyLimitGoesToTheParentTeamAndTheDirectorAuthorisesIt()
        ' Both orders were raised by Boss and wait in team 1: order 1 at 500 and order 2 at 60.
        Seed(orders:="[" & Order(1, "Awaiting Authorisation", Boss, 500) & "," & Order(2, "Awaiting Authorisation", Boss, 60) & "]", groups:=Teams)
        SignIn(Me1, 100)
        ' Me1's limit is 100. Approving order 1 (500 > 100) returns text naming Directors, the
        ' parent of Buyers. Approving order 2 (60 ≤ 100) passes within the limit.
        Assert.Contains("Directors", PurchaseOrderModule.ProcessPurchaseOrderAction(PurchaseOrderModule.GetOpenPurchaseOrders().poList, 1, "Approve button"))
        PurchaseOrderModule.ProcessPurchaseOrderAction(PurchaseOrderModule.GetOpenPurchaseOrders().poList, 2, "Approve button")
        ' I no longer approve order 1; the director does
        Dim opened = DialogsOpenedBy(Sub() Assert.Throws(Of RecoverableException)(Sub() PurchaseOrderModule.ProcessPurchaseOrderAction(AllOrders(), 1, "Approve button")))
        Assert.Single(opened)
        ' A limit of 10000 covers order 1's 500, so this approval completes it.
        SignIn(Boss, 10000)
        PurchaseOrderModule.ProcessPurchaseOrderAction(PurchaseOrderModule.GetOpenPurchaseOrders().poList, 1, "Approve button")
        Dim orders = AllOrders().OrderBy(Function(o) o.id).ToList()
        Assert.Equal({"Open", "Open"}, orders.Select(Function(o) o.poStatus))
        ' Order numbers follow the order of final approval: order 2 opened first and got 1, and
        ' order 1 got 2.
        Assert.Equal({2, 1}, orders.Select(Function(o) CInt(o.ORDER_NUMBER)))
        ' orders(0) is order 1 after sorting by id, and its last approver is Boss.
        Assert.Equal(Boss, orders(0).getFinalApproverOrRejecter())
    End Sub

    <Fact>
    Public Sub RejectionKeepsTheNoteEnteredInTheMessageDialog()
        ' The dialog is checked on its own first. ApplyMode puts it in rejection mode with the
        ' note prefilled, and Show (not ShowDialog) lets the OK click set DialogResult without
        ' blocking.
        Using f As New FrmGetApprovalOrRejectionMessage
            f.ApplyMode(PurchaseOrderApprovalAction.REJECTION, "too dear")
            f.Show()
            f.OkButton.PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
            Assert.Equal("too dear", f.GetEnteredMessage())
        End Using
        Seed(orders:="[" & Order(1, "Awaiting Authorisation", Boss, 500) & "]", groups:=Teams)
        SignIn(Me1, 100)
        Dim po = PurchaseOrderModule.GetOpenPurchaseOrders().poList
        ' The note is put on the order directly, as the dialog's entered message would supply it.
        po(0).rejectionMessage = "too dear"
        PurchaseOrderModule.ProcessPurchaseOrderAction(po, 1, "Reject button")
        ' A rejected order leaves the approval chain, and its last authorisation entry keeps the
        ' note.
        Assert.Equal("Rejected", AllOrders()(0).poStatus)
        Assert.Equal("too dear", AllOrders()(0).authorisations.Last().message)
    End Sub

    <Fact>
    Public Sub NewOrderAboveMyLimitAwaitsApprovalUnlessSupplierActualsAlreadyCoverIt()
        ' No orders and no rights; SignIn below supplies the rights.
        Seed(groups:=Teams)
        SignIn(Me1, 100)
        ' Gives SUP02 a value of 1000, which the test name ties to supplier actuals covering an
        ' order. SUP01 has no entry.
        PurchaseOrderModule.SetAccountLimits(New Dictionary(Of String, Double) From {{"SUP02", 1000}})
        ' With Me1's limit at 100: 500 to SUP01 is over the limit and waits; 50 to SUP01 is within
        ' it and opens; 500 to SUP02 opens because of SUP02's 1000.
        For Each po In {New PurchaseOrder With {.ACCOUNT_REF = "SUP01", .ITEMS_NET = 500, .poVersion = 1},
                        New PurchaseOrder With {.ACCOUNT_REF = "SUP01", .ITEMS_NET = 50, .poVersion = 1},
                        New PurchaseOrder With {.ACCOUNT_REF = "SUP02", .ITEMS_NET = 500, .poVersion = 1}}
            ' The gross totals are worked out before saving, as a new order would have them.
            po.checkExchangeRateAndGrossTotal()
            PurchaseOrderModule.UpdatePurchaseOrder(po, 1, False, True, Nothing)
        Next
        Dim orders = AllOrders().OrderBy(Function(o) o.id).ToList()
        Assert.Equal({"Awaiting Authorisation", "Open", "Open"}, orders.Select(Function(o) o.poStatus))
        ' The waiting order records team 1, the Buyers team where Me1 is the authoriser, as its
        ' first approval team.
        Assert.Equal(1, orders(0).originalAuthorisationInGroup)
        ' Only the orders that opened are numbered, in save order (1 and 2); the waiting order
        ' stays at 0.
        Assert.Equal({0, 1, 2}, orders.Select(Function(o) CInt(o.ORDER_NUMBER)))
    End Sub

    <Fact>
    Public Sub TeamInUseCannotBeDeletedAndANewTeamGetsAnId()
        Seed(rights:="[" & Rights(Me1, 100) & "]", groups:=Teams)
        Licence.getUser().emailAddress = Me1
        ' Fills _authorisationGroups from the server before creating or deleting, because the
        ' deletion below indexes into that list.
        PurchaseOrderModule.LoadAuthorisationGroups()
        ' The id -1 asks for a new team. The next free id is 3, after the seeded 1 and 2, with
        ' Directors as parent.
        Dim created = PurchaseOrderModule.CreateAuthorisationGroup(New PurchaseOrderAuthorisationGroup(-1, "Site", 2, New List(Of PurchaseOrderAuthoriser)))
        Assert.Equal(3, created.id)
        ' Entry 0 is Buyers, which Me1's rights record uses as its team. Deleting it is refused
        ' with one message and a RecoverableException.
        Dim opened = DialogsOpenedBy(Sub() Assert.Throws(Of RecoverableException)(Sub() PurchaseOrderModule.DeleteAuthorisationGroup(PurchaseOrderModule._authorisationGroups(0))))
        Assert.Single(opened)
        ' The new team has no users, so it is deleted; any windows opened along the way are closed
        ' and ignored.
        DialogsOpenedBy(Sub() PurchaseOrderModule.DeleteAuthorisationGroup(created))
        PurchaseOrderModule.LoadAuthorisationGroups()
        ' Reloading from the server shows that only the two seeded teams remain.
        Assert.Equal({"Buyers", "Directors"}, PurchaseOrderModule._authorisationGroups.Select(Function(g) g.name))
    End Sub

    <Fact>
    Public Sub SavedUserRightsAreWhatTheServerGivesBackAndAPolicyAppliesToItsUsers()
        Seed(groups:=Teams)
        Licence.getUser().emailAddress = Me1
        ' Seed gave no rights records, so the user's rights come back unset.
        Assert.False(PurchaseOrderModule.GetUserRightsForUser(New User With {.emailAddress = Me1}).userRightsSet)
        ' Saves Me1 in team 1 with a limit of 250, linked to policy 1.
        PurchaseOrderModule.SaveUserRights(New PurchaseOrderUserRights With {.emailAddress = Me1, .name = "Me", .authorisationGroup = 1, .maxUnauthorisedPurchaseOrderValue = 250, .groupPolicyId = 1}, True)
        ' Saves a policy: it has a name but no address, a limit of 400 and budget editing on.
        PurchaseOrderModule.SaveUserRightsChange(New PurchaseOrderUserRights With {.name = "Buyers policy", .maxUnauthorisedPurchaseOrderValue = 400, .canEditBudgets = True}, False, True)
        Dim rights = PurchaseOrderModule.GetUserRightsForUser(New User With {.emailAddress = Me1})
        Assert.True(rights.userRightsSet)
        Assert.Equal("Buyers", rights.authorisationGroupName)
        ' The policy's 400 replaces the 250 saved on the user, which shows the policy applies to
        ' the users linked to it.
        Assert.Equal(400D, rights.maxUnauthorisedPurchaseOrderValue)
        Assert.True(rights.canEditBudgets)
        ' Exactly one policy exists; Single would throw on none or several.
        Assert.Equal("Buyers policy", PurchaseOrderUserRights.getGroupPolicies(False).Single().name)
    End Sub

    <Fact>
    Public Sub SystemSettingsDialogSavesWhatItShows()
        Seed(groups:=Teams)
        Licence.getUser().emailAddress = Me1
        ' Reference data is loaded first, as the control screen does before this dialog opens.
        PurchaseOrderModule.LoadReferenceData()
        Using f As New FrmSystemSettings
            ' The dialog starts from known values: showDetailsInLists is off and the file name
            ' pattern is "PO-[SUBJECT]".
            f.LoadSettings(New PocSystemSettings With {.pdfFilename = "PO-[SUBJECT]", .showDetailsInLists = False})
            f.Show()
            f.CheckBox01.Checked = True
            f.GetPdfFilename.Text = "Order-[SUBJECT]"
            ' GetSettings must return the edited controls, not the values loaded. CheckBox01 is
            ' the control that carries showDetailsInLists.
            f.FirstButton.PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
            Assert.True(f.GetSettings().showDetailsInLists)
            Assert.Equal("Order-[SUBJECT]", f.GetSettings().pdfFilename)
        End Using
    End Sub

    <Fact>
    Public Sub ProjectCostsSplitIntoUnapprovedCommittedAndReceived()
        ' Order 1 waits for approval at 500 on project 1. Order 2 is open at 80 on project 2: 10
        ' bolts at 8.
        Seed(orders:="[" & Order(1, "Awaiting Authorisation", Boss, 500, project:=1) & "," & Order(2, "Open", Me1, 80, project:=2) & "]", groups:=Teams)
        Licence.getUser().emailAddress = Me1
        ' Projects are loaded before the analysis so that each cost can be tied to its project.
        DataLoader.LoadProjects(Nothing)
        Dim received = AllOrders().Single(Function(o) o.id = 2)
        PurchaseOrderModule.SavePurchaseOrderDelivery(received, New PoDelivery With {.deliveryDate = Date.Today, .lines = New List(Of PoDeliveryLine) From {New PoDeliveryLine With {.line = 0, .qty = 4}}})
        Dim costs = PurchaseOrderModule.GetProjectCostAnalysis(False).OrderBy(Function(c) c.projectId).ToList()
        ' Project 1's only order is unapproved, so all 500 counts as unapproved.
        Assert.Equal(500D, costs(0).unapprovedCosts)
        ' Project 2: 4 received × 8 = 32 actual, and the remaining 6 × 8 = 48 committed.
        Assert.Equal({48D, 32D}, {costs(1).committedCosts, costs(1).actualCosts})
        Using detail As New FrmProjectCostDetail
            ' The detail form is loaded for project 2 and given the committed list. Its one entry
            ' fills one history row, and the heading starts with the project reference P2.
            detail.GetCompleteProject(2)
            detail.SetHeading("committed")
            detail.PopulateFutureCostGrid(costs(1).committed)
            Assert.Equal(1, detail.dgvHistory.Rows.Count)
            Assert.StartsWith("P2 - ", detail.lblHead.Text)
        End Using
    End Sub

    <Fact>
    Public Sub OrderIsEmailedToTheSupplierFromTheOutbox()
        Seed(orders:="[" & Order(1, "Open", Me1, 80) & "]", groups:=Teams)
        SignIn(Me1, 100)
        ' Sending to the supplier shows one message, and the mail is written as an .eml file in
        ' the outbox under the data folder.
        Dim opened = DialogsOpenedBy(Sub() PurchaseOrderModule.EmailPurchaseOrder(AllOrders()(0), CreditControllerFunctions.EmailTarget.SUPPLIER, PurchaseOrderDocumentType.NEW_PO))
        Assert.Single(opened)
        ' The file for order 1 is found by its PO1- name prefix.
        Dim mail = Directory.GetFiles(Path.Combine(Settings.DataFolder, "outbox"), "PO1-*.eml").Last()
        ' The recipient line carries the supplier account reference, SUP01.
        Assert.Contains("To: SUP01", File.ReadAllText(mail))
    End Sub

    <Fact>
    Public Sub AdministrationButtonsOpenTheirDialogs()
        Licence.getUser().emailAddress = Me1
        Seed(rights:="[" & Rights(Me1, 100) & "]", groups:=Teams)
        ' Reference data and teams are loaded because the administration dialogs show them.
        PurchaseOrderModule.LoadReferenceData()
        PurchaseOrderModule.LoadAuthorisationGroups()
        Dim opened As New List(Of String)
        ' The form is never shown. The click handlers are private, so they are called by
        ' reflection with a Nothing sender and EventArgs.Empty.
        Using f As New FrmPurchaseOrderControl
            PurchaseOrderModule.PurchaseOrderForm = f
            ' Together with AddAuthorisationGroup below, these four handlers are expected to open
            ' the five dialogs listed. CloseAndExit is expected to open FrmServiceStatus; the
            ' check uses Contains, so the order is not checked.
            For Each handler In {"EditSupplierThresholdsClick", "EditSystemSettingsClick", "AddUserRightsClick", "CloseAndExit"}
                opened.AddRange(DialogsOpenedBy(Sub() GetType(FrmPurchaseOrderControl).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {Nothing, EventArgs.Empty})))
            Next
        End Using
        opened.AddRange(DialogsOpenedBy(Sub() PurchaseOrderModule.AddAuthorisationGroup()))
        For Each dialog In {"FrmEditSupplierThresholds:", "FrmSystemSettings:", "FrmEditUserRights:", "FrmServiceStatus:", "FrmEditPocTeam:"}
            Assert.Contains(opened, Function(d) d.StartsWith(dialog))
        Next
    End Sub

    <Fact>
    Public Sub TemplatesOpenInTheHtmlEditorAndTheLandscapeChoiceIsSaved()
        Seed(groups:=Teams)
        Licence.getUser().emailAddress = Me1
        Using f As New FrmPurchaseOrderControl
            PurchaseOrderModule.PurchaseOrderForm = f
            ' Editing the covering-email template opens a window whose title ends with the
            ' template's name.
            Dim opened = DialogsOpenedBy(Sub() PurchaseOrderModule.EditEmailTemplate(PurchaseOrderTemplateTypes.COVERING_EMAIL))
            Assert.Contains(opened, Function(d) d.EndsWith(":New purchase order - email template"))
            ' BuildTemplateMenu is private; it fills the line context menu. Ticking its last item
            ' is the landscape choice, and the tick itself saves the setting.
            GetType(FrmPurchaseOrderControl).GetMethod("BuildTemplateMenu", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing)
            f.GetLineContextMenu.Items.OfType(Of ToolStripMenuItem).Last().Checked = True
        End Using
        ' The saved system settings are read back through the private static getSettingObject,
        ' with an empty second argument, and cast to PocSystemSettings.
        Dim saved = GetType(PurchaseOrderModule).GetMethod("getSettingObject", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, {PurchaseOrderConstants._OBJECT_NAME_SYSTEM_SETTINGS, String.Empty})
        Assert.True(CType(saved, PocSystemSettings).pdfLandscape)
    End Sub

End Class
