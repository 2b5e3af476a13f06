' Stand-in for the maker's server's bulk-invoicing service (part of the maker's server, not to be
' had): keeps the bin sites, routes, monthly collections and produced invoices in server.json and
' answers the program's bulk-invoicing commands from them.
Imports Newtonsoft.Json.Linq

Namespace AdvantageCommonCode.ServerCommunication

    Public NotInheritable Class BulkInvoicingServer

        Private Sub New()
        End Sub

        Private Shared Function Table(data As JObject, name As String) As JArray
            Dim key = "bulkInvoicing." & name
            If data(key) Is Nothing Then data(key) = New JArray()
            Return CType(data(key), JArray)
        End Function

        Private Shared Function NextId(items As JArray) As Integer
            Return If(items.Count = 0, 1, items.Max(Function(i) CInt(i("id"))) + 1)
        End Function

        Private Shared Function Fail(message As String) As JObject
            Return New JObject From {{"operationSucceeded", False}, {"errorMessage", message}}
        End Function

        ''' <summary>Adds the item with a new id, or replaces the one with its id.</summary>
        Private Shared Function Store(items As JArray, item As JObject, exists As Boolean) As JObject
            If exists Then
                Dim old = items.FirstOrDefault(Function(i) CInt(i("id")) = CInt(item("id")))
                If old Is Nothing Then Return Fail("No record has id " & CStr(item("id")))
                old.Replace(item)
            Else
                item("id") = NextId(items)
                items.Add(item)
            End If
            Return New JObject From {{"operationSucceeded", True}}
        End Function

        ''' <summary>Gives the collection and each of its visits an id where they have none, and drops the visits marked for deletion.</summary>
        Private Shared Sub Number(collections As JArray, collection As JObject)
            If CInt(collection("id")) = 0 Then collection("id") = NextId(collections)
            Dim visits = TryCast(collection("siteCollections"), JArray)
            If visits Is Nothing Then Return
            Dim deleted = If(TryCast(collection("siteCollectionsToBeDeleted"), JArray), New JArray())
            For Each gone In visits.Where(Function(v) deleted.Any(Function(d) CInt(d) <> 0 AndAlso CInt(d) = CInt(v("id")))).ToList()
                visits.Remove(gone)
            Next
            collection("siteCollectionsToBeDeleted") = Nothing
            Dim last = If(visits.Count = 0, 0, visits.Max(Function(v) CInt(v("id"))))
            For Each visit In visits.Where(Function(v) CInt(v("id")) = 0)
                last += 1
                visit("id") = last
            Next
        End Sub

        Private Shared Function InMonth(c As JToken, routeId As Integer, year As Integer, month As Integer) As Boolean
            Return CInt(c("routeId")) = routeId AndAlso CInt(c("year")) = year AndAlso CInt(c("month")) = month
        End Function

        Public Shared Function Answer(data As JObject, command As String, request As JObject) As JObject
            Dim sites = Table(data, "sites")
            Dim routes = Table(data, "routes")
            Dim collections = Table(data, "collections")
            Dim year = If(request("year") Is Nothing, 0, CInt(request("year")))
            Dim month = If(request("month") Is Nothing, 0, CInt(request("month")))
            Dim routeId = If(TypeOf request("route") Is JObject, CInt(request("route")("id")), 0)
            Select Case command
                Case "bulkInvoicing_getAllSites", "bulkInvoicing_getSiteList"
                    Return New JObject From {{"operationSucceeded", True}, {"sites", sites}}
                Case "bulkInvoicing_getAllRoutes"
                    Return New JObject From {{"operationSucceeded", True}, {"routes", routes}}
                Case "bulkInvoicing_addSite"
                    Dim site = CType(request("site"), JObject)
                    If sites.Any(Function(s) String.Equals(CStr(s("ref")), CStr(site("ref")), StringComparison.OrdinalIgnoreCase) AndAlso CInt(s("id")) <> CInt(site("id"))) Then Return Fail("A site with ref " & CStr(site("ref")) & " exists already")
                    Return Store(sites, site, CBool(request("siteExistsAlready")))
                Case "bulkInvoicing_deleteSite"
                    Dim siteId = CInt(request("site")("id"))
                    If collections.Any(Function(c) CInt(c("siteId")) = siteId) Then Return Fail("The site has collections and cannot be deleted")
                    Dim old = sites.FirstOrDefault(Function(s) CInt(s("id")) = siteId)
                    If old Is Nothing Then Return Fail("No site has id " & siteId)
                    old.Remove()
                    Return New JObject From {{"operationSucceeded", True}}
                Case "bulkInvoicing_addRound"
                    Dim route = CType(request("route"), JObject)
                    If routes.Any(Function(r) String.Equals(CStr(r("name")), CStr(route("name")), StringComparison.OrdinalIgnoreCase) AndAlso CInt(r("id")) <> CInt(route("id"))) Then Return Fail("A round named " & CStr(route("name")) & " exists already")
                    Return Store(routes, route, CBool(request("routeExistsAlready")))
                Case "bulkInvoicing_getCollections"
                    Return New JObject From {{"operationSucceeded", True}, {"collections", New JArray(collections.Where(Function(c) InMonth(c, routeId, year, month)))}}
                Case "bulkInvoicing_saveCollections"
                    For Each old In collections.Where(Function(c) InMonth(c, routeId, year, month)).ToList()
                        old.Remove()
                    Next
                    For Each collection As JObject In If(TryCast(request("collections"), JArray), New JArray())
                        collection("routeId") = routeId
                        collection("year") = year
                        collection("month") = month
                        Number(collections, collection)
                        collections.Add(collection)
                    Next
                    Return New JObject From {{"operationSucceeded", True}}
                Case "bulkInvoicing_saveCollection"
                    Dim collection = CType(request("collection"), JObject)
                    collection("routeId") = routeId
                    collection("year") = year
                    collection("month") = month
                    Dim old = collections.FirstOrDefault(Function(c) CInt(collection("id")) <> 0 AndAlso CInt(c("id")) = CInt(collection("id")))
                    Number(collections, collection)
                    If old Is Nothing Then collections.Add(collection) Else old.Replace(collection)
                    Return New JObject From {{"operationSucceeded", True}}
                Case "bulkInvoicing_produceInvoices"
                    Dim invoices = If(TryCast(request("invoices"), JArray), New JArray())
                    If invoices.Count = 0 Then Return Fail("No invoices were sent")
                    Dim produced = Table(data, "invoices")
                    For Each invoice In invoices
                        produced.Add(invoice)
                    Next
                    Return New JObject From {{"operationSucceeded", True}}
            End Select
            Return Fail("Unknown bulk invoicing command " & command)
        End Function

    End Class

End Namespace
