Imports TALLEREX.Constants

''' <summary>
''' The company's setup record.
''' </summary>
Public Module SetupDataFunctions

    ''' <summary>The company's setup record.</summary>
    Public Class SetupData
        Inherits SageDataObject

        Public CHARITY_ENABLED As Integer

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

    End Class

End Module
