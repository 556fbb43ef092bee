Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Text.Json.Nodes
Imports Microsoft.Data.Sqlite
Imports PeldeRo

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's forms as the program does, on a UI thread of their own, against the
''' stand-ins of stubs/ (started once, with their state in a fresh folder).
''' </summary>
Public Module Harness
    Public Const MachineID As String = "6f1c2a3e-0d4b-4c7e-9a51-2b7e8f3d1a10"
    Public Const Serial As String = "00330-80000-00000-AA001"
    Public ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory
    Public ReadOnly StubData As String = Path.GetFullPath(Path.Combine(Folder, "..", "..", "..", "stubs", "data"))
    Public ReadOnly StubWork As String = Path.Combine(Path.GetTempPath(), "peldero-stubs-" & Guid.NewGuid().ToString("N"))
    Private _started As Boolean

    ''' <summary>
    ''' The longest interval of a timer, in seconds: tmr_Tick sleeps it (in milliseconds) first.
    ''' </summary>
    Public Const LongestInterval As Integer = Integer.MaxValue \ 1000

    ''' <summary>
    ''' Starts the stand-ins on a copy of their data whose timers have the longest interval: the
    ''' threads that SetTimers starts in every test then sleep past the end of the run, and never
    ''' reach the local files or the stand-ins of a later test. The tests of scheduled commands
    ''' give tmr_Tick a timer of its own.
    ''' </summary>
    Public Sub StartStubs()
        If _started Then Return
        _started = True
        Dim data As String = Path.Combine(StubWork, "data")
        FileIO.FileSystem.CopyDirectory(StubData, data)
        Dim machines As String = Path.Combine(data, "machines.json")
        Dim all As JsonNode = JsonNode.Parse(File.ReadAllText(machines))
        For Each timer As JsonNode In all.AsArray().SelectMany(Function(m) m("MachineCompanies").AsArray()).SelectMany(Function(c) c("MachineCompanyCommands").AsArray()).SelectMany(Function(c) c("MachineCommandTimers").AsArray())
            timer("Interval") = LongestInterval
        Next
        File.WriteAllText(machines, all.ToJsonString())
        PeldeRoStubs.Program.StartAll(data, StubWork)
    End Sub

    ''' <summary>
    ''' The lines of a stand-in's file in StubWork (none before it exists), read so that the
    ''' stand-ins can go on writing it: Mono keeps Windows' file sharing, and a plain read makes
    ''' their write fail meanwhile.
    ''' </summary>
    Public Function StubFileLines(name As String) As String()
        Dim file As String = Path.Combine(StubWork, name)
        If Not IO.File.Exists(file) Then Return {}
        Using reader As New StreamReader(New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete))
            Return reader.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

    ''' <summary>
    ''' A synchronization context that counts the Async Subs started under it until they end, and
    ''' hands their continuations to target (or to the thread pool).
    ''' </summary>
    Public Class CountingContext
        Inherits SynchronizationContext
        Private ReadOnly _target As SynchronizationContext
        Public Running As Integer

        Public Sub New(Optional target As SynchronizationContext = Nothing)
            _target = target
        End Sub

        Public Overrides Sub Post(d As SendOrPostCallback, state As Object)
            If _target Is Nothing Then MyBase.Post(d, state) Else _target.Post(d, state)
        End Sub

        Public Overrides Sub Send(d As SendOrPostCallback, state As Object)
            If _target Is Nothing Then MyBase.Send(d, state) Else _target.Send(d, state)
        End Sub

        Public Overrides Function CreateCopy() As SynchronizationContext
            Return Me
        End Function

        Public Overrides Sub OperationStarted()
            Interlocked.Increment(Running)
        End Sub

        Public Overrides Sub OperationCompleted()
            Interlocked.Decrement(Running)
        End Sub
    End Class

    Private ReadOnly _work As New Concurrent.BlockingCollection(Of Action)
    Private _ui As Thread
    Private _uiWork As CountingContext

    ''' <summary>
    ''' Runs body on the one UI thread of the test run (Windows Forms under Mono binds its
    ''' synchronization context to the first thread that uses it), waits until the program's
    ''' Async Subs have ended, stops its hub connection, timers and tray icon and closes its
    ''' forms; rethrows the failure.
    ''' </summary>
    Public Sub RunOnUi(body As Action)
        If _ui Is Nothing Then
            _ui = New Thread(Sub()
                                 _uiWork = New CountingContext(New WindowsFormsSynchronizationContext())
                                 WindowsFormsSynchronizationContext.AutoInstall = False
                                 SynchronizationContext.SetSynchronizationContext(_uiWork)
                                 Do
                                     Dim item As Action = Nothing
                                     If _work.TryTake(item, 10) Then item()
                                     Application.DoEvents()
                                 Loop
                             End Sub) With {.IsBackground = True}
            _ui.SetApartmentState(ApartmentState.STA)
            _ui.Start()
        End If
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim done As New ManualResetEventSlim()
        _work.Add(Sub()
                      Try
                          body()
                      Catch ex As Exception
                          failure = ExceptionDispatchInfo.Capture(ex)
                      End Try
                      ' The transfer and update windows go first: closing them shows the main window.
                      For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) TypeOf x IsNot Form1).ToList()
                          f.Dispose()
                      Next
                      If Not Settled() AndAlso failure Is Nothing Then
                          failure = ExceptionDispatchInfo.Capture(New Exception("the program's work still runs after the test"))
                      End If
                      Dim program As Form1 = Field(Of Form1)(Global.PeldeRo.My.MyProject.Forms, "m_Form1")
                      Dim hub As clsSignalR = If(program Is Nothing, Nothing, Field(Of clsSignalR)(program, "_clsSignalR"))
                      If hub IsNot Nothing Then Field(Of Object)(hub, "_connection").Stop()
                      ' The main window's timers and tray icon are not disposed with it: they would
                      ' run its job and start-up again in a later test.
                      If program IsNot Nothing Then Field(Of ComponentModel.IContainer)(program, "components").Dispose()
                      For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                          f.Dispose()
                      Next
                      done.Set()
                  End Sub)
        done.Wait()
        failure?.Throw()
    End Sub

    ''' <summary>
    ''' Lets the message loop run until the condition holds or the time is up.
    ''' </summary>
    Public Function Pump(condition As Func(Of Boolean), Optional seconds As Double = 20) As Boolean
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Thread.Sleep(20)
        Loop While DateTime.Now < until
        Return condition()
    End Function

    ''' <summary>
    ''' Lets the message loop run until none of the program's Async Subs started on the UI thread
    ''' is still running.
    ''' </summary>
    Public Function Settled() As Boolean
        Return Pump(Function() _uiWork.Running = 0, 60)
    End Function

    ''' <summary>
    ''' Answers the next message box with OK and gives its text.
    ''' </summary>
    Public Function ExpectMessageBox(action As Action) As String
        Dim text As String = Nothing
        Dim closer As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        If f.GetType().Name.Contains("MessageBox") Then
                                            text = String.Join(" ", f.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) CStr(x.GetValue(f))))
                                            f.Close()
                                            closer.Stop()
                                        End If
                                    Next
                                End Sub
        closer.Start()
        action()
        Pump(Function() text IsNot Nothing, 10)
        closer.Stop()
        Return text
    End Function

    Public Function Field(Of T)(target As Object, name As String) As T
        Return CType(target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(target), T)
    End Function

    Public Function Invoke(target As Object, name As String, ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(target, args)
    End Function

    Public Sub ClearLocalFiles()
        SqliteConnection.ClearAllPools()
        For Each name As String In {"peldero_data.db", "peldero_machine.db", "peldero_timers.db", "peldero.ini", "peldero_update.sql", "peldero.log"}
            File.Delete(Path.Combine(Folder, name))
        Next
    End Sub

    ''' <summary>
    ''' Starts the program's main window as the program does, with no local files, through
    ''' its countdown and start-up.
    ''' </summary>
    Public Function StartProgram(Optional serialNo As String = Serial) As Form1
        StartStubs()
        ClearLocalFiles()
        PeldeRoStubs.Program.WriteSerial(serialNo)
        Dim form As Form1 = Global.PeldeRo.My.MyProject.Forms.Form1
        form.Show()
        Harness.Invoke(form, "timer2_Tick", form, EventArgs.Empty)
        Return form
    End Function

    ''' <summary>
    ''' Registers the stand-in's machine as a user does (Machine ID, Save Settings) and waits for
    ''' the company tabs and the end of the program's work.
    ''' </summary>
    Public Function RegisteredProgram() As Form1
        Dim form As Form1 = StartProgram()
        form.txtMachineID.Text = MachineID
        form.btnSaveSettings.PerformClick()
        Assert.True(Pump(Function() form.Company1.Text = "Beta Foods"), "tabs named")
        Assert.True(Settled(), "registered")
        Return form
    End Function

    Public Function Db(form As Form1) As SQLiteDatabase
        Return Field(Of SQLiteDatabase)(form, "mySQLiteDatabase")
    End Function

    Public Function ListText(list As ListBox) As String
        Return String.Join(vbLf, list.Items.Cast(Of Object))
    End Function
End Module
