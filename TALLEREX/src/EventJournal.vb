''' <summary>
''' Stores pairs of transaction and event numbers as fixed eight-byte records in a data file,
''' through shared members only. AddRecord and BeginSession both reopen the file and read every
''' record before acting. SeekRecord starts a session on its first use, then removes the first
''' record whose event number matches.
''' </summary>
Friend NotInheritable Class EventJournal
	Inherits DataFile

#Region "Fields"

	Private Shared fileName As Object = StringTable.Lookup(-1251856807)
	Private Shared fileType As DtaFileHelper.Sage50AccountsDtaFile = DtaFileHelper.Sage50AccountsDtaFile.PCTRNSAX
	Private Shared recordLength As Integer = 8
	Private Shared journal As EventJournal = Nothing
	Private Shared sessionStarted As Boolean = False

#End Region

#Region "Constructors"

	Private Sub New()
	End Sub

	Protected Sub New(ByVal path As String, ByVal fileTypeCode As Integer)
		MyBase.New(path, fileTypeCode)
	End Sub

#End Region

#Region "Methods"

	Friend Shared Sub AddRecord(ByVal transactionNumber As Integer, ByVal eventNumber As Integer)
		OpenFile()
		journal.ReadRecords(-1, -1)
		' Transaction number fills bytes 0 to 3 and event number bytes 4 to 7.
		Dim record(recordLength - 1) As Byte
		DtaFileHelper.WriteInt32(record, transactionNumber, 0)
		DtaFileHelper.WriteInt32(record, eventNumber, 4)
		journal.Records.Add(record)
		journal.SortRecords(0, 4)
		journal.Save()
	End Sub

	Friend Shared Sub BeginSession()
		OpenFile()
		journal.ReadRecords(-1, -1)
		sessionStarted = True
	End Sub

	Private Shared Sub OpenFile()
		' Each call replaces the shared instance, dropping records read earlier.
		journal = New EventJournal(CStr(fileName), DtaFileHelper.GetRecordLength(fileType))
	End Sub

	Friend Shared Sub SeekRecord(ByVal eventNumber As Integer)
		If Not sessionStarted Then
			BeginSession()
		End If
		Dim index As Integer = FindRecordIndex(eventNumber)
		If index > 0 Then
			journal.DeleteRecord(CLng(index))
		End If
	End Sub

	''' <summary>
	''' Returns a 1-based position, so 0 means no match.
	''' </summary>
	Friend Shared Function FindRecordIndex(ByVal eventNumber As Integer) As Integer
		For i As Integer = 1 To journal.Records.Count
			If DtaFileHelper.ReadInt32(journal.Records(i - 1), 4) = eventNumber Then
				Return i
			End If
		Next
		Return 0
	End Function

#End Region

End Class
