' Reads Act contacts into dictionaries of field values and decides when those values should
' overwrite a contact's fields during a lead import. RunImport collects the company names returned
' by GetCompanies and passes them to BuildContactRecords. BuildContactRecords searches contacts by
' each name and fills one CellDescriptor per contact through CopyFieldValues, one field map at a
' time. The list is then keyed by another BuildContactRecords overload and handed to SyncContacts.
' ApplyFieldRules compares by a numeric role plus a priority list, and ApplyDateRule compares by a
' date; either calls CopyFieldsToContact when the descriptor should win.
Imports AdvantageCommonCode

Partial Module CellClassifier

    ''' <summary>
    ''' A field is absent from Values, rather than mapped to Nothing, when the contact field read as
    ''' Nothing, so ContainsKey is how the rule methods test whether a value exists.
    ''' </summary>
    Private NotInheritable Class CellDescriptor
        'This class us used to store a maximum field value for upsert purposes
        'For example: When a lead source is importing un-edited and it is older the the record in ACT it can be rejected
        'If that field has been edited in ACT though, if fields are older they are overwritten
        'Some fields do not have a time component so that needs to be accounted for
        'Also balances on customer can go up, but the the newest record is the truth
        Public Values As New Dictionary(Of String, Object)

        ''' <summary>Takes the source's value of every field in fieldTypes that the source holds.</summary>
        Public Sub MergeFrom(ByVal source As CellDescriptor, ByVal fieldTypes As Dictionary(Of String, Type))
            ' Only names listed in fieldTypes are considered and their Type values are ignored; a
            ' name the source lacks leaves any existing entry here untouched, while a name it
            ' holds overwrites it.
            For Each fieldName As String In fieldTypes.Keys
                If source.Values.ContainsKey(fieldName) Then Values(fieldName) = source.Values(fieldName)
            Next
        End Sub
    End Class


    ''' <summary>
    ''' Decides whether the descriptor replaces the contact's fields in fieldMap, with
    ''' compVariableName as the compared field and complineVariableName, when given, as a numeric
    ''' role that is checked first.
    ''' </summary>
    Private Sub ApplyFieldRules(ByRef Contact As Act.Framework.Contacts.Contact, ByVal LeadLookup As CellDescriptor, compVariableName As String, complineVariableName As String, fieldMap As Dictionary(Of String, Type), prioritizedValueList As List(Of String))
        Try
            ' Contact.Fields returns Object; converting it to String here makes the emptiness and
            ' equality tests below work on text.
            Dim valueCheck As String = Contact.Fields(compVariableName)


            ' This branch needs a value on both sides for the compared field, and the field must
            ' not be the one name excluded through StringTable; otherwise the last ElseIf copies
            ' whenever the descriptor holds the field.
            If LeadLookup.Values.ContainsKey(compVariableName) = True AndAlso valueCheck IsNot Nothing AndAlso valueCheck <> String.Empty AndAlso compVariableName <> StringTable.Lookup(-1251713128) Then ' field exists in guid record
                Dim compLineItemField As String = Nothing
                If complineVariableName IsNot Nothing Then
                    compLineItemField = Contact.Fields(complineVariableName)
                End If

                ' A blank role on the contact counts as no role; a non-blank role must pass
                ' IsNumeric, so "3" continues while "Manager" aborts the whole call with
                ' RecoverableException.
                If compLineItemField Is Nothing OrElse compLineItemField.Equals(String.Empty) Then
                    compLineItemField = Nothing
                ElseIf Not IsNumeric(compLineItemField) Then
                    Throw New RecoverableException("role must be a number not: " & compLineItemField & StringTable.Lookup(-1251749818))
                End If

                ' A higher role in the descriptor wins outright, without looking at the compared
                ' field; the comparison is late-bound because Values holds Object.
                If complineVariableName IsNot Nothing AndAlso (LeadLookup.Values.ContainsKey(complineVariableName) And compLineItemField IsNot Nothing) AndAlso LeadLookup.Values(complineVariableName) > compLineItemField Then
                    CopyFieldsToContact(Contact, LeadLookup, fieldMap)
                ElseIf (complineVariableName Is Nothing OrElse (((LeadLookup.Values.ContainsKey(complineVariableName) And compLineItemField IsNot Nothing) AndAlso LeadLookup.Values(complineVariableName) = compLineItemField) OrElse (LeadLookup.Values.ContainsKey(complineVariableName) And compLineItemField Is Nothing))) AndAlso Not valueCheck.Equals(LeadLookup.Values(compVariableName)) Then 'The role if there is one matches and the prioritized field
                    ' Reached when the two compared values differ and the roles also allow it:
                    ' they are equal, the descriptor has a role and the contact has none, or no
                    ' role field was given. A smaller index means higher priority: with the list
                    ' A, B, C, a contact holding C (index 2) and a descriptor holding A (index 0)
                    ' gives 0 < 2, so the descriptor is copied.
                    Dim valueAlreadyInDict As Integer = prioritizedValueList.IndexOf(valueCheck)
                    Dim valueNeedInDict As Integer = prioritizedValueList.IndexOf(LeadLookup.Values(compVariableName))

                    ' A value missing from the list gives IndexOf -1 on either side, so nothing is
                    ' copied.
                    If valueNeedInDict > -1 And valueAlreadyInDict > -1 AndAlso valueNeedInDict < valueAlreadyInDict Then
                        CopyFieldsToContact(Contact, LeadLookup, fieldMap)
                    End If
                End If
            ElseIf LeadLookup.Values.ContainsKey(compVariableName) Then
                ' With no contact value for the compared field, or with the excluded field name,
                ' the descriptor is copied whenever it holds that field.
                CopyFieldsToContact(Contact, LeadLookup, fieldMap)
            End If
        Catch ex As Exception
            ' Rethrown unchanged, so callers see a RecoverableException with its original message.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Reads the contact's fields named in fieldMap into the descriptor, converting each by its
    ''' declared type; the contact itself is only read here.
    ''' </summary>
    Private Sub CopyFieldValues(ByRef Contact As Act.Framework.Contacts.Contact, ByVal LeadLookup As CellDescriptor, fieldMap As Dictionary(Of String, Type))
        Try
            Dim variableName As String
            Dim currentValue As Object

            ' Values.Add throws ArgumentException if the name is already present, so a field name
            ' shared by two maps applied to one descriptor stops that record.
            For Each variableName In fieldMap.Keys
                currentValue = Contact.Fields(variableName)

                ' Fields that read as Nothing are left out, which later shows up as ContainsKey
                ' returning False in the rule methods.
                If Not currentValue Is Nothing Then
                    Dim variableType As Type = fieldMap(variableName)

                    If variableType Is GetType(Integer) Then
                        LeadLookup.Values.Add(variableName, CInt(currentValue))
                    ElseIf variableType Is GetType(String) Then
                        LeadLookup.Values.Add(variableName, CStr(currentValue))
                    ElseIf variableType Is GetType(Short) Then
                        ' Short fields are taken as booleans first: CBool then CShort maps True to
                        ' -1 and False to 0, following Visual Basic conversion.
                        LeadLookup.Values.Add(variableName, CShort(CBool(currentValue)))
                    Else
                        ' Any other declared type, such as Date in the date map, stores the field
                        ' exactly as the contact returns it.
                        LeadLookup.Values.Add(variableName, Contact.Fields(variableName))
                    End If
                End If
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' The descriptor is copied onto the contact only when its stored value for maxFieldName is
    ''' strictly later than the contact's; equal timestamps leave the contact as it is.
    ''' </summary>
    Private Sub ApplyDateRule(ByRef Contact As Act.Framework.Contacts.Contact, ByVal LeadLookup As CellDescriptor, fieldMap As Dictionary(Of String, Type), maxFieldName As String)
        ' A field that reads as Nothing becomes Date's default minimum value, so any stored date
        ' compares as later.
        Dim contactItemUpdated As Date = Contact.Fields(maxFieldName)

        If LeadLookup.Values.ContainsKey(maxFieldName) Then 'field exists in guid record
            If LeadLookup.Values(maxFieldName) > contactItemUpdated Then
                CopyFieldsToContact(Contact, LeadLookup, fieldMap)
            End If
        ElseIf LeadLookup.Values.ContainsKey(maxFieldName) Then
            CopyFieldsToContact(Contact, LeadLookup, fieldMap)
        End If
    End Sub
    ''' <summary>
    ''' Only two shapes are accepted and anything else raises RecoverableException. The second
    ''' admits only the short month names JAN, APR, JUL or OCT, as in "2020 JAN 5".
    ''' </summary>
    Private Function ParseDate(value As String) As Date
        Try
            ' Both patterns are built on every call; this one accepts a one- or two-digit month
            ' and day with a four-digit year.
            Dim DateRegex As New Text.RegularExpressions.Regex("^(\d{1,2}/\d{1,2}/\d{4})$") '10/22/1989
            Dim DateRegex2 As New Text.RegularExpressions.Regex("^(\d\d\d\d (JAN|APR|JUL|OCT) \d{1,2}$)")


            ' The regex checks only the shape: 13/40/2020 matches but ParseExact then throws
            ' FormatException, which is rethrown as is.
            If DateRegex.IsMatch(value) Then '10/22/1989 
                Return Date.ParseExact(value, "M/d/yyyy", System.Globalization.CultureInfo.CurrentCulture)
            ElseIf DateRegex2.IsMatch(value) Then
                ' MMM is read with the current culture's abbreviated month names, so the words
                ' accepted depend on that culture as well as on the regex.
                Return Date.ParseExact(value, "yyyy MMM d", System.Globalization.CultureInfo.CurrentCulture)
            Else
                Throw New RecoverableException("Date shows up incorrectly in lead spreadsheet " & value & StringTable.Lookup(-1251545511))
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Writes one line to the log file, opening or creating the file on each call, and copies only
    ''' the message to the import form's text box.
    ''' </summary>
    Private Sub AppendLog(category As String, message As String)
        Dim InsertLine As String = String.Empty
        ' The fields are joined by commas in the order prefix, category, message, with no quoting.
        InsertLine = InsertLine & LogPrefix & "," & category & "," & message

        IO.File.AppendAllLines(LogFilePath, New String() {InsertLine})

        Dim stb As TextBox = ImportForm.logTextBox
        ' The whole text is reassigned each time, so the box keeps every message of the run.
        stb.Text = stb.Text & message & vbNewLine
    End Sub
    ''' <summary>
    ''' Returns one record per contact whose Account_SK matches a name. A lead that fails lookup is
    ''' logged and skipped. If RunWithLogging returns False, the list is empty.
    ''' </summary>
    Private Function BuildContactRecords(leadNames As List(Of String)) As List(Of CellDescriptor)
        ' Records accumulate across all leads; a lead that fails part way keeps any records
        ' already added for its earlier contacts.
        Dim records As New List(Of CellDescriptor)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251712706), 0, 0, 0)

        If ErrorReporter.RunWithLogging(AccessLevel.None, String.Empty) Then
            Dim iCount As Integer = 0
            For Each lead As String In leadNames
                Dim ContactList As List(Of Act.Framework.Contacts.Contact) = Nothing
                ' The trimmed name is both what is searched and what is stored as Account_SK.
                lead = lead.Trim
                iCount = iCount + 1
                ' Progress runs from just above 35 up to 70: with 10 leads, the 4th gives 35 + 35
                ' * 4 / 10 = 49. An empty list skips the loop, so there is no division by zero.
                Dim dProgressBar As Double = 35 + (35 * iCount / leadNames.Count)
                ImportForm.UpdateProgress(dProgressBar, "Checking to see if any updates are needed for title lead: " & lead & StringTable.Lookup(-1251545511))
                Try
                    Try
                        Logger.WriteLog(Logger.LogLevel.INFO, "Getting lead a lead with this name: " & lead, 0, 0, 0)
                        ' Each company name is used as the Account_SK value to search on, the key the workbook rows use.
                        ContactList = FindContacts("Account_SK", lead)
                    Catch rex As RecoverableException
                        Logger.WriteLog(Logger.LogLevel.INFO, "Could not get lead : " & lead & " reason: " & rex.Message, 0, 0, 0)
                        AppendLog("Could not get lead", "Could not get lead : " & lead & " reason: " & rex.Message)
                        Continue For
                    Catch ex As Exception
                        Logger.WriteLog(Logger.LogLevel.INFO, "Could not get lead : " & lead & " reason: " & ex.Message, 0, 0, 0)
                        AppendLog("Could not get lead", "Could not get lead : " & lead & " reason: " & ex.Message)
                        Continue For
                    End Try

                    ' One lead can match several contacts, and each gets its own descriptor, so
                    ' the result can hold more entries than leadNames.
                    For iLcv As Integer = 0 To ContactList.Count - 1
                        Dim Contact = ContactList(iLcv)

                        Dim LeadLookup As New CellDescriptor
                        ' Account_SK is added first, so no field map may contain an "Account_SK" key or Add
                        ' throws.
                        LeadLookup.Values.Add("Account_SK", (lead))
                        Logger.WriteLog(Logger.LogLevel.INFO, "Contact found, setting contact info in dictionary", 0, 0, 0)

                        ' The maps are read in a fixed order: 02 to 15, 18 to 33, 16, 17, 34 to
                        ' 36, then 01 and the dates. Since every value is added with Add, the
                        ' order only decides which map fails first on a repeated name.
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap02)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap03)

                        Logger.WriteLog(Logger.LogLevel.INFO, "Set info for lead source, drop most of the fields - just need to set the Lead Source and the Source Detail", 0, 0, 0)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap04)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap05)

                        Logger.WriteLog(Logger.LogLevel.INFO, "Dropped Untilized field - Quotes and don't want any other info", 0, 0, 0)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap06)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap07)

                        Logger.WriteLog(Logger.LogLevel.INFO, "Products & Net40 - Should only need Role which is untilized (don't want to infer a role)", 0, 0, 0)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap08)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap09)
                        Logger.WriteLog(Logger.LogLevel.INFO, "Sage 100", 0, 0, 0)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap10)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap11)

                        Logger.WriteLog(Logger.LogLevel.INFO, "Sage CRM (old sheet)", 0, 0, 0)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap12)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap13)
                        Logger.WriteLog(Logger.LogLevel.INFO, "Exponare", 0, 0, 0)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap14)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap15)

                        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251749101), 0, 0, 0)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap18)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap19)

                        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251749123), 0, 0, 0)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap20)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap21)

                        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251749164), 0, 0, 0)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap22)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap23)

                        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251749187), 0, 0, 0)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap24)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap25)

                        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251749221), 0, 0, 0)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap26)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap27)

                        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251747952), 0, 0, 0)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap28)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap29)

                        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251749312), 0, 0, 0)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap30)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap31)

                        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251749359), 0, 0, 0)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap32)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap33)

                        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251749385), 0, 0, 0)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap16)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap17)

                        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251749399), 0, 0, 0)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap34)

                        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251749426), 0, 0, 0)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap35)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap36)

                        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251749502), 0, 0, 0)
                        CopyFieldValues(Contact, LeadLookup, ContactFieldMap01)

                        Logger.WriteLog(Logger.LogLevel.INFO, "Drop the metric range fields", 0, 0, 0)
                        ' The date map is rebuilt for each contact from the values of
                        ' DateFieldNames, each typed as Date, so these fields are stored without
                        ' conversion; a repeated name there makes dateFieldMap.Add throw.
                        Dim dateFieldMap As New Dictionary(Of String, Type)
                        For Each dateFieldName As String In DateFieldNames.Values
                            dateFieldMap.Add(dateFieldName, GetType(Date))
                        Next
                        CopyFieldValues(Contact, LeadLookup, dateFieldMap)

                        'Add it to the list
                        records.Add(LeadLookup)
                    Next
                Catch ex As Exception
                    ' A failure while building any descriptor skips the rest of that lead's
                    ' contacts and is written to the log file and text box; the loop then moves on
                    ' to the next lead.
                    AppendLog("Top level Row Loop", "Trying to setup lead: " & lead & " we got error: " & ex.Message)
                End Try
            Next

            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251711293), 0, 0, 0)
            ' The session is logged off once, after the last lead, and only when RunWithLogging
            ' opened it.
            ActSessionManager.LogOff()
        End If

        Return records
    End Function

    ''' <summary>
    ''' Runs the import in three steps: gather company names, read the matching contacts into
    ''' descriptors, then pass the keyed records to SyncContacts.
    ''' </summary>
    Private Sub RunImport()
        Try

            Dim LeadValues As List(Of String) = New List(Of String)()
            Dim comps As Act.Framework.Companies.CompanyList = Nothing
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251712706), 0, 0, 0)

            ' Names are read in a session of their own, logged off before BuildContactRecords
            ' opens the next one; if it cannot be opened, LeadValues stays empty and the later
            ' steps run with no leads.
            If ErrorReporter.RunWithLogging(AccessLevel.None, String.Empty) Then
                comps = ActSessionManager.Session.Companies.GetCompanies(Nothing)

                For Each item As Act.Framework.Companies.Company In comps
                    Dim sL As String = item.Name
                    LeadValues.Add(sL)
                Next

                Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251711293), 0, 0, 0)
                ActSessionManager.LogOff()
            End If

            'START: First Pass - Gather Information.
            Logger.WriteLog(Logger.LogLevel.INFO, "First Pass - Get some Lead Values", 0, 0, 0)
            ImportForm.UpdateProgress(35, "Getting lead information...")
            Dim CP As List(Of CellDescriptor) = BuildContactRecords(LeadValues)

            'START: Get Company Records
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251728609), 0, 0, 0)
            ImportForm.UpdateProgress(35, StringTable.Lookup(-1251728609))

            ' This is the BuildContactRecords overload that takes descriptors and returns them
            ' keyed by string, the form SyncContacts consumes.
            Dim CDs As Dictionary(Of String, CellDescriptor) = BuildContactRecords(CP)

            'Start: Create Company Records
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251728661), 0, 0, 0)

            SyncContacts(CDs)

        Catch ex As Exception
            ' A failure in any step ends the run without being rethrown and is recorded by the
            ' logger and, through AppendLog, in the log file and text box.
            Logger.WriteLog(Logger.LogLevel.INFO, "Import failed: " & ex.Message, 0, 0, 0)
            AppendLog("Import", "Import failed: " & ex.Message)
        End Try

    End Sub

End Module
