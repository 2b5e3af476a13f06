' Stand-in for the online-invoicing web service (a hosted service, not to be had): a small HTTP
' server on this machine that keeps clients and invoices in invoicing-service.json in the data
' folder and answers the requests the program makes (invoices of a date range, page by page; a
' client by id; a client update) as XML, checking the access token sent as api_token.
Imports System.IO
Imports System.Net
Imports System.Xml.Linq
Imports Newtonsoft.Json.Linq

Namespace Invoicing

    Public NotInheritable Class InvoicingService
        Implements IDisposable

        Private ReadOnly listener As New HttpListener()
        Private ReadOnly dataFile As String

        ''' <summary>Starts serving at the address (e.g. http://127.0.0.1:8765/api/) from the data file.</summary>
        Public Sub New(ByVal address As String, ByVal dataFile As String)
            Me.dataFile = dataFile
            listener.Prefixes.Add(address.TrimEnd("/"c) & "/")
            listener.Start()
            listener.BeginGetContext(AddressOf OnRequest, Nothing)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            listener.Close()
        End Sub

        Private Sub OnRequest(ByVal result As IAsyncResult)
            Dim context As HttpListenerContext
            Try
                context = listener.EndGetContext(result)
                listener.BeginGetContext(AddressOf OnRequest, Nothing)
            Catch ex As Exception
                Return ' stopped
            End Try
            Dim form As Specialized.NameValueCollection
            Using reader As New StreamReader(context.Request.InputStream)
                form = ParseForm(reader.ReadToEnd())
            End Using
            Dim reply As XElement
            SyncLock Me
                reply = Answer(context.Request.Url.AbsolutePath, context.Request.QueryString, form("api_token"))
            End SyncLock
            Dim body = Text.Encoding.UTF8.GetBytes(reply.ToString())
            context.Response.ContentType = "text/xml"
            context.Response.OutputStream.Write(body, 0, body.Length)
            context.Response.Close()
        End Sub

        ''' <summary>The fields of a url-encoded form body.</summary>
        Private Shared Function ParseForm(ByVal body As String) As Specialized.NameValueCollection
            Dim fields As New Specialized.NameValueCollection
            For Each pair In body.Split("&"c).Where(Function(p) p <> String.Empty)
                Dim parts = pair.Split({"="c}, 2)
                fields.Add(Uri.UnescapeDataString(parts(0).Replace("+", " ")), If(parts.Length > 1, Uri.UnescapeDataString(parts(1).Replace("+", " ")), String.Empty))
            Next
            Return fields
        End Function

        Private Shared Function Fail(ByVal message As String) As XElement
            Return New XElement("response", New XAttribute("status", "fail"), message)
        End Function

        Private Function Answer(ByVal path As String, ByVal query As Specialized.NameValueCollection, ByVal token As String) As XElement
            Dim data = If(File.Exists(dataFile), JObject.Parse(File.ReadAllText(dataFile)), New JObject())
            If token Is Nothing OrElse token <> CStr(data("token")) Then Return Fail("Invalid api token")
            Dim clients = If(TryCast(data("clients"), JArray), New JArray())
            If path.EndsWith("/invoices") Then
                Dim first = Date.Parse(query("filters[start_date]"))
                Dim last = Date.Parse(query("filters[end_date]"))
                Dim page = Math.Max(1, CInt(Val(query("filters[page]"))))
                Dim perPage = Math.Max(1, CInt(Val(query("filters[per_page_record]"))))
                Dim found = If(TryCast(data("invoices"), JArray), New JArray()).Where(Function(i) Date.Parse(CStr(i("date"))) >= first AndAlso Date.Parse(CStr(i("date"))) <= last).ToList()
                Dim pages = Math.Max(1, CInt(Math.Ceiling(found.Count / perPage)))
                Return New XElement("response", New XAttribute("status", "success"),
                    New XElement("invoices", New XAttribute("page", page), New XAttribute("per_page_record", perPage), New XAttribute("total_pages", pages), New XAttribute("total_records", found.Count),
                        found.Skip((page - 1) * perPage).Take(perPage).Select(AddressOf InvoiceXml)))
            End If
            If path.EndsWith("/clients") Then
                Dim client = clients.FirstOrDefault(Function(c) CStr(c("client_id")) = If(query("filters[id]"), query("client_id")))
                If client Is Nothing Then Return Fail("No client has that id")
                If query("patch") = "true" Then
                    For Each field In {"name", "organization", "email", "address", "country", "currency"}
                        If query(field) IsNot Nothing Then client(field) = query(field)
                    Next
                    If client("custom_fields") Is Nothing Then client("custom_fields") = New JObject()
                    If query("VAT") IsNot Nothing Then client("custom_fields")("VAT") = query("VAT")
                    File.WriteAllText(dataFile, data.ToString())
                    Return New XElement("response", New XAttribute("status", "success"))
                End If
                Return New XElement("response", New XAttribute("status", "success"), ClientXml(CType(client, JObject)))
            End If
            Return Fail("Unknown request " & path)
        End Function

        Private Shared Function ClientXml(ByVal client As JObject) As XElement
            Dim fields = If(TryCast(client("custom_fields"), JObject), New JObject())
            Return New XElement("client",
                {"client_id", "name", "organization", "address", "email", "work_phone", "currency", "country"}.Where(Function(f) client(f) IsNot Nothing).Select(Function(f) New XElement(f, CStr(client(f)))),
                New XElement("custom_fields", fields.Properties().Select(Function(p) New XElement("custom_field", New XElement("label", p.Name), New XElement("value", CStr(p.Value))))))
        End Function

        Private Shared Function InvoiceXml(ByVal invoice As JToken) As XElement
            Return New XElement("invoice",
                New XElement("invoice_id", CStr(invoice("invoice_id"))),
                New XElement("client", New XElement("client_id", CStr(invoice("client_id")))),
                New XElement("number", CStr(invoice("number"))),
                New XElement("date", CStr(invoice("date"))),
                New XElement("items", If(TryCast(invoice("items"), JArray), New JArray()).Select(Function(item) New XElement("item",
                    CType(item, JObject).Properties().Select(Function(p) New XElement(p.Name, CStr(p.Value)))))))
        End Function

    End Class

End Namespace
