' Stand-in for the weather servers the program downloads from: the aviation METAR form, the US
' Naval Observatory tables, the NWS zone forecasts, nowcasts and radar images, Weather
' Underground's monthly history and the update server. It is an HTTP proxy on 127.0.0.1; the
' program is pointed at it with http_proxy, so each request arrives with its full URL, and
' WeatherServices answers it from the data folder and the clock.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class ProxyServer
    Private listener As TcpListener
    Private services As WeatherServices

    ''' <summary>
    ''' Usage: WeatherProxy.exe port. Serves until killed; port 0 picks a free port.
    ''' </summary>
    Public Shared Sub Main(ByVal args As String())
        Dim port As Integer = New ProxyServer(DataFolder()).Start(CInt(args(0)))
        Console.WriteLine("Weather services stand-in on http://127.0.0.1:" & port)
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' The data folder that the build copies beside this assembly (where it was loaded from, even
    ''' when a test runner runs a shadow copy of it).
    ''' </summary>
    Public Shared Function DataFolder() As String
        Return Path.Combine(Path.GetDirectoryName(New Uri(GetType(ProxyServer).Assembly.CodeBase).LocalPath), "data")
    End Function

    Public Sub New(ByVal dataDir As String)
        services = New WeatherServices(dataDir)
    End Sub

    ''' <summary>
    ''' Starts listening on 127.0.0.1 and returns the port, which is a free one when port is 0.
    ''' </summary>
    Public Function Start(ByVal port As Integer) As Integer
        listener = New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim t As New Thread(AddressOf acceptLoop)
        t.IsBackground = True
        t.Start()
        Return CType(listener.LocalEndpoint, IPEndPoint).Port
    End Function

    Private Sub acceptLoop()
        Do
            Dim t As New Thread(AddressOf serve)
            t.IsBackground = True
            t.Start(listener.AcceptTcpClient())
        Loop
    End Sub

    ''' <summary>
    ''' Answers the requests of one connection ("GET http://host/path?query HTTP/1.1" and its
    ''' headers) until the client closes it, as a keep-alive proxy does. No answer is a 404; a
    ''' failing one a 500 with its message.
    ''' </summary>
    Private Sub serve(ByVal client As Object)
        Using c As TcpClient = CType(client, TcpClient)
            c.NoDelay = True
            Dim stream As NetworkStream = c.GetStream()
            Dim reader As New StreamReader(stream, Encoding.ASCII)
            Try
                Dim line As String = reader.ReadLine()
                Do Until String.IsNullOrEmpty(line)
                    Dim url As String = line.Split(" "c)(1)
                    Do Until String.IsNullOrEmpty(reader.ReadLine())
                    Loop
                    Dim status As String = "200 OK"
                    Dim type As String = "text/html"
                    Dim body() As Byte
                    Try
                        body = services.Answer(New Uri(url), type)
                        If body Is Nothing Then
                            status = "404 Not Found"
                            body = Encoding.ASCII.GetBytes("Not Found")
                        End If
                    Catch ex As Exception
                        status = "500 Internal Server Error"
                        body = Encoding.ASCII.GetBytes(ex.Message)
                    End Try
                    Console.WriteLine(status.Substring(0, 3) & " " & url)
                    Dim head() As Byte = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Type: " & type & vbCrLf & _
                        "Content-Length: " & body.Length & vbCrLf & vbCrLf)
                    stream.Write(head, 0, head.Length)
                    stream.Write(body, 0, body.Length)
                    line = reader.ReadLine()
                Loop
            Catch ex As IOException
                ' The client went away.
            End Try
        End Using
    End Sub
End Class
