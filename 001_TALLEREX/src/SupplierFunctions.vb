Imports TALLEREX.Constants

''' <summary>
''' The supplier accounts.
''' </summary>
Public Module SupplierFunctions

    ''' <summary>A supplier account.</summary>
    Public Class SupplierCode
        Inherits SageDataObject

        Public ACCOUNT_REF As String = String.Empty
        Public NAME As String = String.Empty
        Public ADDRESS_1 As String = String.Empty
        Public ADDRESS_2 As String = String.Empty
        Public ADDRESS_3 As String = String.Empty
        Public ADDRESS_4 As String = String.Empty
        Public ADDRESS_5 As String = String.Empty
        Public E_MAIL As String = String.Empty
        Public ANALYSIS_1 As String = String.Empty

        Private Shared supplierCodeRecords As New List(Of SupplierCode)

        ''' <summary>The supplier accounts, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getSupplierCodes(ByVal filter As AccountFilter, ByVal reload As Boolean, ByVal includeInactive As Boolean, ByVal includeOnHold As Boolean, ByVal includeRestricted As Boolean, ByVal restrictions As Object, ByVal excluded As List(Of String)) As List(Of SupplierCode)
            If reload OrElse supplierCodeRecords.Count = 0 Then supplierCodeRecords = ReadTable(Of SupplierCode)(StringTable.Lookup(-1251480605))
            Return supplierCodeRecords
        End Function

        ''' <summary>The SupplierCode records from record number start on.</summary>
        Friend Shared Function loadBatchFromSageFile(ByVal start As Integer) As SageDataBatch
            Return ReadBatch(Of SupplierCode)(StringTable.Lookup(-1251480605), start)
        End Function

        ''' <summary>Keeps the list the server handed over in place of the one held.</summary>
        Friend Shared Sub setSupplierCodes(ByVal list As List(Of SupplierCode), ByVal replace As Boolean)
            supplierCodeRecords = If(list, New List(Of SupplierCode))
        End Sub

        ''' <summary>The supplier held with that account reference (read from the accounts when none are held), or Nothing.</summary>
        Friend Shared Function getSupplierByAccountRef(ByVal accountRef As String) As SupplierCode
            Return getSupplierCodes(AccountFilter.None, False, True, True, True, Nothing, Nothing).FirstOrDefault(Function(s) s.ACCOUNT_REF = accountRef)
        End Function
        Friend Shared Function findByAccountRef(ByVal accountRef As String) As SupplierCode
            Return getSupplierByAccountRef(accountRef)
        End Function

        Public Overrides Function ToString() As String
            Return If(ACCOUNT_REF = String.Empty, String.Empty, ACCOUNT_REF & " - " & NAME)
        End Function

    End Class

End Module
