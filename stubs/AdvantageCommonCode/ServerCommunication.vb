' Stand-in for the maker's server and its client (AdvantageCommonCode.ServerCommunication, not
' served). Requests are JSON documents with a command; the server keeps what is saved in
' server.json in the program's data folder and answers each command from that data. A data
' folder with no server.json yet starts from server-start.json (built in): a few accounts records
' of each kind, a reminder pattern with two customers under credit control, and the demo
' licence's user as administrator.
Imports System.IO
Imports Newtonsoft.Json.Linq

Namespace AdvantageCommonCode.ServerCommunication

    Public Class ServerMessage(Of T)

        Private ReadOnly request As Object

        Public Sub New(request As Object, Optional retries As Integer = 1)
            Me.request = request
        End Sub

        ''' <summary>Sends the request and reads the answer into the response type.</summary>
        Public Function sendWithErrorHandler(showErrors As Boolean) As T
            Return MakerServer.Answer(JObject.FromObject(request)).ToObject(Of T)()
        End Function

        ''' <summary>Asks for the request's exchange to be logged in full (kept for the callers; the in-process server keeps no log).</summary>
        Public Property enableExtraLogging As Boolean

        ''' <summary>Sends the request; the reply carries the answer as JSON text.</summary>
        Public Function send() As ServerReply
            Return New ServerReply With {.message = MakerServer.Answer(JObject.FromObject(request)).ToString(Newtonsoft.Json.Formatting.None)}
        End Function

    End Class

    ''' <summary>The server's raw reply: its answer as JSON text.</summary>
    Public Class ServerReply
        Public message As String
    End Class

    ''' <summary>The server could not be reached or answered with an error.</summary>
    Public Class ServerCommunicationException
        Inherits Exception
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>A request about the maker's background service and its tasks.</summary>
    Public Class ServerRequestMessage
        Public command As String
        Public backgroundServiceName As String
        Public userId As Integer
        Public taskName As String
        Public table As String
    End Class

    Public Class ResponseMessage
        Public operationSucceeded As Boolean
        Public errorMessage As String
        Public isBackgroundServiceRunning As Boolean
        Public isFollowOnTaskSetToRun As Boolean
    End Class

    ''' <summary>
    ''' The server's data: one JSON document of saved objects and answers, keyed by object name or
    ''' command. A request that carries an objectValue saves it (a text as it is) under its
    ''' objectName; a "*set_X*"
    ''' command saves its other fields as X, which "*retrieve_X*" and "*get_X*" answer with (a
    ''' "saveX" command saves them as the answer to "getX"); any
    ''' other request is answered from what is kept under its objectName, or else its command; a
    ''' list the server holds nothing for is answered as an empty list.
    ''' </summary>
    Public NotInheritable Class MakerServer

        Private Shared ReadOnly gate As New Object

        Public Shared ReadOnly Property DataFile As String
            Get
                Return Path.Combine(Settings.DataFolder, "server.json")
            End Get
        End Property

        ''' <summary>The list each list-reading command is answered with.</summary>
        Private Shared ReadOnly ListFields As New Dictionary(Of String, String) From {
            {"LOAD_ALL_CUSTOMERS", "customers"}, {"LOAD_CUSTOMERS_BY_FILTER", "ccCustomers"}, {"LOAD_ALL_PRODUCT_CODES", "products"}, {"LOAD_ALL_STOCK_CATEGORIES", "stockCategories"},
            {"LOAD_ALL_SUPPLIER_CODES", "supplierCodes"}, {"LOAD_ALL_NOMINAL_CODES", "nominalCodes"}, {"LOAD_ALL_DEPARTMENT_CODES", "departmentCodes"}, {"LOAD_ALL_PROJECTS", "projectCodes"},
            {"LOAD_PROJECT_STATUSES", "projectStatuses"}, {"LOAD_ALL_COST_CODES", "costCodes"}, {"LOAD_ALL_CHARITY_FUNDS", "charityFunds"}, {"LOAD_ALL_PRICE_LISTS", "priceLists"},
            {"LOAD_ALL_PRICES", "prices"}, {"LOAD_ALL_CURRENCIES", "currencies"}, {"LOAD_ALL_TAX_RATES", "taxCodes"}, {"LOAD_COMPANY_ADDRESSES", "companyAddresses"},
            {"LOAD_CUSTOMER_ADDRESSES", "customerAddresses"}, {"LOAD_SUPPLIER_ADDRESSES", "supplierAddresses"}, {"LOAD_UNPAID_INVOICES_FOR_YOUR_REPS", "invoices"},
            {"LOAD_SALES_ORDERS_FOR_YOUR_REPS", "salesOrders"}, {"getSalesConsultantData", "salesConsultants"}, {"DC_LIST_REMINDER_PATTERNS", "dcReminderPatterns"},
            {"DC_LIST_EMAIL_TEMPLATES", "dcEmailTemplates"}}

        Private Shared Function Load() As JObject
            If File.Exists(DataFile) Then Return JObject.Parse(File.ReadAllText(DataFile))
            Using start As New StreamReader(GetType(MakerServer).Assembly.GetManifestResourceStream("server-start.json"))
                Return JObject.Parse(start.ReadToEnd())
            End Using
        End Function

        ''' <summary>The answer kept under a command: as an object, or as the JSON text it was saved as.</summary>
        Friend Shared Function Kept(stored As JToken) As JObject
            Return If(stored.Type = JTokenType.Object, CType(stored.DeepClone(), JObject), JObject.Parse(CStr(stored)))
        End Function

        Private Shared Sub Save(data As JObject)
            Directory.CreateDirectory(Settings.DataFolder)
            File.WriteAllText(DataFile, data.ToString())
        End Sub

        Public Shared Function Answer(request As JObject) As JObject
            SyncLock gate
                Dim data = Load()
                Dim purchaseOrderAnswer = PurchaseOrderServer.Answer(request, data)
                If purchaseOrderAnswer IsNot Nothing Then
                    Save(data)
                    Return purchaseOrderAnswer
                End If
                Dim objectName = CStr(request("objectName"))
                Dim command = System.Text.RegularExpressions.Regex.Replace(If(CStr(request("command")), String.Empty), "^save(\w+)$", "*set_get$1*")
                Dim named = System.Text.RegularExpressions.Regex.Match(command, "^\*(set|retrieve|get)_(.+)\*$")
                If command.StartsWith("bulkInvoicing_") Then
                    Dim answered = BulkInvoicingServer.Answer(data, command, request)
                    Save(data)
                    Return answered
                End If
                If named.Success AndAlso named.Groups(1).Value = "set" Then
                    request.Remove("command")
                    data(named.Groups(2).Value) = request.ToString(Newtonsoft.Json.Formatting.None)
                    Save(data)
                    Return New JObject From {{"operationSucceeded", True}}
                End If
                Dim key = If(named.Success, named.Groups(2).Value, If(String.IsNullOrEmpty(objectName), command, objectName))
                If request("objectValue") IsNot Nothing AndAlso request("objectValue").Type <> JTokenType.Null Then
                    data(key) = If(request("objectValue").Type = JTokenType.String, CStr(request("objectValue")), request("objectValue").ToString(Newtonsoft.Json.Formatting.None))
                    Save(data)
                    Return New JObject From {{"operationSucceeded", True}}
                End If
                Dim stored = data(key)
                If stored Is Nothing Then
                    If ListFields.ContainsKey(key) Then Return New JObject From {{"operationSucceeded", True}, {ListFields(key), New JArray()}}
                    If String.IsNullOrEmpty(objectName) Then Return New JObject From {{"operationSucceeded", False}, {"errorMessage", "The server holds no data for " & key}}
                    Return New JObject From {{"operationSucceeded", True}}
                End If
                If Not String.IsNullOrEmpty(objectName) Then Return New JObject From {{"operationSucceeded", True}, {"objectValue", stored}}
                Dim reply = Kept(stored)
                reply("operationSucceeded") = True
                Return reply
            End SyncLock
        End Function

    End Class

End Namespace
