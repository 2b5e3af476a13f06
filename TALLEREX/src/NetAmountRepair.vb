''' <summary>
''' Repairs purchase order line items whose stored base amounts no longer match their current
''' amounts. RunRepairWithProgress opens a purchase-ledger session, runs the scan, shows a
''' completion message and closes the session in Finally. It then resets the progress display to
''' zero.
''' </summary>
Friend Module NetAmountRepair

    Friend Sub RunRepairWithProgress()
        Cursor.Current = Cursors.WaitCursor
        ProgressReporter.ReportProgress(20, StringTable.Lookup(-1251513038), Nothing, Nothing, Nothing)
        ' The session is opened before Try, so if opening fails, CloseSession is not called.
        SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.PurchaseLedger, False, 0, 0, False, False)
        Try
            RepairNetAmounts()
            MessageBox.Show(StringTable.Lookup(-1251870938), StringTable.Lookup(-1251712554), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            Throw
        Finally
            SageAccountsSession.CloseSession(False, True, False)
        End Try
        ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)
        Cursor.Current = Cursors.Arrow
    End Sub

    Private Sub RepairNetAmounts()
        Dim lineItem As TALLEREX.LineItemFunctions.LineItem
        Dim order As TALLEREX.PurchaseOrderFunctions.PurchaseOrder
        Dim orders As List(Of TALLEREX.PurchaseOrderFunctions.PurchaseOrder) = TALLEREX.PurchaseOrderFunctions.PurchaseOrder.loadPurchaseOrders(0)
        For Each order In orders
            For Each lineItem In order.lineItems
                ' A line is repaired when any of four pairs differ. The last pair compares
                ' BASE_FULL_NET with NET_AMOUNT, so BASE_FULL_NET 100 with NET_AMOUNT 90 qualifies
                ' even when the other pairs match.
                If lineItem.BASE_FULL_NET <> lineItem.FULL_NET_AMOUNT Or lineItem.BASE_NET <> lineItem.NET_AMOUNT Or lineItem.BASE_TAX <> lineItem.TAX_AMOUNT Or lineItem.BASE_FULL_NET <> lineItem.NET_AMOUNT Then
                    Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251870967) & CStr(lineItem.ITEM_NUMBER) & StringTable.Lookup(-1251871013) & order.ORDER_NUMBER, 0, 0, 0)
                    lineItem.updateNetAmount()
                    ' The whole order is saved once for each mismatched line, so an order with
                    ' three such lines is saved three times.
                    order.insertOrUpdatePo()
                End If
            Next
        Next
    End Sub

End Module
