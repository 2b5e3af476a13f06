' Fetches reference and transaction data from the server, storing it in shared stores or returning
' it to the caller. Every method follows the same exchange. It builds a request carrying a
' DataLoadCommands value, sends it through a typed ServerMessage and reads operationSucceeded on
' the DataLoadResponseMessage that comes back. On success, most methods pass one response field to
' the matching store setter. Some methods instead return a page of results or a deserialized
' object. Any failed reply raises RecoverableException with the server's error text appended. The
' methods are independent: none reads anything another one sets.
Imports AdvantageCommonCode
Imports AdvantageCommonCode.ServerCommunication
Imports TALLEREX.DataLoadFunctions

Module DataLoader

    ''' <summary>
    ''' Loads the full customer list and replaces the customer store through setCustomers, passing
    ''' True for both of its flags.
    ''' </summary>
    Friend Sub LoadCustomers()
        Dim request As New DataLoadRequestMessage() With {
            .command = DataLoadCommands.LOAD_ALL_CUSTOMERS
        }
        ' Every method here sends the same way. The request is wrapped in ServerMessage(Of
        ' DataLoadResponseMessage), and sendWithErrorHandler(True) returns the typed response
        ' whose operationSucceeded flag picks the branch.
        Dim response As DataLoadResponseMessage = New ServerMessage(Of DataLoadResponseMessage)(request).sendWithErrorHandler(True)

        If response.operationSucceeded Then
            CustomerFunctions.Customer.setCustomers(response.customers, True, True)
        Else
            ' The server's errorMessage is appended as is. VB's & treats a Nothing string as
            ' empty, so a missing message leaves only this prefix. The store setter is not called
            ' on this path.
            Throw New RecoverableException("Failed to load customers from server: " & response.errorMessage)
        End If
    End Sub


    ''' <summary>
    ''' Both filter flags travel in the request and are then passed unchanged to setCcCustomers, so
    ''' the store receives the same pair the server was asked with.
    ''' </summary>
    Friend Sub LoadCreditControlCustomers(ByVal includeCustomersWithOutstandingInvoices As Boolean,
                                          ByVal includeCustomersWithNoOutstandingInvoices As Boolean)
        Dim request As New DataLoadRequestMessage() With {
            .command = DataLoadCommands.LOAD_CUSTOMERS_BY_FILTER,
            .includeCustomersWithOutstandingInvoices = includeCustomersWithOutstandingInvoices,
            .includeCustomersWithNoOutstandingInvoices = includeCustomersWithNoOutstandingInvoices
        }
        Dim response As DataLoadResponseMessage = New ServerMessage(Of DataLoadResponseMessage)(request).sendWithErrorHandler(True)

        If response.operationSucceeded Then
            ' Reads response.ccCustomers rather than the response.customers field that
            ' LoadCustomers uses, so the two loads fill separate stores.
            CreditControllerFunctions.CcCustomer.setCcCustomers(response.ccCustomers, includeCustomersWithOutstandingInvoices, includeCustomersWithNoOutstandingInvoices)
        Else
            Throw New RecoverableException("Failed to load CC customers from server: " & response.errorMessage)
        End If
    End Sub


    ''' <summary>
    ''' includeSpecialProducts is always set to True here, so callers of this method cannot ask for
    ''' the list without that flag.
    ''' </summary>
    Friend Sub LoadProductCodes()
        Dim request As New DataLoadRequestMessage() With {
            .command = DataLoadCommands.LOAD_ALL_PRODUCT_CODES,
            .includeSpecialProducts = True
        }
        Dim response As DataLoadResponseMessage = New ServerMessage(Of DataLoadResponseMessage)(request).sendWithErrorHandler(True)

        If response.operationSucceeded Then
            ' setProductCodes gets the product list and one extra True flag.
            ProductFunctions.ProductCode.setProductCodes(response.products, True)
        Else
            Throw New RecoverableException("Failed to load product codes from server: " & response.errorMessage)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the customer and product loads, setStockCategories takes only the list, with no extra
    ''' flag.
    ''' </summary>
    Friend Sub LoadStockCategories()
        Dim request As New DataLoadRequestMessage() With {
            .command = DataLoadCommands.LOAD_ALL_STOCK_CATEGORIES
        }
        Dim response As DataLoadResponseMessage = New ServerMessage(Of DataLoadResponseMessage)(request).sendWithErrorHandler(True)

        If response.operationSucceeded Then
            ProductFunctions.StockCategory.setStockCategories(response.stockCategories)
        Else
            Throw New RecoverableException("Failed to load stock categories from server: " & response.errorMessage)
        End If
    End Sub

    ''' <summary>
    ''' The caller's restriction rules go out untouched in dataRestrictionRules. This method neither
    ''' inspects them nor supplies a default, so a Nothing value is sent as it stands.
    ''' </summary>
    Friend Sub LoadSupplierCodes(ByVal dataRestrictRules As RestrictionRules)
        Dim request As New DataLoadRequestMessage() With {
            .command = DataLoadCommands.LOAD_ALL_SUPPLIER_CODES,
            .dataRestrictionRules = dataRestrictRules
        }
        Dim response As DataLoadResponseMessage = New ServerMessage(Of DataLoadResponseMessage)(request).sendWithErrorHandler(True)

        If response.operationSucceeded Then
            ' setSupplierCodes receives the supplier codes and one extra True flag.
            SupplierFunctions.SupplierCode.setSupplierCodes(response.supplierCodes, True)
        Else
            Throw New RecoverableException("Failed to load supplier codes from server: " & response.errorMessage)
        End If
    End Sub

    ''' <summary>
    ''' Plain full load: the nominal codes from the response replace the stored list with no extra
    ''' arguments.
    ''' </summary>
    Friend Sub LoadNominalCodes()
        Dim request As New DataLoadRequestMessage() With {
            .command = DataLoadCommands.LOAD_ALL_NOMINAL_CODES
        }
        Dim response As DataLoadResponseMessage = New ServerMessage(Of DataLoadResponseMessage)(request).sendWithErrorHandler(True)

        If response.operationSucceeded Then
            NominalFunctions.NominalCode.setNominalCodes(response.nominalCodes)
        Else
            Throw New RecoverableException("Failed to load nominal codes from server: " & response.errorMessage)
        End If
    End Sub

    ''' <summary>
    ''' Department codes are put in order here before storage instead of being stored in the order
    ''' the server sent them.
    ''' </summary>
    Friend Sub LoadDepartmentCodes()
        Dim request As New DataLoadRequestMessage() With {
            .command = DataLoadCommands.LOAD_ALL_DEPARTMENT_CODES
        }

        Dim response As DataLoadResponseMessage = New ServerMessage(Of DataLoadResponseMessage)(request).sendWithErrorHandler(True)

        If response.operationSucceeded Then
            Dim SortedDeptList As System.Collections.Generic.SortedList(Of Integer, DepartmentFunctions.DepartmentCode)
            Dim theDeptCode As DepartmentFunctions.DepartmentCode

            ' The SortedList is keyed on DEPT_REF_AS_INTEGER, so the order is numeric. References
            ' 10, 2 and 7 come out as 2, 7, 10, whereas sorting the same references as text would
            ' give 10, 2, 7.
            SortedDeptList = New System.Collections.Generic.SortedList(Of Integer, DepartmentFunctions.DepartmentCode)

            For Each theDeptCode In response.departmentCodes
                ' SortedList.Add throws ArgumentException when two codes share an integer
                ' reference. A duplicate therefore ends the load with that exception instead of a
                ' RecoverableException, and setDepartmentCodes is not reached.
                Call SortedDeptList.Add(theDeptCode.DEPT_REF_AS_INTEGER, theDeptCode)
            Next
            ' Values.ToList copies the sorted values into a new List, which is what
            ' setDepartmentCodes receives.
            Call DepartmentFunctions.DepartmentCode.setDepartmentCodes(SortedDeptList.Values.ToList)
        Else
            Throw New RecoverableException("Failed to load department codes from server: " & response.errorMessage)
        End If
    End Sub

    ''' <summary>
    ''' As in LoadSupplierCodes, the restriction rules pass through unchanged. The results come back
    ''' in response.projectCodes.
    ''' </summary>
    Friend Sub LoadProjects(ByVal dataRestrictRules As RestrictionRules)
        Dim request As New DataLoadRequestMessage() With {
            .command = DataLoadCommands.LOAD_ALL_PROJECTS,
            .dataRestrictionRules = dataRestrictRules
        }
        Dim response As DataLoadResponseMessage = New ServerMessage(Of DataLoadResponseMessage)(request).sendWithErrorHandler(True)

        If response.operationSucceeded Then
            ProjectFunctions.Project.setProjects(response.projectCodes)
        Else
            Throw New RecoverableException("Failed to load project codes from server: " & response.errorMessage)
        End If
    End Sub

    ''' <summary>
    ''' Statuses are stored through ProjectStatus directly, without the Functions-module qualifier
    ''' the other stores use.
    ''' </summary>
    Friend Sub LoadProjectStatuses()
        Dim request As New DataLoadRequestMessage() With {
            .command = DataLoadCommands.LOAD_PROJECT_STATUSES
        }
        Dim response As DataLoadResponseMessage = New ServerMessage(Of DataLoadResponseMessage)(request).sendWithErrorHandler(True)

        If response.operationSucceeded Then
            ProjectStatus.setProjectStatuses(response.projectStatuses)
        Else
            Throw New RecoverableException("Failed to load project statuses from server: " & response.errorMessage)
        End If
    End Sub

    ''' <summary>
    ''' Full load of cost codes into their store, with no filter or flag.
    ''' </summary>
    Friend Sub LoadCostCodes()
        Dim request As New DataLoadRequestMessage() With {
            .command = DataLoadCommands.LOAD_ALL_COST_CODES
        }
        Dim response As DataLoadResponseMessage = New ServerMessage(Of DataLoadResponseMessage)(request).sendWithErrorHandler(True)

        If response.operationSucceeded Then
            CostCodeFunctions.CostCode.setCostCodes(response.costCodes)
        Else
            Throw New RecoverableException("Failed to load cost codes from server: " & response.errorMessage)
        End If
    End Sub

    ''' <summary>
    ''' Full load of charity funds into their store, with no filter or flag.
    ''' </summary>
    Friend Sub LoadCharityFunds()
        Dim request As New DataLoadRequestMessage() With {
            .command = DataLoadCommands.LOAD_ALL_CHARITY_FUNDS
        }
        Dim response As DataLoadResponseMessage = New ServerMessage(Of DataLoadResponseMessage)(request).sendWithErrorHandler(True)

        If response.operationSucceeded Then
            CharityFundFunctions.CharityFund.setCharityFunds(response.charityFunds)
        Else
            Throw New RecoverableException("Failed to load charity funds from server: " & response.errorMessage)
        End If
    End Sub

    ''' <summary>
    ''' The LOAD_ACCOUNT_STAT_DETAILS command returns a single object in response.theSetupData
    ''' rather than a list, and that object is handed to setSetupData.
    ''' </summary>
    Friend Sub LoadSetupData()
        Dim request As New DataLoadRequestMessage() With {
            .command = DataLoadCommands.LOAD_ACCOUNT_STAT_DETAILS
        }
        Dim response As DataLoadResponseMessage = New ServerMessage(Of DataLoadResponseMessage)(request).sendWithErrorHandler(True)

        If response.operationSucceeded Then
            SetupDataFunctions.SetupData.setSetupData(response.theSetupData)
        Else
            Throw New RecoverableException("Failed to load account/statistical details from server: " & response.errorMessage)
        End If
    End Sub

    ''' <summary>
    ''' Price lists and prices are separate requests. This one passes only the list, while
    ''' LoadPrices adds a True flag to setPrices.
    ''' </summary>
    Friend Sub LoadPriceLists()
        Dim request As New DataLoadRequestMessage() With {
            .command = DataLoadCommands.LOAD_ALL_PRICE_LISTS
        }
        Dim response As DataLoadResponseMessage = New ServerMessage(Of DataLoadResponseMessage)(request).sendWithErrorHandler(True)

        If response.operationSucceeded Then
            PriceList.setPriceLists(response.priceLists)
        Else
            Throw New RecoverableException("Failed to load price lists from server: " & response.errorMessage)
        End If
    End Sub
    Friend Sub LoadPrices()
        Dim request As New DataLoadRequestMessage() With {
            .command = DataLoadCommands.LOAD_ALL_PRICES
        }
        Dim response As DataLoadResponseMessage = New ServerMessage(Of DataLoadResponseMessage)(request).sendWithErrorHandler(True)

        If response.operationSucceeded Then
            ' setPrices receives the prices and one extra True flag.
            Price.setPrices(response.prices, True)
        Else
            Throw New RecoverableException("Failed to load stock prices from server: " & response.errorMessage)
        End If
    End Sub
    ''' <summary>
    ''' Full load of currencies into their store, with no filter or flag.
    ''' </summary>
    Friend Sub LoadCurrencies()
        Dim request As New DataLoadRequestMessage() With {
            .command = DataLoadCommands.LOAD_ALL_CURRENCIES
        }
        Dim response As DataLoadResponseMessage = New ServerMessage(Of DataLoadResponseMessage)(request).sendWithErrorHandler(True)

        If response.operationSucceeded Then
            CurrencyFunctions.Currency.setCurrencies(response.currencies)
        Else
            Throw New RecoverableException("Failed to load currencies from server: " & response.errorMessage)
        End If
    End Sub

    ''' <summary>
    ''' The command sent is LOAD_ALL_TAX_RATES, and the results are read from response.taxCodes.
    ''' </summary>
    Friend Sub LoadTaxCodes()
        Dim request As New DataLoadRequestMessage() With {
            .command = DataLoadCommands.LOAD_ALL_TAX_RATES
        }
        Dim response As DataLoadResponseMessage = New ServerMessage(Of DataLoadResponseMessage)(request).sendWithErrorHandler(True)

        If response.operationSucceeded Then
            TaxFunctions.TaxCode.setTaxCodes(response.taxCodes)
        Else
            Throw New RecoverableException("Failed to load tax codes from server: " & response.errorMessage)
        End If
    End Sub

    ''' <summary>
    ''' Loads addresses for one address type. Company addresses are always a full load. Customer and
    ''' supplier addresses are either a full load or a merge for one account, depending on whether
    ''' accountRef is Nothing.
    ''' </summary>
    Friend Sub LoadAddresses(ByVal addressType As TALLEREX.AddressFunctions.SageAddressTypes,
                             ByVal accountRef As String)
        ' The request is built without an initializer because its command, and whether accountRef
        ' is sent at all, depend on the address type.
        Dim request As New DataLoadRequestMessage()
        Select Case addressType
            Case AddressFunctions.SageAddressTypes.COMPANY
                ' Only the customer and supplier cases copy accountRef into the request, so a
                ' reference passed with COMPANY is ignored.
                request.command = DataLoadCommands.LOAD_COMPANY_ADDRESSES
            Case AddressFunctions.SageAddressTypes.CUSTOMER
                request.command = DataLoadCommands.LOAD_CUSTOMER_ADDRESSES
                request.accountRef = accountRef
            Case AddressFunctions.SageAddressTypes.SUPPLIER
                request.command = DataLoadCommands.LOAD_SUPPLIER_ADDRESSES
                request.accountRef = accountRef
        End Select
        Dim response As DataLoadResponseMessage = New ServerMessage(Of DataLoadResponseMessage)(request).sendWithErrorHandler(True)

        If response.operationSucceeded Then
            ' The address type is checked a second time to choose which response field to read:
            ' companyAddresses, customerAddresses or supplierAddresses.
            Select Case addressType
                Case AddressFunctions.SageAddressTypes.COMPANY
                    AddressFunctions.SageAddress.setAddresses(AddressFunctions.SageAddressTypes.COMPANY,
                                                              response.companyAddresses,
                                                              True)
                Case AddressFunctions.SageAddressTypes.CUSTOMER
                    ' A Nothing accountRef means the server was asked for every customer's
                    ' addresses, so setAddresses replaces the whole customer list. Any other
                    ' reference merges just that account's addresses through
                    ' addAddressesForAccount.
                    If accountRef Is Nothing Then
                        AddressFunctions.SageAddress.setAddresses(AddressFunctions.SageAddressTypes.CUSTOMER,
                                                                  response.customerAddresses,
                                                                  True)
                    Else
                        AddressFunctions.SageAddress.addAddressesForAccount(addressType,
                                                                            accountRef,
                                                                            response.customerAddresses)
                    End If
                Case AddressFunctions.SageAddressTypes.SUPPLIER
                    ' Same rule as for customers. A Nothing reference replaces the full supplier
                    ' address list, and a given reference merges that account's addresses only.
                    If accountRef Is Nothing Then
                        AddressFunctions.SageAddress.setAddresses(AddressFunctions.SageAddressTypes.SUPPLIER,
                                                                  response.supplierAddresses,
                                                                  True)
                    Else
                        AddressFunctions.SageAddress.addAddressesForAccount(addressType,
                                                                            accountRef,
                                                                            response.supplierAddresses)
                    End If
            End Select
        Else
            Throw New RecoverableException("Failed to load sage addresses from server: " & response.errorMessage)
        End If
    End Sub

    ''' <summary>
    ''' Has two modes. With updateList True, the fetched invoices go into the invoice store and the
    ''' function returns Nothing. With False, the store is untouched and the caller gets an
    ''' InvoiceList holding the invoices and the moreDataAvailable flag.
    ''' </summary>
    Friend Function LoadSalesInvoices(ByVal updateList As Boolean,
                                      ByVal listSize As Integer,
                                      ByVal listOffset As Integer,
                                      ByVal listSortBy As String,
                                      ByVal listOrderByDirection As String) As SalesInvoiceFunctions.InvoiceList
        Dim returnCode As SalesInvoiceFunctions.InvoiceList = Nothing

        ' The paging and sorting arguments are passed straight to the server without checks here.
        ' includeLineItems is always True, so each invoice arrives with its line items.
        Dim request As New DataLoadRequestMessage() With {
            .command = DataLoadCommands.LOAD_UNPAID_INVOICES_FOR_YOUR_REPS,
            .listSize = listSize,
            .listOffset = listOffset,
            .listSortBy = listSortBy,
            .listOrderByDirection = listOrderByDirection,
            .includeLineItems = True
        }
        Dim response As DataLoadResponseMessage = New ServerMessage(Of DataLoadResponseMessage)(request).sendWithErrorHandler(True)

        If response.operationSucceeded Then
            ' On the store path moreDataAvailable is not kept, so a caller using updateList True
            ' cannot tell whether the server held back further rows.
            If updateList = True Then
                SalesInvoiceFunctions.Invoice.setInvoices(response.invoices)
            Else
                returnCode = New SalesInvoiceFunctions.InvoiceList() With {
                    .invoiceList = response.invoices,
                    .moreDataAvailable = response.moreDataAvailable
                }
            End If
        Else
            Throw New RecoverableException("Failed to load invoices: " & response.errorMessage)
        End If

        ' returnCode is still Nothing here whenever the store path was taken.
        Return returnCode
    End Function

    ''' <summary>
    ''' Mirrors LoadSalesInvoices with the LOAD_SALES_ORDERS_FOR_YOUR_REPS command. The one
    ''' difference is that the store path calls setSalesOrders with an extra True flag.
    ''' </summary>
    Friend Function LoadSalesOrders(ByVal updateList As Boolean,
                                    ByVal listSize As Integer,
                                    ByVal listOffset As Integer,
                                    ByVal listSortBy As String,
                                    ByVal listOrderByDirection As String) As SalesOrderFunctions.SalesOrderList
        Dim returnCode As SalesOrderFunctions.SalesOrderList = Nothing

        Dim request As New DataLoadRequestMessage() With {
            .command = DataLoadCommands.LOAD_SALES_ORDERS_FOR_YOUR_REPS,
            .listSize = listSize,
            .listOffset = listOffset,
            .listSortBy = listSortBy,
            .listOrderByDirection = listOrderByDirection,
            .includeLineItems = True
        }
        Dim response As DataLoadResponseMessage = New ServerMessage(Of DataLoadResponseMessage)(request).sendWithErrorHandler(True)

        If response.operationSucceeded Then
            ' As with invoices, a True updateList sends the orders to the store, drops
            ' moreDataAvailable and leaves the function returning Nothing.
            If updateList = True Then
                SalesOrderFunctions.SalesOrder.setSalesOrders(response.salesOrders, True)
            Else
                returnCode = New SalesOrderFunctions.SalesOrderList() With {
                    .salesOrderList = response.salesOrders,
                    .moreDataAvailable = response.moreDataAvailable
                }
            End If
        Else
            Throw New RecoverableException("Failed to load sales orders: " & response.errorMessage)
        End If

        Return returnCode
    End Function

    ''' <summary>
    ''' Reads one stored object by name through the generic LOAD_OBJECT_DATA command. The object
    ''' arrives in objectValue as JSON text.
    ''' </summary>
    Friend Function LoadStockCategoryDiscounts() As TransportClasses.TransportStockCategoryDiscounts
        Dim returnCode As TransportClasses.TransportStockCategoryDiscounts = New TransportClasses.TransportStockCategoryDiscounts

        Dim request As New DataLoadRequestMessage() With {
            .command = DataLoadCommands.LOAD_OBJECT_DATA,
            .objectName = ObjectsToBeLoaded.TRANSPORT_STOCK_CATEGORY_DISCOUNTS
        }
        Dim response As DataLoadResponseMessage = New ServerMessage(Of DataLoadResponseMessage)(request).sendWithErrorHandler(True)

        ' A failed reply always raises the error. A successful reply without an objectValue
        ' leaves the caller with the empty instance created above, never Nothing.
        If response.objectValue IsNot Nothing OrElse Not response.operationSucceeded Then
            If response.operationSucceeded Then
                ' objectValue is converted with CStr and deserialized with the shared
                ' AppEnvironment.JsonSettings. If the stored text is the JSON literal null,
                ' DeserializeObject returns Nothing, which replaces the empty instance. Malformed
                ' text raises a Newtonsoft JSON exception rather than RecoverableException.
                returnCode = Newtonsoft.Json.JsonConvert.DeserializeObject(Of TransportClasses.TransportStockCategoryDiscounts)(CStr(response.objectValue), AppEnvironment.JsonSettings)
            Else
                Throw New RecoverableException("Failed to load stock category discounts: " & response.errorMessage)
            End If
        End If

        Return returnCode
    End Function
    ''' <summary>
    ''' Writes the discounts under the same objectName that LoadStockCategoryDiscounts reads. The
    ''' request type is DataSaveRequestMessage, but the reply is still typed as
    ''' DataLoadResponseMessage. objectValue holds the object itself, while the load side reads it
    ''' back as a string.
    ''' </summary>
    Friend Sub SaveStockCategoryDiscounts(ByVal stockCategoryDiscounts As TransportClasses.TransportStockCategoryDiscounts)
        Dim request As New DataSaveRequestMessage() With {
            .command = DataLoadCommands.SAVE_OBJECT_DATA,
            .objectName = ObjectsToBeLoaded.TRANSPORT_STOCK_CATEGORY_DISCOUNTS,
            .objectValue = stockCategoryDiscounts
        }
        Dim response As DataLoadResponseMessage = New ServerMessage(Of DataLoadResponseMessage)(request).sendWithErrorHandler(True)

        ' A successful save has nothing to return, so the method simply exits. Only a failure
        ' raises an error.
        If response.operationSucceeded Then
            Exit Sub
        Else
            Throw New RecoverableException("Failed to save stock category discounts: " & response.errorMessage)
        End If
    End Sub

    ''' <summary>
    ''' Same object-data pattern as the discount load, keyed by
    ''' TRANSPORT_PRODUCT_BRAND_RESTRICTIONS.
    ''' </summary>
    Friend Function LoadProductRestrictions() As TransportClasses.TransportProductRestrictions
        Dim returnCode As TransportClasses.TransportProductRestrictions = Nothing

        Dim request As New DataLoadRequestMessage() With {
            .command = DataLoadCommands.LOAD_OBJECT_DATA,
            .objectName = ObjectsToBeLoaded.TRANSPORT_PRODUCT_BRAND_RESTRICTIONS
        }
        Dim response As DataLoadResponseMessage = New ServerMessage(Of DataLoadResponseMessage)(request).sendWithErrorHandler(True)

        ' Unlike the discount load, this starts from Nothing, so callers must handle a Nothing
        ' result when no object is stored. A failed reply always raises the error.
        If response.objectValue IsNot Nothing OrElse Not response.operationSucceeded Then
            If response.operationSucceeded Then
                ' Deserialized with the same shared JSON settings as the discounts. A stored
                ' literal null leaves returnCode as Nothing, just as when no object is stored.
                returnCode = Newtonsoft.Json.JsonConvert.DeserializeObject(Of TransportClasses.TransportProductRestrictions)(CStr(response.objectValue), AppEnvironment.JsonSettings)
            Else
                Throw New RecoverableException("Failed to load product brand restrictions: " & response.errorMessage)
            End If
        End If

        Return returnCode
    End Function

    ''' <summary>
    ''' Counterpart of LoadProductRestrictions. It sends the restrictions object as objectValue
    ''' under the same objectName, through SAVE_OBJECT_DATA.
    ''' </summary>
    Friend Sub SaveProductRestrictions(ByVal theProductBrandRestrictions As TransportClasses.TransportProductRestrictions)
        Dim request As New DataSaveRequestMessage() With {
            .command = DataLoadCommands.SAVE_OBJECT_DATA,
            .objectName = ObjectsToBeLoaded.TRANSPORT_PRODUCT_BRAND_RESTRICTIONS,
            .objectValue = theProductBrandRestrictions
        }
        Dim response As DataLoadResponseMessage = New ServerMessage(Of DataLoadResponseMessage)(request).sendWithErrorHandler(True)

        ' As with the discount save, success exits with no value, and a failed reply raises
        ' RecoverableException with the server's message appended.
        If response.operationSucceeded Then
            Exit Sub
        Else
            Throw New RecoverableException("Failed to save product brand restrictions: " & response.errorMessage)
        End If
    End Sub

End Module
