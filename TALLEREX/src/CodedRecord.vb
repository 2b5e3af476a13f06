''' <summary>
''' Holds one import row's rank, label, quantity, flags and record index behind get/set method
''' pairs, and supplies the record name and key that the import-row interface asks for. Both come
''' from StringTable lookups, and their setters discard whatever is assigned. The base class's
''' record number is taken from the record index, and toCode joins three of the values into one
''' comma-separated code.
''' </summary>
Public NotInheritable Class CodedRecord
	Inherits SageDataObjectBase
	Implements ImportLoadRowInterface
	Private lport As Short
	Private Role As String
	Private udf As UInt32
	Private icsc As UInt16
	Private serialno As UInt32
	Public Function GetRank() As Short
		Return lport
	End Function
	Public Sub SetRank(ByVal value As Short)
		lport = value
	End Sub
	Public Function GetLabel() As String
		Return Role
	End Function
	Public Sub SetLabel(ByVal value As String)
		Role = value
	End Sub
	Public Function GetQuantity() As UInt32
		Return udf
	End Function
	Public Sub SetQuantity(ByVal value As UInt32)
		udf = value
	End Sub
	Public Function GetFlags() As UInt16
		Return icsc
	End Function
	Public Sub SetFlags(ByVal value As UInt16)
		icsc = value
	End Sub
	Public Function GetRecordIndex() As UInt32
		Return serialno
	End Function
	Public Sub SetRecordIndex(ByVal value As UInt32)
		serialno = value
	End Sub
	Friend Property RecordName As String Implements ImportLoadRowInterface.RecordName
		Get
			Return StringTable.Lookup(-1251485141)
		End Get
		Set(value As String)
		End Set
	End Property
	Friend Property RecordKey As String Implements ImportLoadRowInterface.RecordKey
		Get
			Return StringTable.Lookup(-1251485172)
		End Get
		Set(value As String)
		End Set
	End Property
	Friend Property FieldWidth As Integer
		Get
			Return 14
		End Get
		Set(value As Integer)
		End Set
	End Property
	Friend Overrides Function getRecordNumber() As Integer
		' CInt on a UInt32 raises OverflowException for any index above 2,147,483,647.
		Return CInt(GetRecordIndex())
	End Function

	Public Overrides Function toCode() As String
		' Flags and record index are left out; for example, rank 3, label "A" and quantity 7 give
		' "3,A,7".
		Return GetRank().ToString + "," + GetLabel() + "," + GetQuantity().ToString
	End Function
End Class
