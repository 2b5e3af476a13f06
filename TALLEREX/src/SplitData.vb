Imports TALLEREX.Constants

''' <summary>One split (line) of a transaction of the accounts.</summary>
Public Class SplitData
    Inherits SageDataObject

    Public fundNumber As Integer
    Public ACCOUNT_REF As String = String.Empty
    Public HEADER_NUMBER As Integer
    Public splitId As Integer
    Public nominalCode As String = String.Empty
    Public departmentCode As Integer
    Public projectRef As String = String.Empty
    Public costCodeRef As String = String.Empty
    Public extraRef As String = String.Empty
    Public details As String = String.Empty
    Public netAmount As Decimal
    Public netAmountDebit As Decimal
    Public netAmountCredit As Decimal
    Public taxAmount As Decimal
    Public taxCode As Integer
    Public amountPaid As Decimal
    Public projectOnlyTransactionType As String = String.Empty
    Public type As String = String.Empty
    Public typeAsSdoInteger As Integer
    Public costCodeId As Integer
    Public projectId As Integer
    Public transactionDate As Date

    ''' <summary>Sales ledger types (1 to 5) and purchase ledger types (6 to 10).</summary>
    Friend Function isCustomerTransaction() As Boolean
        Return typeAsSdoInteger >= 1 AndAlso typeAsSdoInteger <= 5
    End Function
    Friend Function isSupplierTransaction() As Boolean
        Return typeAsSdoInteger >= 6 AndAlso typeAsSdoInteger <= 10
    End Function

    ''' <summary>The splits held that post to the nominal account, in the department (-1: any), for one of
    ''' the projects, dated within the criteria's start and end dates.</summary>
    Friend Shared Function getSplitsForNominalAccount(ByVal nominal As NominalFunctions.NominalCode, ByVal reload As Boolean, ByVal departmentRef As Integer, ByVal projects As List(Of ProjectFunctions.Project), ByVal criteria As ReportCriteria) As List(Of SplitData)
        Dim projectIds = projects.Select(Function(p) p.ProjectID).ToList()
        Return getSplits(AccountFilter.None, reload).Where(Function(s) s.nominalCode = nominal.ACCOUNT_REF AndAlso
            (departmentRef = -1 OrElse s.departmentCode = departmentRef) AndAlso projectIds.Contains(s.projectId) AndAlso
            s.transactionDate >= criteria.StartDate AndAlso s.transactionDate <= criteria.EndDate).ToList()
    End Function
    ' ---- The purchase-order line a split is invoiced against ----
    Public poId As Integer
    Public poItemId As Integer
    Public qtyInvoiced As Decimal
    ''' <summary>The customer transaction types that reduce what the customer owes.</summary>
    Friend Shared ReadOnly creditTransactionTypes As New List(Of TransactionFunctions.TransactionTypes) From {TransactionFunctions.TransactionTypes.sdoSC, TransactionFunctions.TransactionTypes.sdoSR, TransactionFunctions.TransactionTypes.sdoSA}

    Private Shared splitDataRecords As New List(Of SplitData)

    ''' <summary>The transaction splits, read from the accounts when none are held or a reload is asked for.</summary>
    Friend Shared Function getSplits(ByVal filter As AccountFilter, ByVal reload As Boolean) As List(Of SplitData)
        If reload OrElse splitDataRecords.Count = 0 Then splitDataRecords = ReadTable(Of SplitData)(StringTable.Lookup(-1251491097))
        Return splitDataRecords
    End Function

    ''' <summary>The split of that transaction number, read from the accounts.</summary>
    Friend Shared Function getSplitDataByTransactionNumber(ByVal transactionNumber As Integer) As SplitData
        Return getSplits(AccountFilter.None, False).FirstOrDefault(Function(s) s.recordNumber = transactionNumber)
    End Function

    ''' <summary>Writes the split's fields back to its accounts record.</summary>
    Friend Sub update()
        UpdateRecord(StringTable.Lookup(-1251491097))
    End Sub

    ''' <summary>The same line the other way round: debit and credit swapped, its details marked.</summary>
    Friend Function reversed(ByVal detailsMark As String) As SplitData
        Dim line As SplitData = CType(MemberwiseClone(), SplitData)
        line.netAmountDebit = netAmountCredit
        line.netAmountCredit = netAmountDebit
        line.details = detailsMark & " " & details
        Return line
    End Function

    ''' <summary>The SplitData records from record number start on.</summary>
    Friend Shared Function loadBatchFromSageFile(ByVal start As Integer) As SageDataBatch
        Return ReadBatch(Of SplitData)(StringTable.Lookup(-1251491097), start)
    End Function


    Public DELETED_FLAG As Integer
    Public POSTED_DATE As Date
    Public DEPOSIT_DATE As Date
    Public FIRST_USAGE As Integer
    Public LAST_USAGE As Integer
    Public NO_OF_USAGE As Integer
    Public NEXT_NOMINAL As Integer
    Public PREV_NOMINAL As Integer
    Public NEXT_SPLIT As Integer
    Public PREV_SPLIT As Integer
    Public PAID_FLAG As Integer
    Public PROJECT_ID As Integer
    Public USER_NAME As String = String.Empty
    Public VAT_FLAG As Integer
    Public VAT_RECONCILED_DATE As Integer
    Public VAT_RETURN_ID As Integer
    Public vatDetailsSet As Boolean
    Public foreignNetAmount As Decimal
    Public foreignTaxAmount As Decimal
    Public foreignAmountPaid As Decimal
    Public foreignGrossAmt As Decimal

    Friend Shared ReadOnly customerTransactionTypes As New List(Of Integer) From {1, 2, 3, 4, 5}
    Friend Shared ReadOnly supplierTransactionTypes As New List(Of Integer) From {6, 7, 8, 9, 10}
    Friend Shared ReadOnly bankTransactionTypes As New List(Of Integer) From {11, 12, 13, 14}

    ''' <summary>The split's nominal account code (the accounts' name for nominalCode).</summary>
    Friend Property NOMINAL_CODE As String
        Get
            Return nominalCode
        End Get
        Set(value As String)
            nominalCode = value
        End Set
    End Property

    ''' <summary>The split's transaction number is its record number.</summary>
    Friend ReadOnly Property TRAN_NUMBER As Integer
        Get
            Return recordNumber
        End Get
    End Property

    ''' <summary>Split record number of the accounts.</summary>
    Friend Shared Function getSplitDataByRecordNumber(ByVal recordNumber As Integer, ByVal reload As Boolean) As SplitData
        Return getSplits(AccountFilter.None, reload).FirstOrDefault(Function(s) s.recordNumber = recordNumber)
    End Function

    Friend Shared Function loadSingleRecordByDirectFileAccess(ByVal recordNumber As Integer) As SplitData
        Return ReadRecord(Of SplitData)(StringTable.Lookup(-1251491097), recordNumber)
    End Function

    Friend Shared Function getSplitDataByTransactionNumberDirect(ByVal transactionNumber As Integer) As SplitData
        Return loadSingleRecordByDirectFileAccess(transactionNumber)
    End Function

    ''' <summary>The splits of a header: from its first split along the NEXT_SPLIT chain (0 ends it).</summary>
    Friend Shared Function getSplitsForHeaderDirect(ByVal firstSplit As Integer, ByVal reload As Boolean) As List(Of SplitData)
        Dim chain As New List(Of SplitData)
        If firstSplit <= 0 Then Return chain
        Dim byNumber = getSplits(AccountFilter.None, reload).ToDictionary(Function(s) s.recordNumber)
        Dim number As Integer = firstSplit
        While number > 0 AndAlso byNumber.ContainsKey(number) AndAlso chain.Count < byNumber.Count
            chain.Add(byNumber(number))
            number = byNumber(number).NEXT_SPLIT
        End While
        Return chain
    End Function

    Friend Shared Sub updateRecordByDirectFileAccess(ByVal split As SplitData)
        split.update()
    End Sub

End Class
