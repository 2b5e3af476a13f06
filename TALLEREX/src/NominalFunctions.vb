Imports TALLEREX.Constants

''' <summary>
''' The nominal (general ledger) accounts.
''' </summary>
Public Module NominalFunctions

    ''' <summary>A nominal account.</summary>
    Public Class NominalCode
        Inherits CodedAccount

        Private Shared nominalCodeRecords As New List(Of NominalCode)

        ''' <summary>The nominal accounts, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getNominalCodes(ByVal filter As AccountFilter, ByVal reload As Boolean, ByVal includeInactive As Boolean, ByVal excluded As List(Of String)) As List(Of NominalCode)
            If reload OrElse nominalCodeRecords.Count = 0 Then nominalCodeRecords = ReadTable(Of NominalCode)(StringTable.Lookup(-1251480610))
            Return nominalCodeRecords
        End Function

        ''' <summary>Keeps the list the server handed over in place of the one held.</summary>
        Friend Shared Sub setNominalCodes(ByVal list As List(Of NominalCode))
            nominalCodeRecords = If(list, New List(Of NominalCode))
        End Sub


        ''' <summary>Fills a grid column's choices with the records as they are shown.</summary>
        Friend Shared Sub populateColumnList(ByVal column As DataGridViewComboBoxColumn)
            column.Items.Clear()
            column.Items.AddRange(nominalCodeRecords.Select(Function(r) r.ToString()).ToArray())
        End Sub

        ''' <summary>The record shown as text, as a choice of a grid column.</summary>
        Friend Shared Function getNominalAccountInfoFromListByAccountRefAndName(ByVal text As Object) As NominalCode
            Dim found = nominalCodeRecords.FirstOrDefault(Function(r) r.ToString() = CStr(text))
            If found Is Nothing Then Throw New BillingFailureException("No nominal account is shown as " & CStr(text))
            Return found
        End Function

        Friend Shared Function getNominalAccountInfoFromList(ByVal accountRef As String) As NominalCode
            Return nominalCodeRecords.FirstOrDefault(Function(r) r.ACCOUNT_REF = accountRef)
        End Function

        ''' <summary>The nominal accounts held whose codes, as numbers, lie from low to high.</summary>
        Friend Shared Function getNominalCodesInRange(ByVal low As String, ByVal high As String) As List(Of NominalCode)
            Return nominalCodeRecords.Where(Function(r) Val(r.ACCOUNT_REF) >= Val(low) AndAlso Val(r.ACCOUNT_REF) <= Val(high)).ToList()
        End Function

        ''' <summary>Whether the account is one of the bank accounts held.</summary>
        Friend Function isBankAccount() As Boolean
            Return BankFunctions.BankCode.getBankCodes(AccountFilter.None, False).Any(Function(b) b.ACCOUNT_REF = ACCOUNT_REF)
        End Function

        ''' <summary>Whether the setup record names the account as a control account of that kind.</summary>
        Friend Function isDebtorsControlAccount() As Boolean
            Return SetupDataFunctions.SetupData.getSetupData(AccountFilter.None, False).DEBTORS_CONTROL = ACCOUNT_REF
        End Function
        Friend Function isCreditorsControlAccount() As Boolean
            Return SetupDataFunctions.SetupData.getSetupData(AccountFilter.None, False).CREDITORS_CONTROL = ACCOUNT_REF
        End Function
        Friend Function isSalesTaxControlAccount() As Boolean
            Return SetupDataFunctions.SetupData.getSetupData(AccountFilter.None, False).SALES_TAX_CONTROL = ACCOUNT_REF
        End Function
        Friend Function isPurchaseTaxControlAccount() As Boolean
            Return SetupDataFunctions.SetupData.getSetupData(AccountFilter.None, False).PURCHASE_TAX_CONTROL = ACCOUNT_REF
        End Function

        Public Overrides Function ToString() As String
            Return ACCOUNT_REF & " - " & NAME
        End Function


        Public FIRST_SPLIT As Integer
        Public LAST_SPLIT As Integer
        Public NO_OF_SPLIT As Integer
        Public BALANCE_MTH1, BALANCE_MTH2, BALANCE_MTH3, BALANCE_MTH4, BALANCE_MTH5, BALANCE_MTH6, BALANCE_MTH7, BALANCE_MTH8, BALANCE_MTH9, BALANCE_MTH10, BALANCE_MTH11, BALANCE_MTH12 As Decimal
        Public DEBIT_MTH1, DEBIT_MTH2, DEBIT_MTH3, DEBIT_MTH4, DEBIT_MTH5, DEBIT_MTH6, DEBIT_MTH7, DEBIT_MTH8, DEBIT_MTH9, DEBIT_MTH10, DEBIT_MTH11, DEBIT_MTH12 As Decimal
        Public CREDIT_MTH1, CREDIT_MTH2, CREDIT_MTH3, CREDIT_MTH4, CREDIT_MTH5, CREDIT_MTH6, CREDIT_MTH7, CREDIT_MTH8, CREDIT_MTH9, CREDIT_MTH10, CREDIT_MTH11, CREDIT_MTH12 As Decimal
        Public PRIOR_YR_MTH1, PRIOR_YR_MTH2, PRIOR_YR_MTH3, PRIOR_YR_MTH4, PRIOR_YR_MTH5, PRIOR_YR_MTH6, PRIOR_YR_MTH7, PRIOR_YR_MTH8, PRIOR_YR_MTH9, PRIOR_YR_MTH10, PRIOR_YR_MTH11, PRIOR_YR_MTH12 As Decimal

        ''' <summary>Writes the account's fields back to its accounts record.</summary>
        Friend Sub update()
            UpdateRecord(StringTable.Lookup(-1251480610))
        End Sub

        Friend Shared Function loadNominalCodesDirect(ByVal filter As AccountFilter, ByVal version As Integer) As List(Of NominalCode)
            Return getNominalCodes(filter, True, True, Nothing)
        End Function

        Friend Shared Function loadRecordByDirectFileAccess(ByVal accountRef As String) As NominalCode
            Return getNominalCodes(AccountFilter.None, True, True, Nothing).FirstOrDefault(Function(n) n.ACCOUNT_REF = accountRef)
        End Function

        Friend Shared Function loadRecordByRecNumDirectFileAccess(ByVal recordNumber As Integer) As NominalCode
            Return ReadRecord(Of NominalCode)(StringTable.Lookup(-1251480610), recordNumber)
        End Function

        ''' <summary>The account the control record names for profit and loss.</summary>
        Friend Shared Function getprofitAndLossAccountRef() As String
            Dim account = loadRecordByRecNumDirectFileAccess(TaxFunctions.ControlData.getControlData(AccountFilter.All, False).PROFIT_LOSS_NO)
            Return If(account Is Nothing, String.Empty, account.ACCOUNT_REF)
        End Function

        ''' <summary>Profit and loss accounts are the codes from 4000 up (the standard charts' sales, purchases and overheads).</summary>
        Friend Shared Function isNominalAProfitAndLossAccount(ByVal accountRef As String, ByVal chartOfAccounts As Short) As Boolean
            Dim code As Integer
            Return Integer.TryParse(accountRef, code) AndAlso code >= 4000
        End Function

        ''' <summary>The prior year's month totals (financial-year slot 1) of this account go into its prior-year fields, which are then written back.</summary>
        Friend Sub updatePriorYearValues(ByVal projection As Dictionary(Of String, Decimal())())
            If projection(1) Is Nothing OrElse Not projection(1).ContainsKey(ACCOUNT_REF) Then Return
            For month As Integer = 1 To 12
                GetType(NominalCode).GetField("PRIOR_YR_MTH" & month).SetValue(Me, projection(1)(ACCOUNT_REF)(month))
            Next
            update()
        End Sub

        ' The code edit and merge: the account's type, balance and inactive flag, the values typed
        ' for it (its own until changed), its grid row, and its bank record.
        Public ACCOUNT_TYPE As NominalAccountType
        Public BALANCE As Decimal
        Friend ReadOnly Property bankRecord As BankFunctions.BankCode
            Get
                Return BankFunctions.BankCode.getBankCodes(AccountFilter.All, False).FirstOrDefault(Function(b) b.ACCOUNT_REF = ACCOUNT_REF)
            End Get
        End Property

        ''' <summary>Drops the held accounts, so the next call reads them afresh with nothing typed.</summary>
        Friend Shared Sub resetList()
            nominalCodeRecords = New List(Of NominalCode)
        End Sub

        Friend Shared Function nominalAccountTypeToString(ByVal type As NominalAccountType) As String
            Return type.ToString().Substring(7)
        End Function

    End Class

    ''' <summary>A nominal account's kind.</summary>
    Public Enum NominalAccountType
        sdoTypeNormal
        sdoTypeControl
        sdoTypeBank
    End Enum

    ''' <summary>A range of nominal accounts as a record of the accounts holds it.</summary>
    Public Class AccountRange
        Implements IComparable(Of AccountRange)

        ' The customer code change's names for the same values.
        Friend Function GetNumber() As Integer
            Return RecordNumber
        End Function
        Friend Function GetPrevious() As Integer
            Return FromValue
        End Function
        Friend Function GetNext() As Integer
            Return ToValue
        End Function
        Friend Sub SetPrevious(ByVal value As Integer)
            FromValue = value
        End Sub
        Friend Sub SetNext(ByVal value As Integer)
            ToValue = value
        End Sub
        Friend Sub SetOriginalPrevious(ByVal value As Integer)
            OldFromValue = value
        End Sub
        Friend Sub SetOriginalNext(ByVal value As Integer)
            OldToValue = value
        End Sub

        ''' <summary>Ranges sort by their record number.</summary>
        Public Function CompareTo(ByVal other As AccountRange) As Integer Implements IComparable(Of AccountRange).CompareTo
            Return RecordNumber.CompareTo(other.RecordNumber)
        End Function

        Public RecordNumber As Integer
        Public FromValue As Integer
        Public ToValue As Integer
        Public KeyValue As Integer
        Public OldFromValue As Integer
        Public OldToValue As Integer

        ' The names the nominal code merge gives the same values: the range's record, the records
        ' before and after it (and their earlier values), and its key.
        Friend Property nominal_idx As Integer
            Get
                Return RecordNumber
            End Get
            Set(ByVal value As Integer)
                RecordNumber = value
            End Set
        End Property
        Friend Property nominal_orig_usd_range_start As Integer
            Get
                Return FromValue
            End Get
            Set(ByVal value As Integer)
                FromValue = value
            End Set
        End Property
        Friend Property nominal_orig_usd_range_end As Integer
            Get
                Return ToValue
            End Get
            Set(ByVal value As Integer)
                ToValue = value
            End Set
        End Property
        Friend Property nominal_orig_usd_range_prev_start As Integer
            Get
                Return OldFromValue
            End Get
            Set(ByVal value As Integer)
                OldFromValue = value
            End Set
        End Property
        Friend Property nominal_orig_usd_range_prev_end As Integer
            Get
                Return OldToValue
            End Get
            Set(ByVal value As Integer)
                OldToValue = value
            End Set
        End Property
        Friend Property nominal_seq_no As Integer
            Get
                Return KeyValue
            End Get
            Set(ByVal value As Integer)
                KeyValue = value
            End Set
        End Property

        Friend Sub SetRecordNumber(ByVal value As Integer)
            RecordNumber = value
        End Sub

        Friend Sub SetRangeFrom(ByVal value As Integer)
            FromValue = value
        End Sub

        Friend Sub SetRangeTo(ByVal value As Integer)
            ToValue = value
        End Sub

        ''' <summary>The range's category is its key.</summary>
        Friend Sub SetCategory(ByVal value As Integer)
            KeyValue = value
        End Sub
    End Class


    ''' <summary>The kinds of nominal account.</summary>
End Module
