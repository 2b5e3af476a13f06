''' <summary>
''' Keeps a data file of 8-byte records, each holding a component number at offset 0 and a quantity
''' at offset 4, through one shared instance. AppendRecord rebuilds the instance, reloads all
''' records, adds one, calls SortRecords(0, 4), whose arguments match the key's offset and width,
''' and saves. MarkRecord opens a session once; after BeginSession sets the flag, the loaded
''' instance is reused. It then finds the record's 1-based position with FindRecordIndex and deletes
''' the record when found, without calling Save itself.
''' </summary>
Friend NotInheritable Class DtaRecordWriter
    Inherits DataFile

    Private Shared _m_name As Object = "PCTRNCIX.dat"
    Private Shared _m_countType As DtaFileHelper.Sage50AccountsDtaFile = DtaFileHelper.Sage50AccountsDtaFile.PCTRNCIX
    Private Shared m_recordLength As Integer = 8
    Private Shared _m_singleton As DtaRecordWriter = Nothing
    Private Shared _m_flushData As Boolean = False

    Private Sub New()
    End Sub

    Protected Sub New(name As String, fileNumber As Integer)
        MyBase.New(name, fileNumber)
    End Sub

    Friend Shared Sub AppendRecord(componentNumber As Integer, quantity As Integer)
        FormDefault_KitAssembly()
        _m_singleton.ReadRecords(-1, -1)

        Dim buf As Byte() = New Byte(m_recordLength - 1) {}
        DtaFileHelper.WriteInt32(buf, componentNumber, 0)
        DtaFileHelper.WriteInt32(buf, quantity, 4)

        _m_singleton.Records.Add(buf)
        _m_singleton.SortRecords(0, 4)

        _m_singleton.Save()
    End Sub

    Friend Shared Sub BeginSession()
        FormDefault_KitAssembly()

        _m_singleton.ReadRecords(-1, -1)

        _m_flushData = True
    End Sub

    Private Shared Sub FormDefault_KitAssembly()
        _m_singleton = New DtaRecordWriter(CType(_m_name, String), DtaFileHelper.GetRecordLength(_m_countType))
    End Sub

    Friend Shared Sub MarkRecord(componentNumber As Integer)
        If Not _m_flushData Then BeginSession()

        Dim fileIndex As Integer = FindRecordIndex(componentNumber)

        If fileIndex > 0 Then
            _m_singleton.DeleteRecord(fileIndex)
        End If
    End Sub

    ''' <summary>
    ''' The shared instance must already exist. Returns a 1-based index, or 0 when no record's value
    ''' at offset 0 matches.
    ''' </summary>
    Friend Shared Function FindRecordIndex(componentNumber As Integer) As Integer
        For i As Integer = 1 To _m_singleton.Records.Count
            If DtaFileHelper.ReadInt32(_m_singleton.Records(i - 1), 0) = componentNumber Then
                Return i
            End If
        Next

        Return 0
    End Function
End Class
