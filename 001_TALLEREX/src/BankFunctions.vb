Imports TALLEREX.Constants

''' <summary>
''' The bank accounts of the accounts.
''' </summary>
Public Module BankFunctions

    ''' <summary>A bank account.</summary>
    Public Class BankCode
        Inherits SageDataObject

        Public ACCOUNT_REF As String = String.Empty

        Private Shared bankCodeRecords As New List(Of BankCode)

        ''' <summary>The bank accounts, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getBankCodes(ByVal filter As AccountFilter, ByVal reload As Boolean) As List(Of BankCode)
            If reload OrElse bankCodeRecords.Count = 0 Then bankCodeRecords = ReadTable(Of BankCode)(StringTable.Lookup(-1251476771))
            Return bankCodeRecords
        End Function

    End Class

End Module
