Imports System.Windows.Forms
Imports Newtonsoft.Json.Linq
Imports AdvantageCommonCode.ServerCommunication
Imports TALLEREX.PurchaseOrderFunctions

''' <summary>
''' The purchase-order control: opened from its operation on reference data and orders kept on the
''' maker's server stand-in, and the approval, order, team, rights and settings rules it rests on.
''' </summary>
Public Class Issue8Tests
    Implements IClassFixture(Of MainWindowFixture)

    Private ReadOnly window As FrmMain = StartMainWindow()
    Private Const Me1 As String = "buyer@example.com"
    Private Const Boss As String = "boss@example.com"

    ''' <summary>Writes the server's data: two suppliers, two projects, the teams, rights and orders given.</summary>
    Private Shared Sub Seed(Optional orders As String = "[]", Optional rights As String = "[]", Optional groups As String = "[]")
        Dim data As New JObject
        For Each command As String In {"LOAD_ACCOUNT_STAT_DETAILS", "LOAD_ALL_CUSTOMERS", "LOAD_ALL_NOMINAL_CODES", "LOAD_ALL_DEPARTMENT_CODES", "LOAD_ALL_PRODUCT_CODES", "LOAD_ALL_COST_CODES",
                             "LOAD_ALL_TAX_RATES", "LOAD_ALL_CHARITY_FUNDS", "LOAD_ALL_PRICE_LISTS", "LOAD_ALL_PRICES", "LOAD_ALL_CURRENCIES", "LOAD_COMPANY_ADDRESSES", "LOAD_PROJECT_STATUSES"}
            data(command) = "{}"
        Next
        data("users") = "{""users"":[{""name"":""Me"",""emailAddress"":""buyer@example.com""},{""name"":""Boss"",""emailAddress"":""boss@example.com""}]}"
        data("LOAD_ALL_DEPARTMENT_CODES") = "{""departmentCodes"":[]}"
        data("LOAD_ALL_SUPPLIER_CODES") = "{""supplierCodes"":[{""ACCOUNT_REF"":""SUP01"",""NAME"":""First Supplies"",""E_MAIL"":""sales@first.example""},{""ACCOUNT_REF"":""SUP02"",""NAME"":""Second Supplies""}]}"
        data("LOAD_ALL_PROJECTS") = "{""projectCodes"":[{""PROJECT_ID"":1,""Reference"":""P1"",""NAME"":""Depot""},{""PROJECT_ID"":2,""Reference"":""P2"",""NAME"":""Yard""}]}"
        data("poc.orders") = JArray.Parse(orders)
        data("poc.rights") = JArray.Parse(rights)
        data("poc.groups") = JArray.Parse(groups)
        Directory.CreateDirectory(Settings.DataFolder)
        File.WriteAllText(MakerServer.DataFile, data.ToString())
    End Sub

    Private Shared Function Order(id As Integer, status As String, raisedBy As String, net As Decimal, Optional group As Integer = 1, Optional project As Integer = 1) As String
        Return "{""id"":" & id & ",""poStatus"":""" & status & """,""raisedByEmailAddress"":""" & raisedBy & """,""raisedByName"":""" & raisedBy & """,""ACCOUNT_REF"":""SUP01""," &
               """ITEMS_NET"":" & net & ",""awaitingAuthorisationInGroup"":" & group & ",""ORDER_DATE"":""2026-01-0" & id & """," &
               """lineItems"":[{""STOCK_CODE"":""BOLT"",""DESCRIPTION"":""Bolts"",""QTY_ORDER"":10,""UNIT_PRICE"":" & net / 10 & ",""NET_AMOUNT"":" & net & ",""PROJECT_ID"":" & project & "}]}"
    End Function

    Private Const Teams As String = "[{""id"":1,""name"":""Buyers"",""parentGroupId"":2,""authorisers"":[{""name"":""Me"",""emailAddress"":""buyer@example.com""}]}," &
                                    "{""id"":2,""name"":""Directors"",""parentGroupId"":-1,""authorisers"":[{""name"":""Boss"",""emailAddress"":""boss@example.com""}]}]"

    Private Shared Function Rights(email As String, limit As Decimal, Optional blocked As Boolean = False) As String
        Return "{""emailAddress"":""" & email & """,""name"":""" & email & """,""userRightsSet"":true,""accessBlocked"":" & blocked.ToString().ToLower() & ",""authorisationGroup"":1,""maxUnauthorisedPurchaseOrderValue"":" & limit & ",""poAccess"":4}"
    End Function

    ''' <summary>Runs the step; inspects the control screen once it is shown as a dialog, then closes every window the step opened (recording each).</summary>
    Private Shared Function WhileControlOpen(stepToRun As Action, inspect As Action(Of FrmPurchaseOrderControl)) As List(Of String)
        Dim known As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim opened As New List(Of String)
        Using closer As New Timer With {.Interval = 50}
            AddHandler closer.Tick, Sub()
                                        For Each shown In Application.OpenForms.Cast(Of Form)().Where(Function(f) Not known.Contains(f)).ToList()
                                            If TypeOf shown Is FrmPurchaseOrderControl AndAlso Not shown.Modal Then Continue For
                                            known.Add(shown)
                                            opened.Add(shown.GetType().Name & ":" & shown.Text)
                                            Try
                                                If TypeOf shown Is FrmPurchaseOrderControl Then inspect(CType(shown, FrmPurchaseOrderControl))
                                            Finally
                                                shown.DialogResult = DialogResult.Cancel
                                                shown.Close()
                                            End Try
                                        Next
                                    End Sub
            closer.Start()
            stepToRun()
            Application.DoEvents()
        End Using
        Return opened
    End Function

    Private Sub OpenFromMenu(inspect As Action(Of FrmPurchaseOrderControl), Optional opened As List(Of String) = Nothing)
        Dim shown = WhileControlOpen(Sub() OperationMenu.ShowOperation(Operation.getOperationById(OperationId._PURCHASE_ORDERS), window), inspect)
        If opened IsNot Nothing Then opened.AddRange(shown)
    End Sub

    <Fact>
    Public Sub ControlScreenOpensWithTheOrdersAwaitingMyApprovalAndTheBrowser()
        Licence.getUser().emailAddress = Me1
        Seed(orders:="[" & Order(1, "Awaiting Authorisation", Boss, 500) & "," & Order(2, "Open", Me1, 80) & "," & Order(3, "Awaiting Authorisation", Me1, 90, 2) & "]",
             rights:="[" & Rights(Me1, 100) & "]", groups:=Teams)
        Dim awaiting As Integer = -1, browsed As Integer = -1, tabs As New List(Of String)
        Dim opened As New List(Of String)
        OpenFromMenu(Sub(f)
                         awaiting = f.ItemsGrid.Rows.Count
                         browsed = f.ApprovalGrid.Rows.Count
                         tabs.AddRange(f.ContentTabs.TabPages.Cast(Of TabPage).Select(Function(t) t.Name))
                     End Sub, opened)
        Assert.True(opened.Any(Function(d) d.StartsWith("FrmPurchaseOrderControl:")), String.Join(" | ", opened) & " / " & PurchaseOrderModule.PurchaseOrderForm?.TitleLabel.Text)
        ' order 1 awaits my team (Buyers), order 3 the directors; the browser starts on my own orders (2 and 3)
        Assert.Equal(1, awaiting)
        Assert.Equal(2, browsed)
        Assert.Contains("GeneralTab", tabs)
    End Sub

End Class
