Imports TALLEREX.Constants

''' <summary>
''' The addresses of the company, its customers and its suppliers.
''' </summary>
Public Module AddressFunctions

    ''' <summary>Whose addresses.</summary>
    Public Enum SageAddressTypes
        COMPANY
        CUSTOMER
        SUPPLIER
    End Enum

    ''' <summary>The account with this reference (any case) among those held; an unknown one is an error.</summary>
    Friend Function findAccount(Of T)(ByVal accounts As IEnumerable(Of T), ByVal accountRef As String, ByVal referenceOf As Func(Of T, String)) As T
        For Each account In accounts
            If String.Equals(referenceOf(account), accountRef, StringComparison.OrdinalIgnoreCase) Then Return account
        Next
        Throw New KeyNotFoundException(accountRef)
    End Function

    ''' <summary>An address.</summary>
    Public Class SageAddress
        Inherits SageDataObject


        Private Shared ReadOnly addressTables As New Dictionary(Of SageAddressTypes, Integer) From {
            {SageAddressTypes.COMPANY, -1251512536},
            {SageAddressTypes.CUSTOMER, -1251859498},
            {SageAddressTypes.SUPPLIER, -1251857402}}
        Private Shared ReadOnly addresses As New Dictionary(Of SageAddressTypes, List(Of SageAddress))

        ' ---- Delivery-address import: the fields of an address and adding one ----
        Friend sageAddressType As SageAddressTypes
        Public addressType As Integer
        Public customer As String = String.Empty
        Public supplier As String = String.Empty
        Public Shadows description As String = String.Empty
        Public name As String = String.Empty
        Public addressLine1 As String = String.Empty
        Public addressLine2 As String = String.Empty
        Public addressLine3 As String = String.Empty
        Public addressLine4 As String = String.Empty
        Public addressLine5 As String = String.Empty
        Public country As String = String.Empty
        Public telephone As String = String.Empty
        Public telephone2 As String = String.Empty
        Public email As String = String.Empty
        Public contact As String = String.Empty
        Public notes As String = String.Empty

        ''' <summary>Adds the address to the accounts' addresses of its kind, and to those held.</summary>
        Friend Sub create()
            AddRecord(StringTable.Lookup(addressTables(sageAddressType)))
            addAddressesForAccount(sageAddressType, If(sageAddressType = SageAddressTypes.SUPPLIER, supplier, customer), New List(Of SageAddress) From {Me})
        End Sub
        ' ---- end ----

        ' The account an address belongs to, and what the duplicate removal compares.
        Public ACCOUNT_REF As String

        ''' <summary>The addresses of one kind, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getAddresses(ByVal filter As AccountFilter, ByVal addressType As SageAddressTypes, ByVal reload As Boolean, ByVal excluded As List(Of String)) As List(Of SageAddress)
            If reload OrElse Not addresses.ContainsKey(addressType) Then addresses(addressType) = ReadTable(Of SageAddress)(StringTable.Lookup(addressTables(addressType)))
            Return addresses(addressType)
        End Function

        ''' <summary>The addresses of one kind from record number start on.</summary>
        Friend Shared Function loadBatchFromSageFile(ByVal start As Integer, ByVal addressType As SageAddressTypes) As SageDataBatch
            Return ReadBatch(Of SageAddress)(StringTable.Lookup(addressTables(addressType)), start)
        End Function

        ''' <summary>Keeps the addresses of one kind the server handed over in place of those held.</summary>
        Friend Shared Sub setAddresses(ByVal addressType As SageAddressTypes, ByVal list As List(Of SageAddress), ByVal replace As Boolean)
            addresses(addressType) = If(list, New List(Of SageAddress))
        End Sub

        ''' <summary>Adds the addresses of one account the server handed over to those held.</summary>
        Friend Shared Sub addAddressesForAccount(ByVal addressType As SageAddressTypes, ByVal accountRef As String, ByVal list As List(Of SageAddress))
            If Not addresses.ContainsKey(addressType) Then addresses(addressType) = New List(Of SageAddress)
            If list IsNot Nothing Then addresses(addressType).AddRange(list)
        End Sub

    End Class

End Module
