''' <summary>
''' Which employees of the list the payslip letters are made for: all listed, or those ticked.
''' (The leaver-letter buttons' names for the two.)
''' </summary>
Partial Module ConsolidatedBilling

    Friend Enum SelectionMode2
        ALL
        SELECTED
        LeaverAnnualLeaveReport = ALL
        LeavingReportReason = SELECTED
    End Enum

End Module
