' A dialog that moves stock between a building-block product and its components in both
' directions. The constructor keeps the passed ProductCode and shows its description, assemblable
' count, stock code, in-stock and allocated figures. The assemble button checks the quantity, demo
' mode, item type and the assemblable limit, then calls the product's own assemble method. The
' components button checks the quantity against free stock, records one deconversion transaction
' per component and then one for the product. Each successful path sets DialogResult to Yes and
' closes, while cancel sets Cancel.
Imports TALLEREX.ProductFunctions
Imports TALLEREX.StockUpdateFunctions
Imports TALLEREX.Constants

Friend NotInheritable Class AssembleProductForm

    Friend Sub New(ByRef c As ProductCode)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Both button handlers read this object and never reload it, so the figures they check are
        ' the ones in effect when the dialog was built.
        productInfo = c
        DescriptionValueLabel.Text = c.DESCRIPTION
        ' This is the same maxAssemble limit that AssembleButton_Click compares the requested
        ' quantity against.
        BysRelUNitsInStock.Text = c.maxAssemble
        lblStockCode.Text = c.STOCK_CODE
        Me.QtyInStockValueLabel.Text = c.QTY_IN_STOCK
        Me.QtyAllocatedValueLabel.Text = c.QTY_ALLOCATED
    End Sub

    Private productInfo As ProductCode = Nothing

    Private Sub CancelButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CancelButton.Click
        ' Cancel tells the caller that no stock was changed.
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ReferenceTextBox_TextChanged(sender As Object, e As EventArgs) Handles ReferenceTextBox.TextChanged
        ' Setting Text raises TextChanged again, but on that second pass the length is 30, so the
        ' handler stops there.
        If ReferenceTextBox.Text.Length > 30 Then
            ReferenceTextBox.Text = ReferenceTextBox.Text.Substring(0, 30)
        End If
    End Sub

    Private Sub AssembleButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AssembleButton.Click

        If QuantityUpDown.Value <= 0 Then
            MessageBox.Show(StringEnum.GetStringValue(SimpleMessage.ENT_QUANTITY), StringEnum.GetStringValue(Captions.CONVERT_TO_STOCK), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        ' Demo mode only shows a message and leaves every stock figure untouched.
        If OperationMenu.IsInDemoMode() Then
            MessageBox.Show(StringEnum.GetStringValue(SimpleMessage.CONVERT_TO_STOCK_QUEUED), StringEnum.GetStringValue(Captions.ACCESS_DENIED), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Only ITEM_TYPE 0 can be assembled, and any other value is rejected before the quantity
        ' limit is checked.
        If productInfo.ITEM_TYPE <> 0 Then
            MessageBox.Show(StringEnum.GetStringValue(Captions.BUILDING_BLOCK) & StringEnum.GetStringValue(SimpleMessage.NOT_PLAIN_TYPE), StringEnum.GetStringValue(Captions.CONVERT_TO_STOCK), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        Else
            If QuantityUpDown.Value > productInfo.maxAssemble Then
                Dim msg As String = StringEnum.GetStringValue(SimpleMessage.CANNOT_CONVERT_TO_STOCK)
                ' For example, with maxAssemble 5 and a request of 7, the message quotes both 7
                ' and 5. With maxAssemble 0, a separate insufficient-stock text names the stock
                ' code and description instead.
                Select Case productInfo.maxAssemble
                    Case 0
                        msg += StringEnum.GetStringValue(SimpleMessage.INSUFFICIENT_STOCK_DATA) & productInfo.STOCK_CODE & StringEnum.GetStringValue(Captions.SPACE_STRING) & productInfo.DESCRIPTION & StringEnum.GetStringValue(SimpleMessage.INSUFFICIENT_STOCK_DATA_END)
                    Case Else
                        msg += QuantityUpDown.Value & StringEnum.GetStringValue(Captions.SPACE_STRING) & productInfo.STOCK_CODE & StringEnum.GetStringValue(Captions.SPACE_STRING) & productInfo.DESCRIPTION & StringEnum.GetStringValue(SimpleMessage.CONVERT_TO_BUILDING_BLOCK) & productInfo.maxAssemble & StringEnum.GetStringValue(SimpleMessage.CONVERT_TO_BUILDING_BLOCK_END)
                End Select
                MessageBox.Show(msg, StringEnum.GetStringValue(Captions.CONVERT_TO_STOCK), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
        End If

        Logger.WriteLog(Logger.LogLevel.TRACE, StringEnum.GetStringValue(LogMessage.TESTING_COUNTER), 0, 0, 0)
        ' Convert.ToInt32 rounds a Decimal to the nearest even integer, so 2.5 becomes 2. The
        ' string returned by assemble becomes the body of the message box.
        MessageBox.Show(productInfo.assemble(Convert.ToInt32(QuantityUpDown.Value), ReferenceTextBox.Text, dateSet.Value), productInfo.STOCK_CODE & StringEnum.GetStringValue(SimpleMessage.ASSEMBLY_COMPLETE), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Logger.WriteLog(Logger.LogLevel.TRACE, StringEnum.GetStringValue(SimpleMessage.STOCK_ADDED) & productInfo.STOCK_CODE & StringEnum.GetStringValue(SimpleMessage.ITEMS_IN), 0, 0, 0)
        ' Yes tells the caller that stock was changed.
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub ComponentsButton_Click(sender As Object, e As EventArgs) Handles ComponentsButton.Click
        If QuantityUpDown.Value <= 0 Then
            MessageBox.Show(StringEnum.GetStringValue(SimpleMessage.ENT_QUANTITY), StringEnum.GetStringValue(Captions.DECONVERT_FROM_STOCK), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        If OperationMenu.IsInDemoMode() Then
            MessageBox.Show(StringEnum.GetStringValue(Captions.DECONVERT_QUEUED), StringEnum.GetStringValue(Captions.ACCESS_DENIED), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim msg As String
        ' Free stock is the in-stock figure minus the allocated figure. For example, 10 in stock
        ' with 4 allocated gives 6, so a request of 7 is refused with a message quoting 7 and 6.
        Dim qty As Double = productInfo.QTY_IN_STOCK - productInfo.QTY_ALLOCATED
        If QuantityUpDown.Value > qty Then
            msg = String.Empty
            ' When free stock is zero or below, the message names only the description and gives
            ' no quantities.
            If qty <= 0 Then
                msg = StringEnum.GetStringValue(SimpleMessage.DECONVERT_ERROR_PART_1) & productInfo.DESCRIPTION & StringEnum.GetStringValue(SimpleMessage.DECONVERT_ERROR_PART_1_5)
            Else
                msg = StringEnum.GetStringValue(SimpleMessage.DECONVERT_ERROR_PART_2) & productInfo.STOCK_CODE & StringEnum.GetStringValue(Captions.SPACE_STRING) & productInfo.DESCRIPTION & StringEnum.GetStringValue(SimpleMessage.DECONVERT_ERROR_PART_4) & QuantityUpDown.Value & StringEnum.GetStringValue(SimpleMessage.DECONVERT_ERROR_PART_5) & qty
            End If
            MessageBox.Show(msg)
        Else
            Logger.WriteLog(Logger.LogLevel.TRACE, StringEnum.GetStringValue(Captions.PRODUCT_INFO_NEED), 0, 0, 0)
            'need to loop through the components of the building block and create a transactional entry for each of them.
            Dim transName As String = productInfo.STOCK_CODE & StringEnum.GetStringValue(Captions.SPACE_STRING) & productInfo.DESCRIPTION & StringEnum.GetStringValue(Captions.RECONSTRUCT_FROM_RECOVERY)
            If transName.Length > 60 Then transName = transName.Substring(0, 60) 'max length of a string in the sql table.
            Dim qtyUsed As Decimal 'how many of the component items are needed based on number of buildingblocks deconverted
            Dim currentArtStock As ProductCode 'getting info on the artificial product as it will be a factor in our stock calc.
            For Each component As BomComponent In productInfo.components.Values
                ' The loop stops at the first component with an empty code, so any components
                ' listed after it get no transaction.
                If component.componentCode = String.Empty Then Exit For
                Logger.WriteLog(Logger.LogLevel.TRACE, StringEnum.GetStringValue(Captions.CALC_STOCK_IMPACT) & component.componentCode, 0, 0, 0)
                ' For example, a component with quantity 2 per block, deconverted 3 times, adds 6
                ' units.
                qtyUsed = component.quantity * QuantityUpDown.Value 'depends how much of the building block we want to deconvert to stock.
                ' The component comes from the product list lookup, so the increment below changes
                ' that listed entry.
                currentArtStock = ProductCode.getProductInfoFromList(component.componentCode)
                ' The cached component stock is raised before its transaction is recorded, so AddStockTransaction
                ' receives the already updated figure.
                currentArtStock.QTY_IN_STOCK += qtyUsed
                AddStockTransaction(currentArtStock, qtyUsed, ReferenceTextBox.Text, transName, dateSet.Value, StockTransactionKind.STOCK_DECONVERSION, currentArtStock.LAST_PURCHASE_PRICE, 0, 0)
            Next
            Logger.WriteLog(Logger.LogLevel.TRACE, StringEnum.GetStringValue(Captions.INITIAL_STOCKCODE) & productInfo.STOCK_CODE, 0, 0, 0)
            ' The product's transaction is recorded before its in-stock figure is lowered on the
            ' next line, so AddStockTransaction sees the figure from before the deduction.
            AddStockTransaction(productInfo, QuantityUpDown.Value, ReferenceTextBox.Text, StringEnum.GetStringValue(Captions.STOCK_NOTE), dateSet.Value, StockTransactionKind.BUILDING_DECONVERSION, productInfo.LAST_PURCHASE_PRICE, 0, 0)
            ' Only the cached in-stock figure is lowered here, and the on-screen labels are not
            ' refreshed because the form closes straight after.
            productInfo.QTY_IN_STOCK -= QuantityUpDown.Value
            MessageBox.Show(StringEnum.GetStringValue(SimpleMessage.STOCK_ADDED) & productInfo.STOCK_CODE & StringEnum.GetStringValue(SimpleMessage.STOCK_DEDUCTED), productInfo.STOCK_CODE & StringEnum.GetStringValue(Captions.DECONVERT_FROM_STOCK))
            Logger.WriteLog(Logger.LogLevel.TRACE, StringEnum.GetStringValue(SimpleMessage.STOCK_ADDED) & productInfo.STOCK_CODE & StringEnum.GetStringValue(SimpleMessage.STOCK_DEDUCTED), 0, 0, 0)
            Me.DialogResult = Windows.Forms.DialogResult.Yes
            Me.Close()
        End If
    End Sub

End Class
