Imports AdvantageCommonCode
Imports TALLEREX.Constants

''' <summary>
''' The customer accounts the program works with, as the server hands them over.
''' </summary>
Public Module CustomerFunctions

    ''' <summary>A customer account.</summary>
    Public Class Customer
        Inherits SageDataObject

        Public ACCOUNT_REF As String = String.Empty
        Public NAME As String = String.Empty
        Public CONTACT_NAME As String = String.Empty
        Public E_MAIL As String = String.Empty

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

        ''' <summary>The customer held with that account reference, or Nothing.</summary>
        Friend Shared Function findByAccountRef(ByVal accountRef As String) As Customer
            Return customers.FirstOrDefault(Function(c) c.ACCOUNT_REF = accountRef)
        End Function

    End Class

End Module
