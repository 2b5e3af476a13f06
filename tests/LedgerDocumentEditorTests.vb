Imports System.Reflection
Imports System.Windows.Forms
Imports TALLEREX.LineItemFunctions

''' <summary>
''' The ledger document editor: purchase orders created and opened from the purchase-order control,
''' sales invoices and orders, goods received, attachments, split lines.
''' </summary>
Public Class LedgerDocumentEditorTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so this initialiser starts the main
    ''' window again before every test body runs.
    ''' </summary>
    Private ReadOnly window As FrmMain = StartMainWindow()

    ''' <summary>The accounts' lists as the purchase-order control holds them once loaded: two suppliers and the codes.</summary>
    Private Shared Sub LoadAccountsLists()
        ' The order matters: SUP01 is index 0 and SUP02 is index 1 in the account combo, and the
        ' tests pick suppliers by those indices. Only SUP01 has a name and first address line,
        ' which the memorise test expects on the order, and only SUP02 has currency 1.
        SupplierFunctions.SupplierCode.setSupplierCodes(New List(Of SupplierFunctions.SupplierCode) From {
            New SupplierFunctions.SupplierCode With {.ACCOUNT_REF = "SUP01", .NAME = "Fasteners Ltd", .ADDRESS_1 = "1 Mill Lane"},
            New SupplierFunctions.SupplierCode With {.ACCOUNT_REF = "SUP02", .NAME = "Plates Ltd", .CURRENCY = 1}}, True)
        ' Two projects are held so that the restricted-user test can allow P2 alone and expect
        ' only "P2 - Yard" after the blank entry.
        ProjectFunctions.Project.setProjects(New List(Of ProjectFunctions.Project) From {New ProjectFunctions.Project With {.PROJECT_ID = 1, .Reference = "P1", .NAME = "Depot"}, New ProjectFunctions.Project With {.PROJECT_ID = 2, .Reference = "P2", .NAME = "Yard"}})
        CostCodeFunctions.CostCode.setCostCodes(New List(Of CostCodeFunctions.CostCode) From {New CostCodeFunctions.CostCode With {.COST_CODE_ID = 1, .Reference = "C1", .NAME = "Parts"}})
        DepartmentFunctions.DepartmentCode.setDepartmentCodes(New List(Of DepartmentFunctions.DepartmentCode) From {New DepartmentFunctions.DepartmentCode With {.DEPT_REF = 0, .NAME = "General"}})
        NominalFunctions.NominalCode.setNominalCodes(New List(Of NominalFunctions.NominalCode) From {New NominalFunctions.NominalCode With {.ACCOUNT_REF = "5000", .NAME = "Purchases"}})
        ' The codes are listed as 0, 1, 2, so index 2 of a combo filled from this list is code 2
        ' at rate 17.5. The carriage test depends on that rate.
        TaxFunctions.TaxCode.setTaxCodes(New List(Of TaxFunctions.TaxCode) From {New TaxFunctions.TaxCode With {.CODE = 0, .RATE = 0}, New TaxFunctions.TaxCode With {.CODE = 1, .RATE = 20}, New TaxFunctions.TaxCode With {.CODE = 2, .RATE = 17.5}})
        SetupDataFunctions.SetupData.setSetupData(New SetupDataFunctions.SetupData With {.ANALYSIS_LABEL_1 = "Job", .MAJOR_VERSION = 27})
        ' Currency 1 has exchange rate 1.25, the value the currency test expects on the order
        ' after SUP02, whose CURRENCY is 1, is chosen.
        CurrencyFunctions.Currency.setCurrencies(New List(Of CurrencyFunctions.Currency) From {New CurrencyFunctions.Currency With {.NUMBER = 0, .EXCHANGE_RATE = 1}, New CurrencyFunctions.Currency With {.NUMBER = 1, .EXCHANGE_RATE = 1.25D}})
    End Sub

    ''' <summary>An editor showing a new order, with the accounts' lists held.</summary>
    Private Shared Function EditorOn(po As PurchaseOrderFunctions.PurchaseOrder) As LedgerDocumentForm
        ' The shared lists are set before the form is built, so anything the constructor,
        ' LoadDocument or PopulateFromDocument reads from them sees this data.
        LoadAccountsLists()
        Dim editor As New LedgerDocumentForm(po)
        Dim context As New LedgerDocumentFunctions.DocumentContext
        ' The context marks a purchase order as being created. An opened order is loaded instead
        ' with PurchaseOrderModule.CreateLedgerDocumentOptions, as in
        ' AnOpenedOrderIsViewedUntilRevised.
        context.setDocumentBeingCreated(LedgerDocumentFunctions.SageDocumentType.PURCHASE_ORDER)
        editor.LoadDocument(context)
        editor.PopulateFromDocument(po, False)
        Return editor
    End Function

    ''' <summary>
    ''' Only non-public instance methods are looked up, by name. If no such method exists, GetMethod
    ''' returns Nothing and the call fails with NullReferenceException. If several overloads share
    ''' the name, an AmbiguousMatchException is thrown. The ParamArray is passed through as the
    ''' argument array, so its length must match the method's parameters.
    ''' </summary>
    Private Shared Sub Invoke(target As Object, name As String, ParamArray args As Object())
        target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Sub

    <Fact>
    Public Sub NewOrderFromThePurchaseOrderScreenOpensTheEditor()
        LoadAccountsLists()
        ' The shared module form is replaced with a fresh control before its handler is raised, so
        ' the handler runs against this instance rather than one left by another test.
        PurchaseOrderModule.PurchaseOrderForm = New FrmPurchaseOrderControl
        Dim opened = DialogsOpenedBy(Sub() Invoke(PurchaseOrderModule.PurchaseOrderForm, "ClearSessionClick", Nothing, EventArgs.Empty))
        Assert.Contains(opened, Function(w) w.StartsWith("LedgerDocumentForm"))
    End Sub

    <Fact>
    Public Sub ANewOrderOpensEditableWithMemoriseAndRecall()
        ' The settings make notes 1 and 2 usable before the editor is built, because the test
        ' expects Notes1TextBox to be enabled.
        PurchaseOrderModule.SetSystemSettings(New PurchaseOrderFunctions.PocSystemSettings With {.allowNotes1And2ToBeUsable = True})
        Dim editor = EditorOn(New PurchaseOrderFunctions.PurchaseOrder)
        ' The form is shown first because WinForms reports Visible as False for a control whose
        ' form is hidden. Without this, the button assertions would fail whatever the editor
        ' decides.
        editor.Show()
        Assert.True(editor.Notes1TextBox.Enabled And editor.OrderDatePicker.Enabled And editor.DeliveryAddress1TextBox.Enabled)
        Assert.True(editor.BottomButton4.Visible And editor.BottomButton5.Visible)
        editor.Hide()
    End Sub

    <Fact>
    Public Sub AnOpenedOrderIsViewedUntilRevised()
        LoadAccountsLists()
        Dim po As New PurchaseOrderFunctions.PurchaseOrder With {.id = 4, .ORDER_NUMBER = "3", .ACCOUNT_REF = "SUP01"}
        Dim editor As New LedgerDocumentForm(po)
        ' An order with an id is loaded with the module's options instead of a creating context,
        ' and the test expects it to open read-only: the date picker disabled and the third bottom
        ' button hidden.
        editor.LoadDocument(PurchaseOrderModule.CreateLedgerDocumentOptions())
        editor.PopulateFromDocument(po, False)
        editor.Show()
        Assert.False(editor.OrderDatePicker.Enabled Or editor.BottomButton3.Visible)
        ' PerformClick does nothing unless the button can be selected, which needs the form shown
        ' and the button visible and enabled. That is why Show comes first.
        editor.BottomButton1.PerformClick()
        Assert.True(editor.OrderDatePicker.Enabled And editor.BottomButton3.Visible)
        editor.Hide()
    End Sub

    <Fact>
    Public Sub SavingWithNoProjectOrCostCodeGoesOnToTheLineCheck()
        Dim editor = EditorOn(New PurchaseOrderFunctions.PurchaseOrder)
        editor.AccountComboBox.SelectedIndex = 0
        ' SaveDocument runs inside DialogsOpenedBy, so any dialog it raises is recorded and closed
        ' instead of blocking the test.
        Dim opened = DialogsOpenedBy(Sub() Invoke(editor, "SaveDocument", 0))
        Assert.Equal(0, editor.ProjectComboBox.SelectedIndex)
        ' The check looks for an entry ending in a colon followed by the looked-up text. A save
        ' with no project must therefore reach that dialog rather than stop at an earlier one.
        Assert.Contains(opened, Function(w) w.EndsWith(":" & StringTable.Lookup(-1251615537)))
    End Sub

    <Fact>
    Public Sub TheSaveButtonWritesTheNewOrderWithItsLinesToTheServer()
        PurchaseOrderControlTests.SeedServer()
        Licence.getUser().emailAddress = "buyer@example.com"
        ' The order's net total is 2 × 5 + 1 × 3 = 13, below the 1000 maximum unauthorised value
        ' set here.
        PurchaseOrderModule.SetUserRights(New PurchaseOrderFunctions.PurchaseOrderUserRights With {.userRightsSet = True, .authorisationGroup = 1, .maxUnauthorisedPurchaseOrderValue = 1000})
        PurchaseOrderModule.PurchaseOrderForm = New FrmPurchaseOrderControl
        Dim po As New PurchaseOrderFunctions.PurchaseOrder With {.poGuid = Guid.NewGuid().ToString()}
        po.lineItems.AddRange({New LineItem With {.STOCK_CODE = "PART-A", .QTY_ORDER = 2, .UNIT_PRICE = 5, .NET_AMOUNT = 10}, New LineItem With {.STOCK_CODE = "PART-B", .QTY_ORDER = 1, .UNIT_PRICE = 3, .NET_AMOUNT = 3}})
        Dim editor = EditorOn(po)
        editor.AccountComboBox.SelectedIndex = 0
        editor.Show()
        DialogsOpenedBy(Sub() editor.BottomButton3.PerformClick())
        ' Single throws unless the search returns exactly one order. So this also checks that
        ' exactly one order is found under these filters after the save.
        Dim saved = PurchaseOrderModule.SearchPurchaseOrders(Constants.AllowedUsers.everyUser, String.Empty, Constants.AllowedUsers.everyUser, 0, 0, String.Empty, String.Empty, String.Empty, String.Empty).poList.Single()
        Assert.Equal("SUP01", saved.ACCOUNT_REF)
        ' The stock codes are compared in sequence, so the lines must come back in the order they
        ' were added.
        Assert.Equal({"PART-A", "PART-B"}, saved.lineItems.Select(Function(l) l.STOCK_CODE))
    End Sub

    <Fact>
    Public Sub DoubleClickingTheLineHeaderOpensANewLineAndTheHelpButtonDoesNot()
        Dim editor = EditorOn(New PurchaseOrderFunctions.PurchaseOrder)
        editor.AccountComboBox.SelectedIndex = 0
        editor.Show()
        ' The protected On... handlers are called directly, without real mouse input. A single
        ' left click on ActionButton must open no LineItemForm, while a two-click event on the
        ' grid must open one.
        Assert.DoesNotContain(DialogsOpenedBy(Sub() Invoke(editor.ActionButton, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))), Function(w) w.StartsWith("LineItemForm"))
        Dim opened = DialogsOpenedBy(Sub() Invoke(editor.LineItemsGrid, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0)))
        ' The editor is hidden before the assertion, so a failing check does not leave it on
        ' screen.
        editor.Hide()
        Assert.Contains(opened, Function(w) w.StartsWith("LineItemForm"))
    End Sub

    <Fact>
    Public Sub RightClickingALineGivesTheGridItsSplitAndDeleteMenu()
        Dim po As New PurchaseOrderFunctions.PurchaseOrder
        po.lineItems.Add(New LineItem With {.STOCK_CODE = "PART-A", .QTY_ORDER = 2})
        Dim editor = EditorOn(po)
        ' The arguments are column 0, row 0, location (1, 1), with a right-button mouse event
        ' inside, as a right click on the first line's first cell would give.
        Invoke(editor, "OnLineItemRightClickSelect", editor.LineItemsGrid, New DataGridViewCellMouseEventArgs(0, 0, 1, 1, New MouseEventArgs(MouseButtons.Right, 1, 1, 1, 0)))
        ' Both items are on the grid's menu: the next test uses index 1 to delete and index 0 to
        ' open the split dialog.
        Assert.Equal(2, editor.LineItemsGrid.ContextMenuStrip.Items.Count)
    End Sub

    <Fact>
    Public Sub ALineSplitAfterADeletionTakesANumberNoLineHas()
        Dim po As New PurchaseOrderFunctions.PurchaseOrder
        For Each code In {"PART-A", "PART-B", "PART-C"}
            po.lineItems.Add(New LineItem With {.STOCK_CODE = code, .QTY_ORDER = 2})
        Next
        Dim editor = EditorOn(po)
        Dim rightClickFirstLine = Sub() Invoke(editor, "OnLineItemRightClickSelect", editor.LineItemsGrid, New DataGridViewCellMouseEventArgs(0, 0, 1, 1, New MouseEventArgs(MouseButtons.Right, 1, 1, 1, 0)))
        rightClickFirstLine()
        ' Deleting the first line leaves two of the three lines.
        editor.LineItemsGrid.ContextMenuStrip.Items(1).PerformClick()
        rightClickFirstLine()
        WhenOpened(Sub() editor.LineItemsGrid.ContextMenuStrip.Items(0).PerformClick(),
                   Sub(w)
                       ' The line being split has quantity 2. Splitting off 1 leaves 1 behind. A
                       ' split of the whole quantity returns False, as
                       ' ASplitMovesPartOfTheQuantityAndAmountsToANewLine shows.
                       CType(w, FrmSplitLineItem).splitLine(1)
                       ' Setting DialogResult on a modal form closes it, which returns control to
                       ' the menu click.
                       w.DialogResult = DialogResult.OK
                   End Sub)
        ' Three lines minus one deleted plus one split off is three lines. A distinct count of 3
        ' means the new line's number matches neither remaining line. It is read from po itself,
        ' so the editor must change the order's own list.
        Assert.Equal(3, po.lineItems.Select(Function(l) l.ITEM_NUMBER).Distinct().Count())
    End Sub

    <Fact>
    Public Sub ARestrictedUserSeesOnlyTheProjectsAndCostCodesAllowed()
        PurchaseOrderModule.SetUserRights(New PurchaseOrderFunctions.PurchaseOrderUserRights With {.userRightsSet = True, .areProjectsRestricted = True, .allowedProjectCodes = New List(Of String) From {"P2"}, .areCostCodesRestricted = True})
        Dim editor = EditorOn(New PurchaseOrderFunctions.PurchaseOrder)
        ' The rights are reset as soon as the editor has loaded its lists, so a failing assertion
        ' below cannot leave the restriction on for later tests.
        PurchaseOrderModule.SetUserRights(New PurchaseOrderFunctions.PurchaseOrderUserRights)
        ' The expected items are a blank entry, then reference, " - " and name for P2 only. P1 is
        ' left out.
        Assert.Equal({"", "P2 - Yard"}, editor.ProjectComboBox.Items.Cast(Of Object).Select(Function(p) p.ToString()))
        Assert.Equal(1, editor.CostCodeComboBox.Items.Count)
    End Sub

    <Fact>
    Public Sub ChoosingASupplierTakesTheRateOfItsOwnCurrency()
        Dim po As New PurchaseOrderFunctions.PurchaseOrder
        Dim editor = EditorOn(po)
        ' Index 1 is SUP02, whose currency 1 has rate 1.25. Both values must be written straight
        ' onto the same po object the editor was given.
        editor.AccountComboBox.SelectedIndex = 1
        Assert.Equal(1, po.CURRENCYID)
        Assert.Equal(1.25D, po.FOREIGN_RATE)
    End Sub

    <Fact>
    Public Sub CarriageTaxTakesTheTaxCodesFractionalRate()
        Dim editor = EditorOn(New PurchaseOrderFunctions.PurchaseOrder)
        editor.CarriageNetTextBox.Text = "1000"
        editor.StatusComboBox.SelectedIndex = 2
        ' With 1000 in CarriageNetTextBox and index 2 in StatusComboBox, the test expects
        ' ReferenceTextBox to show 1000 × 17.5 / 100 = 175, formatted with the looked-up format
        ' string. The fractional rate must not be rounded to 17 or 18.
        Assert.Equal(Format(175D, StringTable.Lookup(-1251573808)), editor.ReferenceTextBox.Text)
    End Sub

    <Fact>
    Public Sub MemorisingTakesTheOrderAsTheFormShowsIt()
        Dim po As New PurchaseOrderFunctions.PurchaseOrder
        Dim editor = EditorOn(po)
        DialogsOpenedBy(Sub()
                            editor.AccountComboBox.SelectedIndex = 0
                            ' The account is chosen and queryPoToWrite is called inside the
                            ' recorder, so any dialog either step raises is closed.
                            editor.queryPoToWrite()
                        End Sub)
        ' The editor must fill the order it was given, not a copy. The name and address checked
        ' next are those of SUP01.
        Assert.Same(po, editor.aPO)
        Assert.Equal("Fasteners Ltd", po.NAME)
        Assert.Equal("1 Mill Lane", po.ADDRESS_1)
    End Sub

    <Fact>
    Public Sub DeliveredLinesGoToTheSupplierInvoiceDialog()
        Dim po As New PurchaseOrderFunctions.PurchaseOrder With {.ACCOUNT_REF = "SUP01"}
        Dim editor = EditorOn(po)
        Dim grid As New DataGridView
        grid.Columns.Add("c0", "c0")
        grid.Rows.Add(2)
        ' Row 0 has 10 delivered and 4 invoiced, leaving 6 not yet invoiced. Row 1 is fully
        ' invoiced, at 5 of 5.
        grid.Rows(0).Tag = New LineItem With {.STOCK_CODE = "PART-A", .QTY_ORDER = 10, .QTY_DELIVERED = 10, .QTY_INVOICED = 4, .NET_AMOUNT = 20}
        grid.Rows(1).Tag = New LineItem With {.STOCK_CODE = "PART-B", .QTY_ORDER = 5, .QTY_DELIVERED = 5, .QTY_INVOICED = 5, .NET_AMOUNT = 10}
        grid.Rows(0).Selected = True
        grid.Rows(1).Selected = True
        ' The private _deliveryGrid field is set through reflection, so ReceiveSelectedLines reads
        ' these two selected rows and their line-item tags.
        GetType(LedgerDocumentForm).GetField("_deliveryGrid", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(editor, grid)
        Dim opened = DialogsOpenedBy(Sub() Invoke(editor, "ReceiveSelectedLines", Nothing, EventArgs.Empty))
        Assert.Contains(opened, Function(w) w.StartsWith("FrmBatchSupplierInvoices"))
    End Sub

    <Fact>
    Public Sub GoodsReceivedForAnOrderTheServerLacksAreRefused()
        ' The test name treats 987654 as an order id the server does not hold.
        Dim po As New PurchaseOrderFunctions.PurchaseOrder With {.id = 987654}
        Dim editor = EditorOn(po)
        Dim grid As New DataGridView
        For i = 0 To 5
            grid.Columns.Add("c" & i, "c" & i)
        Next
        ' Columns 4 and 5 hold quantities: "10" and "4" on the first row, "5" and an empty cell on
        ' the second.
        grid.Rows.Add("", "", "", "", "10", "4")
        grid.Rows.Add("", "", "", "", "5", "")
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
        GetType(LedgerDocumentForm).GetField("_activeGrid", flags).SetValue(editor, grid)
        GetType(LedgerDocumentForm).GetField("_orderCompleteCheckBox", flags).SetValue(editor, New CheckBox)
        ' The three private fields SaveDelivery reads are set directly: the grid, an unchecked
        ' order-complete box and a note of "GRN-1".
        GetType(LedgerDocumentForm).GetField("_noteTextBox", flags).SetValue(editor, New TextBox With {.Text = "GRN-1"})
        Dim opened = DialogsOpenedBy(Sub() Invoke(editor, "SaveDelivery", Nothing, EventArgs.Empty))
        Assert.Contains(opened, Function(w) w.Contains("Create object failure"))
        ' After the failure message the editor must stay open, not be disposed.
        Assert.False(editor.IsDisposed)
    End Sub

    <Fact>
    Public Sub OutstandingQuantitiesAreComparedAsNumbers()
        Dim editor As New LedgerDocumentForm(New PurchaseOrderFunctions.PurchaseOrder)
        Dim grid As New DataGridView
        For i = 0 To 5
            grid.Columns.Add("c" & i, "c" & i)
        Next
        ' Compared as text, "10.00" sorts before "2.00" because '1' comes before '2'. Compared as
        ' numbers, 10 is greater than 2, so an outstanding quantity is found only when the values
        ' are parsed.
        grid.Rows.Add("", "", "", "", "10.00", "2.00")
        GetType(LedgerDocumentForm).GetField("_activeGrid", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(editor, grid)
        ' The private method returns Object through reflection, so CBool turns it back into the
        ' Boolean result.
        Assert.True(CBool(GetType(LedgerDocumentForm).GetMethod("HasOutstandingQuantities", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(editor, Nothing)))
    End Sub

    <Fact>
    Public Sub ASplitMovesPartOfTheQuantityAndAmountsToANewLine()
        Dim item As New LineItem With {.STOCK_CODE = "PART-A", .QTY_ORDER = 10, .UNIT_PRICE = 2, .NET_AMOUNT = 20, .TAX_AMOUNT = 4}
        Using splitter As New FrmSplitLineItem
            splitter.configureMe(item)
            ' Splitting off all 10 of 10 is refused and returns False.
            Assert.False(splitter.splitLine(10))
            Assert.True(splitter.splitLine(4))
            ' After taking 4 from 10, the original keeps 6 and its net becomes 6 × 2 = 12.
            Assert.Equal(6D, splitter.ModifiedLine.QTY_ORDER)
            Assert.Equal(12D, splitter.ModifiedLine.NET_AMOUNT)
            Assert.Equal(4D, splitter.newLine.QTY_ORDER)
            ' The new line takes the tax share for 4 of 10, 4 × 4 / 10 = 1.6.
            Assert.Equal(1.6D, splitter.newLine.TAX_AMOUNT)
        End Using
    End Sub

End Class
