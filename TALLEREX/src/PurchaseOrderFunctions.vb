Imports TALLEREX.Constants

''' <summary>
''' The purchase orders.
''' </summary>
Public Module PurchaseOrderFunctions

    ''' <summary>What happened to a purchase order document.</summary>
    Public Enum PurchaseOrderDocumentType
        NEW_PO
        UPDATED
        CANCELLED
    End Enum

    ''' <summary>A purchase order.</summary>
    <Serializable>
    Public Class PurchaseOrder
        Inherits LedgerDocumentFunctions.LedgerDocument

        ''' <summary>The accounts' purchase orders numbered after the one given, each with its lines.</summary>
        Friend Shared Function loadPurchaseOrders(ByVal afterOrderNumber As Integer) As List(Of PurchaseOrder)
            ' The read is forced (reload True), so the shared cache is replaced before filtering.
            ' Only orders numbered strictly above the argument pass: afterOrderNumber 100 keeps
            ' 101 onward, and 0 drops every order still numbered 0. The returned list is new, but
            ' it holds the cached order objects themselves.
            Dim orders = getPurchaseOrders(AccountFilter.All, True, OpenStatus.All).Where(Function(o) o.ORDER_NUMBER > afterOrderNumber).ToList()
            ' All purchase-order line items are read in one call and matched to their orders in
            ' memory below, instead of one read per order.
            Dim lines = LineItemFunctions.LineItem.getLineItems(LedgerDocumentFunctions.SageDocumentType.PURCHASE_ORDER, AccountFilter.All, True)
            For Each order In orders
                ' Lines are matched only by ORDER_NUMBER, so an order with no matching lines gets
                ' an empty list, never Nothing. Because the orders are the cached objects, this
                ' also replaces lineItems on the cache.
                order.lineItems = lines.Where(Function(l) l.ORDER_NUMBER = order.ORDER_NUMBER).ToList()
            Next
            Return orders
        End Function


        ' The order as the purchase-order server keeps it.
        Public poStatus As String = String.Empty
        Public previousPoStatus As String = String.Empty
        Public poGuid As String = String.Empty
        Public awaitingAuthorisationInGroup As Integer
        Public originalAuthorisationInGroup As Integer
        Public raisedByName As String = String.Empty
        Public raisedByEmailAddress As String = String.Empty
        Public isAdminEdit As Boolean
        Public reapprovalRequired As Boolean
        Public approvalMessage As String
        Public rejectionMessage As String
        ''' <summary>
        ''' authorisations starts as an empty list, but deliveries, approvalMessage,
        ''' rejectionMessage and supplierInvoices start as Nothing. The methods below read
        ''' authorisations and lineItems through If(..., New List), so a Nothing list counts as
        ''' empty there.
        ''' </summary>
        Public authorisations As New List(Of PurchaseOrderAuthorisation)
        Public deliveries As List(Of PoDelivery)
        ' ---- The ledger document editor's order fields ----
        Public Sub New()
            ' Each new order marks itself as a purchase order in the inherited documentType, the
            ' same SageDocumentType passed when its line items are read and written.
            documentType = LedgerDocumentFunctions.SageDocumentType.PURCHASE_ORDER
        End Sub
        Public orderComplete As Boolean
        Public supplierInvoices As List(Of Object)
        Public STATUS As Integer
        Public EMAILED As Integer
        Friend Function Clone() As Object
            ' CommonHelpers.DeepClone is given the whole order. PurchaseOrderAuthorisation,
            ' PoDelivery and PoDeliveryLine, the types held in the order's own lists, are marked
            ' Serializable like the order.
            Return CommonHelpers.DeepClone(Me)
        End Function

        ''' <summary>The order of that id in the list; none throws PurchaseOrderListMissingItemException.</summary>
        Friend Shared Function findPurchaseOrderByIdInList(list As List(Of PurchaseOrder), id As Integer) As PurchaseOrder
            ' A Nothing list is treated as empty, so the method throws rather than returning
            ' Nothing. When ids repeat, the first in list order wins.
            Dim po = If(list, New List(Of PurchaseOrder)).FirstOrDefault(Function(o) o.id = id)
            If po Is Nothing Then Throw New PurchaseOrderListMissingItemException("There is no purchase order " & id & " in the list.")
            Return po
        End Function

        ''' <summary>Whether the order is part delivered: something delivered, and some line not fully.</summary>
        Friend Function hasOutstandingItems() As Boolean
            ' Both conditions must hold. With lines ordered 10 and 5 and delivered 10 and 0, the
            ' result is True. With nothing delivered yet, or every line delivered in full, it is
            ' False. A Nothing or empty lineItems makes the first Any False, and AndAlso then
            ' never reaches the second.
            Return If(lineItems, New List(Of LineItemFunctions.LineItem)).Any(Function(l) l.QTY_DELIVERED < l.QTY_ORDER) AndAlso lineItems.Any(Function(l) l.QTY_DELIVERED > 0)
        End Function

        Friend Function hasPrepayItems() As Boolean
            ' A Nothing or empty lineItems gives False.
            Return If(lineItems, New List(Of LineItemFunctions.LineItem)).Any(Function(l) l.isPrepayItem)
        End Function

        ''' <summary>The names (or initials) of those who approved the order, or only the last of them.</summary>
        Friend Function getApproverList(scope As PurchaseOrderAuthorisation.ApproverScope, format As PurchaseOrderAuthorisation.ApproverNameFormat) As String
            ' Authorisations keep their list order. Only entries whose status is exactly the
            ' literal "Approved" count, compared case-sensitively.
            Dim approvals = If(authorisations, New List(Of PurchaseOrderAuthorisation)).Where(Function(a) a.status = "Approved").ToList()
            ' Skipping all but the last keeps only the latest approval in list order. With three
            ' approvals it skips two; with none it skips zero, and the method returns an empty
            ' string.
            If scope = PurchaseOrderAuthorisation.ApproverScope.finalApprover Then approvals = approvals.Skip(Math.Max(0, approvals.Count - 1)).ToList()
            ' Initials take the first character of each space-separated word as it stands, without
            ' changing case. Approvers named "Xa Yb" and "zc wd" give "XY, zw", and a Nothing name
            ' gives an empty entry between the commas.
            Return String.Join(", ", approvals.Select(Function(a) If(format = PurchaseOrderAuthorisation.ApproverNameFormat.initials, String.Concat(If(a.name, String.Empty).Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(w) w(0))), a.name)))
        End Function

        ''' <summary>Who last approved or rejected the order.</summary>
        Friend Function getFinalApproverOrRejecter() As String
            ' The latest entry in list order that is either "Approved" or the rejected status
            ' wins, so a later rejection hides earlier approvals. Timestamps are not consulted.
            Dim decision = If(authorisations, New List(Of PurchaseOrderAuthorisation)).LastOrDefault(Function(a) a.status = "Approved" OrElse a.status = PurchaseOrderConstants._ORDER_STATUS_REJECTED)
            ' With no approval or rejection the result is an empty string; an entry whose name is
            ' Nothing returns Nothing.
            Return If(decision Is Nothing, String.Empty, decision.name)
        End Function

        ''' <summary>Y when the order has been given its accounts order number, else N.</summary>
        Friend Function getPostedCodeInitial() As String
            ' Only ORDER_NUMBER is read, not POSTED_CODE. Any non-zero number, including a
            ' negative one, gives "Y".
            Return If(ORDER_NUMBER <> 0, "Y", "N")
        End Function

        ''' <summary>
        ''' This is the shared cache behind getPurchaseOrders. Every caller receives this same list
        ''' instance, and each read replaces it with a new list rather than refilling it.
        ''' </summary>
        Private Shared purchaseOrderRecords As New List(Of PurchaseOrder)

        ''' <summary>The purchase orders, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getPurchaseOrders(ByVal filter As AccountFilter, ByVal reload As Boolean, ByVal status As OpenStatus) As List(Of PurchaseOrder)
            ' A read that returns no rows leaves the cache empty, so the next call reads the table
            ' again even without reload.
            If reload OrElse purchaseOrderRecords.Count = 0 Then purchaseOrderRecords = ReadTable(Of PurchaseOrder)(StringTable.Lookup(-1251488727))
            Return purchaseOrderRecords
        End Function

        ''' <summary>The PurchaseOrder records from record number start on.</summary>
        Friend Shared Function loadBatchFromSageFile(ByVal start As Integer) As SageDataBatch
            ' Reads through the same table-name lookup as getPurchaseOrders but leaves the shared
            ' cache untouched.
            Return ReadBatch(Of PurchaseOrder)(StringTable.Lookup(-1251488727), start)
        End Function


        Public POSTED_CODE As Integer
        Public DELIVERY_DATE As Date


        Friend Shared Function getPurchaseOrderByOrderNumber(ByVal orderNumber As Integer) As PurchaseOrder
            ' Uses the cache without forcing a read, so an order added since the last read is not
            ' found and the result is Nothing. An orderNumber of 0 returns the first cached order
            ' still numbered 0.
            Return getPurchaseOrders(AccountFilter.None, False, OpenStatus.All).FirstOrDefault(Function(o) o.ORDER_NUMBER = orderNumber)
        End Function

        ''' <summary>Writes the order back to the accounts (every field, whatever the mode).</summary>
        Friend Sub update(ByVal mode As UpdateMode)
            ' Writes through the inherited UpdateRecord, using the same table-name lookup used for
            ' reading.
            UpdateRecord(StringTable.Lookup(-1251488727))
        End Sub

        ''' <summary>Writes the order and its line items back to the accounts.</summary>
        Friend Sub insertOrUpdatePo()
            ' The header is written before the lines. An exception while writing a line leaves the
            ' header and any earlier lines already written.
            update(UpdateMode.Full)
            For Each item In lineItems
                item.updateLineItem(LedgerDocumentFunctions.SageDocumentType.PURCHASE_ORDER)
            Next
        End Sub

    End Class


    ''' <summary>How much of an order an update writes.</summary>
    ' ---- The purchase-order control's orders, teams, rights and settings, kept on the maker's server ----

    ''' <summary>The purchase-order server's command, object and status names.</summary>
    Public NotInheritable Class PurchaseOrderConstants
        ''' <summary>
        ''' These are Public Const values, which VB copies into the code of every caller at compile
        ''' time. Projects built separately from this one keep the old text until they are rebuilt.
        ''' </summary>
        Public Const _ACTION_GET_AUTH_GROUPS As String = "getAuthGroups"
        Public Const _ACTION_ADD_AUTH_GROUP As String = "addAuthGroup"
        Public Const _ACTION_UPDATE_AUTH_GROUP As String = "updateAuthGroup"
        Public Const _ACTION_DELETE_AUTH_GROUP As String = "deleteAuthGroup"
        Public Const _ACTION_GET_USER_RIGHTS As String = "getUserRights"
        Public Const _ACTION_PROCESS_USER_LIMIT_LIST As String = "processUserLimitList"
        Public Const _SERVER_COMMAND_PROCESS_LIMIT_FOR_USER As String = "processLimitForUser"
        Public Const _ACTION_GET_POST_CLOSED_AMOUNTS As String = "getPostClosedAmounts"
        Public Const _ACTION_UPDATE_POST_CLOSED_AMOUNT As String = "updatePostClosedAmount"
        Public Const _ACTION_RESET_POST_CLOSED_AMOUNTS As String = "resetPostClosedAmounts"
        Public Const _ACTION_HANDLE_SETTINGS_OBJECT As String = "handleSettingsObject"
        Public Const _ACTION_WRITE_PURCHASE_ORDER As String = "writePurchaseOrder"
        Public Const _ACTION_ADMIN_PURCHASE_ORDER As String = "adminPurchaseOrder"
        Public Const _ACTION_DELETE_PURCHASE_ORDER As String = "deletePurchaseOrder"
        Public Const _ACTION_GET_PURCHASE_ORDERS As String = "getPurchaseOrders"
        Public Const _ACTION_GET_RECURRING_PURCHASE_ORDERS As String = "getRecurringPurchaseOrders"
        Public Const _ACTION_GET_OVERDUE_PURCHASE_ORDERS As String = "getOverduePurchaseOrders"
        Public Const _ACTION_ADD_PO_DELIVERY As String = "addPoDelivery"
        Public Const _ACTION_ADD_MEMORISED_PURCHASE_ORDER As String = "addMemorisedPurchaseOrder"
        Public Const _ACTION_UPDATE_MEMORISED_PURCHASE_ORDER As String = "updateMemorisedPurchaseOrder"
        Public Const _ACTION_UPDATE_RECURRENCE As String = "updateRecurrence"
        Public Const _ACTION_GET_PROJECT_COST_ANALYSIS As String = "getProjectCostAnalysis"
        Public Const _SERVER_COMMAND_GENERATE_PURCHASE_ORDER_PDF As String = "generatePurchaseOrderPdf"
        Public Const _SERVER_COMMAND_EMAIL_INTERNAL_PURCHASE_ORDER As String = "emailInternalPurchaseOrder"
        Public Const _SERVER_COMMAND_EMAIL_SUPPLIER_PURCHASE_ORDER As String = "emailSupplierPurchaseOrder"
        Public Const _SERVER_COMMAND_GET_EMAIL_TEMPLATE As String = "getEmailTemplate"
        Public Const _SERVER_COMMAND_SAVE_EMAIL_TEMPLATE As String = "saveEmailTemplate"
        ''' <summary>The settings objects are read under the names the settings screens save them under.</summary>
        Public Shared ReadOnly _OBJECT_NAME_SYSTEM_SETTINGS As String = StringTable.Lookup(-1251663444)
        ''' <summary>
        ''' Unlike the Const names around them, these two are ReadOnly fields resolved through
        ''' StringTable.Lookup when the class is first used. They cannot appear in Const
        ''' declarations or attribute arguments.
        ''' </summary>
        Public Shared ReadOnly _OBJECT_NAME_ACTUALS_PO_COSTS As String = StringTable.Lookup(-1251663421)
        Public Const _OBJECT_NAME_BUDGET As String = "budget"
        Public Const _ORDER_STATUS_AWAITING_AUTHORISATION As String = "Awaiting Authorisation"
        ''' <summary>
        ''' The authorised status is the text "Open", so comparisons for an authorised order use
        ''' this constant rather than the word "Authorised".
        ''' </summary>
        Public Const _ORDER_STATUS_AUTHORISED As String = "Open"
        Public Const _ORDER_STATUS_REJECTED As String = "Rejected"
        Public Const _ORDER_STATUS_CANCELLED As String = "Cancelled"
        Public Const _ORDER_STATUS_DELIVERED As String = "Delivered"
        ''' <summary>
        ''' Memorised appears in none of the PurchaseOrderStatusRules lists.
        ''' </summary>
        Public Const _ORDER_STATUS_MEMORISED As String = "Memorised"
        Public Const _COLUMN_NAME_ORDER_BY_RAISED_DATE As String = "ORDER_DATE"
        Public Const _ORDER_BY_DESCENDING As String = "desc"
        Public Const _AUTOMATED_PURCHASE_ORDER_TAG As String = "Raised by purchase order control"
    End Class

    ''' <summary>Which orders each status group holds.</summary>
    Public NotInheritable Class PurchaseOrderStatusRules
        ''' <summary>
        ''' Each list holds status strings from PurchaseOrderConstants, so membership tests are
        ''' exact, case-sensitive List.Contains comparisons against those texts.
        ''' </summary>
        Public Shared ReadOnly awaitingAuthosation As New List(Of String) From {PurchaseOrderConstants._ORDER_STATUS_AWAITING_AUTHORISATION}
        Public Shared ReadOnly checkedOutCodes As New List(Of String) From {PurchaseOrderConstants._ORDER_STATUS_AUTHORISED}
        Public Shared ReadOnly editableCodes As New List(Of String) From {PurchaseOrderConstants._ORDER_STATUS_AWAITING_AUTHORISATION, PurchaseOrderConstants._ORDER_STATUS_AUTHORISED, PurchaseOrderConstants._ORDER_STATUS_DELIVERED}
        Public Shared ReadOnly hasBeenSent As New List(Of String) From {PurchaseOrderConstants._ORDER_STATUS_AUTHORISED, PurchaseOrderConstants._ORDER_STATUS_DELIVERED}
        Public Shared ReadOnly ReceivableStatuses As New List(Of String) From {PurchaseOrderConstants._ORDER_STATUS_AUTHORISED}
        Public Shared ReadOnly _ORDER_STATUSES_STOPPING_EDIT As New List(Of String) From {PurchaseOrderConstants._ORDER_STATUS_DELIVERED, PurchaseOrderConstants._ORDER_STATUS_CANCELLED}
        ''' <summary>
        ''' Holds every order status constant except Memorised.
        ''' </summary>
        Public Shared ReadOnly orderStatuses As New List(Of String) From {PurchaseOrderConstants._ORDER_STATUS_AWAITING_AUTHORISATION, PurchaseOrderConstants._ORDER_STATUS_AUTHORISED, PurchaseOrderConstants._ORDER_STATUS_REJECTED, PurchaseOrderConstants._ORDER_STATUS_CANCELLED, PurchaseOrderConstants._ORDER_STATUS_DELIVERED}
    End Class

    ''' <summary>
    ''' Values rise from NONE (0) to ALL (4). A field of this type left without an initialiser reads
    ''' NONE.
    ''' </summary>
    Public Enum PurchaseOrderAccessLevel
        NONE
        OWN
        TEAM
        TEAMS_I_APPROVE
        ALL
    End Enum

    Public Enum PurchaseOrderApprovalAction
        APPROVAL
        REJECTION
    End Enum

    Public Enum PurchaseOrderTemplateTypes
        PDF
        COVERING_EMAIL
        INTERNAL_EMAIL
        LANDSCAPE_FLAG
    End Enum

    ''' <summary>
    ''' Full is the mode insertOrUpdatePo passes to PurchaseOrder.update.
    ''' </summary>
    Public Enum UpdateMode
        ADD
        UPDATE
        Full
        HeaderOnly
    End Enum

    Public Enum PocSystemSettingsActualsDateOption
        ORDER_DATE
        DELIVERY_DATE
        INVOICE_DATE
    End Enum

    Public Enum PocSystemSettingsRefOption
        ORDER_NUMBER
        SUPPLIER_REFERENCE
        INVOICE_REFERENCE
    End Enum

    ''' <summary>
    ''' Has the same members and values as PocSystemSettingsRefOption but is a distinct type, so
    ''' moving a value between the two goes through the underlying integer.
    ''' </summary>
    Public Enum PocSystemSettingsExRefOption
        ORDER_NUMBER
        SUPPLIER_REFERENCE
        INVOICE_REFERENCE
    End Enum

    Public Enum PocSystemSettingsPiDateOption
        ORDER_DATE
        DELIVERY_DATE
        TODAY
    End Enum

    ''' <summary>One approval, rejection or change of an order.</summary>
    <Serializable>
    Public Class PurchaseOrderAuthorisation
        ''' <summary>
        ''' getApproverList keeps every approval for allApprovers and only the last in list order
        ''' for finalApprover.
        ''' </summary>
        Public Enum ApproverScope
            allApprovers
            finalApprover
        End Enum

        ''' <summary>
        ''' With initials, getApproverList reduces each name to the first characters of its words.
        ''' </summary>
        Public Enum ApproverNameFormat
            fullName
            initials
        End Enum

        ''' <summary>
        ''' PurchaseOrder's approver methods compare status with the literal "Approved" and the
        ''' rejected constant. Entries with any other status are ignored by both methods.
        ''' </summary>
        Public status As String
        Public name As String
        Public emailAddress As String
        Public timestamp As Date
        Public message As String
    End Class

    ''' <summary>A member of an approval team who may approve its orders.</summary>
    Public Class PurchaseOrderAuthoriser
        Public name As String
        Public emailAddress As String

        Public Overrides Function ToString() As String
            ' A Nothing field concatenates as empty text, so an authoriser with neither value set
            ' shows as " ()".
            Return name & " (" & emailAddress & ")"
        End Function
    End Class

    ''' <summary>An approval team; orders above a team's limit go on to its parent team.</summary>
    Public Class PurchaseOrderAuthorisationGroup
        Public id As Integer
        Public name As String
        ''' <summary>
        ''' The parameterless constructor leaves parentGroupId at -1, while the other constructor
        ''' stores whatever the caller passes.
        ''' </summary>
        Public parentGroupId As Integer = -1
        Public authorisers As New List(Of PurchaseOrderAuthoriser)

        Public Sub New()
        End Sub

        Public Sub New(id As Integer, name As String, parentGroupId As Integer, authorisers As List(Of PurchaseOrderAuthoriser))
            Me.id = id
            Me.name = name
            Me.parentGroupId = parentGroupId
            ' The caller's list object is stored as is, so later changes the caller makes to that
            ' list show here too.
            Me.authorisers = authorisers
        End Sub

        Friend Shared Function getGroupById(groups As List(Of PurchaseOrderAuthorisationGroup), id As Integer) As PurchaseOrderAuthorisationGroup
            Dim group = If(groups, New List(Of PurchaseOrderAuthorisationGroup)).FirstOrDefault(Function(g) g.id = id)
            ' Throws RecoverableException when no team has the id, including when groups is
            ' Nothing. With duplicate ids, the first team wins.
            If group Is Nothing Then Throw New AdvantageCommonCode.RecoverableException("There is no team " & id & ".")
            Return group
        End Function

        ''' <summary>The ids of the teams the address approves for.</summary>
        Friend Shared Function getTeamsUserApproves(groups As List(Of PurchaseOrderAuthorisationGroup), emailAddress As String) As List(Of Integer)
            ' Addresses are matched ordinally ignoring case, so "A@x" matches "a@X". Teams with a
            ' Nothing authorisers list are skipped, and a team appears once however many of its
            ' authorisers match. Ids come back in the groups' order. A Nothing address matches
            ' only authorisers whose address is also Nothing.
            Return If(groups, New List(Of PurchaseOrderAuthorisationGroup)).Where(Function(g) g.authorisers IsNot Nothing AndAlso g.authorisers.Any(Function(a) String.Equals(a.emailAddress, emailAddress, StringComparison.OrdinalIgnoreCase))).Select(Function(g) g.id).ToList()
        End Function

        Public Overrides Function ToString() As String
            Return name
        End Function
    End Class

    ''' <summary>A user's (or a group policy's) purchase-order rights.</summary>
    Public Class PurchaseOrderUserRights

        Public areProductsRestricted As Boolean
        Public areFundsRestricted As Boolean
        Public restrictTeams As Boolean
        Public teamsCanRaiseIn As List(Of Integer)
        Public canSeeSensitiveNominals As Boolean
        Public canUpdatePriceWhenDelivering As Boolean
        Public allowedProductRefs As New List(Of String)
        Public allowedFundNumbers As New List(Of String)

        ''' <summary>Takes the policy's values; the user's own name, address, team and policy stay.</summary>
        Friend Sub applyGroupPolicySettings(policy As PurchaseOrderUserRights)
            ' GetFields() without flags returns public fields only. Every Public field of this
            ' class is therefore a candidate, including those declared below this method.
            For Each field In GetType(PurchaseOrderUserRights).GetFields()
                ' These ten names keep the user's own values. A public field added to the class
                ' later is copied from the policy unless its name is added here.
                If {"id", "name", "emailAddress", "authorisationGroup", "authorisationGroupName", "authorisationGroupParentId", "groupPolicyId", "userRightsSet", "accessBlocked", "timestamp"}.Contains(field.Name) Then Continue For
                ' Reference fields such as the allowed-code lists are assigned, not rebuilt, so
                ' afterwards the user and the policy share the same list objects.
                field.SetValue(Me, field.GetValue(policy))
            Next
            ' groupPolicyId is skipped in the loop and set here to the policy's own id, which
            ' records which policy was applied.
            groupPolicyId = policy.id
        End Sub

        Public id As Integer
        Public name As String = String.Empty
        Public emailAddress As String = String.Empty
        Public userRightsSet As Boolean
        Public accessBlocked As Boolean
        Public authorisationGroup As Integer
        Public authorisationGroupName As String = String.Empty
        Public authorisationGroupParentId As Integer
        Public groupPolicyId As Integer
        Public maxUnauthorisedPurchaseOrderValue As Decimal
        Public timestamp As Date
        ''' <summary>
        ''' poAccess starts at OWN. poAccessDeliveries and poAccessGrni have no initialiser, so they
        ''' start at NONE.
        ''' </summary>
        Public poAccess As PurchaseOrderAccessLevel = PurchaseOrderAccessLevel.OWN
        Public poAccessDeliveries As PurchaseOrderAccessLevel
        Public poAccessGrni As PurchaseOrderAccessLevel
        Public canProcessInvoices As Boolean
        Public canEditBudgets As Boolean
        Public canCancelPurchaseOrders As Boolean
        Public canUncancelPurchaseOrders As Boolean
        Public canEditPurchaseOrders As Boolean
        Public canRaiseInOtherGroup As Boolean
        Public cannotEditSupplierAddress As Boolean
        Public cannotEditDeliveryAddress As Boolean
        Public areNominalsRestricted As Boolean
        Public areSuppliersRestricted As Boolean
        Public areProjectsRestricted As Boolean
        Public areDepartmentsRestricted As Boolean
        Public areCostCodesRestricted As Boolean
        Public allowedNominalCodes As New List(Of String)
        Public allowedSupplierCodes As New List(Of String)
        Public allowedProjectCodes As New List(Of String)
        Public allowedDepartmentCodes As New List(Of String)
        Public allowedCostCodes As New List(Of String)

        Friend Function getName() As String
            Return name
        End Function

        ''' <summary>The first letter of each word of the name.</summary>
        Friend Function getInitials() As String
            ' Each word's first character is upper-cased, unlike the initials built by
            ' getApproverList. Only spaces split words, so "xa-yb zc" gives "XZ". A Nothing or
            ' blank name gives an empty string.
            Return String.Concat(If(name, String.Empty).Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(w) Char.ToUpper(w(0))))
        End Function

        ''' <summary>The group policies kept on the server.</summary>
        Friend Shared Function getGroupPolicies(reload As Boolean) As List(Of PurchaseOrderUserRights)
            Return PurchaseOrderModule.GetAllUserRights()
        End Function

        Friend Shared Function getUserRightsById(list As List(Of PurchaseOrderUserRights), id As Integer) As PurchaseOrderUserRights
            ' Returns Nothing when no entry has the id, and the first match when ids repeat.
            Return list.FirstOrDefault(Function(r) r.id = id)
        End Function

        Public Overrides Function ToString() As String
            Return name
        End Function
    End Class

    ''' <summary>The purchase-order control's system settings.</summary>
    Public Class PocSystemSettings
        ''' <summary>
        ''' A new instance has every enum at its first member and every Boolean False. Unset
        ''' strings, and purchaseNominals, are Nothing. pdfFilename starts as the bracketed pattern
        ''' below.
        ''' </summary>
        Public actualsDate As PocSystemSettingsActualsDateOption
        Public piRefSetFrom As PocSystemSettingsRefOption
        Public piExRefSetFrom As PocSystemSettingsExRefOption
        Public piInvoiceDateSetFrom As PocSystemSettingsPiDateOption
        Public restrictSuppliersRuleType As DataLoadFunctions.RestrictionRuleType
        Public allowBlankProjectOnHeader, allowBudgetsToBeExceeded, allowNotes1And2ToBeUsable, autoEscalateIfNoApproverCanGiveFinalApproval, automaticallyEmailSupplierAfterUpdates As Boolean
        Public automaticallyEmailSupplierOnceApproved, automaticallyOrderNewPOs, changeDeliveryAddressButtonAboveAddress, combinePOsIntoOnePdfPerSupplier, comment1MandatoryIfProjectSelected As Boolean
        Public comment2MandatoryIfProjectSelected, disableEmailNotifications, disableTabSwitchingInDeliveryView, dueDateMandatory, enableAdminEditing, enableApprovalNotes, enableDeliveryManagement As Boolean
        Public firstLineOfDeliveryAddressMandatory, groupInvoicesByNominal, groupInvoicesByProduct, groupUnderOneHeader, hideCarriageSection, hideDepartmentDropdownOnLineItems, hideDiscountFields As Boolean
        Public hideDueDateOnHeader, hideDueDateOnLineItems, hideNetOnLineItems, hideNominalDropdownOnLineItems, hideSuppliersOnHold, hideTaxCodeDropdownOnLineItems, hideUnitPrice, hideUnits, hideVatOnLineItems As Boolean
        Public includeAttachmentsOnRequestEmails, includeVatColumnInNotificationEmails, integratePOImporterWithPOC, lineInformationVisible, lockDescriptionForDefaultSageProductCodes As Boolean
        Public makeProjectAndCostCodeMandatoryOnHeader, orderTakenByMandatory, overwriteOrderDateWithCreationDate, pdfLandscape, productDropdownVisible, projectMandatory, pullThroughSupplierAnalysisValuesToNotes As Boolean
        Public referenceMandatory, requireApprovalInOriginalTeam, requireReapprovalWhenLinesAreAdded, requireReapprovalWhenProductsChange, requireReapprovalWhenValueIncreases, restrictProductsByDefaultSupplier As Boolean
        Public restrictProjects, restrictSuppliers, restrictToPurchaseNominalsThroughout, sendOvernightSageReconciliationEmail, setCarriageDepartmentFromFirstLineItem, setDeliveryAddressToCompanyAddress As Boolean
        Public showCostCodesInEmails, showDepartmentsInEmails, showDetailsInLists, showDueDatesInEmails, showNominalsInEmails, showPopupWhenMarkedComplete, showPrepayLineItemButton, showProductCodesInEmails As Boolean
        Public showProjectsInEmails, showSagePoNumberInEmails, showSupplierAccountStatusOnChange, showUnitsInEmails, splitLineItemHoldQuantityOne, supplierContactVisible, supplierOrderNumberVisible As Boolean
        Public supplierTelephoneNumberVisible, suppressWarningsWhenBudgetsAreExceeded, unitsAsDropDown, useHighValueApprovalTeam, useNetAmountForApprovalThresholds, usePocIdAsSageOrderNumber As Boolean
        Public useSagePONumberInPdfFilenameAndEmailSubject As Boolean
        Public sendSupplierEmailsToAddress1, sendSupplierEmailsToAddress2, sendSupplierEmailsToAddress3 As Boolean
        Public bccAllEmailsTo, changeDeliveryAddressButtonLabel, comment1Label, comment2Label, defaultCarriageNominalCode, defaultProduct, deliverAllButtonLabel, deliverAndInvoiceSelectedLabel As String
        Public deliverSelectedLabel, dueDateLabel, notes1Placeholder, notes2Placeholder, notes3Placeholder, notesSectionHeading, orderTakenByLabel, poEmailSubject As String
        Public restrictSuppliersByFieldName, restrictSuppliersByFieldValue, supplierContactLabel, supplierOrderNumberLabel, supplierTelephoneNumberLabel As String
        ''' <summary>
        ''' The bracketed tokens stay literal text here; nothing in this class replaces them.
        ''' </summary>
        Public pdfFilename As String = "PO-[SUBJECT]-[ACCOUNTNUMBER]"
        Public deliveryChangeTolerance, priceChangeTolerance As Decimal
        Public highValueThreshold, highValuesApprovalTeamId As Integer
        Public notificationEmailList As New List(Of String)
        Public purchaseNominals As List(Of String)
        Public restrictProjectsByStatus As New List(Of String)
        Public unitValues As New List(Of String)
    End Class

    ''' <summary>The purchase budget: a net amount per nominal code and month.</summary>
    Public Class PocBudget
        ''' <summary>
        ''' Keyed by nominal code; each value is an array of amounts whose length is not checked
        ''' here.
        ''' </summary>
        Public budgets As New Dictionary(Of String, Decimal())

        ''' <summary>The budget as a one-sheet report: per nominal code its total (report 0) or its monthly amounts (any other).</summary>
        Friend Function getReport(reportIndex As Integer, restrictToNominals As Boolean, nominals As List(Of String)) As AdvantageCommonCode.BasicReport
            Dim report As New AdvantageCommonCode.BasicReport(AppEnvironment.CommonLibrary)
            ' The lambda captures this object's budgets and getReport's arguments and reads them
            ' each time it is invoked.
            report.addReport(Function(ByRef document As AdvantageCommonCode.ExcelDocument, parameters As Dictionary(Of String, Object))
                                 Dim rows As New List(Of AdvantageCommonCode.SpreadsheetRow)
                                 ' When restrictToNominals is False or nominals is Nothing, every
                                 ' code is listed. Otherwise only codes found in nominals by exact
                                 ' string match are listed. Rows follow the dictionary's
                                 ' enumeration order.
                                 For Each budget In budgets.Where(Function(b) Not restrictToNominals OrElse nominals Is Nothing OrElse nominals.Contains(b.Key))
                                     Dim row As New AdvantageCommonCode.SpreadsheetRow
                                     row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(budget.Key))
                                     ' Report 0 writes one summed cell per code; any other index
                                     ' writes every array element. Amounts 100, 200 and 50 give
                                     ' either a single cell of 350 or three cells of 100, 200 and
                                     ' 50.
                                     For Each amount In If(reportIndex = 0, {budget.Value.Sum()}, budget.Value)
                                         row.cells.Add(New AdvantageCommonCode.SpreadsheetCell(amount))
                                     Next
                                     rows.Add(row)
                                 Next
                                 Return rows
                             End Function, New Dictionary(Of String, Object))
            Return report
        End Function
    End Class

    ''' <summary>An e-mail or PDF template as HTML.</summary>
    Public Class PocEmailTemplate
        Public templateType As PurchaseOrderTemplateTypes
        Public html As String = String.Empty
    End Class

    ''' <summary>A delivery against an order: the quantities received of its lines.</summary>
    <Serializable>
    Public Class PoDelivery
        Public deliveryDate As Date
        Public supplierGrn As String = String.Empty
        Public lines As New List(Of PoDeliveryLine)
        ' ---- A delivery recorded in the ledger document editor ----
        Public orderId As Integer
        Public userEmailAddress As String = String.Empty
        Public userFullName As String = String.Empty
        Public userInitials As String = String.Empty
        Public orderComplete As Boolean
        Public Sub New()
        End Sub
        Friend Sub New(orderId As Integer, emailAddress As String, fullName As String, initials As String, deliveryDate As Date, deliveryTime As Date)
            Me.orderId = orderId : userEmailAddress = emailAddress : userFullName = fullName : userInitials = initials
            ' Only the calendar day of deliveryDate and the time of day of deliveryTime are kept.
            ' A deliveryDate at midnight and a deliveryTime holding 14:30 give that day at 14:30,
            ' and any other part of either argument is dropped.
            Me.deliveryDate = deliveryDate.Date + deliveryTime.TimeOfDay
        End Sub
    End Class

    <Serializable>
    Public Class PoDeliveryLine
        ''' <summary>The index of the order line.</summary>
        Public line As Integer
        ''' <summary>
        ''' Decimal keeps fractional quantities exactly.
        ''' </summary>
        Public qty As Decimal
        Public Sub New()
        End Sub
        Friend Sub New(line As Integer, qty As Decimal)
            Me.line = line : Me.qty = qty
        End Sub
    End Class

    ''' <summary>An attached document and the order it belongs to, as a grid row's tag.</summary>
    Public Class AttachmentTag
        ''' <summary>
        ''' Both references are set once in the constructor and are reached only through the two
        ''' getters.
        ''' </summary>
        Private ReadOnly document As AdvantageCommonCode.TransportClasses.AttachedDocument
        Private ReadOnly order As PurchaseOrder

        Public Sub New(document As AdvantageCommonCode.TransportClasses.AttachedDocument, order As PurchaseOrder)
            Me.document = document
            Me.order = order
        End Sub

        Friend Function getDocument() As AdvantageCommonCode.TransportClasses.AttachedDocument
            Return document
        End Function

        Friend Function getPurchaseOrder() As PurchaseOrder
            Return order
        End Function
    End Class

    ''' <summary>An order and which of its documents a menu item is for.</summary>
    Public Class PurchaseOrderDocumentSelection
        Public documentType As PurchaseOrderDocumentType
        Public po As PurchaseOrder

        Public Sub New(documentType As PurchaseOrderDocumentType, po As PurchaseOrder)
            Me.documentType = documentType
            Me.po = po
        End Sub
    End Class

    ''' <summary>No order of that id is in the list.</summary>
    Public Class PurchaseOrderListMissingItemException
        Inherits Exception
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>A page of orders, and whether more follow.</summary>
    Public Class PurchaseOrderList
        Public poList As New List(Of PurchaseOrder)
        Public moreDataAvailable As Boolean

        ''' <summary>Points each line item back at its order.</summary>
        Friend Sub setParentDocumentOfLineItems()
            ' A Nothing poList or Nothing lineItems is skipped rather than failing. Each item's
            ' parentDocument is overwritten with the order that holds it in this list.
            For Each po In If(poList, New List(Of PurchaseOrder))
                For Each item In If(po.lineItems, New List(Of LineItemFunctions.LineItem))
                    item.parentDocument = po
                Next
            Next
        End Sub
    End Class

    ''' <summary>A request to, and answer from, the purchase-order server.</summary>
    Public Class PurchaseOrderMessage
        ''' <summary>
        ''' One class carries both the request and the reply. command names the action, and the
        ''' other fields are filled only as that action needs. message alone starts as an empty
        ''' string; the other reference fields start as Nothing.
        ''' </summary>
        Public command As String
        Public operationSucceeded As Boolean
        Public message As String = String.Empty
        Public emailAddress As String
        Public raisedInTeamString As String
        Public po As PurchaseOrder
        Public poDocType As PurchaseOrderDocumentType
        Public purchaseOrders As PurchaseOrderList
        Public purchaseOrderListSize As Integer
        Public purchaseOrderListOffset As Integer
        Public purchaseOrderListOrderByColumn As String
        Public purchaseOrderListOrderByDirection As String
        Public filterText As String
        Public filterby As String
        Public poaGroups As List(Of PurchaseOrderAuthorisationGroup)
        Public poaGroup As PurchaseOrderAuthorisationGroup
        Public userRights As PurchaseOrderUserRights
        Public userRightsList As List(Of PurchaseOrderUserRights)
        Public userListIsUpToDate As Boolean
        Public poaObjectName As String
        Public poaObject As Object
        Public actionToTake As String
        Public delivery As PoDelivery
        Public includeClosedProjects As Boolean
        Public projectCostAnalysisList As List(Of ProjectFunctions.ProjectCostAnalysis)
        Public pdfContent As Byte()
        Public templateType As PurchaseOrderTemplateTypes
        Public theEmailTemplate As PocEmailTemplate
        ''' <summary>The server's yes or no (whether the order sent is held).</summary>
        Public responseFlag As Boolean
    End Class

    ' ---- Names the purchase-order control uses unqualified ----

    Public Const _ACTION_GET_PURCHASE_ORDER_ATTACHMENT As String = "getPurchaseOrderAttachment"
    Public Const _ACTION_BATCH_PROCESS_SUPPLIER_INVOICES As String = "batchProcessSupplierInvoices"
    ''' <summary>The project field the project restriction looks at.</summary>
    Public Const _FIELD_NAME_STATUS As String = "STATUS"
    ''' <summary>Settings keys of the cached user list.</summary>
    Public Const _SETTING_LIMITED_USER_LIST As String = "LIMITED_USER_LIST"
    Public Const _SETTING_LIMITED_USER_LIST_LOADED As String = "LIMITED_USER_LIST_LOADED"

    ''' <summary>The placeholder user that stands for a user since removed.</summary>
    Public NotInheritable Class _REMOVED_USER
        ''' <summary>
        ''' "removed.user" contains no "@", so it never equals a normal e-mail address held for a
        ''' user.
        ''' </summary>
        Public Const _EMAIL_ADDRESS As String = "removed.user"
    End Class

    ''' <summary>Keys of the purchase-order control's own settings.</summary>
    Public NotInheritable Class ProductivitySuiteSettings
        Public Const rowsInOrdersGrid As String = "ROWS_IN_ORDERS_GRID"
    End Class

    ''' <summary>What an order grid lists: orders awaiting authorisation in the order list's columns, the last updated in the history's.</summary>
    Public Enum GridDisplayMode
        OrderList
        OrderHistory
        ''' <summary>
        ''' These two names are aliases: AwaitingAuthorisation has OrderList's value 0, and
        ''' LastUpdatedOn has OrderHistory's value 1. A comparison cannot tell an alias from its
        ''' partner, and ToString of either value may return either name.
        ''' </summary>
        AwaitingAuthorisation = OrderList
        LastUpdatedOn = OrderHistory
    End Enum
    ''' <summary>The attachment drop's settings: the company folder setting and the temporary folder in it.</summary>
    Public NotInheritable Class DefaultSetting
        Public Const Company_Path_Active As String = "COMPANY_PATH_ACTIVE"
    End Class

    Public NotInheritable Class AccountingModule
        ''' <summary>
        ''' The trailing backslash lets the name be appended directly to a folder path that ends in
        ''' a separator.
        ''' </summary>
        Public Const KitAssembly_TempFolderName As String = "AttachmentTemp\"
    End Class

    ''' <summary>
    ''' A .NET custom numeric format giving group separators and exactly two decimals. Under a
    ''' culture with comma grouping and a point decimal, 1234.5 formats as "1,234.50" and 0 as
    ''' "0.00".
    ''' </summary>
    Public Const FORMAT_TWO_DECIMAL_PLACES As String = "#,##0.00"

End Module
