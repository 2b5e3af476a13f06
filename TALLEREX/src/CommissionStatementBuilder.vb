' Builds commission statements for suppliers over a chosen period and saves them as PDFs, one for
' each recognised supplier plus one combined, into a Year\MM folder under the configured output
' folder. ShowStatementDialog only opens a form preset with a default period. GenerateStatements
' does the work, calling createDirectory, getGroupedSuppliers and createStatements in that order
' and then opening the folder. createStatements picks a template for each supplier type, and
' addSummaryOfHeaderDetails fills its placeholders, using addReportingTableToOutput for the credit
' and debit rows and addSummaryTable for the totals. One RunningTotals instance is shared across a
' supplier's table calls, and RenderStatementPdf turns each markup string into PDF bytes with
' Pechkin and writes them to disk.
Imports AdvantageCommonCode

Module CommissionStatementBuilder

    ''' <summary>
    ''' Sets where the produce statements go when sent to the destination folder
    ''' </summary>
    Friend Enum StatementPeriod
        ''' <summary>
        ''' _print has the value 0 and publish_to_internet the value 1.
        ''' </summary>
        _print
        publish_to_internet
        ''' <summary>
        ''' FiscalYear shares the value 1 with publish_to_internet, so every Select Case below
        ''' treats it exactly as publish_to_internet.
        ''' </summary>
        FiscalYear = publish_to_internet
    End Enum

    ''' <summary>
    ''' Chooses which rows addReportingTableToOutput emits: creditTable keeps type 6 entries, while
    ''' debitTable keeps type 6 "boxes" entries and all type 7 entries.
    ''' </summary>
    Private Enum TransactionFilter
        creditTable
        debitTable
    End Enum

    ''' <summary>
    ''' Entry point from the main menu
    ''' </summary>
    Friend Sub ShowStatementDialog()
        Dim startDate As DateTime = getDefaultStart()
        Dim endDate As DateTime = getDefaultEnd()

        Dim occurrencesDialog As New FrmProduceCommissionStatements
        occurrencesDialog.ApplyDefaultPeriod(startDate, endDate)
        occurrencesDialog.ShowDialog()
    End Sub

    ''' <summary>
    ''' Gets the default set up for the start date to use in the produce comission statements dialog.
    ''' </summary>
    Private Function getDefaultStart() As DateTime
        Dim startMonth As Integer = Settings.getNumericValue(Settings.STARTING_MONTH_OF_FINANCIAL_YEAR)
        Dim filterYear As Integer = Today.Year

        ' Steps back three months at a time until the month is before the current month. With a
        ' start month of 4, in month 6 no step is taken, giving the 1st of month 4 this year. In
        ' month 1 the loop goes 4, 1, -2 and is then wrapped below to month 10 of last year.
        While startMonth >= Today.Month
            startMonth = startMonth - 3
        End While

        ' For a setting between 1 and 12 the loop leaves at least -2, so a single add of 12 lands
        ' in months 10 to 12 of the previous year.
        If startMonth < 1 Then
            startMonth += 12
            filterYear -= 1
        End If
        Return New DateTime(filterYear, startMonth, 1)
    End Function

    ''' <summary>
    ''' Gets the default set up for the end date to use in the produce comission statements dialog.
    ''' The end date is the first day of the previous month.
    ''' </summary>
    Private Function getDefaultEnd() As DateTime
        ' In January the month becomes 0, which wraps to December of the previous year.
        Dim endMonth As Integer = Today.Month - 1
        Dim filterYear As Integer = Today.Year

        If endMonth < 1 Then
            endMonth += 12
            filterYear -= 1
        End If
        Return New DateTime(filterYear, endMonth, 1)
    End Function

    ''' <summary>
    ''' Runs the whole production for one period. The folder must exist before anything is rendered,
    ''' and grouping must finish before createStatements because the combined PDF draws on every
    ''' group. A selectedSupplier of Nothing means all suppliers. A RecoverableException from
    ''' createDirectory, or an Abort chosen in RenderStatementPdf, ends the run before the message
    ''' and the folder opening.
    ''' </summary>
    Friend Sub GenerateStatements(ByVal callerSource As StatementPeriod, _
        ByVal startYear As Integer, _
        ByVal startMonth As Integer, _
        ByVal reportDate As Date, _
        ByVal selectedSupplier As SupplierFunctions.SupplierCode)

        Logger.WriteLog(Logger.LogLevel.TRACE, "Entry to runProduceCommissionStatements", 0, 0, 0)

        Dim rootDestination As String = createDirectory(startYear, startMonth)

        Logger.WriteLog(Logger.LogLevel.TRACE, "About to get grouped suppliers", 0, 0, 0)

        Dim groupedSuppliers As Dictionary(Of SupplierFunctions.SupplierCode, List(Of HeaderData)) = getGroupedSuppliers(callerSource, startYear, startMonth, selectedSupplier)

        Logger.WriteLog(Logger.LogLevel.TRACE, "About to create statements", 0, 0, 0)

        createStatements(callerSource, _
                         groupedSuppliers, _
                         rootDestination, _
                         reportDate)

        Logger.WriteLog(Logger.LogLevel.TRACE, "About to display message that we are done", 0, 0, 0)

        MessageBox.Show("Produce Commission Statements Saved as PDF.", "Produce Commission Statements", MessageBoxButtons.OK, MessageBoxIcon.Information)

        ' With a folder path, Process.Start opens the folder in Windows Explorer so the user sees
        ' the saved PDFs.
        Process.Start(rootDestination)

    End Sub

    ''' <summary>
    ''' Makes sure the configured root and a Year\MM subfolder exist, and returns the subfolder.
    ''' Right("00" &amp; startMonth, 2) zero-pads the month: 3 gives "003" and then "03", and 12
    ''' gives "0012" and then "12". Any failure to create a folder is rethrown as a
    ''' RecoverableException that names the path, and the original exception is dropped.
    ''' </summary>
    Private Function createDirectory(ByVal startYear As Integer, _
                                     ByVal startMonth As Integer) As String

        Dim commissionStatementDirectory As String = Settings.getValue(Settings.OUTPUT_FOLDER_CREDIT_STATEMENTS)
        If Not IO.Directory.Exists(commissionStatementDirectory) Then
            Try
                IO.Directory.CreateDirectory(commissionStatementDirectory)
            Catch
                Throw New RecoverableException("Directory '" & _
                                                commissionStatementDirectory & _
                                                "' does not exist and cannot be created.")
            End Try
        End If

        ' The subfolder name comes only from startYear and startMonth, so the wider _print window
        ' still saves under the chosen month.
        Dim newDirectory As String = commissionStatementDirectory & "\" & startYear & "\" & Right("00" & startMonth, 2)
        If Not IO.Directory.Exists(newDirectory) Then
            Try
                IO.Directory.CreateDirectory(newDirectory)
            Catch
                Throw New RecoverableException("Directory '" & _
                                                       newDirectory & _
                                                       "' does not exist and cannot be created.")
            End Try
        End If

        Return newDirectory
    End Function

    ''' <summary>
    ''' Loads every header and keeps the undeleted type 6 and type 7 entries inside the period,
    ''' optionally for a single supplier. It groups them in a dictionary keyed by the SupplierCode
    ''' looked up from each entry's ACCOUNT_REF. A supplier with no matching entries gets no key and
    ''' so gets no statement. Grouping depends on the dictionary treating the keys returned for the
    ''' same account as equal.
    ''' </summary>
    Private Function getGroupedSuppliers(ByVal callerSource As StatementPeriod, _
                                         ByVal year As Integer, _
                                         ByVal month As Integer, _
                                         ByVal selectedSupplier As SupplierFunctions.SupplierCode) As Dictionary(Of SupplierFunctions.SupplierCode, List(Of HeaderData))

        Dim groupedSuppliers As New Dictionary(Of SupplierFunctions.SupplierCode, List(Of HeaderData))

        Dim currentSupplier As SupplierFunctions.SupplierCode

        Dim startDate As Date = New Date(year, month, 1)

        Select Case callerSource

            ' For _print the window starts two months earlier, so month 5 covers the 1st of month
            ' 3 through the end of month 5. publish_to_internet, FiscalYear and any other value
            ' cover only the chosen month.
            Case StatementPeriod._print
                startDate = startDate.AddMonths(-2)

            Case StatementPeriod.publish_to_internet

            Case Else
                'Nothing at present

        End Select

        Dim entries As List(Of HeaderData)

        ' DaysInMonth accounts for leap years, so month 2 ends on day 29 in a leap year.
        Dim endDate As Date = New Date(year, month, Date.DaysInMonth(year, month))

        Logger.WriteLog(Logger.LogLevel.TRACE, "About to call HeaderData.getHeaders", 0, 0, 0)

        entries = HeaderData.getHeaders(TALLEREX.Constants.AccountFilter.All, False)

        Logger.WriteLog(Logger.LogLevel.TRACE, "Back from calling HeaderData.getHeaders", 0, 0, 0)

        For Each entry As HeaderData In entries

            ' Types 6 and 7 are the only types the table builder handles. And evaluates both sides
            ' here, which is harmless for two integer comparisons.
            If entry.typeAsSdoInteger <> 6 And entry.typeAsSdoInteger <> 7 Then
                Continue For
            End If
            If entry.DELETED_FLAG = 1 Then
                Continue For
            End If

            ' AndAlso keeps ACCOUNT_REF from being read on Nothing, so a Nothing supplier lets
            ' every account through.
            If Not selectedSupplier Is Nothing _
                AndAlso entry.ACCOUNT_REF <> selectedSupplier.ACCOUNT_REF Then
                Continue For
            End If

            ' Both ends of the window are inclusive.
            If entry.DATE < startDate OrElse entry.DATE > endDate Then
                Continue For
            End If

            Logger.WriteLog(Logger.LogLevel.TRACE, " entry - account ref = " & entry.ACCOUNT_REF, 0, 0, 0)

            currentSupplier = SupplierFunctions.SupplierCode.getSupplierByAccountRef(entry.ACCOUNT_REF)
            ' A supplier's list is created the first time the supplier appears, and later entries
            ' are appended in the order the headers were returned.
            If Not groupedSuppliers.Keys.Contains(currentSupplier) Then
                groupedSuppliers.Add(currentSupplier, New List(Of HeaderData))
            End If

            groupedSuppliers(currentSupplier).Add(entry)

        Next

        Return groupedSuppliers

    End Function

    ''' <summary>
    ''' Walks through grouped suppliers, producing a statement pdf for each supplier and a combined pdf for all of them.
    ''' </summary>
    Private Sub createStatements(ByVal callerSource As StatementPeriod, _
                                ByVal groupedSuppliers As Dictionary(Of SupplierFunctions.SupplierCode, List(Of HeaderData)), _
                                ByVal rootDestination As String, _
                                ByVal reportDate As Date)

        ' Collects every recognised supplier's filled markup for the combined PDF. initialClause
        ' and finalClause wrap both each supplier's markup and the combined markup, so every
        ' rendered string has the same outer shape.
        Dim combinedOutput As New System.Text.StringBuilder
        Dim initialClause As String = "{0}"
        Dim finalClause As String = "</mailOut>"

        combinedOutput.Append(initialClause)
        ' Makes sure a pageBreak goes only between suppliers and never before the first one.
        Dim firstRecord As Boolean = True

        Dim sType As String

        For Each keyValPair As KeyValuePair(Of SupplierFunctions.SupplierCode, List(Of HeaderData)) In groupedSuppliers

            Dim supp As SupplierFunctions.SupplierCode = keyValPair.Key
            Dim entries As List(Of HeaderData) = keyValPair.Value

            Logger.WriteLog(Logger.LogLevel.TRACE, "About to process supplier - " & supp.ToString, 0, 0, 0)

            Dim summaryCells As String

            Dim xmlBuilder As New System.Text.StringBuilder

            ' ANALYSIS_1 holds the supplier type code. It chooses the template here and, further
            ' on, the columns, the cheque text and the report title.
            sType = supp.ANALYSIS_1

            xmlBuilder.Append("<mailOut source='" & "s" & "'>")

            Dim requiredTemplate As New Text.StringBuilder("templateCommissionStatements")

            ' "dp" and "pc" share the Produce template and "r" uses Retail, giving for example
            ' templateCommissionStatementsProduce.html.
            Select Case sType
                Case "dp"
                    requiredTemplate.Append("Produce")
                Case "r"
                    requiredTemplate.Append("Retail")
                Case "pc"
                    requiredTemplate.Append("Produce")
                Case Else
                    MessageBox.Show("Supplier Type (" & sType & ") not recognised for supplier '" & supp.NAME & "' with account ref '" & supp.ACCOUNT_REF & "'", "Error Processing", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' An unrecognised type shows a warning and skips the supplier entirely: it
                    ' gets no PDF, adds nothing to the combined output and leaves firstRecord
                    ' unchanged.
                    Continue For
            End Select

            requiredTemplate.Append(".html")

            xmlBuilder.Append(requiredTemplate.ToString)
            xmlBuilder.Append("</template>")

            Logger.WriteLog(Logger.LogLevel.TRACE, "About to addSummaryOfHeaderDetails for supplier", 0, 0, 0)

            ' The text built so far is what gets its placeholders replaced. The result is used for
            ' both this supplier's PDF and the combined one.
            summaryCells = addSummaryOfHeaderDetails(sType, xmlBuilder.ToString, supp, entries, reportDate)

            Dim mailout As New Text.StringBuilder
            mailout.Append(initialClause)
            mailout.Append(summaryCells)
            mailout.Append(finalClause)

            Logger.WriteLog(Logger.LogLevel.TRACE, "About to save PDF", 0, 0, 0)

            ' Each supplier's PDF is saved under its own name. Passing True lets
            ' RenderStatementPdf also write the _F copy when the setting asks for it.
            RenderStatementPdf(mailout.ToString, _
                    rootDestination, _
                    getFileName(callerSource, False, supp), _
                    True)

            If firstRecord Then
                firstRecord = False
            Else
                combinedOutput.Append("<pageBreak/>")
            End If

            combinedOutput.Append(summaryCells)

        Next

        ' The closing clause is appended once, after all suppliers. With no recognised suppliers
        ' the combined output holds only the two clauses and is still rendered.
        combinedOutput.Append(finalClause)

        RenderStatementPdf(combinedOutput.ToString, _
                rootDestination, _
                getFileName(callerSource, True, Nothing), _
                True)

    End Sub

    ''' <summary>
    ''' Builds the PDF base name without an extension. It uses the combined-name setting when
    ''' namedForCombinedStatements is True, and otherwise the supplier's ACCOUNT_REF in lower case.
    ''' publish_to_internet, and FiscalYear which shares its value, appends the
    ''' COMMISSION_STATEMENT_FILENAME setting, while _print appends nothing. supp may be Nothing
    ''' only for the combined name, because that branch never reads it.
    ''' </summary>
    Private Function getFileName(ByVal callerSource As StatementPeriod, _
                                 ByVal namedForCombinedStatements As Boolean, _
                                 ByVal supp As SupplierFunctions.SupplierCode) As String
        Dim result As New System.Text.StringBuilder
        If namedForCombinedStatements Then
            result.Append(Settings.getValue(Settings.COMMISSION_STATEMENTS_COMBINED_FILE_NAME))
        Else
            result.Append(supp.ACCOUNT_REF.ToLower)
        End If

        Select Case callerSource
            Case StatementPeriod._print

            Case StatementPeriod.publish_to_internet
                result.Append(Settings.getValue(Settings.COMMISSION_STATEMENT_FILENAME))

            Case Else
                'Nothing at present

        End Select
        Return result.ToString
    End Function

    ''' <summary>
    ''' Fills the supplier details, the credit and debit tables and the totals into the statement text.
    ''' </summary>
    Private Function addSummaryOfHeaderDetails(ByVal sType As String, _
                                               ByVal fileText As String, _
                                               ByVal supp As SupplierFunctions.SupplierCode, _
                                               ByVal entries As List(Of HeaderData), _
                                               ByVal reportDate As Date) As String

        ' Swaps each placeholder in fileText for supplier details, today's date, the cheque text,
        ' the two tables, the totals and the report title, then returns the new text. Replace
        ' leaves the text unchanged when a placeholder is absent, and a Nothing replacement
        ' removes the placeholder.
        Dim newFileText As String = fileText

        Dim reportDateText As String
        Dim headerTotal As New RunningTotals
        Dim chequeNumberString As String

        chequeNumberString = "unknown"

        ' Only "pc" suppliers get "see above"; every other type shows "unknown".
        If sType = "pc" Then
            chequeNumberString = "see above"
        End If


        newFileText = newFileText.Replace("{$name}", supp.NAME)
        newFileText = newFileText.Replace("{$address_1}", supp.ADDRESS_1)
        newFileText = newFileText.Replace("{$address_2}", supp.ADDRESS_2)
        newFileText = newFileText.Replace("{$address_3}", supp.ADDRESS_3)
        newFileText = newFileText.Replace("{$address_4}", supp.ADDRESS_4)
        newFileText = newFileText.Replace("{$address_5}", supp.ADDRESS_5)
        newFileText = newFileText.Replace("{$e_mail}", supp.E_MAIL)

        newFileText = newFileText.Replace("{$ACCOUNT_REF}", supp.ACCOUNT_REF)

        newFileText = newFileText.Replace("{$TodaysDate}", Today.ToString("dd/MM/yyyy"))
        newFileText = newFileText.Replace("{$ChequeNumber}", chequeNumberString)

        Dim creditTable As String
        Dim debitTable As String
        Dim summaryTable As String

        ' Order matters here. Both table calls add into the same headerTotal, and addSummaryTable
        ' must run after both so that its totals include credit and debit rows.
        creditTable = addReportingTableToOutput(sType, entries, TransactionFilter.creditTable, headerTotal)
        newFileText = newFileText.Replace("{$creditTable}", creditTable)
        debitTable = addReportingTableToOutput(sType, entries, TransactionFilter.debitTable, headerTotal)
        newFileText = newFileText.Replace("{$debitTable}", debitTable)

        summaryTable = addSummaryTable(sType, headerTotal)
        newFileText = newFileText.Replace("{$totalsForAccount}", summaryTable)

        reportDateText = Nothing

        ' Any other type leaves reportDateText as Nothing, which removes {$ReportDate}.
        ' createStatements skips such suppliers before they reach this point.
        Select Case sType
            Case "dp", "r"
                reportDateText = "Statement for " & reportDate.ToString("dd/MM/yyyy")
            Case "pc"
                reportDateText = "Produce statement for " & reportDate.ToString("dd/MM/yyyy")
        End Select

        newFileText = newFileText.Replace("{$ReportDate}", reportDateText)

        Return newFileText

    End Function

    ''' <summary>
    ''' Builds the table rows for the credit or the debit entries and adds them to the running totals.
    ''' </summary>
    Private Function addReportingTableToOutput(ByVal sType As String, _
                                               ByVal entries As List(Of HeaderData), _
                                               ByVal reportType As TransactionFilter, _
                                               ByRef headerTotal As RunningTotals) As String
        ' Returns the HTML rows for one table and adds each emitted row into headerTotal as it
        ' goes, so calling it twice for one supplier accumulates both tables.
        Dim result As New System.Text.StringBuilder

        For Each hd As HeaderData In entries

            ' For the three known supplier types, each type 6 entry lands in exactly one table,
            ' depending on whether the second word of DETAILS is "boxes". Type 7 entries appear
            ' only in the debit table.
            Select Case reportType
                Case TransactionFilter.creditTable
                    If hd.typeAsSdoInteger <> 6 Then
                        Continue For
                    End If

                Case TransactionFilter.debitTable
                    If hd.typeAsSdoInteger <> 6 And hd.typeAsSdoInteger <> 7 Then
                        Continue For
                    End If

            End Select

            Dim invDate As String
            Dim units As String
            Dim unitsValue As String
            Dim subTotal As Decimal
            Dim discountValue As String


            ' The entry date is the default for the date column; credit rows overwrite it from
            ' INV_REF.
            invDate = hd.DATE.ToString("dd/MM/yyyy")
            discountValue = Nothing
            units = Nothing
            ' subTotal is reset for each row, so debit rows add 0 to headerCreditnet.
            subTotal = Nothing
            unitsValue = Nothing

            Select Case reportType

                Case TransactionFilter.creditTable

                    Select Case sType
                        Case "dp", "pc"

                            ' Splitting on single spaces turns a DETAILS value of "4 trays" into
                            ' units "4".
                            Dim detailSplit() As String = Split(hd.DETAILS, " ")

                            units = detailSplit(0)
                            If UBound(detailSplit) >= 1 Then
                                If detailSplit(1) = "boxes" Then
                                    Continue For
                                End If
                            End If

                            Try
                                ' Computes a price per unit: a NET_AMOUNT of 120 with units "4"
                                ' gives 30.00. A first word that is not an integer, or "0", throws
                                ' and falls back to units 1 and the full NET_AMOUNT.
                                subTotal = hd.NET_AMOUNT / Integer.Parse(units)
                            Catch
                                MessageBox.Show("Unable to interpret '" & hd.DETAILS & "' as a number if statement will not calculate correctly", "Number Parsing", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                ' The integer 1 becomes the string "1", which IsNumeric later
                                ' accepts, so the item total gains 1.
                                units = 1
                                subTotal = hd.NET_AMOUNT
                            End Try


                            unitsValue = "£" & subTotal.ToString("#,##0.00")

                            ' The first word of INV_REF fills the date column and the remaining
                            ' words form the description. For "X Y Z" that gives "X" and "Y Z";
                            ' clearing element 0 leaves a leading space, which Trim removes.
                            Dim invSplit() As String = Split(hd.INV_REF, " ")
                            invDate = invSplit(0)
                            invSplit(0) = String.Empty
                            discountValue = String.Join(" ", invSplit).Trim

                        Case "r"

                            ' For retail, the first word of DETAILS is the money value itself,
                            ' parsed as a Decimal, not a unit count.
                            Dim valueSplit() As String = Split(hd.DETAILS, " ")
                            If UBound(valueSplit) >= 1 AndAlso valueSplit(1) = "boxes" Then Continue For
                            ' units is "0", so the item total gains nothing, and retail tables
                            ' hide the units column anyway.
                            units = 0

                            Try
                                subTotal = Decimal.Parse(valueSplit(0))
                            Catch
                                MessageBox.Show("Unable to read a value from '" & hd.DETAILS & "', it will be shown as zero", "Number Parsing", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                subTotal = 0
                            End Try

                            unitsValue = "£" & subTotal.ToString("#,##0.00")

                            Dim refSplit() As String = Split(hd.INV_REF, " ")
                            invDate = refSplit(0)
                            refSplit(0) = String.Empty
                            discountValue = String.Join(" ", refSplit).Trim
                    End Select

                Case TransactionFilter.debitTable
                    Select Case hd.typeAsSdoInteger
                        Case 6
                            Dim detailSplit() As String = Split(hd.DETAILS, " ")
                            units = detailSplit(0)

                            ' A type 6 entry reaches the debit table only when its second word is
                            ' "boxes"; its full DETAILS then goes in the description column.
                            If UBound(detailSplit) < 1 OrElse detailSplit(1) <> "boxes" Then
                                Continue For
                            End If
                            discountValue = hd.DETAILS

                        Case 7
                            discountValue = hd.DETAILS
                    End Select

                    ' The units and value columns are blank on debit rows, and because units is
                    ' "", IsNumeric fails and the item total is left unchanged.
                    units = ""
                    unitsValue = ""


            End Select

            result.Append("<tr>")
            result.Append("<td class='tableBorder'>")
            result.Append(invDate)
            result.Append("</td>")
            result.Append("<td class='tableBorder'>")
            result.Append(discountValue)
            result.Append("</td>")
            ' Retail tables leave out the units column, which matches the column layout in
            ' addSummaryTable.
            If sType <> "r" Then
                result.Append("<td class='valueCol number'>")
                result.Append(units)
                result.Append("</td>")
            End If
            result.Append("<td class='valueCol number'>")
            result.Append(unitsValue)
            result.Append("</td>")
            result.Append("<td class='valueCol number'>")
            ' Type 7 amounts are wrapped in parentheses because they reduce the balance.
            If hd.typeAsSdoInteger = 7 Then
                result.Append("("c)
            End If
            result.Append("£" & hd.NET_AMOUNT.ToString("#,##0.00"))
            If hd.typeAsSdoInteger = 7 Then
                result.Append(")"c)
            End If
            result.Append("</td>")
            result.Append("</tr>")

            'Increment totals held in the headerTotal object
            Select Case hd.typeAsSdoInteger
                ' Type 6 adds its units, its per-unit or retail value and its net amount; type 7
                ' subtracts its net amount. For example, a credit of 120 for 4 units and a type 7
                ' entry of 20 leave itemsballance at 4, headerCreditnet at 30 and
                ' headerItemCreditnet at 100.
                Case 6
                    If IsNumeric(units) Then
                        ' The Double from CDbl is converted implicitly when it is stored in the
                        ' Integer property.
                        headerTotal.itemsballance += CDbl(units)
                    End If
                    headerTotal.headerCreditnet += subTotal
                    headerTotal.headerItemCreditnet += hd.NET_AMOUNT
                Case 7
                    headerTotal.headerItemCreditnet -= hd.NET_AMOUNT
            End Select
        Next

        Return result.ToString

    End Function

    ''' <summary>
    ''' Builds the totals row plus the adjustment and Total Due rows that replace
    ''' {$totalsForAccount}. Non-retail rows have five cells (blank, label, units, blank, amount)
    ''' and retail rows four (blank, label, value, amount), matching the item rows. Both the grand
    ''' total and Total Due show headerItemCreditnet, and the non-credit adjustments line is always
    ''' £0.00.
    ''' </summary>
    Private Function addSummaryTable(ByVal sType As String, ByVal headerTotal As RunningTotals) As String

        Dim result As New System.Text.StringBuilder("<tr>")

        result.Append("<td class='tableBorder'>")
        result.Append("</td>")
        result.Append("<td class='tableBorder'>")
        result.Append("Totals")
        result.Append("</td>")
        ' The units total is shown only for non-retail suppliers, and headerCreditnet, the sum of
        ' the parsed values, only for retail ones.
        If sType <> "r" Then
            result.Append("<td class='totalCol number'>")
            result.Append("<div class='total'>")
            result.Append("<span class='units'>" & headerTotal.itemsballance & "</span>")
            result.Append("</td>")
            result.Append("</div>")
        End If
        If sType = "r" Then
            result.Append("<td class='totalCol number'>")
            result.Append("<div class='total'>")
            result.Append("<span class='value'>£" & headerTotal.headerCreditnet.ToString("#,##0.00") & "</span>")
            result.Append("</div>")
            result.Append("</td>")
        Else
            result.Append("<td class='tableBorder'>")
            result.Append("</td>")
        End If
        result.Append("<td class='totalCol number'>")
        result.Append("<div class='grandTotal'>")
        result.Append("<span class='value'>£" & headerTotal.headerItemCreditnet.ToString("#,##0.00") & "</span>")
        result.Append("</td>")
        result.Append("</div>")
        result.Append("</tr>")

        result.Append("<tr>")
        result.Append("<td class='tableBorder'>")
        result.Append("&nbsp;")
        result.Append("</td>")
        result.Append("</tr>")

        result.Append("<tr>")
        result.Append("<td class='tableBorder'>")
        result.Append("</td>")
        result.Append("<td class='tableBorder'>")
        result.Append("</td>")
        If sType <> "r" Then
            result.Append("<td class='tableBorder'>")
            result.Append("</td>")
        End If
        result.Append("<td class='valueCol number'>")
        result.Append("Non-credit adjustments")
        result.Append("</td>")
        result.Append("<td class='valueCol number'>")
        result.Append("£0.00")
        result.Append("</td>")
        result.Append("</tr>")

        result.Append("<tr>")
        result.Append("<td class='tableBorder'>")
        result.Append("&nbsp;")
        result.Append("</td>")
        result.Append("</tr>")

        result.Append("<tr>")
        result.Append("<td class='tableBorder'>")
        result.Append("</td>")
        result.Append("<td class='tableBorder'>")
        result.Append("</td>")
        If sType <> "r" Then
            result.Append("<td class='tableBorder'>")
            result.Append("</td>")
        End If
        result.Append("<td class='tableBorder totalLabel'>")
        result.Append("Total Due")
        result.Append("</td>")
        result.Append("<td class='totalCol number'>")
        result.Append("<div class='total'>")
        result.Append("<span class='value'>£" & headerTotal.headerItemCreditnet.ToString("#,##0.00") & "</span>")
        result.Append("</td>")
        result.Append("</div>")
        result.Append("</tr>")

        Return result.ToString

    End Function

    ''' <summary>
    ''' Holds one supplier's totals, filled by addReportingTableToOutput and read by
    ''' addSummaryTable: the item count, the sum of per-unit or retail values, and the net amount
    ''' after type 7 deductions. addSummaryOfHeaderDetails creates a new instance for each supplier,
    ''' so totals never carry over between statements.
    ''' </summary>
    Private NotInheritable Class RunningTotals

        Private m_itemsBalance As Integer
        Private m_headerCreditnet As Decimal
        Private m_headerItemCreditnet As Decimal

        ''' <summary>
        ''' Nothing for a Decimal is 0, so all three totals start at zero.
        ''' </summary>
        Public Sub New()
            itemsballance = 0
            headerCreditnet = Nothing
            headerItemCreditnet = Nothing
        End Sub

        Public Property itemsballance As Integer
            Get
                Return m_itemsBalance
            End Get
            Set(ByVal value As Integer)
                m_itemsBalance = value
            End Set
        End Property

        Public Property headerCreditnet As Decimal
            Get
                Return m_headerCreditnet
            End Get
            Set(ByVal value As Decimal)
                m_headerCreditnet = value
            End Set
        End Property

        Public Property headerItemCreditnet As Decimal
            Get
                Return m_headerItemCreditnet
            End Get
            Set(ByVal value As Decimal)
                m_headerItemCreditnet = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Converts the markup with Pechkin into A4 PDF bytes and writes them to
    ''' mailInRootDirectory\pdfFileName.pdf, replacing any existing file. If the write fails, the
    ''' user chooses: Retry loops, Abort throws RecoverableException to stop the run, and Ignore
    ''' returns without saving and without the _F file. When generateFSeries is True and
    ''' DESTINATION_FOLDER_IS_CO_OP is set, the bytes that CommonUtilities.Utf8ToBytes returns for
    ''' the markup are also written, unconverted, as pdfFileName_F.pdf, with no retry prompt.
    ''' </summary>
    Friend Sub RenderStatementPdf(ByVal xmlString As String, _
                       ByVal mailInRootDirectory As String, _
                       ByVal pdfFileName As String, _
                       ByVal generateFSeries As Boolean)

        Logger.WriteLog(Logger.LogLevel.TRACE, "saveOutputFiles had received reduced xml", 0, 0, 0)


        ' Instantiate global config
        Dim gc As New Pechkin.GlobalConfig()

        gc.SetDocumentTitle("Statement of produce invoice")

        gc.SetPaperSize(Drawing.Printing.PaperKind.A4)

        Logger.WriteLog(Logger.LogLevel.TRACE, "About to set up object to do conversion", 0, 0, 0)

        ' Instantiate synchronised converter to make thread-safe calls
        Dim tse As Pechkin.Synchronized.SynchronizedPechkin = New Pechkin.Synchronized.SynchronizedPechkin(gc)

        Logger.WriteLog(Logger.LogLevel.TRACE, "Set up pdf object", 0, 0, 0)

        ' Instantiate object config
        Dim oc As New Pechkin.ObjectConfig()

        ' Pechkin falls back to ASCII for pages that declare no encoding.
        oc.SetFallbackEncoding(System.Text.Encoding.ASCII)
        oc.SetLoadImages(True)
        oc.SetPrintBackground(True)
        oc.SetScreenMediaType(True)
        ' Allowing local content lets the page load files from the local disk, such as images.
        oc.SetAllowLocalContent(True)

        Logger.WriteLog(Logger.LogLevel.TRACE, "About to call converter interface", 0, 0, 0)

        ' Run conversion from string to byte array
        Dim pdf() As Byte = CType(tse, Pechkin.IPechkin).Convert(oc, xmlString)

        Logger.WriteLog(Logger.LogLevel.TRACE, "About to write file", 0, 0, 0)

        Dim currentlyTryingToWriteFile As Boolean = False

        ' The loop exits only after a successful save, or through the Return or Throw in the
        ' handler.
        Do While Not currentlyTryingToWriteFile

            Try
                saveByteArrayToFile(pdf, mailInRootDirectory & "\" & pdfFileName & ".pdf")

                currentlyTryingToWriteFile = True
            Catch ex As Exception
                Dim userResponse As DialogResult = MessageBox.Show("File '" & ex.Message & "' Cannot be saved. If the file is open then close it. Press Retry to try again, Abort to stop the process or Ignore to leave this without the statement being saved", _
                                                                   "Problem Saving File", _
                                                                   MessageBoxButtons.AbortRetryIgnore, _
                                                                   MessageBoxIcon.Question)
                If userResponse = Windows.Forms.DialogResult.Abort Then
                    Throw New RecoverableException
                ElseIf userResponse = Windows.Forms.DialogResult.Ignore Then
                    Return
                End If
            End Try
        Loop

        Logger.WriteLog(Logger.LogLevel.TRACE, "Back from converter interface", 0, 0, 0)

        If generateFSeries Then
            If Settings.getBooleanValue(Settings.DESTINATION_FOLDER_IS_CO_OP) Then
                Logger.WriteLog(Logger.LogLevel.TRACE, "About to loop file code into a pdf", 0, 0, 0)

                Dim tempF() As Byte = CommonUtilities.Utf8ToBytes(xmlString)

                saveByteArrayToFile(tempF, mailInRootDirectory & "\" & pdfFileName & "_F.pdf")

                Logger.WriteLog(Logger.LogLevel.TRACE, "Saved 'F' series file", 0, 0, 0)
            End If
        End If

    End Sub

    ''' <summary>
    ''' File.Create replaces an existing file. Using closes the stream even when Write fails, so a
    ''' later retry can open the file again.
    ''' </summary>
    Private Sub saveByteArrayToFile(ByRef fileData() As Byte, ByVal fileName As String)
        Using strm As IO.FileStream = IO.File.Create(fileName)
            strm.Write(fileData, 0, fileData.Length)
        End Using
    End Sub

End Module
