Imports System.Windows.Forms
Imports TALLEREX.ProductFunctions

''' <summary>
''' Code maintenance: customers, suppliers, products and stock codes.
''' </summary>
Public Class Issue6Tests
    Implements IClassFixture(Of MainWindowFixture)

    Private ReadOnly window As FrmMain = StartMainWindow()

    <Fact>
    Public Sub CodeJobsStopAtTheAccountsSession()
        For Each id In {OperationId.MergeProductCodes, OperationId.ChangeStockCodes, OperationId.ChangeSupplierCodes, OperationId.MergeSupplierCodes}
            Dim opened = DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(id), window))
            Assert.Equal({"MessageBoxForm::", "MessageBoxForm::" & id.ToString()}, opened)
        Next
    End Sub

    <Fact>
    Public Sub StockCodeChangeKeepsADescriptionChangedWithTheCode()
        Dim product = New ProductCode With {.STOCK_CODE = "BOLT", .Description = "Bolt"}
        product.new_STOCK_CODE = "BOLT-10"
        product.new_DESCRIPTION = "Bolt 10mm"
        ProductCode.setProductCodes(New List(Of ProductCode) From {product, New ProductCode With {.STOCK_CODE = "NUT", .Description = "Nut"}}, True)
        Dim lines As New List(Of String)
        Dim opened = Issue5Tests.Drive(GetType(StockCodeUpdate), "processCodeChanges_2_confirmation", Sub(d)
                                                                                                          lines.AddRange(CType(d, FrmConfirmation).List.Items.Cast(Of String)())
                                                                                                          d.Finish(AppEnvironment.MergeStep.NextPressed)
                                                                                                      End Sub)
        Assert.Equal(2, lines.Count)
        Assert.Equal({"BOLT-10", Nothing}, StockCodeUpdate.PendingChanges.Select(Function(q) q.NewStockCode))
        Assert.Equal("Bolt 10mm", StockCodeUpdate.PendingChanges(1).NewDescription)
    End Sub

    <Fact>
    Public Sub ProductMergeIntoOneOfItsSourcesIsRefusedAndCancelled()
        ProductCode.setProductCodes(New List(Of ProductCode) From {New ProductCode With {.STOCK_CODE = "BOLT"}, New ProductCode With {.STOCK_CODE = "NUT"}}, True)
        Dim opened = Issue5Tests.Drive(GetType(ProductMergeWorkflow), "SelectSourceAndTarget", Sub(d)
                                                                                                   Dim merge = CType(d, FrmMergeCodeList)
                                                                                                   merge.ListViewS.Items(0).Selected = True
                                                                                                   merge.ListViewS.Items(1).Selected = True
                                                                                                   merge.ListViewT.Items(1).Selected = True
                                                                                                   d.Finish(AppEnvironment.MergeStep.Accepted)
                                                                                               End Sub)
        Assert.Equal({"FrmMergeCodeList", "MessageBoxForm"}, opened)
        Assert.Equal(AppEnvironment.MergeStep.Cancelled, AppEnvironment.ModuleState)
    End Sub

    <Fact>
    Public Sub SupplierMergeOfAnotherCurrencyIsRefusedAndCancelled()
        SupplierFunctions.SupplierCode.setSupplierCodes(New List(Of SupplierFunctions.SupplierCode) From {
            New SupplierFunctions.SupplierCode With {.ACCOUNT_REF = "ACME", .CURRENCY = 1}, New SupplierFunctions.SupplierCode With {.ACCOUNT_REF = "BOLTCO", .CURRENCY = 2}}, True)
        Dim opened = Issue5Tests.Drive(GetType(SupplierMergeHelper), "ShowCodeListDialog", Sub(d)
                                                                                               Dim merge = CType(d, FrmMergeCodeList)
                                                                                               merge.lvSupplierCodeList.Items(0).Selected = True
                                                                                               merge.new_lvSupplierCodeList.Items(1).Selected = True
                                                                                               d.Finish(AppEnvironment.MergeStep.NextPressed)
                                                                                           End Sub)
        Assert.Equal({"FrmMergeCodeList", "MessageBoxForm"}, opened)
        Assert.Equal(AppEnvironment.MergeStep.Cancelled, AppEnvironment.ModuleState)
    End Sub

End Class
