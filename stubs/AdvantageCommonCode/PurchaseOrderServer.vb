' Stand-in for the purchase-order side of the maker's server (reached through
' AdvantageCommonCode.ServerCommunication, not served). It answers the purchase-order messages
' (requests carrying poaObjectName) and the purchase-order attachment/invoice messages (requests
' carrying relatedModule 55 or linkToPoc) from what it keeps in server.json: orders (memorised
' orders are orders with the memorised status), deliveries (inside their order), approval teams,
' user rights, group policies, settings objects (system settings, budget, supplier thresholds),
' templates and attachments. A command it does not know (the program's hidden command names)
' stores the order or object it carries under that command and answers with it.
Imports System.IO
Imports System.Text
Imports Newtonsoft.Json.Linq

Namespace AdvantageCommonCode.ServerCommunication

    Public NotInheritable Class PurchaseOrderServer

        Private Const AWAITING As String = "Awaiting Authorisation"
        Private Const AUTHORISED As String = "Open"
        Private Const REJECTED As String = "Rejected"
        Private Const MEMORISED As String = "Memorised"
        Private Const DELIVERED As String = "Delivered"
        Private Const EVERY_USER As String = "all"

        ''' <summary>The answer to a purchase-order request, or Nothing when the request is not one.</summary>
        Public Shared Function Answer(request As JObject, data As JObject) As JObject
            Dim command = If(CStr(request("command")), String.Empty)
            If request.Property("poaObjectName") IsNot Nothing Then Return AnswerOrderMessage(command, request, data)
            If (request("relatedModule") IsNot Nothing AndAlso CInt(request("relatedModule")) = 55) OrElse (request("linkToPoc") IsNot Nothing AndAlso CBool(request("linkToPoc"))) Then
                Return AnswerGeneralMessage(command, request, data)
            End If
            Return Nothing
        End Function

        Private Shared Function List(data As JObject, name As String) As JArray
            If TypeOf data(name) IsNot JArray Then data(name) = New JArray()
            Return CType(data(name), JArray)
        End Function

        Private Shared Function Table(data As JObject, name As String) As JObject
            If TypeOf data(name) IsNot JObject Then data(name) = New JObject()
            Return CType(data(name), JObject)
        End Function

        Private Shared Function Ok(Optional message As String = "") As JObject
            Return New JObject From {{"operationSucceeded", True}, {"message", message}}
        End Function

        Private Shared Function Fail(message As String) As JObject
            Return New JObject From {{"operationSucceeded", False}, {"message", message}}
        End Function

        Private Shared Function NextId(items As JArray) As Integer
            Return If(items.Count = 0, 1, items.Max(Function(i) CInt(If(i("id"), 0))) + 1)
        End Function

        Private Shared Function FindById(items As JArray, id As Integer) As JObject
            Return items.OfType(Of JObject).FirstOrDefault(Function(i) CInt(If(i("id"), 0)) = id)
        End Function

        Private Shared Function Same(a As JToken, b As String) As Boolean
            Return String.Equals(If(CStr(a), String.Empty), If(b, String.Empty), StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>The token's number; 0 for none.</summary>
        Private Shared Function Number(token As JToken) As Decimal
            Return If(token Is Nothing OrElse token.Type = JTokenType.Null, 0D, CDec(token))
        End Function

        Private Shared Function Amount(po As JObject) As Decimal
            Return CDec(If(po("ITEMS_NET"), 0)) + CDec(If(po("ITEMS_TAX"), 0))
        End Function

        Private Shared Function AnswerOrderMessage(command As String, request As JObject, data As JObject) As JObject
            Dim orders = List(data, "poc.orders")
            Dim groups = List(data, "poc.groups")
            Dim rights = List(data, "poc.rights")
            Dim policies = List(data, "poc.policies")
            Dim email = CStr(request("emailAddress"))
            Dim po = TryCast(request("po"), JObject)
            Dim reply As JObject
            Select Case command
                Case "getAuthGroups"
                    reply = Ok() : reply("poaGroups") = groups
                Case "addAuthGroup"
                    Dim group = CType(request("poaGroup"), JObject)
                    group("id") = NextId(groups)
                    groups.Add(group)
                    reply = Ok() : reply("poaGroup") = group
                Case "updateAuthGroup"
                    Dim group = CType(request("poaGroup"), JObject)
                    Dim kept = FindById(groups, CInt(group("id")))
                    If kept Is Nothing Then Return Fail("There is no team " & CStr(group("id")) & ".")
                    kept.Replace(group)
                    reply = Ok()
                Case "deleteAuthGroup"
                    Dim id = CInt(request("poaGroup")("id"))
                    If rights.Any(Function(r) CInt(If(r("authorisationGroup"), 0)) = id) OrElse orders.Any(Function(o) Same(o("poStatus"), AWAITING) AndAlso CInt(If(o("awaitingAuthorisationInGroup"), 0)) = id) Then
                        Return Fail("The team still has users or orders awaiting its approval.")
                    End If
                    Dim kept = FindById(groups, id)
                    If kept IsNot Nothing Then kept.Remove()
                    reply = Ok()
                Case "getUserRights"
                    reply = Ok() : reply("userRights") = RightsFor(CStr(request("userRights")("emailAddress")), Nothing, rights, groups)
                Case "processUserLimitList"
                    Dim answered As New JArray()
                    For Each asked As JObject In If(TryCast(request("userRightsList"), JArray), New JArray())
                        answered.Add(RightsFor(CStr(asked("emailAddress")), CStr(asked("name")), rights, groups))
                    Next
                    reply = Ok() : reply("userRightsList") = answered
                Case "processLimitForUser"
                    Dim userRights = CType(request("userRights"), JObject)
                    userRights("userRightsSet") = True
                    Dim kept = rights.OfType(Of JObject).FirstOrDefault(Function(r) Same(r("emailAddress"), CStr(userRights("emailAddress"))))
                    If kept IsNot Nothing Then kept.Replace(userRights) Else rights.Add(userRights)
                    reply = Ok()
                Case "getPostClosedAmounts"
                    reply = Ok() : reply("userRightsList") = policies
                Case "updatePostClosedAmount", "resetPostClosedAmounts"
                    Dim policy = CType(request("userRights"), JObject)
                    Dim kept = FindById(policies, CInt(If(policy("id"), 0)))
                    If kept Is Nothing Then
                        policy("id") = NextId(policies)
                        policies.Add(policy)
                    Else
                        kept.Replace(policy)
                    End If
                    ' A policy's values apply to every user that follows it.
                    For Each userRights As JObject In rights.OfType(Of JObject).Where(Function(r) CInt(If(r("groupPolicyId"), 0)) = CInt(policy("id"))).ToList()
                        For Each p In policy.Properties().Where(Function(x) Not {"id", "name", "emailAddress", "authorisationGroup", "authorisationGroupName", "authorisationGroupParentId", "groupPolicyId", "userRightsSet", "accessBlocked", "timestamp"}.Contains(x.Name))
                            userRights(p.Name) = p.Value
                        Next
                    Next
                    reply = Ok()
                Case "handleSettingsObject"
                    reply = Ok() : reply("poaObject") = If(CStr(Table(data, "poc.objects")(CStr(request("poaObjectName")))), "{}")
                Case "writePurchaseOrder", "adminPurchaseOrder"
                    If Not IsSupplier(data, CStr(po("ACCOUNT_REF"))) Then Return Fail("There is no supplier " & CStr(po("ACCOUNT_REF")) & ".")
                    reply = Ok(WriteOrder(po, orders, command = "adminPurchaseOrder", email))
                Case "deletePurchaseOrder"
                    Dim kept = FindById(orders, CInt(po("id")))
                    If kept Is Nothing Then Return Fail("There is no purchase order " & CStr(po("id")) & ".")
                    kept.Remove()
                    reply = Ok()
                Case "getPurchaseOrders"
                    reply = Ok() : reply("purchaseOrders") = Search(request, orders, groups, rights)
                Case "getRecurringPurchaseOrders"
                    Dim mine = orders.OfType(Of JObject).Where(Function(o) Same(o("poStatus"), AWAITING) AndAlso Approves(groups, CInt(If(o("awaitingAuthorisationInGroup"), 0)), email))
                    reply = Ok() : reply("purchaseOrders") = New JObject From {{"poList", New JArray(mine)}, {"moreDataAvailable", False}}
                Case "getOverduePurchaseOrders"
                    ' The program lists its memorised orders with this command.
                    Dim memorisedOrders = orders.OfType(Of JObject).Where(Function(o) Same(o("poStatus"), MEMORISED))
                    reply = Ok() : reply("purchaseOrders") = New JObject From {{"poList", New JArray(memorisedOrders)}, {"moreDataAvailable", False}}
                Case "Approve button", "Reject button"
                    Dim kept = FindById(orders, CInt(po("id")))
                    If kept Is Nothing OrElse Not Same(kept("poStatus"), AWAITING) Then Return Fail("The purchase order is not awaiting approval.")
                    If Not Approves(groups, CInt(If(kept("awaitingAuthorisationInGroup"), 0)), email) Then Return Fail("You are not an approver of the team the order awaits.")
                    reply = Ok(Decide(kept, po, command = "Approve button", TryCast(request("userRights"), JObject), groups, orders))
                Case "addPoDelivery"
                    Dim kept = FindById(orders, CInt(po("id")))
                    If kept Is Nothing Then Return Fail("There is no purchase order " & CStr(po("id")) & ".")
                    reply = Ok(AddDelivery(kept, CType(request("delivery"), JObject)))
                Case "addMemorisedPurchaseOrder", "updateMemorisedPurchaseOrder"
                    Dim name = CStr(po("memorisedName"))
                    Dim kept = orders.OfType(Of JObject).FirstOrDefault(Function(o) Same(o("poStatus"), MEMORISED) AndAlso Same(o("memorisedName"), name))
                    If command = "addMemorisedPurchaseOrder" Then
                        If kept IsNot Nothing Then Return Fail("A memorised order named " & name & " already exists.")
                        po("id") = NextId(orders)
                        orders.Add(po)
                    Else
                        If kept Is Nothing Then Return Fail("There is no memorised order named " & name & ".")
                        po("id") = kept("id")
                        kept.Replace(po)
                    End If
                    reply = Ok()
                Case "updateRecurrence"
                    Dim kept = FindById(orders, CInt(po("id")))
                    If kept Is Nothing Then Return Fail("There is no purchase order " & CStr(po("id")) & ".")
                    ' A memorised order's recurrence ends with it (the recall screen deletes with this command); any other order is kept as sent.
                    If Same(kept("poStatus"), MEMORISED) Then kept.Remove() Else kept.Replace(po)
                    reply = Ok()
                Case "getProjectCostAnalysis"
                    reply = Ok() : reply("projectCostAnalysisList") = CostAnalysis(orders, CBool(If(request("includeClosedProjects"), False)))
                Case "generatePurchaseOrderPdf"
                    reply = Ok() : reply("pdfContent") = Convert.ToBase64String(OrderPdf(po))
                Case "emailInternalPurchaseOrder", "emailSupplierPurchaseOrder"
                    Dim target = If(command = "emailInternalPurchaseOrder", If(CStr(request("userRights")("emailAddress")), email), CStr(po("ACCOUNT_REF")))
                    Dim outbox = Path.Combine(Settings.DataFolder, "outbox")
                    Directory.CreateDirectory(outbox)
                    Dim file = Path.Combine(outbox, "PO" & CStr(po("id")) & "-" & Date.Now.ToString("yyyyMMddHHmmssfff") & ".eml")
                    IO.File.WriteAllText(file, "To: " & target & vbCrLf & "Subject: Purchase order " & CStr(po("id")) & vbCrLf & vbCrLf & String.Join(vbCrLf, OrderText(po)))
                    reply = Ok("The purchase order has been written to " & file & " for " & target & ".")
                Case "getEmailTemplate"
                    Dim kind = CStr(request("templateType"))
                    reply = Ok() : reply("theEmailTemplate") = If(Table(data, "poc.templates")(kind), New JObject From {{"templateType", request("templateType")}, {"html", String.Empty}})
                Case "saveEmailTemplate"
                    Dim template = CType(request("theEmailTemplate"), JObject)
                    Table(data, "poc.templates")(CStr(template("templateType"))) = template
                    reply = Ok()
                Case Else
                    ' A command of a hidden name: what it carries is kept under it.
                    If request("poaObject") IsNot Nothing AndAlso request("poaObject").Type <> JTokenType.Null Then
                        Table(data, "poc.objects")(CStr(request("poaObjectName"))) = request("poaObject").ToString(Newtonsoft.Json.Formatting.None)
                    ElseIf po IsNot Nothing Then
                        Table(data, "poc.commands")(command) = po
                    End If
                    reply = Ok(command)
                    ' Whether the server holds the order the request names.
                    reply("responseFlag") = po IsNot Nothing AndAlso FindById(orders, CInt(Number(po("id")))) IsNot Nothing
            End Select
            Return reply
        End Function

        ''' <summary>Whether the account is one of the suppliers the server holds (any account when it holds none).</summary>
        Private Shared Function IsSupplier(data As JObject, accountRef As String) As Boolean
            If data("LOAD_ALL_SUPPLIER_CODES") Is Nothing Then Return True
            Dim suppliers = TryCast(MakerServer.Kept(data("LOAD_ALL_SUPPLIER_CODES"))("supplierCodes"), JArray)
            Return suppliers Is Nothing OrElse suppliers.Count = 0 OrElse suppliers.Any(Function(s) Same(s("ACCOUNT_REF"), accountRef))
        End Function

        ''' <summary>A user's rights as kept, or unset rights for a user the server does not hold.</summary>
        Private Shared Function RightsFor(email As String, name As String, rights As JArray, groups As JArray) As JObject
            Dim kept = rights.OfType(Of JObject).FirstOrDefault(Function(r) Same(r("emailAddress"), email))
            Dim answer = If(kept IsNot Nothing, CType(kept.DeepClone(), JObject), New JObject From {{"emailAddress", email}, {"name", If(name, String.Empty)}, {"userRightsSet", False}})
            Dim group = FindById(groups, CInt(If(answer("authorisationGroup"), 0)))
            If group IsNot Nothing Then answer("authorisationGroupName") = group("name") : answer("authorisationGroupParentId") = group("parentGroupId")
            Return answer
        End Function

        Private Shared Function Approves(groups As JArray, groupId As Integer, email As String) As Boolean
            Dim group = FindById(groups, groupId)
            Return group IsNot Nothing AndAlso If(TryCast(group("authorisers"), JArray), New JArray()).Any(Function(a) Same(a("emailAddress"), email))
        End Function

        Private Shared Function WriteOrder(po As JObject, orders As JArray, isAdmin As Boolean, email As String) As String
            po = CType(po.DeepClone(), JObject)
            Dim kept = FindById(orders, CInt(If(po("id"), 0)))
            If kept Is Nothing Then
                If CInt(Number(po("id"))) = 0 Then po("id") = NextId(orders)
                orders.Add(po)
            Else
                po("poVersion") = CInt(If(kept("poVersion"), 0)) + 1
                kept.Replace(po)
            End If
            Dim authorisations = TryCast(po("authorisations"), JArray)
            If authorisations Is Nothing Then authorisations = New JArray() : po("authorisations") = authorisations
            authorisations.Add(New JObject From {{"status", If(isAdmin, "Updated", "Created")}, {"emailAddress", email}, {"name", po("raisedByName")}, {"timestamp", Date.Now}})
            If Same(po("poStatus"), AUTHORISED) Then AssignOrderNumber(po, orders)
            Return "Purchase order " & CStr(po("id")) & " written."
        End Function

        ''' <summary>An authorised order gets the next order number, and a list for its deliveries.</summary>
        Private Shared Sub AssignOrderNumber(po As JObject, orders As JArray)
            If CInt(Number(po("ORDER_NUMBER"))) = 0 Then po("ORDER_NUMBER") = orders.Max(Function(o) CInt(Number(o("ORDER_NUMBER")))) + 1
            If TypeOf po("deliveries") IsNot JArray Then po("deliveries") = New JArray()
        End Sub

        ''' <summary>An approval moves the order up to the parent team when the approver's limit is below its amount, else authorises it; a rejection ends it.</summary>
        Private Shared Function Decide(kept As JObject, sent As JObject, approve As Boolean, approver As JObject, groups As JArray, orders As JArray) As String
            Dim authorisations = TryCast(kept("authorisations"), JArray)
            If authorisations Is Nothing Then authorisations = New JArray() : kept("authorisations") = authorisations
            Dim name = If(approver IsNot Nothing, CStr(approver("name")), String.Empty)
            authorisations.Add(New JObject From {{"status", If(approve, "Approved", REJECTED)}, {"name", name}, {"emailAddress", If(approver IsNot Nothing, approver("emailAddress"), Nothing)}, {"timestamp", Date.Now},
                                                 {"message", If(approve, sent("approvalMessage"), sent("rejectionMessage"))}})
            kept("approvalMessage") = sent("approvalMessage")
            kept("rejectionMessage") = sent("rejectionMessage")
            If Not approve Then
                kept("poStatus") = REJECTED
                Return "Purchase order " & CStr(kept("id")) & " has been rejected."
            End If
            Dim limit = If(approver IsNot Nothing, CDec(If(approver("maxUnauthorisedPurchaseOrderValue"), 0)), 0D)
            Dim group = FindById(groups, CInt(If(kept("awaitingAuthorisationInGroup"), 0)))
            Dim parentId = If(group IsNot Nothing, CInt(If(group("parentGroupId"), -1)), -1)
            If limit < Amount(kept) AndAlso FindById(groups, parentId) IsNot Nothing Then
                kept("awaitingAuthorisationInGroup") = parentId
                Return "Purchase order " & CStr(kept("id")) & " has been approved and now awaits " & CStr(FindById(groups, parentId)("name")) & "."
            End If
            kept("poStatus") = AUTHORISED
            AssignOrderNumber(kept, orders)
            Return "Purchase order " & CStr(kept("id")) & " has been authorised as order " & CStr(kept("ORDER_NUMBER")) & "."
        End Function

        Private Shared Function AddDelivery(kept As JObject, delivery As JObject) As String
            Dim deliveries = TryCast(kept("deliveries"), JArray)
            If deliveries Is Nothing Then deliveries = New JArray() : kept("deliveries") = deliveries
            Dim lines = If(TryCast(kept("lineItems"), JArray), New JArray())
            For Each line As JObject In If(TryCast(delivery("lines"), JArray), New JArray())
                Dim index = CInt(line("line"))
                If index < 0 OrElse index >= lines.Count Then Return "The delivery names line " & index & ", which the order does not have."
            Next
            For Each line As JObject In If(TryCast(delivery("lines"), JArray), New JArray())
                Dim item = lines(CInt(line("line")))
                item("QTY_DELIVERED") = CDec(If(item("QTY_DELIVERED"), 0)) + CDec(If(line("qty"), 0))
            Next
            deliveries.Add(delivery)
            If lines.All(Function(l) CDec(If(l("QTY_DELIVERED"), 0)) >= CDec(If(l("QTY_ORDER"), 0))) Then kept("poStatus") = DELIVERED
            Return "The delivery has been recorded against purchase order " & CStr(kept("id")) & "."
        End Function

        Private Shared Function Search(request As JObject, orders As JArray, groups As JArray, rights As JArray) As JObject
            Dim email = CStr(request("emailAddress"))
            Dim status = CStr(request("po")?("poStatus"))
            Dim teams = If(CStr(request("raisedInTeamString")), String.Empty).Split(","c).Where(Function(t) t.Trim() <> String.Empty).Select(Function(t) CInt(t)).ToList()
            Dim found = orders.OfType(Of JObject).Where(Function(o) Not Same(o("poStatus"), MEMORISED) OrElse Same(status, MEMORISED))
            If Not String.IsNullOrEmpty(status) AndAlso Not Same(status, EVERY_USER) Then found = found.Where(Function(o) Same(o("poStatus"), status))
            If teams.Count > 0 Then
                found = found.Where(Function(o) rights.Any(Function(r) Same(r("emailAddress"), CStr(o("raisedByEmailAddress"))) AndAlso teams.Contains(CInt(If(r("authorisationGroup"), 0)))))
            ElseIf Not Same(email, EVERY_USER) AndAlso Same(status, AWAITING) Then
                found = found.Where(Function(o) Approves(groups, CInt(If(o("awaitingAuthorisationInGroup"), 0)), email))
            ElseIf Not Same(email, EVERY_USER) AndAlso Not Same(status, MEMORISED) Then
                found = found.Where(Function(o) Same(o("raisedByEmailAddress"), email))
            End If
            Dim text = CStr(request("filterText"))
            If Not String.IsNullOrEmpty(text) Then
                Dim field = Select1(CStr(request("filterby")))
                found = found.Where(Function(o) If(CStr(o(field)), String.Empty).IndexOf(text, StringComparison.OrdinalIgnoreCase) >= 0)
            End If
            Dim column = CStr(request("purchaseOrderListOrderByColumn"))
            Dim sorted = found.OrderBy(Function(o) If(o.Property(If(column, String.Empty)) IsNot Nothing, o(column), o("id")), New TokenComparer()).ToList()
            If Not Same(request("purchaseOrderListOrderByDirection"), "asc") Then sorted.Reverse()
            Dim offset = CInt(If(request("purchaseOrderListOffset"), 0))
            Dim size = CInt(If(request("purchaseOrderListSize"), 0))
            Dim page = sorted.Skip(offset).Take(If(size > 0, size, Integer.MaxValue))
            Return New JObject From {{"poList", New JArray(page)}, {"moreDataAvailable", size > 0 AndAlso sorted.Count > offset + size}}
        End Function

        ''' <summary>The order field a search names.</summary>
        Private Shared Function Select1(filterBy As String) As String
            Select Case If(filterBy, String.Empty).ToLowerInvariant()
                Case "reference" : Return "ORDER_NUMBER"
                Case "weborderreference" : Return "SUPP_ORDER_REF"
                Case "accountref" : Return "ACCOUNT_REF"
                Case Else : Return "id"
            End Select
        End Function

        Private NotInheritable Class TokenComparer
            Implements IComparer(Of JToken)
            Public Function Compare(x As JToken, y As JToken) As Integer Implements IComparer(Of JToken).Compare
                Dim a = TryCast(x, JValue), b = TryCast(y, JValue)
                If a Is Nothing OrElse b Is Nothing OrElse a.Value Is Nothing OrElse b.Value Is Nothing Then Return If(a?.Value Is Nothing, 0, 1).CompareTo(If(b?.Value Is Nothing, 0, 1))
                If TypeOf a.Value Is String OrElse TypeOf b.Value Is String Then Return String.Compare(a.ToString(), b.ToString(), StringComparison.OrdinalIgnoreCase)
                Return CType(a.Value, IComparable).CompareTo(Convert.ChangeType(b.Value, a.Value.GetType()))
            End Function
        End Class

        ''' <summary>Per project of the order lines: unapproved (awaiting), committed (open, not yet delivered) and actual (delivered) costs.</summary>
        Private Shared Function CostAnalysis(orders As JArray, includeClosed As Boolean) As JArray
            Dim projects As New SortedDictionary(Of Integer, JObject)
            For Each o As JObject In orders
                Dim status = CStr(o("poStatus"))
                If Not {AWAITING, AUTHORISED, DELIVERED}.Contains(status) Then Continue For
                For Each line As JObject In If(TryCast(o("lineItems"), JArray), New JArray())
                    Dim projectId = CInt(If(line("PROJECT_ID"), 0))
                    If projectId = 0 Then Continue For
                    If Not projects.ContainsKey(projectId) Then
                        projects(projectId) = New JObject From {{"projectId", projectId}, {"actualCosts", 0D}, {"committedCosts", 0D}, {"unapprovedCosts", 0D}, {"revenue", 0D},
                                                                {"actuals", New JArray()}, {"committed", New JArray()}, {"unapproved", New JArray()}, {"revenueItems", New JArray()}}
                    End If
                    Dim p = projects(projectId)
                    Dim ordered = Number(line("QTY_ORDER")), delivered = Number(line("QTY_DELIVERED")), price = Number(line("UNIT_PRICE"))
                    Dim net = Number(line("NET_AMOUNT"))
                    Dim future = New JObject From {{"orderNumber", CInt(Number(o("id")))}, {"productCode", line("STOCK_CODE")}, {"ACCOUNT_REF", o("ACCOUNT_REF")}, {"orderDate", o("ORDER_DATE")}, {"orderRef", CStr(o("ORDER_NUMBER"))},
                                                   {"DEPT_NUMBER", CInt(Number(line("DEPT_NUMBER")))}, {"QTY_ORDER", ordered}, {"QTY_INVOICED", delivered}, {"UNIT_PRICE", price}, {"DISCOUNT_AMOUNT", 0},
                                                   {"DESCRIPTION", line("DESCRIPTION")}, {"costCodeId", CInt(Number(line("COST_CODE_ID")))}}
                    If status = AWAITING Then
                        p("unapprovedCosts") = CDec(p("unapprovedCosts")) + net
                        CType(p("unapproved"), JArray).Add(future)
                    Else
                        Dim deliveredNet = If(ordered = 0, 0D, net * Math.Min(delivered, ordered) / ordered)
                        If net - deliveredNet > 0 Then
                            p("committedCosts") = CDec(p("committedCosts")) + net - deliveredNet
                            CType(p("committed"), JArray).Add(future)
                        End If
                        If deliveredNet > 0 Then
                            p("actualCosts") = CDec(p("actualCosts")) + deliveredNet
                            CType(p("actuals"), JArray).Add(New JObject From {{"projTranNumber", CInt(Number(o("id")))}, {"tranNumber", CInt(Number(o("ORDER_NUMBER")))}, {"tranType", "PO"}, {"accountRef", o("ACCOUNT_REF")},
                                                                               {"tranDate", o("ORDER_DATE")}, {"reference", CStr(o("ORDER_NUMBER"))}, {"departmentNumber", CInt(Number(line("DEPT_NUMBER")))},
                                                                               {"quantity", delivered}, {"details", line("DESCRIPTION")}, {"netAmount", deliveredNet}})
                        End If
                    End If
                Next
            Next
            Return New JArray(projects.Values)
        End Function

        Private Shared Function OrderText(po As JObject) As List(Of String)
            Dim text As New List(Of String) From {"Purchase order " & CStr(po("id")) & "  " & CStr(po("ACCOUNT_REF")) & "  " & CStr(po("ORDER_DATE")), "Status: " & CStr(po("poStatus"))}
            For Each line As JObject In If(TryCast(po("lineItems"), JArray), New JArray())
                text.Add(CStr(line("STOCK_CODE")) & "  " & CStr(line("DESCRIPTION")) & "  x" & CStr(line("QTY_ORDER")) & "  " & CStr(line("NET_AMOUNT")))
            Next
            text.Add("Net " & CStr(po("ITEMS_NET")) & "  Tax " & CStr(po("ITEMS_TAX")))
            Return text
        End Function

        ''' <summary>A one-page PDF of the order's text.</summary>
        Private Shared Function OrderPdf(po As JObject) As Byte()
            Dim content As New StringBuilder("BT /F1 11 Tf 50 800 Td 14 TL")
            For Each line In OrderText(po)
                content.Append(" (" & line.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)") & ") Tj T*")
            Next
            content.Append(" ET")
            Dim objects = {"<< /Type /Catalog /Pages 2 0 R >>", "<< /Type /Pages /Kids [3 0 R] /Count 1 >>",
                           "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 5 0 R >> >> /Contents 4 0 R >>",
                           "<< /Length " & content.Length & " >>" & vbLf & "stream" & vbLf & content.ToString() & vbLf & "endstream",
                           "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica >>"}
            Dim pdf As New StringBuilder("%PDF-1.4" & vbLf)
            Dim offsets As New List(Of Integer)
            For i = 0 To objects.Length - 1
                offsets.Add(pdf.Length)
                pdf.Append((i + 1) & " 0 obj" & vbLf & objects(i) & vbLf & "endobj" & vbLf)
            Next
            Dim xref = pdf.Length
            pdf.Append("xref" & vbLf & "0 " & (objects.Length + 1) & vbLf & "0000000000 65535 f " & vbLf)
            For Each o In offsets
                pdf.Append(o.ToString("0000000000") & " 00000 n " & vbLf)
            Next
            pdf.Append("trailer << /Size " & (objects.Length + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF")
            Return Encoding.ASCII.GetBytes(pdf.ToString())
        End Function

        Private Shared Function AnswerGeneralMessage(command As String, request As JObject, data As JObject) As JObject
            Dim attachments = Table(data, "poc.attachments")
            If request("fileContent") IsNot Nothing AndAlso request("fileContent").Type <> JTokenType.Null Then
                Dim name = Guid.NewGuid().ToString("N") & "-" & CStr(request("document")?("originalFilename"))
                attachments(name) = request("fileContent")
                Return New JObject From {{"operationSucceeded", True}, {"serverFilename", name}, {"fileUploaded", True}}
            End If
            If command = "getPurchaseOrderAttachment" Then
                Dim name = CStr(request("document")?("filename"))
                If name Is Nothing OrElse attachments(name) Is Nothing Then Return Fail("The server holds no attachment " & name & ".")
                Return New JObject From {{"operationSucceeded", True}, {"fileContent", attachments(name)}}
            End If
            If command = "batchProcessSupplierInvoices" Then
                Dim invoices = If(TryCast(request("transactions"), JArray), New JArray())
                For Each invoice In invoices
                    List(data, "poc.invoices").Add(invoice)
                    ' Each split invoices a quantity of one order line.
                    For Each invoiced As JToken In If(TryCast(invoice("splits"), JArray), New JArray())
                        Dim line = TryCast(TryCast(FindById(List(data, "poc.orders"), CInt(Number(invoiced("poId"))))?("lineItems"), JArray)?.ElementAtOrDefault(CInt(Number(invoiced("poItemId")))), JObject)
                        If line IsNot Nothing Then line("QTY_INVOICED") = Number(line("QTY_INVOICED")) + Number(invoiced("qtyInvoiced"))
                    Next
                Next
                Return Ok(invoices.Count & " supplier invoice(s) linked to purchase orders.")
            End If
            Table(data, "poc.commands")(command) = request
            Return Ok(command)
        End Function

    End Class

End Namespace
