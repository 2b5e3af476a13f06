''' <summary>
''' Builds year-end adjustment transactions that move profit-and-loss totals per fund and
''' department. RunYearEndFix loads the funds, nominal codes and profit-and-loss account list into
''' module-level state, then opens FrmYearEndFundDeptFix. BuildFixHeaders reads the Sage header data
''' file and, for each live header dated inside the period, sums its profit-and-loss splits into two
''' sets of groups keyed by account, fund and department. One set is keyed by the split's own
''' nominal code, the other by the nominal code of the split's fund. A final pass turns each group
''' into a dated bank adjustment header with one matching split, and the sorted headers are
''' returned. The lists loaded by RunYearEndFix must be filled before BuildFixHeaders runs, because
''' the aggregation reads them.
''' </summary>
Module YearEndFundDeptData
    ''' <summary>
    ''' Every charity fund, searched by AddWhatever to map a split's fund number to that fund's
    ''' nominal code.
    ''' </summary>
    Friend CharityFunds As New List(Of CharityFundFunctions.CharityFund)
    Friend NominalCodes As New List(Of NominalFunctions.NominalCode)
    ''' <summary>
    ''' Account refs that the default chart of accounts classes as profit and loss; only splits
    ''' posted to one of these are aggregated.
    ''' </summary>
    Friend ProfitAndLossCodes As New List(Of String)

    ''' <summary>
    ''' Details text written on every generated header and on its split.
    ''' </summary>
    Friend DefaultDetails As String = My.Resources.YearEnd_SageAccounts_Adjust_Comment
    Friend FallbackText As String = ""
    ''' <summary>
    ''' Fallback account for a fund group when no fund matches the split's fund number, or when the
    ''' matching fund has an empty nominal code.
    ''' </summary>
    Friend ProfitAndLossRef As String = String.Empty
    ''' <summary>
    ''' Totals per split nominal code, fund and department; each BuildFixHeaders call rebuilds this
    ''' list from empty.
    ''' </summary>
    Friend NominalGroups As New List(Of NominalGroup)
    ''' <summary>
    ''' Totals per fund nominal code, fund and department, holding the other side of the
    ''' NominalGroup amounts.
    ''' </summary>
    Friend FundGroups As New List(Of FundGroup)

