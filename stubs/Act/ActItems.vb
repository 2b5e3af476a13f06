' Stand-in for the CRM package's SDK (Act.Framework, not available): histories, notes and
' activities kept in the in-memory store, with their types and the records they are linked to.
Imports Act.Framework.MutableEntities

Namespace Act.Framework.Histories

    Public Class HistoryFieldDescriptor
        Inherits Database.FieldDescriptor

        Friend Sub New(ByVal kind As RecordType, ByVal column As String, ByVal table As String, ByVal type As Database.FieldDataType, ByVal isReadOnly As Boolean)
            MyBase.New(kind, column, table, type, isReadOnly)
        End Sub
    End Class

    Public Class HistorySortCriteria
        Inherits SortCriteria

        Public Sub New(ByVal descriptor As HistoryFieldDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
            MyBase.New(descriptor, direction)
        End Sub
    End Class

    Public Class HistoryType

        Public ReadOnly Property Name As String
        ''' <summary>The activity type the history came from; empty for a type made by name.</summary>
        Public ReadOnly Property ActivityTypeName As String

        Friend Sub New(ByVal name As String, ByVal activityTypeName As String)
            Me.Name = name
            Me.ActivityTypeName = activityTypeName
        End Sub
    End Class

    Public Class HistoryList
        Inherits List(Of History)

        Friend Sub New(ByVal items As IEnumerable(Of History))
            MyBase.New(items)
        End Sub
    End Class

    Public Class History
        Inherits MutableEntity

        Friend Sub New(ByVal session As ActFramework)
            MyBase.New(session, RecordType.History)
            ManageUserID = Creator.ID
            CreateUserID = Creator.ID
        End Sub

        Public Property StartTime As DateTime
        Public Property EndTime As DateTime
        Public Property Regarding As String
        Public Property Details As String
        Public Property HistoryType As HistoryType
        Public Property ManageUserID As Guid
        Public Property CreateUserID As Guid
        Public Property IsPrivate As Boolean
        Public Property AttachmentFileName As String
        ''' <summary>The opportunities the history is linked to.</summary>
        Public Property OpportunityList As Opportunities.OpportunityList

        ''' <summary>The name of the user whose ID is ManageUserID, or Nothing.</summary>
        Public ReadOnly Property ManageUserName As String
            Get
                Dim u As Users.User = Store.FindUser(ManageUserID)
                Return If(u Is Nothing, Nothing, u.Name)
            End Get
        End Property

        Friend Function IsLinkedTo(ByVal opportunity As Opportunities.Opportunity) As Boolean
            Return OpportunityList IsNot Nothing AndAlso OpportunityList.Any(Function(o) o.ID = opportunity.ID)
        End Function
    End Class

    Public Class HistoryManager

        Private ReadOnly session As ActFramework

        Friend Sub New(ByVal session As ActFramework)
            Me.session = session
        End Sub

        Public Function CreateHistory() As History
            Return New History(session)
        End Function

        ''' <summary>The database's history type of that name; a name not known yet is added.</summary>
        Public Function GetHistoryType(ByVal name As String) As HistoryType
            Dim types As List(Of HistoryType) = session.Live().HistoryTypes
            SyncLock types
                Dim found As HistoryType = types.FirstOrDefault(Function(t) String.Equals(t.Name, name, StringComparison.OrdinalIgnoreCase))
                If found Is Nothing Then
                    found = New HistoryType(name, String.Empty)
                    types.Add(found)
                End If
                Return found
            End SyncLock
        End Function

        Public Function GetFieldDescriptor(ByVal name As String) As HistoryFieldDescriptor
            Return DirectCast(session.Live().RequireField(RecordType.History, name, FieldMatch.Either), HistoryFieldDescriptor)
        End Function

        ''' <summary>The stored histories linked to an opportunity that the contact is linked to.</summary>
        Public Function GetHistories(ByVal sorts As HistorySortCriteria(), ByVal contact As Contacts.Contact) As HistoryList
            Dim opportunities As List(Of Opportunities.Opportunity) = contact.GetOpportunities()
            ' Only histories reached through the contact's opportunities are found in this stub,
            ' because a history here carries no link to a contact; a history recorded against a
            ' contact alone is never returned, whereas the real framework links histories to
            ' contacts directly.
            Dim mine = session.Live().Stored(Of History)().Where(Function(h) opportunities.Any(Function(o) h.IsLinkedTo(o)))
            Return New HistoryList(ActValues.Query(mine, sorts, Nothing))
        End Function

        Public Function GetHistories(ByVal sorts As HistorySortCriteria(), ByVal opportunity As Opportunities.Opportunity) As HistoryList
            Dim mine = session.Live().Stored(Of History)().Where(Function(h) h.IsLinkedTo(opportunity))
            Return New HistoryList(ActValues.Query(mine, sorts, Nothing))
        End Function
    End Class

End Namespace

Namespace Act.Framework.Notes

    Public Class NoteFieldDescriptor
        Inherits Database.FieldDescriptor

        Friend Sub New(ByVal kind As RecordType, ByVal column As String, ByVal table As String, ByVal type As Database.FieldDataType, ByVal isReadOnly As Boolean)
            MyBase.New(kind, column, table, type, isReadOnly)
        End Sub
    End Class

    Public Class NoteSortCriteria
        Inherits SortCriteria

        Public Sub New(ByVal descriptor As NoteFieldDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
            MyBase.New(descriptor, direction)
        End Sub
    End Class

    Public Class NoteType

        Public ReadOnly Property Name As String

        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class NoteList
        Inherits List(Of Note)

        Friend Sub New(ByVal items As IEnumerable(Of Note))
            MyBase.New(items)
        End Sub
    End Class

    Public Class Note
        Inherits MutableEntity

        Friend ReadOnly LinkedTo As MutableEntity

        Friend Sub New(ByVal session As ActFramework, ByVal linkedTo As MutableEntity)
            MyBase.New(session, RecordType.Note)
            Me.LinkedTo = linkedTo
        End Sub

        Public Property NoteType As NoteType
        Public Property NoteText As String
        Public Property DisplayDate As DateTime
        Public Property IsPrivate As Boolean

        ''' <summary>The name of the user who created the note.</summary>
        Public ReadOnly Property ManageUserName As String
            Get
                Return Creator.Name
            End Get
        End Property
    End Class

    Public Class NoteManager

        Private ReadOnly session As ActFramework

        Friend Sub New(ByVal session As ActFramework)
            Me.session = session
        End Sub

        Public Function GetNoteTypes() As NoteType()
            Return session.Live().NoteTypes.ToArray()
        End Function

        ''' <summary>A new note linked to the given record (a company, contact or opportunity).</summary>
        Public Function CreateNote(ByVal noteType As NoteType, ByVal noteText As String, ByVal displayDate As DateTime, ByVal isPrivate As Boolean, ByVal linkedTo As MutableEntity) As Note
            Dim n As New Note(session, linkedTo)
            n.NoteType = noteType
            n.NoteText = noteText
            n.DisplayDate = displayDate
            n.IsPrivate = isPrivate
            Return n
        End Function

        Public Function GetFieldDescriptor(ByVal name As String) As NoteFieldDescriptor
            Return DirectCast(session.Live().RequireField(RecordType.Note, name, FieldMatch.Either), NoteFieldDescriptor)
        End Function

        Public Function GetNotes(ByVal sorts As NoteSortCriteria(), ByVal contact As Contacts.Contact) As NoteList
            Return NotesOf(contact, sorts, Nothing)
        End Function

        ''' <summary>The flag is taken and not used.</summary>
        Public Function GetNotes(ByVal sorts As NoteSortCriteria(), ByVal opportunity As Opportunities.Opportunity, ByVal filters As IFilterCriteria(), ByVal flag As Boolean) As NoteList
            Return NotesOf(opportunity, sorts, filters)
        End Function

        Private Function NotesOf(ByVal record As MutableEntity, ByVal sorts As NoteSortCriteria(), ByVal filters As IFilterCriteria()) As NoteList
            Dim mine = session.Live().Stored(Of Note)().Where(Function(n) n.LinkedTo IsNot Nothing AndAlso n.LinkedTo.ID = record.ID)
            Return New NoteList(ActValues.Query(mine, sorts, filters))
        End Function
    End Class

End Namespace

Namespace Act.Framework.Activities

    Public Class ActivityType

        Public ReadOnly Property Name As String
        Public ReadOnly Property Description As String

        Public Sub New(ByVal name As String, ByVal description As String)
            Me.Name = name
            Me.Description = description
        End Sub
    End Class

    Public Class ActivityPriority

        Public ReadOnly Property Name As String

        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class ActivityList
        Inherits List(Of Activity)

        Friend Sub New(ByVal items As IEnumerable(Of Activity))
            MyBase.New(items)
        End Sub
    End Class

    ''' <summary>What is set when an activity is scheduled.</summary>
    Public Class ActivityTemplate
        Inherits MutableEntity

        Friend Sub New(ByVal session As ActFramework, ByVal type As ActivityType)
            MyBase.New(session, RecordType.Activity)
            Me.Type = type
        End Sub

        Public Property Type As ActivityType
        Public Property Details As String
        Public Property Regarding As String
        Public Property StartTime As DateTime
        Public Property EndTime As DateTime
        Public Property IsAlarmed As Boolean
        Public ReadOnly Property ActivityContacts As New List(Of Contacts.Contact)
    End Class

    Public Class Activity
        Inherits ActivityTemplate

        Friend Sub New(ByVal session As ActFramework, ByVal type As ActivityType)
            MyBase.New(session, type)
            ScheduledFor = Creator.Name
        End Sub

        Public Property IsCleared As Boolean
        Public Property IsAlarmCleared As Boolean
        Public Property LeadMinutes As Integer
        Public Property IsPrivate As Boolean
        ''' <summary>The user name the activity is scheduled for; the creating user to begin with.</summary>
        Public Property ScheduledFor As String
        Public Property Priority As New ActivityPriority("Normal")
    End Class

    Public Class ActivityManager

        Private ReadOnly session As ActFramework

        Friend Sub New(ByVal session As ActFramework)
            Me.session = session
        End Sub

        ''' <summary>The database's activity types; the store starts with none.</summary>
        Public Function GetCustomActivityTypes() As ActivityType()
            Return session.Live().ActivityTypes.ToArray()
        End Function

        Public Function CreateActivity(ByVal type As ActivityType) As Activity
            Return New Activity(session, type)
        End Function

        Public Function GetActivitiesForContact(ByVal contact As Contacts.Contact) As ActivityList
            Dim mine = session.Live().Stored(Of Activity)().Where(Function(a) a.ActivityContacts.Any(Function(c) c.ID = contact.ID))
            Return New ActivityList(mine)
        End Function
    End Class

End Namespace
