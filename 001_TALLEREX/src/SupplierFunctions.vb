Imports TALLEREX.Constants

''' <summary>
''' The supplier accounts.
''' </summary>
Public Module SupplierFunctions

    ''' <summary>A supplier account.</summary>
    Public Class SupplierCode
        Inherits CodedAccount

        Private Shared supplierCodeRecords As New List(Of SupplierCode)

        ' The supplier code change and merge: the account's currency and balance.
        Public CURRENCY As Integer
        Public BALANCE As Decimal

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

    End Class

End Module
