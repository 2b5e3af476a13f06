''' <summary>
''' The messages that load reference data from the maker's server and save objects on it.
''' </summary>
Public Module DataLoadFunctions

    ''' <summary>The server's load and save commands.</summary>
    Public NotInheritable Class DataLoadCommands
        ''' <summary>
        ''' Each command's value is its own name, sent as the request's command; the reply to
        ''' LOAD_ACCOUNT_STAT_DETAILS comes back in theSetupData, read by LoadSetupData.
        ''' </summary>
        Public Const LOAD_ACCOUNT_STAT_DETAILS As String = "LOAD_ACCOUNT_STAT_DETAILS"
        Public Const LOAD_ALL_CHARITY_FUNDS As String = "LOAD_ALL_CHARITY_FUNDS"
        Public Const LOAD_ALL_COST_CODES As String = "LOAD_ALL_COST_CODES"
        Public Const LOAD_ALL_CURRENCIES As String = "LOAD_ALL_CURRENCIES"
        Public Const LOAD_ALL_CUSTOMERS As String = "LOAD_ALL_CUSTOMERS"
        Public Const LOAD_ALL_DEPARTMENT_CODES As String = "LOAD_ALL_DEPARTMENT_CODES"
        Public Const LOAD_ALL_NOMINAL_CODES As String = "LOAD_ALL_NOMINAL_CODES"
        Public Const LOAD_ALL_PRICES As String = "LOAD_ALL_PRICES"
        Public Const LOAD_ALL_PRICE_LISTS As String = "LOAD_ALL_PRICE_LISTS"
        Public Const LOAD_ALL_PRODUCT_CODES As String = "LOAD_ALL_PRODUCT_CODES"
        Public Const LOAD_ALL_PROJECTS As String = "LOAD_ALL_PROJECTS"
        Public Const LOAD_ALL_STOCK_CATEGORIES As String = "LOAD_ALL_STOCK_CATEGORIES"
        Public Const LOAD_ALL_SUPPLIER_CODES As String = "LOAD_ALL_SUPPLIER_CODES"
        ''' <summary>
        ''' The reply to this command is read from the response's taxCodes field by LoadTaxCodes.
        ''' </summary>
        Public Const LOAD_ALL_TAX_RATES As String = "LOAD_ALL_TAX_RATES"
        Public Const LOAD_COMPANY_ADDRESSES As String = "LOAD_COMPANY_ADDRESSES"
        Public Const LOAD_CUSTOMERS_BY_FILTER As String = "LOAD_CUSTOMERS_BY_FILTER"
        Public Const LOAD_CUSTOMER_ADDRESSES As String = "LOAD_CUSTOMER_ADDRESSES"
        ''' <summary>
        ''' This is sent with an objectName, and the stored object comes back as JSON text in
        ''' objectValue.
        ''' </summary>
        Public Const LOAD_OBJECT_DATA As String = "LOAD_OBJECT_DATA"
        Public Const LOAD_PROJECT_STATUSES As String = "LOAD_PROJECT_STATUSES"
        Public Const LOAD_SALES_ORDERS_FOR_YOUR_REPS As String = "LOAD_SALES_ORDERS_FOR_YOUR_REPS"
        Public Const LOAD_SUPPLIER_ADDRESSES As String = "LOAD_SUPPLIER_ADDRESSES"
        Public Const LOAD_UNPAID_INVOICES_FOR_YOUR_REPS As String = "LOAD_UNPAID_INVOICES_FOR_YOUR_REPS"
        ''' <summary>
        ''' This goes in a DataSaveRequestMessage rather than a load request, but its reply is still
        ''' read as a DataLoadResponseMessage.
        ''' </summary>
        Public Const SAVE_OBJECT_DATA As String = "SAVE_OBJECT_DATA"
    End Class

    ''' <summary>The names objects are saved and loaded under.</summary>
    Public NotInheritable Class ObjectsToBeLoaded
        ''' <summary>
        ''' Each name is used by both a load and a save, so what one saves the other reads back only
        ''' while they use the same constant.
        ''' </summary>
        Public Const TRANSPORT_PRODUCT_BRAND_RESTRICTIONS As String = "TRANSPORT_PRODUCT_BRAND_RESTRICTIONS"
        Public Const TRANSPORT_STOCK_CATEGORY_DISCOUNTS As String = "TRANSPORT_STOCK_CATEGORY_DISCOUNTS"
    End Class

    ''' <summary>
    ''' CONTAINED_IN is the only rule kind there is.
    ''' </summary>
    Public Enum RestrictionRuleType
        CONTAINED_IN
    End Enum

    ''' <summary>Keeps only the records whose named field holds one of the values.</summary>
    Public Class RestrictionRules
        ''' <summary>
        ''' LoadSupplierCodes and LoadProjects send these rules in the request's
        ''' dataRestrictionRules.
        ''' </summary>
        Public fieldName As String
        Public ruleType As RestrictionRuleType
        Public fieldValues As List(Of String)
    End Class

    ''' <summary>
    ''' Each loader sets only the fields its command uses, and the rest keep their defaults of
    ''' Nothing, False or 0.
    ''' </summary>
    Public Class DataLoadRequestMessage
        Public command As String
        Public objectName As String
        Public accountRef As String
        Public dataRestrictionRules As RestrictionRules
        Public includeCustomersWithOutstandingInvoices As Boolean
        Public includeCustomersWithNoOutstandingInvoices As Boolean
        Public includeSpecialProducts As Boolean
        Public includeLineItems As Boolean
        ''' <summary>
        ''' listSize rows are taken from listOffset for unpaid invoices and sales orders, and the
        ''' reply's moreDataAvailable says whether further pages remain.
        ''' </summary>
        Public listSize As Integer
        Public listOffset As Integer
        Public listSortBy As String
        Public listOrderByDirection As String
    End Class

    Public Class DataSaveRequestMessage
        Public command As String
        Public objectName As String
        ''' <summary>
        ''' This holds the object itself, whereas the load reply's objectValue is JSON text read
        ''' through CStr.
        ''' </summary>
        Public objectValue As Object
    End Class

    ''' <summary>
    ''' One reply class serves every command: a loader reads only the field its command fills, and
    ''' only when operationSucceeded; otherwise errorMessage goes into a RecoverableException.
    ''' </summary>
    Public Class DataLoadResponseMessage
        Public operationSucceeded As Boolean
        Public errorMessage As String
        ''' <summary>
        ''' The paged loads pass this to their caller only when updateList is False.
        ''' </summary>
        Public moreDataAvailable As Boolean
        ''' <summary>
        ''' When this is Nothing, the discount load returns an empty instance, but the restriction
        ''' load returns Nothing.
        ''' </summary>
        Public objectValue As Object
        Public customers As List(Of CustomerFunctions.Customer)
        Public ccCustomers As List(Of CreditControllerFunctions.CcCustomer)
        Public products As List(Of ProductFunctions.ProductCode)
        Public stockCategories As List(Of ProductFunctions.StockCategory)
        Public supplierCodes As List(Of SupplierFunctions.SupplierCode)
        Public nominalCodes As List(Of NominalFunctions.NominalCode)
        Public departmentCodes As List(Of DepartmentFunctions.DepartmentCode)
        Public projectCodes As List(Of ProjectFunctions.Project)
        Public projectStatuses As List(Of ProjectFunctions.ProjectStatus)
        Public costCodes As List(Of CostCodeFunctions.CostCode)
        Public charityFunds As List(Of CharityFundFunctions.CharityFund)
        Public theSetupData As SetupDataFunctions.SetupData
        Public priceLists As List(Of ProductFunctions.PriceList)
        Public prices As List(Of ProductFunctions.Price)
        Public currencies As List(Of CurrencyFunctions.Currency)
        Public taxCodes As List(Of TaxFunctions.TaxCode)
        Public companyAddresses As List(Of AddressFunctions.SageAddress)
        ''' <summary>
        ''' When an accountRef was sent, this holds that account's addresses, which are added;
        ''' without one, it replaces all customer addresses.
        ''' </summary>
        Public customerAddresses As List(Of AddressFunctions.SageAddress)
        Public supplierAddresses As List(Of AddressFunctions.SageAddress)
        Public invoices As List(Of SalesInvoiceFunctions.Invoice)
        Public salesOrders As List(Of SalesOrderFunctions.SalesOrder)
    End Class

End Module
