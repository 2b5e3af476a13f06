' Consolidates import rows that share an Account_SK into one record per account, then writes each
' consolidated record onto the matching Act contacts. BuildContactRecords keeps the first row for
' a key and folds every later row into it through chains of MergeFieldByPriority and
' MergeWithConflictNote, one pair per field group, ending with MergeNewerDates and FillZeroFlags.
' SyncContacts takes the resulting dictionary, looks up contacts by Account_SK and applies the
' same field groups to each contact, then FillStaleDates and FillBlankFields, which write through
' CopyFieldsToContact. The two stages split the progress bar, 35 to 70 for consolidation and 70 to
' 100 for contact updates, and the shared ContactWasUpdated flag records whether a contact was
' written.
Imports Act.Framework.Contacts
Imports Act.Framework.Lookups
Imports AdvantageCommonCode

Partial Module CellClassifier
    ''' <summary>
    ''' Returns one record per Account_SK value. Rows are visited in list order, so the first row
    ''' for an account becomes the merge target and each later row is the source in the merge chain;
    ''' which side wins a field depends on the merge rules, not on row order alone.
    ''' </summary>
    Private Function BuildContactRecords(rows As List(Of CellDescriptor)) As Dictionary(Of String, CellDescriptor)
        Dim records As New Dictionary(Of String, CellDescriptor)
        Dim rowIndex As Integer = 0
        For Each row As CellDescriptor In rows
            Try
                rowIndex = rowIndex + 1
                ' Maps row progress onto 35 to 70 percent; the / operator yields a Double, so with
                ' 10 rows the fifth gives 35 + 35 * 0.5 = 52.5.
                Dim progress As Double = 35 + (35 * (rowIndex / rows.Count))
                ImportForm.UpdateProgress(progress, "Consolidating Updates...")
                ' The key is the raw Account_SK value with no trimming, so values that differ only
                ' by surrounding spaces stay separate records here, even though SyncContacts trims
                ' the key before its lookup.
                If records.ContainsKey(row.Values("Account_SK")) Then
                    ' Each field group pairs MergeFieldByPriority on the value field with
                    ' MergeWithConflictNote on its companion date map, and the next group starts
                    ' from the previous result. When both rows carry equal dates and different
                    ' update_calculation values, the list ranks them: a stored From IMPORT (index
                    ' 2) is replaced by an incoming OTHER (index 0), but not the reverse.
                    Dim mergedCalculation As CellDescriptor = MergeWithConflictNote(MergeFieldByPriority(records(row.Values("Account_SK")), row, "update_calculation", StringTable.Lookup(-1251714369), ContactFieldMap02, New List(Of String)({"OTHER", "From SNAPSHOT", "From IMPORT", "From webform"})), row, ContactFieldMap03, "update_by", "update_by_user")
                    ' update_dv and last_active_dv pass no date field to the priority merge, so
                    ' differing values are settled by the ranking list alone, while their date
                    ' maps still go through the newer-date check.
                    Dim mergedDv As CellDescriptor = MergeWithConflictNote(MergeFieldByPriority(mergedCalculation, row, "update_dv", Nothing, ContactFieldMap04, New List(Of String)({"From SNAPSHOT", "From IMPORT", "From webform"})), row, ContactFieldMap05, "update_dv_by", Nothing)
                    Dim mergedActivity As CellDescriptor = MergeWithConflictNote(MergeFieldByPriority(mergedDv, row, "last_active_dv", Nothing, ContactFieldMap06, New List(Of String)({"From workflow", "From bestagent", "From lead interaction"})), row, ContactFieldMap07, "last_active_dv_by", Nothing)
                    ' Nested calls run innermost first: attribution, then update_source,
                    ' update_source_id and initial_source. The three source groups pass an empty
                    ' ranking list, so IndexOf returns -1 and a differing value with an equal date
                    ' never replaces the stored one.
                    Dim mergedSource As CellDescriptor = MergeWithConflictNote(MergeFieldByPriority(MergeWithConflictNote(MergeFieldByPriority(MergeWithConflictNote(MergeFieldByPriority(MergeWithConflictNote(MergeFieldByPriority(mergedActivity, row, "update_attribution", Nothing, ContactFieldMap08, New List(Of String)({"defaultattribution", "By User"})), row, ContactFieldMap09, "update_attribution_by", StringTable.Lookup(-1251713185)), row, "update_source", "update_source_origin", ContactFieldMap10, New List(Of String)()), row, ContactFieldMap11, "update_source_by", StringTable.Lookup(-1251713575)), row, "update_source_id", "update_source_id_origin", ContactFieldMap12, New List(Of String)()), row, ContactFieldMap13, "update_source_id_by", StringTable.Lookup(-1251713984)), row, "initial_source", "initial_source_origin", ContactFieldMap14, New List(Of String)()), row, ContactFieldMap15, "initial_source_by", Nothing)
                    ' The conflict steps of the ad group pass update_network, update_adgroup and
                    ' update_keyword as the origin field, so an origin containing adwords on
                    ' either side switches MergeWithConflictNote to its AdWords rules.
                    Dim mergedAd As CellDescriptor = MergeWithConflictNote(MergeFieldByPriority(MergeWithConflictNote(MergeFieldByPriority(MergeWithConflictNote(MergeFieldByPriority(mergedSource, row, "update_ad_account", StringTable.Lookup(-1251716474), ContactFieldMap16, New List(Of String)({StringTable.Lookup(-1251745902), "adwordslist", "adwordshist", "adwordsnetwork", "adwordscampaign", "adwordsadgroup"})), row, ContactFieldMap17, "update_ad_network", "update_network"), row, "update_ad_campaign_id", "update_ad_campaign", ContactFieldMap18, New List(Of String)()), row, ContactFieldMap19, "update_ad_adgroup", "update_adgroup"), row, "update_ad_ad_id", "update_creative", ContactFieldMap20, New List(Of String)()), row, ContactFieldMap21, "update_ad_kw_id", "update_keyword")
                    Dim mergedOwner As CellDescriptor = MergeWithConflictNote(MergeFieldByPriority(mergedAd, row, "update_owner", "update_owner_by", ContactFieldMap22, New List(Of String)({"user", "undefined"})), row, ContactFieldMap23, "assign_to_by_user", StringTable.Lookup(-1251715376))
                    ' Phone, extension and lead-score groups follow the same pattern; only the
                    ' phone group ranks its values.
                    Dim mergedPhone As CellDescriptor = MergeWithConflictNote(MergeFieldByPriority(MergeWithConflictNote(MergeFieldByPriority(MergeWithConflictNote(MergeFieldByPriority(MergeWithConflictNote(MergeFieldByPriority(mergedOwner, row, "update_phone", "update_phone_by", ContactFieldMap24, New List(Of String)({"phone", "phn", "clkphn"})), row, ContactFieldMap25, "update_phone_by_3rd_party", StringTable.Lookup(-1251715588)), row, "updated_phone_extension", "updated_phone_extension_by", ContactFieldMap26, New List(Of String)()), row, ContactFieldMap27, "updated_phone_extension_by_user", StringTable.Lookup(-1251715929)), row, "update_lead_score", "update_lead_score_by", ContactFieldMap28, New List(Of String)()), row, ContactFieldMap29, "update_lead_score_by_3rd_party", StringTable.Lookup(-1251726406)), row, "update_lead_score_reason", "update_lead_scored_by", ContactFieldMap30, New List(Of String)()), row, ContactFieldMap31, "update_lead_score_calculated_by", StringTable.Lookup(-1251726727))
                    ' The final steps merge newer date fields and then fill zero flags from the
                    ' row. Each helper returns the target it received, so the calls chain; the
                    ' final return value is discarded and nothing is assigned back into records,
                    ' so the stored record changes only through what the helpers do to the target
                    ' object.
                    FillZeroFlags(MergeNewerDates(MergeWithConflictNote(MergeFieldByPriority(MergeFieldByPriority(MergeWithConflictNote(MergeFieldByPriority(mergedPhone, row, "update_source_enid", "update_source_enid_by", ContactFieldMap32, New List(Of String)({"phone", "phn", "clkphn", StringTable.Lookup(-1251747453), StringTable.Lookup(-1251747408), StringTable.Lookup(-1251745993)})), row, ContactFieldMap33, "update_source_enid_origin_campaign_group", StringTable.Lookup(-1251727094)), row, "update_ad_site", "update_referral_by_3rd_part", ContactFieldMap34, New List(Of String)()), row, "update_referral", "update_referral_by_user", ContactFieldMap35, New List(Of String)()), row, ContactFieldMap36, "update_referral_by_3rd_party", Nothing), row), row)
                Else
                    ' First row for this account: stored unchanged and used as the target for
                    ' later rows with the same key.
                    records.Add(row.Values("Account_SK"), row)
                End If
            Catch ex As Exception
                ' A failure in any row rethrows and ends the whole consolidation; no partial
                ' dictionary is returned.
                Throw
            End Try
        Next
        Return records
    End Function

    ''' <summary>
    ''' For each date field in DateFieldNames (the dictionary values are the field names), copies
    ''' the row's date when the target lacks it or when the row's date is later. A target date with
    ''' no row date is kept, and equal dates are left alone. The one-entry type map passed to
    ''' MergeFrom names only the field being decided.
    ''' </summary>
    Private Function MergeNewerDates(target As CellDescriptor, source As CellDescriptor) As CellDescriptor
        For Each dateKey As String In DateFieldNames.Keys
            Dim fieldName = DateFieldNames(dateKey)
            Dim useSource As Boolean = False
            If target.Values.ContainsKey(fieldName) AndAlso source.Values.ContainsKey(fieldName) Then
                ' Late-bound comparison of the stored values; for dates, later means greater.
                If source.Values(fieldName) > target.Values(fieldName) Then
                    useSource = True
                End If
            ElseIf source.Values.ContainsKey(fieldName) Then
                useSource = True
            End If
            If useSource Then
                Dim fieldTypes As New Dictionary(Of String, Type)
                fieldTypes.Add(fieldName, GetType(DateTime))
                target.MergeFrom(source, fieldTypes)
            End If
        Next
        Return target
    End Function

    ''' <summary>
    ''' Walks the ContactFieldMap01 fields. A target field typed Short whose value is 0 takes the
    ''' row's value, and a field the target lacks takes the row's value when the row has it. Present
    ''' fields of other types, and nonzero Short fields, are kept.
    ''' </summary>
    Private Function FillZeroFlags(target As CellDescriptor, source As CellDescriptor) As CellDescriptor
        For Each fieldName As String In ContactFieldMap01.Keys
            Dim useSource = False
            If target.Values.ContainsKey(fieldName) Then
                If ContactFieldMap01(fieldName) = GetType(Short) AndAlso target.Values(fieldName) = 0 Then
                    useSource = True
                End If
            ElseIf source.Values.ContainsKey(fieldName) Then
                useSource = True
            End If
            If useSource Then
                Dim fieldTypes As New Dictionary(Of String, Type)
                fieldTypes.Add(fieldName, ContactFieldMap01(fieldName))
                target.MergeFrom(source, fieldTypes)
            End If
        Next
        Return target
    End Function

    ''' <summary>
    ''' Decides whether the row (source) replaces the target for one field group, copying through
    ''' MergeFrom with fieldTypes. When both sides hold non-null values and, if dateField is given,
    ''' non-null dates, a newer source date wins, an older one loses, and equal dates or no
    ''' dateField fall through to ranking. Otherwise any non-null source value is copied, so a
    ''' target whose date is missing is overwritten.
    ''' </summary>
    Private Function MergeFieldByPriority(target As CellDescriptor, source As CellDescriptor, fieldName As String, dateField As String, fieldTypes As Dictionary(Of String, Type), priorities As List(Of String)) As CellDescriptor
        ' The date half of this test applies only when a date field name was passed; Nothing means
        ' values are compared without dates.
        If source.Values.ContainsKey(fieldName) AndAlso target.Values.ContainsKey(fieldName) AndAlso source.Values(fieldName) IsNot Nothing AndAlso target.Values(fieldName) IsNot Nothing AndAlso (dateField Is Nothing OrElse (source.Values.ContainsKey(dateField) AndAlso target.Values.ContainsKey(dateField) AndAlso source.Values(dateField) IsNot Nothing AndAlso target.Values(dateField) IsNot Nothing)) Then
            If dateField IsNot Nothing AndAlso source.Values.ContainsKey(dateField) AndAlso target.Values.ContainsKey(dateField) AndAlso source.Values(dateField) > target.Values(dateField) Then
                target.MergeFrom(source, fieldTypes)
            ElseIf (dateField IsNot Nothing AndAlso Not (source.Values.ContainsKey(dateField) AndAlso target.Values.ContainsKey(dateField) AndAlso source.Values(dateField) = target.Values(dateField))) OrElse target.Values(fieldName).Equals(source.Values(fieldName)) Then
            Else
                ' Equal dates, or no date field, and different values: the lower index in
                ' priorities wins. With {user, undefined}, a target of undefined (1) and a source
                ' of user (0) give 0 < 1, so the source is copied; a value absent from the list
                ' yields -1 and blocks the copy.
                Dim targetRank As Integer = priorities.IndexOf(target.Values(fieldName))
                Dim sourceRank As Integer = priorities.IndexOf(source.Values(fieldName))
                If sourceRank > -1 And targetRank > -1 AndAlso sourceRank < targetRank Then
                    target.MergeFrom(source, fieldTypes)
                End If
            End If
        ElseIf source.Values.ContainsKey(fieldName) AndAlso source.Values(fieldName) IsNot Nothing Then
            ' Reached when the target lacks the field, holds Nothing, or either side lacks a date;
            ' a non-null source value is then taken.
            target.MergeFrom(source, fieldTypes)
        End If
        Return target
    End Function

    ''' <summary>
    ''' Copies the fieldTypes fields from source when its dateField is newer, except where AdWords
    ''' origins decide. An origin counts as AdWords when the sourceField value contains adwords in
    ''' any letter case; with sourceField Nothing neither side qualifies and the plain newer-wins
    ''' rule applies.
    ''' </summary>
    Private Function MergeWithConflictNote(target As CellDescriptor, source As CellDescriptor, fieldTypes As Dictionary(Of String, Type), dateField As String, sourceField As String) As CellDescriptor
        Dim sourceIsNewer As Boolean = False
        Dim sourceIsAdWords As Boolean = False
        Dim targetIsAdWords As Boolean = False
        If sourceField IsNot Nothing Then
            If source.Values.ContainsKey(sourceField) Then
                If CStr(source.Values(sourceField)).ToLower().Contains("adwords") Then
                    sourceIsAdWords = True
                End If
            End If
            If target.Values.ContainsKey(sourceField) Then
                If CStr(target.Values(sourceField)).ToLower().Contains("adwords") Then
                    targetIsAdWords = True
                End If
            End If
        End If
        ' A source date with no target date counts as newer; a missing source date never does, and
        ' equal dates are not newer.
        If source.Values.ContainsKey(dateField) Then
            If target.Values.ContainsKey(dateField) Then
                sourceIsNewer = source.Values(dateField) > target.Values(dateField)
            Else
                sourceIsNewer = True
            End If
        Else
            sourceIsNewer = False
        End If
        ' Both origins AdWords: the newer side wins as usual.
        If sourceIsAdWords And targetIsAdWords Then
            If sourceIsNewer Then
                target.MergeFrom(source, fieldTypes)
            End If
        ElseIf sourceIsAdWords Then
            ' Only the source is AdWords: the copy below happens whatever the dates. When the
            ' source is not newer and the target has an origin, a note is logged before overriding
            ' it.
            If Not sourceIsNewer And target.Values.ContainsKey(sourceField) Then
                Dim replaceNote = String.Empty
                If source.Values.ContainsKey(sourceField) And source.Values.ContainsKey(dateField) Then
                    ' The detailed note embeds the source Account_SK plus the replaced target's
                    ' origin and date; otherwise a shorter note with only the Account_SK is used.
                    replaceNote = StringTable.Lookup(-1251746316) & source.Values("Account_SK") & StringTable.Lookup(-1251746332) & target.Values(sourceField) & StringTable.Lookup(-1251746341) & target.Values(dateField) & StringTable.Lookup(-1251746384)
                Else
                    replaceNote = StringTable.Lookup(-1251746316) & source.Values("Account_SK") & StringTable.Lookup(-1251746483)
                End If
                AppendLog("AdWordsMove", replaceNote)
            End If
            target.MergeFrom(source, fieldTypes)
        ElseIf targetIsAdWords Then
            ' Only the target is AdWords: it is never replaced, and a newer source that loses is
            ' logged with its own origin and date.
            If sourceIsNewer Then
                Dim keepNote = String.Empty
                If source.Values.ContainsKey(sourceField) And source.Values.ContainsKey(dateField) Then
                    keepNote = StringTable.Lookup(-1251746316) & source.Values("Account_SK") & StringTable.Lookup(-1251746332) & source.Values(sourceField) & StringTable.Lookup(-1251746341) & source.Values(dateField) & StringTable.Lookup(-1251746384)
                Else
                    keepNote = StringTable.Lookup(-1251746316) & source.Values("Account_SK") & StringTable.Lookup(-1251746483)
                End If
                AppendLog("AdWordsMove", keepNote)
            End If
        ElseIf sourceIsNewer Then
            ' Neither origin is AdWords: plain newer-wins.
            target.MergeFrom(source, fieldTypes)
        End If
        Return target
    End Function

    ''' <summary>
    ''' Writes each consolidated record onto every Act contact whose Account_SK equals the trimmed
    ''' key. Work runs only when ErrorReporter.RunWithLogging returns True, and the session is
    ''' logged off only on that path. Per contact, ContactWasUpdated is cleared, the field rules run
    ''' group by group, stale dates and blank fields are filled, and the flag then picks the success
    ''' or skipped log entry.
    ''' </summary>
    Private Sub SyncContacts(records As Dictionary(Of String, CellDescriptor))
        Logger.WriteLog(Logger.LogLevel.INFO, "UpdateUnacceptableValues Start", 0, 0, 0)
        If ErrorReporter.RunWithLogging(AccessLevel.None, String.Empty) Then
            Dim rowIndex = 0
            For Each rawKey As String In records.Keys
                ' Trimmed for the lookup and the messages; rawKey is still used to read the
                ' dictionary.
                Dim importId = rawKey.Trim()
                Dim record = records(rawKey)
                Dim contacts As List(Of Contact) = Nothing
                rowIndex = rowIndex + 1
                ' Progress covers 70 to 100; with 4 records the second gives 70 + 60 / 4 = 85.
                Dim progress = 70 + ((30 * rowIndex) / records.Keys.Count)
                ImportForm.UpdateProgress(progress, "Updating Import File Rows...")
                Try
                    Try
                        Logger.WriteLog(Logger.LogLevel.INFO, "APPHELPER-3049 PSChangeExport: processing new row for ImportID " + importId, 0, 0, 0)
                        ' FindContacts throws RecoverableException when nothing matches, so an
                        ' unmatched key is logged as UpdateError and skipped; any other lookup
                        ' failure is logged and skipped the same way.
                        contacts = FindContacts("Account_SK", importId)
                    Catch ex As RecoverableException
                        Logger.WriteLog(Logger.LogLevel.INFO, "APPHELPER-3049 PSChangeExport: row for ImportID " + importId + "failed to update: " + ex.Message, 0, 0, 0)
                        AppendLog("UpdateError", "APPHELPER-3049 PSChangeExport: row for ImportID " + importId + "failed to update: " + ex.Message)
                        Continue For
                    Catch ex As Exception
                        Logger.WriteLog(Logger.LogLevel.INFO, "APPHELPER-3049 PSChangeExport: row for ImportID " + importId + "failed to update: " + ex.Message, 0, 0, 0)
                        AppendLog("UpdateError", "APPHELPER-3049 PSChangeExport: row for ImportID " + importId + "failed to update: " + ex.Message)
                        Continue For
                    End Try
                    For contactIndex = 0 To contacts.Count - 1
                        Dim actContact = contacts(contactIndex)
                        ' Reset per contact so the message below reflects only writes made for
                        ' this contact; CopyFieldsToContact sets it after a successful Update.
                        ContactWasUpdated = False
                        Logger.WriteLog(Logger.LogLevel.INFO, "APPHELPER-3049 PSChangeExport: starting to call UpdatesUnacceptableValues", 0, 0, 0)
                        ' Rule calls follow the merge groups, but here the ad-account group runs
                        ' after the source-enid group, and update_ad_site has its own ranking list
                        ' and no date rule.
                        ApplyFieldRules(actContact, record, "update_calculation", StringTable.Lookup(-1251714369), ContactFieldMap02, New List(Of String)({"OTHER", "From SNAPSHOT", "From IMPORT", "From webform"}))
                        ApplyDateRule(actContact, record, ContactFieldMap03, "update_by")
                        Logger.WriteLog(Logger.LogLevel.INFO, "UpdateUnacceptValue UpdateContactByunAcceptableValue 2", 0, 0, 0)
                        ApplyFieldRules(actContact, record, "update_dv", Nothing, ContactFieldMap04, New List(Of String)({"From SNAPSHOT", "From IMPORT", "From webform"}))
                        ApplyDateRule(actContact, record, ContactFieldMap05, "update_dv_by")
                        Logger.WriteLog(Logger.LogLevel.INFO, "UpdateUnacceptValue UpdateContactByunAcceptableValue 3", 0, 0, 0)
                        ApplyFieldRules(actContact, record, "last_active_dv", Nothing, ContactFieldMap06, New List(Of String)({"From workflow", "From bestagent", "From lead interaction"}))
                        ApplyDateRule(actContact, record, ContactFieldMap07, "last_active_dv_by")
                        Logger.WriteLog(Logger.LogLevel.INFO, "UpdateUnacceptValue UpdateContactByunAcceptableValue 4", 0, 0, 0)
                        ApplyFieldRules(actContact, record, "update_attribution", Nothing, ContactFieldMap08, New List(Of String)({"defaultattribution", "By User"}))
                        ApplyDateRule(actContact, record, ContactFieldMap09, "update_attribution_by")
                        Logger.WriteLog(Logger.LogLevel.INFO, "UpdateUnacceptValue UpdateContactByunAcceptableValue 5", 0, 0, 0)
                        ApplyFieldRules(actContact, record, "update_source", "update_source_origin", ContactFieldMap10, New List(Of String))
                        ApplyDateRule(actContact, record, ContactFieldMap11, "update_source_by")
                        Logger.WriteLog(Logger.LogLevel.INFO, "UpdateUnacceptValue UpdateContactByunAcceptableValue 6", 0, 0, 0)
                        ApplyFieldRules(actContact, record, "update_source_id", "update_source_id_origin", ContactFieldMap12, New List(Of String))
                        ApplyDateRule(actContact, record, ContactFieldMap13, "update_source_id_by")
                        Logger.WriteLog(Logger.LogLevel.INFO, "UpdateUnacceptValue UpdateContactByunAcceptableValue 7", 0, 0, 0)
                        ApplyFieldRules(actContact, record, "initial_source", "initial_source_origin", ContactFieldMap14, New List(Of String))
                        ApplyDateRule(actContact, record, ContactFieldMap15, "initial_source_by")
                        Logger.WriteLog(Logger.LogLevel.INFO, "UpdateUnacceptValue UpdateContactByunAcceptableValue 8", 0, 0, 0)
                        ApplyFieldRules(actContact, record, "update_ad_campaign_id", "update_ad_campaign", ContactFieldMap18, New List(Of String))
                        ApplyDateRule(actContact, record, ContactFieldMap19, "update_ad_adgroup")
                        Logger.WriteLog(Logger.LogLevel.INFO, "UpdateUnacceptValue UpdateContactByunAcceptableValue 9", 0, 0, 0)
                        ApplyFieldRules(actContact, record, "update_ad_ad_id", "update_creative", ContactFieldMap20, New List(Of String))
                        ApplyDateRule(actContact, record, ContactFieldMap21, "update_ad_kw_id")
                        Logger.WriteLog(Logger.LogLevel.INFO, "UpdateUnacceptValue UpdateContactByunAcceptableValue 10", 0, 0, 0)
                        ApplyFieldRules(actContact, record, "update_owner", "update_owner_by", ContactFieldMap22, New List(Of String)({"user", "undefined"}))
                        ApplyDateRule(actContact, record, ContactFieldMap23, "assign_to_by_user")
                        Logger.WriteLog(Logger.LogLevel.INFO, "UpdateUnacceptValue UpdateContactByunAcceptableValue 11", 0, 0, 0)
                        ApplyFieldRules(actContact, record, "update_phone", "update_phone_by", ContactFieldMap24, New List(Of String)({"phone", "phn", "clkphn"}))
                        ApplyDateRule(actContact, record, ContactFieldMap25, "update_phone_by_3rd_party")
                        Logger.WriteLog(Logger.LogLevel.INFO, "UpdateUnacceptValue UpdateContactByunAcceptableValue 12", 0, 0, 0)
                        ApplyFieldRules(actContact, record, "updated_phone_extension", "updated_phone_extension_by", ContactFieldMap26, New List(Of String))
                        ApplyDateRule(actContact, record, ContactFieldMap27, "updated_phone_extension_by_user")
                        Logger.WriteLog(Logger.LogLevel.INFO, "UpdateUnacceptValue UpdateContactByunAcceptableValue 13", 0, 0, 0)
                        ApplyFieldRules(actContact, record, "update_lead_score", "update_lead_score_by", ContactFieldMap28, New List(Of String))
                        ApplyDateRule(actContact, record, ContactFieldMap29, "update_lead_score_by_3rd_party")
                        Logger.WriteLog(Logger.LogLevel.INFO, "UpdateUnacceptValue UpdateContactByunAcceptableValue 14", 0, 0, 0)
                        ApplyFieldRules(actContact, record, "update_lead_score_reason", "update_lead_scored_by", ContactFieldMap30, New List(Of String))
                        ApplyDateRule(actContact, record, ContactFieldMap31, "update_lead_score_calculated_by")
                        Logger.WriteLog(Logger.LogLevel.INFO, "UpdateUnacceptValue UpdateContactByunAcceptableValue 15", 0, 0, 0)
                        ApplyFieldRules(actContact, record, "update_source_enid", "update_source_enid_by", ContactFieldMap32, New List(Of String)({"phone", "phn", "clkphn", StringTable.Lookup(-1251747453), StringTable.Lookup(-1251747408), StringTable.Lookup(-1251745993)}))
                        ApplyDateRule(actContact, record, ContactFieldMap33, "update_source_enid_origin_campaign_group")
                        Logger.WriteLog(Logger.LogLevel.INFO, "UpdateUnacceptValue UpdateContactByunAcceptableValue 16", 0, 0, 0)
                        ApplyFieldRules(actContact, record, "update_ad_account", StringTable.Lookup(-1251716474), ContactFieldMap16, New List(Of String)({StringTable.Lookup(-1251745902), "adwordslist", "adwordshist", "adwordsnetwork", "adwordscampaign", "adwordsadgroup"}))
                        ApplyDateRule(actContact, record, ContactFieldMap17, "update_ad_network")
                        Logger.WriteLog(Logger.LogLevel.INFO, "UpdateUnacceptValue UpdateContactByunAcceptableValue 17", 0, 0, 0)
                        ApplyFieldRules(actContact, record, "update_ad_site", "update_referral_by_3rd_part", ContactFieldMap34, New List(Of String)({StringTable.Lookup(-1251701331), StringTable.Lookup(-1251512496), StringTable.Lookup(-1251596321)}))
                        Logger.WriteLog(Logger.LogLevel.INFO, "UpdateUnacceptValue UpdateContactByunAcceptableValue 18", 0, 0, 0)
                        ApplyFieldRules(actContact, record, "update_referral", "update_referral_by_user", ContactFieldMap35, New List(Of String))
                        ApplyDateRule(actContact, record, ContactFieldMap36, "update_referral_by_3rd_party")
                        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251749457), 0, 0, 0)
                        ' FillStaleDates and FillBlankFields read the contact's current Fields, so
                        ' they see whatever the earlier rule calls left in place.
                        FillStaleDates(actContact, record)
                        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251749502), 0, 0, 0)
                        FillBlankFields(actContact, record)
                        ' The skip message is logged whenever the flag stayed False through this
                        ' contact's rules and fills.
                        If Not ContactWasUpdated Then
                            AppendLog("UpdateSkipped", "APPHELPER-3049 PSChangeExport: changes were not made to contact for ImportID " + importId + ", Contact index: " + CStr(contactIndex + 1) + " of " + CStr(contacts.Count) + ". Changes in the file are older than the contact fields. Skipping")
                        Else
                            AppendLog("UpdateSuccess", "APPHELPER-3049 PSChangeExport: success updating upload row for ImportID " + importId + ", Contact index: " + CStr(contactIndex + 1) + " of " + CStr(contacts.Count))
                        End If
                    Next
                Catch ex As Exception
                    ' A failure while updating one contact stops the remaining contacts for this
                    ' key but not the next key.
                    AppendLog(StringTable.Lookup(-1251749683), StringTable.Lookup(-1251749714) + importId + " failed to update: " + ex.Message)
                End Try
            Next
            Logger.WriteLog(Logger.LogLevel.INFO, "APPHELPER-3049 PSChangeExport: saving values for contact object to database...", 0, 0, 0)
            ' Logged off once, after every key has been processed.
            ActSessionManager.LogOff()
        End If
    End Sub

    ''' <summary>
    ''' Looks up contacts with one equality criterion on the named column and returns the first
    ''' match; an empty result throws RecoverableException with UpdateError, the same signal
    ''' FindContacts uses.
    ''' </summary>
    Private Function FindSingleContact(fieldName As String, value As String) As Contact
        Dim criteria As Criteria() = {
            New Criteria(LogicalOperator.And, 0, 0, ActSessionManager.Session.Lookups.GetCriteriaColumn(fieldName, True), OperatorEnum.EqualTo, value)
        }
        Dim found = ActSessionManager.Session.Lookups.LookupContactsReplace(criteria, True, True).GetContacts(Nothing)
        If found.Count > 0 Then
            Return found(0)
        Else
            Throw New RecoverableException("UpdateError")
        End If
    End Function

    ''' <summary>
    ''' Same single-criterion lookup, but copies every match into a new List so callers can count
    ''' and index it; no match throws RecoverableException, which SyncContacts treats as a skip.
    ''' </summary>
    Private Function FindContacts(fieldName As String, value As String) As List(Of Contact)
        Dim criteria As Criteria() = {
            New Criteria(LogicalOperator.And, 0, 0, ActSessionManager.Session.Lookups.GetCriteriaColumn(fieldName, True), OperatorEnum.EqualTo, value)
        }
        Dim found = ActSessionManager.Session.Lookups.LookupContactsReplace(criteria, True, True).GetContacts(Nothing)
        If found.Count > 0 Then
            Dim result As New List(Of Contact)
            For i = 0 To found.Count - 1
                result.Add(found(i))
            Next
            Return result
        Else
            Throw New RecoverableException("UpdateError")
        End If
    End Function

    ''' <summary>
    ''' Writes each field of fieldTypes that the record holds onto the contact, converting by
    ''' declared type, then saves once with Update and sets ContactWasUpdated. The flag is set only
    ''' if Update returns without throwing, and it is set even when no field of the map was present,
    ''' since Update runs regardless.
    ''' </summary>
    Private Sub CopyFieldsToContact(ByRef actContact As Contact, record As CellDescriptor, fieldTypes As Dictionary(Of String, Type))
        Try
            For Each fieldName As String In fieldTypes.Keys
                If record.Values.ContainsKey(fieldName) Then
                    Dim fieldType = fieldTypes(fieldName)
                    If fieldType = GetType(Integer) Then
                        actContact.Fields(fieldName) = CInt(record.Values(fieldName))
                    ElseIf fieldType = GetType(String) Then
                        actContact.Fields(fieldName) = CStr(record.Values(fieldName))
                    ElseIf fieldType = GetType(Short) Then
                        ' Short-typed fields are written as Boolean flags: 0 becomes False, any
                        ' other number True.
                        Dim flag As Boolean = CBool(record.Values(fieldName))
                        actContact.Fields(fieldName) = flag
                    Else
                        ' Other types, such as the DateTime entries used by the date fills, are
                        ' assigned unconverted.
                        actContact.Fields(fieldName) = record.Values(fieldName)
                    End If
                End If
            Next
            actContact.Update()
            ContactWasUpdated = True
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Fills ContactFieldMap01 fields the contact has empty: Nothing, an empty string, or UNDEFINED
    ''' in any letter case. Values already set on the contact are never overwritten, and each filled
    ''' field is saved by its own CopyFieldsToContact call.
    ''' </summary>
    Private Sub FillBlankFields(ByRef actContact As Contact, record As CellDescriptor)
        Try
            For Each fieldName As String In ContactFieldMap01.Keys
                Dim currentValue = CStr(actContact.Fields(fieldName))
                If currentValue Is Nothing OrElse currentValue = String.Empty OrElse currentValue.ToUpper().Equals("UNDEFINED") Then
                    If record.Values.ContainsKey(fieldName) Then
                        Dim fieldTypes As New Dictionary(Of String, Type)
                        fieldTypes.Add(fieldName, ContactFieldMap01(fieldName))
                        CopyFieldsToContact(actContact, record, fieldTypes)
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' For each date field the record holds, reads the contact's value with CDate. A value equal to
    ''' the default Date counts as empty and is always replaced; otherwise the record's date is
    ''' written only if it is later, so equal or earlier record dates leave the contact untouched.
    ''' </summary>
    Private Sub FillStaleDates(ByRef actContact As Contact, record As CellDescriptor)
        Try
            For Each dateKey As String In DateFieldNames.Keys
                Dim fieldName = DateFieldNames(dateKey)
                Dim useSource As Boolean = False
                If record.Values.ContainsKey(fieldName) Then
                    Dim currentDate As Date = CDate(actContact.Fields(fieldName))
                    ' Comparing a Date with Nothing compares it with the default Date value, not
                    ' with null.
                    If currentDate <> Nothing Then
                        If currentDate < record.Values(fieldName) Then
                            useSource = True
                        End If
                    ElseIf record.Values.ContainsKey(fieldName) Then
                        useSource = True
                    End If
                    If useSource Then
                        Dim fieldTypes As New Dictionary(Of String, Type)
                        fieldTypes.Add(fieldName, GetType(DateTime))
                        CopyFieldsToContact(actContact, record, fieldTypes)
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub
End Module
