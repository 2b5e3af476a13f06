' Keeps one shared, lazily built copy of payroll data, and wraps the bulk-invoicing server
' requests for bin sites, rounds, monthly collections and invoice production. Payroll data is read
' from the database into a single SagePayrollData object, which is stored and read under a lock.
' Every server call fills a BulkInvoicingRequestMessage with a command constant and its arguments,
' sends it with sendWithErrorHandler(True), and then checks operationSucceeded. Loaded sites and
' routes go into shared lists on BinSite and Route. A failed request becomes a
' RecoverableException that carries the server's errorMessage, except for the delete-site call,
' which returns the raw response.
Option Strict On

Imports AdvantageCommonCode
Imports Ionic.Zip

Friend NotInheritable Class PayrollDataCache

    ''' <summary>
    ''' Guards the swap of the cached object and its flag in SetPayrollData and the read in
    ''' GetPayrollData. The database reads in BuildSagePayrollData run before this lock is taken.
    ''' </summary>
    Private Shared payroll_lock_object As Object = New Object()

    ''' <summary>
    ''' Becomes True only when a non-null object is stored. ClearPayrollData resets it, and
    ''' GetPayrollData rebuilds whenever it is False.
    ''' </summary>
    Private Shared payroll_data_loaded As Boolean = False
    Friend Shared Function IsPayrollLoaded() As Boolean
        Return payroll_data_loaded
    End Function

    Private Shared payroll_data_object As SagePayrollData = Nothing
    ''' <summary>
    ''' A Nothing argument is ignored, so the previous object and flag stay as they were. Otherwise
    ''' the old object is cleared and replaced inside the lock, so GetPayrollData's locked read sees
    ''' either the old object or the new one.
    ''' </summary>
    Friend Shared Sub SetPayrollData(ByVal data_object As SagePayrollData)
        If data_object IsNot Nothing Then
            SyncLock payroll_lock_object
                ClearPayrollData()
                payroll_data_object = data_object
                payroll_data_loaded = True
            End SyncLock
        End If
    End Sub
    ''' <summary>
    ''' Takes no lock of its own; SetPayrollData calls it while already holding payroll_lock_object.
    ''' Afterwards the next GetPayrollData call rebuilds from the database.
    ''' </summary>
    Friend Shared Sub ClearPayrollData()
        If payroll_data_object IsNot Nothing Then
            payroll_data_object = Nothing
        End If
        payroll_data_object = Nothing
        payroll_data_loaded = False
    End Sub
    ''' <summary>
    ''' With use_defaults = True, companies and employees are always read again; with False, the
    ''' cached object is reused once it is loaded. The rebuild runs outside the lock and stores its
    ''' result through SetPayrollData, and the locked read then returns it.
    ''' </summary>
    Friend Shared Function GetPayrollData(ByVal use_defaults As Boolean) As SagePayrollData
        If use_defaults = True Or payroll_data_loaded = False Then
            BuildSagePayrollData()
        End If
        SyncLock payroll_lock_object
            Return payroll_data_object
        End SyncLock
    End Function
    ''' <summary>
    ''' The new object is never Nothing, so if both DatabaseConnector queries return, SetPayrollData
    ''' stores it and sets the loaded flag.
    ''' </summary>
    Private Shared Sub BuildSagePayrollData()
        Dim data_object As New SagePayrollData()
        data_object.company = DatabaseConnector.GetCompanies()
        data_object.employees = DatabaseConnector.GetEmployees()
        SetPayrollData(data_object)
    End Sub
End Class

