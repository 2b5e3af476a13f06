''' <summary>
''' Renames stock codes in the price entries of an extended data file. The file's path is built from
''' the user folder setting and a fixed database name. Both routines act only for the
''' CREATE_NEW_SAGE_RECORDS stage and do nothing for other stages. The single-product routine logs a
''' blank line and the change, then updates the price index from the rewritten entries. The batch
''' routine passes the whole change list in one call.
''' </summary>
Friend Module StockCodeChangeExporter
    Friend Sub ExportStockCodeChange(ByVal p_product As TALLEREX.ProductFunctions.ProductCode, ByVal p_direction As DtaFileHelper.AccountStage)

        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, "About to change stock code [" & p_product.STOCK_CODE & "] to new stock code [" & p_product.new_STOCK_CODE, 0, 0, 0)

        Dim sage_extended_path As String = AdvantageCommonCode.Settings.getValue(Constants.Settings.SAGE_USER_FOLDER) & "\" & Constants.DBNames.ECOMMERCE_EXTENDED & ".cONNECTION"

        Select Case p_direction
            Case DtaFileHelper.AccountStage.CREATE_NEW_SAGE_RECORDS
                ' ReplacePriceEntries must run first, because UpdatePriceIndex takes the data it
                ' returns.
                Dim db_data As List(Of Byte()) = DtaFileHelpers.ReplacePriceEntries(sage_extended_path, 4, p_product.STOCK_CODE, p_product.new_STOCK_CODE)
                DtaFileHelpers.UpdatePriceIndex(sage_extended_path, 4, p_product.STOCK_CODE, p_product.new_STOCK_CODE, db_data)
        End Select
    End Sub

    Friend Sub ExportStockCodeChanges(ByVal p_changes As List(Of ParameterModels.ChangeLogEntry), ByVal p_direction As DtaFileHelper.AccountStage)
        Dim sage_extended_path As String = AdvantageCommonCode.Settings.getValue(Constants.Settings.SAGE_USER_FOLDER) & "\" & Constants.DBNames.ECOMMERCE_EXTENDED & ".cONNECTION"
        Select Case p_direction
            Case DtaFileHelper.AccountStage.CREATE_NEW_SAGE_RECORDS
                DtaFileHelpers.ApplyPriceChanges(sage_extended_path, p_changes)
        End Select
    End Sub
End Module
