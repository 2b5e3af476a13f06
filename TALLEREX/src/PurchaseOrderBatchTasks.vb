''' <summary>
''' Runs three batch corrections over every purchase order returned by loadPurchaseOrders(0), each
''' started from the tools form with a progress bar. Each Friend entry point stores the form in the
''' shared currentForm field, shows progress, opens an accounts session, runs its private worker and
''' closes the session in a Finally block, logging and rethrowing any error. The workers read
''' currentForm to report progress, so they depend on the entry point having set it first. Each
''' worker edits orders in memory and saves an order through insertOrUpdatePo only when its rule
''' selects that order.
''' </summary>
Module PurchaseOrderBatchTasks
    ''' <summary>
    ''' Form that receives progress updates; each entry point sets it and the worker it calls reads
    ''' it, so it keeps whichever form was passed last.
    ''' </summary>
    Private currentForm As TALLEREX.FrmAdvantageTools = Nothing

    ''' <summary>
    ''' This function updates any POs that have the nominal codes of "NOM-DEFAULT" to the
    ''' default purchase nominal of the product for the line item
    ''' </summary>
    ''' <param name="toolsForm">Current form object</param>
    Friend Sub UpdateNominalCodesWithProgress(ByRef toolsForm As TALLEREX.FrmAdvantageTools)
        currentForm = toolsForm
        Cursor.Current = Cursors.WaitCursor
        currentForm.ProgressGroupBox.Visible = True
        ProgressReporter.ReportProgress(20, "Loading List of Purchase Orders", currentForm.ProgressBar, currentForm.ProgressMessage, currentForm)
        ' The session is opened before the Try, so the Finally closes it only once opening has
        ' succeeded.
        SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.PRODUCT_TOOLS, False, 0, 0, False, False)
        Try
            '' --- Do Bit --- 
            setNominalsByPluDoBit()
            ' The message box appears while the session is still open, because CloseSession runs
            ' in the Finally after this line.
            MessageBox.Show("All nominal codes for the POs have been updated.", AdvantageCommonCode.DISPLAY_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            ' The error is logged and then rethrown unchanged, and the Finally closes the session
            ' before the exception reaches the caller.
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)

            '' Re-Throw the Error
            Throw

        Finally
            SageAccountsSession.CloseSession(False, True, False)
        End Try

        ' Reached only when no error occurred; if the worker throws, the exception leaves before
        ' this reset, so the group box and wait cursor stay as they were set above.
        ProgressReporter.ReportProgress(0, String.Empty, currentForm.ProgressBar, currentForm.ProgressMessage, currentForm)
        currentForm.ProgressGroupBox.Visible = False
        Cursor.Current = Cursors.Arrow
    End Sub

    Private Sub setNominalsByPluDoBit()
        ' Orders are loaded with their line items; the loop edits these objects and saves each
        ' changed order separately.
        Dim poa As List(Of TALLEREX.PurchaseOrderFunctions.PurchaseOrder) = TALLEREX.PurchaseOrderFunctions.PurchaseOrder.loadPurchaseOrders(0)

        Dim pc As Integer = 0
        Dim poCount As Integer = poa.Count

        For Each orderLoop As TALLEREX.PurchaseOrderFunctions.PurchaseOrder In poa
            ' Progress runs from 20 to 100: pc is read before it is incremented, so with 4 orders
            ' the reports are 20, 40, 60 and 80, and the final 100 comes after the loop. An empty
            ' list skips the loop, so poCount is never used as a divisor when it is zero.
            ProgressReporter.ReportProgress(CInt(20 + ((pc * 80) / poCount)), "Updating POs", currentForm.ProgressBar, currentForm.ProgressMessage, currentForm)
            pc += 1
            ' Set only when a line's nominal actually changes, so an order is saved at most once
            ' and untouched orders are not written back.
            Dim douIt As Boolean = False
            '' Loop (check for default accounts)
            For Each itemLoop As TALLEREX.LineItemFunctions.LineItem In orderLoop.lineItems

                ' Only lines whose nominal is exactly NOM-DEFAULT are touched; every other code
                ' falls through the Select unchanged.
                Select Case itemLoop.NOMINAL_CODE
                    Case "NOM-DEFAULT"
                        Dim previousVal As String = itemLoop.NOMINAL_CODE
                        itemLoop.setNominalToDefaultPurchaseNominalForProduct()
                        ' If the product's default resolves to the same code, nothing is logged
                        ' and the line does not count as a change.
                        If itemLoop.NOMINAL_CODE <> previousVal Then
                            Logger.WriteLog(Logger.LogLevel.INFO, "Updating nominal for item: " & itemLoop.ITEM_NUMBER & " on Order Number: " & orderLoop.ORDER_NUMBER & " From: " & previousVal & " To: " & itemLoop.NOMINAL_CODE, 0, 0, 0)
                            douIt = True
                        End If
                End Select
            Next

            If douIt Then
                orderLoop.insertOrUpdatePo()
            End If
        Next

        ProgressReporter.ReportProgress(100, "Nominal Codes Updated", currentForm.ProgressBar, currentForm.ProgressMessage, currentForm)
    End Sub

    ''' <summary>
    ''' Sets the invoice posting status on the orders numbered 4878 to 7944, except for a listed few.
    ''' </summary>
    ''' <param name="toolsForm">Current form object</param>
    Friend Sub MarkPostedOrdersWithProgress(ByRef toolsForm As TALLEREX.FrmAdvantageTools)
        currentForm = toolsForm
        Cursor.Current = Cursors.WaitCursor
        currentForm.ProgressGroupBox.Visible = True
        ProgressReporter.ReportProgress(20, "Loading List of Purchase Orders", currentForm.ProgressBar, currentForm.ProgressMessage, currentForm)
        SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.PRODUCT_TOOLS, False, 0, 0, False, False)
        Try
            '' --- Do Bit --- 
            removeIpFromOrdersDoIt()
            MessageBox.Show("Purchase Orders invoice posting status removed", AdvantageCommonCode.DISPLAY_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)

            '' Re-Throw the Error
            Throw

        Finally
            SageAccountsSession.CloseSession(False, True, False)
        End Try

        ProgressReporter.ReportProgress(0, String.Empty, currentForm.ProgressBar, currentForm.ProgressMessage, currentForm)
        currentForm.ProgressGroupBox.Visible = False
        Cursor.Current = Cursors.Arrow
    End Sub

    Private Sub removeIpFromOrdersDoIt()
        Dim poa As List(Of TALLEREX.PurchaseOrderFunctions.PurchaseOrder) = TALLEREX.PurchaseOrderFunctions.PurchaseOrder.loadPurchaseOrders(0)
        ' Order numbers excluded from the update even though they fall inside the range tested
        ' below.
        Dim ord As New List(Of Integer)({6416, 6487, 6573, 7026, 7168, 7783, 7826, 7874, 7881, 7882, 7886, 7923, 7930, 7931, 7935, 7943})

        Dim pc As Integer = 0
        Dim poCount As Integer = poa.Count

        For Each orderLoop As TALLEREX.PurchaseOrderFunctions.PurchaseOrder In poa
            ProgressReporter.ReportProgress(CInt(20 + ((pc * 80) / poCount)), "Updating POs", currentForm.ProgressBar, currentForm.ProgressMessage, currentForm)
            pc += 1

            ' An order is marked when its number is from 4878 to 7944 inclusive and not in ord;
            ' for example, 5000 is marked while 6416 and 7945 are skipped. Or does not
            ' short-circuit, so all three tests run for every order.
            If Not (CDbl(orderLoop.ORDER_NUMBER) < 4878 Or CDbl(orderLoop.ORDER_NUMBER) > 7944 Or ord.Contains(CInt(orderLoop.ORDER_NUMBER))) Then
                orderLoop.POSTED_CODE = 1
                Logger.WriteLog(Logger.LogLevel.INFO, "Updating Invoice Status: Order: " & orderLoop.ORDER_NUMBER, 0, 0, 0)
                ' Each qualifying order is saved on its own, whether or not POSTED_CODE was
                ' already 1.
                orderLoop.insertOrUpdatePo()
            End If
        Next

        ProgressReporter.ReportProgress(100, "Invoice Status Updated", currentForm.ProgressBar, currentForm.ProgressMessage, currentForm)
    End Sub

    ''' <summary>
    ''' Updates the dept numbers on items where it is zero
    ''' </summary>
    ''' <param name="toolsForm">Current form object</param>
    Friend Sub AssignDepartmentsWithProgress(ByRef toolsForm As TALLEREX.FrmAdvantageTools)
        currentForm = toolsForm
        Cursor.Current = Cursors.WaitCursor
        currentForm.ProgressGroupBox.Visible = True
        ProgressReporter.ReportProgress(20, "Loading List of Purchase Orders", currentForm.ProgressBar, currentForm.ProgressMessage, currentForm)
        SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.PRODUCT_TOOLS, False, 0, 0, False, False)
        Try
            '' --- Do Bit --- 
            updateDeptNumbersDoIt()
            MessageBox.Show("Purchase Orders Line Item Department updated", AdvantageCommonCode.DISPLAY_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)

            '' Re-Throw the Error
            Throw

        Finally
            SageAccountsSession.CloseSession(False, True, False)
        End Try

        ProgressReporter.ReportProgress(0, String.Empty, currentForm.ProgressBar, currentForm.ProgressMessage, currentForm)
        currentForm.ProgressGroupBox.Visible = False
        Cursor.Current = Cursors.Arrow
    End Sub

    Private Sub updateDeptNumbersDoIt()
        Dim poa As List(Of TALLEREX.PurchaseOrderFunctions.PurchaseOrder) = TALLEREX.PurchaseOrderFunctions.PurchaseOrder.loadPurchaseOrders(0)

        Dim pc As Integer = 0
        Dim poCount As Integer = poa.Count

        For Each orderLoop As TALLEREX.PurchaseOrderFunctions.PurchaseOrder In poa
            ProgressReporter.ReportProgress(CInt(20 + ((pc * 80) / poCount)), "Updating POs", currentForm.ProgressBar, currentForm.ProgressMessage, currentForm)
            pc += 1

            ' Only orders numbered 9017 or higher that have an invoice number are considered; VB's
            ' = treats a Nothing string as equal to String.Empty, so a missing invoice number also
            ' skips the order.
            If Not (CDbl(orderLoop.ORDER_NUMBER) < 9017 Or orderLoop.INVOICE_NUMBER = String.Empty) Then
                Dim sc As TALLEREX.SupplierFunctions.SupplierCode = TALLEREX.SupplierFunctions.SupplierCode.getSupplierByAccountRef(orderLoop.ACCOUNT_REF)
                ' A supplier department of 0 leaves nothing to copy, so the order is left alone.
                If sc.DEPT_NUMBER <> 0 Then
                    Dim updatePo As Boolean = False
                    For Each lineLoop As TALLEREX.LineItemFunctions.LineItem In orderLoop.lineItems
                        ' Only lines with department 0 receive the supplier's department; lines
                        ' that already have one keep it.
                        If lineLoop.DEPT_NUMBER = 0 Then
                            Logger.WriteLog(Logger.LogLevel.INFO, "Updating Dept for Order Number: " & orderLoop.ORDER_NUMBER & " - Item: " & lineLoop.ITEM_NUMBER, 0, 0, 0)
                            lineLoop.DEPT_NUMBER = sc.DEPT_NUMBER
                            updatePo = True
                        End If
                    Next
                    ' The order is saved once, after all its lines have been checked, and only if
                    ' at least one line changed.
                    If updatePo Then
                        orderLoop.insertOrUpdatePo()
                    End If
                End If
            End If
        Next

        ProgressReporter.ReportProgress(100, "Supplier Department Updated", currentForm.ProgressBar, currentForm.ProgressMessage, currentForm)
    End Sub
End Module
