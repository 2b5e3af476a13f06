Friend NotInheritable Class AccountsDataFile
    Inherits DataFileBase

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

        _act.kux(-1, -1)

        ' VB array bounds are upper indexes, so this gives 8 bytes: id at offset 0, decisionKey at
        ' offset 4.
        Dim rec = New Byte((_affectedRecSize - 1)) {}

        DtaFileHelper.cwu(rec, id, 0)
        DtaFileHelper.cwu(rec, decisionKey, 4)

        _act.dlx.Add(rec)

        _act.dmd(0, 4)

        _act.dmc()

    End Sub

    Friend Shared Sub Open()
        ensureInstanceExists()
        _act.kux(-1, -1)

        _initialized = True
    End Sub

    Private Shared Sub ensureInstanceExists()
        _act = New AccountsDataFile(CStr(_dispText), DtaFileHelper.cwu(_dataFileType))
    End Sub

    ''' <summary>
    ''' Opens on first use; does nothing when no record matches.
    ''' </summary>
    Friend Shared Sub MoveToRecord(id As Integer)

        If Not _initialized Then
            Open()
        End If

        Dim recordIndex As Integer = FindRecordIndex(id)
        If recordIndex > 0 Then
            _act.kuw(recordIndex)
        End If

    End Sub

    ''' <summary>
    ''' Returns the 1-based position of the first match, or 0 when none matches, so 0 never names a
    ''' record.
    ''' </summary>
    Friend Shared Function FindRecordIndex(id As Integer) As Integer
        For i As Integer = 1 To _act.dlx.Count
            If DtaFileHelper.krh(_act.dlx(i - 1), 4) = id Then
                Return i
            End If
        Next
        Return 0
    End Function

#End Region
End Class
