Imports TALLEREX.Constants

''' <summary>
''' The charity funds.
''' </summary>
Public Module CharityFundFunctions

    ''' <summary>A fund.</summary>
    Public Class CharityFund
        Inherits SageDataObject

        Public NAME As String = String.Empty

        Public FUNDID As Integer

        Private Shared charityFundRecords As New List(Of CharityFund)

        ''' <summary>The funds, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getCharityFunds(ByVal filter As AccountFilter, ByVal reload As Boolean, ByVal includeInactive As Boolean, ByVal includeRestricted As Boolean, ByVal excluded As List(Of String)) As List(Of CharityFund)
            If reload OrElse charityFundRecords.Count = 0 Then charityFundRecords = ReadTable(Of CharityFund)(StringTable.Lookup(-1251480688))
            Return charityFundRecords
        End Function

        ''' <summary>The CharityFund records from record number start on.</summary>
        Friend Shared Function loadBatchFromSageFile(ByVal start As Integer) As SageDataBatch
            Return ReadBatch(Of CharityFund)(StringTable.Lookup(-1251480688), start)
        End Function

        ''' <summary>The funds the transactions' splits post to, by fund number.</summary>
        Friend Shared Function getFundsAffectedByTransactions(ByVal transactions As List(Of HeaderData), ByVal isReversal As Boolean, ByVal transactionType As Short) As Dictionary(Of Integer, CharityFund)
            Dim numbers = transactions.SelectMany(Function(t) t.splits).Select(Function(split) split.fundNumber).Where(Function(n) n <> 0).Distinct().ToList()
            Return getCharityFunds(AccountFilter.None, False, False, False, Nothing).Where(Function(f) numbers.Contains(f.FUNDID)).ToDictionary(Function(f) f.FUNDID)
        End Function

        ''' <summary>The funds' totals are kept in the accounts' fund file, whose layout for this accounts version is not known here.</summary>
        Friend Shared Sub saveAffectedFundsBackToFundDtaFile(ByVal funds As Dictionary(Of Integer, CharityFund))
            Throw New VersionNotSupportedException("The fund file of accounts version " & SageAccountsSession.GetCompanyVersion() & " cannot be written.")
        End Sub

        ''' <summary>Keeps the list the server handed over in place of the one held.</summary>
        Friend Shared Sub setCharityFunds(ByVal list As List(Of CharityFund))
            charityFundRecords = If(list, New List(Of CharityFund))
        End Sub


        ''' <summary>Fills a grid column's choices with the records as they are shown.</summary>
        Friend Shared Sub populateColumnList(ByVal column As DataGridViewComboBoxColumn)
            column.Items.Clear()
            column.Items.AddRange(charityFundRecords.Select(Function(r) r.ToString()).ToArray())
        End Sub

        ''' <summary>The record shown as text, as a choice of a grid column.</summary>
        Friend Shared Function getCharityFundStringFromList(ByVal text As Object) As CharityFund
            Return charityFundRecords.FirstOrDefault(Function(r) r.ToString() = CStr(text))
        End Function

        ''' <summary>The fund of that number; with none, an empty fund when asked for one.</summary>
        Friend Shared Function getCharityFundFromList(ByVal fundNumber As Integer, ByVal emptyWhenMissing As Boolean) As CharityFund
            Dim found = charityFundRecords.FirstOrDefault(Function(r) r.FUNDID = fundNumber)
            Return If(found Is Nothing AndAlso emptyWhenMissing, New CharityFund(), found)
        End Function

        Public Overrides Function ToString() As String
            Return If(FUNDID = 0, String.Empty, FUNDID & " - " & NAME)
        End Function


        Public NOMINAL As String = String.Empty

    End Class

End Module
