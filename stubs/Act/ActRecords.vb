' Stand-in for the CRM package's SDK (Act.Framework, not available): contacts, companies and
' opportunities kept in the in-memory store, with their links (a contact's company, the contacts
' of an opportunity), stages and processes, and opportunity products.
Imports Act.Framework.MutableEntities

Namespace Act.Framework.Contacts

    Public Class ContactFieldDescriptor
        Inherits Database.FieldDescriptor

        Friend Sub New(ByVal kind As RecordType, ByVal column As String, ByVal table As String, ByVal type As Database.FieldDataType, ByVal isReadOnly As Boolean)
            MyBase.New(kind, column, table, type, isReadOnly)
        End Sub
    End Class

    Public Class ContactList
        Inherits List(Of Contact)

        Friend Sub New(ByVal items As IEnumerable(Of Contact))
            MyBase.New(items)
        End Sub
    End Class

    Public Class Contact
        Inherits MutableEntity

        Private linkedCompany As Global.Act.Framework.Companies.Company

        Friend Sub New(ByVal session As ActFramework)
            MyBase.New(session, RecordType.Contact)
            RecordManager = Creator.Name
        End Sub

        ''' <summary>The name of the user who manages the record; the creating user to begin with.</summary>
        Public Property RecordManager As String

        Public Property FullName As String
            Get
                Return CStr(GetColumn("FULLNAME"))
            End Get
            Set(ByVal value As String)
                SetColumn("FULLNAME", value)
            End Set
        End Property

        ''' <summary>The linked company's name, or Nothing when no stored company is linked.</summary>
        Public ReadOnly Property Company As String
            Get
                Dim c As Global.Act.Framework.Companies.Company = LinkedStoredCompany()
                Return If(c Is Nothing, Nothing, c.Name)
            End Get
        End Property

        ''' <summary>The linked company's ID, or Guid.Empty when no stored company is linked.</summary>
        Public ReadOnly Property CompanyID As Guid
            Get
                Dim c As Global.Act.Framework.Companies.Company = LinkedStoredCompany()
                Return If(c Is Nothing, Guid.Empty, c.ID)
            End Get
        End Property

        Friend Function LinkedStoredCompany() As Global.Act.Framework.Companies.Company
            If linkedCompany IsNot Nothing AndAlso linkedCompany.IsStored Then Return linkedCompany
            Return Nothing
        End Function

        ''' <summary>Links the contact to one company, replacing any earlier link.</summary>
        Public Sub SetCompanyLink(ByVal company As Global.Act.Framework.Companies.Company)
            linkedCompany = company
        End Sub

        Public Function GetLinkedCompany() As Global.Act.Framework.Companies.CompanyList
            Dim c As Global.Act.Framework.Companies.Company = LinkedStoredCompany()
            Return New Global.Act.Framework.Companies.CompanyList(If(c Is Nothing, New Global.Act.Framework.Companies.Company() {}, {c}))
        End Function

        Public Function GetOpportunities(Optional ByVal sorts As SortCriteria() = Nothing, Optional ByVal filters As IFilterCriteria() = Nothing) As Global.Act.Framework.Opportunities.OpportunityList
            Dim mine = Store.Stored(Of Global.Act.Framework.Opportunities.Opportunity)().Where(Function(o) o.ContactIds.Contains(ID))
            Return New Global.Act.Framework.Opportunities.OpportunityList(ActValues.Query(mine, sorts, filters))
        End Function

        ''' <summary>
        ''' Makes the stored opportunities with these IDs exactly the ones linked to this contact. The
        ''' second list is taken and not used.
        ''' </summary>
        Public Sub UpdateOpportunities(ByVal opportunityIds As Guid(), ByVal otherIds As Guid())
            Dim wanted As New HashSet(Of Guid)(If(opportunityIds, New Guid() {}))
            For Each o As Global.Act.Framework.Opportunities.Opportunity In Store.Stored(Of Global.Act.Framework.Opportunities.Opportunity)()
                If wanted.Contains(o.ID) Then
                    o.ContactIds.Add(ID)
                Else
                    o.ContactIds.Remove(ID)
                End If
            Next
        End Sub
    End Class

    Public Class ContactManager

        Private ReadOnly session As ActFramework

        Friend Sub New(ByVal session As ActFramework)
            Me.session = session
        End Sub

        Public Function CreateContact() As Contact
            Return New Contact(session)
        End Function

        Public Function GetContacts(ByVal sorts As SortCriteria(), Optional ByVal filters As IFilterCriteria() = Nothing) As ContactList
            Return New ContactList(ActValues.Query(session.Live().Stored(Of Contact)(), sorts, filters))
        End Function

        Public Function GetContactFieldDescriptor(ByVal name As String, ByVal nameType As FieldNameType) As ContactFieldDescriptor
            Return DirectCast(session.Live().RequireField(RecordType.Contact, name, If(nameType = FieldNameType.Database, FieldMatch.Database, FieldMatch.Alias)), ContactFieldDescriptor)
        End Function

        ''' <summary>True names the field by its database name, False by its alias.</summary>
        Public Function GetFieldDescriptor(ByVal name As String, ByVal isDatabaseName As Boolean) As ContactFieldDescriptor
            Return DirectCast(session.Live().RequireField(RecordType.Contact, name, If(isDatabaseName, FieldMatch.Database, FieldMatch.Alias)), ContactFieldDescriptor)
        End Function
    End Class

End Namespace

Namespace Act.Framework.Companies

    Public Class CompanyFieldDescriptor
        Inherits Database.FieldDescriptor

        Friend Sub New(ByVal kind As RecordType, ByVal column As String, ByVal table As String, ByVal type As Database.FieldDataType, ByVal isReadOnly As Boolean)
            MyBase.New(kind, column, table, type, isReadOnly)
        End Sub
    End Class

    Public Class CompanyList
        Inherits List(Of Company)

        Friend Sub New(ByVal items As IEnumerable(Of Company))
            MyBase.New(items)
        End Sub
    End Class

    Public Class Company
        Inherits MutableEntity

        Friend Sub New(ByVal session As ActFramework)
            MyBase.New(session, RecordType.Company)
        End Sub

        Public Property Name As String
            Get
                Return CStr(GetColumn("NAME"))
            End Get
            Set(ByVal value As String)
                SetColumn("NAME", value)
            End Set
        End Property

        ''' <summary>The stored contacts whose company link is this company.</summary>
        Public Function GetLinkedContacts(ByVal sorts As SortCriteria()) As Contacts.ContactList
            Dim mine = Store.Stored(Of Contacts.Contact)().Where(Function(c) c.LinkedStoredCompany() Is Me)
            Return New Contacts.ContactList(ActValues.Query(mine, sorts, Nothing))
        End Function
    End Class

    Public Class CompanyManager

        Private ReadOnly session As ActFramework

        Friend Sub New(ByVal session As ActFramework)
            Me.session = session
        End Sub

        Public Function CreateCompany() As Company
            Return New Company(session)
        End Function

        Public Function GetCompanies(ByVal sorts As SortCriteria(), Optional ByVal filters As IFilterCriteria() = Nothing) As CompanyList
            Return New CompanyList(ActValues.Query(session.Live().Stored(Of Company)(), sorts, filters))
        End Function

        Public Function GetCompanyFieldDescriptor(ByVal name As String, ByVal nameType As FieldNameType) As CompanyFieldDescriptor
            Return DirectCast(session.Live().RequireField(RecordType.Company, name, If(nameType = FieldNameType.Database, FieldMatch.Database, FieldMatch.Alias)), CompanyFieldDescriptor)
        End Function
    End Class

