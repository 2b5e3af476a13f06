Imports AdvantageCommonCode
Imports Newtonsoft.Json

''' <summary>
''' Bulk bin-collection invoicing: the sites bins are collected from, the routes (rounds) that visit
''' them, each month's collections per route and site, and the messages that carry them to and from
''' the maker's server.
''' </summary>
Public Module BulkInvoicingFunctions

    ''' <summary>
    ''' A collection issue is kept as a number; 0 is none. The issue names are not in the source, so a
    ''' sheet's issue cell carries the number.
    ''' </summary>
    Friend Function ConvertIssue(ByVal issueText As String) As Integer
        ' Blank or whitespace-only text means no issue and maps to 0.
        If String.IsNullOrWhiteSpace(issueText) Then Return 0
        Dim issue As Integer
        ' The text is trimmed before parsing, so " 3 " gives 3, while "2a", "1.5" and "-1" all
        ' throw RecoverableException carrying the raw text. The -1 not-recorded value therefore
        ' cannot enter through a sheet cell.
        If Not Integer.TryParse(issueText.Trim(), issue) OrElse issue < 0 Then Throw New RecoverableException(issueText)
        Return issue
    End Function

    Friend Function ConvertIssue(ByVal issue As Integer) As String
        ' The reverse, for sheet cells: 0 becomes an empty cell and any other number its digits,
        ' so 4 gives "4" and -1 gives "-1".
        Return If(issue = 0, String.Empty, CStr(issue))
    End Function

    ''' <summary>Raised for a route-sheet row that is to be passed over.</summary>
    Public Class IgnoreSiteException
        Inherits Exception
    End Class

    ''' <summary>A product a site is charged for, and its price there.</summary>
    Public Class ProductPrice
        Public productCode As String
        Public price As Decimal
    End Class

    ''' <summary>A site bins are collected from, billed to a customer account.</summary>
    Public Class BinSite
        Public id As Integer
        Public ref As String
        Public accountRef As String
        Public name As String
        Public address1 As String
        Public address2 As String
        Public address3 As String
        Public address4 As String
        Public address5 As String
        ''' <summary>
        ''' Starts as an empty string, unlike the other text fields, which stay Nothing until
        ''' assigned.
        ''' </summary>
        Public poNumber As String = String.Empty
        Public products As New List(Of ProductPrice)

        ''' <summary>
        ''' One list per process, shared by every caller. getSites returns this same list object, so
        ''' adding to or removing from it changes what the lookups find, while setSites swaps in a
        ''' different list.
        ''' </summary>
        Private Shared sites As New List(Of BinSite)

        Friend Shared Sub setSites(ByVal list As List(Of BinSite))
            ' Nothing becomes an empty list, so a later lookup throws its RecoverableException
            ' rather than a NullReferenceException.
            sites = If(list, New List(Of BinSite))
        End Sub

        Friend Shared Function getSites() As List(Of BinSite)
            Return sites
        End Function

        Friend Shared Function getSiteById(ByVal id As Integer) As BinSite
            ' If two sites share an id, the first in list order is returned.
            Dim site = sites.FirstOrDefault(Function(s) s.id = id)
            If site Is Nothing Then Throw New RecoverableException("No site has id " & id)
            Return site
        End Function

        Friend Shared Function getSiteByRef(ByVal ref As String) As BinSite
            ' Ordinal and case-insensitive, so "ab12" finds a site whose ref is "AB12"; with
            ' duplicate refs the first in the list wins.
            Dim site = sites.FirstOrDefault(Function(s) String.Equals(s.ref, ref, StringComparison.OrdinalIgnoreCase))
            If site Is Nothing Then Throw New RecoverableException("No site has ref " & ref)
            Return site
        End Function

        ''' <summary>The address lines that are filled, joined by commas.</summary>
        Friend Function getAddress() As String
            ' Blank lines are skipped, so the lines "1 High St", "", "Town" give "1 High St,
            ' Town".
            Return String.Join(", ", {address1, address2, address3, address4, address5}.Where(Function(a) Not String.IsNullOrWhiteSpace(a)))
        End Function

        Public Overrides Function ToString() As String
            Return ref & " - " & name
        End Function
    End Class

    ''' <summary>A route (round) that visits sites.</summary>
    Public Class Route
        Public id As Integer
        Public name As String
        Public active As Boolean

        ''' <summary>
        ''' Held and replaced the same way as the site list: one shared list, handed out as is, with
        ''' Nothing turned into an empty list.
        ''' </summary>
        Private Shared routes As New List(Of Route)

        Friend Shared Sub setRoutes(ByVal list As List(Of Route))
            routes = If(list, New List(Of Route))
        End Sub

        Friend Shared Function getRoutes() As List(Of Route)
            Return routes
        End Function

        Friend Shared Function getRouteById(ByVal id As Integer) As Route
            Dim found = routes.FirstOrDefault(Function(r) r.id = id)
            If found Is Nothing Then Throw New RecoverableException("No route has id " & id)
            Return found
        End Function

        Friend Shared Function getRouteByName(ByVal name As String) As Route
            ' Names match ordinally without regard to case, and the first matching route wins.
            Dim found = routes.FirstOrDefault(Function(r) String.Equals(r.name, name, StringComparison.OrdinalIgnoreCase))
            If found Is Nothing Then Throw New RecoverableException("No route is named " & name)
            Return found
        End Function

        Public Overrides Function ToString() As String
            Return name
        End Function
    End Class

    ''' <summary>One day's visit to a site: bins and weight planned and collected, and any issue (-1 = not yet recorded).</summary>
    Public Class CollectionSite
        Public id As Integer
        Public day As Integer
        Public plannedBins As Integer
        Public plannedWeight As Integer
        Public actualBins As Integer
        Public actualWeight As Integer
        Public issue As Integer

        ''' <summary>
        ''' The six short-named properties read and write the same fields as the long names.
        ''' JsonIgnore keeps them out of Json.NET output, so a serialised visit carries each value
        ''' once, under its field name.
        ''' </summary>
        <JsonIgnore> Public Property d As Integer
            Get
                Return day
            End Get
            Set(value As Integer)
                day = value
            End Set
        End Property
        <JsonIgnore> Public Property cb As Integer
            Get
                Return plannedBins
            End Get
            Set(value As Integer)
                plannedBins = value
            End Set
        End Property
        <JsonIgnore> Public Property cw As Integer
            Get
                Return plannedWeight
            End Get
            Set(value As Integer)
                plannedWeight = value
            End Set
        End Property
        <JsonIgnore> Public Property ab As Integer
            Get
                Return actualBins
            End Get
            Set(value As Integer)
                actualBins = value
            End Set
        End Property
        <JsonIgnore> Public Property aw As Integer
            Get
                Return actualWeight
            End Get
            Set(value As Integer)
                actualWeight = value
            End Set
        End Property
        <JsonIgnore> Public Property s As Integer
            Get
                Return issue
            End Get
            Set(value As Integer)
                issue = value
            End Set
        End Property
    End Class

    ''' <summary>A month's collections of one product at one site on one route.</summary>
    Public Class BinCollection
        Public id As Integer
        Public routeId As Integer
        ''' <summary>
        ''' FrmEditCollectionSite resolves this through BinSite.getSiteById for its title, which
        ''' throws if the site list lacks the id.
        ''' </summary>
        Public siteId As Integer
        Public year As Integer
        Public month As Integer
        Public productCode As String
        Public price As Decimal
        Public flatFee As Boolean
        ''' <summary>
        ''' FrmShowCollection adds " (invoiced)" to its title when this is set.
        ''' </summary>
        Public invoicesCreated As Boolean
        Public siteCollections As New List(Of CollectionSite)
        ''' <summary>
        ''' Has no initialiser, so it is Nothing until a list is assigned.
        ''' </summary>
        Public siteCollectionsToBeDeleted As List(Of Integer)

        Friend Shared Function getCollectionSiteForDayInMonth(ByVal collection As BinCollection, ByVal day As Integer) As CollectionSite
            ' Returns Nothing when no visit falls on that day, and the first in list order when
            ' several do.
            Return collection.siteCollections.FirstOrDefault(Function(c) c.day = day)
        End Function
    End Class

    ''' <summary>A bulk-invoicing command to the maker's server.</summary>
    Public Class BulkInvoicingRequestMessage
        ''' <summary>
        ''' One of these strings goes in the command field to name the operation.
        ''' </summary>
        Public Const GET_ALL_SITES As String = "bulkInvoicing_getAllSites"
        Public Const GET_SITE_LIST As String = "bulkInvoicing_getSiteList"
        Public Const GET_ALL_ROUTES As String = "bulkInvoicing_getAllRoutes"
        Public Const ADD_SITE_TO_ROUND As String = "bulkInvoicing_addSite"
        Public Const DELETE_SITE As String = "bulkInvoicing_deleteSite"
        Public Const ADD_ROUND As String = "bulkInvoicing_addRound"
        Public Const GET_COLLECTIONS_FOR_ROUND_AND_MONTH As String = "bulkInvoicing_getCollections"
        Public Const SAVE_COLLECTIONS_FOR_ROUND_AND_MONTH As String = "bulkInvoicing_saveCollections"
        Public Const SAVE_SINGLE_BIN_COLLECTION_SITE_CHANGE As String = "bulkInvoicing_saveCollection"
        Public Const PRODUCE_BULK_INVOICES As String = "bulkInvoicing_produceInvoices"

        Public command As String
        Public site As BinSite
        Public siteExistsAlready As Boolean
        Public route As Route
        Public routeExistsAlready As Boolean
        Public year As Integer
        Public month As Integer
        Public collections As List(Of BinCollection)
        Public collection As BinCollection
        Public invoices As List(Of SalesInvoiceFunctions.Invoice)
    End Class

    ''' <summary>The server's answer to a bulk-invoicing command.</summary>
    Public Class BulkInvoicingResponseMessage
        Public operationSucceeded As Boolean
        Public errorMessage As String
        Public sites As List(Of BinSite)
        Public routes As List(Of Route)
        Public collections As List(Of BinCollection)
    End Class

End Module
