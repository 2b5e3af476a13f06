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

    ''' <summary>An address.</summary>
    Public Class SageAddress
        Inherits SageDataObject


        Private Shared ReadOnly addressTables As New Dictionary(Of SageAddressTypes, Integer) From {
            {SageAddressTypes.COMPANY, -1251512536},
            {SageAddressTypes.CUSTOMER, -1251859498},
            {SageAddressTypes.SUPPLIER, -1251857402}}
        Private Shared ReadOnly addresses As New Dictionary(Of SageAddressTypes, List(Of SageAddress))

        ' The account an address belongs to, and what the duplicate removal compares.
        Public ACCOUNT_REF, addressLine1, addressLine2, addressLine3, addressLine4, email, contact, telephone, telephone2 As String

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
