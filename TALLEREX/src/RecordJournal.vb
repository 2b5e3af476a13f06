' Keeps a journal of eight-byte records, each an integer type followed by an integer key, in one
' shared data file. AppendRecord and Open each build a fresh shared instance and reload the file
' before working. DeleteRecord opens it unless Open has already run, then removes the first record
' whose key matches.
Imports DtaFileHelper

Friend NotInheritable Class RecordJournal
    Inherits DataFile

	Private Sub New()
	End Sub

	Protected Sub New(ffile As String, limit As Integer)
		MyBase.New(ffile, limit)
	End Sub

	Friend Shared Sub AppendRecord(rtype As Integer, ext As Integer)
		PrepareFile()
		dtafile.ReadRecords(-1, -1)
		Dim d() As Byte
		' The buffer holds the type at offset 0 and the key at offset 4.
		ReDim d(count_rec_size - 1)
		WriteInt32(d, rtype, 0)
		WriteInt32(d, ext, 4)
		dtafile.Records.Add(d)
		' Sorting after the add places the new record among the existing ones before the whole set
		' is saved.
		dtafile.SortRecords(0, 4)
		dtafile.Save()
	End Sub

	Friend Shared Sub Open()
		PrepareFile()
		dtafile.ReadRecords(-1, -1)
		icount_delete = True
	End Sub

	Private Shared Sub PrepareFile()
		dtafile = New RecordJournal(CStr(dtaname), GetRecordLength(dtatype))
	End Sub

	Friend Shared Sub DeleteRecord(ext As Integer)
		If Not icount_delete Then Open()
		Dim i As Integer = FindRecordIndex(ext)
		' A result of 0 means no match, so nothing is deleted then.
		If i > 0 Then CType(dtafile, DataFile).DeleteRecord(i)
	End Sub

	Friend Shared Function FindRecordIndex(ext As Integer) As Integer
		'   Find position of first use of this Ext
		Dim ab As Integer = dtafile.Records.Count
		' This returns the 1-based position of the first match; a key in the third record gives 3.
		' dtafile must already be loaded by Open or AppendRecord.
		For x As Integer = 1 To ab
			If ReadInt32(dtafile.Records(x - 1), 4) = ext Then
				FindRecordIndex = x
				Exit Function
			End If
		Next
		FindRecordIndex = 0
	End Function

	Private Shared dtafile As RecordJournal = Nothing
	Private Shared dtatype As Sage50AccountsDtaFile = Sage50AccountsDtaFile.PCTRNAIX
	Private Shared dtaname As Object = StringTable.Lookup(-1251856747)
	Private Shared count_rec_size As Integer = 8
	''' <summary>
	''' Open sets this flag, so later DeleteRecord calls reuse the loaded records.
	''' </summary>
	Private Shared icount_delete As Boolean = False
End Class
