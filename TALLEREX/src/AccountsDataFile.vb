''' <summary>
''' Keeps a shared list of 8-byte records in the data file set by _dataFileType, each record holding
''' an id in bytes 0-3 and a decision key in bytes 4-7. AppendRecord reloads the file, adds a
''' record, sorts and saves. MoveToRecord opens the file on first use, then looks up the id with
''' FindRecordIndex and removes that record through DeleteRecord. All members work on the one
''' instance in _act, which ensureInstanceExists replaces with a new one on every call.
''' </summary>
Friend NotInheritable Class AccountsDataFile
    Inherits DataFile

#Region "members"

    Private Sub New()
    End Sub

    Protected Sub New(pDisplayText As String, pNativeActivityType As Integer)
        MyBase.New(pDisplayText, pNativeActivityType)
    End Sub

#End Region

#Region "Account Entries Decision List"

    Private Shared _dispText As Object = StringTable.Lookup(-1251856822)
    Private Shared _dataFileType As DtaFileHelper.Sage50AccountsDtaFile = DtaFileHelper.Sage50AccountsDtaFile.PCTRNSIX
    Private Shared _affectedRecSize As Integer = 8
    Private Shared _act As AccountsDataFile = Nothing
    Private Shared _initialized As Boolean = False

    Friend Shared Sub AppendRecord(id As Integer, decisionKey As Integer)

        ensureInstanceExists()

        _act.ReadRecords(-1, -1)

        ' Built from _affectedRecSize, rec spans bytes 0-7, so both Int32 values fit.
        Dim rec = New Byte((_affectedRecSize - 1)) {}

        DtaFileHelper.WriteInt32(rec, id, 0)
        DtaFileHelper.WriteInt32(rec, decisionKey, 4)

        _act.Records.Add(rec)

        _act.SortRecords(0, 4)

        _act.Save()

    End Sub

    Friend Shared Sub Open()
        ensureInstanceExists()
        _act.ReadRecords(-1, -1)

        _initialized = True
    End Sub

    Private Shared Sub ensureInstanceExists()
        _act = New AccountsDataFile(CStr(_dispText), DtaFileHelper.GetRecordLength(_dataFileType))
    End Sub

    Friend Shared Sub MoveToRecord(id As Integer)

        If Not _initialized Then
            Open()
        End If

        Dim recordIndex As Integer = FindRecordIndex(id)
        If recordIndex > 0 Then
            _act.DeleteRecord(recordIndex)
        End If

    End Sub

    ''' <summary>
    ''' Returns the 1-based position of the first record whose first four bytes equal id (a match in
    ''' Records(2) returns 3), or 0 when none match; _act must already exist.
    ''' </summary>
    Friend Shared Function FindRecordIndex(id As Integer) As Integer
        For i As Integer = 1 To _act.Records.Count
            If DtaFileHelper.ReadInt32(_act.Records(i - 1), 0) = id Then
                Return i
            End If
        Next
        Return 0
    End Function

#End Region
End Class
