Imports TALLEREX.Constants
Imports TALLEREX.CustomerFunctions
Imports TALLEREX.ProductFunctions
Imports AdvantageCommonCode.TransportClasses

''' <summary>
''' Restrictions are kept in Shared state keyed by customer ACCOUNT_REF, so every instance and
''' caller in the process sees the same map.
''' </summary>
Public NotInheritable Class ProductRestrictions

    ''' <summary>
    ''' Belongs to customer by account ref containing the restriction product codes.
    ''' </summary>
    Private Shared _accountCodeToStockCodes As New Dictionary(Of String, List(Of String))

    ''' <returns>Links customer ACCOUNT_REF to the product codes restricted for that customer.</returns>
    Friend Shared Function GetRestrictionMap() As Dictionary(Of String, List(Of String))
        ' Callers receive the map itself; changes they make affect all later lookups.
        Return _accountCodeToStockCodes
    End Function

#Region "Get Product Codes of All Customers"

    ''' <summary>Reads the customers and products from the accounts, then opens the restrictions form on them.</summary>
    Friend Shared Sub ShowRestrictionsForm()
        SageAccountsSession.OpenSession(AccountFilter.None, False, 0, 0, False, False)
        Try
            Customer.getCustomers(AccountFilter.__MainProducts, True, False, OpenStatus.All, Nothing)
            ProductCode.getProductCodes(AccountFilter.__MainProducts, True, True, OpenStatus.All, False, False, Nothing)
        Finally
            SageAccountsSession.CloseSession(False, True, False)
        End Try
        Dim restrictionsForm As New FrmRestrictProduct
        restrictionsForm.Show()
    End Sub

    ''' <returns>All available product codes.</returns>
    Private Shared Function allProductCodes() As List(Of ProductCode)
        Return ProductCode.getProductCodes(AccountFilter.__MainProducts, False, True, OpenStatus.All, False, False, Nothing)
    End Function

    ''' <returns>All existent customers.</returns>
    Private Shared Function allCustomers() As List(Of Customer)
        Return Customer.getCustomers(AccountFilter.__MainProducts, False, False, OpenStatus.All, Nothing)
    End Function

    ''' <returns>For all customers the restricted product codes.</returns>
    Friend Shared Function CreateTransport() As Object
        Return New TransportProductRestrictions With {
            .restrictions = _accountCodeToStockCodes}
    End Function

    ''' <summary>
    ''' Replace the restricted product codes of all customers.
    ''' </summary>
    Friend Shared Sub SetRestrictionMap(transport As TransportProductRestrictions)
        ' Replaces the whole map. If restrictions is Nothing, later lookups through
        ' GetRestrictionMap throw.
        _accountCodeToStockCodes = transport.restrictions
    End Sub

    ''' <summary>
    ''' Get all product codes with their associated boolean restriction status for all diclosed customers.
    ''' </summary>
    Friend Function BuildAccountMatrix() As Dictionary(Of String, Dictionary(Of String, Boolean))
        Dim customerResult As New Dictionary(Of String, Dictionary(Of String, Boolean))
        Dim customerList As List(Of Customer) = allCustomers()
        Dim productsList As List(Of ProductCode) = allProductCodes()

        If customerList IsNot Nothing Then
            For Each currentCustomer As Customer In customerList
                ' Create a list of strings containing the current customer's associated product codes
                Dim currentCustomerProductCodes As List(Of String) = Nothing
                ' A customer with no entry gets an empty list, so every product is enabled.
                If Not GetRestrictionMap().TryGetValue(currentCustomer.ACCOUNT_REF, currentCustomerProductCodes) Then currentCustomerProductCodes = New List(Of String)

                ' Construct dictionary with all products as keys and set their enabled values to the boolean opposite of the presence of the STOCK_CODE value in the customer's restricted products list.
                Dim productFalse As Dictionary(Of String, Boolean) = buildProductList(productsList, currentCustomerProductCodes)
                ' Add throws ArgumentException if two customers share an ACCOUNT_REF.
                customerResult.Add(currentCustomer.ACCOUNT_REF, productFalse)
            Next
        End If

        Return customerResult
    End Function

#End Region

