''' <summary>
''' Runs the program's late-bound work on the accounts package's data objects. While such work is
''' under way the helper is busy, and merges wait for it.
''' </summary>
Friend Module LateBindingHelper

    Private busy As Boolean = False

    Friend Function IsBusy() As Boolean
        Return busy
    End Function

    ''' <summary>How the named data object's records are reached: the accounts' data objects move to a record by its number.</summary>
    Friend Function GetDataObjectDefinition(ByVal definitionName As String, ByVal dataObject As Object) As DataObjectDefinition
        Return New DataObjectDefinition(FieldKind.Record)
    End Function


    ''' <summary>A data object of the accounts reached late-bound, standing on a record once opened.</summary>
    Friend NotInheritable Class LateBoundObject
        Private instance As Object

        Friend Sub New(ByVal instance As Object)
            Me.instance = instance
        End Sub

        Friend Function GetInstance() As Object
            Return instance
        End Function

        ''' <summary>The data object, standing on the record.</summary>
        Friend Function GetRecord() As Object
            Return instance
        End Function

        Friend Sub Release()
            instance = Nothing
        End Sub
    End Class

    ''' <summary>The named data object of the open session (the keys select no record here).</summary>
    Friend Function CreateObject(ByVal objectName As String, ByVal keys As Dictionary(Of String, String), ByVal mode As TALLEREX.Constants.LookupMode) As LateBoundObject
        Return New LateBoundObject(SageAccountsSession.GetAccountsObject(False, False).CreateObject(objectName))
    End Function

    Friend Sub ReleaseObject(ByVal dataObject As LateBoundObject)
        dataObject.Release()
    End Sub

    ''' <summary>
    ''' Opens the record of the named table with that record number, or the first whose fields hold
    ''' the given values (the first record for none), to read it or change it. A search that finds
    ''' nothing leaves the object past the last record, as its own search does.
    ''' </summary>
    Friend Function OpenRecord(ByVal tableName As String, ByVal key As Object, ByVal mode As TALLEREX.Constants.LookupMode) As LateBoundObject
        Dim records As Object = SageAccountsSession.GetAccountsObject(False, False).CreateObject(tableName)
        records.MoveFirst()
        If TypeOf key Is Integer Then
            Do While CInt(records.RecordNumber) <> CInt(key) AndAlso records.MoveNext
            Loop
        Else
            Dim fields = CType(key, Dictionary(Of String, String))
            Do While fields.Any(Function(f) CStr(records.Fields(f.Key).Value) <> f.Value) AndAlso records.MoveNext
            Loop
        End If
        If mode = TALLEREX.Constants.LookupMode.Edit Then records.Edit(CInt(records.RecordNumber))
        Return New LateBoundObject(records)
    End Function

    ''' <summary>Writes the opened record back.</summary>
    Friend Sub SaveRecord(ByVal record As LateBoundObject)
        record.GetRecord().Update(CInt(record.GetRecord().RecordNumber))
    End Sub

    ''' <summary>The record number of the first record whose fields hold the given values.</summary>
    Friend Function GetRecordNumber(ByVal tableName As String, ByVal key As Dictionary(Of String, String)) As Integer
        Return CInt(OpenRecord(tableName, key, TALLEREX.Constants.LookupMode.Read).GetRecord().RecordNumber)
    End Function

    Private backupFolder As String

    ''' <summary>
    ''' Copies the company's accounts data files aside before a job changes them, so that a failed
    ''' job can put them back with RestoreBackup.
    ''' </summary>
    Friend Sub CreateBackup()
        backupFolder = IO.Path.Combine(AppEnvironment.CommonDataFolder, "DataBackup")
        CopyFiles(AccountsFolder(), backupFolder)
    End Sub

    ''' <summary>Puts back the data files CreateBackup copied aside.</summary>
    Friend Sub RestoreBackup()
        If backupFolder IsNot Nothing Then CopyFiles(backupFolder, AccountsFolder())
    End Sub

    Private Function AccountsFolder() As String
        Return AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483457)) & StringTable.Lookup(-1251483547)
    End Function

    Private Sub CopyFiles(ByVal fromFolder As String, ByVal toFolder As String)
        If Not IO.Directory.Exists(fromFolder) Then Return
        IO.Directory.CreateDirectory(toFolder)
        For Each file In IO.Directory.GetFiles(fromFolder)
            IO.File.Copy(file, IO.Path.Combine(toFolder, IO.Path.GetFileName(file)), True)
        Next
    End Sub

End Module
