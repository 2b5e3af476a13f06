Imports TALLEREX.Constants

''' <summary>
''' The goods received notes.
''' </summary>
Public Module GoodsNoteFunctions

    ''' <summary>A goods received note.</summary>
    Public Class GoodsReceivedNote
        Inherits SageDataObject

        Private Shared goodsReceivedNoteRecords As New List(Of GoodsReceivedNote)

        ''' <summary>The goods received notes, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getGoodsNotes(ByVal filter As AccountFilter, ByVal reload As Boolean) As List(Of GoodsReceivedNote)
            If reload OrElse goodsReceivedNoteRecords.Count = 0 Then goodsReceivedNoteRecords = ReadTable(Of GoodsReceivedNote)(StringTable.Lookup(-1251488627))
            Return goodsReceivedNoteRecords
        End Function

        ''' <summary>The GoodsReceivedNote records from record number start on.</summary>
        Friend Shared Function loadBatchFromSageFile(ByVal start As Integer) As SageDataBatch
            Return ReadBatch(Of GoodsReceivedNote)(StringTable.Lookup(-1251488627), start)
        End Function

    End Class

End Module