#Region "Get Product Codes of Selected Customer"

    ''' <returns>All product codes that are not disabled for a given customer.</returns>
    Friend Shared Function FilterAllowedProducts(productList As List(Of ProductCode), keyAccount As String) As List(Of ProductCode)
        Dim updatedProductList As New List(Of ProductCode)
        Dim customerProductRestrictions As Dictionary(Of String, Boolean) = GetAllowedProducts(keyAccount)

        ' Ensure only enabled boxes are added to the product list
        For Each productCode As ProductCode In productList
            Dim enabledProduct As Boolean
            ' A product missing from the catalogue dictionary is dropped as well as one marked
            ' False.
            If customerProductRestrictions.TryGetValue(productCode.STOCK_CODE, enabledProduct) Then
                If enabledProduct Then
                    updatedProductList.Add(productCode)
                End If
            End If
        Next

        Return updatedProductList
    End Function

#End Region

#Region "Get Product Codes of Selected Customer"

    ''' <summary>
    ''' Retrieve the product code restrictions for the given customer.
    ''' </summary>
    Friend Shared Function GetAllowedProducts(accountRef As String) As Dictionary(Of String, Boolean)
        Dim restrictedProductsList As List(Of String) = Nothing

        ' A Nothing account or one with no entry gets an empty list, so every product is enabled.
        If accountRef Is Nothing OrElse Not GetRestrictionMap().TryGetValue(accountRef, restrictedProductsList) Then restrictedProductsList = New List(Of String)

        Return buildProductList(allProductCodes(), restrictedProductsList)
    End Function

    ''' <param name="restrictedProductsList">List of products that should be removed from the available products.</param>
    ''' <returns>Dictionary of product and boolean of opposite of the STOCK_CODE presence in the restricted products list.</returns>
    Private Shared Function buildProductList(allProductCodes As List(Of ProductCode), restrictedProductsList As List(Of String)) As Dictionary(Of String, Boolean)
        Dim customerResult As New Dictionary(Of String, Boolean)

        ' If either input is Nothing, the result is empty.
        If Not allProductCodes Is Nothing AndAlso Not restrictedProductsList Is Nothing Then

            ' Iterate through all products
            For Each productCodeInList As ProductCode In allProductCodes
                ' Set the boolean value to the opposite of whether the customer's list contains the current product code
                Dim enabled As Boolean = restrictedProductsList.Contains(productCodeInList.STOCK_CODE) = False

                ' Add throws if the catalogue holds the same STOCK_CODE twice.
                customerResult.Add(productCodeInList.STOCK_CODE, enabled)
            Next

        End If

        Return customerResult
    End Function

    ''' <summary>
    ''' Add stock items to a customer's restricted list, or remove from the list if the products are all allowed.
    ''' </summary>
    ''' <param name="stockItemsAndClickStateState">Dictionary of product names and whether or not they should be excluded from the associated customer's products.</param>
    Friend Shared Sub SetAccountRestrictions(accountRef As String, stockItemsAndClickStateState As Dictionary(Of String, Boolean))
        Dim stockItemCodes As List(Of String) = Nothing
        GetRestrictionMap().TryGetValue(accountRef, stockItemCodes)

        ' If the customer has no restricted products and all items are enabled, do not process the entry
        ' If the customer has restricted products and all items are enabled, remove the entry from their restriction list.
        ' Otherwise, remove the entry then re-add it.
        If stockItemsAndClickStateState.Count = 0 Then
            If Not stockItemCodes Is Nothing Then
                _accountCodeToStockCodes.Remove(accountRef)
            End If
        Else
            If Not stockItemCodes Is Nothing Then
                _accountCodeToStockCodes.Remove(accountRef)
            End If

            _accountCodeToStockCodes.Add(accountRef, buildDisabledProductList(stockItemsAndClickStateState))
        End If
    End Sub

    ''' <param name="allProductCodes">All product codes.</param>
    ''' <returns>All products disabled for a given customer.</returns>
    Private Shared Function buildDisabledProductList(allProductCodes As Dictionary(Of String, Boolean)) As List(Of String)
        Dim enabledProductCodes As New List(Of String)

        For Each productKeyValueSet In allProductCodes
            ' False means disabled, so the keys with False are collected. Example: {A: True, B:
            ' False} gives [B].
            If Not productKeyValueSet.Value Then enabledProductCodes.Add(productKeyValueSet.Key)
        Next

        Return enabledProductCodes
    End Function

#End Region

End Class
