Imports Microsoft.AspNet.SignalR.Client

''' <summary>
''' The program's client of the maker's SignalR hub: keeps one hub connection and tells the hub
''' whether the daemon is running.
''' </summary>
Public Class clsSignalR
    Private ReadOnly _connection As HubConnection
    Private ReadOnly _hub As IHubProxy

    Public Sub New(url As String, hubName As String)
        ' The URL given is the hub endpoint itself ("host:port/signalr"): no "/signalr" appended.
        _connection = New HubConnection(url, useDefaultUrl:=False)
        _hub = _connection.CreateHubProxy(hubName)
    End Sub

    Public ReadOnly Property isConnected As Boolean
        Get
            Return _connection.State = Microsoft.AspNet.SignalR.Client.ConnectionState.Connected
        End Get
    End Property

    ''' <summary>
    ''' Starts the hub connection unless it is already connected; fails when the hub can't be reached.
    ''' </summary>
    Public Function Start() As Task
        If isConnected Then Return Task.CompletedTask
        Return _connection.Start()
    End Function

    ''' <summary>
    ''' Tells the hub the daemon's running state. Failures are logged, never thrown.
    ''' </summary>
    Public Async Sub DeamonisRunning(running As Boolean)
        Try
            Await Start()
            Await _hub.Invoke("DeamonisRunning", running)
        Catch ex As Exception
            Log.Error("Error", DateTime.Now.ToString() & "-> ERROR: SignalR DeamonisRunning:" & ex.Message)
        End Try
    End Sub
End Class
