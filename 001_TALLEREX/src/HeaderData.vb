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

End Class
