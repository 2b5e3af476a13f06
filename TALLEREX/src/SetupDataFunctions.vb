Imports TALLEREX.Constants

''' <summary>
''' The company's setup record.
''' </summary>
Public Module SetupDataFunctions

    ''' <summary>The company's setup record.</summary>
    Public Class SetupData
        Inherits SageDataObject

        Public CHARITY_ENABLED As Integer
        Public QTY_DP As Integer = 2
        Public UNIT_DP As Integer = 2
        Public DEBTORS_CONTROL As String = String.Empty
        Public CREDITORS_CONTROL As String = String.Empty
        Public SALES_TAX_CONTROL As String = String.Empty
        Public PURCHASE_TAX_CONTROL As String = String.Empty
        ' ---- The ledger document editor's analysis headings and the accounts' version ----
        Public ANALYSIS_LABEL_1 As String = String.Empty
        Public ANALYSIS_LABEL_2 As String = String.Empty
        Public ANALYSIS_LABEL_3 As String = String.Empty
        Public MAJOR_VERSION As Integer
        ''' <summary>The heading of analysis field n (1 to 3) in the accounts' setup.</summary>
        Friend Shared Function getAnalysisLabel(documentType As LedgerDocumentFunctions.SageDocumentType, n As Integer) As String
            Dim setup = getSetupData(AccountFilter.None, False)
            Return If(n = 1, setup.ANALYSIS_LABEL_1, If(n = 2, setup.ANALYSIS_LABEL_2, setup.ANALYSIS_LABEL_3))
        End Function

        ''' <summary>The decimal places of quantities; the accounts' 2 until the setup record is read.</summary>
        Friend Shared Function getQuantityDecimalPlaces() As Integer
            Return If(setupDataRecords Is Nothing, 2, setupDataRecords.QTY_DP)
        End Function

        ''' <summary>The decimal places of unit prices; the accounts' 2 until the setup record is read.</summary>
        Friend Shared Function getUnitPriceDecimalPlaces() As Integer
            Return If(setupDataRecords Is Nothing, 2, setupDataRecords.UNIT_DP)
        End Function

        ''' <summary>The number format of quantities, e.g. "0.00" for two places.</summary>
        Friend Shared Function getQuantityFormat() As String
            Return "0." & New String("0"c, getQuantityDecimalPlaces())
        End Function

        Friend Shared Function getUnitPriceFormat() As String
            Return "0." & New String("0"c, getUnitPriceDecimalPlaces())
        End Function

        Private Shared setupDataRecords As SetupData

        ''' <summary>The setup record, read from the accounts when none is held or a reload is asked for.</summary>
        Friend Shared Function getSetupData(ByVal filter As AccountFilter, ByVal reload As Boolean) As SetupData
            If reload OrElse setupDataRecords Is Nothing Then setupDataRecords = ReadTable(Of SetupData)(StringTable.Lookup(-1251509732)).FirstOrDefault()
            Return setupDataRecords
        End Function

        ''' <summary>Keeps the record the server handed over in place of the one held.</summary>
        Friend Shared Sub setSetupData(ByVal record As SetupData)
            setupDataRecords = record
        End Sub


        Public FINYEAR_YEAR As Integer
        Public FINYEAR_MONTH As Integer
        Public STOCK_PURCHASE_NOMINAL As String = String.Empty
        Public DEFAULT_COA As Short

        ''' <summary>Writes the setup record held back to the accounts.</summary>
        Friend Shared Sub saveSetupData(ByVal filter As AccountFilter)
            setupDataRecords.UpdateRecord(StringTable.Lookup(-1251509732))
        End Sub

        ''' <summary>The number of the company's default chart of accounts.</summary>
        Friend Shared Function getDefaultChartOfAccounts() As Short
            Return getSetupData(AccountFilter.None, False).DEFAULT_COA
        End Function

    End Class

End Module
