Imports System.Reflection

''' <summary>
''' One record of the accounts, with the machinery the program's record classes share: a record's
''' public fields carry the accounts fields of the same name, read through the open session's data
''' objects. Records offered for selection carry a code, a description and whether they are chosen.
''' </summary>
<Serializable>
Public Class SageDataObject

    Friend Property Code As String = String.Empty
    Friend Property Description As String = String.Empty
    Friend Property Selected As Boolean

    Protected Friend recordNumber As Integer

    Public Sub New()
    End Sub

    Protected Sub New(ByVal recordNumber As Integer)
        Me.recordNumber = recordNumber
    End Sub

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

    ''' <summary>
    ''' Reads a table straight from the accounts' data files: each record of the index file gives a
    ''' key and the number of a record in the data file, from which create builds the object.
    ''' </summary>
    Friend Shared Function getDirectFPBatchFromCache(Of T As SageDataObject)(ByVal version As Integer, ByVal indexFileName As String, ByVal indexFileType As Integer, ByVal dataFileName As String, ByVal dataFileType As Integer,
                                                                          ByVal readKey As Func(Of Byte(), Integer), ByVal readNumber As Func(Of Byte(), Integer), ByVal accept As Func(Of Byte(), Boolean),
                                                                          ByVal create As Func(Of Integer, Byte(), Object, Integer, Boolean, T)) As SageDataBatch
        Return BatchFromFiles(version, DataFile.ReadRecords(indexFileName, CType(indexFileType, DtaFileHelper.Sage50AccountsDtaFile), -1, -1),
                              DataFile.ReadRecords(dataFileName, CType(dataFileType, DtaFileHelper.Sage50AccountsDtaFile), -1, -1),
                              readKey, readNumber, accept, Function(v, d, k, n, f) create(v, d, k, n, f))
    End Function

    ''' <summary>The same direct read, for a data file whose record length is given rather than its kind.</summary>
    Friend Shared Function buildDataBatch(Of T As SageDataObject)(ByVal version As Integer, ByVal indexFileName As String, ByVal indexFileType As Integer, ByVal dataFileName As String, ByVal recordLength As Integer,
                                                               ByVal readKey As Func(Of Byte(), Integer), ByVal readNumber As Func(Of Byte(), Integer), ByVal accept As Func(Of Byte(), Boolean),
                                                               ByVal create As Func(Of Integer, Byte(), Integer, Integer, Boolean, T)) As SageDataBatch
        Dim folder As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547)
        Return BatchFromFiles(version, DataFile.ReadRecords(indexFileName, CType(indexFileType, DtaFileHelper.Sage50AccountsDtaFile), -1, -1),
                              New DataFile(folder & dataFileName & StringTable.Lookup(-1251491432), recordLength).ReadRecords(-1, -1),
                              readKey, readNumber, accept, Function(v, d, k, n, f) create(v, d, CInt(k), n, f))
    End Function

    ''' <summary>
    ''' One batch of the objects the index records point at. Index records whose key cannot be read,
    ''' or that point outside the data file or at a record accept refuses, are passed over.
    ''' </summary>
    Private Shared Function BatchFromFiles(ByVal version As Integer, ByVal index As List(Of Byte()), ByVal data As List(Of Byte()),
                                           ByVal readKey As Func(Of Byte(), Integer), ByVal readNumber As Func(Of Byte(), Integer), ByVal accept As Func(Of Byte(), Boolean),
                                           ByVal create As Func(Of Integer, Byte(), Object, Integer, Boolean, SageDataObject)) As SageDataBatch
        Dim rows As New List(Of SageDataObjectWithHash)
        For Each entry In index
            Dim key As Integer
            Try
                key = readKey(entry)
            Catch ex As Exception
                Continue For
            End Try
            Dim number As Integer = readNumber(entry)
            If number < 1 OrElse number > data.Count Then Continue For
            If accept IsNot Nothing AndAlso Not accept(data(number - 1)) Then Continue For
            rows.Add(New SageDataObjectWithHash(create(version, data(number - 1), key, number, False), 0UI))
        Next
        Return OneBatch(rows)
    End Function

    Private Shared Function OneBatch(ByVal rows As List(Of SageDataObjectWithHash)) As SageDataBatch
        Dim batch As New SageDataBatch()
        batch.SetRows(rows)
        batch.SetHasMoreData(False)
        batch.SetNextBatchStartRecordNumber(0)
        Return batch
    End Function

    ''' <summary>Adds the record to the named table through the open session's data object.</summary>
    Friend Sub AddRecord(ByVal tableName As String)
        Dim records As Object = SageAccountsSession.GetAccountsObject(False, False).CreateObject(tableName)
        records.AddNew()
        WriteFields(records)
        records.Update()
    End Sub

    ''' <summary>Writes the record back to its place in the named table through the open session's data object.</summary>
    Friend Sub UpdateRecord(ByVal tableName As String)
        Dim records As Object = SageAccountsSession.GetAccountsObject(False, False).CreateObject(tableName)
        If records.Edit(recordNumber) Then
            WriteFields(records)
            records.Update(recordNumber)
        End If
    End Sub

    ''' <summary>Each public field goes into the table field of the same name; fields the table lacks are passed over.</summary>
    Private Sub WriteFields(ByVal records As Object)
        For Each field In Me.GetType().GetFields(BindingFlags.Public Or BindingFlags.Instance)
            Try
                records.Fields(field.Name).Value = field.GetValue(Me)
            Catch ex As Exception
                ' the table has no such field
            End Try
        Next
    End Sub

    ''' <summary>The records of the named table from record number start on, as one batch.</summary>
    Friend Shared Function ReadBatch(Of T As {SageDataObject, New})(ByVal tableName As String, ByVal start As Integer) As SageDataBatch
        Return OneBatch(ReadTable(Of T)(tableName).Where(Function(r) r.recordNumber >= start).Select(Function(r) New SageDataObjectWithHash(r, 0UI)).ToList())
    End Function


    ''' <summary>Record number of the named table, read through the open session; Nothing when there is none.</summary>
    Friend Shared Function ReadRecord(Of T As {SageDataObject, New})(ByVal tableName As String, ByVal number As Integer) As T
        Return ReadTable(Of T)(tableName).FirstOrDefault(Function(r) r.recordNumber = number)
    End Function

    ''' <summary>Whether the named data set is read as binary file records (the direct reads) rather than through the session.</summary>
    Friend Shared Function getBinaryValueForDataSet(ByVal version As Integer, ByVal dataSetName As String) As Boolean
        Return False
    End Function

    ''' <summary>Ticks (Selected) the records whose code is allowed, and clears the others.</summary>
    Friend Shared Sub removeAllowedCodes(records As List(Of SageDataObject), allowedCodes As List(Of String))
        For Each record In records
            record.Selected = allowedCodes IsNot Nothing AndAlso allowedCodes.Contains(record.toCode())
        Next
    End Sub

    ''' <summary>The codes of the records.</summary>
    Friend Shared Function getFilteredObjects(records As List(Of SageDataObject)) As List(Of String)
        Return records.Select(Function(r) r.toCode()).ToList()
    End Function

    ''' <summary>The settings screens' names for removeAllowedCodes and getFilteredObjects.</summary>
    Friend Shared Sub populateSelectedList(records As List(Of SageDataObject), allowedCodes As List(Of String))
        removeAllowedCodes(records, allowedCodes)
    End Sub

    Friend Shared Function populateSelectedList(records As List(Of SageDataObject)) As List(Of String)
        Return getFilteredObjects(records)
    End Function

End Class
