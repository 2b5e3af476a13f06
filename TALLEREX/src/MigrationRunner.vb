''' <summary>
''' Runs a data-migration wizard and, for one import type, reads a spreadsheet-style data source
''' through OLE DB to create contacts, opportunities and activities in the Act session.
''' RunMigrationWizard shows the form and dispatches on the chosen import type. The agency-approval
''' path first loads a two-column mapping file into the module-level fieldMappings dictionary, then
''' ImportContacts walks the main query row by row. Each row becomes a contact whose fields are
''' written through SetContactField, and the row's integer ID drives the per-contact sub-imports,
''' which all share the one open connection. fieldMappings must be loaded before any import method
''' runs, because every one of them uses it to pick target field names.
''' </summary>
Module MigrationRunner

    ' -------------------------------------------------------------------------------------
    Private fieldMappings As New Dictionary(Of String, List(Of String))

    ' -------------------------------------------------------------------------------------
    Friend Sub RunMigrationWizard()

        ' Shows the migration form unless the demo-warning check returns True. It then dispatches
        ' on the dropdown index: 0 runs the agency-approval import here, 1 hands both paths to
        ' OpportunityImporter, 2 and 3 run OpActToCRM.RunExport with only the mapping file and
        ' opposite flags, and 4 runs nothing.
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251712346), 0, 0, 0)

        ' A True result from ShowDemoWarning skips the form, the completion message and the
        ' closing log line.
        If Not OperationMenu.ShowDemoWarning() Then

            Dim oFrm As New TALLEREX.FrmDataMigration
            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251712354), 0, 0, 0)
            ' Cancelling the dialog skips every import but still reaches the completion message
            ' below.
            If oFrm.ShowDialog = DialogResult.OK Then
                Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251712390), 0, 0, 0)
                Dim sFile As String = oFrm.DataFilePath
                Dim sMappingFile As String = oFrm.MappingFilePath

                Select Case oFrm.DropdownImportType.SelectedIndex
                    ' Index 4 does nothing, and so does any index outside 0 to 3, including -1
                    ' when nothing is selected.
                    Case 4

                    Case 0
                        ' import agency approvals
                        ImportAgencyApprovals(sFile, sMappingFile)
                    Case 1
                        ' Only the import cases use the data file path; the two export cases below
                        ' pass just the mapping path.
                        OpportunityImporter.ImportFromFiles(sFile, sMappingFile)
                    Case 2
                        TALLEREX.OpActToCRM.RunExport(sMappingFile, False)
                    Case 3
                        TALLEREX.OpActToCRM.RunExport(sMappingFile, True)
                End Select

            End If

            ' The completion message is shown whether the dialog returned OK or was cancelled.
            oFrm = Nothing
            MessageBox.Show(StringTable.Lookup(-1251712446), StringTable.Lookup(-1251712516), MessageBoxButtons.OK, MessageBoxIcon.Information)

            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251712554), 0, 0, 0)
        End If

    End Sub


