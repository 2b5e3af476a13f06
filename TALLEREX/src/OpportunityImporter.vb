' Imports opportunities, with their contacts, companies and histories, from an OLE DB data file
' into the Act database. ImportFromFiles clears the module-level caches, loads a two-column
' mapping from source column keys to Act field names, and then walks the main table one row at a
' time. For each row it builds and saves one opportunity. ImportOpportunityContacts then reads
' that opportunity's contact rows, reusing or creating companies and contacts through the caches
' and cloning the opportunity for every contact after the first, and ImportHistories adds history
' records to each resulting opportunity. SetContactField and SetOpportunityField convert raw cell
' values to the target field's Act type, and the caches persist across rows so earlier companies
' and contacts are reused.
Imports System.Data.OleDb
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.Opportunities
Imports AdvantageCommonCode

Module OpportunityImporter

    ''' <summary>
    ''' Maps a source column key to an Act field name and is filled only by LoadColumnMappings. Keys
    ''' must match the decorated column keys built from the reader (a lookup prefix, the column name
    ''' and a lookup suffix) and are compared case-sensitively.
    ''' </summary>
    Private columnMappings As Dictionary(Of String, String) = New Dictionary(Of String, String)()
    ''' <summary>
    ''' Maps a lowercased company name to the lowercased contact names already linked to that
    ''' company. An entry is added whenever a company enters companiesByName, and the link check in
    ''' ImportOpportunityContacts relies on that entry existing.
    ''' </summary>
    Private companyContactNames As Dictionary(Of String, List(Of String)) = New Dictionary(Of String, List(Of String))()
    ''' <summary>
    ''' Contacts are keyed by the lowercased company name directly followed by the lowercased
    ''' contact name, so the same person under two companies becomes two contacts.
    ''' </summary>
    Private contactsByKey As Dictionary(Of String, Contact) = New Dictionary(Of String, Contact)()
    ''' <summary>
    ''' Companies are keyed by lowercased name, so names that differ only in case share one company
    ''' record.
    ''' </summary>
    Private companiesByName As Dictionary(Of String, Act.Framework.Companies.Company) = New Dictionary(Of String, Act.Framework.Companies.Company)()

    ''' <summary>
    ''' The order matters: the caches are cleared first so nothing carries over from an earlier
    ''' import, and the mappings must be loaded before ImportOpportunities consults them. If loading
    ''' the mapping file throws, no data is read.
    ''' </summary>
    Friend Sub ImportFromFiles(dataFile As String, mappingFile As String)

        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251707601), 0, 0, 0)

        columnMappings.Clear()
        companyContactNames.Clear()
        contactsByKey.Clear()
        companiesByName.Clear()

        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251712593), 0, 0, 0) '读取header转换信息

        LoadColumnMappings(mappingFile)

        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251707634), 0, 0, 0)

        ImportOpportunities(dataFile)

    End Sub

    Private Sub LoadColumnMappings(mappingFile As String)

        Try

            columnMappings.Clear()

            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251712649) & mappingFile, 0, 0, 0)

            ' The whole file is read at once, and each line must hold exactly one comma.
            Dim lines() As String = IO.File.ReadAllLines(mappingFile)
            Dim lastIndex As Integer = lines.Count - 1

            For lineIndex = 0 To lastIndex

                ' For example, "A,B" gives the parts A and B and maps A to B. A blank line gives
                ' one part and a line with two commas gives three, and both throw.
                Dim parts() As String = lines(lineIndex).Split(",")

                If parts.Count <> 2 Then

                    ' The message carries the 1-based line number and the total line count, so a
                    ' bad third line of ten reports 3 and 10.
                    Throw New RecoverableException(StringTable.Lookup(-1251712671) & lineIndex + 1 & StringTable.Lookup(-1251507221) & lines.Count & StringTable.Lookup(-1251712680) & mappingFile)

                End If

                ' A repeated source key is rejected rather than overwritten, so each source column
                ' maps to exactly one field.
                If columnMappings.ContainsKey(parts(0)) Then

                    Throw New RecoverableException(StringTable.Lookup(-1251707710))

                End If

                columnMappings.Add(parts(0), parts(1))

            Next

        Catch

            Throw

        End Try

    End Sub

    Private Sub ImportOpportunities(dataFile As String)

        Try

            Dim newOpportunity As Act.Framework.Opportunities.Opportunity
            Dim sql As String
            Dim fieldName As String
            Dim FldValue As Object
            Dim dbReader As OleDb.OleDbDataReader
            Dim FieldIndex As Integer
            Dim row_count As Integer
            Dim c_num As Integer
            Dim FldName2ColIdx_dict As New Dictionary(Of String, Integer) ' Column name to datareader column index
            Dim opportunuityid As Integer
            Dim opportunityname As String
            Dim statusValue As Object
            Dim zl_opps As List(Of Act.Framework.Opportunities.Opportunity)
            Dim connectionString As String

            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251712706), 0, 0, 0)

            ' When the gate returns False, the import ends quietly before any connection is opened
            ' and the session is not logged off.
            If Not ErrorReporter.RunWithLogging(AccessLevel.None, "") Then Exit Sub

            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251712746) & dataFile, 0, 0, 0)

            ' The data file path is spliced between a fixed prefix and suffix to form the OLE DB
            ' connection string.
            connectionString = StringTable.Lookup(-1251712783) & dataFile & StringTable.Lookup(-1251707755)

            Using dbConn As New OleDb.OleDbConnection(connectionString)

                dbConn.Open()

                sql = StringTable.Lookup(-1251707780)

                Dim countCommand As New OleDb.OleDbCommand(sql, dbConn)
                Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251712923) & sql, 0, 0, 0)
                ' The scalar count only feeds the progress percentage; the reader query drives the
                ' loop.
                row_count = countCommand.ExecuteScalar
                sql = StringTable.Lookup(-1251707834)
                Dim readerCommand As New OleDb.OleDbCommand(sql, dbConn)
                Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251712923) & sql, 0, 0, 0)
                dbReader = readerCommand.ExecuteReader()

                Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251712969), 0, 0, 0)

                c_num = 0

                While dbReader.Read

                    ' VB's / is floating-point division, so with 3 of 8 rows done the value is
                    ' 300/8 = 37.5, floored to 37. The first row reports 0.
                    Dim percent = CInt(Math.Floor(100 * c_num / row_count))
                    ProgressReporter.ReportProgress(percent, StringTable.Lookup(-1251707877) & c_num + 1 & StringTable.Lookup(-1251507221) & row_count, Nothing, Nothing, Nothing)

                    ' Column keys are built once, from the first row, because every row of a
                    ' reader shares one schema. Add throws if two columns produce the same key.
                    If FldName2ColIdx_dict.Count = 0 Then
                        For FieldIndex = 0 To dbReader.FieldCount - 1
                            FldName2ColIdx_dict.Add(StringTable.Lookup(-1251718158) & dbReader.GetName(FieldIndex) & StringTable.Lookup(-1251478114), FieldIndex)
                        Next
                    End If

                    ' The source ID is read by a fixed column key and must come from a 32-bit
                    ' integer column. It prefixes the opportunity name and selects the contact and
                    ' history rows.
                    opportunuityid = CInt(dbReader.GetInt32(FldName2ColIdx_dict(StringTable.Lookup(-1251718166))))

                    Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251718223) & opportunuityid, 0, 0, 0)

                    ' The new opportunity is not saved until every mapped column has been applied.
                    newOpportunity = ActSessionManager.Session.Opportunities.CreateOpportunity


                    For Each columnKey As String In FldName2ColIdx_dict.Keys

                        If columnMappings.ContainsKey(columnKey) Then
                            fieldName = columnMappings(columnKey)
                            FldValue = dbReader.Item(FldName2ColIdx_dict(columnKey))
                            SetOpportunityField(newOpportunity, fieldName, FldValue)
                            ' The status column is written through the mapping and also translated
                            ' into the Act status: 0 is Inactive, 1 to 5 Open, 6 to 8 and 10 Won,
                            ' and 9 Lost. Any other value, such as 11, stops the import with a
                            ' RecoverableException.
                            If columnKey = StringTable.Lookup(-1251718244) Then
                                statusValue = FldValue
                                Select Case statusValue
                                    Case 0
                                        newOpportunity.Status = OpportunityStatus.Inactive
                                    Case 1 To 5
                                        newOpportunity.Status = OpportunityStatus.Open
                                    Case 6 To 8, 10
                                        newOpportunity.Status = OpportunityStatus.Won
                                    Case 9
                                        newOpportunity.Status = OpportunityStatus.Lost
                                    Case Else
                                        Throw New RecoverableException(StringTable.Lookup(-1251718275) & FldValue)
                                End Select
                            End If
                        End If
                    Next

                    ' The name already set from the mapped columns is prefixed with the source ID
                    ' and a separator, so ID 42 and name N become 42, the separator, then N.
                    opportunityname = newOpportunity.Fields(StringTable.Lookup(-1251718316), True)
                    opportunityname = opportunuityid & StringTable.Lookup(-1251479249) & opportunityname
                    newOpportunity.Fields(StringTable.Lookup(-1251718316), True) = opportunityname
                    Try
                        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251718327), 0, 0, 0)
                        ' Saving here comes before the contact pass, which clones this opportunity
                        ' and links contacts to it by ID.
                        newOpportunity.Update()

                    Catch

                        Throw

                    End Try
                    Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251706244), 0, 0, 0)

                    Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251718353), 0, 0, 0)
                    ' The list starts with this one opportunity, and ImportOpportunityContacts
                    ' appends a clone for each contact row after the first.
                    zl_opps = New List(Of Act.Framework.Opportunities.Opportunity) From {newOpportunity}
                    ImportOpportunityContacts(zl_opps, opportunuityid, dbConn)

                    Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251718392), 0, 0, 0)

                    ' Histories go onto every opportunity in the list. With three contact rows,
                    ' each history row is therefore written three times, once per opportunity.
                    For i = 0 To zl_opps.Count - 1

                        ImportHistories(zl_opps(i), opportunuityid, dbConn)

                    Next

                    c_num += 1
                End While

                dbReader.Close()

            End Using

            ' Resets the progress display once all rows are done.
            ProgressReporter.ReportProgress(0, "", Nothing, Nothing, Nothing)

            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251711293), 0, 0, 0)
            ' Logging off happens only after every row succeeds; an exception rethrown from the
            ' loop skips it.
            ActSessionManager.LogOff()

        Catch

            Throw

        End Try

    End Sub

    ''' <summary>
    ''' Writes one contact per source row and links it to an opportunity. The list is grown in
    ''' place, so with N rows the caller ends with N opportunities: the first row uses the one
    ''' passed in and each later row uses a clone. With no rows, nothing is created or saved here.
    ''' </summary>
    Private Sub ImportOpportunityContacts(ByRef opportunities As List(Of Act.Framework.Opportunities.Opportunity), opportunityId As Integer, connection As OleDbConnection)

        Dim sql As String
        Dim fieldName As String
        Dim FieldIndex As Integer
        Dim FldValue As Object
        Dim FldName2ColIdx_dict As Dictionary(Of String, Integer)
        Dim targetContact As Act.Framework.Contacts.Contact
        Dim contactName As String
        Dim CompanyName As String
        Dim cellValue As Object
        Dim opp = opportunities(0)
        Dim targetCompany As Act.Framework.Companies.Company
        Dim dbReader As OleDb.OleDbDataReader
        Dim rc As Integer = 0

        ' The opportunity ID is concatenated into the query text between two fixed parts.
        sql = StringTable.Lookup(-1251718423) & opportunityId & StringTable.Lookup(-1251711485)
        Dim contactCommand As New OleDb.OleDbCommand(sql, connection)
        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251711477) & sql, 0, 0, 0)
        dbReader = contactCommand.ExecuteReader()

        Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251712969), 0, 0, 0)

        FldName2ColIdx_dict = New Dictionary(Of String, Integer)

        While dbReader.Read

            ' Each clone is made from the most recent opportunity, not the first one, and it
            ' becomes the target for this row's opportunity columns.
            If rc > 0 Then
                Dim zl_opp = CloneOpportunity(opp)
                opp = zl_opp
                opportunities.Add(zl_opp)
            End If

            rc += 1

            If FldName2ColIdx_dict.Count = 0 Then
                For FieldIndex = 0 To dbReader.FieldCount - 1
                    FldName2ColIdx_dict.Add(StringTable.Lookup(-1251718509) & dbReader.GetName(FieldIndex) & StringTable.Lookup(-1251478114), FieldIndex)
                Next
            End If

            cellValue = dbReader.GetValue(FldName2ColIdx_dict(StringTable.Lookup(-1251718517)))

            ' A missing company name falls back to a fixed default, so all such contacts share one
            ' company.
            If IsDBNull(cellValue) Then
                CompanyName = StringTable.Lookup(-1251478026)
            Else
                CompanyName = cellValue
            End If

            ' Companies are looked up by lowercased name. A new company is saved at once and gets
            ' an empty contact-name list, which keeps both caches in step.
            If companiesByName.ContainsKey(CompanyName.ToLower) Then

                targetCompany = companiesByName(CompanyName.ToLower)
            Else
                Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251718552) & CompanyName, 0, 0, 0)
                targetCompany = ActSessionManager.Session.Companies.CreateCompany
                targetCompany.Name = CompanyName
                targetCompany.Update()
                companiesByName.Add(CompanyName.ToLower, targetCompany)
                companyContactNames.Add(CompanyName.ToLower, New List(Of String))
            End If

            cellValue = dbReader.GetValue(FldName2ColIdx_dict(StringTable.Lookup(-1251718589)))

            If IsDBNull(cellValue) Then
                ' A missing contact name becomes an empty string, so that contact is still created
                ' and cached under its company.
                contactName = ""
            Else
                contactName = cellValue
            End If

            If contactsByKey.ContainsKey(CompanyName.ToLower & contactName.ToLower) Then
                targetContact = contactsByKey(CompanyName.ToLower & contactName.ToLower)
            Else
                Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251718610) & contactName, 0, 0, 0)
                ' The new contact gets only its name here; it is saved after its mapped fields are
                ' applied.
                targetContact = ActSessionManager.Session.Contacts.CreateContact
                targetContact.FullName = contactName
                contactsByKey.Add(CompanyName.ToLower & contactName.ToLower, targetContact)
            End If

            ' The company link is set only the first time a lowercased name appears under that
            ' company, so repeated rows for the same person do not relink it.
            If Not (companyContactNames(CompanyName.ToLower).Contains(contactName.ToLower)) Then
                targetContact.SetCompanyLink(targetCompany)
                companyContactNames(CompanyName.ToLower).Add(contactName.ToLower)

            End If

            For Each columnKey As String In FldName2ColIdx_dict.Keys
                If columnMappings.ContainsKey(columnKey) Then
                    fieldName = columnMappings(columnKey)

                    FldValue = dbReader(FldName2ColIdx_dict(columnKey))

                    ' Null cells are skipped, which leaves any value the contact already has.
                    If FldValue.GetType Is GetType(DBNull) Then Continue For

                    Select Case columnKey

                        ' These empty cases only keep these columns out of the branches below. The
                        ' value still reaches SetContactField after the Select, which the compared
                        ' and opportunity columns skip.
                        Case StringTable.Lookup(-1251718655)
                        Case StringTable.Lookup(-1251718676)
                        Case StringTable.Lookup(-1251718517)
                        Case StringTable.Lookup(-1251718589)

                        ' For these three columns, a changed value replaces the contact's value
                        ' and the old value is appended to a separate field. A value going into an
                        ' empty field is simply written.
                        Case StringTable.Lookup(-1251718720), StringTable.Lookup(-1251718750), StringTable.Lookup(-1251718778)

                            Dim currentValue = CStr(targetContact.Fields(fieldName, True))

                            If currentValue Is Nothing Then
                                SetContactField(targetContact, fieldName, FldValue)
                                Exit Select
                            End If

                            ' Values are compared after trimming and removing the separator
                            ' string. Values that differ only in surrounding spaces or in that
                            ' separator therefore count as equal, and nothing is written.
                            If Not currentValue.Trim.Replace(StringTable.Lookup(-1251479249), String.Empty) = FldValue.Trim.Replace(StringTable.Lookup(-1251479249), String.Empty) Then
                                SetContactField(targetContact, fieldName, FldValue)
                                Dim previousValues = CStr(targetContact.Fields(StringTable.Lookup(-1251718940), True))
                                ' The first replaced value is stored alone. Later ones are
                                ' appended as the stored text, then the old value, then a fixed
                                ' suffix; for example, stored H and replaced value V give H, V,
                                ' suffix.
                                If previousValues Is Nothing Then
                                    previousValues = currentValue
                                Else
                                    previousValues = previousValues & currentValue & StringTable.Lookup(-1251505488)
                                End If
                                SetContactField(targetContact, StringTable.Lookup(-1251718940), previousValues)
                            End If
                            ' Skips the final SetContactField, because any write for this column
                            ' has already happened.
                            Continue For
                        Case StringTable.Lookup(-1251718801), StringTable.Lookup(-1251718859), StringTable.Lookup(-1251718892)

                            ' These columns go to the current opportunity (the clone, for rows
                            ' after the first) and never to the contact.
                            SetOpportunityField(opp, fieldName, FldValue)
                            Continue For
                    End Select

                    SetContactField(targetContact, fieldName, FldValue)
                End If

            Next

            ' Both records are saved before linking, because the link step below reads the
            ' contact's opportunities and uses this opportunity's ID.
            targetContact.Update()
            opp.Update()

            Try
                ' Existing links are read first and the new ID is appended, so UpdateOpportunities
                ' gets the full set. A contact already linked to two opportunities ends up linked
                ' to three.
                Dim zlOpportunities As OpportunityList = targetContact.GetOpportunities(Nothing, Nothing)
                Dim opportunityIds As New List(Of Guid)

                For Each zlOpportunity As Act.Framework.Opportunities.Opportunity In zlOpportunities
                    opportunityIds.Add(zlOpportunity.ID)
                Next

                opportunityIds.Add(opp.ID)

                Dim zlGuids() As Guid = opportunityIds.ToArray

                targetContact.UpdateOpportunities(zlGuids, Nothing)

                targetContact.Update()
                opp.Update()

            Catch

                Throw

            End Try

            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251718966), 0, 0, 0)

        End While

        dbReader.Close()

    End Sub

    ''' <summary>
    ''' Adds one history to the given opportunity for each source history row with this ID. The
    ''' caller runs it once per opportunity, so the query repeats for every clone.
    ''' </summary>
    Private Sub ImportHistories(targetOpportunity As Act.Framework.Opportunities.Opportunity, opportunityId As Integer, connection As OleDbConnection)

        Try

            Dim sql As String
            Dim dbReader As OleDb.OleDbDataReader
            Dim FldName2ColIdx_dict As Dictionary(Of String, Integer) ' Column name to datareader column index
            Dim FieldIndex As Integer
            Dim historyDate As DateTime
            Dim cellValue As Object
            Dim regarding As String
            Dim details As String
            Dim historyType As Act.Framework.Histories.HistoryType
            Dim opportunityList As Act.Framework.Opportunities.OpportunityList

            sql = StringTable.Lookup(-1251719037) & opportunityId & StringTable.Lookup(-1251711485)
            Dim historyCommand As New OleDb.OleDbCommand(sql, connection)

            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251711477) & sql, 0, 0, 0)
            dbReader = historyCommand.ExecuteReader()

            Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251712969), 0, 0, 0)

            FldName2ColIdx_dict = New Dictionary(Of String, Integer)

            While dbReader.Read

                If FldName2ColIdx_dict.Count = 0 Then
                    For FieldIndex = 0 To dbReader.FieldCount - 1
                        FldName2ColIdx_dict.Add(StringTable.Lookup(-1251719107) & dbReader.GetName(FieldIndex) & StringTable.Lookup(-1251478114), FieldIndex)
                    Next
                End If
                cellValue = dbReader.GetValue(FldName2ColIdx_dict(StringTable.Lookup(-1251719151)))
                ' A missing or future date falls back to a date field read from the opportunity,
                ' the same field CloneOpportunity copies. A date of tomorrow, for instance, is
                ' replaced by that field's value.
                If IsDBNull(cellValue) OrElse cellValue > Now() Then
                    historyDate = targetOpportunity.Fields(StringTable.Lookup(-1251717122), True)
                Else
                    historyDate = cellValue
                End If

                cellValue = dbReader.GetValue(FldName2ColIdx_dict(StringTable.Lookup(-1251717153)))

                ' Null regarding and details cells become empty strings rather than being skipped.
                If IsDBNull(cellValue) Then
                    regarding = String.Empty
                Else
                    regarding = cellValue
                End If

                cellValue = dbReader.GetValue(FldName2ColIdx_dict(StringTable.Lookup(-1251717210)))

                If IsDBNull(cellValue) Then
                    details = String.Empty
                Else
                    details = cellValue
                End If

                Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251717234), 0, 0, 0)
                Dim newHistory As Act.Framework.Histories.History = ActSessionManager.Session.Histories.CreateHistory
                ' The history type is looked up by a fixed name on every row.
                historyType = ActSessionManager.Session.Histories.GetHistoryType(StringTable.Lookup(-1251717290))
                ' Start and end are the same instant, so the history has no duration.
                newHistory.StartTime = historyDate
                newHistory.EndTime = historyDate
                newHistory.Regarding = regarding
                newHistory.Details = details
                newHistory.HistoryType = historyType
                ' Both the managing user and the creating user are the session's current user.
                newHistory.ManageUserID = ActSessionManager.Session.CurrentUser.ID
                newHistory.CreateUserID = ActSessionManager.Session.CurrentUser.ID

                ' The history is tied to this single opportunity through a one-item list.
                opportunityList = ActSessionManager.Session.Opportunities.GetOpportunityAsOpportunityList(targetOpportunity)
                newHistory.OpportunityList = opportunityList

                newHistory.Update()
                Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251718966), 0, 0, 0)
            End While

            dbReader.Close()

        Catch

            Throw

        End Try
    End Sub

    ''' <summary>
    ''' Writes a raw cell value to a contact field, converted to the field's Act data type. A null
    ''' value leaves the field unchanged, and a field type not listed gets the value as it is.
    ''' </summary>
    Private Sub SetContactField(ByRef targetContact As Contact, fieldName As String, value As Object)

        Try

            If value.GetType Is GetType(DBNull) Then Exit Sub

            ' The conversion is chosen by the target field's descriptor, so the same cell can be
            ' stored as text, a number or a date depending on where it is mapped.
            Select Case ActSessionManager.Session.Contacts.GetFieldDescriptor(fieldName, True).ACTFieldType

                Case Act.Framework.Database.FieldDataType.Text
                    targetContact.Fields(fieldName, True) = CStr(value)

                Case Act.Framework.Database.FieldDataType.UCase
                    targetContact.Fields(fieldName, True) = CStr(value).ToUpper

                Case Act.Framework.Database.FieldDataType.LCase
                    targetContact.Fields(fieldName, True) = CStr(value).ToLower

                Case Act.Framework.Database.FieldDataType.Date, Act.Framework.Database.FieldDataType.DateTime

                    Dim dateValue As Date = CDate(value)

                    ' Dates before 1 January 1900 are skipped and leave the field as it was: 31
                    ' December 1899 is not written, but 1 January 1900 is.
                    If dateValue < New Date(1900, 1, 1) Then Exit Sub

                    targetContact.Fields(fieldName, True) = dateValue

                Case Act.Framework.Database.FieldDataType.Decimal
                    targetContact.Fields(fieldName, True) = CDec(value)
                Case Act.Framework.Database.FieldDataType.Number
                    ' CInt rounds half to even, so 2.5 becomes 2 and 3.5 becomes 4, and values
                    ' outside the Integer range throw.
                    targetContact.Fields(fieldName, True) = CInt(value)
                Case Act.Framework.Database.FieldDataType.YesNo
                    targetContact.Fields(fieldName, True) = CBool(value)
                Case Else
                    targetContact.Fields(fieldName, True) = value
            End Select

        Catch

            Throw

        End Try

    End Sub

    ''' <summary>
    ''' Does the same as SetContactField for opportunities, and also stores CurrencyNumber fields as
    ''' Decimal.
    ''' </summary>
    Private Sub SetOpportunityField(ByRef targetOpportunity As Act.Framework.Opportunities.Opportunity, fieldName As String, value As Object)

        Try

            If value.GetType Is GetType(DBNull) Then Exit Sub

            Select Case ActSessionManager.Session.Opportunities.GetFieldDescriptor(fieldName, True).ACTFieldType

                Case Act.Framework.Database.FieldDataType.Text
                    targetOpportunity.Fields(fieldName, True) = CStr(value)

                Case Act.Framework.Database.FieldDataType.UCase
                    targetOpportunity.Fields(fieldName, True) = CStr(value).ToUpper

                Case Act.Framework.Database.FieldDataType.LCase
                    targetOpportunity.Fields(fieldName, True) = CStr(value).ToLower

                Case Act.Framework.Database.FieldDataType.Date, Act.Framework.Database.FieldDataType.DateTime

                    Dim dateValue As Date = CDate(value)

                    ' The same 1900 cut-off applies here as for contacts.
                    If dateValue < New Date(1900, 1, 1) Then Exit Sub

                    targetOpportunity.Fields(fieldName, True) = dateValue

                Case Act.Framework.Database.FieldDataType.Decimal
                    targetOpportunity.Fields(fieldName, True) = CDec(value)
                Case Act.Framework.Database.FieldDataType.Number
                    targetOpportunity.Fields(fieldName, True) = CInt(value)
                Case Act.Framework.Database.FieldDataType.YesNo
                    targetOpportunity.Fields(fieldName, True) = CBool(value)

                Case Act.Framework.Database.FieldDataType.CurrencyNumber
                    targetOpportunity.Fields(fieldName, True) = CDec(value)

                Case Else
                    targetOpportunity.Fields(fieldName, True) = value
            End Select

        Catch

            Throw

        End Try

    End Sub

    ''' <summary>
    ''' Creates an unsaved opportunity with the source's name, status, stage, estimated close date
    ''' and privacy. It then copies every primary field value and two further named fields, and the
    ''' caller saves the copy.
    ''' </summary>
    Private Function CloneOpportunity(source As Act.Framework.Opportunities.Opportunity) As Act.Framework.Opportunities.Opportunity

        Try

            Dim copy As Act.Framework.Opportunities.Opportunity = ActSessionManager.Session.Opportunities.CreateOpportunity(source.Name, source.Status, source.Stage, source.EstimatedCloseDate, source.IsPrivate)

            For Each fld In ActSessionManager.Session.Opportunities.GetPrimaryFieldDescriptors

                copy.Fields(fld.Name, True) = source.Fields(fld.Name, True)

            Next

            ' ImportHistories falls back to this field for missing or future dates, so each
            ' clone's histories get the same fallback date as the original's.
            copy.Fields(StringTable.Lookup(-1251717122), True) = source.Fields(StringTable.Lookup(-1251717122), True)

            copy.Fields(StringTable.Lookup(-1251717311), True) = source.Fields(StringTable.Lookup(-1251717311), True)

            Return copy

        Catch

            Throw

        End Try

    End Function

End Module
