' Stand-in for the program's servers (not the maker's service). Listens on http://127.0.0.1:PORT/ only.
'   mono QUAVOVEXServices.exe [--port 8731] [--data DIR] [--store DIR] [--until-killed]
' It stops when its standard input closes (a test holds the pipe) or, with --until-killed, when it is killed.
' --data holds the content it answers from (default: Data beside the program); --store keeps what it is sent between
' runs (default: kept in memory only).
Imports System.Net
Imports System.Threading

Namespace Global.QUAVOVEXServices

    Public Module Program

        Private ReadOnly _routes As New Dictionary(Of String, Action(Of HttpListenerContext, String))(StringComparer.OrdinalIgnoreCase)
        Public Property BaseUrl As String

        Public Function Main(args As String()) As Integer
            Dim port = 8731
            Dim dataDir = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data")
            Dim storeDir As String = Nothing
            Dim untilKilled = False
            For i = 0 To args.Length - 1
                Select Case args(i)
                    Case "--port" : i += 1 : port = Integer.Parse(args(i))
                    Case "--data" : i += 1 : dataDir = args(i)
                    Case "--store" : i += 1 : storeDir = args(i)
                    Case "--until-killed" : untilKilled = True
                End Select
            Next
            BaseUrl = "http://127.0.0.1:" & port & "/"
            Content.Load(dataDir)
            Store.Open(storeDir)
            Services.Register(_routes)

            Dim listener As New HttpListener()
            listener.Prefixes.Add(BaseUrl)
            listener.Start()
            Dim loopThread As New Thread(Sub() Serve(listener)) With {.IsBackground = True}
            loopThread.Start()
            Console.WriteLine("QUAVOVEXServices stand-in listening on " & BaseUrl)
            Console.Out.Flush()
            If untilKilled Then
                Thread.Sleep(Timeout.Infinite)
            Else
                Console.In.ReadToEnd()
            End If
            listener.Close()
            Return 0
        End Function

        Private Sub Serve(listener As HttpListener)
            While listener.IsListening
                Dim ctx As HttpListenerContext
                Try
                    ctx = listener.GetContext()
                Catch ex As Exception
                    Exit While
                End Try
                ThreadPool.QueueUserWorkItem(Sub() Handle(ctx))
            End While
        End Sub

        Private Sub Handle(ctx As HttpListenerContext)
            Try
                Dim path = ctx.Request.Url.AbsolutePath.TrimEnd("/"c)
                Dim route As Action(Of HttpListenerContext, String) = Nothing
                Dim key = path
                ' The longest registered prefix of the path answers; the rest of the path is handed on.
                While key.Length > 0 AndAlso Not _routes.TryGetValue(key, route)
                    key = key.Substring(0, Math.Max(0, key.LastIndexOf("/"c)))
                End While
                If route Is Nothing Then
                    Reply(ctx, 404, "text/plain", "Not served by the stand-in: " & path)
                Else
                    route(ctx, path.Substring(key.Length).TrimStart("/"c))
                End If
            Catch ex As Exception
                Console.Error.WriteLine(ex.ToString())
                Try
                    Reply(ctx, 500, "text/plain", ex.Message)
                Catch
                End Try
            End Try
        End Sub

        Public Function ReadBody(ctx As HttpListenerContext) As String
            Using r As New StreamReader(ctx.Request.InputStream, Text.Encoding.UTF8)
                Return r.ReadToEnd()
            End Using
        End Function

        Public Sub Reply(ctx As HttpListenerContext, status As Integer, contentType As String, body As String)
            Reply(ctx, status, contentType, Text.Encoding.UTF8.GetBytes(body))
        End Sub

        Public Sub Reply(ctx As HttpListenerContext, status As Integer, contentType As String, body As Byte())
            ctx.Response.StatusCode = status
            ' Mono's client sometimes loses a request sent on a reused connection: one request a connection.
            ctx.Response.KeepAlive = False
            ctx.Response.ContentType = contentType
            ctx.Response.ContentLength64 = body.Length
            ctx.Response.OutputStream.Write(body, 0, body.Length)
            ctx.Response.OutputStream.Close()
        End Sub

    End Module

End Namespace
