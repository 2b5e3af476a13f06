Imports TALLEREX.Constants

''' <summary>
''' The stock transactions.
''' </summary>
Public Module StockUpdateFunctions

    ''' <summary>A stock transaction.</summary>
    Public Class StockTransaction
        Inherits SageDataObject

        ' ---- Stock transaction fields written by AddStockTransaction ----
        Public STOCK_CODE As String = String.Empty
        Public TYPE As Integer
        Public [DATE] As Date
        Public REFERENCE As String = String.Empty
        Public DETAILS As String = String.Empty
        Public QUANTITY As Double
        Public COST_PRICE As Double
        Public SALES_PRICE As Double
        ' ---- end ----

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



        ''' <summary>Writes the stock transaction back to the accounts.</summary>
        Friend Sub update()
            UpdateRecord(StringTable.Lookup(-1251509748))
        End Sub

    End Class

    ''' <summary>The kinds of stock movement that building and breaking down a bill of materials record.</summary>
    Public Enum StockTransactionKind
        STOCK_CONVERSION
        BUILDING_CONVERSION
        STOCK_DECONVERSION
        BUILDING_DECONVERSION
    End Enum

    ''' <summary>
    ''' Records one stock movement of the product in the accounts' stock transactions: components leave stock
    ''' when a bill of materials is built and come back when it is broken down; the product does the opposite.
    ''' </summary>
    Friend Sub AddStockTransaction(ByVal product As ProductFunctions.ProductCode, ByVal quantity As Decimal, ByVal reference As String, ByVal details As String, ByVal transactionDate As Date, ByVal kind As StockTransactionKind, ByVal costPrice As Double, ByVal salesPrice As Double, ByVal unused As Integer)
        Dim outOfStock As Boolean = (kind = StockTransactionKind.STOCK_CONVERSION OrElse kind = StockTransactionKind.BUILDING_DECONVERSION)
        Dim transaction As New StockTransaction With {
            .STOCK_CODE = product.STOCK_CODE,
            .TYPE = kind,
            .DATE = transactionDate,
            .REFERENCE = If(reference, String.Empty),
            .DETAILS = If(details, String.Empty),
            .QUANTITY = If(outOfStock, -1, 1) * CDbl(quantity),
            .COST_PRICE = costPrice,
            .SALES_PRICE = salesPrice}
        transaction.AddRecord(StringTable.Lookup(-1251509748))
    End Sub

End Module
