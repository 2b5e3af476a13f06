''' <summary>Which rows of a selection grid a run takes.</summary>
Partial Module ConsolidatedBilling

    Friend Enum SelectionMode2
        processAllInvoicesToShow
        processSelectedInvoices
    End Enum

End Module