#Region "SageAccountsYearEndFix"
    ''' <summary>
    ''' Loads the reference data that the aggregation reads, then shows the dialog modally and
    ''' disposes it only after it closes. ProfitAndLossCodes is appended to rather than replaced.
    ''' </summary>
    Friend Sub RunYearEndFix()

        CharityFunds = CharityFundFunctions.CharityFund.getCharityFunds(TALLEREX.Constants.AccountFilter.All, True, False, False, Nothing)
        Dim companyVersion As Integer = SageAccountsSession.GetCompanyVersion
        NominalCodes = NominalFunctions.NominalCode.loadNominalCodesDirect(TALLEREX.Constants.AccountFilter.All, companyVersion)
        ProfitAndLossRef = NominalFunctions.NominalCode.getprofitAndLossAccountRef
        Dim chartOfAccounts As Short = SetupDataFunctions.SetupData.getDefaultChartOfAccounts
        For Each nominal As NominalFunctions.NominalCode In NominalCodes
            ' Classification uses the default chart of accounts, so a code counts as profit and
            ' loss only under that chart.
            If NominalFunctions.NominalCode.isNominalAProfitAndLossAccount(nominal.ACCOUNT_REF, chartOfAccounts) Then
                ProfitAndLossCodes.Add(nominal.ACCOUNT_REF)
            End If
        Next
        ' Groups are emptied so the dialog starts without totals left over from an earlier build.
        NominalGroups.Clear()
        FundGroups.Clear()

        Dim sageYrEndFundDeptFix As New FrmYearEndFundDeptFix
        sageYrEndFundDeptFix.ShowDialog()
        sageYrEndFundDeptFix.Dispose()

    End Sub
    ''' <summary>
    ''' Rebuilds both group lists from scratch for headers dated startD to EndD inclusive. Returns
    ''' one header per group: all NominalGroup headers first, then all FundGroup headers, each block
    ''' sorted by account, fund and department.
    ''' </summary>
    Friend Function BuildFixHeaders(ByVal startD As Date, EndD As Date) As List(Of HeaderData)
        NominalGroups.Clear()
        FundGroups.Clear()

        'Load header
        'Load split
        'if split is a pL nominal then..

        Dim company As Int32 = SageAccountsSession.GetCompanyVersion
        Dim Directory As String = DataFile.GetSageAccountsDirectoryPath
        Dim headerRecordLength As Integer = DtaFileHelper.GetRecordLength(DtaFileHelper.Sage50AccountsDtaFile.HEADER)
        Dim headerArray(headerRecordLength - 1) As Byte
        Dim headerRecord As HeaderData
        Dim trans_ref As String

        Using DtaFileStream As New IO.FileStream(Directory & DtaFileHelper.SageDtaFilesNamesList(DtaFileHelper.Sage50AccountsDtaFile.HEADER), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            Dim fileSize As Long = DtaFileStream.Length
            ' Reads up to 5000 fixed-length records per pass, so the file is read in blocks rather
            ' than one record at a time.
            Dim buffer((headerRecordLength * 5000) - 1) As Byte
            Dim bytes As Integer = DtaFileStream.Read(buffer, 0, buffer.Length)
            Dim offset As Integer
            Dim i As Integer
            Dim recordsRead As Integer
            Do While bytes > 0
                ' Example: with a record length of 100, a read of 230,000 bytes gives 2300 records
                ' to process from this buffer.
                recordsRead = CInt(bytes / headerRecordLength)

                offset = 0
                For i = 0 To recordsRead - 1
                    Array.Copy(buffer, offset, headerArray, 0, headerArray.Length)
                    ' The transaction reference is taken from field 1 of the raw record and passed
                    ' to the record parser.
                    trans_ref = DtaFileHelper.ReadField(headerArray, 1, 7 + 1).Trim
                    headerRecord = HeaderData.getHeaderDataFromDtaRecord(company, headerArray, trans_ref, 1, False)

                    If Not (headerRecord Is Nothing) AndAlso headerRecord.DELETED_FLAG = 0 Then
                        ' Date bounds are inclusive. Headers this module generated carry INV_REF
                        ' YrEndFix, and those of a cash-book-linked type are skipped so that an
                        ' earlier fix is not summed again.
                        If headerRecord.DATE >= startD And headerRecord.DATE <= EndD AndAlso Not (headerRecord.INV_REF.Trim = "YrEndFix" And TransactionFunctions.TransactionTypeRules.isTransactionTypeWhereCashBookIsLinked(CType(headerRecord.typeAsSdoInteger, TransactionFunctions.TransactionTypes))) Then
                            adjustHeaderForFundSagePostAnalysis(headerRecord)
                        End If
                    End If
                    offset += headerArray.Length
                Next
                bytes = DtaFileStream.Read(buffer, 0, buffer.Length)
            Loop

        End Using
        'adjust to approp profit or loss
        adjustHeaderForFundSagePostAnalysis(EndD)

        'sort and turn the lists of totals into a list of headers
        NominalGroups = (From col In NominalGroups Order By col.BANK_CODE, col.CONTRA_FUND_CODE, col.DEPT_CODE).ToList
        ' Order By compares the codes as strings, so for example department "10" sorts before "2".
        FundGroups = (From col In FundGroups Order By col.BANK_CODE, col.CONTRA_FUND_CODE, col.DEPT_CODE).ToList
        Dim listOfAllHeaders As New List(Of HeaderData)
        For Each hdr As NominalGroup In NominalGroups
            listOfAllHeaders.Add(hdr.getHeader)
        Next
        For Each hdr As FundGroup In FundGroups
            listOfAllHeaders.Add(hdr.getHeader)
        Next

        Return listOfAllHeaders

    End Function
    ''' <summary>
    ''' Adds each live profit-and-loss split of one header to two running totals. The first is the
    ''' NominalGroup for its nominal code, fund and department, and the second is the FundGroup for
    ''' its fund's nominal code, fund and department. Amounts are signed +1 for inward and -1 for
    ''' outward transaction types. Tax is always zeroed, so only net values accumulate.
    ''' </summary>
    Private Sub adjustHeaderForFundSagePostAnalysis(ByVal transHeader As HeaderData)

        'Process splits
        Dim SplitsColl As List(Of SplitData) = SplitData.getSplitsForHeaderDirect(transHeader.FIRST_SPLIT, True)

        For Each splt As SplitData In SplitsColl
            ' Splits flagged deleted, or posted to a code that is not profit and loss, are
            ' skipped.
            If splt.DELETED_FLAG = 0 And ProfitAndLossCodes.Contains(splt.NOMINAL_CODE) Then
                'which way out?
                Dim foundSplit As Boolean = False
                Dim i As Integer = 0
                Dim spltDirOut As Integer = 1 'in
                ' Example: an outward split of 40.00 adds -40.00 to the totals, and an inward
                ' split of 40.00 adds +40.00.
                If TransactionFunctions.TransactionTypeRules.isTransactionTypeDirectionOut(CType(splt.typeAsSdoInteger, TransactionFunctions.TransactionTypes)) Then spltDirOut = -1

                ' Linear search on code, fund and department. Fund and department are stored as
                ' strings and compared numerically through CDbl.
                While i < NominalGroups.Count And foundSplit = False
                    If splt.NOMINAL_CODE = NominalGroups(i).BANK_CODE And
                    splt.fundNumber = CDbl(NominalGroups(i).CONTRA_FUND_CODE) And
                    splt.departmentCode = CDbl(NominalGroups(i).DEPT_CODE) Then
                        foundSplit = True
                    Else
                        i += 1
                    End If
                End While

                If foundSplit Then
                    'Add to the total in the list for that account
                    With NominalGroups(i).getHeader
                        ' Paid and gross totals take the net amount rather than the split's gross,
                        ' because tax is excluded throughout.
                        .NET_AMOUNT += splt.netAmount * spltDirOut
                        NominalGroups(i).getHeader.TAX_AMOUNT = 0
                        .AMOUNT_PAID += splt.netAmount * spltDirOut
                        .FOREIGN_NET_AMOUNT += splt.foreignNetAmount * spltDirOut
                        NominalGroups(i).getHeader.FOREIGN_TAX_AMOUNT = 0
                        .FOREIGN_AMOUNT_PAID += splt.foreignNetAmount * spltDirOut
                        .EURO_GROSS += splt.netAmount * spltDirOut
                        .FOREIGN_GROSS += splt.foreignNetAmount * spltDirOut
                    End With
                Else
                    'register a new total for an account
                    Dim detailsDummy As New NominalGroup
                    ' The header of the first matching split is cloned, so the group keeps that
                    ' header's other fields and the source record is not changed.
                    detailsDummy.getHeader = transHeader.clone
                    With detailsDummy.getHeader
                        .TAX_AMOUNT = 0
                        .FOREIGN_TAX_AMOUNT = 0
                        .BANK_CODE = splt.NOMINAL_CODE
                        .NET_AMOUNT = splt.netAmount * spltDirOut
                        .FOREIGN_NET_AMOUNT = splt.foreignNetAmount * spltDirOut
                        .AMOUNT_PAID = splt.netAmount * spltDirOut
                        .FOREIGN_AMOUNT_PAID = splt.foreignNetAmount * spltDirOut
                        .EURO_GROSS = splt.netAmount * spltDirOut
                        .FOREIGN_GROSS = splt.foreignNetAmount * spltDirOut
                        detailsDummy.BANK_CODE = splt.NOMINAL_CODE
                        detailsDummy.CONTRA_FUND_CODE = CStr(splt.fundNumber)
                        detailsDummy.DEPT_CODE = CStr(splt.departmentCode)
                    End With
                    NominalGroups.Add(detailsDummy)
                End If

                ' Search state is reset before the fund-group lookup, which reuses the same
                ' counter and flag.
                i = 0
                foundSplit = False

                While i < FundGroups.Count And foundSplit = False
                    ' The key uses the nominal code mapped from the split's fund. All
                    ' profit-and-loss splits of one fund and department therefore share one fund
                    ' total, whatever their own nominal code.
                    If FundGroups(i).BANK_CODE = AddWhatever(CStr(splt.fundNumber)) And
                    CDbl(FundGroups(i).CONTRA_FUND_CODE) = splt.fundNumber And
                    CDbl(FundGroups(i).DEPT_CODE) = splt.departmentCode Then
                        foundSplit = True
                    Else
                        i += 1
                    End If
                End While
                If foundSplit Then
                    'Add to the total in the list for that account
                    With FundGroups(i).getHeader
                        .NET_AMOUNT += splt.netAmount * spltDirOut
                        FundGroups(i).getHeader.TAX_AMOUNT = 0
                        .AMOUNT_PAID += splt.netAmount * spltDirOut
                        .FOREIGN_NET_AMOUNT += splt.foreignNetAmount * spltDirOut
                        FundGroups(i).getHeader.FOREIGN_TAX_AMOUNT = 0
                        .FOREIGN_AMOUNT_PAID += splt.foreignNetAmount * spltDirOut
                        .EURO_GROSS += splt.netAmount * spltDirOut
                        .FOREIGN_GROSS += splt.foreignNetAmount * spltDirOut
                    End With
                Else
                    'register a new total for an account
                    Dim detailsDummy As New FundGroup
                    detailsDummy.getHeader = transHeader.clone
                    With detailsDummy.getHeader
                        .TAX_AMOUNT = 0
                        .FOREIGN_TAX_AMOUNT = 0
                        .BANK_CODE = AddWhatever(CStr(splt.fundNumber))
                        detailsDummy.BANK_CODE = .BANK_CODE
                        .NET_AMOUNT = splt.netAmount * spltDirOut
                        .FOREIGN_NET_AMOUNT = splt.foreignNetAmount * spltDirOut
                        .AMOUNT_PAID = splt.netAmount * spltDirOut
                        .FOREIGN_AMOUNT_PAID = splt.foreignNetAmount * spltDirOut
                        .EURO_GROSS = splt.netAmount * spltDirOut
                        .FOREIGN_GROSS = splt.foreignNetAmount * spltDirOut
                        detailsDummy.CONTRA_FUND_CODE = CStr(splt.fundNumber)
                        detailsDummy.DEPT_CODE = CStr(splt.departmentCode)
                    End With
                    FundGroups.Add(detailsDummy)
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Returns the NOMINAL of the charity fund whose FUNDID text equals fundNumber. The scan
    ''' doesn't stop at a match, so the last matching fund wins. Returns ProfitAndLossRef when no
    ''' fund matches or the matched nominal is empty.
    ''' </summary>
    Private Function AddWhatever(ByVal fundNumber As String) As String
        Dim found As String = String.Empty
        For Each fnd As CharityFundFunctions.CharityFund In CharityFunds
            If fnd.FUNDID.ToString = fundNumber Then
                found = fnd.NOMINAL
            End If
        Next
        If found = String.Empty Then found = ProfitAndLossRef

        Return found
    End Function

    ''' <summary>
    ''' Turns each accumulated group into a postable bank adjustment dated dateToAddOrSubtract.
    ''' Amounts are made positive and the direction is carried by the type. A negative NominalGroup
    ''' total becomes a payment (16) and a zero or positive one becomes a receipt (15); FundGroups
    ''' use the opposite mapping. Example: splits that net to -250 become a 250 payment on the
    ''' nominal group and a 250 receipt on the fund group.
    ''' </summary>
    Private Sub adjustHeaderForFundSagePostAnalysis(ByVal dateToAddOrSubtract As Date)
        'Bang in the lost or GAin as a transfer

        Dim sign As Integer

        For Each details As NominalGroup In NominalGroups
            If details.getHeader.NET_AMOUNT < 0 Then
                details.getHeader.type = "Bank Adjustment Payment"
                details.getHeader.typeAsSdoInteger = 16
                sign = -1
            Else
                details.getHeader.type = "Bank Adjustment Receipt"
                details.getHeader.typeAsSdoInteger = 15
                sign = 1
            End If
            ' The YrEndFix marker lets BuildFixHeaders recognise these headers on a later run and
            ' skip the cash-book-linked ones.
            details.getHeader.INV_REF = "YrEndFix"
            details.getHeader.DETAILS = DefaultDetails
            details.getHeader.DATE = dateToAddOrSubtract
            details.getHeader.POSTED_DATE = Now
            details.getHeader.username = "YrEnd"
            details.getHeader.NET_AMOUNT *= sign
            details.getHeader.AMOUNT_PAID *= sign
            details.getHeader.FOREIGN_AMOUNT_PAID *= sign
            details.getHeader.FOREIGN_NET_AMOUNT *= sign
            details.getHeader.FOREIGN_GROSS *= sign
            details.getHeader.EURO_GROSS *= sign

            ' Each header gets exactly one split that mirrors its now-positive amounts, posted to
            ' the group's account.
            Dim split As New SplitData
            split.DEPOSIT_DATE = details.getHeader.DATE
            split.POSTED_DATE = Date.Now.Date
            split.details = details.getHeader.DETAILS
            split.foreignTaxAmount = 0
            split.taxAmount = 0
            split.foreignNetAmount = details.getHeader.FOREIGN_NET_AMOUNT
            split.foreignAmountPaid = details.getHeader.FOREIGN_AMOUNT_PAID
            split.netAmount = details.getHeader.NET_AMOUNT
            split.amountPaid = details.getHeader.AMOUNT_PAID
            split.foreignGrossAmt = details.getHeader.FOREIGN_GROSS
            split.DEPOSIT_DATE = details.getHeader.DATE
            split.VAT_RECONCILED_DATE = Nothing
            split.USER_NAME = details.getHeader.username
            split.NOMINAL_CODE = details.getHeader.BANK_CODE
            split.taxCode = 9
            split.type = details.getHeader.type
            split.typeAsSdoInteger = details.getHeader.typeAsSdoInteger
            ' Fund and department are parsed back from the key strings that the aggregation pass
            ' wrote from the split's numeric values.
            split.fundNumber = CInt(details.CONTRA_FUND_CODE)
            split.departmentCode = CUShort(details.DEPT_CODE)
            details.getHeader.splits.Add(split)

        Next

        For Each details As FundGroup In FundGroups

            ' The sign-to-type mapping is the reverse of the nominal loop, so fund groups post in
            ' the opposite direction to nominal groups that have the same sign of total.
            If details.getHeader.NET_AMOUNT < 0 Then
                details.getHeader.type = "Bank Adjustment Receipt"
                details.getHeader.typeAsSdoInteger = 15
                sign = -1
            Else
                details.getHeader.type = "Bank Adjustment Payment"
                details.getHeader.typeAsSdoInteger = 16
                sign = 1
            End If
            details.getHeader.INV_REF = "YrEndFix"
            details.getHeader.DETAILS = DefaultDetails
            details.getHeader.DATE = dateToAddOrSubtract
            details.getHeader.POSTED_DATE = Now
            details.getHeader.username = "YrEnd"
            details.getHeader.NET_AMOUNT *= sign
            details.getHeader.AMOUNT_PAID *= sign
            details.getHeader.FOREIGN_AMOUNT_PAID *= sign
            details.getHeader.FOREIGN_NET_AMOUNT *= sign
            details.getHeader.FOREIGN_GROSS *= sign
            details.getHeader.EURO_GROSS *= sign

            Dim split As New SplitData
            split.DEPOSIT_DATE = details.getHeader.DATE
            split.POSTED_DATE = Date.Now.Date
            split.details = details.getHeader.DETAILS
            split.foreignTaxAmount = 0
            split.taxAmount = 0
            split.foreignNetAmount = details.getHeader.FOREIGN_NET_AMOUNT
            split.foreignAmountPaid = details.getHeader.FOREIGN_AMOUNT_PAID
            split.netAmount = details.getHeader.NET_AMOUNT
            split.amountPaid = details.getHeader.AMOUNT_PAID
            split.foreignGrossAmt = details.getHeader.FOREIGN_GROSS
            split.DEPOSIT_DATE = details.getHeader.DATE
            split.VAT_RECONCILED_DATE = Nothing
            split.USER_NAME = details.getHeader.username
            split.NOMINAL_CODE = details.getHeader.BANK_CODE
            split.taxCode = 9
            split.type = details.getHeader.type
            split.typeAsSdoInteger = details.getHeader.typeAsSdoInteger
            split.fundNumber = CInt(details.CONTRA_FUND_CODE)
            split.departmentCode = CUShort(details.DEPT_CODE)
            details.getHeader.splits.Add(split)

        Next
    End Sub
#End Region

    ''' <summary>
    ''' Running total for one fund nominal code, fund and department. getHeader holds the cloned
    ''' header whose amounts accumulate and later become the posted adjustment.
    ''' </summary>
    Friend NotInheritable Class FundGroup
        Private bankCode_ As String
        Private contraFundCode_ As String
        Private deptCode_ As String
        Private header_ As HeaderData

        Public Property BANK_CODE As String
            Get
                Return bankCode_
            End Get
            Set(value As String)
                bankCode_ = value
            End Set
        End Property

        Public Property CONTRA_FUND_CODE As String
            Get
                Return contraFundCode_
            End Get
            Set(value As String)
                contraFundCode_ = value
            End Set
        End Property

        Public Property DEPT_CODE As String
            Get
                Return deptCode_
            End Get
            Set(value As String)
                deptCode_ = value
            End Set
        End Property

        Public Property getHeader As HeaderData
            Get
                Return header_
            End Get
            Set(value As HeaderData)
                header_ = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Same shape as FundGroup, but keyed by the split's own profit-and-loss nominal code.
    ''' </summary>
    Friend NotInheritable Class NominalGroup
        Private bankCode_ As String
        Private contraFundCode_ As String
        Private deptCode_ As String
        Private header_ As HeaderData

        Public Property BANK_CODE As String
            Get
                Return bankCode_
            End Get
            Set(value As String)
                bankCode_ = value
            End Set
        End Property

        Public Property CONTRA_FUND_CODE As String
            Get
                Return contraFundCode_
            End Get
            Set(value As String)
                contraFundCode_ = value
            End Set
        End Property

        Public Property DEPT_CODE As String
            Get
                Return deptCode_
            End Get
            Set(value As String)
                deptCode_ = value
            End Set
        End Property

        Public Property getHeader As HeaderData
            Get
                Return header_
            End Get
            Set(value As HeaderData)
                header_ = value
            End Set
        End Property
    End Class

End Module
