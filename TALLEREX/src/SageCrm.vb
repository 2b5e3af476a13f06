' Moves records from an export (the OpActToCRM types) into a CRM database and reads CRM rows back,
' all through DatabaseConfig.LocalDBConnection. Each record class keeps its column values in
' Fields and its row id in RecordId. A factory builds an unsaved record from exported
' entityProperties and an idMap of user ids; a save method inserts the row, reads the new id back
' with ExecuteScalar, stores it with SetRecordId and often writes link rows carrying other
' records' ids. Link and child rows read their parents' RecordId, so accounts, contacts,
' opportunities and quotes must be saved before what hangs off them. Load methods call
' DataAccessHelper.ResetOrdinalCache on each new reader and read columns with ReadFieldValue,
' while AccountRecord and Contact2 also keep shared caches filled on first look-up.
Imports System.Data.SqlClient
Imports AdvantageCommonCode

Module SageCrm

  ''' <summary>
  ''' Shows the information box only when SyncWithErrorHandling returns; any exception from it
  ''' leaves this method first, so after a connection failure the user sees the error box alone.
  ''' </summary>
  Friend Sub RunSyncWithMessage()
    SyncWithErrorHandling()
    MessageBox.Show(StringLookup.Lookup(-1251912933), StringLookup.Lookup(-1251912977), MessageBoxButtons.OK, MessageBoxIcon.Information)
  End Sub

  ''' <summary>
  ''' Catches only SqlException: the user sees the SQL message in the box and the caller gets a new
  ''' RecoverableException that carries none of that detail. Any other exception from
  ''' GetLocalDBConnection passes through unchanged.
  ''' </summary>
  Friend Sub SyncWithErrorHandling()
    Try
      DatabaseConfig.GetLocalDBConnection()
    Catch sqlExcept As SqlClient.SqlException

      MessageBox.Show(StringLookup.Lookup(-1251748167) & sqlExcept.Message, StringLookup.Lookup(-1251748250), _
       MessageBoxButtons.OK, MessageBoxIcon.Error)
      ' Raising after the box stops callers such as ConfirmAndSync before they reach
      ' ExecuteSetupScripts.
      Throw New RecoverableException()
    End Try
  End Sub

  ''' <summary>
  ''' Runs only when the user answers Yes; any other answer does nothing. The order is fixed:
  ''' GetLocalDBConnection through SyncWithErrorHandling, then ExecuteSetupScripts, then
  ''' CloseLocalDBConnection. A SqlException in the first step becomes RecoverableException, so the
  ''' scripts and the close are both skipped.
  ''' </summary>
  Friend Sub ConfirmAndSync()
    If MessageBox.Show(StringLookup.Lookup(-1251912995), _
                       StringLookup.Lookup(-1251913066), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = _
                       Windows.Forms.DialogResult.Yes Then
      SyncWithErrorHandling()
      OpActToCRM.ExecuteSetupScripts()
      DatabaseConfig.CloseLocalDBConnection()
    End If
  End Sub

  ''' <summary>
  ''' Inserts one row of column values into a CRM table and returns its new id (0 when none).
  ''' </summary>
  Private Function InsertRow(ByVal table As String, ByVal values As Dictionary(Of String, Object)) As Integer
    ' Copying the keys into a list fixes one order for both the column list and the numbered
    ' parameters, so column i always pairs with @p plus i. For keys {A, B} and table T the
    ' statement is "insert into T (A, B) values (@p0, @p1); select cast(scope_identity() as int)".
    ' Numbering the parameters means column names never have to be valid parameter names.
    Dim names As New List(Of String)(values.Keys)
    Dim sql As String = "insert into " & table & " (" & String.Join(", ", names) & ") values (" &
      String.Join(", ", Enumerable.Range(0, names.Count).Select(Function(i) "@p" & i)) & "); select cast(scope_identity() as int)"
    Dim command As New SqlCommand(sql, DatabaseConfig.LocalDBConnection)
    For i As Integer = 0 To names.Count - 1
      command.Parameters.AddWithValue("@p" & i, values(names(i)))
    Next
    ' Runs after every parameter exists, so it sees all of them, including those whose value came
    ' in as Nothing.
    DataAccessHelper.ReplaceNullParameters(command)
    ' ExecuteScalar returns the first column of the first result row, which here is the trailing
    ' select of scope_identity(): the identity made by this insert in this scope, returned as the
    ' new row's id.
    Return CInt(command.ExecuteScalar())
  End Function

  ''' <summary>Sets column values on the row of a CRM table whose id column holds id.</summary>
  Private Sub UpdateRow(ByVal table As String, ByVal idColumn As String, ByVal id As Integer, ByVal values As Dictionary(Of String, Object))
    Dim names As New List(Of String)(values.Keys)
    ' Numbered the same way as InsertRow, with the key as its own @id parameter that no @pN name
    ' can clash with: values {A, B}, table T and idColumn K give "update T set A = @p0, B = @p1
    ' where K = @id".
    Dim sql As String = "update " & table & " set " & String.Join(", ", Enumerable.Range(0, names.Count).Select(Function(i) names(i) & " = @p" & i)) & " where " & idColumn & " = @id"
    Dim command As New SqlCommand(sql, DatabaseConfig.LocalDBConnection)
    For i As Integer = 0 To names.Count - 1
      command.Parameters.AddWithValue("@p" & i, values(names(i)))
    Next
    command.Parameters.AddWithValue("@id", id)
    DataAccessHelper.ReplaceNullParameters(command)
    ' The affected row count is not checked: an id with no matching row changes nothing and raises
    ' nothing.
    command.ExecuteNonQuery()
  End Sub

  ''' <summary>Reads every row of a query into column dictionaries.</summary>
  Private Function ReadRows(ByVal command As SqlCommand) As List(Of Dictionary(Of String, Object))
    Dim rows As New List(Of Dictionary(Of String, Object))
    ' Using closes the reader even when a read or conversion throws, so no reader stays open on
    ' the shared connection.
    Using reader As SqlDataReader = command.ExecuteReader()
      While reader.Read()
        ' Keys ignore case, so callers can read row("Comp_Name") however the column is cased; when
        ' a query returns two columns of one name, the later assignment overwrites the earlier
        ' one.
        Dim row As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        For i As Integer = 0 To reader.FieldCount - 1
          ' DBNull becomes Nothing, which lets callers write If(row(x), default), and CStr of it
          ' stays Nothing.
          row(reader.GetName(i)) = If(reader.IsDBNull(i), Nothing, reader.GetValue(i))
        Next
        rows.Add(row)
      End While
    End Using
    Return rows
  End Function

  ''' <summary>
  ''' Holds one Address row rather than a company row: its Fields are Address columns, SaveAddress
  ''' inserts them and writes Address_Link rows, and the accessors read Addr_ columns. AccountRecord
  ''' uses it as its primary address.
  ''' </summary>
  Friend NotInheritable Class CompanyRecord
    Inherits DatabaseConfig.CrmContactRef

    ''' <summary>
    ''' The account whose RecordId goes into every Address_Link row; it must be saved before
    ''' SaveAddress.
    ''' </summary>
    Friend Account As AccountRecord
    ''' <summary>
    ''' Each contact in this list gets its own link row; FromExport starts it empty.
    ''' </summary>
    Friend Contacts As List(Of Contact2)
    Private mName As String
    Private mName2 As String
    Private mReference As String
    Private mPhone As String
    Private mFax As String
    Private mWebsite As String
    Private mEmail As String
    Private mType As String
    Private mStatus As String
    Private mCreatedBy As Integer
    Private mCreatedDate As Date
    Private mModifiedBy As Integer
    Private mModifiedDate As Date
    Private mLastContactDate As Date
    Private mSource As String

    ''' <summary>An unsaved address of the account, its columns from the exported address.</summary>
    Friend Shared Function FromExport(ByVal accountRec As AccountRecord, ByVal source As OpActToCRM.Address) As CompanyRecord
      Dim record As New CompanyRecord()
      record.Account = accountRec
      record.Contacts = New List(Of Contact2)()
      ' The exported properties become the record's Fields, and InsertRow uses their keys as
      ' column names, so every key must be an Address column.
      record.SetFields(source.entityProperties)
      Return record
    End Function

    ''' <summary>Saves the address and links it to its account and to each of its contacts.</summary>
    Friend Sub SaveAddress()
      ' Every Fields entry is sent as one column of a single insert.
      Dim newId As Integer = InsertRow("Address", Fields())
      ' An id of 0 counts as a failed save, and nothing is linked.
      If newId = 0 Then Throw New FatalException("The address was not saved.")
      ' Stored before the links so LinkPrimaryContactAndAddress can later point the account at
      ' this row through RecordId.
      SetRecordId(newId)
      ' If(Contacts, ...) lets a record whose list was never set save without person links. Each
      ' contact present gets one row with the address, account and person ids, so each contact
      ' must already be saved.
      For Each contact As Contact2 In If(Contacts, New List(Of Contact2))
        InsertRow("Address_Link", New Dictionary(Of String, Object) From {{"AdLi_AddressId", newId}, {"AdLi_CompanyID", Account.RecordId}, {"AdLi_PersonID", contact.RecordId}})
      Next
      ' With no contacts the address still gets one row linking it to the account alone: 2
      ' contacts give 2 rows, 0 contacts give 1.
      If Contacts Is Nothing OrElse Contacts.Count = 0 Then
        InsertRow("Address_Link", New Dictionary(Of String, Object) From {{"AdLi_AddressId", newId}, {"AdLi_CompanyID", Account.RecordId}})
      End If
    End Sub

    Private Function Part(ByVal column As String) As String
      Dim value As Object = Nothing
      ' A missing column and a column holding Nothing both give the empty string; other values go
      ' through CStr, so a number comes back as its text.
      If Fields().TryGetValue(column, value) AndAlso value IsNot Nothing Then Return CStr(value)
      Return String.Empty
    End Function
    ''' <summary>
    ''' Each accessor reads one Addr_ column through Part, so they all return "" rather than
    ''' Nothing.
    ''' </summary>
    Friend Function address1() As String
      Return Part("Addr_Address1")
    End Function
    Friend Function address2() As String
      Return Part("Addr_Address2")
    End Function
    Friend Function address3() As String
      Return Part("Addr_Address3")
    End Function
    Friend Function address4() As String
      Return Part("Addr_Address4")
    End Function
    Friend Function address5() As String
      Return Part("Addr_Address5")
    End Function
    Friend Function city() As String
      Return Part("Addr_City")
    End Function
    ''' <summary>
    ''' county reads the Addr_State column.
    ''' </summary>
    Friend Function county() As String
      Return Part("Addr_State")
    End Function
    Friend Function postCode() As String
      Return Part("Addr_PostCode")
    End Function
  End Class

  ''' <summary>
  ''' One opportunity built from an export, with its account, contact and quotes; UpsertOpportunity
  ''' inserts it with both parents' ids.
  ''' </summary>
  Friend NotInheritable Class OpportunityRecord
    Inherits DatabaseConfig.CrmContactRef

    Friend Account As AccountRecord
    Friend Contact As Contact2
    Friend Quotes As List(Of QuoteRecord)

    ''' <summary>
    ''' Builds the opportunity and its whole quote tree in memory; nothing is written until the Save
    ''' methods run. The result is typed Object, so callers cast it back, as this method does for
    ''' the quotes.
    ''' </summary>
    Friend Shared Function CreateOpportunityRecord(ByRef accountRec As AccountRecord, ByRef contactRec As Contact2, ByVal source As OpActToCRM.Opportunity, ByVal idMap As Dictionary(Of String, Integer)) As Object
      Dim record As OpportunityRecord = New OpportunityRecord()
      record.Contact = contactRec
      record.Account = accountRec
      record.SetFields(source.entityProperties)
      ' The record manager is mapped to a CRM id through idMap once, and that one id is written
      ' under the two columns below.
      Dim linkedId As Integer = OpActToCRM.LookupId(idMap, source.recordManager)
      record.Fields.Add(StringLookup.Lookup(-1251914796), linkedId)
      record.Fields.Add(StringLookup.Lookup(-1251914802), linkedId)
      ' A third column always gets the constant 1, as in the quote and line-item factories.
      record.Fields.Add(StringLookup.Lookup(-1251914843), 1)
      record.Quotes = New List(Of QuoteRecord)()
      Dim quoteRec As QuoteRecord
      Dim total As Decimal
      ' Each quote gets a back-reference to this opportunity, which UpsertQuote reads for its
      ' parent id, so the opportunity must be saved before its quotes.
      For Each item As OpActToCRM.Quote In source.linkedQuotes
        quoteRec = CType(QuoteRecord.CreateQuoteRecord(item, idMap), QuoteRecord)
        quoteRec.Opportunity = record
        record.Quotes.Add(quoteRec)
      Next
      ' The total column is added only when there is at least one quote. It sums one column of
      ' each quote, so quotes of 100 and 250.50 give 350.50; with no quotes the column is absent
      ' rather than 0.
      If record.Quotes.Count > 0 Then
        total = 0
        For Each existing As QuoteRecord In record.Quotes
          total = CDec(total + existing.Fields()(StringLookup.Lookup(-1251759715)))
        Next
        record.Fields.Add(StringLookup.Lookup(-1251914864), total)
      End If
      Return record
    End Function

    ''' <summary>
    ''' RecordId must be set first, and only the first row of the query is read.
    ''' </summary>
    Friend Sub LoadOpportunity()
      Dim command As SqlCommand = New SqlCommand(StringLookup.Lookup(-1251914871), DatabaseConfig.LocalDBConnection)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251915210), RecordId)
      Dim reader As SqlDataReader = command.ExecuteReader()
      ' Reset after each new reader and before its first ReadFieldValue, the pattern every load
      ' method in this module follows.
      DataAccessHelper.ResetOrdinalCache()
      Try
      If reader.Read() Then
        Dim row As IDataRecord = reader
        ' Each column is read with the type given here and added to Fields; the row's other
        ' columns are ignored.
        Fields.Add(StringLookup.Lookup(-1251915224), DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251915224), GetType(Integer)))
        Fields.Add(StringLookup.Lookup(-1251915261), DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251915261), GetType(Integer)))
        Fields.Add(StringLookup.Lookup(-1251915289), DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251915289), GetType(Integer)))
        Fields.Add(StringLookup.Lookup(-1251914796), DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914796), GetType(Integer)))
        Fields.Add(StringLookup.Lookup(-1251759296), DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251759296), GetType(Integer)))
        Fields.Add(StringLookup.Lookup(-1251759456), DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251759456), GetType(String)))
        Fields.Add(StringLookup.Lookup(-1251759263), DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251759263), GetType(String)))
        Fields.Add(StringLookup.Lookup(-1251915304), DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251915304), GetType(String)))
        Fields.Add(StringLookup.Lookup(-1251915339), DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251915339), GetType(String)))
        Fields.Add(StringLookup.Lookup(-1251915353), DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251915353), GetType(String)))
        Fields.Add(StringLookup.Lookup(-1251915369), DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251915369), GetType(String)))
        Fields.Add(StringLookup.Lookup(-1251915380), DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251915380), GetType(DateTime)))
        Fields.Add(StringLookup.Lookup(-1251915394), DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251915394), GetType(DateTime)))
        Fields.Add(StringLookup.Lookup(-1251759146), DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251759146), GetType(String)))
        Fields.Add(StringLookup.Lookup(-1251759279), DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251759279), GetType(String)))
        Fields.Add(StringLookup.Lookup(-1251759297), DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251759297), GetType(Decimal)))
        Fields.Add(StringLookup.Lookup(-1251915416), DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251915416), GetType(Integer)))
        Fields.Add(StringLookup.Lookup(-1251759317), DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251759317), GetType(String)))
        Fields.Add(StringLookup.Lookup(-1251915449), DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251915449), GetType(DateTime)))
        Fields.Add(StringLookup.Lookup(-1251914802), DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914802), GetType(Integer)))
        Fields.Add(StringLookup.Lookup(-1251759224), DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251759224), GetType(DateTime)))
        Fields.Add(StringLookup.Lookup(-1251914843), DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914843), GetType(Integer)))
        Fields.Add(StringLookup.Lookup(-1251915460), DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251915460), GetType(DateTime)))
        ' Marked loaded only after every column has been read.
        SetLoaded(True)
      Else
        ' No row for the id raises FatalException carrying that id; the Finally still closes the
        ' reader.
        Throw New FatalException(StringLookup.Lookup(-1251915499) & CStr(RecordId))
      End If
      Finally
        reader.Close()
      End Try
    End Sub

    ''' <summary>
    ''' Both names reach the same insert; nothing here updates an existing row.
    ''' </summary>
    Friend Sub SaveOpportunity()
      UpsertOpportunity()
    End Sub

    ''' <summary>
    ''' Builds one insert from the current Fields plus the account and contact ids. Each key adds a
    ''' column fragment and a value fragment built from the same prefix that names its parameter
    ''' below, so placeholder and parameter always agree, whatever order the keys come in.
    ''' </summary>
    Friend Sub UpsertOpportunity()
      Dim sql As String = String.Empty
      Dim columns As String = StringLookup.Lookup(-1251915537)
      Dim values As String = StringLookup.Lookup(-1251891531)
      Dim command As SqlCommand
      Dim newId As Integer
      For Each key As String In Fields.Keys
        columns = columns & StringLookup.Lookup(-1251501199) & key & StringLookup.Lookup(-1251891548)
        values = values & StringLookup.Lookup(-1251891538) & key & StringLookup.Lookup(-1251475760)
      Next
      columns &= StringLookup.Lookup(-1251915575)
      values &= StringLookup.Lookup(-1251915641)
      sql = columns & values & StringLookup.Lookup(-1251891562)
      ' The same trailing fragment is appended to every insert in this module whose new id is then
      ' read with ExecuteScalar.
      sql &= StringLookup.Lookup(-1251890455)
      command = New SqlCommand(sql, DatabaseConfig.LocalDBConnection)
      For Each key As String In Fields.Keys
        command.Parameters.AddWithValue(StringLookup.Lookup(-1251891538) & key, Fields()(key))
      Next
      ' The two parent ids are added after the loop under fixed names, so Account and Contact must
      ' both be set and saved; a Nothing one throws before the insert runs.
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251915693), Account.RecordId)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251915722), Contact.RecordId)
      DataAccessHelper.ReplaceNullParameters(command)
      Try
        ' The rethrow passes any database error on unchanged.
        newId = CInt(command.ExecuteScalar())
      Catch ex As Exception
        Throw
      End Try
      ' An id of 0 counts as failure; otherwise the id becomes RecordId, which the quotes read as
      ' their parent.
      If newId = 0 Then
        Throw New FatalException(StringLookup.Lookup(-1251891559))
      End If
      SetRecordId(newId)
    End Sub
  End Class

  Friend NotInheritable Class SpareRecord
  End Class

  ''' <summary>
  ''' One person. The columns InsertContact and the customer builder use live in typed properties,
  ''' while Fields holds extra columns such as a middle name or everything read by
  ''' LoadDetails(True).
  ''' </summary>
  Friend NotInheritable Class Contact2
    Inherits DatabaseConfig.CrmContactRef

    ''' <summary>
    ''' Needed by InsertContact for the account id, the primary address id and the name fallbacks.
    ''' </summary>
    Friend Account As AccountRecord
    Private mCompany As CompanyRecord
    Private mId As Integer
    Private mFirstName As String
    Private mLastName As String
    Private mEmail As String
    Private mTitle As String
    Private mRank As Integer
    Private mCreatedDate As Date
    Private mStatus As Integer
    Private mModifiedDate As Date
    Private mLastContactDate As Date
    Private mPriority As Integer
    Private mSource As String
    Private mNotes As List(Of ContactNote)
    Private mDetails As List(Of ContactDetail)
    Private mAssignments As List(Of ContactAssignment)

    ' The contact's names and details under the names the customer builder uses.
    Friend Function first_Name() As String
      Return FirstName
    End Function
    Friend Function middle_Name() As String
      ' Read from Fields, not a property, so it is Nothing until a load or factory puts
      ' Pers_MiddleName there.
      If Fields().ContainsKey("Pers_MiddleName") Then Return CStr(Fields()("Pers_MiddleName"))
      Return Nothing
    End Function
    Friend Function last_Name() As String
      Return LastName
    End Function
    Friend Function getEmailAddressViaLabel(ByVal label As String) As String
      ' With no Details the Email property is the fallback, Nothing becoming "". Once Details are
      ' set, only a detail whose Kind equals the label counts, and no match gives "".
      If Details Is Nothing Then Return If(Email, String.Empty)
      Return FindDetailValue(label)
    End Function
    Friend Function getTelephoneNumberViaLabel(ByVal label As String) As String
      ' Telephones have no property fallback: without Details the answer is "".
      If Details Is Nothing Then Return String.Empty
      Return FindDetailValue(label)
    End Function

    ''' <summary>
    ''' Shared by all contacts. LoadKnownContacts fills both collections once, on the first
    ''' IsKnownContact; only it sets them, and nothing in the class clears them.
    ''' </summary>
    Private Shared s_contactsLoaded As Boolean = False
    Private Shared s_contacts As List(Of Contact2) = Nothing
    Private Shared s_contactsBySource As Dictionary(Of String, Contact2) = Nothing

    Friend Property Company As CompanyRecord
      Get
        Return mCompany
      End Get
      Set(ByVal value As CompanyRecord)
        mCompany = value
      End Set
    End Property

    ''' <summary>
    ''' Separate from RecordId: CreateFromPerson puts the idMap user id here and InsertContact sends
    ''' it as a column, while RecordId is the row id the insert returns.
    ''' </summary>
    Friend Property Id As Integer
      Get
        Return mId
      End Get
      Set(ByVal value As Integer)
        mId = value
      End Set
    End Property

    Friend Property FirstName As String
      Get
        Return mFirstName
      End Get
      Set(ByVal value As String)
        mFirstName = value
      End Set
    End Property

    Friend Property LastName As String
      Get
        Return mLastName
      End Get
      Set(ByVal value As String)
        mLastName = value
      End Set
    End Property

    Friend Property Email As String
      Get
        Return mEmail
      End Get
      Set(ByVal value As String)
        mEmail = value
      End Set
    End Property

    Friend Property Title As String
      Get
        Return mTitle
      End Get
      Set(ByVal value As String)
        mTitle = value
      End Set
    End Property

    Friend Property Rank As Integer
      Get
        Return mRank
      End Get
      Set(ByVal value As Integer)
        mRank = value
      End Set
    End Property

    Friend Property CreatedDate As Date
      Get
        Return mCreatedDate
      End Get
      Set(ByVal value As Date)
        mCreatedDate = value
      End Set
    End Property

    Friend Property Status As Integer
      Get
        Return mStatus
      End Get
      Set(ByVal value As Integer)
        mStatus = value
      End Set
    End Property

    Friend Property ModifiedDate As Date
      Get
        Return mModifiedDate
      End Get
      Set(ByVal value As Date)
        mModifiedDate = value
      End Set
    End Property

    Friend Property LastContactDate As Date
      Get
        Return mLastContactDate
      End Get
      Set(ByVal value As Date)
        mLastContactDate = value
      End Set
    End Property

    Friend Property Priority As Integer
      Get
        Return mPriority
      End Get
      Set(ByVal value As Integer)
        mPriority = value
      End Set
    End Property

    Friend Property Source As String
      Get
        Return mSource
      End Get
      Set(ByVal value As String)
        mSource = value
      End Set
    End Property

    Friend Property Notes As List(Of ContactNote)
      Get
        Return mNotes
      End Get
      Set(ByVal value As List(Of ContactNote))
        mNotes = value
      End Set
    End Property

    Friend Property Details As List(Of ContactDetail)
      Get
        Return mDetails
      End Get
      Set(ByVal value As List(Of ContactDetail))
        mDetails = value
      End Set
    End Property

    Friend Property Assignments As List(Of ContactAssignment)
      Get
        Return mAssignments
      End Get
      Set(ByVal value As List(Of ContactAssignment))
        mAssignments = value
      End Set
    End Property

    ''' <summary>
    ''' Builds an unsaved contact from one exported person, with a detail for each present value and
    ''' at most one note; all dates are Now.
    ''' </summary>
    Friend Shared Function CreateFromPerson(ByRef accountRec As AccountRecord, ByVal actPerson As OpActToCRM.Person, ByVal idMap As Dictionary(Of String, Integer)) As Object
      Dim linkedId As Integer = OpActToCRM.LookupId(idMap, actPerson.recordManager)
      Dim contact As Contact2 = New Contact2()
      contact.Account = accountRec
      contact.Id = linkedId
      contact.LastName = CStr(actPerson.entityProperties(StringLookup.Lookup(-1251915734)))
      ' Title starts as a fixed marker that InsertContact compares and turns back into Nothing, so
      ' a contact built here is inserted with no title unless Title is changed first.
      contact.Title = StringLookup.Lookup(-1251545511)
      contact.Email = CStr(actPerson.entityProperties(StringLookup.Lookup(-1251915775)))
      contact.FirstName = CStr(actPerson.entityProperties(StringLookup.Lookup(-1251913731)))
      ' Rank and Status both get the current user's id and Priority the configured default;
      ' InsertContact and InsertAccountLink send these as they are.
      contact.Rank = DatabaseConfig.CurrentUserId()
      contact.CreatedDate = Now
      contact.Status = DatabaseConfig.CurrentUserId()
      contact.ModifiedDate = Now
      contact.LastContactDate = Now
      contact.Priority = DatabaseConfig.DefaultPriority()
      ' Unlike the CStr reads above, ToString needs a value: a person whose source property is
      ' Nothing raises NullReferenceException here.
      contact.Source = actPerson.entityProperties(StringLookup.Lookup(-1251748379)).ToString()
      contact.Details = New List(Of ContactDetail)()
      ' A detail is added only for each property that is present, so Details may end up empty but
      ' is never Nothing.
      If actPerson.entityProperties(StringLookup.Lookup(-1251913748)) IsNot Nothing Then
        contact.Details.Add(CreateDetail(accountRec, contact, CStr(actPerson.entityProperties(StringLookup.Lookup(-1251913748))), StringLookup.Lookup(-1251696700)))
      End If
      If actPerson.entityProperties(StringLookup.Lookup(-1251913761)) IsNot Nothing Then
        Dim phone As String = CStr(actPerson.entityProperties(StringLookup.Lookup(-1251913761)))
        ' When the second property is present it is appended after the separator that
        ' FindDetailValue and InsertContact also use, and Trim removes spaces at the ends of the
        ' joined text.
        If actPerson.entityProperties(StringLookup.Lookup(-1251913780)) IsNot Nothing Then
          phone = CStr(phone & (StringLookup.Lookup(-1251479249) & actPerson.entityProperties(StringLookup.Lookup(-1251913780))))
        End If
        contact.Details.Add(CreateDetail(accountRec, contact, phone.Trim(), StringLookup.Lookup(-1251480011)))
      End If
      If actPerson.entityProperties(StringLookup.Lookup(-1251913820)) IsNot Nothing Then
        contact.Details.Add(CreateDetail(accountRec, contact, CStr(actPerson.entityProperties(StringLookup.Lookup(-1251913820))), StringLookup.Lookup(-1251913827)))
      End If
      contact.Notes = New List(Of ContactNote)()
      ' The note has no Account, so SaveNote writes only the person's note unless AttachToAccount
      ' is called first. Sequence and Flags carry the current user's id, which SaveNote writes as
      ' creator and updater.
      If actPerson.entityProperties(StringLookup.Lookup(-1251913856)) IsNot Nothing Then
        Dim note As ContactNote = New ContactNote()
        note.Account = Nothing
        note.Contact = contact
        note.Sequence = DatabaseConfig.CurrentUserId()
        note.CreatedDate = Now
        note.Flags = DatabaseConfig.CurrentUserId()
        note.ModifiedDate = Now
        note.ExpiryDate = Now
        note.Kind = StringLookup.Lookup(-1251696700)
        contact.Notes.Add(note)
        ' Setting Text after Add still reaches the note, because the list holds the same object.
        note.Text = CStr(actPerson.entityProperties(StringLookup.Lookup(-1251913856)))
      End If
      Return contact
    End Function

    ''' <summary>
    ''' Every detail gets the account and contact it will be linked to, and the current user id as
    ''' Sequence and Flags; Prefix and Salutation stay Nothing.
    ''' </summary>
    Private Shared Function CreateDetail(ByRef accountRec As AccountRecord, ByRef contactRec As Contact2, ByVal detailValue As String, ByVal detailKind As String) As ContactDetail
      Dim detail As ContactDetail = New ContactDetail()
      detail.Account = accountRec
      detail.Contact = contactRec
      detail.Value = detailValue
      detail.Kind = detailKind
      detail.Sequence = DatabaseConfig.CurrentUserId()
      detail.CreatedDate = Now
      detail.Flags = DatabaseConfig.CurrentUserId()
      detail.ModifiedDate = Now
      detail.ExpiryDate = Now
      Return detail
    End Function

    ''' <summary>
    ''' Reads the contact's own row by RecordId, then its notes and details. loadAll picks the wider
    ''' query, copies every column into Fields and also loads the histories.
    ''' </summary>
    Friend Sub LoadDetails(ByVal loadAll As Boolean)
      Dim row As IDataRecord
      Dim reader As SqlDataReader = Nothing
      Try
        Dim i As Integer
        Dim sql As String
        If loadAll Then
          sql = StringLookup.Lookup(-1251913869)
        Else
          sql = StringLookup.Lookup(-1251913951)
        End If
        Dim command As SqlCommand = New SqlCommand(sql, DatabaseConfig.LocalDBConnection)
        command.Parameters.AddWithValue(StringLookup.Lookup(-1251914144), RecordId)
        reader = command.ExecuteReader()
        DataAccessHelper.ResetOrdinalCache()
        If reader.Read() Then
          row = reader
          ' The named columns go into the typed properties under the types given; with loadAll the
          ' same values also land in Fields below.
          FirstName = CStr(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914145), GetType(String)))
          LastName = CStr(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914162), GetType(String)))
          Email = CStr(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914203), GetType(String)))
          Title = CStr(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914223), GetType(String)))
          Rank = CInt(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914225), GetType(Integer)))
          CreatedDate = CDate(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914246), GetType(DateTime)))
          Status = CInt(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914285), GetType(Integer)))
          ModifiedDate = CDate(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914290), GetType(DateTime)))
          LastContactDate = CDate(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914329), GetType(DateTime)))
          Priority = CInt(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914350), GetType(Integer)))
          If loadAll Then
            ' A fresh dictionary replaces Fields so the Add calls below cannot hit keys left by an
            ' earlier load or factory.
            SetFields(New Dictionary(Of String, Object)())
            Dim fieldName As String
            For i = 0 To row.FieldCount - 1
              fieldName = row.GetName(i)
              ' Each column keeps the type the reader reports, so an int column is read as
              ' Integer.
              Dim fieldType As Type = row.GetFieldType(i)
              Fields.Add(fieldName, DataAccessHelper.ReadFieldValue(reader, row, fieldName, fieldType))
            Next
          End If
          SetLoaded(True)
        Else
          ' No row raises FatalException with the id. The Finally closes the reader on every path
          ' and checks for Nothing because ExecuteReader itself may have thrown.
          Throw New FatalException(StringLookup.Lookup(-1251914353) & CStr(RecordId))
        End If
      Catch ex As Exception
        Throw
      Finally
        If reader IsNot Nothing Then
          reader.Close()
        End If
      End Try
      ' Both loaders raise FatalException when the contact has none. With loadAll that counts as
      ' an empty result and the property keeps what it held before; a plain load passes the
      ' exception on.
      Try
        Notes = ContactNote.LoadByContactType(StringLookup.Lookup(-1251760769), RecordId)
      Catch ex As FatalException
        If Not loadAll Then
          Throw
        End If
      End Try
      Try
        Details = ContactDetail.LoadByContactType(StringLookup.Lookup(-1251760769), RecordId)
      Catch ex As FatalException
        If Not loadAll Then
          Throw
        End If
      End Try
      If loadAll Then
        ' LoadForContact returns an empty list instead of raising, so it needs no catch.
        Assignments = ContactAssignment.LoadForContact(RecordId)
      End If
    End Sub

    ''' <summary>
    ''' Reads every contact linked to the account. Each gets RecordId and the typed properties but
    ''' nothing in Fields, and is not marked loaded.
    ''' </summary>
    Friend Shared Function LoadAllForAccount(ByVal accountRec As AccountRecord) As List(Of Contact2)
      Dim contacts As List(Of Contact2) = New List(Of Contact2)()
      Dim command As SqlCommand = New SqlCommand(StringLookup.Lookup(-1251914406), DatabaseConfig.LocalDBConnection)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251885793), accountRec.RecordId)
      Dim reader As SqlDataReader = command.ExecuteReader()
      DataAccessHelper.ResetOrdinalCache()
      Try
      While reader.Read()
        Dim row As IDataRecord = reader
        Dim contact As Contact2 = New Contact2()
        contact.SetRecordId(CInt(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914713), GetType(Integer))))
        contact.FirstName = CStr(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914145), GetType(String)))
        contact.LastName = CStr(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914162), GetType(String)))
        contact.Email = CStr(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914203), GetType(String)))
        contact.Title = CStr(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914223), GetType(String)))
        contact.Rank = CInt(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914225), GetType(Integer)))
        contact.CreatedDate = CDate(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914246), GetType(DateTime)))
        contact.Status = CInt(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914285), GetType(Integer)))
        contact.ModifiedDate = CDate(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914290), GetType(DateTime)))
        contact.LastContactDate = CDate(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914329), GetType(DateTime)))
        contact.Priority = CInt(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914350), GetType(Integer)))
        contact.Account = accountRec
        contacts.Add(contact)
      End While
      Finally
        ' The reader is closed before the empty check, so the exception below leaves no reader
        ' open.
        reader.Close()
      End Try
      ' No contacts raises FatalException with the account id; customerDetails relies on this to
      ' fall back to a blank contact.
      If contacts.Count = 0 Then
        Throw New FatalException(StringLookup.Lookup(-1251914733) & CStr(accountRec.RecordId))
      End If
      Return contacts
    End Function

    ''' <summary>
    ''' Notes must already be set, by CreateFromPerson or LoadDetails; an empty list gives "".
    ''' </summary>
    Friend Function FirstNoteText(ByVal noteKind As String) As String
      Dim text As String = String.Empty
      If Notes.Count > 0 Then
        text = Notes(0).Text
      End If
      Return text
    End Function

    ''' <summary>
    ''' Takes the first detail whose Kind equals detailKind and stops. Each part is trimmed, then
    ''' Salutation and Prefix are put in front, so the result reads Prefix, Salutation, Value joined
    ''' by the separator. Prefix " 44", Salutation "20 " and Value "7946 0000" give 44, separator,
    ''' 20, separator, 7946 0000. Empty parts are left out with their separator, and no match gives
    ''' "".
    ''' </summary>
    Friend Function FindDetailValue(ByVal detailKind As String) As String
      Dim result As String = String.Empty
      For Each detail As ContactDetail In Details
        If detail.Kind = detailKind Then
          result = detail.Value.Trim()
          If detail.Salutation.Trim() <> String.Empty Then
            result = detail.Salutation.Trim() & StringLookup.Lookup(-1251479249) & result
          End If
          If detail.Prefix.Trim() <> String.Empty Then
            result = detail.Prefix.Trim() & StringLookup.Lookup(-1251479249) & result
          End If
          Exit For
        End If
      Next
      Return result
    End Function

    ''' <summary>
    ''' Only inserts; there is no update path for an existing contact.
    ''' </summary>
    Friend Sub SaveContact()
      InsertContact()
    End Sub

    Friend Sub InsertContact()
      Dim sql As String = StringLookup.Lookup(-1251916831)
      sql &= StringLookup.Lookup(-1251890455)
      Dim command As SqlCommand
      Dim newId As Integer
      ' Fills whichever of Email and LastName is Nothing. Both Nothing: if the account name holds
      ' the separator with at least one character after its first occurrence, the text before it
      ' becomes LastName and the text from one character past it becomes Email. Otherwise LastName
      ' takes the fixed default and Email the whole account name. Only Email Nothing: Email takes
      ' that same default. Only LastName Nothing: LastName takes it.
      If Email Is Nothing Then
        If LastName Is Nothing Then
          ' The length test rejects a separator in last place: a 10-character name with the
          ' separator at index 9 gives 10 > 10, which is false, so the default branch runs.
          If Account.Name.Contains(StringLookup.Lookup(-1251479249)) AndAlso Account.Name.Length > Account.Name.IndexOf(StringLookup.Lookup(-1251479249)) + 1 Then
            Dim splitAt As Integer = Account.Name.IndexOf(StringLookup.Lookup(-1251479249))
            LastName = Account.Name.Substring(0, splitAt)
            Email = Account.Name.Substring(splitAt + 1)
          Else
            LastName = StringLookup.Lookup(-1251917148)
            Email = Account.Name
          End If
        Else
          Email = StringLookup.Lookup(-1251917148)
        End If
      ElseIf LastName Is Nothing Then
        LastName = StringLookup.Lookup(-1251917148)
      End If
      If Title IsNot Nothing And Title = StringLookup.Lookup(-1251545511) Then
        Title = Nothing
      End If
      ' After the branches above, LastName and Email are both set (Account.Name must not be
      ' Nothing), so only FirstName and Title need a Nothing check. The limits are FirstName 50,
      ' LastName 30, Title 30 and Email 40, each logged as a warning before cutting; a
      ' 45-character email keeps its first 40.
      If FirstName IsNot Nothing AndAlso FirstName.Length > 50 Then
        Logger.WriteLog(Logger.LogLevel.WARNING, StringLookup.Lookup(-1251917142) & FirstName & StringLookup.Lookup(-1251917160), 0, 0, 0)
        FirstName = FirstName.Substring(0, 50)
      End If
      If LastName.Length > 30 Then
        Logger.WriteLog(Logger.LogLevel.WARNING, StringLookup.Lookup(-1251917211) & LastName & StringLookup.Lookup(-1251890632), 0, 0, 0)
        LastName = LastName.Substring(0, 30)
      End If
      If Title IsNot Nothing AndAlso Title.Length > 30 Then
        Logger.WriteLog(Logger.LogLevel.WARNING, StringLookup.Lookup(-1251917226) & Title & StringLookup.Lookup(-1251890632), 0, 0, 0)
        Title = Title.Substring(0, 30)
      End If
      If Email.Length > 40 Then
        Logger.WriteLog(Logger.LogLevel.WARNING, StringLookup.Lookup(-1251917246) & Email & StringLookup.Lookup(-1251890516), 0, 0, 0)
        Email = Email.Substring(0, 40)
      End If
      command = New SqlCommand(sql, DatabaseConfig.LocalDBConnection)
      ' Account and Account.Company must both be saved, since their RecordIds go into the insert;
      ' Id is the mapped user id, not this row's id.
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251917252), Account.RecordId)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251917270), Account.Company.RecordId)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251917303), Id)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251917341), LastName)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251917346), Title)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251917388), Email)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251917408), FirstName)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251917422), Rank)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251917431), CreatedDate)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251917466), Status)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251917475), ModifiedDate)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251917494), LastContactDate)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251917535), Priority)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251917550), Source)
      DataAccessHelper.ReplaceNullParameters(command)
      Try
        newId = CInt(command.ExecuteScalar())
      Catch ex As Exception
        Throw
      End Try
      ' An id of 0 raises FatalException before any link is written.
      If newId = 0 Then
        Throw New FatalException(StringLookup.Lookup(-1251917555))
      End If
      ' RecordId must be stored before InsertAccountLink, which sends it as the person's id.
      SetRecordId(newId)
      InsertAccountLink()
    End Sub

    ''' <summary>
    ''' Writes the row linking this contact to its account, with the contact's rank, status and
    ''' dates. A 0 from ExecuteScalar raises FatalException, and the link id is not kept.
    ''' </summary>
    Private Sub InsertAccountLink()
      Dim sql As String = StringLookup.Lookup(-1251917607)
      sql &= StringLookup.Lookup(-1251890455)
      Dim command As SqlCommand = New SqlCommand(sql, DatabaseConfig.LocalDBConnection)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251917809), RecordId)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251915782), Account.RecordId)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251915824), Rank)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251915826), CreatedDate)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251915866), Status)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251915876), ModifiedDate)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251915916), LastContactDate)
      DataAccessHelper.ReplaceNullParameters(command)
      Dim linkId As Integer
      Try
        linkId = CInt(command.ExecuteScalar())
      Catch ex As Exception
        Throw
      End Try
      If linkId = 0 Then
        Throw New FatalException(StringLookup.Lookup(-1251915934))
      End If
    End Sub

    ''' <summary>
    ''' Needs Company set and saved, because its RecordId goes into the statement with this
    ''' contact's; the affected row count is not checked.
    ''' </summary>
    Friend Sub RemoveContact()
      Dim command As SqlCommand = New SqlCommand(StringLookup.Lookup(-1251915995), DatabaseConfig.LocalDBConnection)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251917270), Me.Company.RecordId)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251916081), RecordId)
      command.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' The Guid is formatted the default way, 36 characters of lower-case hex digits and hyphens
    ''' with no braces. It is looked up with the dictionary's case-sensitive comparer, so it matches
    ''' only Source values stored in exactly that form.
    ''' </summary>
    Friend Shared Function IsKnownContact(ByVal contactGuid As Guid) As Boolean
      If Not s_contactsLoaded Then
        LoadKnownContacts()
      End If
      Return s_contactsBySource.ContainsKey(contactGuid.ToString())
    End Function

    ''' <summary>
    ''' Rebuilds both collections from one query of ids and sources; the contacts are marked not
    ''' loaded because only those two columns are read.
    ''' </summary>
    Private Shared Sub LoadKnownContacts()
      s_contacts = New List(Of Contact2)()
      s_contactsBySource = New Dictionary(Of String, Contact2)()
      Dim sql As String = StringLookup.Lookup(-1251916097)
      sql &= StringLookup.Lookup(-1251916189)
      Dim reader As SqlDataReader = DataAccessHelper.ExecuteReaderFor(DatabaseConfig.LocalDBConnection, sql)
      DataAccessHelper.ResetOrdinalCache()
      Try
      While reader.Read()
        Dim row As IDataRecord = reader
        Dim contact As Contact2 = New Contact2()
        contact.SetRecordId(CInt(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251914713), GetType(Integer))))
        contact.Source = CStr(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251748379), GetType(String)))
        contact.SetLoaded(False)
        s_contacts.Add(contact)
        Try
          ' A duplicate Source, or a Nothing one (ArgumentNullException derives from
          ' ArgumentException), is kept in s_contacts but not in the map, where the first contact
          ' with that source stays.
          s_contactsBySource.Add(contact.Source, contact)
        Catch ex As ArgumentException
          If Debugger.IsAttached Then
            Debugger.Break()
          End If
        End Try
      End While
      Finally
        reader.Close()
      End Try
      ' Set only after the reader is closed; if reading throws, the flag stays False and the next
      ' IsKnownContact rebuilds everything.
      s_contactsLoaded = True
    End Sub
  End Class

  Partial Friend NotInheritable Class ContactAssignment
    Inherits DatabaseConfig.CrmContactRef

    ''' <summary>
    ''' The record holds one Communication row. Its account and contact supply the ids
    ''' SaveCommunication writes into Comm_Link, so both must be saved first.
    ''' </summary>
    Friend Account As AccountRecord
    Friend Contact As Contact2
    Private mRole As String

    Friend Property Role As String
      Get
        Return mRole
      End Get
      Set(ByVal value As String)
        mRole = value
      End Set
    End Property

    ''' <summary>An unsaved history of the contact, its columns from the exported communication.</summary>
    Friend Shared Function FromExport(ByVal accountRec As AccountRecord, ByVal contactRec As Contact2, ByVal source As OpActToCRM.Communication, ByVal idMap As Dictionary(Of String, Integer)) As ContactAssignment
      Dim record As New ContactAssignment()
      record.Account = accountRec
      record.Contact = contactRec
      record.SetFields(source.entityProperties)
      ' The indexer replaces any creator the export supplied with the mapped CRM user id.
      record.Fields()("Comm_CreatedBy") = OpActToCRM.LookupId(idMap, source.recordManager)
      Return record
    End Function

    ''' <summary>Saves the history and links it to its contact and account.</summary>
    Friend Sub SaveCommunication()
      ' Inserts every Fields column into Communication, then one Comm_Link row carrying the new id
      ' with the person and company ids.
      Dim newId As Integer = InsertRow("Communication", Fields())
      If newId = 0 Then Throw New FatalException("The history was not saved.")
      SetRecordId(newId)
      InsertRow("Comm_Link", New Dictionary(Of String, Object) From {{"CmLi_Comm_CommunicationId", newId}, {"CmLi_Comm_PersonId", Contact.RecordId}, {"CmLi_Comm_CompanyId", Account.RecordId}})
    End Sub

    ''' <summary>The contact's histories, with every column read into Fields.</summary>
    Friend Shared Function LoadForContact(ByVal contactId As Integer) As List(Of ContactAssignment)
      ' Reads every column of each Communication linked to the person. SetFields gives the record
      ' the whole row and its id comes from Comm_CommunicationId; no rows give an empty list, not
      ' an exception.
      Dim command As New SqlCommand("select c.* from Communication c join Comm_Link l on l.CmLi_Comm_CommunicationId = c.Comm_CommunicationId where l.CmLi_Comm_PersonId = @person", DatabaseConfig.LocalDBConnection)
      command.Parameters.AddWithValue("@person", contactId)
      Dim result As New List(Of ContactAssignment)
      For Each row In ReadRows(command)
        Dim record As New ContactAssignment()
        record.SetFields(row)
        record.SetRecordId(CInt(row("Comm_CommunicationId")))
        record.SetLoaded(True)
        result.Add(record)
      Next
      Return result
    End Function

    Public Sub New()
      Me.Role = Nothing
    End Sub
  End Class

  ''' <summary>
  ''' One typed contact value (Kind and Value, with optional Prefix and Salutation) that belongs to
  ''' an account and a contact; UpsertDetail inserts it, and two link rows tie it to both.
  ''' </summary>
  Friend NotInheritable Class ContactDetail
    Inherits DatabaseConfig.CrmContactRef

    Private mAccount As AccountRecord
    Private mContact As Contact2
    Private mKind As String
    Private mPrefix As String
    Private mSalutation As String
    Private mValue As String
    Private mSequence As Integer
    Private mCreatedDate As Date
    Private mFlags As Integer
    Private mModifiedDate As Date
    Private mExpiryDate As Date

    Friend Property Account As AccountRecord
      Get
        Return mAccount
      End Get
      Set(ByVal value As AccountRecord)
        mAccount = value
      End Set
    End Property

    Friend Property Contact As Contact2
      Get
        Return mContact
      End Get
      Set(ByVal value As Contact2)
        mContact = value
      End Set
    End Property

    Friend Property Kind As String
      Get
        Return mKind
      End Get
      Set(ByVal value As String)
        mKind = value
      End Set
    End Property

    Friend Property Prefix As String
      Get
        Return mPrefix
      End Get
      Set(ByVal value As String)
        mPrefix = value
      End Set
    End Property

    Friend Property Salutation As String
      Get
        Return mSalutation
      End Get
      Set(ByVal value As String)
        mSalutation = value
      End Set
    End Property

    Friend Property Value As String
      Get
        Return mValue
      End Get
      Set(ByVal value As String)
        mValue = value
      End Set
    End Property

    Friend Property Sequence As Integer
      Get
        Return mSequence
      End Get
      Set(ByVal value As Integer)
        mSequence = value
      End Set
    End Property

    Friend Property CreatedDate As Date
      Get
        Return mCreatedDate
      End Get
      Set(ByVal value As Date)
        mCreatedDate = value
      End Set
    End Property

    Friend Property Flags As Integer
      Get
        Return mFlags
      End Get
      Set(ByVal value As Integer)
        mFlags = value
      End Set
    End Property

    Friend Property ModifiedDate As Date
      Get
        Return mModifiedDate
      End Get
      Set(ByVal value As Date)
        mModifiedDate = value
      End Set
    End Property

    Friend Property ExpiryDate As Date
      Get
        Return mExpiryDate
      End Get
      Set(ByVal value As Date)
        mExpiryDate = value
      End Set
    End Property

    ''' <summary>
    ''' Reads the Kind, Prefix, Salutation and Value of every detail of one record; contactType
    ''' picks the table and the id column.
    ''' </summary>
    Friend Shared Function LoadByContactType(ByVal contactType As String, ByVal contactId As Integer) As List(Of ContactDetail)
      Dim reader As SqlDataReader = Nothing
      Dim detail As ContactDetail
      Dim idColumn As String
      Dim row As IDataRecord
      Dim details As List(Of ContactDetail)
      Dim tableName As String
      Try
        details = New List(Of ContactDetail)()
        tableName = String.Empty
        idColumn = String.Empty
        Select Case contactType
          ' Only the two types named in these cases set a table and column; any other type leaves
          ' both as empty strings.
          Case StringLookup.Lookup(-1251760721)
            tableName = StringLookup.Lookup(-1251904747)
            idColumn = StringLookup.Lookup(-1251904763)
          Case StringLookup.Lookup(-1251760769)
            tableName = StringLookup.Lookup(-1251904782)
            idColumn = StringLookup.Lookup(-1251904797)
        End Select
        ' contactType goes into the statement text with each single quote doubled, so a'b is
        ' written a''b; the id goes in as a parameter.
        Dim sql As String = StringLookup.Lookup(-1251916224) & tableName & StringLookup.Lookup(-1251916350) & Replace(contactType, "'", "''") & StringLookup.Lookup(-1251916433) & idColumn & StringLookup.Lookup(-1251905115) & idColumn & StringLookup.Lookup(-1251879840)
        Dim command As SqlCommand = New SqlCommand(sql, DatabaseConfig.LocalDBConnection)
        command.Parameters.AddWithValue(StringLookup.Lookup(-1251879843), contactId)
        reader = command.ExecuteReader()
        DataAccessHelper.ResetOrdinalCache()
        While reader.Read()
          row = reader
          detail = New ContactDetail()
          ' Only these four columns are read; dates, Sequence, Flags, Account and Contact stay at
          ' their defaults.
          detail.Kind = CStr(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251916533), GetType(String)))
          detail.Prefix = CStr(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251916550), GetType(String)))
          detail.Salutation = CStr(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251916589), GetType(String)))
          detail.Value = CStr(DataAccessHelper.ReadFieldValue(reader, row, StringLookup.Lookup(-1251916593), GetType(String)))
          details.Add(detail)
        End While
        ' None found raises FatalException naming the type and id; LoadDetails decides whether to
        ' swallow it.
        If details.Count = 0 Then
          Throw New FatalException(StringLookup.Lookup(-1251916615) & contactType & StringLookup.Lookup(-1251879934) & CStr(contactId))
        End If
        Return details
      Catch ex As Exception
        Throw
      Finally
        ' The reader is closed on every path, including the FatalException above.
        If reader IsNot Nothing Then
          reader.Close()
        End If
      End Try
    End Function

    Friend Sub SaveDetail()
      UpsertDetail()
    End Sub

    ''' <summary>
    ''' Inserts the detail's value and audit columns, then links the detail to the account and to
    ''' the contact.
    ''' </summary>
    Friend Sub UpsertDetail()
      Dim sql As String = StringLookup.Lookup(-1251916662)
      sql &= StringLookup.Lookup(-1251890455)
      ' Value is logged and cut to its first 20 characters, so a 22-character value loses its last
      ' 2.
      If Value IsNot Nothing AndAlso Value.Length > 20 Then
        Logger.WriteLog(Logger.LogLevel.WARNING, StringLookup.Lookup(-1251910748) & Value & StringLookup.Lookup(-1251910765), 0, 0, 0)
        Value = Value.Substring(0, 20)
      End If
      Dim command As SqlCommand = New SqlCommand(sql, DatabaseConfig.LocalDBConnection)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251910788), Prefix)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251910828), Salutation)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251910845), Value)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251910852), Sequence)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251910870), CreatedDate)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251910910), Flags)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251910920), ModifiedDate)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251910960), ExpiryDate)
      DataAccessHelper.ReplaceNullParameters(command)
      Dim newId As Integer = 0
      ' A database error here is not rethrown. newId stays 0, so the check below raises
      ' FatalException instead, after breaking into a debugger when one is attached.
      Try
        newId = CInt(command.ExecuteScalar())
      Catch ex As Exception
        If Debugger.IsAttached Then
          Debugger.Break()
        End If
      End Try
      If newId = 0 Then
        Throw New FatalException(StringLookup.Lookup(-1251910962))
      End If
      ' RecordId is set before the links because InsertDetailLink sends it as the detail's id.
      SetRecordId(newId)
      ' These are the two strings InsertDetailLink's cases match, so one call links the detail to
      ' Account and the other to Contact; both must already be saved.
      InsertDetailLink(StringLookup.Lookup(-1251480229))
      InsertDetailLink(StringLookup.Lookup(-1251891093))
    End Sub

    ''' <summary>
    ''' Writes one link row: the entity type and id come from the case that matches linkType, and
    ''' the detail's Kind and RecordId go with the audit columns.
    ''' </summary>
    Private Sub InsertDetailLink(ByVal linkType As String)
      Dim sql As String = StringLookup.Lookup(-1251911013)
      sql &= StringLookup.Lookup(-1251890455)
      Dim entityType As Integer = 0
      Dim entityId As Integer = 0
      Dim command As SqlCommand
      Dim linkId As Integer
      Select Case linkType
        Case StringLookup.Lookup(-1251480229)
          ' Any other linkType leaves entityType and entityId at 0.
          entityType = CInt(EntityDescriptor.EntityKind.COMPANY)
          entityId = Me.Account.RecordId
        Case StringLookup.Lookup(-1251891093)
          ' PERSON is stored as 13 and COMPANY above as 5, their EntityKind values.
          entityType = CInt(EntityDescriptor.EntityKind.PERSON)
          entityId = Contact.RecordId
      End Select
      command = New SqlCommand(sql, DatabaseConfig.LocalDBConnection)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251910852), Sequence)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251910870), CreatedDate)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251910910), Flags)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251910920), ModifiedDate)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251910960), ExpiryDate)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251911260), entityType)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251911278), entityId)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251911288), Kind)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251911302), RecordId)
      DataAccessHelper.ReplaceNullParameters(command)
      Try
        linkId = CInt(command.ExecuteScalar())
      Catch ex As Exception
        Throw
      End Try
      ' A 0 from ExecuteScalar raises FatalException; otherwise the link id is discarded.
      If linkId = 0 Then
        Throw New FatalException(StringLookup.Lookup(-1251911343))
      End If
    End Sub

    Friend NotInheritable Class SpareDetailMarker
    End Class
  End Class

  ''' <summary>
  ''' A note on a contact, optionally copied onto its account; SaveNote writes Sequence and Flags as
  ''' the creator and updater ids.
  ''' </summary>
  Friend NotInheritable Class ContactNote
    Inherits DatabaseConfig.CrmContactRef

    Private mAccount As AccountRecord
    Private mContact As Contact2
    Private mKind As String
    Private mText As String
    Private mSequence As Integer
    Private mCreatedDate As Date
    Private mFlags As Integer
    Private mModifiedDate As Date
    Private mExpiryDate As Date

    Friend Property Account As AccountRecord
      Get
        Return mAccount
      End Get
      Set(ByVal value As AccountRecord)
        mAccount = value
      End Set
    End Property
    Friend Property Contact As Contact2
      Get
        Return mContact
      End Get
      Set(ByVal value As Contact2)
        mContact = value
      End Set
    End Property
    Friend Property Kind As String
      Get
        Return mKind
      End Get
      Set(ByVal value As String)
        mKind = value
      End Set
    End Property
    Friend Property Text As String
      Get
        Return mText
      End Get
      Set(ByVal value As String)
        mText = value
      End Set
    End Property
    Friend Property Sequence As Integer
      Get
        Return mSequence
      End Get
      Set(ByVal value As Integer)
        mSequence = value
      End Set
    End Property
    Friend Property CreatedDate As Date
      Get
        Return mCreatedDate
      End Get
      Set(ByVal value As Date)
        mCreatedDate = value
      End Set
    End Property
    Friend Property Flags As Integer
      Get
        Return mFlags
      End Get
      Set(ByVal value As Integer)
        mFlags = value
      End Set
    End Property
    Friend Property ModifiedDate As Date
      Get
        Return mModifiedDate
      End Get
      Set(ByVal value As Date)
        mModifiedDate = value
      End Set
    End Property
    Friend Property ExpiryDate As Date
      Get
        Return mExpiryDate
      End Get
      Set(ByVal value As Date)
        mExpiryDate = value
      End Set
    End Property

    ''' <summary>Puts the note on the account as well (the account's primary contact's note).</summary>
    Friend Sub AttachToAccount(ByVal accountRec As AccountRecord)
      ' SaveNote reads Account to decide whether to write a second, account copy, so this has
      ' effect only when called before SaveNote.
      Account = accountRec
    End Sub

    ''' <summary>Saves the note on its contact (and its account when set).</summary>
    Friend Sub SaveNote()
      ' Kind and ExpiryDate are not written. The first row points at the person, with 13 (PERSON)
      ' in Note_ForeignTableId, so Contact must already be saved.
      Dim values As New Dictionary(Of String, Object) From {{"Note_ForeignTableId", CInt(EntityDescriptor.EntityKind.PERSON)}, {"Note_ForeignId", Contact.RecordId},
        {"Note_Note", Text}, {"Note_CreatedBy", Sequence}, {"Note_CreatedDate", CreatedDate}, {"Note_UpdatedBy", Flags}, {"Note_UpdatedDate", ModifiedDate}}
      Dim newId As Integer = InsertRow("Notes", values)
      If newId = 0 Then Throw New FatalException("The note was not saved.")
      ' RecordId holds the id of the person's note.
      SetRecordId(newId)
      ' The same dictionary is reused with only the two foreign keys changed, so the account copy
      ' is a second row with identical text and audit columns. Contact 42 and account 7 give rows
      ' (13, 42) and (5, 7); the second id is not kept.
      If Account IsNot Nothing Then
        values("Note_ForeignTableId") = CInt(EntityDescriptor.EntityKind.COMPANY)
        values("Note_ForeignId") = Account.RecordId
        InsertRow("Notes", values)
      End If
    End Sub

    ''' <summary>The notes of one contact; none raises FatalException, as for the details.</summary>
    Friend Shared Function LoadByContactType(ByVal contactType As String, ByVal contactId As Integer) As List(Of ContactNote)
      ' The query always selects person notes that are not marked deleted; contactType only
      ' becomes each note's Kind.
      Dim command As New SqlCommand("select * from Notes where Note_ForeignTableId = @kind and Note_ForeignId = @id and Note_Deleted is null", DatabaseConfig.LocalDBConnection)
      command.Parameters.AddWithValue("@kind", CInt(EntityDescriptor.EntityKind.PERSON))
      command.Parameters.AddWithValue("@id", contactId)
      Dim notes As New List(Of ContactNote)
      For Each row In ReadRows(command)
        ' Only Kind, Text and CreatedDate are filled; a null text stays Nothing and a null date
        ' becomes Date.MinValue.
        notes.Add(New ContactNote With {.Kind = contactType, .Text = CStr(row("Note_Note")), .CreatedDate = CDate(If(row("Note_CreatedDate"), Date.MinValue))})
      Next
      ' None found raises FatalException, which LoadDetails swallows only for loadAll.
      If notes.Count = 0 Then Throw New FatalException("No notes for " & contactType & " " & CStr(contactId))
      Return notes
    End Function

    Friend NotInheritable Class SpareNoteMarker
    End Class
  End Class

  ''' <summary>
  ''' One quote line; UpsertLineItem inserts its Fields with its quote's id, so the quote must be
  ''' saved first.
  ''' </summary>
  Friend NotInheritable Class QuoteLineItemRecord
    Inherits DatabaseConfig.CrmContactRef

    ''' <summary>
    ''' Set by CreateQuoteRecord; its RecordId is the line's parent id.
    ''' </summary>
    Private mQuote As QuoteRecord

    Friend Property Quote As QuoteRecord
      Get
        Return mQuote
      End Get
      Set(ByVal value As QuoteRecord)
        mQuote = value
      End Set
    End Property

    ''' <summary>
    ''' Fields come from the export, plus the mapped CRM user id under one column and the constant 1
    ''' under another, as for quotes.
    ''' </summary>
    Friend Shared Function CreateLineItemRecord(ByVal lineItem As OpActToCRM.QuoteLineItem, ByVal idMap As Dictionary(Of String, Integer)) As Object
      Dim record As QuoteLineItemRecord = New QuoteLineItemRecord()
      record.SetFields(lineItem.entityProperties)
      record.Fields.Add(StringLookup.Lookup(-1251910200), OpActToCRM.LookupId(idMap, lineItem.recordManager))
      record.Fields.Add(StringLookup.Lookup(-1251910233), 1)
      Return record
    End Function

    ''' <summary>
    ''' Reads the line by RecordId and copies every column into Fields with the reader's type. No
    ''' row raises FatalException, and the Finally closes the reader either way.
    ''' </summary>
    Friend Sub LoadLineItem()
      Dim command As SqlCommand = New SqlCommand(StringLookup.Lookup(-1251910254), DatabaseConfig.LocalDBConnection)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251912712), RecordId)
      Dim i As Integer
      Dim row As IDataRecord
      Dim reader As SqlDataReader = command.ExecuteReader()
      DataAccessHelper.ResetOrdinalCache()
      Try
      If reader.Read() Then
        row = reader
        Dim fieldName As String
        For i = 0 To row.FieldCount - 1
          fieldName = row.GetName(i)
          Dim fieldType As Type = row.GetFieldType(i)
          Fields.Add(fieldName, DataAccessHelper.ReadFieldValue(reader, row, fieldName, fieldType))
        Next
        SetLoaded(True)
      Else
        Throw New FatalException(StringLookup.Lookup(-1251912751) & CStr(RecordId))
      End If
      Finally
        reader.Close()
      End Try
    End Sub

    Friend Sub SaveLineItem()
      UpsertLineItem()
    End Sub

    ''' <summary>
    ''' Built the same way as UpsertOpportunity, with one fixed parent column. The text appended to
    ''' values is the same string that names the extra parameter, so Quote.RecordId fills that
    ''' placeholder.
    ''' </summary>
    Friend Sub UpsertLineItem()
      Dim sql As String = String.Empty
      Dim columns As String = StringLookup.Lookup(-1251912792)
      Dim values As String = StringLookup.Lookup(-1251891531)
      Dim command As SqlCommand
      Dim newId As Integer
      For Each key As String In Fields.Keys
        columns = columns & StringLookup.Lookup(-1251501199) & key & StringLookup.Lookup(-1251891548)
        values = values & StringLookup.Lookup(-1251891538) & key & StringLookup.Lookup(-1251475760)
      Next
      columns &= StringLookup.Lookup(-1251912821)
      values &= StringLookup.Lookup(-1251912851)
      sql = columns & values & StringLookup.Lookup(-1251891562)
      sql &= StringLookup.Lookup(-1251890455)
      command = New SqlCommand(sql, DatabaseConfig.LocalDBConnection)
      For Each key As String In Fields.Keys
        command.Parameters.AddWithValue(StringLookup.Lookup(-1251891538) & key, Fields()(key))
      Next
      ' Quote must be set and saved.
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251912851), Me.Quote.RecordId)
      DataAccessHelper.ReplaceNullParameters(command)
      Try
        newId = CInt(command.ExecuteScalar())
      Catch ex As Exception
        Throw
      End Try
      ' A 0 raises FatalException; otherwise the id becomes RecordId.
      If newId = 0 Then
        Throw New FatalException(StringLookup.Lookup(-1251912892))
      End If
      SetRecordId(newId)
    End Sub
  End Class

  ''' <summary>
  ''' One Company row (an account). LoadAll fills it from the CRM with its row in Fields and its
  ''' primary address; jkc builds one from the export, and its collections and primary contact and
  ''' address are attached before it is saved.
  ''' </summary>
  Friend NotInheritable Class AccountRecord
    Inherits DatabaseConfig.CrmContactRef

    ''' <summary>
    ''' The contact LinkPrimaryContactAndAddress points the company row at; customerDetails fills it
    ''' on first use.
    ''' </summary>
    Private mPrimaryContact As Contact2
    ''' <summary>
    ''' The primary address, read and written by both the Company and Address properties.
    ''' </summary>
    Private mCompany As CompanyRecord
    Private mName As String
    Private mWebsite As String
    Private mReference As String
    Private mCreatedBy As Integer
    Private mCreatedDate As Date
    Private mModifiedBy As Integer
    Private mModifiedDate As Date
    Private mLastContactDate As Date
    Private mStatus As Integer
    Private mPriority As Integer
    Private mType As String
    Private mSource As String
    Private mRemark As String
    Private mCompanies As List(Of CompanyRecord)
    Private mContacts As List(Of Contact2)
    Private mNotes As List(Of ContactNote)
    Private mDetails As List(Of ContactDetail)
    Private mOpportunities As List(Of OpportunityRecord)
    Private mAssignments As List(Of ContactAssignment)
    Private mEntities As List(Of EntityDescriptor)
    Private mLoaded As Boolean
    ''' <summary>
    ''' The name cache shared by all accounts: LoadAll fills it, SaveNew adds to it and
    ''' ForgetLoadedAccounts clears it.
    ''' </summary>
    Private Shared s_accountsLoaded As Boolean = False
    Private Shared s_accounts As List(Of AccountRecord) = Nothing
    Private Shared s_accountsByCode As Dictionary(Of String, AccountRecord) = Nothing

    Private mSelected As Boolean
    Private mLinked As Boolean
    Private mTimestamp As Date
    Private mSecurityTerritory As Integer
    ''' <summary>
    ''' The column that holds the sales reference. GetRecords replaces it for all accounts, and Save
    ''' and CreateInCrm write mReference under whatever it holds at that moment.
    ''' </summary>
    Private Shared s_referenceColumn As String = "Comp_Reference"

    ''' <summary>Which accounts GetRecords returns: all, those linked to a sales customer, or the rest.</summary>
    Friend Enum CrmRecordFilter
      All
      Linked
      Unlinked
    End Enum

    ''' <summary>Forgets the accounts read so far, so the next look-up reads them again.</summary>
    Friend Shared Sub ForgetLoadedAccounts()
      ' Accounts already handed out stay usable, but the next LoadAll builds new objects for the
      ' cache.
      s_accountsLoaded = False
      s_accounts = Nothing
      s_accountsByCode = Nothing
    End Sub

    ''' <summary>Reads every CRM account (company) with its primary address, keyed by name.</summary>
    Friend Shared Sub LoadAll()
      s_accounts = New List(Of AccountRecord)
      ' Names are compared ignoring case, so "ACME" and "Acme" are one key.
      s_accountsByCode = New Dictionary(Of String, AccountRecord)(StringComparer.OrdinalIgnoreCase)
      ' Deleted companies are skipped; a company without a primary address is still returned, with
      ' its address columns Nothing.
      Dim command As New SqlCommand("select c.*, a.* from Company c left join Address a on a.Addr_AddressId = c.Comp_PrimaryAddressId where c.Comp_Deleted is null", DatabaseConfig.LocalDBConnection)
      For Each row In ReadRows(command)
        Dim account As New AccountRecord()
        ' The account's Fields hold every column of the joined row, company and address alike, and
        ' the primary address gets the same row.
        account.SetFields(row)
        account.SetRecordId(CInt(row("Comp_CompanyId")))
        ' A null name becomes Nothing; such an account is kept in the list but not in the map.
        account.mName = CStr(row("Comp_Name"))
        account.mWebsite = CStr(If(row("Comp_WebSite"), String.Empty))
        account.mCreatedDate = CDate(If(row("Comp_CreatedDate"), Date.MinValue))
        account.mCompany = New CompanyRecord With {.Account = account}
        account.mCompany.SetFields(row)
        account.mLoaded = True
        s_accounts.Add(account)
        ' The first account of a name wins: a later "Acme" after "ACME" is in s_accounts, but
        ' FindByName returns the first.
        If account.mName IsNot Nothing AndAlso Not s_accountsByCode.ContainsKey(account.mName) Then s_accountsByCode.Add(account.mName, account)
      Next
      ' Set last, so a failed read leaves the cache to be rebuilt on the next look-up.
      s_accountsLoaded = True
    End Sub

    ''' <summary>True when the CRM has an account of this name.</summary>
    Friend Shared Function ExistsByName(ByVal name As String) As Boolean
      If Not s_accountsLoaded Then LoadAll()
      ' A Nothing name makes ContainsKey throw ArgumentNullException.
      Return s_accountsByCode.ContainsKey(name)
    End Function

    ''' <summary>The CRM's account of this name.</summary>
    Friend Shared Function FindByName(ByVal name As String) As AccountRecord
      If Not s_accountsLoaded Then LoadAll()
      ' An unknown name throws KeyNotFoundException, so callers check ExistsByName first.
      Return s_accountsByCode(name)
    End Function

    ''' <summary>An unsaved account of this name, its columns from the exported company.</summary>
    Friend Shared Function jkc(ByVal name As String, ByVal source As OpActToCRM.Company, ByVal idMap As Dictionary(Of String, Integer)) As AccountRecord
      ' The account is not cached until SaveNew. CreatedBy and UpdatedBy both get the mapped user
      ' id, and both dates are Now.
      Dim account As New AccountRecord()
      account.SetFields(source.entityProperties)
      account.mName = name
      account.mCreatedBy = OpActToCRM.LookupId(idMap, source.recordManager)
      account.mCreatedDate = Now
      account.mModifiedBy = account.mCreatedBy
      account.mModifiedDate = Now
      Return account
    End Function

    ' The account's collections and primary contact and address, set while the export builds it.
    Friend Sub jkc(ByVal assignments As List(Of ContactAssignment))
      mAssignments = assignments
    End Sub
    Friend Sub jkc(ByVal contacts As List(Of Contact2))
      mContacts = contacts
    End Sub
    Friend Sub jkc(ByVal entities As List(Of EntityDescriptor))
      mEntities = entities
    End Sub
    Friend Sub jkc(ByVal opportunities As List(Of OpportunityRecord))
      mOpportunities = opportunities
    End Sub
    Friend Sub jkc(ByVal companies As List(Of CompanyRecord))
      mCompanies = companies
    End Sub
    Friend Sub jkc(ByVal primaryContact As Contact2)
      mPrimaryContact = primaryContact
    End Sub
    Friend Sub jkc(ByVal primaryAddress As CompanyRecord)
      ' The primary address goes into the field the Company and Address properties expose and
      ' LinkPrimaryContactAndAddress saves.
      mCompany = primaryAddress
    End Sub
    Friend Function Contacts() As List(Of Contact2)
      Return mContacts
    End Function
    Friend Function Opportunities() As List(Of OpportunityRecord)
      Return mOpportunities
    End Function
    Friend Function Histories() As List(Of ContactAssignment)
      Return mAssignments
    End Function
    ''' <summary>
    ''' Notes returns the EntityDescriptor list given to jkc, not ContactNote records.
    ''' </summary>
    Friend Function Notes() As List(Of EntityDescriptor)
      Return mEntities
    End Function
    Friend Function Addresses() As List(Of CompanyRecord)
      Return mCompanies
    End Function
    ''' <summary>Saves a new account; one the CRM does not take raises RecoverableException.</summary>
    Friend Sub SaveNew()
      ' These five columns overwrite whatever the export put under the same names, so the members
      ' set by jkc always win.
      Fields()("Comp_Name") = mName
      Fields()("Comp_CreatedBy") = mCreatedBy
      Fields()("Comp_CreatedDate") = mCreatedDate
      Fields()("Comp_UpdatedBy") = mModifiedBy
      Fields()("Comp_UpdatedDate") = mModifiedDate
      Dim newId As Integer = InsertRow("Company", Fields())
      ' Unlike the other saves, an id of 0 raises RecoverableException.
      If newId = 0 Then Throw New RecoverableException("The account " & mName & " was not saved.")
      SetRecordId(newId)
      ' Added to the cache only when the cache is loaded; an unloaded cache picks up the new row
      ' on its next LoadAll. A name already cached keeps its first account.
      If s_accountsLoaded AndAlso Not s_accountsByCode.ContainsKey(mName) Then
        s_accounts.Add(Me)
        s_accountsByCode.Add(mName, Me)
      End If
    End Sub

    ''' <summary>Points the saved account at its primary contact and primary address.</summary>
    Friend Sub LinkPrimaryContactAndAddress()
      Dim values As New Dictionary(Of String, Object)
      ' Only the links whose target is set are written, so the contact and address must be saved
      ' first; with neither set, no statement runs.
      If mPrimaryContact IsNot Nothing Then values("Comp_PrimaryPersonId") = mPrimaryContact.RecordId
      If mCompany IsNot Nothing Then values("Comp_PrimaryAddressId") = mCompany.RecordId
      If values.Count > 0 Then UpdateRow("Company", "Comp_CompanyId", RecordId, values)
    End Sub

    ''' <summary>Joins an existing account to the export: marks it updated now.</summary>
    Friend Sub MarkUpdated()
      UpdateRow("Company", "Comp_CompanyId", RecordId, New Dictionary(Of String, Object) From {{"Comp_UpdatedDate", Now}})
    End Sub

    ' The account as the customer sync and customer builder see it.
    Friend Property Name As String
      Get
        Return mName
      End Get
      Set(ByVal value As String)
        mName = value
      End Set
    End Property
    Friend Function getName() As String
      Return If(mName, String.Empty)
    End Function
    Friend Sub setName(ByVal value As String)
      mName = value
    End Sub
    Friend Property Company As CompanyRecord
      Get
        Return mCompany
      End Get
      Set(ByVal value As CompanyRecord)
        mCompany = value
      End Set
    End Property
    ''' <summary>
    ''' Address and Company are two names for one field, so setting either changes both.
    ''' </summary>
    Friend Property Address As CompanyRecord
      Get
        Return mCompany
      End Get
      Set(ByVal value As CompanyRecord)
        mCompany = value
      End Set
    End Property
    Friend Property Website As String
      Get
        Return mWebsite
      End Get
      Set(ByVal value As String)
        mWebsite = value
      End Set
    End Property
    Friend Function retrieveWebAddress() As String
      Return If(mWebsite, String.Empty)
    End Function
    Friend Property AccountCode As String
      Get
        Return mReference
      End Get
      Set(ByVal value As String)
        mReference = value
      End Set
    End Property
    ''' <summary>
    ''' AccountCode, AccountRef and SetAccountRef share mReference. AccountRef gives "" for Nothing,
    ''' and GetRecords overwrites the value from Fields.
    ''' </summary>
    Friend ReadOnly Property AccountRef As String
      Get
        Return If(mReference, String.Empty)
      End Get
    End Property
    Friend Sub SetAccountRef(ByVal value As String)
      mReference = value
    End Sub
    Friend Property AccountType As String
      Get
        Return mType
      End Get
      Set(ByVal value As String)
        mType = value
      End Set
    End Property
    Friend Property CreatedBy As Integer
      Get
        Return mCreatedBy
      End Get
      Set(ByVal value As Integer)
        mCreatedBy = value
      End Set
    End Property
    Friend Property CreatedDate As Date
      Get
        Return mCreatedDate
      End Get
      Set(ByVal value As Date)
        mCreatedDate = value
      End Set
    End Property
    Friend Property UpdatedBy As Integer
      Get
        Return mModifiedBy
      End Get
      Set(ByVal value As Integer)
        mModifiedBy = value
      End Set
    End Property
    Friend Property UpdatedDate As Date
      Get
        Return mModifiedDate
      End Get
      Set(ByVal value As Date)
        mModifiedDate = value
      End Set
    End Property
    Friend Property Timestamp As Date
      Get
        Return mTimestamp
      End Get
      Set(ByVal value As Date)
        mTimestamp = value
      End Set
    End Property
    Friend Property SecurityTerritory As Integer
      Get
        Return mSecurityTerritory
      End Get
      Set(ByVal value As Integer)
        mSecurityTerritory = value
      End Set
    End Property
    Friend ReadOnly Property Selected As Boolean
      Get
        Return mSelected
      End Get
    End Property
    Friend Sub SetSelected(ByVal value As Boolean)
      mSelected = value
    End Sub
    Friend Sub SetLinked(ByVal value As Boolean)
      mLinked = value
    End Sub

    ''' <summary>
    ''' The accounts read by LoadAll, by name; referenceColumn is the column holding the sales
    ''' customer's account reference (an account is linked when it has one).
    ''' </summary>
    Friend Shared Function GetRecords(ByVal referenceColumn As String, ByVal selected As Boolean, ByVal filter As CrmRecordFilter) As List(Of AccountRecord)
      ' Loads the cache if needed and sets the shared reference column before any account is read.
      If Not s_accountsLoaded Then LoadAll()
      s_referenceColumn = referenceColumn
      Dim result As New List(Of AccountRecord)
      ' Sorted by name with the default string comparer, which puts a Nothing name first.
      For Each account In s_accounts.OrderBy(Function(a) a.mName)
        Dim reference As Object = Nothing
        account.Fields().TryGetValue(referenceColumn, reference)
        ' Every cached account is updated, whether returned or not. mReference becomes the trimmed
        ' column text ("" when missing or Nothing), Linked is true when that text is non-empty,
        ' and Selected takes the argument.
        account.mReference = If(reference Is Nothing, String.Empty, CStr(reference).Trim())
        account.mLinked = account.mReference <> String.Empty
        account.mSelected = selected
        ' All adds every account; otherwise (filter = Linked) must equal Linked. For Unlinked and
        ' a reference of "  ", the trim gives "", Linked is False, False = False holds, and the
        ' account is added.
        If filter = CrmRecordFilter.All OrElse (filter = CrmRecordFilter.Linked) = account.mLinked Then result.Add(account)
      Next
      Return result
    End Function

    ''' <summary>Writes the account's sales reference back to the CRM.</summary>
    Friend Sub Save()
      ' Writes mReference under the column last given to GetRecords (Comp_Reference before any
      ' call) and stamps the update date.
      UpdateRow("Company", "Comp_CompanyId", RecordId, New Dictionary(Of String, Object) From {{s_referenceColumn, mReference}, {"Comp_UpdatedDate", Now}})
    End Sub

    ''' <summary>Creates the account (from a sales customer) in the CRM.</summary>
    Friend Sub CreateInCrm()
      ' Built from the members, not Fields: nine fixed columns plus the reference column. An id of
      ' 0 raises FatalException.
      Dim values As New Dictionary(Of String, Object) From {{"Comp_Name", mName}, {"Comp_Type", mType}, {"Comp_WebSite", mWebsite}, {s_referenceColumn, mReference},
        {"Comp_CreatedBy", mCreatedBy}, {"Comp_CreatedDate", mCreatedDate}, {"Comp_UpdatedBy", mModifiedBy}, {"Comp_UpdatedDate", mModifiedDate},
        {"Comp_TimeStamp", mTimestamp}, {"Comp_SecTerr", mSecurityTerritory}}
      Dim newId As Integer = InsertRow("Company", values)
      If newId = 0 Then Throw New FatalException("The account " & mName & " was not created.")
      SetRecordId(newId)
    End Sub

    ''' <summary>The account's primary contact (read from the CRM when not set; blank when it has none).</summary>
    Friend Function customerDetails() As Contact2
      ' Looked up once: the first contact from LoadAllForAccount or, when there are none, a blank
      ' unsaved contact. Either is kept, so later calls do not query again.
      If mPrimaryContact Is Nothing Then
        Try
          mPrimaryContact = Contact2.LoadAllForAccount(Me)(0)
        Catch ex As FatalException
          mPrimaryContact = New Contact2 With {.Account = Me}
        End Try
      End If
      Return mPrimaryContact
    End Function

    ''' <summary>The account's primary address (blank when it has none).</summary>
    Friend Function getAddress() As CompanyRecord
      ' A blank address is created once and kept, so later calls return that same object.
      If mCompany Is Nothing Then mCompany = New CompanyRecord With {.Account = Me}
      Return mCompany
    End Function

    ''' <summary>The account's address of the given type (blank when it has none).</summary>
    Friend Function getAlternativeAddress(ByVal addressType As String) As CompanyRecord
      ' Only the first matching address is used, and none gives a blank address for this account.
      ' Each call queries again, and the result is not kept.
      Dim command As New SqlCommand("select a.* from Address a join Address_Link l on l.AdLi_AddressId = a.Addr_AddressId where l.AdLi_CompanyID = @company and l.AdLi_Type = @type", DatabaseConfig.LocalDBConnection)
      command.Parameters.AddWithValue("@company", RecordId)
      command.Parameters.AddWithValue("@type", addressType)
      Dim address As New CompanyRecord With {.Account = Me}
      Dim rows = ReadRows(command)
      If rows.Count > 0 Then address.SetFields(rows(0))
      Return address
    End Function

    Friend NotInheritable Class SpareAccountMarker
    End Class
  End Class

  ''' <summary>
  ''' One quote with its line items. UpsertQuote inserts it under its opportunity, and each line's
  ''' UpsertLineItem needs the quote saved first.
  ''' </summary>
  Friend NotInheritable Class QuoteRecord
    Inherits DatabaseConfig.CrmContactRef

    Private mOpportunity As OpportunityRecord
    Friend LineItems As List(Of QuoteLineItemRecord)

    Friend Property Opportunity As OpportunityRecord
      Get
        Return mOpportunity
      End Get
      Set(ByVal value As OpportunityRecord)
        mOpportunity = value
      End Set
    End Property

    Friend Shared Function CreateQuoteRecord(ByVal actQuote As OpActToCRM.Quote, ByVal idMap As Dictionary(Of String, Integer)) As Object
      Dim record As QuoteRecord = New QuoteRecord()
      record.SetFields(actQuote.entityProperties)
      ' The same extra columns as for opportunities and line items: the mapped user id and the
      ' constant 1.
      record.Fields.Add(StringLookup.Lookup(-1251911383), OpActToCRM.LookupId(idMap, actQuote.recordManager))
      record.Fields.Add(StringLookup.Lookup(-1251911420), 1)
      record.LineItems = New List(Of QuoteLineItemRecord)()
      ' Each line gets a back-reference to this quote, which UpsertLineItem reads.
      For Each item As OpActToCRM.QuoteLineItem In actQuote.linkedLineItems
        Dim lineItem As QuoteLineItemRecord = CType(QuoteLineItemRecord.CreateLineItemRecord(item, idMap), QuoteLineItemRecord)
        lineItem.Quote = record
        record.LineItems.Add(lineItem)
      Next
      Return record
    End Function

    ''' <summary>
    ''' Reads by RecordId and copies every column into Fields with its reader type; no row raises
    ''' FatalException.
    ''' </summary>
    Friend Sub LoadQuote()
      Dim command As SqlCommand = New SqlCommand(StringLookup.Lookup(-1251911437), DatabaseConfig.LocalDBConnection)
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251909986), RecordId)
      Dim i As Integer
      Dim row As IDataRecord
      Dim reader As SqlDataReader = command.ExecuteReader()
      DataAccessHelper.ResetOrdinalCache()
      Try
      If reader.Read() Then
        row = reader
        Dim fieldName As String
        For i = 0 To row.FieldCount - 1
          fieldName = row.GetName(i)
          Dim fieldType As Type = row.GetFieldType(i)
          Fields.Add(fieldName, DataAccessHelper.ReadFieldValue(reader, row, fieldName, fieldType))
        Next
        SetLoaded(True)
      Else
        Throw New FatalException(StringLookup.Lookup(-1251910031) & CStr(RecordId))
      End If
      Finally
        reader.Close()
      End Try
    End Sub

    Friend Sub SaveQuote()
      UpsertQuote()
    End Sub

    ''' <summary>
    ''' Built the same way as UpsertLineItem: the text appended to values also names the parameter
    ''' that gets Opportunity.RecordId, so the opportunity must be saved first.
    ''' </summary>
    Friend Sub UpsertQuote()
      Dim sql As String = String.Empty
      Dim columns As String = StringLookup.Lookup(-1251910067)
      Dim values As String = StringLookup.Lookup(-1251891531)
      Dim command As SqlCommand
      Dim newId As Integer
      For Each key As String In Fields.Keys
        columns = columns & StringLookup.Lookup(-1251501199) & key & StringLookup.Lookup(-1251891548)
        values = values & StringLookup.Lookup(-1251891538) & key & StringLookup.Lookup(-1251475760)
      Next
      columns &= StringLookup.Lookup(-1251910112)
      values &= StringLookup.Lookup(-1251910139)
      sql = columns & values & StringLookup.Lookup(-1251891562)
      sql &= StringLookup.Lookup(-1251890455)
      command = New SqlCommand(sql, DatabaseConfig.LocalDBConnection)
      For Each key As String In Fields.Keys
        command.Parameters.AddWithValue(StringLookup.Lookup(-1251891538) & key, Fields()(key))
      Next
      command.Parameters.AddWithValue(StringLookup.Lookup(-1251910139), Me.Opportunity.RecordId)
      DataAccessHelper.ReplaceNullParameters(command)
      Try
        newId = CInt(command.ExecuteScalar())
      Catch ex As Exception
        Throw
      End Try
      ' A 0 raises FatalException; otherwise the id becomes RecordId for the lines.
      If newId = 0 Then
        Throw New FatalException(StringLookup.Lookup(-1251910145))
      End If
      SetRecordId(newId)
    End Sub
  End Class

  Friend NotInheritable Class ReservedRecord
  End Class

  ''' <summary>
  ''' A note from the export on any record. mKind is written as Note_ForeignTableId, and mRecord
  ''' supplies Note_ForeignId when SaveNote runs.
  ''' </summary>
  Friend NotInheritable Class EntityDescriptor
    Inherits DatabaseConfig.CrmContactRef

    Private mKind As EntityKind
    Private mRecord As DatabaseConfig.CrmContactRef

    ''' <summary>An unsaved note on the record of the given kind, its columns from the exported note.</summary>
    Friend Shared Function FromExport(ByVal record As DatabaseConfig.CrmContactRef, ByVal kind As EntityKind, ByVal source As OpActToCRM.Note, ByVal idMap As Dictionary(Of String, Integer)) As EntityDescriptor
      Dim descriptor As New EntityDescriptor()
      descriptor.mRecord = record
      descriptor.mKind = kind
      descriptor.SetFields(source.entityProperties)
      ' The creator column is replaced by the mapped user id.
      descriptor.Fields()("Note_CreatedBy") = OpActToCRM.LookupId(idMap, source.recordManager)
      Return descriptor
    End Function

    ''' <summary>Saves the note against its record, which must already be saved.</summary>
    Friend Sub SaveNote()
      ' The foreign keys are read at save time, not in FromExport, so the record may be saved
      ' between the two calls; kind COMPANY and a record of id 7 give 5 and 7.
      Fields()("Note_ForeignTableId") = CInt(mKind)
      Fields()("Note_ForeignId") = mRecord.RecordId
      Dim newId As Integer = InsertRow("Notes", Fields())
      ' An id of 0 raises FatalException.
      If newId = 0 Then Throw New FatalException("The note was not saved.")
      SetRecordId(newId)
    End Sub

    ''' <summary>
    ''' These values are stored as integers in Note_ForeignTableId and in InsertDetailLink's entity
    ''' type; ContactNote writes PERSON and COMPANY.
    ''' </summary>
    Friend Enum EntityKind As Integer
      ADDRESS = 1
      COMMUNICATION = 4
      COMPANY = 5
      LIBRARY = 7
      OPPORTUNITY = 10
      PERSON = 13
    End Enum
  End Class

End Module
