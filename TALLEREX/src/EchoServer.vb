Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Runs on the calling thread and never returns normally; the listening loop ends only when a
''' SocketException escapes.
''' </summary>
NotInheritable Class EchoServer

    Public Shared Sub RunEchoServer()
        Dim server As TcpListener = Nothing
        Try
            ' Set the TcpListener on port 13000.
            Dim port As Int32 = 13000
            ' Bound to loopback only, so only this machine can connect.
            Dim localAddr As IPAddress = IPAddress.Parse("127.0.0.1")

            server = New TcpListener(localAddr, port)

            ' Start listening for client requests.
            server.Start()

            ' Buffer for reading data
            Dim bytes As Byte() = New [Byte](1024) {}
            Dim data As String = Nothing

            ' Enter the listening loop.
            While True
                ' Clients are served one at a time. The next connection is accepted only after the
                ' current client disconnects.
                Console.Write("Waiting for a connection... ")

                ' Perform a blocking call to accept requests.
                ' You could also user server.AcceptSocket() here.
                Dim client As TcpClient = server.AcceptTcpClient()
                Try
                Console.WriteLine("Connected!")

                data = Nothing

                ' Get a stream object for reading and writing
                Dim stream As NetworkStream = client.GetStream()

                Dim i As Int32

                ' Loop to receive all the data sent by the client.
                i = stream.Read(bytes, 0, bytes.Length)
                ' Read returns 0 once the client closes its side. Each read of up to 1025 bytes
                ' (the array bound is inclusive) is upper-cased and echoed on its own, so a
                ' message split across reads is answered in pieces.
                While i <> 0
                    ' Translate data bytes to a ASCII string.
                    data = System.Text.Encoding.ASCII.GetString(bytes, 0, i)
                    ' Bytes outside ASCII decode as '?' and are echoed back that way.
                    Console.WriteLine("Received: {0}", data)

                    ' Process the data sent by the client.
                    data = data.ToUpper()

                    Dim msg As Byte() = System.Text.Encoding.ASCII.GetBytes(data)

                    ' Send back a response.
                    stream.Write(msg, 0, msg.Length)
                    Console.WriteLine("Sent: {0}", data)
                    i = stream.Read(bytes, 0, bytes.Length)
                End While

                Catch ex As System.IO.IOException
                    Console.WriteLine("IOException: {0}", ex)
                Finally
                    ' Shutdown and end connection
                    client.Close()
                End Try
            End While
        Catch e As SocketException
            Console.WriteLine("SocketException: {0}", e)
        Finally
            server.[Stop]()
        End Try

        Console.WriteLine(vbLf & "Hit enter to continue...")
        Console.Read()
    End Sub

End Class
