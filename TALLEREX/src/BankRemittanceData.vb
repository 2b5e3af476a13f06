Imports TALLEREX.Constants

''' <summary>A bank remittance record.</summary>
Public Class BankRemittanceData
    Inherits SageDataObject

    Private Shared bankRemittanceDataRecords As New List(Of BankRemittanceData)

    ''' <summary>The bank remittances, read from the accounts when none are held or a reload is asked for.</summary>
    Friend Shared Function getBankRemittances(ByVal filter As AccountFilter, ByVal reload As Boolean) As List(Of BankRemittanceData)
        If reload OrElse bankRemittanceDataRecords.Count = 0 Then bankRemittanceDataRecords = ReadTable(Of BankRemittanceData)(StringTable.Lookup(-1251477049))
        Return bankRemittanceDataRecords
    End Function

    ''' <summary>The BankRemittanceData records from record number start on.</summary>
    Friend Shared Function loadBatchFromSageFile(ByVal start As Integer) As SageDataBatch
        Return ReadBatch(Of BankRemittanceData)(StringTable.Lookup(-1251477049), start)
    End Function

End Class
