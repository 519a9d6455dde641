' Stand-in for the update server and for an internet radio station, which these machines can't
' reach. Each listens on 127.0.0.1 at the port given (0 takes a free one):
'   Servers.exe update <version> <port>  answers .../Delta%20Player/version with the version on a
'                                        line of its own, also asked as a proxy; 404 for the rest
'   Servers.exe radio <file.mp3> <port>  sends the MP3 file over and over, without end and without
'                                        a Content-Length, as a station does
Imports System.Net
Imports System.Net.Sockets

Public Module Servers

    Sub Main(args As String())
        Dim listener As TcpListener = Start(args(0), args(1), CInt(args(2)))
        Console.WriteLine("Listening on http://" & listener.LocalEndpoint.ToString() & "/")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Function Start(kind As String, value As String, port As Integer) As TcpListener
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim acceptor As New Threading.Thread(
            Sub()
                Try
                    Do
                        Dim client As TcpClient = listener.AcceptTcpClient()
                        Threading.ThreadPool.QueueUserWorkItem(Sub() Serve(client, kind, value))
                    Loop
                Catch ex As SocketException
                    ' The listener was stopped.
                End Try
            End Sub)
        acceptor.IsBackground = True
        acceptor.Start()
        Return listener
    End Function

    Private Sub Serve(client As TcpClient, kind As String, value As String)
        Using client
            Dim stream As NetworkStream = client.GetStream()
            Dim reader As New IO.StreamReader(stream)
            ' "GET /path HTTP/1.1", or the whole URL when the player asks through a proxy.
            Dim request() As String = (reader.ReadLine() & "  ").Split(" "c)
            Do Until String.IsNullOrEmpty(reader.ReadLine())
            Loop
            Try
                If kind = "radio" Then
                    Dim data() As Byte = IO.File.ReadAllBytes(value)
                    Send(stream, "200 OK", "Content-Type: audio/mpeg", "")
                    Do
                        stream.Write(data, 0, data.Length)
                    Loop
                ElseIf request(1).EndsWith("/wp-custom/softwares/Delta%20Player/version") Then
                    Send(stream, "200 OK", "Content-Length: " & (value.Length + 1), value & vbLf)
                Else
                    Send(stream, "404 Not Found", "Content-Length: 0", "")
                End If
            Catch ex As IO.IOException
                ' The player closed the connection.
            End Try
        End Using
    End Sub

    Private Sub Send(stream As NetworkStream, status As String, header As String, body As String)
        Dim head() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.0 " & status & vbCrLf & header & vbCrLf & vbCrLf & body)
        stream.Write(head, 0, head.Length)
    End Sub

End Module
