''' <summary>
''' The program's shared enumerations and settings keys.
''' </summary>
Public NotInheritable Class Constants

    ''' <summary>Which accounts data a session or a list works on.</summary>
    ''' <summary>The status of a customer account; OK lets documents be raised without a warning.</summary>
    Public Enum CustomerAccountStatusEnum
        OK
    End Enum

    Public Enum AccountFilter
        None
        All
        Standard
        __MainProducts
        Accounts
        AlternateCompany
        andExclusiveIfNecessary
        cinCurrentData
        cinLog
        Concurrent
        Current
        CurrentCompany
        Customer
        DataSearcher
        DEPARTMENTS
        email
        Exclusive
        EXCLUSIVE_ACCESS
        InvoiceraIntegration
        Journal
        LOCK_FOR_VIEWING_ONLY
        Main
        MaterialsForecast
        Merge
        MergeAccounts
        MergeCodes
        MergeProducts
        MergeTransactions
        MetaCodes
        MSAdmin
        MULTIPLE
        NOMINAL_CODES
        Nominal_Journal
        NominalMerge
        nominalParameter
        Offline
        OPEN_FOR_MODIFY
        PRODUCT_TOOLS
        ProductCodes
        ProductionLive
        PURCHASE_ORDER
        PurchaseLedger
        RemoveDuplicates
        ReportConnection
        Sales
        SalesLedger
        SalesTransactions
        setupNoCheck
        setupNormal
        [SINGLE]
        STK
        Stock
        StockItems
        Supplier
        Suppliers
        UserConnection
        YearEnd
    End Enum

    Public Enum OpenStatus
        All
        Open
    End Enum

    Public Enum AuditAction
        Customer
        Department
        DOC_SERVER_01
        INVOICE_CUSTOMER
        INVOICE_SUPPLIER
        NominalCodeAmended
        product
        Purchase_Credit
        Purchase_Invoice
        Purchase_Order
        Sales_Credit
        Sales_Invoice
        Sales_Order
        Suppliers
    End Enum

    ''' <summary>The accounts product edition the data object reports.</summary>
    Public Enum ValidationFlags
        Standard
        Professional
        Essentials
        Accountant
        Plus
        ' the user roles the BOM explorer tests
        FULL_ACCESS
        ADMINISTRATOR
    End Enum

    ''' <summary>How records are looked up and what a change message does.</summary>
    Public Enum MessageKind
        ' The callers' names for the searches: one record by its key field; every record whose
        ' field holds the value (or, for the all-fields name, matches each entry's pattern), read in
        ' batches or by walking the object; or the records a mapped index names.
        KeySearch = 0
        None = KeySearch
        Exact = KeySearch
        Update = KeySearch
        BatchSearch = 1
        Detail = BatchSearch
        Ledger = BatchSearch
        Multiple = BatchSearch
        Rename = BatchSearch
        RenameAll = BatchSearch
        [Single] = BatchSearch
        FullScan = 2
        Header = FullScan
        IndexedSearch = 3
        Index = IndexedSearch
        Merge = IndexedSearch
        KeyedSearch = 4
    End Enum

    ''' <summary>How a record of the accounts is opened for the late-bound helpers: to read it or to change it.</summary>
    Public Enum LookupMode
        Read
        ByKey = Read
        sdoRead = Read
        FindOnly = Read
        View = Read
        sdoDistinctRead = Read
        Edit
        Primary = Edit
        Standard = Edit
        sdoReadWrite = Edit
    End Enum

    ''' <summary>What a wizard's code list or merge list shows and is used for.</summary>
    Public Enum FormMode
        Edit
        BOTH = Edit
        Selection
        Merge
        MERGE_DEPARTMENTS = Merge
        mbVan = Merge
        mnProductCodes
        STOCK_CODE_CHANGE
        AccountRefAndName
    End Enum

    ''' <summary>The databases kept beside the accounts.</summary>
    Public NotInheritable Class DBNames
        Public Const ECOMMERCE_EXTENDED As String = "ECOMMERCE_EXTENDED"
    End Class

    ''' <summary>A line break in a message; a grid check box cell's ticked value as text.</summary>
    Public Const CR As String = vbCrLf
    Public Const YES_LONG As String = CB.YES

    ''' <summary>An accounts flag field's two values.</summary>
    Public Enum BinaryState
        FALSE_VALUE = 0
        TRUE_VALUE = 1
    End Enum

    ''' <summary>A grid check box cell's value as text.</summary>
    Public NotInheritable Class CB
        Public Const YES As String = "True"
        Public Const NO As String = "False"
    End Class

    ''' <summary>How a record's field is reached: by index, key, record or report, alone or split.</summary>
    Public Enum FieldKind
        Indexed
        IndexedSplit
        Keyed
        KeyedSplit
        Record
        RecordSplit
        Report
        ReportSplit
    End Enum

    ''' <summary>Who a CRM log-on runs for: failures of a batch run (the background shipping import among them) go to its log file, the others to the user.</summary>
    Public Enum AccessLevel
        None
        INTERACTIVE
        BATCH_PROCESS
        Shipping = BATCH_PROCESS
        Standard = INTERACTIVE
    End Enum

    ''' <summary>How a data file of the accounts is opened.</summary>
    Public Enum LockMode
        None
        EXCLUSIVE
    End Enum

    ''' <summary>The number sequences kept in the accounts' table metadata.</summary>
    Public Enum SequenceType
        None
    End Enum

    ''' <summary>Whether matched records are searched again or only reported.</summary>
    Public Enum ResultKind
        Search
        Print
    End Enum

    ''' <summary>The separator of an item number's parts.</summary>
    Public Const FullStop As String = "."

    ''' <summary>The outstanding-invoice monitor's settings: the invoice day of the month, and the dates the last invoice and statement runs are counted from.</summary>
    Friend Shared ReadOnly settingInvoiceDayofMonth As String = StringTable.GetString(-1251642061)
    Friend Shared ReadOnly cJobAttn As String = StringTable.GetString(-1251642218)
    Friend Shared ReadOnly cJobAttnTo As String = StringTable.GetString(-1251642248)

    ''' <summary>The accounts tables the program queries.</summary>
    Friend NotInheritable Class Tables
        Friend Shared ReadOnly Headers As String = StringTable.Lookup(-1251491153)
    End Class

    ''' <summary>Keys of the program's own settings.</summary>
    ' ---- Online-invoicing integration settings and the mark of the accounts it creates ----
    Public Const INVOICERA_SERVICE_URL As String = "INVOICERA_SERVICE_URL"
    Public Const INVOICERA_SECRET_ACCESS_TOKEN As String = "INVOICERA_SECRET_ACCESS_TOKEN"
    Public Const ENABLE_INVOICERA_INTEGRATION_FOR_READ_ONLY As String = "ENABLE_INVOICERA_INTEGRATION_FOR_READ_ONLY"
    Public Const HALT_INTEGRATION_WHEN_ERROR As String = "HALT_INTEGRATION_WHEN_ERROR"
    Public Const DEFAULT_NOMINAL_CODE As String = "DEFAULT_NOMINAL_CODE"
    Public Const DEFAULT_NOMINAL_CODE_WITH_ITEM_NAME As String = "DEFAULT_NOMINAL_CODE_WITH_ITEM_NAME"
    Public Const ACCOUNT_CHAR_INVOICERA As String = "-"
    ' ---- end ----

    Public NotInheritable Class Settings
        Public Const LOG_LEVEL As String = "LOG_LEVEL"
        ' ---- Invoice file import ----
        Public Const CARRIAGE_NOMINAL_CHARGE_CODE As String = "CARRIAGE_NOMINAL_CHARGE_CODE"
        Public Const EMAIL_IMPORTED_INVOICES As String = "EMAIL_IMPORTED_INVOICES"
        Public Const DEFAULT_PRODUCT_NOMINAL_CODE As String = "DEFAULT_PRODUCT_NOMINAL_CODE"
        Public Const DEFAULT_PRODUCT_DEPARTMENT As String = "DEFAULT_PRODUCT_DEPARTMENT"
        ' ---- end ----
        Public Const SAGE_USER_FOLDER As String = "SAGE_USER_FOLDER"
    End Class

    ' ---- The purchase-order control's names ----

    Public Const commaSeperator As String = ","
    ''' <summary>The order browser's choice that lists every user's orders.</summary>
    Public Const pleaseSelectString As String = "I am the PO Approver for all Teams"

    Public NotInheritable Class POStatus
        Public Const open As String = PurchaseOrderFunctions.PurchaseOrderConstants._ORDER_STATUS_AUTHORISED
        Public Const cancelled As String = PurchaseOrderFunctions.PurchaseOrderConstants._ORDER_STATUS_CANCELLED
        Public Const partDelivered As String = " (part delivered)"
    End Class

    ''' <summary>The order browser's user choices.</summary>
    Public NotInheritable Class AllowedUsers
        Public Const everyUser As String = "all"
        Public Const AuthorisationGroup As String = "Any expenses created by my team"
        Public Const Team As String = "Only those expenses needing my approval"
    End Class

    ''' <summary>The actions an order's right-click menu may offer.</summary>
    Public NotInheritable Class PermittedActions
        Public Const createNewQuoteCopy As String = "openOrExportPdf"
        Public Const createNewQuote As String = "emailToMe"
        Public Const emailExternal As String = "emailToSupplier"
        Public Const cancelPurchaseOrder As String = "cancel"
        Public Const uncancelQuote As String = "uncancel"
        Public Const createDeliveryRecord As String = "delivery"
        Public Const editOrder As String = "edit"
    End Class

    Public NotInheritable Class AuthStatus
        Public Const Updated As String = "Updated"
    End Class

    Public NotInheritable Class PurchaseOrder
        Public Const abbrev As String = "PO"
    End Class

    Public NotInheritable Class NumericFormatting
        Public Const currency As String = "#,##0.00"
    End Class

    Public NotInheritable Class Currency
        Public Const codeDivider As String = " "
    End Class

    Public NotInheritable Class DateFormat
        Public Const ShortDate As String = "dd/MM/yyyy"
    End Class

    ''' <summary>The profit and loss categories of a chart of accounts, in the order the reports list them.</summary>
    Public Enum NominalCategory
        Sales
        Purchases
        DirectExpenses
        Overheads
    End Enum

End Class
