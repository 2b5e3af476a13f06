Imports AdvantageCommonCode
Imports TALLEREX.Constants

''' <summary>
''' The customer accounts the program works with, as the server hands them over.
''' </summary>
Public Module CustomerFunctions

    ''' <summary>A customer account.</summary>
    Public Class Customer
        Inherits LedgerDocumentFunctions.LedgerAccount
        Public E_MAIL2 As String = String.Empty
        Public E_MAIL3 As String = String.Empty
        Public INACTIVE_FLAG As Integer
        Public DEL_ADDRESS_1 As String = String.Empty
        Public DEL_ADDRESS_2 As String = String.Empty
        Public DEL_ADDRESS_3 As String = String.Empty
        Public DEL_ADDRESS_4 As String = String.Empty
        Public DEL_ADDRESS_5 As String = String.Empty
        Public ACCOUNT_STATUS As Integer
        Public fullyLoaded As Boolean
        ''' <summary>The account status names by number, as the accounts keep them.</summary>
        Public AccountStatusByIndex As New Dictionary(Of Integer, String)
        Friend Function creditLimitExceeded() As Boolean
            Return CREDIT_LIMIT > 0 AndAlso BALANCE > CREDIT_LIMIT
        End Function
        ''' <summary>Marks the account as read whole: the records of the list carry every field.</summary>
        Friend Sub loadFullData(filter As AccountFilter)
            fullyLoaded = True
        End Sub
        ''' <summary>The day payment falls due: the invoice date plus the account's payment days.</summary>
        Friend Function getPaymentDueDate(invoiceDate As Date) As Date
            Return invoiceDate.AddDays(PAYMENT_DUE_DAYS)
        End Function

        ' Whether reading a customer leaves out its full data (while a document is open in the editor).
        Private Shared suppressLoadFullData As Boolean

        Friend Shared Sub setSuppressLoadFullData(suppress As Boolean)
            suppressLoadFullData = suppress
        End Sub


        Public ACCOUNT_REF As String = String.Empty
        Public NAME As String = String.Empty
        Public CONTACT_NAME As String = String.Empty
        Public E_MAIL As String = String.Empty
        ' ---- delivery-address import ----
        Public COUNTRY_CODE As String = String.Empty

        ''' <summary>The customer held with this account reference; an unknown one is an error.</summary>
        Friend Shared Function findByAccountRef(ByVal accountRef As String) As Customer
            Return AddressFunctions.findAccount(customers, accountRef, Function(c) c.ACCOUNT_REF)
        End Function
        ' ---- end ----

        Private Shared customers As New List(Of Customer)

        ''' <summary>Keeps the list the server handed over in place of the one held.</summary>
        Friend Shared Sub setCustomers(ByVal list As List(Of Customer), ByVal replace As Boolean, ByVal sort As Boolean)
            customers = If(list, New List(Of Customer))
            If sort Then customers.Sort(Function(a, b) String.Compare(a.ACCOUNT_REF, b.ACCOUNT_REF, StringComparison.OrdinalIgnoreCase))
        End Sub

        ''' <summary>The customers, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getCustomers(ByVal filter As AccountFilter, ByVal reload As Boolean, ByVal includeInactive As Boolean, ByVal status As OpenStatus, ByVal excluded As List(Of String)) As List(Of Customer)
            If reload OrElse customers.Count = 0 Then customers = ReadTable(Of Customer)(StringTable.Lookup(-1251480591))
            Return customers.Where(Function(c) excluded Is Nothing OrElse Not excluded.Contains(c.ACCOUNT_REF)).ToList()
        End Function

        ''' <summary>The customer records from record number start on.</summary>
        Friend Shared Function loadBatchFromSageFile(ByVal start As Integer) As SageDataBatch
            Return ReadBatch(Of Customer)(StringTable.Lookup(-1251480591), start)
        End Function

        Public Overrides Function ToString() As String
            Return ACCOUNT_REF & " - " & NAME
        End Function


        Public BALANCE As Decimal
        Public TRADER_FOREIGN_BALANCE As Decimal
        Public FIRST_HEADER As Integer
        Public LAST_HEADER As Integer
        Public NO_OF_HEADER As Integer
        Public LAST_INV_DATE As Date
        Public LAST_PAY_DATE As Date

        ''' <summary>The record number of the customer account, 0 when there is none.</summary>
        Friend Shared Function getRecordNumberFromIndexByDirectFileAccess(ByVal accountRef As String) As Integer
            Dim found = getCustomers(AccountFilter.None, True, True, OpenStatus.All, Nothing).FirstOrDefault(Function(c) c.ACCOUNT_REF = accountRef)
            Return If(found Is Nothing, 0, found.recordNumber)
        End Function

        Friend Shared Function loadRecordByDirectFileAccess(ByVal recordNumber As Integer) As Customer
            Return ReadRecord(Of Customer)(StringTable.Lookup(-1251480591), recordNumber)
        End Function

        Friend Shared Sub updateRecordByDirectFileAccess(ByVal customer As Customer)
            customer.UpdateRecord(StringTable.Lookup(-1251480591))
        End Sub

        ''' <summary>Writes the customer's fields back to its accounts record.</summary>
        Friend Sub updateSalesRecord(ByVal full As Boolean)
            UpdateRecord(StringTable.Lookup(-1251480591))
        End Sub


        ''' <summary>The account's code and name under the names the account lists look for.</summary>
        Public ReadOnly Property Account_Number As String
            Get
                Return ACCOUNT_REF
            End Get
        End Property

        Public ReadOnly Property Account_Name As String
            Get
                Return NAME
            End Get
        End Property

    End Class

End Module
