Imports TALLEREX.Constants

''' <summary>
''' The products, their stock categories, price lists and prices.
''' </summary>
Public Module ProductFunctions

    ''' <summary>A product.</summary>
    Public Class ProductCode
        Inherits EditableRecord

        Public STOCK_CODE As String = String.Empty

        Private Shared productCodeRecords As New List(Of ProductCode)

        ''' <summary>The products, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getProductCodes(ByVal filter As AccountFilter, ByVal reload As Boolean, ByVal includeInactive As Boolean, ByVal status As OpenStatus, ByVal includeSpecial As Boolean, ByVal includeRestricted As Boolean, ByVal excluded As List(Of String)) As List(Of ProductCode)
            If reload OrElse productCodeRecords.Count = 0 Then productCodeRecords = ReadTable(Of ProductCode)(StringTable.Lookup(-1251480705))
            Return productCodeRecords
        End Function

        ''' <summary>The accounts' special products (service and message lines), which have no stock record.</summary>
        Friend Shared Function getSpecialProductsListWithHash() As List(Of SageDataObjectWithHash)
            Return {"S1", "S2", "S3", "M"}.Select(Function(code) New SageDataObjectWithHash(New ProductCode With {.STOCK_CODE = code}, 0UI)).ToList()
        End Function

        ''' <summary>The ProductCode records from record number start on.</summary>
        Friend Shared Function loadBatchFromSageFile(ByVal start As Integer) As SageDataBatch
            Return ReadBatch(Of ProductCode)(StringTable.Lookup(-1251480705), start)
        End Function

        ''' <summary>Keeps the list the server handed over in place of the one held.</summary>
        Friend Shared Sub setProductCodes(ByVal list As List(Of ProductCode), ByVal replace As Boolean)
            productCodeRecords = If(list, New List(Of ProductCode))
        End Sub

        ' The stock code edit and product merge: stock levels and the code and description typed
        ' for the product (its own until changed).
        Public QTY_IN_STOCK, QTY_ALLOCATED As Decimal
        Private newCode, newDescription As String

        Friend Property new_STOCK_CODE As String
            Get
                Return If(newCode, STOCK_CODE)
            End Get
            Set(ByVal value As String)
                newCode = value
            End Set
        End Property

        Friend Property new_DESCRIPTION As String
            Get
                Return If(newDescription, Description)
            End Get
            Set(ByVal value As String)
                newDescription = value
            End Set
        End Property

        ''' <summary>Drops the held products, so the next call reads them afresh with nothing typed.</summary>
        Friend Shared Sub resetList()
            productCodeRecords = New List(Of ProductCode)
        End Sub

        Friend Shared Function getProductFromLookup(ByVal stockCode As String) As ProductCode
            Return productCodeRecords.FirstOrDefault(Function(p) p.STOCK_CODE = stockCode)
        End Function

        ''' <summary>Renames the products' codes in the stock data file, old code to new.</summary>
        Friend Shared Sub updateProductCodesFileByDirectFileAccess(ByVal changes As List(Of ParameterModels.ChangeLogEntry))
            SageDataSync.UpdateFileRecords("", CStr(CInt(DtaFileHelper.Sage50AccountsDtaFile.STOCK)), 30, True, changes)
        End Sub

        ''' <summary>Writes the product back to the accounts.</summary>
        Friend Sub updateProductRecordInSage()
            UpdateRecord(StringTable.Lookup(-1251480705))
        End Sub

    End Class

    ''' <summary>A stock category.</summary>
    Public Class StockCategory
        Inherits SageDataObject

        Private Shared stockCategoryRecords As New List(Of StockCategory)

        ''' <summary>The stock categories, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getStockCategories(ByVal filter As AccountFilter, ByVal reload As Boolean) As List(Of StockCategory)
            If reload OrElse stockCategoryRecords.Count = 0 Then stockCategoryRecords = ReadTable(Of StockCategory)(StringTable.Lookup(-1251859549))
            Return stockCategoryRecords
        End Function

        ''' <summary>Keeps the list the server handed over in place of the one held.</summary>
        Friend Shared Sub setStockCategories(ByVal list As List(Of StockCategory))
            stockCategoryRecords = If(list, New List(Of StockCategory))
        End Sub

    End Class

    ''' <summary>A price list.</summary>
    Public Class PriceList
        Inherits SageDataObject

        Private Shared priceListRecords As New List(Of PriceList)

        ''' <summary>The price lists, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getPriceLists(ByVal filter As AccountFilter, ByVal reload As Boolean) As List(Of PriceList)
            If reload OrElse priceListRecords.Count = 0 Then priceListRecords = ReadTable(Of PriceList)(StringTable.Lookup(-1251857352))
            Return priceListRecords
        End Function

        ''' <summary>Keeps the list the server handed over in place of the one held.</summary>
        Friend Shared Sub setPriceLists(ByVal list As List(Of PriceList))
            priceListRecords = If(list, New List(Of PriceList))
        End Sub

    End Class

    ''' <summary>A product's price on a price list.</summary>
    Public Class Price
        Inherits SageDataObject

        Private Shared priceRecords As New List(Of Price)

        ''' <summary>The prices, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getPrices(ByVal filter As AccountFilter, ByVal status As OpenStatus, ByVal reload As Boolean) As List(Of Price)
            If reload OrElse priceRecords.Count = 0 Then priceRecords = ReadTable(Of Price)(StringTable.Lookup(-1251488753))
            Return priceRecords
        End Function

        ''' <summary>Keeps the list the server handed over in place of the one held.</summary>
        Friend Shared Sub setPrices(ByVal list As List(Of Price), ByVal replace As Boolean)
            priceRecords = If(list, New List(Of Price))
        End Sub

    End Class

End Module
