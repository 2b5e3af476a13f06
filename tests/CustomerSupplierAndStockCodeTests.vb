Imports System.Windows.Forms
Imports TALLEREX.ProductFunctions

''' <summary>
''' Code maintenance: customers, suppliers, products and stock codes.
''' </summary>
Public Class CustomerSupplierAndStockCodeTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' As in the other fixture classes, each test instance calls StartMainWindow for itself.
    ''' </summary>
    Private ReadOnly window As FrmMain = StartMainWindow()

    <Fact>
    Public Sub CodeJobsStopAtTheAccountsSession()
        ' Each of the six code jobs must show exactly one message box, whose entry has empty text
        ' after the colons, and nothing more. With no accounts session in the tests, the jobs go
        ' no further.
        For Each id In {OperationId.MergeProductCodes, OperationId.ChangeStockCodes, OperationId.ChangeSupplierCodes, OperationId.MergeSupplierCodes, OperationId.RemoveDuplicateCustomers, OperationId.MergeCustomers}
            Dim opened = DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(id), window))
            Assert.Equal({"MessageBoxForm::"}, opened)
        Next
    End Sub

    <Fact>
    Public Sub DuplicateCustomersMatchOnEMailWhateverItsCase()
        ' ANN01 and ANN02 share an e-mail address that differs only in letter case, while BOB01
        ' has another one. The case-blind match puts the first two together.
        Dim customers = New List(Of CustomerFunctions.Customer) From {
            New CustomerFunctions.Customer With {.ACCOUNT_REF = "ANN01", .E_MAIL = "Ann@Example.com"},
            New CustomerFunctions.Customer With {.ACCOUNT_REF = "ANN02", .E_MAIL = "ANN@EXAMPLE.COM"},
            New CustomerFunctions.Customer With {.ACCOUNT_REF = "BOB01", .E_MAIL = "bob@example.com"}}
        ' The customer address store is set to an empty list before filtering, so no address can
        ' add to a match or break one.
        AddressFunctions.SageAddress.setAddresses(AddressFunctions.SageAddressTypes.CUSTOMER, New List(Of AddressFunctions.SageAddress), True)
        ' filterDuplicateCustomers is private and Shared, so it is reached by reflection. It takes
        ' the customers and the list of match fields, here only "add".
        Dim filter = GetType(CustomerDeduplicator).GetMethod("filterDuplicateCustomers", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        ' The result maps the first customer of each group to the other customers in that group,
        ' sorted by key.
        Dim groups = CType(filter.Invoke(Nothing, {customers, New List(Of String) From {"add"}}), SortedDictionary(Of CustomerFunctions.Customer, List(Of CustomerFunctions.Customer)))
        ' Only one group exists, keyed by ANN01 as the earlier of the pair and holding ANN02
        ' alone. BOB01 has no match and is in no group at all.
        Assert.Equal("ANN01", groups.Keys.Single().ACCOUNT_REF)
        Assert.Equal("ANN02", groups.Values.Single().Single().ACCOUNT_REF)
    End Sub

    <Fact>
    Public Sub DuplicateReviewConfirmedGoesOnToConfirmation()
        ' Two customers with the same name are loaded as the list the deduplicator works on.
        CustomerFunctions.Customer.setCustomers(New List(Of CustomerFunctions.Customer) From {
            New CustomerFunctions.Customer With {.ACCOUNT_REF = "ANN01", .NAME = "Ann"}, New CustomerFunctions.Customer With {.ACCOUNT_REF = "ANN02", .NAME = "Ann"}}, True, True)
        ' Drive is given the type, the private method to start and an action on the
        ' CustomerHierarchyForm that opens; here the action clicks Confirm.
        Dim opened = NominalAndDepartmentCodeTests.Drive(Of CustomerHierarchyForm)(GetType(CustomerDeduplicator), "selectCustomerGrid", Sub(f) f.ConfirmButton.PerformClick())
        ' with no match field chosen every customer is a duplicate of the first; the review's
        ' Confirm goes on to the confirmation step with the groups as reviewed
        Assert.Equal({"CustomerHierarchyForm"}, opened)
        Assert.Equal(AppEnvironment.MergeStep.Confirm, AppEnvironment.ModuleState)
    End Sub

    <Fact>
    Public Sub CustomerMergeNeedsOneCurrencyAndAnotherTarget()
        Dim sterling = New CustomerFunctions.Customer With {.ACCOUNT_REF = "ANN01", .CURRENCY = 1}, euro = New CustomerFunctions.Customer With {.ACCOUNT_REF = "BOB01", .CURRENCY = 2}
        Dim target = New CustomerFunctions.Customer With {.ACCOUNT_REF = "CAT01", .CURRENCY = 1}
        ' One source in the target's currency is accepted.
        Assert.True(CustomerMerge.AllSameCurrency(New List(Of CustomerFunctions.Customer) From {sterling}, target))
        ' A single source in another currency refuses the whole list.
        Assert.False(CustomerMerge.AllSameCurrency(New List(Of CustomerFunctions.Customer) From {sterling, euro}, target))
        ' The target among its own sources is refused even though every currency agrees, so the
        ' check covers both rules of the merge.
        Assert.False(CustomerMerge.AllSameCurrency(New List(Of CustomerFunctions.Customer) From {sterling, target}, target))
    End Sub

    <Fact>
    Public Sub StockCodeChangeKeepsADescriptionChangedWithTheCode()
        ' BOLT gets a new code and a new description, while NUT keeps both, so only one product
        ' has changes.
        Dim product = New ProductCode With {.STOCK_CODE = "BOLT", .Description = "Bolt"}
        product.new_STOCK_CODE = "BOLT-10"
        product.new_DESCRIPTION = "Bolt 10mm"
        ProductCode.setProductCodes(New List(Of ProductCode) From {product, New ProductCode With {.STOCK_CODE = "NUT", .Description = "Nut"}}, True)
        Dim lines As New List(Of String)
        ' The action copies the confirmation list's lines before finishing with NextPressed, so
        ' they can still be checked after the dialog is gone.
        Dim opened = NominalAndDepartmentCodeTests.Drive(Of WizardDialog)(GetType(StockCodeUpdate), "processCodeChanges_2_confirmation", Sub(d)
                                                                                                          lines.AddRange(CType(d, FrmConfirmation).List.Items.Cast(Of String)())
                                                                                                          d.Finish(AppEnvironment.MergeStep.NextPressed)
                                                                                                      End Sub)
        ' There are two confirmation lines for BOLT's two changes and none for NUT.
        Assert.Equal(2, lines.Count)
        ' The pending changes are the code change first, then an entry with no new code. A
        ' description changed together with the code is therefore kept as a change of its own, and
        ' NUT adds nothing.
        Assert.Equal({"BOLT-10", Nothing}, StockCodeUpdate.PendingChanges.Select(Function(q) q.NewStockCode))
        Assert.Equal("Bolt 10mm", StockCodeUpdate.PendingChanges(1).NewDescription)
    End Sub

    <Fact>
    Public Sub ProductMergeIntoOneOfItsSourcesIsRefusedAndCancelled()
        ProductCode.setProductCodes(New List(Of ProductCode) From {New ProductCode With {.STOCK_CODE = "BOLT"}, New ProductCode With {.STOCK_CODE = "NUT"}}, True)
        Dim opened = NominalAndDepartmentCodeTests.Drive(Of WizardDialog)(GetType(ProductMergeWorkflow), "SelectSourceAndTarget", Sub(d)
                                                                                                   Dim merge = CType(d, FrmMergeCodeList)
                                                                                                   ' Both products are chosen as sources and NUT also
                                                                                                   ' as the target, so the target is one of its own
                                                                                                   ' sources. Accepted then meets the refusal message,
                                                                                                   ' and the step ends Cancelled.
                                                                                                   merge.ListViewS.Items(0).Selected = True
                                                                                                   merge.ListViewS.Items(1).Selected = True
                                                                                                   merge.ListViewT.Items(1).Selected = True
                                                                                                   d.Finish(AppEnvironment.MergeStep.Accepted)
                                                                                               End Sub)
        Assert.Equal({"FrmMergeCodeList", "MessageBoxForm"}, opened)
        Assert.Equal(AppEnvironment.MergeStep.Cancelled, AppEnvironment.ModuleState)
    End Sub

    <Fact>
    Public Sub SupplierCodeGridRefusesAnotherSuppliersCode()
        SupplierFunctions.SupplierCode.setSupplierCodes(New List(Of SupplierFunctions.SupplierCode) From {
            New SupplierFunctions.SupplierCode With {.ACCOUNT_REF = "ACME", .NAME = "Acme"}, New SupplierFunctions.SupplierCode With {.ACCOUNT_REF = "BOLTCO", .NAME = "Bolt Co"}}, True)
        Dim opened = NominalAndDepartmentCodeTests.Drive(Of WizardDialog)(GetType(SupplierCodeUpdater), "editCodes", Sub(d)
                                                                                                       Dim grid = CType(d, FrmCodeList).dgvCodes
                                                                                                       ' Row 1 gets ACME, the code row 0 already has, and a
                                                                                                       ' new name.
                                                                                                       grid.Rows(1).Cells(0).Value = "ACME"
                                                                                                       grid.Rows(1).Cells(1).Value = "Bolt Company"
                                                                                                       d.Finish(AppEnvironment.MergeStep.NextPressed)
                                                                                                   End Sub)
        ' The supplier list is read back from the store after the dialog closes, with all
        ' accounts.
        Dim suppliers = SupplierFunctions.SupplierCode.getSupplierCodes(TALLEREX.Constants.AccountFilter.All, False, False, True, False, Nothing, Nothing)
        Assert.Equal({"FrmCodeList", "MessageBoxForm"}, opened)
        ' The clashing code is dropped, so BOLTCO keeps its code. The new name in the same row is
        ' still taken and the step completes OK.
        Assert.Equal({"ACME", "BOLTCO"}, suppliers.Select(Function(s) s.new_ACCOUNT_REF))
        Assert.Equal("Bolt Company", suppliers(1).new_NAME)
        Assert.Equal(AppEnvironment.MergeStep.completedOK, AppEnvironment.ModuleState)
    End Sub

    <Fact>
    Public Sub SupplierMergeOfAnotherCurrencyIsRefusedAndCancelled()
        SupplierFunctions.SupplierCode.setSupplierCodes(New List(Of SupplierFunctions.SupplierCode) From {
            New SupplierFunctions.SupplierCode With {.ACCOUNT_REF = "ACME", .CURRENCY = 1}, New SupplierFunctions.SupplierCode With {.ACCOUNT_REF = "BOLTCO", .CURRENCY = 2}}, True)
        ' ACME in currency 1 is chosen as the source and BOLTCO in currency 2 as the target, so
        ' the currencies differ.
        Dim opened = NominalAndDepartmentCodeTests.Drive(Of WizardDialog)(GetType(SupplierMergeHelper), "ShowCodeListDialog", Sub(d)
                                                                                               Dim merge = CType(d, FrmMergeCodeList)
                                                                                               merge.lvSupplierCodeList.Items(0).Selected = True
                                                                                               merge.new_lvSupplierCodeList.Items(1).Selected = True
                                                                                               d.Finish(AppEnvironment.MergeStep.NextPressed)
                                                                                           End Sub)
        Assert.Equal({"FrmMergeCodeList", "MessageBoxForm"}, opened)
        Assert.Equal(AppEnvironment.MergeStep.Cancelled, AppEnvironment.ModuleState)
    End Sub

    <Fact>
    Public Sub CustomerSyncStopsBeforeChangingAnythingWhenTheBackupFails()
        ' Both directions of the customer sync must show "Backup Failed." when the backup cannot
        ' be made, before anything is changed.
        For Each id In {OperationId.CrmCustomerExport, OperationId.CrmCustomerImport}
            Dim opened = DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(id), window))
            Assert.Contains(opened, Function(d) d.EndsWith(":Backup Failed."))
        Next
    End Sub

End Class
