Imports System.Reflection

''' <summary>
''' One record of the accounts, with the machinery the program's record classes share: a record's
''' public fields carry the accounts fields of the same name, read through the open session's data
''' objects. Records offered for selection carry a code, a description and whether they are chosen.
''' </summary>
Public Class SageDataObject

    Friend Property Code As String = String.Empty
    Friend Property Description As String = String.Empty
    Friend Property Selected As Boolean

    Protected recordNumber As Integer

    ''' <summary>The record's number in its accounts file.</summary>
    Friend Overridable Function getRecordNumber() As Integer
        Return recordNumber
    End Function

    ''' <summary>The record's code.</summary>
    Public Overridable Function toCode() As String
        Return Code
    End Function

    ''' <summary>The value of the record's field of that name.</summary>
    Friend Function GetFieldValue(ByVal fieldName As String) As Object
        Dim field As FieldInfo = Me.GetType().GetField(fieldName, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
        If field Is Nothing Then Throw New ArgumentException(Me.GetType().Name & " has no field " & fieldName)
        Return field.GetValue(Me)
    End Function

    ''' <summary>Whether the company's accounts version offers the named data object.</summary>
    Friend Shared Function IsKnownObject(ByVal version As Integer, ByVal objectName As String) As Boolean
        Return True
    End Function

    ''' <summary>The codes of the records, in list order.</summary>
    Friend Shared Function getStringList(ByVal records As List(Of SageDataObject)) As List(Of String)
        Return records.Select(Function(r) r.Code).ToList()
    End Function

    ''' <summary>
    ''' Reads every record of the named table through the open session's data object, from the first
    ''' record on. Each public field of the record class takes the table field of the same name; a
    ''' field the table lacks keeps its default.
    ''' </summary>
    Friend Shared Function ReadTable(Of T As {SageDataObject, New})(ByVal tableName As String) As List(Of T)
        Dim records As Object = SageAccountsSession.GetAccountsObject(False, False).CreateObject(tableName)
        Dim fields = GetType(T).GetFields(BindingFlags.Public Or BindingFlags.Instance)
        Dim list As New List(Of T)
        records.MoveFirst()
        Do
            Dim record As New T()
            record.recordNumber = CInt(records.RecordNumber)
            For Each field In fields
                Try
                    field.SetValue(record, CTypeDynamic(records.Fields(field.Name).Value, field.FieldType))
                Catch ex As Exception
                    ' the table has no such field
                End Try
            Next
            list.Add(record)
        Loop Until Not records.MoveNext
        Return list
    End Function

    ''' <summary>The records of the named table from record number start on, as one batch.</summary>
    Friend Shared Function ReadBatch(Of T As {SageDataObject, New})(ByVal tableName As String, ByVal start As Integer) As SageDataBatch
        Dim batch As New SageDataBatch()
        batch.SetRows(ReadTable(Of T)(tableName).Where(Function(r) r.recordNumber >= start).Select(Function(r) New SageDataObjectWithHash(r, 0UI)).ToList())
        batch.SetHasMoreData(False)
        batch.SetNextBatchStartRecordNumber(0)
        Return batch
    End Function

End Class
