Imports TALLEREX.Constants

''' <summary>
''' The charity funds.
''' </summary>
Public Module CharityFundFunctions

    ''' <summary>A fund.</summary>
    Public Class CharityFund
        Inherits SageDataObject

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

        ''' <summary>Keeps the list the server handed over in place of the one held.</summary>
        Friend Shared Sub setCharityFunds(ByVal list As List(Of CharityFund))
            charityFundRecords = If(list, New List(Of CharityFund))
        End Sub

    End Class

End Module
