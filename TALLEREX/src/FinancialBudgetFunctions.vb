Imports TALLEREX.Constants

''' <summary>
''' The nominal accounts' budgets.
''' </summary>
Public Module FinancialBudgetFunctions

    ''' <summary>A budget.</summary>
    Public Class FinancialBudget
        Inherits SageDataObject

        Private Shared financialBudgetRecords As New List(Of FinancialBudget)

        ''' <summary>The budgets, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getFinancialBudgets(ByVal filter As AccountFilter, ByVal reload As Boolean) As List(Of FinancialBudget)
            If reload OrElse financialBudgetRecords.Count = 0 Then financialBudgetRecords = ReadTable(Of FinancialBudget)(StringTable.Lookup(-1251857150))
            Return financialBudgetRecords
        End Function

        ''' <summary>The FinancialBudget records from record number start on.</summary>
        Friend Shared Function loadBatchFromSageFile(ByVal start As Integer) As SageDataBatch
            Return ReadBatch(Of FinancialBudget)(StringTable.Lookup(-1251857150), start)
        End Function

    End Class

End Module
