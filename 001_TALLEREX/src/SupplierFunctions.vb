Imports TALLEREX.Constants

''' <summary>
''' The supplier accounts.
''' </summary>
Public Module SupplierFunctions

    ''' <summary>A supplier account.</summary>
    Public Class SupplierCode
        Inherits SageDataObject

        Private Shared supplierCodeRecords As New List(Of SupplierCode)

        ' The supplier code change and merge: the account, its currency, balance and inactive
        ' flag, the values typed for it (its own until changed) and its grid row.
        Public ACCOUNT_REF As String = String.Empty
        Public NAME As String = String.Empty
        Public CURRENCY, INACTIVE_FLAG As Integer
        Public BALANCE As Decimal
        Private newRef, newName As String
        Private newInactive As Integer?
        Friend codeGridRowNumber As Integer = -1

        Friend Property new_ACCOUNT_REF As String
            Get
                Return If(newRef, ACCOUNT_REF)
            End Get
            Set(ByVal value As String)
                newRef = value
            End Set
        End Property

        Friend Property new_NAME As String
            Get
                Return If(newName, NAME)
            End Get
            Set(ByVal value As String)
                newName = value
            End Set
        End Property

        Friend Property new_INACTIVE_FLAG As Integer
            Get
                Return If(newInactive, INACTIVE_FLAG)
            End Get
            Set(ByVal value As Integer)
                newInactive = value
            End Set
        End Property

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