Public NotInheritable Class BulkInvoicingClient

    ''' <summary>
    ''' Replaces BinSite's shared site list with the reply to GET_ALL_SITES. LoadBinSiteList sends
    ''' GET_SITE_LIST into the same list, so whichever method runs last decides what the list holds.
    ''' </summary>
    Friend Shared Sub LoadBinSites()
        Dim request As New BulkInvoicingFunctions.BulkInvoicingRequestMessage
        request.command = BulkInvoicingFunctions.BulkInvoicingRequestMessage.GET_ALL_SITES
        Dim response = New ServerCommunication.ServerMessage(Of BulkInvoicingFunctions.BulkInvoicingResponseMessage)(request).sendWithErrorHandler(True)
        If response.operationSucceeded Then
            BulkInvoicingFunctions.BinSite.setSites(response.sites)
        Else
            Throw New RecoverableException("An error occurred when building the Bin Sites list during construction of grid.  Please quote the following message to your supplier: " + response.errorMessage)
        End If
    End Sub
    Friend Shared Sub LoadBinSiteList()
        Dim request As New BulkInvoicingFunctions.BulkInvoicingRequestMessage
        request.command = BulkInvoicingFunctions.BulkInvoicingRequestMessage.GET_SITE_LIST
        Dim response = New ServerCommunication.ServerMessage(Of BulkInvoicingFunctions.BulkInvoicingResponseMessage)(request).sendWithErrorHandler(True)
        If response.operationSucceeded Then
            BulkInvoicingFunctions.BinSite.setSites(response.sites)
        Else
            Throw New RecoverableException("An error occurred when building the Bin Site list.  Please quote the following message to your supplier: " + response.errorMessage)
        End If
    End Sub
    ''' <summary>
    ''' On failure, setRoutes is not called, so the existing route list is kept and a
    ''' RecoverableException is raised.
    ''' </summary>
    Friend Shared Sub LoadRoutes()
        Dim request As New BulkInvoicingFunctions.BulkInvoicingRequestMessage
        request.command = BulkInvoicingFunctions.BulkInvoicingRequestMessage.GET_ALL_ROUTES
        Dim response = New ServerCommunication.ServerMessage(Of BulkInvoicingFunctions.BulkInvoicingResponseMessage)(request).sendWithErrorHandler(True)
        If response.operationSucceeded Then
            BulkInvoicingFunctions.Route.setRoutes(response.routes)
        Else
            Throw New RecoverableException("An error occurred when building the Bin Sites list during construction of grid.  Please quote the following message to your supplier: " + response.errorMessage)
        End If
    End Sub
    ''' <summary>
    ''' siteExistsAlready is passed through in the request unchanged. The wait cursor is shown only
    ''' while the request is being sent, and a failed save raises a RecoverableException.
    ''' </summary>
    Friend Shared Sub SaveBinSite(ByVal site As BulkInvoicingFunctions.BinSite, ByVal siteExistsAlready As Boolean)
        Dim request As New BulkInvoicingFunctions.BulkInvoicingRequestMessage
        request.command = BulkInvoicingFunctions.BulkInvoicingRequestMessage.ADD_SITE_TO_ROUND
        request.site = site
        request.siteExistsAlready = siteExistsAlready
        Cursor.Current = Cursors.WaitCursor
        Dim response = New ServerCommunication.ServerMessage(Of BulkInvoicingFunctions.BulkInvoicingResponseMessage)(request).sendWithErrorHandler(True)
        Cursor.Current = Cursors.Arrow
        If Not response.operationSucceeded Then Throw New RecoverableException("An error occurred while adding a Bin Site to the Round.  Please quote the following message to your supplier: " + response.errorMessage)
    End Sub
    ''' <summary>
    ''' Sends DELETE_SITE and returns the response without checking operationSucceeded. The caller
    ''' must inspect the response and report any errorMessage itself.
    ''' </summary>
    Friend Shared Function FetchBinSiteResponse(ByVal site As BulkInvoicingFunctions.BinSite) As BulkInvoicingFunctions.BulkInvoicingResponseMessage
        Dim request As New BulkInvoicingFunctions.BulkInvoicingRequestMessage
        request.command = BulkInvoicingFunctions.BulkInvoicingRequestMessage.DELETE_SITE
        request.site = site
        Return New ServerCommunication.ServerMessage(Of BulkInvoicingFunctions.BulkInvoicingResponseMessage)(request).sendWithErrorHandler(True)
    End Function
    Friend Shared Sub SaveRoute(ByVal route As BulkInvoicingFunctions.Route, ByVal routeExistsAlready As Boolean)
        Dim request As New BulkInvoicingFunctions.BulkInvoicingRequestMessage
        request.command = BulkInvoicingFunctions.BulkInvoicingRequestMessage.ADD_ROUND
        request.route = route
        request.routeExistsAlready = routeExistsAlready
        Cursor.Current = Cursors.WaitCursor
        Dim response = New ServerCommunication.ServerMessage(Of BulkInvoicingFunctions.BulkInvoicingResponseMessage)(request).sendWithErrorHandler(True)
        Cursor.Current = Cursors.Arrow
        If Not response.operationSucceeded Then Throw New RecoverableException("An error occurred while adding a Round.  Please quote the following message to your supplier: " + response.errorMessage)
    End Sub
    ''' <summary>
    ''' Year and month are sent as given, with no range check here. On success, response.collections
    ''' is handed back to the caller.
    ''' </summary>
    Friend Shared Function LoadBinCollections(ByVal route As BulkInvoicingFunctions.Route, ByVal year As Integer, ByVal month As Integer) As List(Of BulkInvoicingFunctions.BinCollection)
        Dim request As New BulkInvoicingFunctions.BulkInvoicingRequestMessage
        request.command = BulkInvoicingFunctions.BulkInvoicingRequestMessage.GET_COLLECTIONS_FOR_ROUND_AND_MONTH
        request.route = route
        request.year = year
        request.month = month
        Dim response = New ServerCommunication.ServerMessage(Of BulkInvoicingFunctions.BulkInvoicingResponseMessage)(request).sendWithErrorHandler(True)
        If Not response.operationSucceeded Then
            Throw New RecoverableException("An error occurred while getting data to build the initial Bin Collections grid.  Please quote the following message to your supplier: " + response.errorMessage)
        End If
        Return response.collections
    End Function
    ''' <summary>
    ''' Sends the whole list in one SAVE_COLLECTIONS_FOR_ROUND_AND_MONTH request. SaveBinCollection
    ''' below sends a single collection with SAVE_SINGLE_BIN_COLLECTION_SITE_CHANGE. Both carry the
    ''' route, year and month.
    ''' </summary>
    Friend Shared Sub SaveBinCollections(ByVal route As BulkInvoicingFunctions.Route, ByVal year As Integer, ByVal month As Integer, ByVal collections As List(Of BulkInvoicingFunctions.BinCollection))
        Dim request As New BulkInvoicingFunctions.BulkInvoicingRequestMessage
        request.command = BulkInvoicingFunctions.BulkInvoicingRequestMessage.SAVE_COLLECTIONS_FOR_ROUND_AND_MONTH
        request.route = route
        request.year = year
        request.month = month
        request.collections = collections
        Dim response = New ServerCommunication.ServerMessage(Of BulkInvoicingFunctions.BulkInvoicingResponseMessage)(request).sendWithErrorHandler(True)
        If Not response.operationSucceeded Then Throw New RecoverableException("An error occurred while attempting to save monthly collections for the selected Round.  Please quote the following message to your supplier: " + response.errorMessage)
    End Sub
    Friend Shared Sub SaveBinCollection(ByVal route As BulkInvoicingFunctions.Route, ByVal year As Integer, ByVal month As Integer, ByVal collection As BulkInvoicingFunctions.BinCollection)
        Dim request As New BulkInvoicingFunctions.BulkInvoicingRequestMessage
        request.command = BulkInvoicingFunctions.BulkInvoicingRequestMessage.SAVE_SINGLE_BIN_COLLECTION_SITE_CHANGE
        request.route = route
        request.year = year
        request.month = month
        request.collection = collection
        Dim response = New ServerCommunication.ServerMessage(Of BulkInvoicingFunctions.BulkInvoicingResponseMessage)(request).sendWithErrorHandler(True)
        If Not response.operationSucceeded Then Throw New RecoverableException("An error occurred while attempting to save monthly collections for the selected Round.  Please quote the following message to your supplier: " + response.errorMessage)
    End Sub
    ''' <summary>
    ''' Returns nothing, so success is shown only by the absence of a RecoverableException.
    ''' </summary>
    Friend Shared Sub SubmitBulkInvoices(ByVal invoices As List(Of SalesInvoiceFunctions.Invoice))
        Dim request As New BulkInvoicingFunctions.BulkInvoicingRequestMessage
        request.command = BulkInvoicingFunctions.BulkInvoicingRequestMessage.PRODUCE_BULK_INVOICES
        request.invoices = invoices
        Dim response = New ServerCommunication.ServerMessage(Of BulkInvoicingFunctions.BulkInvoicingResponseMessage)(request).sendWithErrorHandler(True)
        If Not response.operationSucceeded Then Throw New RecoverableException("An error occurred while attempting to save monthly collections for the selected Round.  Please quote the following message to your supplier: " + response.errorMessage)
    End Sub

End Class
