''' <summary>
''' Moves purchase splits posted to nominal code 5000 onto the stock purchase nominal taken from
''' setup data, and shifts each split's net amount between the two nominal account balances.
''' RunNominalUpdate stores the calling form in a module field, opens the accounts session and calls
''' doTransactionFix, which reads that field to move the form's progress bar from 20 up to 100. The
''' session is closed in a Finally block whether or not the fix succeeds.
''' </summary>
Module NominalUpdateRunner

    Private frmCompactDialog As FrmAdvantageTools = Nothing

    Friend Sub RunNominalUpdate(ByRef caller As FrmAdvantageTools)
        ' doTransactionFix takes no form parameter and reports progress through this field, so the
        ' field must be set before the fix runs.
        frmCompactDialog = caller
        Cursor.Current = Cursors.WaitCursor

        frmCompactDialog.lblProgress.Visible = True

        ProgressReporter.ReportProgress(20, "Fixing all splits...", frmCompactDialog.ProgressBar1, frmCompactDialog.Label1, frmCompactDialog)

        SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.setupNoCheck, False, 0, 0, False, False)
        Try
            doTransactionFix()
            MessageBox.Show("Done.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ' The error is logged and then rethrown, so the progress and cursor reset below runs
            ' only after a successful fix.
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            Throw
        Finally
            SageAccountsSession.CloseSession(False, True, False)
        End Try

        ProgressReporter.ReportProgress(0, String.Empty, frmCompactDialog.ProgressBar1, frmCompactDialog.Label1, frmCompactDialog)

        frmCompactDialog.lblProgress.Visible = False
        Cursor.Current = Cursors.Arrow
    End Sub


    Private Sub doTransactionFix()
        Dim splitsList As List(Of SplitData) = SplitData.getSplits(TALLEREX.Constants.AccountFilter.setupNormal, True)
        Dim stockPurchaseNominal As String = SetupDataFunctions.SetupData.getSetupData(TALLEREX.Constants.AccountFilter.setupNormal, False).STOCK_PURCHASE_NOMINAL
        Dim count As Integer = 0
        Dim totalCount As Integer = splitsList.Count
        For Each split As SplitData In splitsList
            ' VB's / divides as Double and the result is rounded when stored as Integer: with 3
            ' splits, the second reports 20 + 80/3 = 46.67, stored as 47. The loop body never runs
            ' on an empty list, so totalCount is never zero here.
            Dim progressPercentage As Integer = 20 + ((count * 80) / totalCount)
            ProgressReporter.ReportProgress(progressPercentage, "Fixing all splits...", frmCompactDialog.ProgressBar1, frmCompactDialog.Label1, frmCompactDialog)
            count += 1
            ' Only splits whose type integer is 6 are changed; every other split still advances
            ' the progress count.
            If split.typeAsSdoInteger = 6 Then
                Dim oldNominalCode As String = split.NOMINAL_CODE
                ' Currently using "5000" for everything dug up in this query. Also we are not doing this for any of the VAT
                ' lines where nominal code 12000 is used correctly.
                If oldNominalCode = "5000" AndAlso oldNominalCode <> stockPurchaseNominal Then
                    Logger.WriteLog(Logger.LogLevel.INFO, "Split " & split.TRAN_NUMBER & " had nominal code of " & split.NOMINAL_CODE & ", changed to " & stockPurchaseNominal, 0, 0, 0)

                    split.NOMINAL_CODE = stockPurchaseNominal

                    ' The new code is saved first, and split.NOMINAL_CODE now holds the target
                    ' code, which the With block below uses to find the receiving account.
                    split.update()

                    Dim accountInfoList As NominalFunctions.NominalCode = NominalFunctions.NominalCode.getNominalAccountInfoFromList(oldNominalCode)

                    ' The net amount leaves the old account and enters the new one: a split
                    ' netting 100 lowers the 5000 balance by 100 and raises the stock purchase
                    ' nominal by 100, so the sum across both accounts is unchanged.
                    accountInfoList.BALANCE -= split.netAmount

                    accountInfoList.update()

                    With NominalFunctions.NominalCode.getNominalAccountInfoFromList(split.NOMINAL_CODE)

                        .BALANCE += split.netAmount

                        .update()

                    End With

                End If
            End If
        Next

        ' The bar is set to 100 even when no split matched or the list was empty.
        ProgressReporter.ReportProgress(100, "Fixing all splits...", frmCompactDialog.ProgressBar1, frmCompactDialog.Label1, frmCompactDialog)

    End Sub

End Module
