Namespace ProductivitySuite

    ''' <summary>The program's short document codes: SI marks a sales-invoice page number in an invoice file.</summary>
    Friend Module Localisation
        Friend Const SALES_INV As String = "SI"
    End Module

End Namespace
