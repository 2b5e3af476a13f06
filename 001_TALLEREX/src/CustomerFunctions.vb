Imports AdvantageCommonCode
Imports TALLEREX.Constants

''' <summary>
''' The customer accounts the program works with, as the server hands them over.
''' </summary>
Public Module CustomerFunctions

    ''' <summary>A customer account.</summary>
    Public Class Customer
        Inherits CodedAccount
        Implements IComparable(Of Customer)

        Public CONTACT_NAME As String = String.Empty
        Public E_MAIL As String = String.Empty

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

        ' The duplicate removal and merge: the account's other fields compared, its addresses.
        Public ADDRESS_1, ADDRESS_2, ADDRESS_3, ADDRESS_4, E_MAIL2, E_MAIL3, TELEPHONE, TELEPHONE_2 As String
        Public CURRENCY As Integer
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

End Module
