Imports TALLEREX.Constants

''' <summary>
''' The products, their stock categories, price lists and prices.
''' </summary>
Public Module ProductFunctions

    ''' <summary>A product.</summary>
    Public Class ProductCode
        Inherits EditableRecord

        ''' <summary>Drops the held products, so the next request reads them again.</summary>
        Friend Shared Sub resetList()
            productCodeRecords = New List(Of ProductCode)
        End Sub

        Public SUPPLIER_PART_NUMBER As String = String.Empty
        Public STOCK_CAT As Integer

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

        ' ---- Bills of materials: stock figures, components, assembly ----
        Public QTY_IN_STOCK As Double
        Public QTY_ALLOCATED As Double
        Public QTY_ON_ORDER As Double
        Public LAST_PURCHASE_PRICE As Double
        Public SALES_PRICE As Double
        Public PURCHASE_NOMINAL_CODE As String = String.Empty

        ''' <summary>The components of this product's bill of materials, by line number.</summary>
        Friend components As New Dictionary(Of Integer, BomComponent)

        ''' <summary>The bills of materials this product is a component of; Nothing until linkBoms has run.</summary>
        Friend bomsBelongingTo As List(Of ProductCode)

        ''' <summary>A product with components is a bill of materials.</summary>
        Friend ReadOnly Property isBom As Boolean
            Get
                Return components.Count > 0
            End Get
        End Property

        ''' <summary>A service item holds no stock.</summary>
        Friend ReadOnly Property isServiceProduct As Boolean
            Get
                Return ITEM_TYPE = ProductItemType.Service
            End Get
        End Property

        ''' <summary>The product held with this stock code; a code not held raises a BillingFailureException.</summary>
        Friend Shared Function getProductInfoFromList(ByVal stockCode As String) As ProductCode
            Dim found = productCodeRecords.FirstOrDefault(Function(p) String.Equals(p.STOCK_CODE, stockCode, StringComparison.OrdinalIgnoreCase))
            If found Is Nothing Then Throw New BillingFailureException("No product has the code " & stockCode)
            Return found
        End Function

        Private Shared Function heldProduct(ByVal stockCode As String) As ProductCode
            Return productCodeRecords.FirstOrDefault(Function(p) String.Equals(p.STOCK_CODE, stockCode, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>Fills bomsBelongingTo of every product from the components of the bills of materials in the list.</summary>
        Friend Shared Sub linkBoms(ByVal products As List(Of ProductCode))
            For Each p In products
                p.bomsBelongingTo = Nothing
            Next
            For Each bom In products.Where(Function(p) p.isBom)
                For Each component In bom.components.Values
                    Dim part = heldProduct(component.componentCode)
                    If part Is Nothing Then Continue For
                    If part.bomsBelongingTo Is Nothing Then part.bomsBelongingTo = New List(Of ProductCode)
                    If Not part.bomsBelongingTo.Contains(bom) Then part.bomsBelongingTo.Add(bom)
                Next
            Next
        End Sub

        ''' <summary>How many of this bill of materials the free stock of its components builds (sub-assemblies add what they build).</summary>
        Friend Function calculateMaxAssemble() As Integer
            Dim most As Integer = Integer.MaxValue
            For Each component In components.Values
                Dim part = heldProduct(component.componentCode)
                If part Is Nothing OrElse component.quantity <= 0 Then Return 0
                If part.isServiceProduct Then Continue For
                Dim free As Double = part.QTY_IN_STOCK - part.QTY_ALLOCATED
                If part.isBom Then free += part.calculateMaxAssemble()
                most = Math.Min(most, CInt(Math.Floor(free / component.quantity)))
            Next
            If most = Integer.MaxValue OrElse most < 0 Then Return 0
            Return most
        End Function

        Friend ReadOnly Property maxAssemble As Integer
            Get
                Return calculateMaxAssemble()
            End Get
        End Property

        ''' <summary>The cost of one build: each component's quantity at its last purchase price.</summary>
        Friend ReadOnly Property calculatedCostPrice As Double
            Get
                Dim total As Double = 0
                For Each component In components.Values
                    Dim part = heldProduct(component.componentCode)
                    If part IsNot Nothing Then total += component.quantity * part.LAST_PURCHASE_PRICE
                Next
                Return Math.Round(total, 4)
            End Get
        End Property

        Friend Function calculateBomCostPrice() As String
            Return calculatedCostPrice.ToString("0.0000")
        End Function

        ''' <summary>Builds qty of this product: each component goes out of stock and the product comes in, each with its stock transaction.</summary>
        Friend Function assemble(ByVal qty As Integer, ByVal reference As String, ByVal transactionDate As Date) As String
            Dim details As String = STOCK_CODE & " " & Description
            If details.Length > 60 Then details = details.Substring(0, 60)
            For Each component In components.Values
                Dim part = heldProduct(component.componentCode)
                If part Is Nothing OrElse part.isServiceProduct Then Continue For
                Dim used As Decimal = CDec(component.quantity) * qty
                StockUpdateFunctions.AddStockTransaction(part, used, reference, details, transactionDate, StockUpdateFunctions.StockTransactionKind.STOCK_CONVERSION, part.LAST_PURCHASE_PRICE, 0, 0)
                part.QTY_IN_STOCK -= used
            Next
            StockUpdateFunctions.AddStockTransaction(Me, qty, reference, details, transactionDate, StockUpdateFunctions.StockTransactionKind.BUILDING_CONVERSION, calculatedCostPrice, 0, 0)
            QTY_IN_STOCK += qty
            Return qty & " x " & STOCK_CODE & " (" & QTY_IN_STOCK & ")"
        End Function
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


        ' ---- end bills of materials ----

        ' The stock code edit and product merge: stock levels, the inactive flag, the values typed
        ' for the product (its own until changed) and its grid row.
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

    ''' <summary>The item types of a product.</summary>
    Friend Enum ProductItemType
        Stock = 0
        NonStock = 1
        Service = 2
    End Enum

    ''' <summary>One line of a bill of materials: a component and how many of it one build uses.</summary>
    Public Class BomComponent
        Friend componentCode As String = String.Empty
        Friend quantity As Double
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
