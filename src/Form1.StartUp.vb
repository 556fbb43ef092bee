' Startup and maintenance handlers for the main form. The button handlers pass a company number (4
' or 5) to UpdateLocalCompDB. CreateLocalTimers leaves an empty MachineTimers table in a local
' SQLite file. Timer2's tick runs the startup sequence: a visible countdown, enabling the menus,
' FirstTimeStart, then minimizing. start builds the tray icon and its Show/Close menu.
Imports System.Threading.Thread

Imports System.Net.Http

Imports System.Net.Sockets

Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.IO

Imports System.Management

Imports Microsoft.Win32

Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Imports Microsoft.Data.Sqlite
Imports Microsoft.VisualBasic.Devices
Imports System.ServiceProcess
Imports System.Security.Cryptography
Imports PeldeRo.Form1
Imports System.Net.WebSockets
Imports System.Web
Imports System.Threading

Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' The ID and date buttons for the same company make the same call, so both refresh the whole
    ''' local database for that company.
    ''' </summary>
    Private Sub btnLastIDC4_Click(sender As Object, e As EventArgs) Handles btnLastIDC4.Click
        UpdateLocalCompDB(4)
    End Sub

    Private Sub btnLastDateC4_Click(sender As Object, e As EventArgs) Handles btnLastDateC4.Click
        UpdateLocalCompDB(4)
    End Sub

    Private Sub btnLastIDC5_Click(sender As Object, e As EventArgs) Handles btnLastIDC5.Click
        UpdateLocalCompDB(5)
    End Sub

    Private Sub btnLastDateC5_Click(sender As Object, e As EventArgs) Handles btnLastDateC5.Click
        UpdateLocalCompDB(5)
    End Sub

    ''' <summary>
    ''' Each successful call leaves MachineTimers present and empty. The table is created if it is
    ''' missing, then every row is deleted.
    ''' </summary>
    Public Async Sub CreateLocalTimers()

        Dim LocalTimersDBConnection As SqliteConnection = Nothing
        Try

            ' The database file is _DeamonTimers inside _DBFilePath, so both fields must be set
            ' before this runs.
            Dim LocalTimersDBFullName As String = Path.Combine(_DBFilePath, _DeamonTimers)
            Dim LocalTimersDBConnStr As String = $"Data Source={LocalTimersDBFullName};"

            LocalTimersDBConnection = New SqliteConnection(LocalTimersDBConnStr)
            LocalTimersDBConnection.Open()
            Dim sql As String =
                              "CREATE TABLE IF NOT EXISTS MachineTimers(CommandScheduleID BigInt , 
                                                                   SetupHourFrom tinyint NOT NULL,
                                                                   ExecDate   DATE NOT NULL)"

            Dim command = LocalTimersDBConnection.CreateCommand()
            command.CommandText = sql
            command.ExecuteNonQuery()
            LocalTimersDBConnection.Close()

            ' A second connection is opened for the delete after the first one is closed.
            LocalTimersDBConnection = New SqliteConnection(LocalTimersDBConnStr)
            LocalTimersDBConnection.Open()
            Dim sqlDelete As String = "DELETE FROM MachineTimers"
            command = LocalTimersDBConnection.CreateCommand()
            command.CommandText = sqlDelete
            command.ExecuteNonQuery()
            LocalTimersDBConnection.Close()

        Catch ex As Exception
            ' An error at any step is logged and ends the method. If it happens after the create
            ' but before the delete, old rows remain.
            Log.Error("Error", DateTime.Now.ToString() + "-> ERROR:  CreateLocalTimers:" + ex.Message)
            LocalTimersDBConnection?.Close()
        End Try

    End Sub

    Private Async Sub timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick

        ' Stopping the timer first makes the tick run only once.
        Timer2.Stop()
        wait(5)
        CreateCompanyToolStripMenuItem.Enabled = True
        UpdateToolStripMenuItem.Enabled = True
        Call FirstTimeStart()
        Me.WindowState = FormWindowState.Minimized

    End Sub

    ''' <summary>
    ''' This first blocks the UI thread for the full duration. It then keeps the UI responsive for
    ''' the same number of seconds, showing Timer (seconds since midnight) in the title, and finally
    ''' restores the title.
    ''' </summary>
    Public Async Sub waitold(seconds As Single)
        Thread.Sleep(CInt(seconds * 1000))
        Dim temp As String
        temp = Me.Text
        Dim StartTime As Single = Microsoft.VisualBasic.DateAndTime.Timer
        Do While Microsoft.VisualBasic.DateAndTime.Timer < StartTime + seconds
            Me.Text = Microsoft.VisualBasic.DateAndTime.Timer.ToString
            Application.DoEvents()
        Loop
        Me.Text = temp
    End Sub

    Private Async Sub wait(seconds As Integer)
        Dim temp As String
        temp = Me.Text
        ' For wait(5), i counts down from 500 to 0, which is 501 steps of about 10 ms, or roughly
        ' 5 seconds. CInt rounds halves to even, so 450 shows 4 and 350 shows 4.
        For i As Integer = seconds * 100 To 0 Step -1
            Me.Text = CInt(i / 100).ToString() & " sec. before start"
            Thread.Sleep(10)
            ' DoEvents lets the form repaint the new title despite the Sleep on the UI thread.
            Application.DoEvents()
        Next
        ' The caption saved before the countdown is put back afterwards.
        Me.Text = temp
    End Sub

    Private Async Sub start()

        ' The tray icon reuses the designer's NotifyIcon1 rather than creating a new one.
        TrayIcon = NotifyIcon1
        TrayIcon.BalloonTipIcon = ToolTipIcon.Info
        TrayIcon.BalloonTipText = "I noticed that you double-clicked me! What can I do for you?"
        TrayIcon.BalloonTipTitle = "You called Master?"
        TrayIcon.Text = "peldeRo Service"
        AddHandler TrayIcon.DoubleClick, AddressOf Me.notifyIcon1_DoubleClick
        TrayIconContextMenu = New ContextMenuStrip
        CloseMenuItem = New ToolStripMenuItem
        OpenMenuItem = New ToolStripMenuItem
        ' Layout is suspended while the two menu items are added and sized, then resumed without
        ' forcing a layout pass.
        TrayIconContextMenu.SuspendLayout()
        TrayIconContextMenu.Items.AddRange(New ToolStripItem() {OpenMenuItem})
        TrayIconContextMenu.Items.AddRange(New ToolStripItem() {CloseMenuItem})
        TrayIconContextMenu.Name = "TrayIconContextMenu"
        TrayIconContextMenu.Size = New Size(153, 70)
        CloseMenuItem.Name = "CloseMenuItem"
        CloseMenuItem.Size = New Size(152, 22)
        CloseMenuItem.Text = "Close program"
        AddHandler CloseMenuItem.Click, AddressOf Me.CloseMenuItem_Click
        OpenMenuItem.Name = "OpenMenuItem"
        OpenMenuItem.Size = New Size(152, 22)
        OpenMenuItem.Text = "Show program"
        AddHandler OpenMenuItem.Click, AddressOf Me.OpenMenuItem_Click
        TrayIconContextMenu.ResumeLayout(False)
        TrayIcon.ContextMenuStrip = TrayIconContextMenu
        AddHandler TrayIcon.MouseDoubleClick, AddressOf Me.notifyIcon1_DoubleClick

    End Sub

End Class
