Imports System.Configuration
Imports Microsoft.Data.SqlClient

Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Sets the local files beside the program, the local store, the Base64 layer and the SignalR
    ''' client, puts the program in the tray and starts the countdown (Timer2) to FirstTimeStart.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The local database files are looked for in the program's own folder, not the current
        ' working directory.
        _DBFilePath = AppDomain.CurrentDomain.BaseDirectory
        _DBFileName = "peldero_data.db"
        _DBUpdateFileName = "peldero_update.sql"
        _DeamonFileName = "peldero_machine.db"
        _DeamonTimers = "peldero_timers.db"
        ' The local store is built from that folder, the machine file and the data file; the other
        ' file names set above are not passed to it here.
        mySQLiteDatabase = New SQLiteDatabase(_DBFilePath, _DeamonFileName, _DBFileName)
        _clsLic = New clsLic()
        ' Both values come from the application config file; a missing key gives Nothing to the
        ' constructor.
        _clsSignalR = New clsSignalR(ConfigurationManager.AppSettings("SignalRUrl"), ConfigurationManager.AppSettings("SignalRHub"))
        ' Called directly so Timer1 already has the interval from the box's starting value before
        ' the countdown begins.
        numInterval_ValueChanged(Nothing, Nothing)
        start()
        Timer2.Start()
    End Sub

    Private Sub numInterval_ValueChanged(sender As Object, e As EventArgs) Handles numInterval.ValueChanged
        ' At least one minute is used, so 0 gives 60000 ms, while 5 gives 300000 ms.
        Timer1.Interval = CInt(Math.Max(1, numInterval.Value)) * 60000
    End Sub

    ''' <summary>
    ''' Names each company's tab and database box from the companies held and says hello to the
    ''' internet server for each.
    ''' </summary>
    Public Async Sub GetDatabasesAndTabs()
        ' The loop stops at the smaller count, so 8 companies and 6 tabs fill only indexes 0 to 5.
        For i As Integer = 0 To Math.Min(mySQLiteDatabase.AllMachineCompany.Count, TabControl1.TabPages.Count) - 1
            Dim company As MachineCompany = mySQLiteDatabase.AllMachineCompany(i)
            ' Tab pages are looked up by their control name, so a missing "Company" page for this
            ' index throws.
            TabControl1.TabPages("Company" & i.ToString()).Text = company.CompanyName
            ' First() throws when no txtDatabase control exists for the index. A connection string
            ' without a database name leaves the box empty.
            Controls.Find("txtDatabase" & i.ToString(), True).First().Text = New SqlConnectionStringBuilder(company.ConnectionString).InitialCatalog
            ' Each hello is awaited before the next company, so the calls go one at a time in list
            ' order.
            Await MakeTheConnection(i, company.CompanyID.ToString(), CStr(Me.Tag))
        Next
    End Sub

    ''' <summary>
    ''' Only the last character of the control name is used, so btnLastSum3 gives "3", and only
    ''' indexes 0 to 9 can be told apart.
    ''' </summary>
    Private Shared Function CompanyNo(sender As Object) As String
        Return Strings.Right(DirectCast(sender, Control).Name, 1)
    End Function

    Private Sub btnLastDateV_Click(sender As Object, e As EventArgs) Handles btnLastDateV0.Click, btnLastDateV1.Click, btnLastDateV2.Click, btnLastDateV3.Click, btnLastDateV4.Click, btnLastDateV5.Click
        UpdateLocalVoucherDB(CompanyNo(sender))
    End Sub

    Private Sub btnLastDateS_Click(sender As Object, e As EventArgs) Handles btnLastDateS0.Click, btnLastDateS1.Click, btnLastDateS2.Click, btnLastDateS3.Click, btnLastDateS4.Click, btnLastDateS5.Click
        UpdateLocalSubsDB(CompanyNo(sender))
    End Sub

    ''' <summary>
    ''' The ID and date buttons of a company both run the same update, and only for companies 0 to
    ''' 3.
    ''' </summary>
    Private Sub btnLastC_Click(sender As Object, e As EventArgs) Handles btnLastIDC0.Click, btnLastIDC1.Click, btnLastIDC2.Click, btnLastIDC3.Click, btnLastDateC0.Click, btnLastDateC1.Click, btnLastDateC2.Click, btnLastDateC3.Click
        UpdateLocalCompDB(CompanyNo(sender))
    End Sub

    Private Sub btnLastSum_Click(sender As Object, e As EventArgs) Handles btnLastSum0.Click, btnLastSum1.Click, btnLastSum2.Click, btnLastSum3.Click, btnLastSum4.Click, btnLastSum5.Click
        AddLastSum(CompanyNo(sender))
    End Sub

    Private Sub btnCompany_Click(sender As Object, e As EventArgs) Handles btnCompany0.Click, btnCompany1.Click, btnCompany2.Click, btnCompany3.Click, btnCompany4.Click, btnCompany5.Click
        AddNewCompany(CInt(CompanyNo(sender)))
    End Sub

    Private Sub CreateCompanyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreateCompanyToolStripMenuItem.Click
        ' With no tab selected, the index is -1. The company lookup then throws inside
        ' AddNewCompany, whose handler shows the message.
        AddNewCompany(TabControl1.SelectedIndex)
    End Sub

    Private Sub UpdateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdateToolStripMenuItem.Click
        ' Unchecking first reports the service as stopped through chkEnable_CheckedChanged, before
        ' the update window opens.
        Me.chkEnable.Checked = False
        Dim frmUpd As New frmUpdate
        frmUpd.mySQLiteDatabase = Me.mySQLiteDatabase
        frmUpd.chkDemo.Checked = Me.chkDemo.Checked
        frmUpd.Show()
        Me.Hide()
    End Sub

    Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click
        ' Only Timer1 stops here. chkEnable stays as it is, and the threads started by SetTimers
        ' keep running.
        Timer1.Stop() : lblStatus.Text = "Stopped.." : indicatorButton.BackColor = Color.Red
    End Sub

    Private Async Sub btnSignalR_Click(sender As Object, e As EventArgs) Handles btnSignalR.Click, OpenChatToolStripMenuItem.Click
        Try
            ' A failed start is logged, and the label below still shows the real connection state.
            Await _clsSignalR.Start()
        Catch ex As Exception
            addinlist(0, DateTime.Now.ToString() & "->SignalR Error:" & ex.Message)
        End Try
        lblStatus.Text = If(_clsSignalR.isConnected, "SignalR Connected", "SignalR Disconnected")
        addinlist(0, DateTime.Now.ToString() & "->" & lblStatus.Text)
    End Sub

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        Clipboard.SetText("MachineID:" & txtMachineID.Text & Environment.NewLine & "SerialNo:" & txtSerialNo.Text)
    End Sub

    Private Sub notifyIcon1_DoubleClick(sender As Object, e As EventArgs)
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.Activate()
    End Sub

    Private Sub OpenMenuItem_Click(sender As Object, e As EventArgs)
        notifyIcon1_DoubleClick(sender, e)
    End Sub

    Private Sub CloseMenuItem_Click(sender As Object, e As EventArgs)
        ' The icon is hidden before exit so that it does not stay in the notification area.
        TrayIcon.Visible = False
        Application.Exit()
    End Sub
End Class
