''' <summary>
''' Reads rows from legacy tables through LegacyDbReader and turns them into in-memory transaction
''' objects. Each loader follows the same order: add filters and columns, Execute, then loop with
''' GetFieldValue and MoveToNextRecord until IsEndOfFile, and call CloseAll in a Finally block.
''' LoadHeaderData returns headers in read order, chains headers that share an account reference
''' through PREV_ACCOUNT and NEXT_ACCOUNT, and works out outstanding amounts and age.
''' LoadProjectTransactions maps each row's fields onto a ProjectTransaction and groups the rows by
''' job code.
''' </summary>
Module TransactionLoader

    Function LoadHeaderData() As List(Of HeaderData)
        Dim arr As New List(Of HeaderData)
        Dim header As New LegacyDbReader(TALLEREX.Constants.Tables.Headers)
        header.AddColumn("ACCOUNT_REF")
        header.AddColumn("AMOUNT_PAID")
        header.AddColumn("BANK_CODE")
        header.AddColumn("DATE")
        header.AddColumn("DATE_DUE")
        header.AddColumn("DELETED_FLAG")
        header.AddColumn("DETAILS")
        header.AddColumn("FOREIGN_AMOUNT_PAID")
        header.AddColumn("FOREIGN_NET_AMOUNT")
        header.AddColumn("FOREIGN_RATE")
        header.AddColumn("FOREIGN_TAX_AMOUNT")
        header.AddColumn("HEADER_RECORD_NUMBER")
        header.AddColumn("INV_REF")
        header.AddColumn("ISP_REFERENCE")
        header.AddColumn("NET_AMOUNT")
        header.AddColumn("POSTED_DATE")
        header.AddColumn("TAX_AMOUNT")
        header.AddColumn("TRANSACTION_TYPE")
        header.AddColumn("USERNAME")

        ' Maps each account reference to the last header read for it, so each new header can be
        ' linked to the one before it.
        Dim alphaSplits As New Dictionary(Of String, HeaderData)

        header.Execute()
        Try
        While Not header.IsEndOfFile()
            Dim sd As New HeaderData()
            sd.ACCOUNT_REF = header.GetFieldValue("ACCOUNT_REF")
            sd.AMOUNT_PAID = header.GetFieldValue("AMOUNT_PAID")
            sd.BANK_CODE = header.GetFieldValue("BANK_CODE")
            sd.DATE = header.GetFieldValue("DATE")
            sd.DATE_DUE = header.GetFieldValue("DATE_DUE")
            sd.DELETED_FLAG = header.GetFieldValue("DELETED_FLAG")
            sd.DETAILS = header.GetFieldValue("DETAILS")
            ' FIRST_SPLIT and RECORD_MODIFY_DATE are not read from the table; they get fixed
            ' values, -1 and Date.MinValue.
            sd.FIRST_SPLIT = -1
            sd.FOREIGN_AMOUNT_PAID = header.GetFieldValue("FOREIGN_AMOUNT_PAID")
            sd.FOREIGN_NET_AMOUNT = header.GetFieldValue("FOREIGN_NET_AMOUNT")
            sd.FOREIGN_RATE = header.GetFieldValue("FOREIGN_RATE")
            sd.FOREIGN_TAX_AMOUNT = header.GetFieldValue("FOREIGN_TAX_AMOUNT")
            sd.headerRecordNumber = header.GetFieldValue("HEADER_RECORD_NUMBER")
            sd.INV_REF = header.GetFieldValue("INV_REF")
            sd.ISP_REFERENCE = header.GetFieldValue("ISP_REFERENCE")
            sd.NET_AMOUNT = header.GetFieldValue("NET_AMOUNT")
            sd.POSTED_DATE = header.GetFieldValue("POSTED_DATE")
            sd.RECORD_MODIFY_DATE = CDate(Nothing)
            sd.TAX_AMOUNT = header.GetFieldValue("TAX_AMOUNT")
            sd.username = header.GetFieldValue("USERNAME")
            Dim headerType As String = header.GetFieldValue("TRANSACTION_TYPE")
            ' The type string is turned into an integer, and that integer gives the type and
            ' display name, so both follow the same lookup.
            sd.typeAsSdoInteger = HeaderData.getSdoIntegerForTypeString(headerType)
            Dim typeLabelArray As TransactionFunctions.TransactionTypeLabel = HeaderData.sdoIntegerToType(sd.typeAsSdoInteger)
            sd.type = typeLabelArray.type
            sd.typeName = typeLabelArray.name


            ' Headers are linked in read order: reading header 10 for ref A, then 11 for B, then
            ' 12 for A gives 12 a PREV_ACCOUNT of 10 and 10 a NEXT_ACCOUNT of 12, while 11 has
            ' PREV_ACCOUNT 0.
            If alphaSplits.ContainsKey(sd.ACCOUNT_REF) Then
                sd.PREV_ACCOUNT = alphaSplits.Item(sd.ACCOUNT_REF).headerRecordNumber
                alphaSplits.Item(sd.ACCOUNT_REF).NEXT_ACCOUNT = sd.headerRecordNumber
            Else
                sd.PREV_ACCOUNT = 0
            End If

            ' Each new header starts as the last in its chain; a later header with the same ref
            ' replaces this 0 through the branch above.
            sd.NEXT_ACCOUNT = 0

            ' Replacing the entry means the next header with this ref links to this one and not to
            ' an earlier one.
            alphaSplits.Item(sd.ACCOUNT_REF) = sd

            ' Net 100 plus tax 20 less 50 paid gives an outstanding amount of 70; the foreign
            ' amounts use the same formula.
            sd.outstandingAmount = sd.NET_AMOUNT + sd.TAX_AMOUNT - sd.AMOUNT_PAID

            sd.outstandingAmountForeign = sd.FOREIGN_NET_AMOUNT + sd.FOREIGN_TAX_AMOUNT - sd.FOREIGN_AMOUNT_PAID

            ' TotalDays is fractional and measured from the header date to the current time, so a
            ' header dated in the future gives a negative value.
            sd.numberOfDaysOutstanding = (Date.Now - sd.DATE).TotalDays

            arr.Add(sd)
            header.MoveToNextRecord()
        End While
        Finally
        ' CloseAll runs even when a field read or conversion inside the loop throws.
        header.CloseAll()
        End Try
        Return arr
    End Function

    Function LoadProjectTransactions() As Dictionary(Of Integer, List(Of ProjectTransaction))
        Dim resultArr As New Dictionary(Of Integer, List(Of ProjectTransaction))
        Dim header As New LegacyDbReader("PROJECT_TRAN")
        Dim sh As ProjectTransaction = Nothing
        ' Only rows whose DELETED_FLAG equals 0 are read.
        header.AddFilter("DELETED_FLAG", "0")
        header.AddColumn(ProjectTransaction.Fields.RECORD_NO)
        header.AddColumn(ProjectTransaction.Fields.JOB_CODE)
        header.AddColumn("TRANSACTION_REF")
        header.AddColumn(ProjectTransaction.Fields.LINE_NO)
        header.AddColumn("TRANSACTION_TYPE")
        header.AddColumn("DATE")
        header.AddColumn("DETAILS")
        header.AddColumn(ProjectTransaction.Fields.DOCUMENT_REFERENCE)
        header.AddColumn(ProjectTransaction.Fields.EMPLOYEE_CODE)
        header.AddColumn(ProjectTransaction.Fields.NET_AMOUNT)
        header.AddColumn(ProjectTransaction.Fields.TAX_CODE)
        header.AddColumn("LINE_NUMBER")
        header.AddColumn("ACCOUNT_REF")
        header.AddColumn("ANALYSIS_CODE")
        header.AddColumn("TAX_AMOUNT")

        header.Execute()

        Try
        While Not header.IsEndOfFile()
            sh = New ProjectTransaction()
            sh.SetEntryId(header.GetFieldValue(ProjectTransaction.Fields.RECORD_NO))
            sh.SetSourceId(header.GetFieldValue(ProjectTransaction.Fields.LINE_NO))
            Dim jobCode As Integer
            Dim typeInfo As TransactionFunctions.TransactionTypeLabel
            Dim typeAsString As String = header.GetFieldValue("TRANSACTION_TYPE")
            ' The sequence holds the type integer taken from the type string, and the memo and
            ' source below are derived from it.
            sh.SetSequence(HeaderData.getSdoIntegerForTypeString(typeAsString))

            typeInfo = HeaderData.sdoIntegerToType(sh.GetSequence())
            sh.SetMemo(typeInfo.type)
            sh.SetSource(typeInfo.name)

            sh.SetPostDate(header.GetFieldValue("DATE"))
            sh.SetReference(header.GetFieldValue("DETAILS"))
            sh.SetCurrency(header.GetFieldValue(ProjectTransaction.Fields.DOCUMENT_REFERENCE))
            sh.SetAccountCode(header.GetFieldValue(ProjectTransaction.Fields.EMPLOYEE_CODE))
            ' The stored net amount may be negative; the debit is always its absolute value, while
            ' the tax goes into the credit with its sign as stored.
            sh.SetDebit(Math.Abs(header.GetFieldValue(ProjectTransaction.Fields.NET_AMOUNT)))
            sh.SetCredit(header.GetFieldValue("TAX_AMOUNT"))
            sh.SetLineNumber(header.GetFieldValue("LINE_NUMBER"))

            ' The amount is the net (debit) plus the tax (credit): a stored net of -12.5 and a tax of 2.5
            ' give a debit of 12.5 and an amount of 15.
            sh.SetAmount(sh.GetDebit() + sh.GetCredit())
            sh.SetDescription(header.GetFieldValue("ACCOUNT_REF"))
            ' A FatalException from reading the analysis code is logged and the quantity is left
            ' unset, so the row is still added; any other exception ends the load.
            Try
                sh.SetQuantity(TransactionFunctions.getAnalysisCodeValue(header.GetFieldValue("ANALYSIS_CODE")))
            Catch ex As AdvantageCommonCode.FatalException
                Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            End Try
            sh.SetTaxCode(header.GetFieldValue(ProjectTransaction.Fields.TAX_CODE))
            jobCode = header.GetFieldValue(ProjectTransaction.Fields.JOB_CODE)

            ' A job code gets its list on first sight; rows then keep their read order within that
            ' list.
            If Not resultArr.Keys.Contains(jobCode) Then
                resultArr.Add(jobCode, New List(Of ProjectTransaction))
            End If

            resultArr.Item(jobCode).Add(sh)

            ' A type string that gives 0 is logged with the record number, but the row has already
            ' been added to its job's list.
            If sh.GetSequence() = 0 Then
                Logger.WriteLog(Logger.LogLevel.ERROR, "type = " & sh.GetEntryId(), 0, 0, 0)
            End If

            header.MoveToNextRecord()

        End While


        Finally
        header.CloseAll()
        End Try

        Return resultArr

    End Function

    Friend Sub ReleaseHeaderRecord(recordNumber As Integer)

    End Sub

End Module
