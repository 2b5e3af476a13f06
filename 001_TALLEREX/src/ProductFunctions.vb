Imports TALLEREX.Constants

''' <summary>
''' The products, their stock categories, price lists and prices.
''' </summary>
Public Module ProductFunctions

    ''' <summary>A product.</summary>
    Public Class ProductCode
        Inherits SageDataObject

        ''' <summary>Drops the held products, so the next request reads them again.</summary>
        Friend Shared Sub resetList()
            productCodeRecords = New List(Of ProductCode)
        End Sub

        Public SUPPLIER_PART_NUMBER As String = String.Empty
        Public STOCK_CAT As Integer

        ''' <summary>The held product of that code; an unknown code throws RecoverableException.</summary>
        Friend Shared Function getProductInfoFromList(ByVal stockCode As String) As ProductCode
            Dim product = productCodeRecords.FirstOrDefault(Function(r) r.STOCK_CODE = stockCode)
            If product Is Nothing Then Throw New AdvantageCommonCode.RecoverableException("There is no product " & stockCode & ".")
            Return product
        End Function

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

    End Class

    ''' <summary>A stock category.</summary>
    Public Class StockCategory
        Inherits SageDataObject

        Public categoryDescription As String = String.Empty

        ''' <summary>The stock category of that number (1 for the first); an unknown number throws IndexOutOfRangeException.</summary>
        Friend Shared Function getStockCategory(ByVal number As Integer) As StockCategory
            Return getStockCategories(AccountFilter.All, False).ToArray()(number - 1)
        End Function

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
