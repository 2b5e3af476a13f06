Namespace My.Resources

    ''' <summary>
    ''' The program's own resource strings (My.Resources), read from My/Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("TALLEREX.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property ERR_RECORD_READ_ERROR() As String
            Get
                Return ResourceManager.GetString("ERR_RECORD_READ_ERROR")
            End Get
        End Property

        Friend ReadOnly Property FILE_NOT_FOUND() As String
            Get
                Return ResourceManager.GetString("FILE_NOT_FOUND")
            End Get
        End Property


        Friend ReadOnly Property AP_INVOICE() As String
            Get
                Return ResourceManager.GetString("AP_INVOICE")
            End Get
        End Property

        Friend ReadOnly Property BACS_PAYMENT() As String
            Get
                Return ResourceManager.GetString("BACS_PAYMENT")
            End Get
        End Property

        Friend ReadOnly Property CAPTION_RECOVERABLEERROR() As String
            Get
                Return ResourceManager.GetString("CAPTION_RECOVERABLEERROR")
            End Get
        End Property

        Friend ReadOnly Property CAPTION_SAGEASLOCKED() As String
            Get
                Return ResourceManager.GetString("CAPTION_SAGEASLOCKED")
            End Get
        End Property

        Friend ReadOnly Property COPY_AND_PASTE_FOR_MORE_READABLE_FORMAT() As String
            Get
                Return ResourceManager.GetString("COPY_AND_PASTE_FOR_MORE_READABLE_FORMAT")
            End Get
        End Property

        Friend ReadOnly Property DOES_NOT_EXIST_IN() As String
            Get
                Return ResourceManager.GetString("DOES_NOT_EXIST_IN")
            End Get
        End Property

        Friend ReadOnly Property EXTRAREF_ON_() As String
            Get
                Return ResourceManager.GetString("EXTRAREF_ON_")
            End Get
        End Property

        Friend ReadOnly Property FAILED_TO_LINK_SHEET() As String
            Get
                Return ResourceManager.GetString("FAILED_TO_LINK_SHEET")
            End Get
        End Property

        Friend ReadOnly Property HAS_ALREADY_BEEN_PAID() As String
            Get
                Return ResourceManager.GetString("HAS_ALREADY_BEEN_PAID")
            End Get
        End Property

        Friend ReadOnly Property LINKING_SHEET_NUMBER() As String
            Get
                Return ResourceManager.GetString("LINKING_SHEET_NUMBER")
            End Get
        End Property

        Friend ReadOnly Property LOADING_HEADER() As String
            Get
                Return ResourceManager.GetString("LOADING_HEADER")
            End Get
        End Property

        Friend ReadOnly Property MATCHSHEETEMPTY() As String
            Get
                Return ResourceManager.GetString("MATCHSHEETEMPTY")
            End Get
        End Property

        Friend ReadOnly Property MSG_SAGEASLOCKED() As String
            Get
                Return ResourceManager.GetString("MSG_SAGEASLOCKED")
            End Get
        End Property

        Friend ReadOnly Property NET_AMOUNT_DOES_NOT_SUM_() As String
            Get
                Return ResourceManager.GetString("NET_AMOUNT_DOES_NOT_SUM_")
            End Get
        End Property

        Friend ReadOnly Property OPENING_MATCH_FILE() As String
            Get
                Return ResourceManager.GetString("OPENING_MATCH_FILE")
            End Get
        End Property

        Friend ReadOnly Property PERIOD() As String
            Get
                Return ResourceManager.GetString("PERIOD")
            End Get
        End Property

        Friend ReadOnly Property PRIMARY_TRANSACTION_NUMBER() As String
            Get
                Return ResourceManager.GetString("PRIMARY_TRANSACTION_NUMBER")
            End Get
        End Property

        Friend ReadOnly Property RECOVERABLE_ERROR_CAPTION() As String
            Get
                Return ResourceManager.GetString("RECOVERABLE_ERROR_CAPTION")
            End Get
        End Property

        Friend ReadOnly Property SELECT_IMPORT_FILE() As String
            Get
                Return ResourceManager.GetString("SELECT_IMPORT_FILE")
            End Get
        End Property

        Friend ReadOnly Property SPACE() As String
            Get
                Return ResourceManager.GetString("SPACE")
            End Get
        End Property

        Friend ReadOnly Property SUCCESS_IMPORT_MATCHES() As String
            Get
                Return ResourceManager.GetString("SUCCESS_IMPORT_MATCHES")
            End Get
        End Property

        Friend ReadOnly Property SUCCESS_VERIFIED_MATCH_FILE() As String
            Get
                Return ResourceManager.GetString("SUCCESS_VERIFIED_MATCH_FILE")
            End Get
        End Property

        Friend ReadOnly Property TAX_AMOUNT_DOES_NOT_SUM() As String
            Get
                Return ResourceManager.GetString("TAX_AMOUNT_DOES_NOT_SUM")
            End Get
        End Property

        Friend ReadOnly Property TAX_CODE_ON_() As String
            Get
                Return ResourceManager.GetString("TAX_CODE_ON_")
            End Get
        End Property

        Friend ReadOnly Property [TO]() As String
            Get
                Return ResourceManager.GetString("TO")
            End Get
        End Property

        Friend ReadOnly Property VERIFICATION_COMPLETE() As String
            Get
                Return ResourceManager.GetString("VERIFICATION_COMPLETE")
            End Get
        End Property

        Friend ReadOnly Property VERIFICATION_ERRORS_OPEN_MATCH_FILE() As String
            Get
                Return ResourceManager.GetString("VERIFICATION_ERRORS_OPEN_MATCH_FILE")
            End Get
        End Property

        Friend ReadOnly Property VERIFICATION_OF_ROWS_COMPLETE() As String
            Get
                Return ResourceManager.GetString("VERIFICATION_OF_ROWS_COMPLETE")
            End Get
        End Property

        Friend ReadOnly Property VERIFICATION_SUCCEEDED_IMPORT_FILE() As String
            Get
                Return ResourceManager.GetString("VERIFICATION_SUCCEEDED_IMPORT_FILE")
            End Get
        End Property

        Friend ReadOnly Property VERIFYING_MATCH_FILE() As String
            Get
                Return ResourceManager.GetString("VERIFYING_MATCH_FILE")
            End Get
        End Property

        Friend ReadOnly Property VERIFYING_ROW_() As String
            Get
                Return ResourceManager.GetString("VERIFYING_ROW_")
            End Get
        End Property

        Friend ReadOnly Property YOU_HAVE_FORGOTTEN_TO_SELECT_AND_SAVE_THE_WORKBOOK_BEFORE_CLICKING_YES_CAPTION() As String
            Get
                Return ResourceManager.GetString("YOU_HAVE_FORGOTTEN_TO_SELECT_AND_SAVE_THE_WORKBOOK_BEFORE_CLICKING_YES_CAPTION")
            End Get
        End Property

        Friend ReadOnly Property _AND() As String
            Get
                Return ResourceManager.GetString("_AND")
            End Get
        End Property

        Friend ReadOnly Property YearEnd_SageAccounts_Adjust_Comment() As String
            Get
                Return ResourceManager.GetString("YearEnd_SageAccounts_Adjust_Comment")
            End Get
        End Property

        Friend ReadOnly Property CurrencyFormat() As String
            Get
                Return ResourceManager.GetString("CurrencyFormat")
            End Get
        End Property

        Friend ReadOnly Property BasicDateFormat() As String
            Get
                Return ResourceManager.GetString("BasicDateFormat")
            End Get
        End Property

        Friend ReadOnly Property Common_Sorry() As String
            Get
                Return ResourceManager.GetString("Common_Sorry")
            End Get
        End Property

        Friend ReadOnly Property FrmRecallPO_NoM9PurchaseOrders() As String
            Get
                Return ResourceManager.GetString("FrmRecallPO_NoM9PurchaseOrders")
            End Get
        End Property

        Friend ReadOnly Property FrmRecallPO_LoadingMemorisedError() As String
            Get
                Return ResourceManager.GetString("FrmRecallPO_LoadingMemorisedError")
            End Get
        End Property

        Friend ReadOnly Property information() As String
            Get
                Return ResourceManager.GetString("information")
            End Get
        End Property

        Friend ReadOnly Property markCompleteInformation() As String
            Get
                Return ResourceManager.GetString("markCompleteInformation")
            End Get
        End Property

        Friend ReadOnly Property StockTakeSaved() As String
            Get
                Return ResourceManager.GetString("StockTakeSaved")
            End Get
        End Property

        Friend ReadOnly Property tpItems() As String
            Get
                Return ResourceManager.GetString("tpItems")
            End Get
        End Property

        Friend ReadOnly Property icStockCode() As String
            Get
                Return ResourceManager.GetString("icStockCode")
            End Get
        End Property

        Friend ReadOnly Property stockDescription() As String
            Get
                Return ResourceManager.GetString("stockDescription")
            End Get
        End Property

        Friend ReadOnly Property quantityOrdered() As String
            Get
                Return ResourceManager.GetString("quantityOrdered")
            End Get
        End Property

        Friend ReadOnly Property quantityDelivered() As String
            Get
                Return ResourceManager.GetString("quantityDelivered")
            End Get
        End Property

        Friend ReadOnly Property quantity() As String
            Get
                Return ResourceManager.GetString("quantity")
            End Get
        End Property

        Friend ReadOnly Property noOfUnits() As String
            Get
                Return ResourceManager.GetString("noOfUnits")
            End Get
        End Property

        Friend ReadOnly Property btLineItemSelection() As String
            Get
                Return ResourceManager.GetString("btLineItemSelection")
            End Get
        End Property

        Friend ReadOnly Property removeStockItem() As String
            Get
                Return ResourceManager.GetString("removeStockItem")
            End Get
        End Property

        Friend ReadOnly Property [error]() As String
            Get
                Return ResourceManager.GetString("error")
            End Get
        End Property

        Friend ReadOnly Property itemCannotDelete() As String
            Get
                Return ResourceManager.GetString("itemCannotDelete")
            End Get
        End Property

        Friend ReadOnly Property tpDocuments() As String
            Get
                Return ResourceManager.GetString("tpDocuments")
            End Get
        End Property

        Friend ReadOnly Property attachedDate() As String
            Get
                Return ResourceManager.GetString("attachedDate")
            End Get
        End Property

        Friend ReadOnly Property user() As String
            Get
                Return ResourceManager.GetString("user")
            End Get
        End Property

        Friend ReadOnly Property category() As String
            Get
                Return ResourceManager.GetString("category")
            End Get
        End Property

        Friend ReadOnly Property documentName() As String
            Get
                Return ResourceManager.GetString("documentName")
            End Get
        End Property

        Friend ReadOnly Property DateFormat() As String
            Get
                Return ResourceManager.GetString("DateFormat")
            End Get
        End Property

        Friend ReadOnly Property deleteActionName() As String
            Get
                Return ResourceManager.GetString("deleteActionName")
            End Get
        End Property

        Friend ReadOnly Property uploadFile() As String
            Get
                Return ResourceManager.GetString("uploadFile")
            End Get
        End Property

        Friend ReadOnly Property markCompleteWarning() As String
            Get
                Return ResourceManager.GetString("markCompleteWarning")
            End Get
        End Property

        Friend ReadOnly Property warningTitle() As String
            Get
                Return ResourceManager.GetString("warningTitle")
            End Get
        End Property

    End Module

End Namespace
