Imports TALLEREX.Constants

''' <summary>
''' The products, their stock categories, price lists and prices.
''' </summary>
Public Module ProductFunctions

    ''' <summary>A product.</summary>
    Public Class ProductCode
        Inherits SageDataObject

        Public STOCK_CODE As String = String.Empty
        ' ---- Product details put on invoice lines ----
        Public DESCRIPTION As String = String.Empty
        Public NOMINAL_CODE As String = String.Empty
        Public DEPT_NUMBER As Integer
        Public ITEM_TYPE As Integer
        ' ---- end ----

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

        ''' <summary>The kinds of stock item.</summary>
        Public Enum ItemType
            PRODUCT = 1
            SERVICE = 2
        End Enum

        ''' <summary>A new product takes the product defaults: its description is its code, with the default nominal code and department from the settings.</summary>
        Friend Sub setDefaults()
            If DESCRIPTION = String.Empty Then DESCRIPTION = STOCK_CODE
            If NOMINAL_CODE = String.Empty Then NOMINAL_CODE = AdvantageCommonCode.Settings.getValue(TALLEREX.Constants.Settings.DEFAULT_PRODUCT_NOMINAL_CODE)
            DEPT_NUMBER = CInt(Val(AdvantageCommonCode.Settings.getValue(TALLEREX.Constants.Settings.DEFAULT_PRODUCT_DEPARTMENT)))
        End Sub

        ''' <summary>Adds the product to the accounts and to the held list.</summary>
        Friend Sub createProductRecordInSage()
            AddRecord(StringTable.Lookup(-1251480705))
            productCodeRecords.Add(Me)
        End Sub

        ''' <summary>Whether the code is one of the accounts' special products (service and message lines).</summary>
        Friend Shared Function isSpecialProduct(ByVal stockCode As String) As Boolean
            Return getSpecialProductsListWithHash().Any(Function(p) CType(p.GetDataObject(), ProductCode).STOCK_CODE = stockCode)
        End Function

        ''' <summary>A service product is one of type 2 (the accounts' service items).</summary>
        Friend ReadOnly Property isServiceProduct As Boolean
            Get
                Return ITEM_TYPE = 2
            End Get
        End Property

        ''' <summary>The product held with this stock code; a code not held raises a BillingFailureException.</summary>
        Friend Shared Function getProductInfoFromList(ByVal stockCode As String) As ProductCode
            Dim found = productCodeRecords.FirstOrDefault(Function(p) String.Equals(p.STOCK_CODE, stockCode, StringComparison.OrdinalIgnoreCase))
            If found Is Nothing Then Throw New BillingFailureException("No product has the code " & stockCode)
            Return found
        End Function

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
