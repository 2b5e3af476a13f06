Imports TALLEREX.Constants

''' <summary>
''' The supplier accounts.
''' </summary>
Public Module SupplierFunctions

    ''' <summary>A supplier account.</summary>
    Public Class SupplierCode
        Inherits SageDataObject

        ''' <summary>The suppliers held, without reading the accounts.</summary>
        Friend Shared Function getHeldSupplierCodes() As List(Of SupplierCode)
            Return supplierCodeRecords
        End Function

        Public DEPT_NUMBER As Integer

        ''' <summary>The supplier of that account, read from the accounts when none is held; an unknown account throws AppException.</summary>
        Friend Shared Function findByAccountRef(ByVal accountRef As String) As SupplierCode
            Dim supplier = getSupplierCodes(AccountFilter.All, False, True, True, True, Nothing, Nothing).FirstOrDefault(Function(r) r.ACCOUNT_REF = accountRef)
            If supplier Is Nothing Then Throw New CustomErrors.AppException("There is no supplier " & accountRef & ".")
            Return supplier
        End Function

        Public ACCOUNT_REF As String = String.Empty
        Public NAME As String = String.Empty
        Public E_MAIL As String = String.Empty
        Public E_MAIL2 As String = String.Empty
        Public E_MAIL3 As String = String.Empty

        ''' <summary>The held supplier of that account; an unknown account throws RecoverableException.</summary>
        Friend Shared Function getSupplierByAccountRef(ByVal accountRef As String) As SupplierCode
            Dim supplier = supplierCodeRecords.FirstOrDefault(Function(r) r.ACCOUNT_REF = accountRef)
            If supplier Is Nothing Then Throw New AdvantageCommonCode.RecoverableException("There is no supplier " & accountRef & ".")
            Return supplier
        End Function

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

    End Class

End Module
