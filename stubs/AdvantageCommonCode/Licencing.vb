' Stand-in for the maker's licensing library (not served). Every check stays in force: with no
' key the program runs on the default licence in demo mode; a key cannot be verified here, so
' checkLicence fails for it; the licence server always refuses.
Namespace AdvantageCommonCode

    Public Module Licencing

        Public Enum ProgramTab
            None = 0
            Accounting = 1
            Vertical = 2
            BulkInvoicing = 3
            JOURNAL_ENTRY = 4
            Main = 5
            OUTSTANDING_REPORTS = 6
            __None = 7
        End Enum

        Public Enum OperationId
            map_cancel_service = 1
            Parameters = 2
            VIEW_OR_CHANGE_SETTINGS = 3
            SageGeneralLedgerTransfer = 16
            SageDeleteDocByCode = 17
            SageTransaction = 22
            SageInventoryRepricing = 23
            SageTaxTableUpdate = 25
            SageACHGBA = 26
            MonitorOutstandingInvoices = 34
            SageCustomerBatchDellAndCrt = 38
            SALES_ASSISTANT_INVOICES = 39
            SALES_ASSISTANT_SALES_ORDERS = 40
            SVSwitchDefaultPhaseTask = 44
            SVStagedLabourEntry = 46
            SVStockOutItemOrder = 47
            _PURCHASE_ORDERS = 55
            Consolidated_Billing = 73
            Consolidated_Billing_Detailed = 74
            JOURNAL_ENTRY = 108
            ProjectCostReport = 114
            AddQuote = 116
            RefreshMaterial = 117
            ProcessInvoicesForBonus = 129
            AutoAuth = 200
            BackupService
            BulkInvoicing
            COMPANY_BROADCAST_POPUP
            COMPANY_BROADCAST_POPUP_COMPANY_TYPE
            COMPANY_CONTROLS_BUSINESS_PERMITS
            COMPANY_CONTROLS_MULTI_LOCATION
            COMPANY_MAILING_LABELS
            COMPANY_TASK_TRACKER
            CRMSTARTUP
            CrmTestSetup
            FileConversion_SageAccountsData
            JOB_QUOTES
            MACHINE_CALENDARS
            PrestaShopAPI
            Purchase_AddLineItemsToPurchase
            QUEUE_OFFLINE_ADDRESS
            QUEUE_OFFLINE_DATA
            SVArtwork
            TALLEREX_PURCHASE_ORDER_INTEGRATION
            WORKORDER_BASIC
            __InvoiceraIntegrationBypassSwitch
            bomExplorer
            productFilters
            sales_assistant_create_enquiries
            sales_assistant_enquiries
            sales_assistant_midmarket
            sales_assistant_view_enquiries_only
            viewLog
            CrmShippingNotes
            FieldNameDump
            TransactionMatching
            TransactionImport
            AccountsServiceStatus
            AddressServiceStatus
            BackupServiceStatus
            CrmServiceStatus
            PackageServiceStatus
            WorkflowServiceStatus
            ServiceStatusViewer
            AccountsUpdate
            CrmDataMigration
            CrmSpreadsheetImport
            ImportDeliveryAddresses
            RestrictProducts
            ReplaceProductCode
            CrmBulkCodeChange
            CrmCustomerExport
            CrmCustomerImport
            DataEditor
            TransactionEditor
            TransactionDeleter
            FixedAssetRegister
            CustomerInvoiceList
            SupplierInvoiceList
            DataSearcher
            CheckDataReport
            FinancialYearMigration
            PriorYearForecast
            YearEndFundDeptFix
            LedgerTools
            SalesInvoiceExport
            InvoiceFileImport
            OnlineInvoicing
            NominalCodeEdit
            NominalCodeMerge
            DepartmentCodeEdit
            DepartmentCodeMerge
            CodeListEdit
            MergeProductCodes
            ChangeStockCodes
            ChangeSupplierCodes
            MergeSupplierCodes
            RemoveDuplicateCustomers
            MergeCustomers
            ProjectReports
            ProjectEditor
            CommissionStatements
            Payslips
            PayrollExporter
            PurchaseOrderTotals
            CustomerAnalysis
            CostingTimesheetSync
            StockOrderExport
            CreditLimitNotifications
        End Enum

        ''' <summary>The product packages the licence holds; the default licence holds none.</summary>
        Public ReadOnly productList As New List(Of Integer)

        ''' <summary>Every operation with the product tab its button is shown on.</summary>
        Public ReadOnly operationList As List(Of Operation) = BuildOperationList()

        Private Function BuildOperationList() As List(Of Operation)
            Dim list As New List(Of Operation)
            For Each id As OperationId In [Enum].GetValues(GetType(OperationId))
                Dim name = id.ToString()
                Dim onVertical = name.StartsWith("SV") OrElse name.StartsWith("Crm", StringComparison.OrdinalIgnoreCase)
                list.Add(New Operation With {.id = id, .tab = If(onVertical, ProgramTab.Vertical, ProgramTab.Accounting), .name = name, .helpLink = name})
            Next
            Return list
        End Function

        Public NotInheritable Class Operation
            Public Property id As OperationId
            Public Property tab As ProgramTab
            Public Property name As String = String.Empty
            Public Property helpLink As String = String.Empty

            ''' <summary>The listed operation, or an empty one (id 0) when nothing is chosen.</summary>
            Public Shared Function getOperationById(id As OperationId) As Operation
                Return If(operationList.FirstOrDefault(Function(o) o.id = id), New Operation())
            End Function
        End Class

        Public NotInheritable Class User
            Public Property id As Integer
            Public Property name As String = String.Empty
            Public Property emailAddress As String = String.Empty
            Public Property password As String = String.Empty
        End Class

        Public NotInheritable Class LicencedModule
            Public Property id As Integer
        End Class

        Public NotInheritable Class ProductAction
            Public Enum ProductActions
                DeleteAttachmentFromDocument
                INVOICE_APPROVAL
                ORDER_DOCUMENT_ATTACHMENTS
                PURCHASES_COPY_PURCHASE_ORDER
                PURCHASES_CURRENCY_SUPPLIER
                PURCHASE_ORDER_APPROVAL
                cancelPurchaseOrder
            End Enum
        End Class

        Public NotInheritable Class Licence
            Private Shared current As Licence
            Private Shared unverifiedKey As Boolean
            Private Shared ReadOnly currentUser As New User()

            Public Property company As String = String.Empty
            Public ReadOnly Property licencedModules As New List(Of LicencedModule)
            ''' <summary>The default licence is the only one this stand-in can hold, and it is a demo.</summary>
            Public ReadOnly Property isDemo As Boolean = True

            Public Shared Sub setupDefaultLicence(caption As String)
                current = New Licence()
                unverifiedKey = False
            End Sub

            ''' <summary>No key gives the default licence; any key is kept as unverified, and checkLicence refuses it.</summary>
            Public Shared Sub setupLicence(key As String, caption As String, silent As Boolean, owner As Object, forceDownload As Boolean)
                setupDefaultLicence(caption)
                unverifiedKey = Not String.IsNullOrEmpty(key)
            End Sub

            Public Shared Sub downloadLatestLicence(email As String, password As String, logPath As String, caption As String, silent As Boolean, force As Boolean)
                Throw New Net.WebException("The licence server refused the request.")
            End Sub

            Public Shared Sub checkLicence(logPath As String, caption As String)
                If current Is Nothing Then setupDefaultLicence(caption)
                If unverifiedKey Then Throw New FatalException("The licence key could not be verified.")
            End Sub

            Public Shared Function getLicence() As Licence
                Return current
            End Function

            Public Shared Function getUser() As User
                Return currentUser
            End Function

            Public Shared Function getSerialNumber(version As Integer) As String
                Return String.Empty
            End Function

            Public Shared Function getActivationKey(version As Integer) As String
                Return String.Empty
            End Function

            Public Function isProductSectionLicensed(tab As ProgramTab) As Boolean
                Return tab = ProgramTab.Accounting OrElse tab = ProgramTab.Vertical
            End Function

            Public Function isOperationLicensed(operation As Operation) As Boolean
                Return operation IsNot Nothing AndAlso operation.id <> 0
            End Function

            Public Function isActionLicensed(action As ProductAction.ProductActions) As Boolean
                Return True
            End Function
        End Class


        ''' <summary>The caption of the common message boxes.</summary>
        Public Const DISPLAY_ERROR As String = "Message"

    End Module

End Namespace
