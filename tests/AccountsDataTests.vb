Imports System.Windows.Forms

''' <summary>
''' The accounts data layer and the journal and transaction jobs that run on it.
''' </summary>
Public Class AccountsDataTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' xUnit creates a new instance of the class for each test, so StartMainWindow runs once per
    ''' test, while the MainWindowFixture is shared by all tests in the class.
    ''' </summary>
    Private ReadOnly window As FrmMain = StartMainWindow()

    <Fact>
    Public Sub JournalEntryStopsAtTheAccountsSessionWithItsMessage()
        ' Exactly one dialog is expected, and it must not be FrmJournalEntry. So the single entry
        ' can only be the message that stops the operation before its screen opens.
        Dim opened = DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(OperationId.JOURNAL_ENTRY), window))
        Assert.Single(opened)
        Assert.DoesNotContain(opened, Function(d) d.StartsWith("FrmJournalEntry:"))
    End Sub

    <Fact>
    Public Sub TransactionJobsWithoutASessionStopWithTheirMessageAndNoScreen()
        ' Both jobs are checked the same way: one dialog each, and never the job's own screen. The
        ' assertions read each entry as a string that starts with the form's type name and a
        ' colon.
        Dim matching = DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(OperationId.TransactionMatching), window))
        Assert.Single(matching)
        Assert.DoesNotContain(matching, Function(d) d.StartsWith("FrmTransactionMatching:"))
        Dim import = DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(OperationId.TransactionImport), window))
        Assert.Single(import)
        Assert.DoesNotContain(import, Function(d) d.StartsWith("FrmTransactionsToImport:"))
    End Sub

    <Fact>
    Public Sub ServiceStatusDialogShowsWhetherTheServiceRuns()
        ' Only Contains is asserted, so other dialogs may open alongside FrmServiceStatus without
        ' failing the test.
        Dim opened = DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(OperationId.AccountsServiceStatus), window))
        Assert.Contains(opened, Function(d) d.StartsWith("FrmServiceStatus:"))
    End Sub

    <Fact>
    Public Sub IndexFileKeepsItsRecordsInKeyOrderAndFindsThemByTheirKey()
        Dim accountsFolder = Path.Combine(DataFolder, "accounts") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(accountsFolder)
        ' This points the setting named by this StringTable entry at the new accounts folder
        ' before any record is written, so the records below go into that folder.
        Settings.setValue(StringTable.Lookup(-1251483457), accountsFolder)
        AccountsDataFile.AppendRecord(7, 70)
        AccountsDataFile.AppendRecord(3, 30)
        ' The keys are appended as 7 then 3, yet key 3 is found at position 1 and key 7 at 2.
        ' Positions therefore follow key order, not append order, and start at one.
        Assert.Equal(1, AccountsDataFile.FindRecordIndex(3))
        Assert.Equal(2, AccountsDataFile.FindRecordIndex(7))
        ' 70 is only the value stored with key 7, not a key, and the lookup gives 0 for a key that
        ' is not found.
        Assert.Equal(0, AccountsDataFile.FindRecordIndex(70))
        AccountsDataFile.MoveToRecord(3)
        AccountsDataFile.Open()
        ' After MoveToRecord(3) and a fresh Open, the test expects key 3 to be no longer found (0)
        ' and key 7 to move up to position 1.
        Assert.Equal(0, AccountsDataFile.FindRecordIndex(3))
        Assert.Equal(1, AccountsDataFile.FindRecordIndex(7))
    End Sub

    <Fact>
    Public Sub JournalBalancesOnlyWhenItsDebitsEqualItsCredits()
        Dim debit As New HeaderData
        debit.splits.Add(New SplitData With {.netAmountDebit = 120.5D})
        Dim credit As New HeaderData
        credit.splits.Add(New SplitData With {.netAmountCredit = 120.5D})
        ' A debit of 120.5 against a credit of 120.5 gives an empty list, meaning no journal is
        ' reported as unbalanced.
        Assert.Empty(HeaderData.ensureTransactionImportsBalance(New List(Of HeaderData) From {debit, credit}))
        credit.splits(0).netAmountCredit = 100D
        ' The credit split is changed in place to 100, leaving a difference of 20.5. Rebuilding
        ' the list then gives exactly one entry.
        Assert.Single(HeaderData.ensureTransactionImportsBalance(New List(Of HeaderData) From {debit, credit}))
    End Sub

    <Fact>
    Public Sub ReversalSwapsDebitAndCreditAndTakesTheReversalDate()
        Dim journal As New HeaderData With {.ref = "J1", .reversalDate = New Date(2026, 1, 31), .doReversal = True, .typeAsSdoInteger = TransactionFunctions.TransactionTypes.sdoJD}
        journal.splits.Add(New SplitData With {.netAmountDebit = 10D, .details = "rent"})
        ' The journal is a debit of 10, of type sdoJD, with doReversal set. The assertions below
        ' expect a credit of 10, a debit of 0, the journal's reversalDate, type sdoJC and
        ' doReversal cleared.
        Dim reversal = journal.reverseJournal("REV", "Rev")
        Assert.Equal(10D, reversal.splits(0).netAmountCredit)
        Assert.Equal(0D, reversal.splits(0).netAmountDebit)
        Assert.Equal(New Date(2026, 1, 31), reversal.DATE)
        Assert.Equal(TransactionFunctions.TransactionTypes.sdoJC, CType(reversal.typeAsSdoInteger, TransactionFunctions.TransactionTypes))
        Assert.False(reversal.doReversal)
        ' The original split still holds its debit of 10, so the reversal must build its own
        ' splits rather than swap the amounts on the journal.
        Assert.Equal(10D, journal.splits(0).netAmountDebit)
    End Sub

End Class
