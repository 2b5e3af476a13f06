' Totals transaction amounts into buckets by year, nominal code and month, then gives those
' buckets to each nominal code to store as prior-period values. Run opens an accounts session and
' wraps the work so that the session is closed on both success and failure. It passes a flag that
' becomes true only once the update has finished. Errors are logged and then rethrown.
Imports TALLEREX.NominalFunctions
Imports TALLEREX.SetupDataFunctions

Partial Module PriorYearCalculator

    ''' <summary>
    ''' Module-level so that the Finally block in Run can tell whether UpdatePriorPeriodValues
    ''' reached its end.
    ''' </summary>
    Dim sysMatProjecionUpdated As Boolean = False

    Friend Sub Run()
        Call SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.MaterialsForecast, False, 0, 0, False, False)
        ' The module field keeps its value between runs, so it is cleared before each attempt.
        sysMatProjecionUpdated = False


        Try

            UpdatePriorPeriodValues()

        Catch ex As Exception

            Call Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            ' A bare Throw keeps the original stack trace, and Finally still runs afterwards.
            Throw
        Finally
            ' Runs on success and on failure, and its third argument reports whether the
            ' projection values were rewritten.
            Call SageAccountsSession.CloseSession(False, True, sysMatProjecionUpdated)
        End Try

    End Sub


    Private Sub UpdatePriorPeriodValues()

        ' setp 1 is to extract all the prior period values and set the 
        ' corresponding values into the nominal codes.

        Call ProgressReporter.ReportProgress(10, "Updating Material forcasting.", Nothing, Nothing, Nothing)

        Dim da As SplitData
        Dim ydm As PeriodPosition

        ' Bounds are 0 to 5, but the slot check below only fills 1 to 5. Slot 0, and any slot with
        ' no transactions, stays Nothing when it is passed on.
        Dim ProjectionData(5) As Dictionary(Of String, Decimal())

        Dim myNominalCodes As List(Of NominalCode) = NominalCode.getNominalCodes(TALLEREX.Constants.AccountFilter.None, False, False, Nothing)
        Dim allMySplits As List(Of SplitData) = SplitData.getSplits(TALLEREX.Constants.AccountFilter.None, False)
        Dim myCodes As TALLEREX.SetupDataFunctions.SetupData = TALLEREX.SetupDataFunctions.SetupData.getSetupData(TALLEREX.Constants.AccountFilter.None, True)
        ' ToDictionary throws if two tax codes share a CODE.
        Dim allTaxCodes As Generic.Dictionary(Of String, TALLEREX.TaxFunctions.TaxCode) = TALLEREX.TaxFunctions.TaxCode.getTaxCodes(TALLEREX.Constants.AccountFilter.None, False).ToDictionary(Function(t) CStr(t.CODE))

        ' These shared settings are assigned before any transaction date is mapped to a period.
        PeriodPosition.FinYearStart = myCodes.FINYEAR_YEAR
        PeriodPosition.FinYearMonth = myCodes.FINYEAR_MONTH

        Call ProgressReporter.ReportProgress(30, "Updating Material forcasting.", Nothing, Nothing, Nothing)

        Dim d1 As Decimal


        For Each da In allMySplits

            If da.DELETED_FLAG <> 1 Then 'do not calculate deleted transactions

                ydm = PeriodPosition.getYearMonth(da.transactionDate)

                ' Transactions outside slots 1 to 5 are skipped, which keeps the index inside
                ' ProjectionData.
                If ydm.YearSlot < 1 Or ydm.YearSlot > 5 Then Continue For

                If ProjectionData(ydm.YearSlot) Is Nothing Then ProjectionData(ydm.YearSlot) = New Dictionary(Of String, Decimal())

                If ProjectionData(ydm.YearSlot).ContainsKey(da.NOMINAL_CODE) = False Then

                    ' Thirteen zeroed elements, indexed 0 to 12, so MonthIndex must fall in that
                    ' range.
                    Dim myVal(12) As Decimal
                    ProjectionData(ydm.YearSlot).Add(da.NOMINAL_CODE, myVal)

                End If

                Dim myInfo As NominalCode = NominalCode.getNominalAccountInfoFromList(da.NOMINAL_CODE)

                Dim isDeb As Boolean = TALLEREX.TransactionFunctions.TransactionTypeRules.isDebit(da, myInfo)

                d1 = 0
                ' Debits add and credits subtract. For example, a 150.00 credit and a 40.00 debit
                ' in the same month total -110.00.
                If isDeb Then
                    d1 = da.netAmount
                Else
                    d1 = -da.netAmount
                End If

                If ydm.YearSlot = 2 And da.NOMINAL_CODE = "GR250" And ydm.MonthIndex = 2 Then
                    If Debugger.IsAttached Then Debugger.Break()
                End If

                ProjectionData(ydm.YearSlot).Item(da.NOMINAL_CODE)(ydm.MonthIndex) += d1

            End If


        Next

        Call ProgressReporter.ReportProgress(60, "Updating Material forcasting.", Nothing, Nothing, Nothing)

        For Each da2 In myNominalCodes
            ' Every nominal code receives the whole five-slot array, not just its own entries.
            da2.updatePriorYearValues(ProjectionData)

        Next

        Call ProgressReporter.ReportProgress(100, "Updating Material forcasting.", Nothing, Nothing, Nothing)

        MessageBox.Show("Updating Material forcasting.", "Complete!", MessageBoxButtons.OK, MessageBoxIcon.Information)

        ' Set only after every code has been updated, so CloseSession learns that the changes were
        ' made.
        sysMatProjecionUpdated = True
        MessageBox.Show("The System needs to be restarted for changes to take effect.", "Important Notice", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ' Resets the progress display once the run is done.
        Call ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)

    End Sub

    Partial Friend Class PeriodPosition
        '==============================================================
        ' Class designed to hold two component variables, year and month,
        ' and their correct defauts
        ' i.e. year = 2019, month = 7
        '==============================================================
        Friend YearSlot As Integer = 0
        Friend MonthIndex As Integer = 0

        ''' <summary>
        ''' Shared by all instances, so one run's setup values apply to every period lookup.
        ''' </summary>
        Friend Shared FinYearMonth As Integer = 0
        Friend Shared FinYearStart As Integer = 0


    End Class

End Module
