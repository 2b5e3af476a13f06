' Stand-in for the CRM package's SDK (Act.Framework, not available): the session, the in-memory
' database behind it, field descriptors, filter and sort criteria, and lookups.
' Records live in memory, one store per database path, so a new session on the same path sees
' what an earlier session stored. Fields are defined when first written, their type taken from
' the value; each record kind also has an ID column, CREATEDATE and EDITDATE, which the store sets.

Namespace Act.Framework

    Public Enum RecordType
        Contact
        Company
        Opportunity
        History
        Note
        Activity
    End Enum

    Public Enum FieldNameType
        Database
        [Alias]
    End Enum

    Public Class PADObjectException
        Inherits Exception

        Friend Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>The session: LogOn opens the store for a database path, LogOff closes it.</summary>
    Public Class ActFramework

        Private store As ActStore
        Private user As Users.User

        Public ReadOnly Property IsLoggedOn As Boolean
            Get
                Return store IsNot Nothing
            End Get
        End Property

        Public Sub LogOn(ByVal databasePath As String, ByVal userName As String, ByVal password As String)
            If IsLoggedOn Then Throw New PADObjectException("The session is already logged on.")
            If String.IsNullOrEmpty(databasePath) Then Throw New PADObjectException("No database was given.")
            Dim opened As ActStore = ActStore.Open(databasePath)
            ' An unknown user name is added here with whatever password is given, so any name logs
            ' on the first time. The real SDK instead checks the name and password against the
            ' users already in the database and refuses an unknown user.
            user = opened.LogOnUser(userName, password)
            store = opened
        End Sub

        Public Sub LogOff()
            store = Nothing
            user = Nothing
        End Sub

        Friend Function Live() As ActStore
            If store Is Nothing Then Throw New PADObjectException("The session is not logged on.")
            Return store
        End Function

        Public ReadOnly Property CurrentUser As Users.User
            Get
                Live()
                Return user
            End Get
        End Property

        Public ReadOnly Property Fields As Global.Act.Framework.Database.FieldManager
            Get
                Live()
                Return New Global.Act.Framework.Database.FieldManager(Me)
            End Get
        End Property

        Public ReadOnly Property Contacts As Global.Act.Framework.Contacts.ContactManager
            Get
                Live()
                Return New Global.Act.Framework.Contacts.ContactManager(Me)
            End Get
        End Property

        Public ReadOnly Property Companies As Global.Act.Framework.Companies.CompanyManager
            Get
                Live()
                Return New Global.Act.Framework.Companies.CompanyManager(Me)
            End Get
        End Property

        Public ReadOnly Property Opportunities As Global.Act.Framework.Opportunities.OpportunityManager
            Get
                Live()
                Return New Global.Act.Framework.Opportunities.OpportunityManager(Me)
            End Get
        End Property

        Public ReadOnly Property Histories As Global.Act.Framework.Histories.HistoryManager
            Get
                Live()
                Return New Global.Act.Framework.Histories.HistoryManager(Me)
            End Get
        End Property

        Public ReadOnly Property Notes As Global.Act.Framework.Notes.NoteManager
            Get
                Live()
                Return New Global.Act.Framework.Notes.NoteManager(Me)
            End Get
        End Property

        Public ReadOnly Property Activities As Global.Act.Framework.Activities.ActivityManager
            Get
                Live()
                Return New Global.Act.Framework.Activities.ActivityManager(Me)
            End Get
        End Property

        Public ReadOnly Property Lookups As Global.Act.Framework.Lookups.LookupManager
            Get
                Live()
                Return New Global.Act.Framework.Lookups.LookupManager(Me)
            End Get
        End Property

    End Class

    ''' <summary>How a field is named in a call: by database name, by alias, or by either.</summary>
    Friend Enum FieldMatch
        Either
        Database
        [Alias]
    End Enum

    ''' <summary>One in-memory database: its records, field definitions, users and catalogues.</summary>
    Friend NotInheritable Class ActStore

        Private Shared ReadOnly stores As New Dictionary(Of String, ActStore)(StringComparer.OrdinalIgnoreCase)

        Friend ReadOnly Records As New List(Of MutableEntities.MutableEntity)
        Friend ReadOnly Processes As New List(Of Opportunities.Process)
        Friend ReadOnly ActivityTypes As New List(Of Activities.ActivityType)
        Friend ReadOnly HistoryTypes As New List(Of Histories.HistoryType)
        Friend ReadOnly NoteTypes As New List(Of Notes.NoteType)
        Private ReadOnly fields As New Dictionary(Of RecordType, Database.FieldDescriptorCollection)
        Private ReadOnly userList As New Dictionary(Of String, Users.User)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly passwords As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Friend Shared Function Open(ByVal databasePath As String) As ActStore
            ' In this stub a store lives only in this process's memory, keyed by the trimmed path,
            ' so nothing written survives the process. The real SDK reads and writes the database
            ' itself.
            SyncLock stores
                Dim key As String = databasePath.Trim()
                Dim found As ActStore = Nothing
                If Not stores.TryGetValue(key, found) Then
                    found = New ActStore()
                    stores.Add(key, found)
                End If
                Return found
            End SyncLock
        End Function

        Private Sub New()
            For Each kind As RecordType In [Enum].GetValues(GetType(RecordType))
                fields.Add(kind, New Database.FieldDescriptorCollection())
                AddField(kind, IdColumn(kind), Database.FieldDataType.Character, True)
                AddField(kind, "CREATEDATE", Database.FieldDataType.DateTime, True)
                AddField(kind, "EDITDATE", Database.FieldDataType.DateTime, True)
            Next
            AddField(RecordType.Contact, "FULLNAME", Database.FieldDataType.Character, False)
            AddField(RecordType.Company, "NAME", Database.FieldDataType.Character, False)
            AddField(RecordType.Opportunity, "NAME", Database.FieldDataType.Character, False)
            AddField(RecordType.Opportunity, "CLOSEDATE", Database.FieldDataType.Date, False)
            ' Notes are always created with a type, so every database has one to start with.
            NoteTypes.Add(New Notes.NoteType("Note"))
        End Sub

        ''' <summary>The first logon of a user name creates that user; later logons must repeat its password.</summary>
        Friend Function LogOnUser(ByVal userName As String, ByVal password As String) As Users.User
            SyncLock userList
                Dim name As String = If(userName, String.Empty)
                Dim found As Users.User = Nothing
                If userList.TryGetValue(name, found) Then
                    If passwords(name) <> If(password, String.Empty) Then Throw New PADObjectException("The password is not valid for user " & name & ".")
                    Return found
                End If
                found = New Users.User(name)
                userList.Add(name, found)
                passwords.Add(name, If(password, String.Empty))
                Return found
            End SyncLock
        End Function

        Friend Function FindUser(ByVal id As Guid) As Users.User
            Return userList.Values.FirstOrDefault(Function(u) u.ID = id)
        End Function

        Friend Function Stored(Of T As MutableEntities.MutableEntity)() As IEnumerable(Of T)
            SyncLock Records
                Return Records.OfType(Of T)().ToList()
            End SyncLock
        End Function

        Friend Shared Function TableName(ByVal kind As RecordType) As String
            Select Case kind
                Case RecordType.Contact : Return "Contacts"
                Case RecordType.Company : Return "Companies"
                Case RecordType.Opportunity : Return "Opportunities"
                Case RecordType.History : Return "Histories"
                Case RecordType.Note : Return "Notes"
                Case Else : Return "Activities"
            End Select
        End Function

        Friend Shared Function IdColumn(ByVal kind As RecordType) As String
            Return kind.ToString().ToUpperInvariant() & "ID"
        End Function

        Friend Function FieldsOf(ByVal kind As RecordType) As Database.FieldDescriptorCollection
            Return fields(kind)
        End Function

        ''' <summary>A database name is "Table.Column" or the bare column; an alias is the field's name.</summary>
        Friend Function FindField(ByVal kind As RecordType, ByVal name As String, ByVal match As FieldMatch) As Database.FieldDescriptor
            If name Is Nothing Then Return Nothing
            For Each d As Database.FieldDescriptor In fields(kind)
                Dim byDatabase As Boolean = String.Equals(name, d.TableName & "." & d.ColumnName, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(name, d.ColumnName, StringComparison.OrdinalIgnoreCase)
                Dim byAlias As Boolean = String.Equals(name, d.Name, StringComparison.OrdinalIgnoreCase)
                Select Case match
                    Case FieldMatch.Database : If byDatabase Then Return d
                    Case FieldMatch.Alias : If byAlias Then Return d
                    Case Else : If byDatabase OrElse byAlias Then Return d
                End Select
            Next
            Return Nothing
        End Function

        Friend Function RequireField(ByVal kind As RecordType, ByVal name As String, ByVal match As FieldMatch) As Database.FieldDescriptor
            Dim d As Database.FieldDescriptor = FindField(kind, name, match)
            If d Is Nothing Then Throw New PADObjectException("There is no " & kind.ToString().ToLowerInvariant() & " field named " & name & ".")
            Return d
        End Function

        ''' <summary>Defines a field on first write; its type follows the value written.</summary>
        Friend Function DefineField(ByVal kind As RecordType, ByVal name As String, ByVal value As Object) As Database.FieldDescriptor
            Dim column As String = name
            Dim prefix As String = TableName(kind) & "."
            If column.StartsWith(prefix, StringComparison.OrdinalIgnoreCase) Then column = column.Substring(prefix.Length)
            Dim type As Database.FieldDataType = Database.FieldDataType.Character
            If TypeOf value Is DateTime Then
                type = Database.FieldDataType.DateTime
            ElseIf TypeOf value Is Boolean Then
                type = Database.FieldDataType.YesNo
            ElseIf TypeOf value Is Decimal OrElse TypeOf value Is Double OrElse TypeOf value Is Single Then
                type = Database.FieldDataType.Decimal
            ElseIf TypeOf value Is Integer OrElse TypeOf value Is Long OrElse TypeOf value Is Short OrElse TypeOf value Is Byte Then
                type = Database.FieldDataType.Number
            End If
            Return AddField(kind, column, type, False)
        End Function

        Private Function AddField(ByVal kind As RecordType, ByVal column As String, ByVal type As Database.FieldDataType, ByVal isReadOnly As Boolean) As Database.FieldDescriptor
            Dim d As Database.FieldDescriptor
            Select Case kind
                Case RecordType.Contact : d = New Contacts.ContactFieldDescriptor(kind, column, TableName(kind), type, isReadOnly)
                Case RecordType.Company : d = New Companies.CompanyFieldDescriptor(kind, column, TableName(kind), type, isReadOnly)
                Case RecordType.History : d = New Histories.HistoryFieldDescriptor(kind, column, TableName(kind), type, isReadOnly)
                Case RecordType.Note : d = New Notes.NoteFieldDescriptor(kind, column, TableName(kind), type, isReadOnly)
                Case Else : d = New Database.FieldDescriptor(kind, column, TableName(kind), type, isReadOnly)
            End Select
            fields(kind).Add(d)
            Return d
        End Function

    End Class

    Public Interface IFilterCriteria
    End Interface

    Public Class ComparisonFilterCriteria
        Implements IFilterCriteria

        Public Enum Operation
            [Equals]
        End Enum

        Private ReadOnly descriptor As Database.FieldDescriptor
        Private ReadOnly op As Operation
        Private ReadOnly value As Object

        Public Sub New(ByVal descriptor As Database.FieldDescriptor, ByVal op As Operation, ByVal value As Object)
            Me.descriptor = descriptor
            Me.op = op
            Me.value = value
        End Sub

        Friend Function Matches(ByVal entity As MutableEntities.MutableEntity) As Boolean
            Return op = Operation.Equals AndAlso ActValues.Same(entity.ValueOf(descriptor), value)
        End Function
    End Class

    ''' <summary>Keeps records whose date field lies from startDate to endDate, both included.</summary>
    Public Class DateFilterCriteria
        Implements IFilterCriteria

        Private ReadOnly descriptor As Database.FieldDescriptor
        Private ReadOnly startDate As DateTime
        Private ReadOnly endDate As DateTime

        Public Sub New(ByVal descriptor As Database.FieldDescriptor, ByVal startDate As DateTime, ByVal endDate As DateTime)
            Me.descriptor = descriptor
            Me.startDate = startDate
            Me.endDate = endDate
        End Sub

        Friend Function Matches(ByVal entity As MutableEntities.MutableEntity) As Boolean
            Dim v As Object = entity.ValueOf(descriptor)
            If Not TypeOf v Is DateTime Then Return False
            Dim d As DateTime = DirectCast(v, DateTime)
            Return d >= startDate AndAlso d <= endDate
        End Function
    End Class

    ''' <summary>Base of the per-kind sort criteria: a field and a direction.</summary>
    Public MustInherit Class SortCriteria

        Friend ReadOnly Descriptor As Database.FieldDescriptor
        Friend ReadOnly Direction As System.ComponentModel.ListSortDirection

        Friend Sub New(ByVal descriptor As Database.FieldDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
            Me.Descriptor = descriptor
            Me.Direction = direction
        End Sub
    End Class

    ''' <summary>Value comparison, filtering and sorting shared by the managers.</summary>
    Friend NotInheritable Class ActValues
        Implements IComparer(Of Object)

        Private Shared ReadOnly comparer As New ActValues()

        ''' <summary>Text compares without regard to case; numbers compare by value.</summary>
        Friend Shared Function Same(ByVal a As Object, ByVal b As Object) As Boolean
            If a Is Nothing OrElse b Is Nothing Then Return a Is Nothing AndAlso b Is Nothing
            Return comparer.Compare(a, b) = 0
        End Function

        Private Shared Function IsNumber(ByVal v As Object) As Boolean
            Return TypeOf v Is Integer OrElse TypeOf v Is Long OrElse TypeOf v Is Short OrElse TypeOf v Is Byte OrElse TypeOf v Is Decimal OrElse TypeOf v Is Double OrElse TypeOf v Is Single
        End Function

        Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements IComparer(Of Object).Compare
            If a Is Nothing OrElse b Is Nothing Then Return If(a Is Nothing, 0, 1) - If(b Is Nothing, 0, 1)
            If IsNumber(a) AndAlso IsNumber(b) Then Return Convert.ToDecimal(a).CompareTo(Convert.ToDecimal(b))
            If a.GetType() Is b.GetType() AndAlso TypeOf a Is IComparable AndAlso Not TypeOf a Is String Then Return DirectCast(a, IComparable).CompareTo(b)
            Return String.Compare(Convert.ToString(a), Convert.ToString(b), StringComparison.OrdinalIgnoreCase)
        End Function

        Friend Shared Function Query(Of T As MutableEntities.MutableEntity)(ByVal items As IEnumerable(Of T), ByVal sorts As SortCriteria(), ByVal filters As IFilterCriteria()) As List(Of T)
            Dim result As IEnumerable(Of T) = items.Where(Function(e) Matches(e, filters))
            Dim ordered As IOrderedEnumerable(Of T) = Nothing
            If sorts IsNot Nothing Then
                For Each s As SortCriteria In sorts
                    Dim key As Func(Of T, Object) = Function(e) e.ValueOf(s.Descriptor)
                    Dim descending As Boolean = s.Direction = System.ComponentModel.ListSortDirection.Descending
                    If ordered Is Nothing Then
                        ordered = If(descending, result.OrderByDescending(key, comparer), result.OrderBy(key, comparer))
                    Else
                        ordered = If(descending, ordered.ThenByDescending(key, comparer), ordered.ThenBy(key, comparer))
                    End If
                Next
            End If
            Return If(ordered, result).ToList()
        End Function

        Private Shared Function Matches(ByVal entity As MutableEntities.MutableEntity, ByVal filters As IFilterCriteria()) As Boolean
            If filters Is Nothing Then Return True
            For Each f As IFilterCriteria In filters
                If TypeOf f Is ComparisonFilterCriteria AndAlso Not DirectCast(f, ComparisonFilterCriteria).Matches(entity) Then Return False
                If TypeOf f Is DateFilterCriteria AndAlso Not DirectCast(f, DateFilterCriteria).Matches(entity) Then Return False
            Next
            Return True
        End Function

    End Class

End Namespace

Namespace Act.Framework.Users

    Public Class User

        Public ReadOnly Property ID As Guid
        Public ReadOnly Property Name As String

        Friend Sub New(ByVal name As String)
            ID = Guid.NewGuid()
            Me.Name = name
        End Sub
    End Class

End Namespace

Namespace Act.Framework.MutableEntities

    ''' <summary>
    ''' A record with named fields. CreateX makes one; Update stores it (the first time) and stamps
    ''' EDITDATE. Only stored records are found by the managers.
    ''' </summary>
    Public MustInherit Class MutableEntity

        Friend ReadOnly Store As ActStore
        Friend ReadOnly Kind As RecordType
        Friend ReadOnly Creator As Users.User
        Private ReadOnly values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public ReadOnly Property ID As Guid

        Friend Sub New(ByVal session As ActFramework, ByVal kind As RecordType)
            Store = session.Live()
            Creator = session.CurrentUser
            Me.Kind = kind
            ID = Guid.NewGuid()
            values(ActStore.IdColumn(kind)) = ID
            values("CREATEDATE") = DateTime.Now
        End Sub

        Public ReadOnly Property CreateDate As DateTime
            Get
                Return CDate(values("CREATEDATE"))
            End Get
        End Property

        Public Property Fields(ByVal name As String) As Object
            Get
                Return GetField(name, FieldMatch.Either)
            End Get
            Set(ByVal value As Object)
                SetField(name, FieldMatch.Either, value)
            End Set
        End Property

        ''' <summary>True names the field by its database name ("Table.Column" or the column), False by its alias.</summary>
        Public Property Fields(ByVal name As String, ByVal isDatabaseName As Boolean) As Object
            Get
                Return GetField(name, If(isDatabaseName, FieldMatch.Database, FieldMatch.Alias))
            End Get
            Set(ByVal value As Object)
                SetField(name, If(isDatabaseName, FieldMatch.Database, FieldMatch.Alias), value)
            End Set
        End Property

        Public Property Fields(ByVal name As String, ByVal nameType As FieldNameType) As Object
            Get
                Return GetField(name, If(nameType = FieldNameType.Database, FieldMatch.Database, FieldMatch.Alias))
            End Get
            Set(ByVal value As Object)
                SetField(name, If(nameType = FieldNameType.Database, FieldMatch.Database, FieldMatch.Alias), value)
            End Set
        End Property

        Public Overridable Sub Update()
            SyncLock Store.Records
                values("EDITDATE") = DateTime.Now
                If Not Store.Records.Contains(Me) Then Store.Records.Add(Me)
            End SyncLock
        End Sub

        Friend ReadOnly Property IsStored As Boolean
            Get
                Return Store.Records.Contains(Me)
            End Get
        End Property

        ''' <summary>An unset field, or one this record kind does not have, reads as Nothing.</summary>
        Friend Function ValueOf(ByVal descriptor As Database.FieldDescriptor) As Object
            If descriptor Is Nothing OrElse descriptor.Kind <> Kind Then Return Nothing
            Dim v As Object = Nothing
            values.TryGetValue(descriptor.ColumnName, v)
            Return v
        End Function

        Private Function GetField(ByVal name As String, ByVal match As FieldMatch) As Object
            Return ValueOf(Store.FindField(Kind, name, match))
        End Function

        Private Sub SetField(ByVal name As String, ByVal match As FieldMatch, ByVal value As Object)
            If String.IsNullOrEmpty(name) Then Throw New PADObjectException("A field name is needed.")
            Dim d As Database.FieldDescriptor
            SyncLock Store.FieldsOf(Kind)
                d = Store.FindField(Kind, name, match)
                ' In this stub, writing a name that matches no field defines a new field, typed
                ' from the value. The real SDK does not add columns on write: it fails for a field
                ' that is not in the database's schema.
                If d Is Nothing Then d = Store.DefineField(Kind, name, value)
            End SyncLock
            If d.IsReadOnly Then Throw New PADObjectException("The field " & d.Name & " cannot be written.")
            values(d.ColumnName) = value
        End Sub

        Friend Function GetColumn(ByVal column As String) As Object
            Return GetField(column, FieldMatch.Database)
        End Function

        Friend Sub SetColumn(ByVal column As String, ByVal value As Object)
            SetField(column, FieldMatch.Database, value)
        End Sub

    End Class

End Namespace

Namespace Act.Framework.Database

    ''' <summary>Character, Uppercase, Lowercase and Currency are other names of Text, UCase, LCase and CurrencyNumber.</summary>
    Public Enum FieldDataType
        Text
        UCase
        LCase
        [Date]
        DateTime
        [Decimal]
        Number
        YesNo
        CurrencyNumber
        Percent
        Character = Text
        Uppercase = UCase
        Lowercase = LCase
        Currency = CurrencyNumber
    End Enum

    Public Class FieldDescriptor

        Public ReadOnly Property Name As String
        Public ReadOnly Property TableName As String
        Public ReadOnly Property ColumnName As String
        Public ReadOnly Property ACTFieldType As FieldDataType
        Friend ReadOnly Kind As RecordType
        Friend ReadOnly IsReadOnly As Boolean

        Friend Sub New(ByVal kind As RecordType, ByVal column As String, ByVal table As String, ByVal type As FieldDataType, ByVal isReadOnly As Boolean)
            Me.Kind = kind
            Name = column
            ColumnName = column
            TableName = table
            ACTFieldType = type
            Me.IsReadOnly = isReadOnly
        End Sub
    End Class

    Public Class FieldDescriptorCollection
        Inherits List(Of FieldDescriptor)
    End Class

    Public Class FieldManager

        Private ReadOnly session As ActFramework

        Friend Sub New(ByVal session As ActFramework)
            Me.session = session
        End Sub

        Public Function GetFields(ByVal kind As RecordType) As FieldDescriptorCollection
            Dim result As New FieldDescriptorCollection()
            result.AddRange(session.Live().FieldsOf(kind))
            Return result
        End Function
    End Class

End Namespace

Namespace Act.Framework.Lookups

    Public Enum LogicalOperator
        BeginningCriteriaGroup
        [And]
    End Enum

    ''' <summary>EqualTo is another name of Equal_To.</summary>
    Public Enum OperatorEnum
        Equal_To
        EqualTo = Equal_To
    End Enum

    ''' <summary>A column named "Table.Column", or by the field's name alone.</summary>
    Public Class CriteriaColumn

        Friend ReadOnly ColumnName As String

        Friend Sub New(ByVal columnName As String)
            Me.ColumnName = columnName
        End Sub
    End Class

    ''' <summary>
    ''' One condition of a lookup. The two numbers are taken and not used: every condition joins
    ''' the ones before it by And, and a group start is joined the same way.
    ''' </summary>
    Public Class Criteria

        Private ReadOnly logical As LogicalOperator
        Private ReadOnly column As CriteriaColumn
        Private ReadOnly op As OperatorEnum
        Private ReadOnly value As Object

        Public Sub New(ByVal logical As LogicalOperator, ByVal first As Integer, ByVal second As Integer, ByVal column As CriteriaColumn, ByVal op As OperatorEnum, ByVal value As Object)
            Me.logical = logical
            Me.column = column
            Me.op = op
            Me.value = value
        End Sub

        Friend Function Matches(ByVal entity As MutableEntities.MutableEntity) As Boolean
            Dim d As Database.FieldDescriptor = entity.Store.FindField(entity.Kind, column.ColumnName, FieldMatch.Either)
            Return op = OperatorEnum.Equal_To AndAlso ActValues.Same(entity.ValueOf(d), value)
        End Function
    End Class

    ''' <summary>The records a lookup found.</summary>
    Public Class LookupResult

        Private ReadOnly found As List(Of MutableEntities.MutableEntity)

        Friend Sub New(ByVal found As List(Of MutableEntities.MutableEntity))
            Me.found = found
        End Sub

        Public Function GetContacts(ByVal sorts As SortCriteria()) As Contacts.ContactList
            Return New Contacts.ContactList(ActValues.Query(found.OfType(Of Contacts.Contact)(), sorts, Nothing))
        End Function

        Public Function GetCompanies(ByVal sorts As SortCriteria()) As Companies.CompanyList
            Return New Companies.CompanyList(ActValues.Query(found.OfType(Of Companies.Company)(), sorts, Nothing))
        End Function
    End Class

    Public Class LookupManager

        Private ReadOnly session As ActFramework

        Friend Sub New(ByVal session As ActFramework)
            Me.session = session
        End Sub

        ''' <summary>The flag is taken and not used; the column is resolved when the lookup runs.</summary>
        Public Function GetCriteriaColumn(ByVal columnName As String, ByVal flag As Boolean) As CriteriaColumn
            session.Live()
            Return New CriteriaColumn(columnName)
        End Function

        Public Function LookupCompaniesReplace(ByVal criteria As Criteria()) As LookupResult
            Return Run(session.Live().Stored(Of Companies.Company)(), criteria)
        End Function

        ''' <summary>The two flags are taken and not used.</summary>
        Public Function LookupContactsReplace(ByVal criteria As Criteria(), ByVal flag1 As Boolean, ByVal flag2 As Boolean) As LookupResult
            Return Run(session.Live().Stored(Of Contacts.Contact)(), criteria)
        End Function

        Private Shared Function Run(ByVal records As IEnumerable(Of MutableEntities.MutableEntity), ByVal criteria As Criteria()) As LookupResult
            Dim found As New List(Of MutableEntities.MutableEntity)
            For Each r As MutableEntities.MutableEntity In records
                If criteria Is Nothing OrElse criteria.All(Function(c) c.Matches(r)) Then found.Add(r)
            Next
            Return New LookupResult(found)
        End Function
    End Class

End Namespace

Namespace Act.Framework.Dates
    ' Imported by a caller; nothing in it is used.
End Namespace

Namespace Act.Shared.Collections
    ' Imported by a caller; nothing in it is used.
End Namespace
