''' <summary>Which rows of a selection grid a run takes.</summary>
Partial Module ConsolidatedBilling

    Friend Enum SelectionMode2
        processAllInvoicesToShow
        processSelectedInvoices
        ALL = processAllInvoicesToShow
        SELECTED = processSelectedInvoices
        LeaverAnnualLeaveReport = ALL
        LeavingReportReason = SELECTED
    End Enum

End Module
