' Renumbers a department code across stored data: the old and new codes in a DepartmentCode drive
' a series of table rewrites, a change to one chart record's account line, and a folder move or
' copy. SyncDepartment renames a department outright. SyncDepartmentBetween folds one department
' into an existing one, so it clears the source line instead of moving it and copies folder
' contents instead of moving the folder. Both call NotifyDepartmentChanges, which needs DEPT_REF
' and new_DEPT_REF to hold numeric values.
Imports TALLEREX.Constants

Friend Module DepartmentCodeSync

#Region "Chart Maintenance"

    ''' <summary>
    ''' Order is data rows first, then the account line, then the folder. If a step throws, the
    ''' later steps do not run and the earlier ones are not undone.
    ''' </summary>
    Friend Sub SyncDepartment(ByVal c As TALLEREX.DepartmentFunctions.DepartmentCode)
        NotifyDepartmentChanges(c)
        MoveRecordToNewDepartment(c)

        ' Moves the department folder from the old reference to the new one as the last step.
        PathHelpers.MoveFolder(AuditAction.Department, c.DEPT_REF, c.new_DEPT_REF)
    End Sub

    ''' <summary>
    ''' Each LoadRecords call names one table and a key field, selects by the old code, and passes
    ''' ChangeLogEntry items that pair a field with the old and new code. Tables given two entries
    ''' change two fields in the same call. Header or Detail is chosen per table.
    ''' </summary>
    Friend Sub NotifyDepartmentChanges(ByVal c As TALLEREX.DepartmentFunctions.DepartmentCode)
        ' The empty NONE entry writes a blank separator line ahead of the heading line.
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0US, 0, 0)
        Logger.WriteLog(Logger.LogLevel.NONE, StringTable.Lookup(-1251534443) & c.DEPT_REF & StringTable.Lookup(-1251501373) & c.new_DEPT_REF, 0US, 0, 0)

        ' CInt throws on a non-numeric reference. If DEPT_REF is text, CInt also normalises it, so
        ' "0041" becomes 41 and is passed on as "41", not "0041".
        Dim dept1 As Integer = CInt(c.DEPT_REF)
        Dim dept2 As Integer = CInt(c.new_DEPT_REF)

#Region "Master files"

        SageDataSync.LoadRecords(" GuidingExpertProfiles ", "GEP_CODE", CStr(dept1), MessageKind.Header, New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry("GEP_CODE", CStr(dept1), CStr(dept2))}, Nothing)

        SageDataSync.LoadRecords(" ActivitiesMemoLedger ", "GEP_CODE", CStr(dept1), MessageKind.Header, New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry("GEP_CODE", CStr(dept1), CStr(dept2))}, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251488687), StringTable.Lookup(-1251490920), CStr(dept1), MessageKind.Header, New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251511814), CStr(dept1), CStr(dept2)), New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251512131), CStr(dept1), CStr(dept2))}, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251516291), "GEP_CODE", CStr(dept1), MessageKind.Detail, New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry("GEP_CODE", CStr(dept1), CStr(dept2))}, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251488727), StringTable.Lookup(-1251490920), CStr(dept1), MessageKind.Header, New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251511814), CStr(dept1), CStr(dept2)), New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251512131), CStr(dept1), CStr(dept2))}, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251516099), "GEP_CODE", CStr(dept1), MessageKind.Detail, New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry("GEP_CODE", CStr(dept1), CStr(dept2))}, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251534485), "GEP_CODE", CStr(dept1), MessageKind.Header, New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry("GEP_CODE", CStr(dept1), CStr(dept2))}, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251480605), "GEP_CODE", CStr(dept1), MessageKind.Detail, New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry("GEP_CODE", CStr(dept1), CStr(dept2))}, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251512624), StringTable.Lookup(-1251490920), CStr(dept1), MessageKind.Header, New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251534502), CStr(dept1), CStr(dept2))}, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251480591), "GEP_CODE", CStr(dept1), MessageKind.Detail, New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry("GEP_CODE", CStr(dept1), CStr(dept2))}, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251490870), StringTable.Lookup(-1251490920), CStr(dept1), MessageKind.Header, New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251511814), CStr(dept1), CStr(dept2)), New ParameterModels.ChangeLogEntry(StringTable.Lookup(-1251512131), CStr(dept1), CStr(dept2))}, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251515879), "GEP_CODE", CStr(dept1), MessageKind.Detail, New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry("GEP_CODE", CStr(dept1), CStr(dept2))}, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251491097), "GEP_CODE", CStr(dept1), MessageKind.Detail, New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry("GEP_CODE", CStr(dept1), CStr(dept2))}, Nothing)

        SageDataSync.LoadRecords(StringTable.Lookup(-1251480705), "GEP_CODE", CStr(dept1), MessageKind.Detail, New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry("GEP_CODE", CStr(dept1), CStr(dept2))}, Nothing)

#End Region

    End Sub

    ''' <summary>
    ''' Moves the chart account line from the department's current record to the record numbered one
    ''' above the new reference. The old record is read, blanked and saved before the new record is
    ''' opened. If the second open or save fails, the value survives only in _line and the old
    ''' record is already blank.
    ''' </summary>
    Friend Sub MoveRecordToNewDepartment(ByVal c As TALLEREX.DepartmentFunctions.DepartmentCode)
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0US, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251534539), 0US, 0, 0)

        'get the line
        Dim db As LateBindingHelper.LateBoundObject = LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480667), c.RecordNumber, LookupMode.Primary)
        'store it
        Dim _line As String = CStr(CallByName(db.GetRecord(), StringTable.Lookup(-1251534570), CallType.Get).GetFF("CHT_ACCOUNT_LINE").Value)
        CallByName(db.GetRecord(), StringTable.Lookup(-1251534565), CallType.Get).GetFF("CHT_ACCOUNT_LINE").Value = String.Empty
        'write it
        LateBindingHelper.SaveRecord(db)

        'recreate with new reference
        Dim newRecordNumber As Integer = CType(c.new_DEPT_REF + 1, Integer)
        ' Record numbers are one above the department reference, so a new_DEPT_REF of 41 opens
        ' record 42.
        Dim newDb As LateBindingHelper.LateBoundObject = LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480667), newRecordNumber, LookupMode.Primary)
        CallByName(newDb.GetRecord(), StringTable.Lookup(-1251534580), CallType.Get).GetFF("CHT_ACCOUNT_LINE").Value = _line
        LateBindingHelper.SaveRecord(newDb)
    End Sub

    ''' <summary>
    ''' Merges department c into the existing department target. The combined code maps c's
    ''' reference to target's, so rows under c's code are rewritten to target's code.
    ''' </summary>
    Friend Sub SyncDepartmentBetween(ByVal c As TALLEREX.DepartmentFunctions.DepartmentCode, ByVal target As TALLEREX.DepartmentFunctions.DepartmentCode)
        Dim combined As New TALLEREX.DepartmentFunctions.DepartmentCode()
        combined.DEPT_REF = c.DEPT_REF
        combined.new_DEPT_REF = target.DEPT_REF

        NotifyDepartmentChanges(combined)
        ' Only c's line is blanked. Target's record keeps its own line, and nothing is copied
        ' across.
        ClearRecordLine(c)

        ' Copies instead of moving, so c's folder stays in place and its contents also appear
        ' under target's reference.
        PathHelpers.CopyFolderContents(AuditAction.Department, combined.DEPT_REF, combined.new_DEPT_REF)
    End Sub

    ''' <summary>
    ''' Blanks CHT_ACCOUNT_LINE on c's chart record and saves it. This is the first half of
    ''' MoveRecordToNewDepartment, without writing a new record.
    ''' </summary>
    Private Sub ClearRecordLine(ByVal c As TALLEREX.DepartmentFunctions.DepartmentCode)
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0US, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251534607), 0US, 0, 0)

        Dim db As LateBindingHelper.LateBoundObject = LateBindingHelper.OpenRecord(StringTable.Lookup(-1251480667), c.RecordNumber, LookupMode.Primary)
        CallByName(db.GetRecord(), StringTable.Lookup(-1251534628), CallType.Get).GetFF("CHT_ACCOUNT_LINE").Value = String.Empty
        LateBindingHelper.SaveRecord(db)
    End Sub

#End Region

End Module
