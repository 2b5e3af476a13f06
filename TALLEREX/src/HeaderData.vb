''' <summary>
''' One transaction header of the accounts (an invoice, credit, receipt or payment) with its
''' amounts, and the outstanding amount and age the program works out from them.
''' </summary>
Partial Public Class HeaderData
    Inherits SageDataObject

    Public ACCOUNT_REF As String = String.Empty
    Public AMOUNT_PAID As Decimal
    Public BANK_CODE As String = String.Empty
    Public [DATE] As Date
    Public DATE_DUE As Date
    Public DELETED_FLAG As Integer
    Public DETAILS As String = String.Empty
    Public FIRST_SPLIT As Integer
    Public FOREIGN_AMOUNT_PAID As Decimal
    Public FOREIGN_NET_AMOUNT As Decimal
    Public FOREIGN_RATE As Decimal
    Public FOREIGN_TAX_AMOUNT As Decimal
    Public INV_REF As String = String.Empty
    Public ISP_REFERENCE As String = String.Empty
    Public NET_AMOUNT As Decimal
    Public NEXT_ACCOUNT As Integer
    Public POSTED_DATE As Date
    Public PREV_ACCOUNT As Integer
    Public RECORD_MODIFY_DATE As Date
    Public TAX_AMOUNT As Decimal
    Public headerRecordNumber As Integer
    Public numberOfDaysOutstanding As Double
    Public outstandingAmount As Decimal
    Public outstandingAmountForeign As Decimal
    Public type As String = String.Empty
    Public typeAsSdoInteger As Integer
    Public typeName As String = String.Empty
    Public username As String = String.Empty
    Public splits As New List(Of SplitData)
    ' ---- Foreign-currency transactions (online invoicing) ----
    Public currencyId As Integer
    Public exchangeRate As Double = 1

    ''' <summary>The net of the transaction's splits.</summary>
    Friend Function getNetAmount() As Decimal
        Return splits.Sum(Function(s) s.netAmount)
    End Function

    ''' <summary>The tax of the transaction's splits.</summary>
    Friend Function getTaxAmount() As Decimal
        Return splits.Sum(Function(s) s.taxAmount)
    End Function
    ' ---- end ----

    Private Shared headers As New List(Of HeaderData)

    ''' <summary>The transaction headers, read from the accounts when none are held or a reload is asked for.</summary>
    Friend Shared Function getHeaders(ByVal filter As TALLEREX.Constants.AccountFilter, ByVal reload As Boolean) As List(Of HeaderData)
        If reload OrElse headers.Count = 0 Then headers = ReadTable(Of HeaderData)(StringTable.Lookup(-1251491153))
        Return headers
    End Function

    ''' <summary>The transaction headers from record number start on.</summary>
    Friend Shared Function loadBatchFromSageFile(ByVal start As Integer) As SageDataBatch
        Return ReadBatch(Of HeaderData)(StringTable.Lookup(-1251491153), start)
    End Function

    ''' <summary>The type number of a two-letter type name, e.g. "SI" gives 1.</summary>
    Friend Shared Function getSdoIntegerForTypeString(ByVal typeName As String) As Integer
        Return CInt([Enum].Parse(GetType(TransactionFunctions.TransactionTypes), "sdo" & typeName.Trim(), True))
    End Function

    ''' <summary>The type and two-letter name of a type number, e.g. 1 gives sdoSI and "SI".</summary>
    Friend Shared Function sdoIntegerToType(ByVal typeNumber As Integer) As TransactionFunctions.TransactionTypeLabel
        Dim type As TransactionFunctions.TransactionTypes = CType(typeNumber, TransactionFunctions.TransactionTypes)
        Return New TransactionFunctions.TransactionTypeLabel With {.type = type, .name = type.ToString().Substring(3)}
    End Function


    Public LAST_SPLIT As Integer
    Public NO_OF_SPLIT As Integer
    Public NEXT_BANK As Integer
    Public PREV_BANK As Integer
    Public PAID_FLAG As Integer
    Public RECON_DATE As Date
    Public FOREIGN_GROSS As Decimal
    Public EURO_GROSS As Decimal
    Public postedDateSet As Boolean
    Public bankReconDateSet As Boolean

    ''' <summary>A copy of the header with its own list of splits.</summary>
    Friend Function clone() As HeaderData
        Dim copy As HeaderData = CType(MemberwiseClone(), HeaderData)
        copy.splits = New List(Of SplitData)(splits)
        Return copy
    End Function

    Friend Shared Function loadSingleRecordByDirectFileAccess(ByVal recordNumber As Integer) As HeaderData
        Dim header As HeaderData = ReadRecord(Of HeaderData)(StringTable.Lookup(-1251491153), recordNumber)
        If header IsNot Nothing Then header.headerRecordNumber = recordNumber
        Return header
    End Function

    Friend Shared Function getHeaderForTransactionNumberDirect(ByVal transactionNumber As Integer) As HeaderData
        Return loadSingleRecordByDirectFileAccess(transactionNumber)
    End Function

    Friend Shared Sub updateRecordByDirectFileAccess(ByVal header As HeaderData)
        header.update()
    End Sub

    ''' <summary>
    ''' The headers of an account (every account when accountRef is empty) whose reference is the one
    ''' given, or contains it when containing is set; an empty reference matches all.
    ''' </summary>
    Friend Shared Function loadHeaderDataListByDirectFileAccess(ByVal version As Integer, ByVal accountRef As String, ByVal reference As String, ByVal containing As Boolean) As List(Of HeaderData)
        Return getHeaders(TALLEREX.Constants.AccountFilter.None, True).Where(Function(h) (String.IsNullOrEmpty(accountRef) OrElse h.ACCOUNT_REF = accountRef) AndAlso
            (String.IsNullOrEmpty(reference) OrElse If(containing, h.INV_REF.Contains(reference), h.INV_REF = reference))).ToList()
    End Function

    ''' <summary>
    ''' A header decoded from a record of the header data file: each field at its position in the
    ''' record. Positions the program does not state stop the read (RecoverableException).
    ''' </summary>
    Friend Shared Function getHeaderDataFromDtaRecord(ByVal version As Integer, ByVal record As Byte(), ByVal reference As String, ByVal recordNumber As Integer, ByVal withSplits As Boolean) As HeaderData
        Dim header As New HeaderData(recordNumber) With {.INV_REF = reference, .headerRecordNumber = recordNumber}
        Dim table As String = StringTable.Lookup(-1251491153)
        header.DELETED_FLAG = record(DtaFileHelper.GetFieldOffset(table, "DELETED_FLAG"))
        header.typeAsSdoInteger = record(DtaFileHelper.GetFieldOffset(table, "TYPE"))
        header.FIRST_SPLIT = DtaFileHelper.ReadInt32(record, DtaFileHelper.GetFieldOffset(table, "FIRST_SPLIT"))
        header.[DATE] = New Date(1900, 1, 1).AddDays(BitConverter.ToUInt16(record, DtaFileHelper.GetFieldOffset(table, "DATE")))
        Return header
    End Function

    Private Sub New(ByVal recordNumber As Integer)
        MyBase.New(recordNumber)
    End Sub

    Public Sub New()
    End Sub

End Class
