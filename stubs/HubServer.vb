' Stand-in for the maker's SignalR 2 hub ("peldeRoHub"), which commands its machines and can't be had
' here (nor can the SignalR 2 server packages). A small HttpListener server on loopback that speaks
' SignalR 2's HTTP transports (serverSentEvents, longPolling; no WebSockets) to the real
' Microsoft.AspNet.SignalR.Client 2.4.2, and appends every hub call it receives to workDir/hubcalls.log
' as one tab-separated line: time, connection id, hub, method, JSON array of the arguments.
Imports System.Collections.Concurrent
Imports System.Net
Imports System.Text.Json

Public Class HubServer
    Private Const KeepAliveSeconds As Integer = 10
    Private Shared _logPath As String
    Private Shared ReadOnly _logLock As New Object()
    ' connection token (= connection id) -> cancelled when the client aborts
    Private Shared ReadOnly _connections As New ConcurrentDictionary(Of String, CancellationTokenSource)()

    ''' <summary>Starts listening on http://127.0.0.1:port/signalr/ and returns at once.</summary>
    Public Shared Sub Start(port As Integer, workDir As String)
        Directory.CreateDirectory(workDir)
        _logPath = Path.Combine(workDir, "hubcalls.log")
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/signalr/")
        Program.Serve(listener, Sub(ctx) Handle(ctx))
    End Sub

    Private Shared Async Function Handle(ctx As HttpListenerContext) As Task
        Dim q = ctx.Request.QueryString
        Dim res = ctx.Response
        Try
            Dim token As String = q("connectionToken")
            Dim cts = If(token Is Nothing, Nothing, _connections.GetOrAdd(token, Function(k) New CancellationTokenSource()))
            Dim transport As String = q("transport")
            Select Case ctx.Request.Url.AbsolutePath.Substring("/signalr/".Length).TrimEnd("/"c).ToLowerInvariant()
                Case "negotiate"
                    Dim id = Guid.NewGuid().ToString()
                    Reply(res, JsonSerializer.Serialize(New With {.Url = "/signalr", .ConnectionToken = id, .ConnectionId = id,
                        .KeepAliveTimeout = 20.0, .DisconnectTimeout = 30.0, .ConnectionTimeout = 110.0, .TryWebSockets = False,
                        .ProtocolVersion = If(q("clientProtocol"), "2.1"), .TransportConnectTimeout = 5.0, .LongPollDelay = 0.0}))
                Case "connect", "reconnect"
                    ' "S":1 on connect tells the client the transport is initialized.
                    Dim init = If(ctx.Request.Url.AbsolutePath.EndsWith("/signalr/connect"), "{""C"":""0"",""S"":1,""M"":[]}", "{""C"":""0"",""M"":[]}")
                    If transport = "serverSentEvents" Then
                        Await StreamEvents(res, init, cts.Token)
                    ElseIf transport = "longPolling" Then
                        Reply(res, init)
                    Else
                        res.StatusCode = 400 : res.Close()
                    End If
                Case "poll"
                    ' Nothing is ever pushed to the client: hold the poll, then answer with no messages.
                    Try
                        Await Task.Delay(20000, cts.Token)
                    Catch
                    End Try
                    Reply(res, "{""C"":""0"",""M"":[]}")
                Case "start"
                    Reply(res, "{""Response"":""started""}")
                Case "ping"
                    Reply(res, "{""Response"":""pong""}")
                Case "send"
                    Dim body As String
                    Using r As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
                        body = r.ReadToEnd()
                    End Using
                    Dim data As String = body.Split("&"c).First(Function(f) f.StartsWith("data=")).Substring(5)
                    Using doc = JsonDocument.Parse(Uri.UnescapeDataString(data.Replace("+", " ")))
                        Dim call_ = doc.RootElement
                        SyncLock _logLock
                            File.AppendAllText(_logPath, String.Join(vbTab, Date.Now.ToString("yyyy-MM-dd HH:mm:ss.fff"), token,
                                call_.GetProperty("H").GetString(), call_.GetProperty("M").GetString(),
                                call_.GetProperty("A").GetRawText()) & vbLf)
                        End SyncLock
                        ' The hub methods return nothing: the result message carries only the invocation id.
                        Reply(res, "{""I"":" & call_.GetProperty("I").GetRawText() & "}")
                    End Using
                Case "abort"
                    Dim gone As CancellationTokenSource = Nothing
                    If token IsNot Nothing AndAlso _connections.TryRemove(token, gone) Then gone.Cancel()
                    Reply(res, "")
                Case Else
                    res.StatusCode = 404 : res.Close()
            End Select
        Catch ex As Exception
            Try
                res.StatusCode = 500 : res.Close()
            Catch
            End Try
        End Try
    End Function

    ' serverSentEvents: "initialized", the first message, then a keep-alive "{}" until aborted or the client goes.
    Private Shared Async Function StreamEvents(res As HttpListenerResponse, first As String, stopToken As CancellationToken) As Task
        res.ContentType = "text/event-stream"
        res.SendChunked = True
        Dim s = res.OutputStream
        Try
            Await WriteEvent(s, "initialized")
            Await WriteEvent(s, first)
            While True
                Await Task.Delay(KeepAliveSeconds * 1000, stopToken)
                Await WriteEvent(s, "{}")
            End While
        Catch
        End Try
        Try
            res.Close()
        Catch
        End Try
    End Function

    Private Shared Async Function WriteEvent(s As Stream, data As String) As Task
        Dim b = Encoding.UTF8.GetBytes("data: " & data & vbLf & vbLf)
        Await s.WriteAsync(b, 0, b.Length)
        Await s.FlushAsync()
    End Function

    Private Shared Sub Reply(res As HttpListenerResponse, body As String)
        Dim b = Encoding.UTF8.GetBytes(body)
        res.ContentType = "application/json; charset=UTF-8"
        res.ContentLength64 = b.Length
        res.OutputStream.Write(b, 0, b.Length)
        res.Close()
    End Sub
End Class