#Region "Agency Approvals"


    ' -------------------------------------------------------------------------------------
    Private Sub ImportAgencyApprovals(ByVal sFile As String, ByVal sMappingFile As String)
        ' Mappings are loaded before contacts because ImportContacts and every sub-import read
        ' fieldMappings. An exception while loading propagates, so no contact is read.
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251712568), 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251712593), 0, 0, 0)
        LoadFieldMappings(sMappingFile)
        ImportContacts(sFile)

    End Sub


    ' -------------------------------------------------------------------------------------
    Private Sub LoadFieldMappings(ByVal s As String)

        Try

            ' fieldMappings is module-level and outlives a wizard run, so it is cleared to stop
            ' entries from an earlier mapping file mixing with this one.
            fieldMappings.Clear()
            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251712649) & s, 0, 0, 0)

            ' Every line must split on commas into exactly two parts: a source key, then a target
            ' field name. For example, "K,F1" maps K to F1, while "K,F1,F2" or a blank line
            ' throws. A target name cannot itself contain a comma.
            Dim asLines As String() = IO.File.ReadAllLines(s)

            For i As Integer = 0 To asLines.Count - 1

                Dim entry As String = asLines(i)
                Dim asEntry As String() = entry.Split(","c)
                ' The error text carries the 1-based line number (i + 1), the total line count and
                ' the file path.
                If asEntry.Count <> 2 Then

                    ' if there are more than two entries this means that the csv file is corrupt
                    Throw New AdvantageCommonCode.RecoverableException(StringTable.Lookup(-1251712671) & i + 1 & StringTable.Lookup(-1251507221) & asLines.Count & StringTable.Lookup(-1251712680) & s)

                End If

                ' Repeated keys accumulate in file order: lines "K,F1" then "K,F2" give K -> [F1,
                ' F2]. That order is what ImportContactAddresses uses to choose a field per
                ' address row. Keys must equal the prefixed column names that the import methods
                ' build, not bare column names.
                If fieldMappings.ContainsKey(asEntry(0)) Then
                    fieldMappings(asEntry(0)).Add(asEntry(1))
                Else
                    fieldMappings.Add(asEntry(0), New List(Of String) From {asEntry(1)})
                End If

            Next

        Catch
            ' The bare rethrow hands any file or format exception to the caller unchanged.
            Throw

        End Try

    End Sub


    ' -------------------------------------------------------------------------------------
    Private Sub ImportContacts(ByVal s As String)

        ' Reads every row of the main query from the data file at path s. Each row becomes one
        ' newly created contact, is saved, and then drives the per-contact imports, which fetch
        ' related rows by the row's integer ID.
        Dim oContact As Act.Framework.Contacts.Contact
        Dim ribColumn As String
        Dim iID As Integer
        Dim oDataReader As System.Data.OleDb.OleDbDataReader
        Dim roColumnIndex As New Dictionary(Of String, Integer)
        Dim sFirstName As String
        Dim sLastName As String
        Dim i As Integer
        Dim ro As Object
        Dim sSQLQuery As String
        Dim sConnectionString As String
        Dim sOrganization As String
        Dim sFieldName As String

        Try
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251712706), 0, 0, 0)

            ' Nothing is imported, and the session is not logged off, unless
            ' ErrorReporter.RunWithLogging returns True for the standard access level.
            If ErrorReporter.RunWithLogging(AccessLevel.Standard, String.Empty) Then

                Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251712746) & s, 0, 0, 0)

                ' The connection string is two stored fragments with the file path inserted
                ' between them as it stands.
                sConnectionString = StringTable.Lookup(-1251712783) & s & StringTable.Lookup(-1251712820)

                sSQLQuery = StringTable.Lookup(-1251712856)

                ' One connection stays open for the whole loop. The sub-imports run their own
                ' commands on this same connection while oDataReader is still positioned on the
                ' current row.
                Using oExcelConnection As New System.Data.OleDb.OleDbConnection(sConnectionString)

                    Dim cmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand(sSQLQuery, oExcelConnection)

                    oExcelConnection.Open()

                    Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251712923) & sSQLQuery, 0, 0, 0)

                    oDataReader = cmd.ExecuteReader

                    Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251712969), 0, 0, 0)

                    Do While oDataReader.Read

                        ' The column index is built once, from the first row's schema. Each key is
                        ' a fixed stored prefix plus the column name, and that is the form
                        ' mapping-file keys must match. If the query returns no rows, no contacts
                        ' are created and the loop body never runs.
                        If roColumnIndex.Count = 0 Then

                            For i = 0 To oDataReader.FieldCount - 1
                                roColumnIndex.Add(StringTable.Lookup(-1251713010) & oDataReader.GetName(i), i)
                            Next
                        End If

                        '  Get the contact ID
                        iID = oDataReader.GetInt32(roColumnIndex(StringTable.Lookup(-1251710984)))
                        ' The contact ID must be a non-null 32-bit integer, because GetInt32
                        ' throws on DBNull or another type. It is the only link between this row
                        ' and the rows each sub-import queries.
                        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251711011) & iID, 0, 0, 0)

                        ' A fresh contact is created for every row, and no lookup of existing
                        ' contacts is made. Running the same file twice therefore creates the
                        ' contacts again.
                        oContact = ActSessionManager.Session.Contacts.CreateContact()

                        ' Reset per row so that a name from the previous row cannot leak into this
                        ' row's FullName.
                        sFirstName = ""
                        sLastName = ""
                        sOrganization = ""

                        ' Columns with no mapping entry are ignored. A mapped column must have
                        ' exactly one target field; more than one throws and aborts the whole
                        ' import, while contacts saved for earlier rows remain.
                        For Each ribColumn In roColumnIndex.Keys

                            If fieldMappings.ContainsKey(ribColumn) Then

                                If fieldMappings(ribColumn).Count <> 1 Then

                                    Throw New AdvantageCommonCode.RecoverableException(StringTable.Lookup(-1251711044) & ribColumn & StringTable.Lookup(-1251711113) & fieldMappings(ribColumn).Count & StringTable.Lookup(-1251711133))
                                Else

                                    sFieldName = fieldMappings(ribColumn)(0)
                                    ' The value is fetched by ordinal through the prefixed key,
                                    ' and SetContactField ignores DBNull, so empty cells leave the
                                    ' field untouched.
                                    ro = oDataReader.Item(roColumnIndex(ribColumn))

                                    SetContactField(oContact, sFieldName, ro)

                                    If Not ro.GetType = GetType(DBNull) Then
                                        ' Besides being mapped, two columns are captured as first
                                        ' and last name for FullName below. A column is captured
                                        ' only if it also has a mapping entry, because this sits
                                        ' inside the ContainsKey check.
                                        Select Case ribColumn

                                            Case StringTable.Lookup(-1251711152)
                                                sFirstName = CStr(ro)

                                            Case StringTable.Lookup(-1251711179)
                                                sLastName = CStr(ro)

                                            Case StringTable.Lookup(-1251711179)

                                        End Select
                                    End If
                                End If
                            End If

                        Next

                        ' FullName is assigned after all mapped fields, so it overrides any value
                        ' a mapped column gave it. With first "Ann" and last "" the result is
                        ' "Ann". With both set, the result is first, the stored separator, then
                        ' last. With both empty, FullName is set to an empty string.
                        If sFirstName = "" And sLastName = "" Then
                            oContact.FullName = ""
                        ElseIf sFirstName = "" Then
                            oContact.FullName = sLastName
                        ElseIf sLastName = "" Then
                            oContact.FullName = sFirstName
                        Else
                            oContact.FullName = sFirstName & StringTable.Lookup(-1251479249) & sLastName
                        End If

                        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251711185), 0, 0, 0)
                        ' Fields and addresses are applied before Update, so they are saved in the
                        ' same update. The opportunity, activity and history imports run only
                        ' after the contact is saved, because they link to oContact.ID.
                        ImportContactFields(oExcelConnection, iID, oContact)
                        ImportContactAddresses(oExcelConnection, iID, oContact)

                        Try
                            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251711220), 0, 0, 0)
                            ' A failed Update leaves the reader loop. Contacts from earlier rows
                            ' stay saved, the Using block closes the connection, and LogOff is not
                            ' reached.
                            oContact.Update()
                        Catch
                            Throw
                        End Try

                        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251711258), 0, 0, 0)
                        ImportOpportunities(oContact, iID, oExcelConnection)
                        ImportRelatedOpportunities(oContact, iID, oExcelConnection)
                        ImportActivities(oContact, iID, oExcelConnection)
                        ImportHistory(oContact, iID, oExcelConnection)
                    Loop
                    ' The reader is closed before the Using block disposes the connection it
                    ' depends on.
                    oDataReader.Close()

                End Using


                Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251711293), 0, 0, 0)

                ' Runs only after every row has been processed without an exception.
                ActSessionManager.LogOff()

            End If

        Catch
            Throw

        End Try

    End Sub


    ' -------------------------------------------------------------------------------------
    Private Sub ImportContactFields(ByVal oCon As System.Data.OleDb.OleDbConnection, ByVal iXLId As Integer, ByRef oContact As Act.Framework.Contacts.Contact)

        ' Runs a per-contact query and reads its columns by position: value in column 0, field
        ' name in column 1, whatever the columns are called. Five recognised names are written to
        ' fixed contact fields; the first matching Case wins.
        Dim currentValue As Object
        Dim sCurrentKey As String
        Dim oDataReader As System.Data.OleDb.OleDbDataReader

        ' The integer ID is concatenated into the SQL text between two stored fragments, so the
        ' query returns only the rows for this contact.
        Dim sSQl As String = StringTable.Lookup(-1251711322) & iXLId & StringTable.Lookup(-1251711485)


        Dim oCmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand(sSQl, oCon)
        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251711477) & sSQl, 0, 0, 0)
        oDataReader = oCmd.ExecuteReader
        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251712969), 0, 0, 0)

        Dim sValue As String
        Dim iFIELD_VALUE As Integer = 0
        Dim iFIELD_NAME As Integer = 1

        sValue = ""

        While oDataReader.Read

            'sCurrentKey = field name
            sCurrentKey = CStr(oDataReader(iFIELD_NAME))

            currentValue = oDataReader(iFIELD_VALUE)

            ' Null values are skipped, so fields set from the main row are not cleared.
            If Not currentValue.GetType = GetType(DBNull) Then

                Select Case sCurrentKey

                    Case StringTable.Lookup(-1251711512)
                        SetContactField(oContact, StringTable.Lookup(-1251711574), currentValue)

                    Case StringTable.Lookup(-1251711526)
                        SetContactField(oContact, StringTable.Lookup(-1251711605), currentValue)

                    Case StringTable.Lookup(-1251711537)
                        SetContactField(oContact, StringTable.Lookup(-1251711638), currentValue)

                    Case StringTable.Lookup(-1251711553)
                        SetContactField(oContact, StringTable.Lookup(-1251711710), currentValue)

                    Case StringTable.Lookup(-1251605572)
                        SetContactField(oContact, StringTable.Lookup(-1251711775), currentValue)

                    Case Else
                        sValue &= sCurrentKey & StringTable.Lookup(-1251484354) & currentValue
                End Select

            End If

        End While

        oDataReader.Close()


    End Sub


    ' -------------------------------------------------------------------------------------
    Private Sub ImportContactAddresses(ByVal oCon As System.Data.OleDb.OleDbConnection, ByVal iXLId As Integer, ByRef oContact As Act.Framework.Contacts.Contact)

        ' Applies every address row for the contact in query order. The row's position, iRow,
        ' chooses which entry of a multi-field mapping receives the value. With K -> [F1, F2], the
        ' first row writes column K to F1, the second to F2, and a third row logs an error for K
        ' and writes nothing.
        Dim oDataReader As System.Data.OleDb.OleDbDataReader
        Dim sCurrentKey As String
        Dim roColumnIndex As Dictionary(Of String, Integer)
        Dim i As Integer
        Dim iRow As Integer

        Dim sSQl As String = StringTable.Lookup(-1251711808) & iXLId & StringTable.Lookup(-1251711485)

        Dim oCmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand(sSQl, oCon)
        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251711477) & sSQl, 0, 0, 0)
        oDataReader = oCmd.ExecuteReader
        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251712969), 0, 0, 0)

        roColumnIndex = New Dictionary(Of String, Integer)
        iRow = 0

        Dim iAddress As Integer

        While oDataReader.Read

            ' Built once per call from the first row, using this query's own key prefix, so
            ' address keys do not collide with main-row keys.
            If roColumnIndex.Count = 0 Then

                For i = 0 To oDataReader.FieldCount - 1
                    roColumnIndex.Add(StringTable.Lookup(-1251711869) & oDataReader.GetName(i), i)
                Next
            End If

            ' The address ID is read only for the trace log, but GetInt32 still throws if it is
            ' null or not an integer.
            iAddress = oDataReader.GetInt32(roColumnIndex(StringTable.Lookup(-1251711873)))

            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251711908) & iAddress, 0, 0, 0)


            For Each sCurrentKey In roColumnIndex.Keys

                If fieldMappings.ContainsKey(sCurrentKey) Then

                    ' Address columns must map to more than one field. A key with exactly one
                    ' entry throws and stops the import.
                    If fieldMappings(sCurrentKey).Count = 1 Then

                        Throw New AdvantageCommonCode.RecoverableException(StringTable.Lookup(-1251711937) & sCurrentKey & StringTable.Lookup(-1251705872))
                    End If

                    ' Rows beyond the length of the mapping list are logged at error level and
                    ' skipped for that column, and the loop continues.
                    If iRow >= fieldMappings(sCurrentKey).Count Then
                        Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251705901), 0, 0, 0)
                    Else

                        Dim sFieldName As String = fieldMappings(sCurrentKey)(iRow)
                        Dim currentValue2 As Object = oDataReader(roColumnIndex(sCurrentKey))
                        SetContactField(oContact, sFieldName, currentValue2)

                    End If

                End If

            Next

            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251705966), 0, 0, 0)
            ' Incremented once per row, after all columns, so every column of one row uses the
            ' same mapping position.
            iRow += 1

        End While

        oDataReader.Close()


    End Sub


    ' -------------------------------------------------------------------------------------
    Private Sub SetContactField(ByRef oContact As Act.Framework.Contacts.Contact, ByVal sFieldName As String, ByVal currentValue As Object)

        ' Converts the value to the field's declared type before assigning it. The type comes from
        ' the session's field descriptor for sFieldName. DBNull returns without writing anything.
        ' The conversions are VB CStr, CDate, CDec, CInt and CBool, so a value that cannot be
        ' converted throws and propagates to the import.
        Try

            If currentValue.GetType = GetType(DBNull) Then
                Return
            End If

            ' The descriptor is cast to ContactFieldDescriptor; a descriptor of another type makes
            ' CType throw.
            Select Case CType(ActSessionManager.Session.Contacts.GetFieldDescriptor(sFieldName, True), Act.Framework.Contacts.ContactFieldDescriptor).ACTFieldType

                Case Act.Framework.Database.FieldDataType.Character

                    oContact.Fields(sFieldName, True) = CStr(currentValue)

                Case Act.Framework.Database.FieldDataType.Uppercase

                    oContact.Fields(sFieldName, True) = CStr(currentValue).ToUpper

                Case Act.Framework.Database.FieldDataType.Lowercase

                    oContact.Fields(sFieldName, True) = CStr(currentValue).ToLower

                Case Act.Framework.Database.FieldDataType.Date, Act.Framework.Database.FieldDataType.DateTime

                    ' CDate parses strings using the current culture, so text dates depend on the
                    ' machine's regional settings.
                    Dim d1 As Date = CDate(currentValue)

                    ' Dates before 1 Jan 1900 leave the field unchanged: 31 Dec 1899 is skipped,
                    ' while 1 Jan 1900 is written.
                    If d1 < New Date(1900, 1, 1) Then Return

                    oContact.Fields(sFieldName, True) = d1

                Case Act.Framework.Database.FieldDataType.Currency

                    oContact.Fields(sFieldName, True) = CDec(currentValue)

                Case Act.Framework.Database.FieldDataType.Number

                    ' CInt rounds halves to even, so 2.5 becomes 2 and 3.5 becomes 4. Values
                    ' outside the Int32 range throw.
                    oContact.Fields(sFieldName, True) = CInt(currentValue)

                Case Act.Framework.Database.FieldDataType.YesNo

                    ' CBool turns 0 into False and any other number into True. Strings must be
                    ' "True", "False" or numeric, or it throws.
                    oContact.Fields(sFieldName, True) = CBool(currentValue)

                Case Else

                    oContact.Fields(sFieldName, True) = currentValue

            End Select

        Catch
            Throw

        End Try

    End Sub


    ' -------------------------------------------------------------------------------------
    Private Sub SetOpportunityField(ByRef oOp As Act.Framework.Opportunities.Opportunity, ByVal sFieldName As String, ByVal currentValue As Object)

        ' Same conversion rules as SetContactField, using the opportunity descriptors, which are
        ' not cast, plus a Percent case stored as Decimal.
        Try

            If currentValue.GetType = GetType(DBNull) Then
                Return
            End If

            Select Case ActSessionManager.Session.Opportunities.GetFieldDescriptor(sFieldName, True).ACTFieldType

                Case Act.Framework.Database.FieldDataType.Character

                    oOp.Fields(sFieldName, True) = CStr(currentValue)

                Case Act.Framework.Database.FieldDataType.Uppercase

                    oOp.Fields(sFieldName, True) = CStr(currentValue).ToUpper

                Case Act.Framework.Database.FieldDataType.Lowercase

                    oOp.Fields(sFieldName, True) = CStr(currentValue).ToLower

                Case Act.Framework.Database.FieldDataType.Date, Act.Framework.Database.FieldDataType.DateTime

                    Dim d1 As Date = CDate(currentValue)

                    If d1 < New Date(1900, 1, 1) Then Return

                    oOp.Fields(sFieldName, True) = d1

                Case Act.Framework.Database.FieldDataType.Currency

                    oOp.Fields(sFieldName, True) = CDec(currentValue)

                Case Act.Framework.Database.FieldDataType.Number

                    oOp.Fields(sFieldName, True) = CInt(currentValue)

                Case Act.Framework.Database.FieldDataType.YesNo

                    oOp.Fields(sFieldName, True) = CBool(currentValue)

                Case Act.Framework.Database.FieldDataType.Percent

                    oOp.Fields(sFieldName, True) = CDec(currentValue)

                Case Else

                    oOp.Fields(sFieldName, True) = currentValue

            End Select

        Catch
            Throw

        End Try

    End Sub


    ' -------------------------------------------------------------------------------------
    Private Sub ImportOpportunities(ByVal oContact As Act.Framework.Contacts.Contact, ByVal iXLId As Integer, ByVal oCon As System.Data.OleDb.OleDbConnection)

        ' For each related row, creates an opportunity and places it in a stored stage name within
        ' a stored process name. It then copies the mapped columns, saves the opportunity and
        ' links it to the contact.
        Dim oDataReader As System.Data.OleDb.OleDbDataReader
        Dim sCurrentKey As String
        Dim roColumnIndex As Dictionary(Of String, Integer)
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim oProcess As Act.Framework.Opportunities.Process
        Dim oOp As Act.Framework.Opportunities.Opportunity
        Dim oStageMgr As Act.Framework.Opportunities.StageManager

        Dim sSQl As String = StringTable.Lookup(-1251705991) & iXLId & StringTable.Lookup(-1251711485)

        Dim oCmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand(sSQl, oCon)
        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251711477) & sSQl, 0, 0, 0)
        oDataReader = oCmd.ExecuteReader
        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251712969), 0, 0, 0)

        roColumnIndex = New Dictionary(Of String, Integer)

        Dim oStage As Act.Framework.Opportunities.Stage
        Dim iOpportunity As Integer
        Dim sFieldName As String
        Dim currentValue2 As Object
        Dim ids As Guid()

        While oDataReader.Read

            If roColumnIndex.Count = 0 Then

                For i = 0 To oDataReader.FieldCount - 1
                    roColumnIndex.Add(StringTable.Lookup(-1251706054) & oDataReader.GetName(i), i)
                Next
            End If

            iOpportunity = oDataReader.GetInt32(roColumnIndex(StringTable.Lookup(-1251706096)))

            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251706122) & iOpportunity, 0, 0, 0)

            oOp = ActSessionManager.Session.Opportunities.CreateOpportunity


            ' A new StageManager and a linear search by Name run for every row. The first process
            ' whose name matches exactly is used, then the first matching stage inside it.
            oStageMgr = New Act.Framework.Opportunities.StageManager(ActSessionManager.Session)
            oProcess = Nothing
            For j = 0 To oStageMgr.Processes.Count - 1
                If oStageMgr.Processes(j).Name = StringTable.Lookup(-1251706147) Then
                    oProcess = oStageMgr.Processes(j)
                    Exit For
                End If
            Next
            oStage = Nothing
            For k = 0 To oProcess.Stages.Count - 1
                If oProcess.Stages(k).Name = StringTable.Lookup(-1251706168) Then
                    oStage = oProcess.Stages(k)
                    Exit For
                End If
            Next

            oOp.Stage = oStage

            For Each sCurrentKey In roColumnIndex.Keys

                If fieldMappings.ContainsKey(sCurrentKey) Then

                    ' As with contacts, a mapped opportunity column must have exactly one target
                    ' field, or the whole import stops.
                    If fieldMappings(sCurrentKey).Count <> 1 Then

                        Throw New AdvantageCommonCode.RecoverableException(StringTable.Lookup(-1251706183) & sCurrentKey & StringTable.Lookup(-1251711113) & fieldMappings(sCurrentKey).Count & StringTable.Lookup(-1251711133))
                    Else

                        sFieldName = fieldMappings(sCurrentKey)(0)
                        currentValue2 = oDataReader(roColumnIndex(sCurrentKey))
                        SetOpportunityField(oOp, sFieldName, currentValue2)

                    End If

                End If

            Next


            Try

                ' The opportunity is saved first and then linked, with the contact's ID as the
                ' only element of the array and Nothing as the second argument.
                oOp.Update()

                ids = New Guid() {oContact.ID}
                oOp.UpdateContacts(ids, Nothing)
            Catch
                Throw
            End Try


            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251706244), 0, 0, 0)

        End While

        oDataReader.Close()


    End Sub


    ' -------------------------------------------------------------------------------------
    Private Sub ImportRelatedOpportunities(ByVal oContact As Act.Framework.Contacts.Contact, ByVal iXLId As Integer, ByVal oCon As System.Data.OleDb.OleDbConnection)

        ' Same steps as ImportOpportunities, but with its own query, column-key prefix, ID column
        ' and process name; the stage name is the same stored value. A change to one method should
        ' be checked against the other.
        Dim oDataReader As System.Data.OleDb.OleDbDataReader
        Dim sCurrentKey As String
        Dim roColumnIndex As Dictionary(Of String, Integer)
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim oProcess As Act.Framework.Opportunities.Process
        Dim oOp As Act.Framework.Opportunities.Opportunity
        Dim oStageMgr As Act.Framework.Opportunities.StageManager

        Dim sSQl As String = StringTable.Lookup(-1251706299) & iXLId & StringTable.Lookup(-1251711485)

        Dim oCmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand(sSQl, oCon)
        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251711477) & sSQl, 0, 0, 0)
        oDataReader = oCmd.ExecuteReader
        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251712969), 0, 0, 0)

        roColumnIndex = New Dictionary(Of String, Integer)

        Dim oStage As Act.Framework.Opportunities.Stage
        Dim iOpportunity As Integer
        Dim sFieldName As String
        Dim currentValue2 As Object
        Dim ids As Guid()

        While oDataReader.Read

            If roColumnIndex.Count = 0 Then

                For i = 0 To oDataReader.FieldCount - 1
                    roColumnIndex.Add(StringTable.Lookup(-1251706338) & oDataReader.GetName(i), i)
                Next
            End If

            iOpportunity = oDataReader.GetInt32(roColumnIndex(StringTable.Lookup(-1251706360)))

            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251706122) & iOpportunity, 0, 0, 0)

            oOp = ActSessionManager.Session.Opportunities.CreateOpportunity


            oStageMgr = New Act.Framework.Opportunities.StageManager(ActSessionManager.Session)
            oProcess = Nothing
            For j = 0 To oStageMgr.Processes.Count - 1
                If oStageMgr.Processes(j).Name = StringTable.Lookup(-1251706387) Then
                    oProcess = oStageMgr.Processes(j)
                    Exit For
                End If
            Next
            oStage = Nothing
            For k = 0 To oProcess.Stages.Count - 1
                If oProcess.Stages(k).Name = StringTable.Lookup(-1251706168) Then
                    oStage = oProcess.Stages(k)
                    Exit For
                End If
            Next

            oOp.Stage = oStage

            For Each sCurrentKey In roColumnIndex.Keys

                If fieldMappings.ContainsKey(sCurrentKey) Then

                    If fieldMappings(sCurrentKey).Count <> 1 Then

                        Throw New AdvantageCommonCode.RecoverableException(StringTable.Lookup(-1251706414) & sCurrentKey & StringTable.Lookup(-1251711113) & fieldMappings(sCurrentKey).Count & StringTable.Lookup(-1251711133))
                    Else

                        sFieldName = fieldMappings(sCurrentKey)(0)
                        currentValue2 = oDataReader(roColumnIndex(sCurrentKey))
                        SetOpportunityField(oOp, sFieldName, currentValue2)

                    End If

                End If

            Next


            Try

                oOp.Update()

                ids = New Guid() {oContact.ID}
                oOp.UpdateContacts(ids, Nothing)
            Catch
                Throw
            End Try


            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251706244), 0, 0, 0)

        End While

        oDataReader.Close()


    End Sub


    ' -------------------------------------------------------------------------------------
    Private Sub ImportActivities(ByVal oContact As Act.Framework.Contacts.Contact, ByVal iXLId As Integer, ByVal oCon As System.Data.OleDb.OleDbConnection)

        ' Turns each related row into one activity of a single custom activity type, found by its
        ' description. Four optional columns are joined into the Regarding text, and the activity
        ' is attached to the contact.
        Dim ro As Object
        Dim oDataReader As System.Data.OleDb.OleDbDataReader
        Dim sDetail As String
        Dim roColumnIndex As Dictionary(Of String, Integer)
        Dim oActivity As Act.Framework.Activities.ActivityTemplate
        Dim i As Integer
        Dim j As Integer
        Dim oFoundActivityType As Act.Framework.Activities.ActivityType
        Dim roCustomActivityTypes As Act.Framework.Activities.ActivityType()

        Dim sSQl As String = StringTable.Lookup(-1251706475) & iXLId & StringTable.Lookup(-1251711485)

        Dim oCmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand(sSQl, oCon)
        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251711477) & sSQl, 0, 0, 0)
        oDataReader = oCmd.ExecuteReader
        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251712969), 0, 0, 0)

        roColumnIndex = New Dictionary(Of String, Integer)

        While oDataReader.Read

            Dim lFormSchemaPrimaryKey As Integer

            If roColumnIndex.Count = 0 Then

                For i = 0 To oDataReader.FieldCount - 1
                    roColumnIndex.Add(StringTable.Lookup(-1251706526) & oDataReader.GetName(i), i)
                Next
            End If

            ' This key is read only for the trace log, but GetInt32 throws if the column is null
            ' or not an integer.
            lFormSchemaPrimaryKey = oDataReader.GetInt32(roColumnIndex(StringTable.Lookup(-1251706542)))

            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251706572) & lFormSchemaPrimaryKey, 0, 0, 0)

            ' find the required activity
            oFoundActivityType = Nothing
            ' The custom activity types are fetched and searched again for every row. If no
            ' description matches, a RecoverableException aborts the import, and activities saved
            ' for earlier rows remain.
            roCustomActivityTypes = ActSessionManager.Session.Activities.GetCustomActivityTypes

            For j = 0 To roCustomActivityTypes.Count - 1

                If roCustomActivityTypes(j).Description = StringTable.Lookup(-1251706604) Then

                    oFoundActivityType = roCustomActivityTypes(j)
                    Exit For

                End If

            Next

            If oFoundActivityType Is Nothing Then
                Throw New AdvantageCommonCode.RecoverableException(StringTable.Lookup(-1251706621))
            End If

            oActivity = ActSessionManager.Session.Activities.CreateActivity(oFoundActivityType)

            sDetail = String.Empty

            ' Each non-null column is appended with its own stored label and separator. For
            ' example, with only the first and third columns set, the text is value1, separator,
            ' label3, value3, separator. The fourth column adds no trailing separator.
            ro = oDataReader.Item(roColumnIndex(StringTable.Lookup(-1251706660)))
            If ro.GetType <> GetType(DBNull) Then
                sDetail &= ro & StringTable.Lookup(-1251479249)
            End If

            ro = oDataReader.Item(roColumnIndex(StringTable.Lookup(-1251706680)))
            If ro.GetType <> GetType(DBNull) Then
                sDetail &= StringTable.Lookup(-1251706707) & ro & StringTable.Lookup(-1251479249)
            End If

            ro = oDataReader.Item(roColumnIndex(StringTable.Lookup(-1251706732)))
            If ro.GetType <> GetType(DBNull) Then
                sDetail &= StringTable.Lookup(-1251501139) & ro & StringTable.Lookup(-1251479249)
            End If

            ro = oDataReader.Item(roColumnIndex(StringTable.Lookup(-1251706750)))
            If ro.GetType <> GetType(DBNull) Then
                sDetail &= StringTable.Lookup(-1251706757) & ro
            End If

            oActivity.Details = String.Empty
            oActivity.Regarding = sDetail
            ' The start time is the moment of import, not any date taken from the row.
            oActivity.StartTime = Now
            oActivity.IsAlarmed = False
            ' The contact is attached before Update, so the link is saved together with the
            ' activity.
            oActivity.ActivityContacts.Add(oContact)

            Try

                oActivity.Update()
                oActivity = Nothing

            Catch
                Throw
            End Try


            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251706773), 0, 0, 0)

        End While

        oDataReader.Close()


    End Sub


    ' -------------------------------------------------------------------------------------
    Private Sub ImportHistory(ByVal oContact As Act.Framework.Contacts.Contact, ByVal iXLId As Integer, ByVal oCon As System.Data.OleDb.OleDbConnection)

        ' For each history row, the status column decides what is created. Three stored statuses
        ' create an opportunity in a third process. Any other non-null status creates an activity
        ' of one of two custom types. Rows with a null status create nothing.
        Try

            Dim sStatus As String
            Dim oDataReader As System.Data.OleDb.OleDbDataReader
            Dim roColumnIndex As Dictionary(Of String, Integer)
            Dim oActivity As Act.Framework.Activities.ActivityTemplate
            Dim sDetail As String
            Dim sCurrentKey As String
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim ro As Object
            Dim l As Integer
            Dim oProcess As Act.Framework.Opportunities.Process
            Dim sActivityType As String
            Dim bCreateOpportunity As Boolean
            Dim oOp As Act.Framework.Opportunities.Opportunity
            Dim oStageMgr As Act.Framework.Opportunities.StageManager
            Dim oFoundActivityType As Act.Framework.Activities.ActivityType
            Dim roCustomActivityTypes As Act.Framework.Activities.ActivityType()

            Dim sSQl As String = StringTable.Lookup(-1251706825) & iXLId & StringTable.Lookup(-1251711485)

            Dim oCmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand(sSQl, oCon)
            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251711477) & sSQl, 0, 0, 0)
            oDataReader = oCmd.ExecuteReader
            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251712969), 0, 0, 0)

            roColumnIndex = New Dictionary(Of String, Integer)

            While oDataReader.Read

                Dim roStatus As Object
                Dim oStage As Act.Framework.Opportunities.Stage
                Dim iHistoryId As Integer

                If roColumnIndex.Count = 0 Then

                    For i = 0 To oDataReader.FieldCount - 1
                        roColumnIndex.Add(StringTable.Lookup(-1251704919) & oDataReader.GetName(i), i)
                    Next
                End If

                ' Read for the trace log only, but a null or non-integer ID makes GetInt32 throw
                ' for the whole import.
                iHistoryId = oDataReader.GetInt32(roColumnIndex(StringTable.Lookup(-1251704946)))

                Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251705004) & iHistoryId, 0, 0, 0)

                bCreateOpportunity = False

                roStatus = oDataReader(roColumnIndex(StringTable.Lookup(-1251705025)))

                If Not roStatus.GetType = GetType(DBNull) Then

                    sStatus = CStr(roStatus)

                    ' Only exact matches with the three stored status strings lead to an
                    ' opportunity.
                    If sStatus = StringTable.Lookup(-1251705082) OrElse sStatus = StringTable.Lookup(-1251705089) OrElse sStatus = StringTable.Lookup(-1251705111) Then
                        bCreateOpportunity = True
                    Else
                        bCreateOpportunity = False
                    End If

                    If bCreateOpportunity Then

                        oOp = ActSessionManager.Session.Opportunities.CreateOpportunity

                        oStageMgr = New Act.Framework.Opportunities.StageManager(ActSessionManager.Session)
                        oProcess = Nothing
                        For j = 0 To oStageMgr.Processes.Count - 1
                            If oStageMgr.Processes(j).Name = StringTable.Lookup(-1251705123) Then
                                oProcess = oStageMgr.Processes(j)
                                Exit For
                            End If
                        Next
                        oStage = Nothing
                        For k = 0 To oProcess.Stages.Count - 1
                            If oProcess.Stages(k).Name = StringTable.Lookup(-1251706168) Then
                                oStage = oProcess.Stages(k)
                                Exit For
                            End If
                        Next

                        oOp.Stage = oStage

                        ' The same rule as the other opportunity imports: each mapped column needs
                        ' exactly one target field.
                        For Each sCurrentKey In roColumnIndex.Keys

                            If fieldMappings.ContainsKey(sCurrentKey) Then

                                If fieldMappings(sCurrentKey).Count <> 1 Then

                                    Throw New AdvantageCommonCode.RecoverableException(StringTable.Lookup(-1251705144) & sCurrentKey & StringTable.Lookup(-1251711113) & fieldMappings(sCurrentKey).Count & StringTable.Lookup(-1251711133))
                                Else

                                    Dim sFieldName As String = fieldMappings(sCurrentKey)(0)
                                    Dim currentValue2 As Object = oDataReader(roColumnIndex(sCurrentKey))
                                    SetOpportunityField(oOp, sFieldName, currentValue2)

                                End If

                            End If

                        Next


                        Try

                            oOp.Update()

                            Dim ids As Guid() = New Guid() {oContact.ID}
                            oOp.UpdateContacts(ids, Nothing)
                        Catch
                            Throw
                        End Try


                        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251706244), 0, 0, 0)

                    Else

                        sActivityType = String.Empty

                        ' The thirteen listed statuses select one custom activity type, and every
                        ' other status selects the other.
                        Select Case sStatus
                            Case StringTable.Lookup(-1251705231), StringTable.Lookup(-1251705263), StringTable.Lookup(-1251705266), StringTable.Lookup(-1251705305), StringTable.Lookup(-1251705327), StringTable.Lookup(-1251705353), StringTable.Lookup(-1251705364), StringTable.Lookup(-1251705383), StringTable.Lookup(-1251705395), StringTable.Lookup(-1251705424), StringTable.Lookup(-1251705427), StringTable.Lookup(-1251705467), StringTable.Lookup(-1251705461)
                                sActivityType = StringTable.Lookup(-1251705497)
                            Case Else
                                sActivityType = StringTable.Lookup(-1251705493)
                        End Select

                        ' find the required activity
                        oFoundActivityType = Nothing
                        roCustomActivityTypes = ActSessionManager.Session.Activities.GetCustomActivityTypes

                        For l = 0 To roCustomActivityTypes.Count - 1

                            If roCustomActivityTypes(l).Description = sActivityType Then

                                oFoundActivityType = roCustomActivityTypes(l)
                                Exit For

                            End If

                        Next

                        If oFoundActivityType Is Nothing Then
                            ' The exception text includes the description that was searched for,
                            ' so the missing type can be identified.
                            Throw New AdvantageCommonCode.RecoverableException(StringTable.Lookup(-1251705531) & sActivityType)
                        End If

                        oActivity = ActSessionManager.Session.Activities.CreateActivity(oFoundActivityType)

                        sDetail = String.Empty
                        ' Regarding always starts with the status and a separator. Two optional
                        ' columns follow, each added only when non-null, each with its label and a
                        ' separator.
                        sDetail = sDetail & sStatus & StringTable.Lookup(-1251479249)

                        ro = oDataReader.Item(roColumnIndex(StringTable.Lookup(-1251705559)))
                        If ro.GetType <> GetType(DBNull) Then
                            sDetail &= StringTable.Lookup(-1251706707) & ro & StringTable.Lookup(-1251479249)
                        End If

                        ro = oDataReader.Item(roColumnIndex(StringTable.Lookup(-1251705613)))
                        If ro.GetType <> GetType(DBNull) Then
                            sDetail &= StringTable.Lookup(-1251501139) & ro & StringTable.Lookup(-1251479249)
                        End If

                        oActivity.Details = String.Empty
                        oActivity.Regarding = sDetail
                        oActivity.StartTime = Now
                        oActivity.IsAlarmed = False
                        oActivity.ActivityContacts.Add(oContact)

                        Try

                            oActivity.Update()
                            oActivity = Nothing

                        Catch
                            Throw
                        End Try


                        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251706773), 0, 0, 0)

                    End If

                End If

            End While

            ' Closing the reader here lets the main contact loop run its next sub-import on the
            ' shared connection.
            oDataReader.Close()

        Catch
            Throw

        End Try

    End Sub


#End Region

End Module
