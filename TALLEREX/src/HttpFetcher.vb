Imports System.Net
Imports System.Threading
Imports System.IO
Imports System.Text

''' <summary>
''' Sends a request and blocks the caller until the callbacks finish. Results and failures both come
''' back as strings and are not thrown.
''' </summary>
Module HttpFetcher

#Region "Member Variables"

    ''' <summary>Signalled when the response has been read or the request failed.</summary>
    Public ResponseSignal As ManualResetEvent = Nothing

    ''' <summary>State object for reading client data asynchronously</summary>
    Public NotInheritable Class RequestState
        ' This class stores the State of the request.
        Public ResponseText As StringBuilder
        Public Buffer() As Byte
        Public Request As HttpWebRequest
        Public Response As HttpWebResponse
        Public ResponseStream As Stream
        Public Result As String = String.Empty
        Public HasError As Boolean = False
        Public [Error] As Exception = Nothing

        Public Sub New()
            Me.Buffer = New Byte(1024) {}
            For i As Integer = 0 To 1023
                Me.Buffer(i) = Nothing
            Next i
            ResponseText = New StringBuilder()
            Request = Nothing
            ResponseStream = Nothing
        End Sub 'New

    End Class 'RequestState

#End Region

#Region "Subs and Functions"

    ''' <summary>
    ''' this function takes in a body of text to be conveyed to the webserver 
    ''' and performs the neccesary escaping on the URL
    ''' </summary>
    ''' <param name="query"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function FetchFromQuery(ByVal query As String) As String
        ' The query is URL-encoded before being placed in the format string. For example, "a b&c"
        ' becomes "a+b%26c", so a space or ampersand cannot split the form field.
        Dim body As String = query
        Dim url As String = StringTable.Lookup(-1251975852)
        Dim bodyParam As String = System.Web.HttpUtility.UrlEncode(body)
        Dim encodedString As String = String.Format(StringTable.Lookup(-1251975894), bodyParam)

        Return WebPost(url, encodedString)
    End Function

    ''' <summary>
    ''' this function takes in a URL and a string of 
    ''' parameters to be included in the body of the HTTP request and waits for the response
    ''' </summary>
    ''' <param name="licenceUrl"></param>
    ''' <param name="body"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function WebPost(ByVal licenceUrl As String, ByVal body As String) As String
        Dim returncode As String = New String("")
        Dim myRequestState As New RequestState()

        Try

            Dim requestUri As System.Uri = New Uri(licenceUrl)
            Dim httpRequest As HttpWebRequest = WebRequest.Create(requestUri)
            httpRequest.UserAgent = StringTable.Lookup(-1251970463)

            If body <> String.Empty Then
                httpRequest.Method = StringTable.Lookup(-1251791535)
                httpRequest.ContentType = StringTable.Lookup(-1251975936)
                Dim byteArray() As Byte = System.Text.Encoding.UTF8.GetBytes(body)
                ' ContentLength must be the UTF-8 byte count, not the character count. For
                ' example, "é" is one character but two bytes.
                httpRequest.ContentLength = byteArray.Length
                Dim dataStream As Stream = httpRequest.GetRequestStream()
                dataStream.Write(byteArray, 0, byteArray.Length)
                dataStream.Close()
            End If

            ' Create an instance of the RequestState and assign the previous myHttpWebRequest
            ' object to it's request field.  
            myRequestState = New RequestState()
            myRequestState.Request = httpRequest
            ' The event must exist before BeginGetResponse, because the callback can run and set
            ' it before the next line executes.
            ResponseSignal = New ManualResetEvent(False)

            ' Start the asynchronous request.
            httpRequest.BeginGetResponse(New AsyncCallback(AddressOf RespCallback), myRequestState)

            ' The work processing will happen in the callback function. The request's Timeout
            ' does not apply to asynchronous calls, so the wait applies it.
            If Not ResponseSignal.WaitOne(httpRequest.Timeout) Then
                httpRequest.Abort()
                Throw New WebException(WebExceptionStatus.Timeout.ToString(), WebExceptionStatus.Timeout)
            End If

            If myRequestState.HasError Then
                returncode = StringTable.Lookup(-1251975960) & myRequestState.[Error].Message
            Else
                returncode = myRequestState.Result
            End If

        Catch httpE As WebException
            returncode &= StringTable.Lookup(-1251975986)
            returncode &= StringTable.Lookup(-1251976030)
            returncode &= httpE.Message
            returncode &= StringTable.Lookup(-1251976046)
            returncode &= CStr(httpE.Status)
            returncode &= StringTable.Lookup(-1251535133)
        Catch ex As Exception
            returncode &= StringTable.Lookup(-1251975986)
            returncode &= StringTable.Lookup(-1251976051)
            returncode &= ex.Message
            returncode &= StringTable.Lookup(-1251535133)
        End Try

        Return returncode

    End Function

    ''' <summary>
    ''' this is the callback function that starts the reading of the response
    ''' </summary>
    ''' <param name="IAR"></param>
    ''' <remarks></remarks>
    Private Sub RespCallback(ByVal IAR As IAsyncResult)

        ' Get the RequestState object from the async result.
        Dim rs As RequestState = Nothing
        Dim responseStream As Stream

        Try
            ' Statuses for which EndGetResponse throws go to the catch. Any other status below is
            ' logged, and its body is still read.
            rs = CType(IAR.AsyncState, RequestState)

            ' Get the WebRequest from RequestState.  
            Dim req As HttpWebRequest = rs.Request

            ' Call EndGetResponse, which produces the WebResponse object
            '  that came from the request issued above.
            rs.Response = CType(req.EndGetResponse(IAR), HttpWebResponse)

            'Get the content of the response.
            Dim status As HttpStatusCode = rs.Response.StatusCode
            If status <> HttpStatusCode.OK Then
                ' the response was bad, log a warning
                Logger.WriteLog(Logger.LogLevel.WARNING, StringTable.Lookup(-1251976065) & status.ToString & StringTable.Lookup(-1251976105), 0US, 0, 0)
            End If

            responseStream = rs.Response.GetResponseStream()
            rs.ResponseStream = responseStream

            'Begin the Reading of Content.
            responseStream.BeginRead(rs.Buffer, 0, 1024, New AsyncCallback(AddressOf ReadCallBack), rs)
        Catch ex As Exception
            If rs IsNot Nothing Then

                ' there was an exception during the web call, record it
                rs.HasError = True
                rs.[Error] = ex
                rs.ResponseText.Append(StringTable.Lookup(-1251975986))
                rs.ResponseText.Append(StringTable.Lookup(-1251976030))
                rs.ResponseText.Append(ex.Message)
                rs.ResponseText.Append(StringTable.Lookup(-1251535133))
            End If
            ' some problem with the web connection, nothing more we can do
            ResponseSignal.Set()

        End Try

    End Sub 'RespCallBack

    ''' <summary>
    ''' this function handles the reply from the webserver
    ''' </summary>
    ''' <param name="ar"></param>
    ''' <remarks></remarks>
    Private Sub ReadCallBack(ByVal ar As IAsyncResult)
        ' Get the RequestState object from AsyncResult.
        Dim rs As RequestState = Nothing

        Dim responseStream As Stream

        Try
            rs = CType(ar.AsyncState, RequestState)

            ' Retrieve the ResponseStream that was set in RespCallback.  
            responseStream = rs.ResponseStream

            ' Read rs.Buffer to verify that it contains data. 
            Dim read As Integer = responseStream.EndRead(ar)
            ' A read of 0 marks the end of the stream. Any positive count is appended and followed
            ' by another read.
            If read > 0 Then
                ' Convert byte stream to String.
                Dim responseString As String = System.Text.Encoding.UTF8.GetString(rs.Buffer, 0, read)

                rs.ResponseText.Append(responseString)

                ' Continue reading data until responseStream.EndRead returns 0.
                responseStream.BeginRead(rs.Buffer, 0, 1024, New AsyncCallback(AddressOf ReadCallBack), rs)
            Else
                ' not getting any more response data, make sure that it isn't empty
                If rs.ResponseText.Length > 0 Then
                    Dim stringContent As String = rs.ResponseText.ToString
                    rs.Result = stringContent
                End If
                ' release the resource and signal the other waiting process to carry on
                responseStream.Close()
                ' Set only after Result is assigned, so WebPost reads the finished value.
                ResponseSignal.Set()
            End If
        Catch ex As Exception
            If rs IsNot Nothing Then
                rs.HasError = True
                rs.[Error] = ex
                rs.ResponseText.Append(StringTable.Lookup(-1251975986))
                rs.ResponseText.Append(StringTable.Lookup(-1251976030))
                rs.ResponseText.Append(ex.Message)
                rs.ResponseText.Append(StringTable.Lookup(-1251535133))
            End If
            ' some problem with the web connection, nothing more we can do
            ResponseSignal.Set()
        End Try
    End Sub 'ReadCallBack

#End Region

End Module
