Imports System.Windows.Forms

''' <summary>
''' The ledger tools: the accounts jobs that stop at the session, the tools form, the account
''' lists, the check-data report, the fixed-asset register, the prior-year periods and the record
''' deletes.
''' </summary>
Public Class LedgerToolsTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' A new main window is started for each test. The menu calls below pass it as the owner
    ''' window.
    ''' </summary>
    Private ReadOnly window As FrmMain = StartMainWindow()

    <Fact>
    Public Sub LedgerJobsStopAtTheAccountsSessionWithTheirMessageAndNoScreen()
        ' The list holds ten operations, each run on its own through the menu.
        For Each id In {OperationId.DataEditor, OperationId.TransactionEditor, OperationId.TransactionDeleter, OperationId.CustomerInvoiceList, OperationId.SupplierInvoiceList,
                        OperationId.DataSearcher, OperationId.FinancialYearMigration, OperationId.PriorYearForecast, OperationId.FixedAssetRegister, OperationId.YearEndFundDeptFix}
            Dim opened = DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(id), window))
            ' Assert.All passes on an empty list, so NotEmpty comes first to catch an operation
            ' that opens nothing.
            Assert.NotEmpty(opened)
            Assert.All(opened, Sub(d) Assert.StartsWith("MessageBoxForm:", d))
        Next
    End Sub

    <Fact>
    Public Sub ToolsFormOpensFromTheMenuAndEachToolStopsAtTheSession()
        Dim opened = DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(OperationId.LedgerTools), window))
        ' The menu must open the tools form. Its buttons are then tested on a separate instance
        ' that this test owns and disposes.
        Assert.Contains(opened, Function(d) d.StartsWith("FrmAdvantageTools:"))
        Using tools As New FrmAdvantageTools
            ' The form is shown so that PerformClick on its buttons takes effect.
            tools.Show()
            For Each tool In {tools.SplitNominalButton, tools.NetAmountButton, tools.NominalCodesButton, tools.PostedOrdersButton, tools.DepartmentsButton}
                ' Each of the five buttons must open exactly one dialog, and its recorded entry
                ' must equal this string.
                Assert.Equal({"MessageBoxForm::Tools"}, DialogsOpenedBy(Sub() tool.PerformClick()))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub AccountListShowsEachAccountAndOnlySalesAndPurchasesAreListed()
        Using list As New FrmListAccounts
            list.ShowAccounts(New List(Of SageDataObject) From {New CustomerFunctions.Customer With {.ACCOUNT_REF = "A1", .NAME = "Alpha"}, New CustomerFunctions.Customer With {.ACCOUNT_REF = "B2", .NAME = "Beta"}})
            Assert.Equal("2 accounts loaded", list.CountLabel.Text)
            ' The second row shows B2 and Beta, so the rows keep the order of the accounts passed
            ' in, with the reference in column 0 and the name in column 1.
            Assert.Equal("B2", list.AccountsGrid.Rows(1).Cells(0).Value)
            Assert.Equal("Beta", list.AccountsGrid.Rows(1).Cells(1).Value)
        End Using
        ' An audit action 100 beyond INVOICE_CUSTOMER raises RecoverableException, while
        ' ShowInvoices given a nominal code raises FatalException.
        Assert.Throws(Of RecoverableException)(Sub() ShowHelpers.ShowAccounts(TALLEREX.Constants.AuditAction.INVOICE_CUSTOMER + 100))
        Assert.Throws(Of FatalException)(Sub() ShowHelpers.ShowInvoices(New NominalFunctions.NominalCode, "A1"))
    End Sub

    <Fact>
    Public Sub CheckDataReportGroupsEachFormatsOwnFile()
        ' The path is stored with a trailing separator, and the folder is then read back through
        ' GetSageAccountsDirectoryPath.
        Settings.setValue(StringTable.Lookup(-1251483457), Path.Combine(DataFolder, "accounts") & Path.DirectorySeparatorChar)
        Dim folder = DataFile.GetSageAccountsDirectoryPath()
        Directory.CreateDirectory(folder)
        Dim records As New List(Of Byte)
        For Each entry In {("Bad split", 2), ("Bad header", 2)}
            ' Each record is 264 bytes, indices 0 to 263. The text is written from offset 0 and an
            ' Int32 at offset 260, so the number fills the last four bytes.
            Dim record(263) As Byte
            DtaFileHelper.WriteField(record, entry.Item1, 0, 259)
            DtaFileHelper.WriteInt32(record, entry.Item2, 260)
            records.AddRange(record)
        Next
        File.WriteAllBytes(Path.Combine(folder, "Errors"), records.ToArray())
        ' File.Delete does not throw when the file is missing. This ensures the warnings report is
        ' built from no file rather than from one left by an earlier run.
        File.Delete(Path.Combine(folder, "Warnings"))
        Dim errors = RecordGroupSet.Load(folder, RecordGroupSet.ExportFormat.Errors).BuildReport()
        ' The expected fragment is the number 2 followed by both texts in file order, with nothing
        ' between them.
        Assert.Contains("2Bad splitBad header", errors)
        ' Text from the errors file must not appear in the warnings report, so each format reads
        ' only its own file.
        Assert.DoesNotContain("Bad split", RecordGroupSet.Load(folder, RecordGroupSet.ExportFormat.Warnings).BuildReport())
        Assert.Equal({"MessageBoxForm::Check data"}, DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(OperationId.CheckDataReport), window)))
    End Sub

    <Fact>
    Public Sub TransactionEditorChecksEachRowsOwnHeaderAfterASort()
        Using editor As New FrmTransactionEditor
            editor.Show()
            editor.displayHeaders(New List(Of HeaderData) From {New HeaderData With {.headerRecordNumber = 1}, New HeaderData With {.headerRecordNumber = 2, .FIRST_SPLIT = 5}})
            ' After the descending sort, row 0 holds header 2 and row 1 holds header 1, so each
            ' result must follow its own row's header rather than the order passed in.
            editor.HeadersGrid.Sort(editor.HeadersGrid.Columns("NumberColumn"), System.ComponentModel.ListSortDirection.Descending)
            ' No row is selected when Check is pressed.
            editor.HeadersGrid.ClearSelection()
            editor.CheckButton.PerformClick()
            ' header 1 has no splits, so it is correct; header 2's splits are read through the accounts session
            Assert.Equal("Correct", editor.HeadersGrid.Rows(1).Cells("TotalsColumn").Value)
            Assert.NotEqual("Correct", editor.HeadersGrid.Rows(0).Cells("TotalsColumn").Value)
        End Using
    End Sub

    <Fact>
    Public Sub FieldNameDumpEndsQuietlyWithoutASession()
        ' ExportAll must raise no dialog at all when there is no session.
        Assert.Empty(DialogsOpenedBy(AddressOf DataExporter.ExportAll))
    End Sub

    <Fact>
    Public Sub FixedAssetListPutsEachValueInItsColumnAndDepreciationStopsAtWhatIsLeft()
        ' The register file is removed first, so the two assets below are the only ones and the
        ' second gets id 2.
        File.Delete(CodeData.RegisterFile)
        CodeData.updateFixedAssetDataItem(New CodeData.CodeItem With {.InvoiceNumber = "INV1", .Description = "Van", .TotalAmount = 1000, .UndepreciatedAmount = 1000})
        CodeData.updateFixedAssetDataItem(New CodeData.CodeItem With {.InvoiceNumber = "INV2", .Description = "Lathe", .TotalAmount = 500, .UndepreciatedAmount = 500})
        Using assets As New FrmFixedAssets
            assets.Show()
            FixedAssetsLoader.PopulateAssetGrid(assets, 1)
            Dim row = assets.AssetsGrid.Rows(1)
            Assert.Equal(2, row.Cells("IdColumn").Value)
            Assert.Equal("Lathe", row.Cells("DescriptionColumn").Value)
            ' DateColumn is expected to hold the Lathe's amount of 500, formatted with the
            ' looked-up format string.
            Assert.Equal(500.0.ToString(StringTable.Lookup(-1251574804)), row.Cells("DateColumn").Value)
            ' the edit button opens the depreciation of the chosen asset
            Assert.Contains(DialogsOpenedBy(Sub() assets.EditButton.PerformClick()), Function(d) d.StartsWith("FrmAssetDepreciation:"))
        End Using
        Dim depreciation = DetailedAssetInfo.DetailedFixedAssetsForms
        ' The shared depreciation form is pointed at asset 2, the Lathe, with 500 undepreciated.
        depreciation.SageOperatingCodeId = 2
        depreciation.Show()
        depreciation.DepreciationBox.Text = "600"
        ' A charge of 600 exceeds the 500 left, so posting it must raise a dialog.
        Assert.NotEmpty(DialogsOpenedBy(Sub() depreciation.PostButton.PerformClick()))
        depreciation.DepreciationBox.Text = "200"
        depreciation.PostButton.PerformClick()
        depreciation.Close()
        ' Only the 200 charge is applied: 500 − 200 leaves 300, and cumulative depreciation
        ' becomes 200. The refused 600 changed nothing.
        Assert.Equal(300.0, CodeData.getFixedAssetDataItem(2).getDeUndepreciatedAmount())
        Assert.Equal(200.0, CodeData.getFixedAssetDataItem(2).getDeCumulativeDepreciation())
    End Sub

    <Fact>
    Public Sub PriorYearPeriodsCountBackFromTheFinancialYearStart()
        PriorYearCalculator.PeriodPosition.FinYearStart = 2024
        PriorYearCalculator.PeriodPosition.FinYearMonth = 4
        ' With April 2024 as the year start, May 2023 falls in the year before (slot 1) as its 2nd
        ' month.
        Dim may = PriorYearCalculator.PeriodPosition.getYearMonth(New Date(2023, 5, 15))
        Assert.Equal({1, 2}, {may.YearSlot, may.MonthIndex})
        Dim january = PriorYearCalculator.PeriodPosition.getYearMonth(New Date(2024, 1, 10))
        ' January 2024 is still in the prior year, slot 1, as month 10, counting April as 1. The
        ' three cases fit (month − 4 + 12) mod 12 + 1.
        Assert.Equal({1, 10}, {january.YearSlot, january.MonthIndex})
        Dim april = PriorYearCalculator.PeriodPosition.getYearMonth(New Date(2024, 4, 1))
        ' The start month itself is slot 0, month 1.
        Assert.Equal({0, 1}, {april.YearSlot, april.MonthIndex})
    End Sub

    <Fact>
    Public Sub RecordDeleteThatCannotBeMadeFailsAndTotalsWithNothingToCheckStand()
        ' A delete that cannot be carried out returns False rather than throwing.
        Assert.False(LedgerMaintenance.DeleteSalesTransaction(3))
        ' A split with only an amount paid and a header with only a net amount both pass their
        ' checks.
        Assert.True(LedgerMaintenance.ValidateSplitAmounts(New SplitData With {.amountPaid = 5}, False))
        Assert.True(LedgerMaintenance.ValidateHeaderTotals(New HeaderData With {.NET_AMOUNT = 10}, False))
    End Sub

End Class
