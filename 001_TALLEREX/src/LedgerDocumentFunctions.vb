''' <summary>
''' The ledger documents: invoices, sales orders and purchase orders.
''' </summary>
Public Module LedgerDocumentFunctions

    ''' <summary>The kinds of ledger document.</summary>
    Public Enum SageDocumentType
        INVOICE
        SALES_INVOICE
        SALES_ORDER
        PURCHASE_ORDER
    End Enum

End Module
