Imports TALLEREX.Constants

''' <summary>
''' The nominal (general ledger) accounts.
''' </summary>
Public Module NominalFunctions

    ''' <summary>A nominal account.</summary>
    Public Class NominalCode
        Inherits SageDataObject

        Public ACCOUNT_REF As String = String.Empty
        Public NAME As String = String.Empty

        Private Shared nominalCodeRecords As New List(Of NominalCode)

        ''' <summary>The nominal accounts, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getNominalCodes(ByVal filter As AccountFilter, ByVal reload As Boolean, ByVal includeInactive As Boolean, ByVal excluded As List(Of String)) As List(Of NominalCode)
            If reload OrElse nominalCodeRecords.Count = 0 Then nominalCodeRecords = ReadTable(Of NominalCode)(StringTable.Lookup(-1251480610))
            Return nominalCodeRecords
        End Function

        ''' <summary>Keeps the list the server handed over in place of the one held.</summary>
        Friend Shared Sub setNominalCodes(ByVal list As List(Of NominalCode))
            nominalCodeRecords = If(list, New List(Of NominalCode))
        End Sub


        ''' <summary>Fills a grid column's choices with the records as they are shown.</summary>
        Friend Shared Sub populateColumnList(ByVal column As DataGridViewComboBoxColumn)
            column.Items.Clear()
            column.Items.AddRange(nominalCodeRecords.Select(Function(r) r.ToString()).ToArray())
        End Sub

        ''' <summary>The record shown as text, as a choice of a grid column.</summary>
        Friend Shared Function getNominalAccountInfoFromListByAccountRefAndName(ByVal text As Object) As NominalCode
            Dim found = nominalCodeRecords.FirstOrDefault(Function(r) r.ToString() = CStr(text))
            If found Is Nothing Then Throw New BillingFailureException("No nominal account is shown as " & CStr(text))
            Return found
        End Function

        Friend Shared Function getNominalAccountInfoFromList(ByVal accountRef As String) As NominalCode
            Return nominalCodeRecords.FirstOrDefault(Function(r) r.ACCOUNT_REF = accountRef)
        End Function

        ''' <summary>The nominal accounts held whose codes, as numbers, lie from low to high.</summary>
        Friend Shared Function getNominalCodesInRange(ByVal low As String, ByVal high As String) As List(Of NominalCode)
            Return nominalCodeRecords.Where(Function(r) Val(r.ACCOUNT_REF) >= Val(low) AndAlso Val(r.ACCOUNT_REF) <= Val(high)).ToList()
        End Function

        ''' <summary>Whether the account is one of the bank accounts held.</summary>
        Friend Function isBankAccount() As Boolean
            Return BankFunctions.BankCode.getBankCodes(AccountFilter.None, False).Any(Function(b) b.ACCOUNT_REF = ACCOUNT_REF)
        End Function

        ''' <summary>Whether the setup record names the account as a control account of that kind.</summary>
        Friend Function isDebtorsControlAccount() As Boolean
            Return SetupDataFunctions.SetupData.getSetupData(AccountFilter.None, False).DEBTORS_CONTROL = ACCOUNT_REF
        End Function
        Friend Function isCreditorsControlAccount() As Boolean
            Return SetupDataFunctions.SetupData.getSetupData(AccountFilter.None, False).CREDITORS_CONTROL = ACCOUNT_REF
        End Function
        Friend Function isSalesTaxControlAccount() As Boolean
            Return SetupDataFunctions.SetupData.getSetupData(AccountFilter.None, False).SALES_TAX_CONTROL = ACCOUNT_REF
        End Function
        Friend Function isPurchaseTaxControlAccount() As Boolean
            Return SetupDataFunctions.SetupData.getSetupData(AccountFilter.None, False).PURCHASE_TAX_CONTROL = ACCOUNT_REF
        End Function

        Public Overrides Function ToString() As String
            Return ACCOUNT_REF & " - " & NAME
        End Function

    End Class

    ''' <summary>A range of nominal accounts as a record of the accounts holds it.</summary>
    Public Class AccountRange
        Public RecordNumber As Integer
        Public FromValue As Integer
        Public ToValue As Integer
        Public KeyValue As Integer
        Public OldFromValue As Integer
        Public OldToValue As Integer
        Public nominal_idx As Integer

        Friend Sub SetRecordNumber(ByVal value As Integer)
            RecordNumber = value
        End Sub

        Friend Sub SetRangeFrom(ByVal value As Integer)
            FromValue = value
        End Sub

        Friend Sub SetRangeTo(ByVal value As Integer)
            ToValue = value
        End Sub

        ''' <summary>The range's category is its key.</summary>
        Friend Sub SetCategory(ByVal value As Integer)
            KeyValue = value
        End Sub
    End Class

End Module
