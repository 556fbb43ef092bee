' Starts the stand-ins of the servers that PeldeRo talks to and that can't be had here:
' InternetServer (the maker's internet server), TdsServer (the companies' SQL Server) and
' HubServer (the maker's SignalR hub). Each listens on loopback only.
Public Module Program
    Public Const InternetPort As Integer = 5080
    Public Const TdsPort As Integer = 14330
    Public Const HubPort As Integer = 5081

    ''' <summary>
    ''' stubs/data holds the seed files; state written at run time goes to stubs/run.
    ''' </summary>
    Public Sub StartAll(dataDir As String, workDir As String)
        Directory.CreateDirectory(workDir)
        InternetServer.Start(InternetPort, dataDir, workDir)
        TdsServer.Start(TdsPort, dataDir, workDir)
        HubServer.Start(HubPort, workDir)
    End Sub

    ''' <summary>
    ''' Starts the listener and hands each request to handle on a task of its own, from a
    ''' background thread.
    ''' </summary>
    Public Sub Serve(listener As Net.HttpListener, handle As Action(Of Net.HttpListenerContext))
        listener.Start()
        Dim t As New Thread(Sub()
                                While listener.IsListening
                                    Try
                                        Dim ctx = listener.GetContext()
                                        Task.Run(Sub() handle(ctx))
                                    Catch
                                        Exit While
                                    End Try
                                End While
                            End Sub) With {.IsBackground = True}
        t.Start()
    End Sub

    ''' <summary>
    ''' Puts the machine's serial where FindSeralNoOFMachine reads it (under Mono, a file).
    ''' </summary>
    Public Sub WriteSerial(serial As String)
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion").SetValue("ProductId", serial)
    End Sub

    Public Sub Main(args As String())
        Dim root As String = If(args.Length > 0, args(0), AppDomain.CurrentDomain.BaseDirectory)
        Dim dataDir As String = Path.Combine(root, "data")
        WriteSerial(File.ReadAllText(Path.Combine(dataDir, "serial.txt")).Trim())
        StartAll(dataDir, Path.Combine(root, "run"))
        Console.WriteLine("Stand-ins listening: internet server 127.0.0.1:" & InternetPort & ", SQL Server 127.0.0.1:" & TdsPort & ", SignalR hub 127.0.0.1:" & HubPort)
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module
