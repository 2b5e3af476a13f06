Imports AdvantageCommonCode
Imports TALLEREX.Constants

''' <summary>
''' The customer accounts the program works with, as the server hands them over.
''' </summary>
Public Module CustomerFunctions

    ''' <summary>A customer account.</summary>
    Public Class Customer
        Inherits LedgerDocumentFunctions.LedgerAccount
        Implements IComparable(Of Customer)
        Public E_MAIL2 As String = String.Empty
        Public E_MAIL3 As String = String.Empty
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


        Public CONTACT_NAME As String = String.Empty
        Public E_MAIL As String = String.Empty
        ' ---- Invoice addresses and defaults (invoicing) ----
        Public DEF_NOM_CODE As String = String.Empty
        Public DEF_TAX_CODE As Integer
        Public VAT_REG_NUMBER As String = String.Empty
        Public COUNTRY_CODE As String = String.Empty
        ' ---- end ----

        Private Shared customers As New List(Of Customer)

        ''' <summary>Keeps the list the server handed over in place of the one held.</summary>
        Friend Shared Sub setCustomers(ByVal list As List(Of Customer), ByVal replace As Boolean, ByVal sort As Boolean)
            customers = If(list, New List(Of Customer))
            If sort Then customers.Sort(Function(a, b) String.Compare(a.ACCOUNT_REF, b.ACCOUNT_REF, StringComparison.OrdinalIgnoreCase))
        End Sub

        ''' <summary>The customers, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getCustomers(Optional ByVal filter As AccountFilter = AccountFilter.All, Optional ByVal reload As Boolean = False, Optional ByVal includeInactive As Boolean = False, Optional ByVal status As OpenStatus = OpenStatus.All, Optional ByVal excluded As List(Of String) = Nothing) As List(Of Customer)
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


        ''' <summary>The customer held with that account reference; a reference not held raises a BillingFailureException.</summary>
        Friend Shared Function findByAccountRef(ByVal accountRef As String) As Customer
            Dim found = customers.FirstOrDefault(Function(c) c.ACCOUNT_REF = accountRef)
            If found Is Nothing Then Throw New BillingFailureException("No customer has the account " & accountRef)
            Return found
        End Function

        ''' <summary>
        ''' An account reference for a customer of the online-invoicing service: the name's first
        ''' letter, the integration's mark and the next letters and digits of the name, upper case,
        ''' eight characters at most; a number replaces the end until no held customer has it.
        ''' </summary>
        Friend Shared Function generateUniqueAccountRefFromNameInvoicera(ByVal name As String) As String
            Dim letters As String = New String(If(name, String.Empty).ToUpperInvariant().Where(Function(c) Char.IsLetterOrDigit(c)).ToArray())
            If letters = String.Empty Then letters = "X"
            Dim baseRef As String = (letters.Substring(0, 1) & ACCOUNT_CHAR_INVOICERA & letters.Substring(1)).PadRight(2, "X"c)
            baseRef = baseRef.Substring(0, Math.Min(8, baseRef.Length))
            Dim candidate As String = baseRef
            Dim counter As Integer = 0
            While customers.Any(Function(c) c.ACCOUNT_REF = candidate)
                counter += 1
                candidate = baseRef.Substring(0, Math.Min(baseRef.Length, 8 - CStr(counter).Length)) & CStr(counter)
            End While
            Return candidate
        End Function

        ''' <summary>Adds the customer to the accounts' sales ledger and to the held list.</summary>
        Friend Sub createSalesRecord()
            AddRecord(StringTable.Lookup(-1251480591))
            customers.Add(Me)
        End Sub

        ' The duplicate removal and merge: the account's other fields compared, the code typed
        ' for it (its own until changed), its addresses.
        Public TELEPHONE_2 As String

        ' ---- The CRM / sales-ledger customer sync ----
        Public WWW As String = String.Empty
        Public RECORD_CREATE_DATE As Date

        ''' <summary>Whether a held customer has the account reference.</summary>
        Friend Shared Function customerCodeListContainsAccountRef(ByVal accountRef As String) As Boolean
            Return customers.Any(Function(c) String.Equals(c.ACCOUNT_REF, accountRef, StringComparison.OrdinalIgnoreCase))
        End Function
        ' ---- end ----

        ''' <summary>Customers sort by their account code, as the duplicate groups are keyed.</summary>
        Public Function CompareTo(ByVal other As Customer) As Integer Implements IComparable(Of Customer).CompareTo
            Return String.Compare(ACCOUNT_REF, other.ACCOUNT_REF, StringComparison.OrdinalIgnoreCase)
        End Function

        Friend ReadOnly Property associatedAddresses As List(Of AddressFunctions.SageAddress)
            Get
                Return AddressFunctions.SageAddress.getAddresses(AccountFilter.All, AddressFunctions.SageAddressTypes.CUSTOMER, False, Nothing).Where(Function(a) a.ACCOUNT_REF = ACCOUNT_REF).ToList()
            End Get
        End Property

        ''' <summary>The value a match field compares: the contact for the salutation fields; the others compare their own fields.</summary>
        Friend Function getField(ByVal matchField As String) As Object
            Return If(matchField.Contains("salu"), CONTACT_NAME, Nothing)
        End Function

    End Class

    ''' <summary>Orders customers by name, as the sync lists them.</summary>
    Public NotInheritable Class CustomerNameComparer
        Implements IComparer(Of Customer)

        Public Function Compare(ByVal x As Customer, ByVal y As Customer) As Integer Implements IComparer(Of Customer).Compare
            Return String.Compare(x.NAME, y.NAME, StringComparison.OrdinalIgnoreCase)
        End Function
    End Class

End Module
