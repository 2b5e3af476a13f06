''' <summary>
''' Converts between process areas and their text. One function gives the display name for an area,
''' and the other maps a licensing operation id to an area.
''' </summary>
Friend Module ProcessMapping

    ''' <summary>
    ''' Members take values in declaration order from 0, so PURCHASE_ORDER_PROCESSING is 0, SYSTEM
    ''' is 5 and DATA_CACHE is 14.
    ''' </summary>
    Friend Enum ProcessArea
        PURCHASE_ORDER_PROCESSING
        CUSTOMER_PROCESSING
        CRM_ACCOUNTS_PRODUCTS_INTEGRATION
        PROJECT_COSTING
        BULK_INVOICING
        SYSTEM
        PI_INTEGRATION
        AUTOCRIB_INTEGRATION
        DB_SYNC_SALES_LEDGER
        BULLHORN_INTEGRATION
        CREDIT_LIMIT_BREACH_NOTIFICATIONS
        TRANSACTION_IMPORTER
        WELLATIA_DAYBOOK_IMPORTER
        BOM_STOCK_QUANTITY_ADJUSTER
        DATA_CACHE
    End Enum

    ''' <summary>
    ''' Most names are the member name with underscores turned into spaces, but some differ: the
    ''' credit limit area becomes CREDIT LIMIT NOTIFICATION, and the daybook importer has a name of
    ''' its own. TRANSACTION_IMPORTER has no case and falls to Else, so it shows as SYSTEM, as does
    ''' any value outside the enum.
    ''' </summary>
    Friend Function ProcessDisplayName(ByVal area As ProcessArea) As String

        Select Case area
            Case ProcessArea.PURCHASE_ORDER_PROCESSING
                Return "PURCHASE ORDER PROCESSING"
            Case ProcessArea.CUSTOMER_PROCESSING
                Return "CUSTOMER PROCESSING"
            Case ProcessArea.CRM_ACCOUNTS_PRODUCTS_INTEGRATION
                Return "CRM ACCOUNTS PRODUCTS INTEGRATION"
            Case ProcessArea.PROJECT_COSTING
                Return "PROJECT COSTING"
            Case ProcessArea.BULK_INVOICING
                Return "BULK INVOICING"
            Case ProcessArea.SYSTEM
                Return "SYSTEM"
            Case ProcessArea.PI_INTEGRATION
                Return "PI INTEGRATION"
            Case ProcessArea.AUTOCRIB_INTEGRATION
                Return "AUTOCRIB INTEGRATION"
            Case ProcessArea.DB_SYNC_SALES_LEDGER
                Return "DB SYNC SALES LEDGER"
            Case ProcessArea.BULLHORN_INTEGRATION
                Return "BULLHORN INTEGRATION"
            Case ProcessArea.CREDIT_LIMIT_BREACH_NOTIFICATIONS
                Return "CREDIT LIMIT NOTIFICATION"
            Case ProcessArea.WELLATIA_DAYBOOK_IMPORTER
                Return "PH HULL DAYBOOK IMPORT"
            Case ProcessArea.BOM_STOCK_QUANTITY_ADJUSTER
                Return "BOM STOCK QUANTITY ADJUSTER"
            Case ProcessArea.DATA_CACHE
                Return "DATA CACHE"
            Case Else
                Return "SYSTEM"
        End Select

    End Function

    ''' <summary>
    ''' Only TALLEREX_PURCHASE_ORDER_INTEGRATION maps to its own area. Every other operation maps to
    ''' SYSTEM.
    ''' </summary>
    Friend Function ProcessFromOperation(ByVal operation As AdvantageCommonCode.Licencing.OperationId) As ProcessArea

        ' CType converts the parameter to its own declared type, so the Select compares the value
        ' exactly as passed.
        Select Case CType(operation, AdvantageCommonCode.Licencing.OperationId)

            Case AdvantageCommonCode.Licencing.OperationId.TALLEREX_PURCHASE_ORDER_INTEGRATION
                Return ProcessArea.PURCHASE_ORDER_PROCESSING

            Case Else
                Return ProcessArea.SYSTEM

        End Select

    End Function

End Module
