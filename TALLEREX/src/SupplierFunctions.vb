Imports TALLEREX.Constants

''' <summary>
''' The supplier accounts.
''' </summary>
Public Module SupplierFunctions

    ''' <summary>A supplier account.</summary>
    Public Class SupplierCode
        Inherits LedgerDocumentFunctions.LedgerAccount

        ''' <summary>The suppliers held, without reading the accounts.</summary>
        Friend Shared Function getHeldSupplierCodes() As List(Of SupplierCode)
            Return supplierCodeRecords
        End Function


        ''' <summary>The supplier of that account, read from the accounts when none is held; an unknown account throws AppException.</summary>
        Friend Shared Function findByAccountRef(ByVal accountRef As String) As SupplierCode
            Dim supplier = getSupplierCodes(AccountFilter.All, False, True, True, True, Nothing, Nothing).FirstOrDefault(Function(r) r.ACCOUNT_REF = accountRef)
            If supplier Is Nothing Then Throw New CustomErrors.AppException("There is no supplier " & accountRef & ".")
            Return supplier
        End Function


        Public CONTACT_NAME As String = String.Empty
        Public E_MAIL As String = String.Empty
        Public E_MAIL2 As String = String.Empty
        Public E_MAIL3 As String = String.Empty

        Private Shared supplierCodeRecords As New List(Of SupplierCode)

        ' ---- delivery-address import ----
        Public COUNTRY_CODE As String = String.Empty

        ' ---- end ----
        ' The supplier code change and merge: the account, its currency, balance and inactive
        ' flag, the values typed for it (its own until changed) and its grid row.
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


        Public DEPT_NUMBER As Integer
        Public FIRST_HEADER As Integer
        Public LAST_HEADER As Integer
        Public NO_OF_HEADER As Integer
        Public LAST_INV_DATE As Date
        Public LAST_PAY_DATE As Date

        ''' <summary>The record number of the supplier account, 0 when there is none.</summary>
        Friend Shared Function getRecordNumberFromIndexByDirectFileAccess(ByVal accountRef As String) As Integer
            Dim found = getSupplierCodes(AccountFilter.None, False, True, True, True, Nothing, Nothing).FirstOrDefault(Function(s) s.ACCOUNT_REF = accountRef)
            Return If(found Is Nothing, 0, found.recordNumber)
        End Function

        Friend Shared Function getSupplierByAccountRef(ByVal accountRef As String) As SupplierCode
            Return findByAccountRef(accountRef)
        End Function

        Friend Shared Function loadSupplierCodesDirect(ByVal version As Integer) As List(Of SupplierCode)
            Return getSupplierCodes(AccountFilter.None, True, True, True, True, Nothing, Nothing)
        End Function

        Friend Shared Function loadRecordByDirectFileAccess(ByVal recordNumber As Integer) As SupplierCode
            Return ReadRecord(Of SupplierCode)(StringTable.Lookup(-1251480605), recordNumber)
        End Function

        Friend Shared Sub updateRecordByDirectFileAccess(ByVal supplier As SupplierCode)
            supplier.UpdateRecord(StringTable.Lookup(-1251480605))
        End Sub

        ''' <summary>Writes the supplier's fields back to its accounts record.</summary>
        Friend Sub updatePurchaseRecord(ByVal full As Boolean)
            UpdateRecord(StringTable.Lookup(-1251480605))
        End Sub


        Public Overrides Function ToString() As String
            Return If(ACCOUNT_REF = String.Empty, String.Empty, ACCOUNT_REF & " - " & NAME)
        End Function

    End Class

End Module
