Imports TALLEREX.Constants

''' <summary>
''' The bank accounts of the accounts.
''' </summary>
Public Module BankFunctions

    ''' <summary>A bank account.</summary>
    Public Class BankCode
        Inherits SageDataObject

        Public ACCOUNT_REF As String = String.Empty
        Public CURRENCY As Integer

        Private Shared bankCodeRecords As New List(Of BankCode)

        ''' <summary>The bank accounts, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getBankCodes(ByVal filter As AccountFilter, ByVal reload As Boolean) As List(Of BankCode)
            If reload OrElse bankCodeRecords.Count = 0 Then bankCodeRecords = ReadTable(Of BankCode)(StringTable.Lookup(-1251476771))
            Return bankCodeRecords
        End Function


        Public FIRST_SPLIT As Integer
        Public LAST_SPLIT As Integer
        Public NO_OF_SPLIT As Integer
        Public NO_OF_TRAN As Integer
        Public FOREIGN_BALANCE As Decimal

        Friend Shared Function loadBankRecordByAccountRefDirect(ByVal accountRef As String) As BankCode
            Return getBankCodes(AccountFilter.None, True).FirstOrDefault(Function(b) b.ACCOUNT_REF = accountRef)
        End Function

        Friend Shared Sub updateRecordByDirectFileAccess(ByVal bank As BankCode)
            bank.UpdateRecord(StringTable.Lookup(-1251476771))
        End Sub


    End Class

End Module
