Imports TALLEREX.Constants

''' <summary>
''' The stock transactions.
''' </summary>
Public Module StockUpdateFunctions

    ''' <summary>A stock transaction.</summary>
    Public Class StockTransaction
        Inherits SageDataObject

        Private Shared stockTransactionRecords As New List(Of StockTransaction)

        ''' <summary>The stock transactions, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getStockTransactions(ByVal filter As AccountFilter, ByVal reload As Boolean) As List(Of StockTransaction)
            If reload OrElse stockTransactionRecords.Count = 0 Then stockTransactionRecords = ReadTable(Of StockTransaction)(StringTable.Lookup(-1251509748))
            Return stockTransactionRecords
        End Function

        ''' <summary>The StockTransaction records from record number start on.</summary>
        Friend Shared Function loadBatchFromSageFile(ByVal start As Integer) As SageDataBatch
            Return ReadBatch(Of StockTransaction)(StringTable.Lookup(-1251509748), start)
        End Function


        Public [DATE] As Date

        ''' <summary>Writes the stock transaction back to the accounts.</summary>
        Friend Sub update()
            UpdateRecord(StringTable.Lookup(-1251509748))
        End Sub

    End Class

End Module
