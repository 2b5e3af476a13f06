Imports TALLEREX.Constants

''' <summary>One split (line) of a transaction of the accounts.</summary>
Public Class SplitData
    Inherits SageDataObject

    Public fundNumber As Integer

    Private Shared splitDataRecords As New List(Of SplitData)

    ''' <summary>The transaction splits, read from the accounts when none are held or a reload is asked for.</summary>
    Friend Shared Function getSplits(ByVal filter As AccountFilter, ByVal reload As Boolean) As List(Of SplitData)
        If reload OrElse splitDataRecords.Count = 0 Then splitDataRecords = ReadTable(Of SplitData)(StringTable.Lookup(-1251491097))
        Return splitDataRecords
    End Function

    ''' <summary>The SplitData records from record number start on.</summary>
    Friend Shared Function loadBatchFromSageFile(ByVal start As Integer) As SageDataBatch
        Return ReadBatch(Of SplitData)(StringTable.Lookup(-1251491097), start)
    End Function

End Class
