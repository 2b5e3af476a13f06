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

    ''' <summary>A ledger document: the order it came from and its goods-despatched note.</summary>
    Public Class LedgerDocument
        Inherits SageDataObject

        Public ORDER_NUMBER As String
        Public GDN_NUMBER As Integer
    End Class

    ''' <summary>The kinds of invoice by type code: 1 product, 2 service, 5 pro-forma; 3, 4, 6, 8 and 9 are not invoices to bill.</summary>
    Public NotInheritable Class InvoiceTypes
        Friend Const PRODUCT As Integer = 1
        Friend Const SERVICE As Integer = 2
        Friend Const PROFORMA As Integer = 5

        Friend Shared Function isProformaInvoice(ByVal invoiceTypeCode As Integer) As Boolean
            Return invoiceTypeCode = PROFORMA
        End Function
    End Class

End Module
