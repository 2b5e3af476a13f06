''' <summary>
''' Stock-code operations on products. One releases the cached data files. One moves the folder tied
''' to the product audit action from the old stock code to the new one. One sends the code change to
''' the stock view through SageDataSync. One checks that a product record exists.
''' </summary>
Module ProductStockOperations

    Friend Sub ResetProductCache()
        DtaFileHelpers.ReleaseFiles()
    End Sub

    Friend Sub QueueStockCodeChange(ByVal productCode As TALLEREX.ProductFunctions.ProductCode)
        PathHelpers.MoveFolder(TALLEREX.Constants.AuditAction.product, productCode.STOCK_CODE, productCode.new_STOCK_CODE)
    End Sub

    Friend Sub SubmitStockCodeChange(ByVal productCode As TALLEREX.ProductFunctions.ProductCode)
        Dim viewName As String = StringTable.Lookup(-1251480705)
        Dim bespokeOptionFieldName As String = StringTable.Lookup(-1251491708)
        Dim baseViewKeyFieldValue As String = productCode.STOCK_CODE
        Dim queryType As Integer = 0
        Dim additionalFieldsAndValuesToUpdate As New List(Of ParameterModels.ChangeLogEntry)
        ' The change entry pairs the key field with its old and new code, while the record itself
        ' is found by the old code in baseViewKeyFieldValue.
        additionalFieldsAndValuesToUpdate.Add(New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251491708), productCode.STOCK_CODE, productCode.new_STOCK_CODE))

        Dim errorMessageIfAny As Object = Nothing
        SageDataSync.LoadRecords(viewName, bespokeOptionFieldName, baseViewKeyFieldValue, queryType, additionalFieldsAndValuesToUpdate, errorMessageIfAny)
    End Sub

    Friend Sub ValidateProductExists(ByVal productCode As TALLEREX.ProductFunctions.ProductCode)
        ' Opens the product record in find-only mode, keyed on its current stock code, and reads a
        ' looked-up property through late binding. If the property is false, only an error is
        ' logged and nothing is thrown.
        If Not CallByName(LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480705), New Dictionary(Of String, String) From {{StringTable.Lookup(-1251491708), productCode.STOCK_CODE}}, TALLEREX.Constants.LookupMode.FindOnly).GetRecord(), StringTable.Lookup(-1251863495), CallType.Get) Then
            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251863518), 0, 0, 0)
        End If
    End Sub

End Module