End Namespace

Namespace Act.Framework.Opportunities

    Public Enum OpportunityStatus
        Open
        Won
        Lost
        Inactive
    End Enum

    Public Class Process

        Public ReadOnly Property Name As String
        Public ReadOnly Property Stages As New List(Of Stage)

        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class Stage

        Public ReadOnly Property Name As String
        Public ReadOnly Property Process As Process

        Public Sub New(ByVal name As String, ByVal process As Process)
            Me.Name = name
            Me.Process = process
        End Sub
    End Class

    ''' <summary>The database's sales processes; the list is the store's own.</summary>
    Public Class StageManager

        Public ReadOnly Property Processes As List(Of Process)

        Public Sub New(ByVal session As ActFramework)
            Processes = session.Live().Processes
        End Sub
    End Class

    Public Class OpportunityProduct

        Public ReadOnly Property CreateDate As DateTime = DateTime.Now
        Public Property Name As String
        Public Property Quantity As Decimal
        Public Property Price As Decimal
    End Class

    Public Class OpportunityList
        Inherits List(Of Opportunity)

        Friend Sub New(ByVal items As IEnumerable(Of Opportunity))
            MyBase.New(items)
        End Sub
    End Class

    Public Class Opportunity
        Inherits MutableEntity

        Friend ReadOnly ContactIds As New HashSet(Of Guid)
        Private ReadOnly products As New CustomEntities.CustomEntityList(Of OpportunityProduct)

        Friend Sub New(ByVal session As ActFramework)
            MyBase.New(session, RecordType.Opportunity)
            RecordManager = Creator.Name
        End Sub

        Public Property Status As OpportunityStatus
        Public Property Stage As Stage
        Public Property IsPrivate As Boolean
        Public Property RecordManager As String

        Public Property Name As String
            Get
                Return CStr(GetColumn("NAME"))
            End Get
            Set(ByVal value As String)
                SetColumn("NAME", value)
            End Set
        End Property

        ''' <summary>The CLOSEDATE field; Date.MinValue while it is unset.</summary>
        Public Property EstimatedCloseDate As DateTime
            Get
                Dim v As Object = GetColumn("CLOSEDATE")
                Return If(v Is Nothing, DateTime.MinValue, CDate(v))
            End Get
            Set(ByVal value As DateTime)
                SetColumn("CLOSEDATE", value)
            End Set
        End Property

        ''' <summary>Makes these contact IDs exactly the ones linked. The second list is taken and not used.</summary>
        Public Sub UpdateContacts(ByVal contactIds As Guid(), ByVal otherIds As Guid())
            Me.ContactIds.Clear()
            If contactIds IsNot Nothing Then Me.ContactIds.UnionWith(contactIds)
        End Sub

        ''' <summary>The opportunity's own product list.</summary>
        Public Function GetProducts() As CustomEntities.CustomEntityList(Of OpportunityProduct)
            Return products
        End Function
    End Class

    Public Class OpportunityManager

        Private ReadOnly session As ActFramework

        Friend Sub New(ByVal session As ActFramework)
            Me.session = session
        End Sub

        Public Function CreateOpportunity() As Opportunity
            Return New Opportunity(session)
        End Function

        Public Function CreateOpportunity(ByVal name As String, ByVal status As OpportunityStatus, ByVal stage As Stage, ByVal estimatedCloseDate As DateTime, ByVal isPrivate As Boolean) As Opportunity
            Dim o As New Opportunity(session)
            o.Name = name
            o.Status = status
            o.Stage = stage
            o.EstimatedCloseDate = estimatedCloseDate
            o.IsPrivate = isPrivate
            Return o
        End Function

        ''' <summary>The opportunity fields a caller may write: all but the ID and the date stamps.</summary>
        Public Function GetPrimaryFieldDescriptors() As Database.FieldDescriptor()
            Return session.Live().FieldsOf(RecordType.Opportunity).Where(Function(d) Not d.IsReadOnly).ToArray()
        End Function

        ''' <summary>True names the field by its database name, False by its alias.</summary>
        Public Function GetFieldDescriptor(ByVal name As String, ByVal isDatabaseName As Boolean) As Database.FieldDescriptor
            Return session.Live().RequireField(RecordType.Opportunity, name, If(isDatabaseName, FieldMatch.Database, FieldMatch.Alias))
        End Function

        Public Function GetOpportunityAsOpportunityList(ByVal opportunity As Opportunity) As OpportunityList
            Return New OpportunityList({opportunity})
        End Function
    End Class

End Namespace

Namespace Act.Framework.CustomEntities

    Public Class CustomEntityList(Of T)
        Inherits List(Of T)
    End Class

End Namespace
