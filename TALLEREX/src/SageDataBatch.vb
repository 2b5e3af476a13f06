''' <summary>
''' Holds one serializable batch of hashed data rows, a flag saying whether more rows remain, and
''' the record number where the next batch starts.
''' </summary>
<Serializable()>
Friend NotInheritable Class SageDataBatch
    Friend Const BATCH_SIZE As Integer = 999
    ''' <summary>
    ''' Left as Nothing by the constructor, so GetRows returns Nothing until SetRows is called.
    ''' </summary>
    Private _rows As List(Of SageDataObjectWithHash)
    Private _hasMoreData As Boolean
    Private _nextBatchStartRecordNumber As Integer

    Public Sub New()
        ' A new batch starts with no more data to fetch and the next batch starting at record 0.
        SetHasMoreData(False)
        SetNextBatchStartRecordNumber(0)

    End Sub

    Friend Function GetRows() As List(Of SageDataObjectWithHash)
        Return _rows
    End Function

    Friend Sub SetRows(value As List(Of SageDataObjectWithHash))
        ' Keeps the caller's list reference rather than a copy, so later changes to that list show
        ' here.
        _rows = value
    End Sub

    Friend Function GetHasMoreData() As Boolean
        Return _hasMoreData
    End Function

    Friend Sub SetHasMoreData(value As Boolean)
        _hasMoreData = value
    End Sub

    Friend Function GetNextBatchStartRecordNumber() As Integer
        Return _nextBatchStartRecordNumber
    End Function

    Friend Sub SetNextBatchStartRecordNumber(value As Integer)
        _nextBatchStartRecordNumber = value
    End Sub
End Class
