Imports System.Text.Json
Imports PeldeRo

Public Class SyncTests
    Private Shared Function Received(endpoint As String) As List(Of JsonElement)
        Return StubFileLines("received-" & endpoint & ".jsonl").Select(Function(l) JsonDocument.Parse(l).RootElement).ToList()
    End Function

    Private Shared Function Refs(post As JsonElement) As String
        Return String.Join(",", post.GetProperty("rows").EnumerateArray().Select(Function(r) r.GetProperty("VoucherRef").GetString()))
    End Function

    Private Shared Sub Sync(form As Form1)
        form.lblStatus.Text = ""
        form.btnStart.PerformClick()
        Assert.True(Pump(Function() form.lblStatus.Text = "Waiting..", 60) AndAlso Settled(), "sync finished")
    End Sub

    ''' <summary>
    ''' Start runs every command of both companies on their SQL Servers, posts the
    ''' results, stores what the server confirmed and shows it; a second sync sends only what
    ''' came after (and the not-local vouchers again); Stop stops the job timer.
    ''' </summary>
    <Fact>
    Public Sub StartSyncsBothCompaniesAndGoesOnWhereItStopped()
        RunOnUi(Sub()
                    Dim form As Form1 = RegisteredProgram()
                    form.chkIgnoreAuth.Checked = False
                    form.chkYear0.Checked = True
                    form.chkYear1.Checked = True
                    Dim vouchersBefore As Integer = Received("UpdateVoucher").Count
                    Dim checksBefore As Integer = Received("myID_CheckDevice").Count
                    Sync(form)
                    Assert.Contains("peldeRo_SP Received/Added.. 5 Vouchers (Correct:4/Not Correct:1)", ListText(form.myListBox0))
                    Assert.Contains("peldeRo_SPByLastDate Received/Added.. 3 Vouchers (Correct:2/Not Correct:1)", ListText(form.myListBox1))
                    Assert.Equal({"1005", "1003", "3002", "5002", "2"}, {form.txtLastIDV0.Text, form.txtLastIDNot0.Text, form.txtLastIDS0.Text, form.txtYearID0.Text, form.txtLastIDC0.Text})
                    Assert.Equal({"503", "502", "702", "2024-05-06 17:50:00", "6002", "1"}, {form.txtLastIDV1.Text, form.txtLastIDNot1.Text, form.txtLastIDS1.Text, form.txtLastDateS1.Text, form.txtYearID1.Text, form.txtLastIDC1.Text})
                    Assert.Equal(checksBefore + 1, Received("myID_CheckDevice").Count)
                    Dim posts = Received("UpdateVoucher").Skip(vouchersBefore).ToList()
                    Assert.Equal("1001,1002,1003,1004,1005", Refs(posts.First(Function(p) p.GetProperty("company").GetString() = "101")))

                    Dim subsBefore As Integer = Received("UpdateSubsidiaryLedger").Count
                    Sync(form)
                    posts = Received("UpdateVoucher").Skip(vouchersBefore + 2).ToList()
                    Assert.Equal("1003", Refs(posts.Single()))
                    Assert.Equal(subsBefore, Received("UpdateSubsidiaryLedger").Count)
                    Assert.Equal("1003", form.txtLastIDNot0.Text)
                    Assert.True(form.Timer1.Enabled)

                    form.btnStop.PerformClick()
                    Assert.False(form.Timer1.Enabled)
                    Assert.Equal("Stopped..", form.lblStatus.Text)
                End Sub)
    End Sub

    ''' <summary>
    ''' A procedure that fails on the company's server ends the sync with "Error
    ''' Connection with SQL Server", and the next sync works again (with "Ignore Mark" ticked, the
    ''' vouchers without a Mark are stored as local).
    ''' </summary>
    <Fact>
    Public Sub FailingProcedureEndsTheSyncAndTheTimerGoesOn()
        RunOnUi(Sub()
                    Dim form As Form1 = RegisteredProgram()
                    Db(form).AllMachineCompanyCommand(0).SP = "peldeRo_Missing"
                    Sync(form)
                    Assert.Contains("peldeRo_Missing Error Connection with SQL Server", ListText(form.myListBox0))
                    Assert.DoesNotContain("Starting Job", ListText(form.myListBox1))
                    Assert.True(form.Timer1.Enabled)

                    Db(form).AllMachineCompanyCommand(0).SP = "peldeRo_SP"
                    Sync(form)
                    Assert.Contains("peldeRo_SP Received/Added.. 5 Vouchers (Correct:5/Not Correct:0)", ListText(form.myListBox0))
                    Assert.Equal({"1005", "0"}, {form.txtLastIDV0.Text, form.txtLastIDNot0.Text})

                    ' A setup hour that is not a number is logged at Timer1's tick, and Timer1 goes on.
                    form.txtSetupDays.Text = "0123456" : form.txtSetupHourFrom.Text = "x"
                    Harness.Invoke(form, "timer1_Tick", form.Timer1, EventArgs.Empty)
                    Assert.True(Settled())
                    Assert.True(form.Timer1.Enabled)
                    Assert.Contains("-> ERROR: ", ListText(form.myListBox0))
                End Sub)
    End Sub

    ''' <summary>
    ''' A timer whose day and hour have come runs its command's SQL on the company's server
    ''' and posts its procedure's result to the WS endpoint, once that day, and goes on polling for
    ''' the next day.
    ''' </summary>
    <Fact>
    Public Sub TimerCommandRunsOnceAtItsHour()
        RunOnUi(Sub()
                    Dim form As Form1 = RegisteredProgram()
                    Dim company As MachineCompany = Db(form).AllMachineCompany(0)
                    Dim tp As New TimersParameters With {.tCommandScheduleID = 77, .tCID = 0, .tCompanyID = company.CompanyID, .tSiteID = company.SiteID,
                        .tConnectionString = company.ConnectionString, .tSP = "peldeRo_Sums", .tParameters = "", .tWS = "DailyTotals:m|s|c|v",
                        .tExecuteCommand = "UPDATE Sums SET Sent = 1 WHERE Sent = 0", .tStart = DateTime.Now.Hour, .tEnd = DateTime.Now.Hour,
                        .tOnlyOnce = True, .tSetupDays = "0123456", .tInterval = 1}
                    Dim updates As Func(Of Integer) = Function() StubFileLines("batches-AlphaDB.sql").Count(Function(l) l.Contains(tp.tExecuteCommand))
                    Dim before As Integer = Received("DailyTotals").Count
                    Dim updatesBefore As Integer = updates()
                    Dim ticks As New CountingContext()
                    Dim tick As ThreadStart = Sub()
                                                  SynchronizationContext.SetSynchronizationContext(ticks)
                                                  Harness.Invoke(form, "tmr_Tick", tp)
                                              End Sub
                    Dim t As New Thread(tick)
                    t.Start()
                    Assert.True(Pump(Function() Received("DailyTotals").Count = before + 1, 20), "posted to the WS endpoint")
                    Assert.True(Pump(Function() ticks.Running = 0), "the run ended")
                    Assert.Equal(updatesBefore + 1, updates())
                    ' The timer polls each second and finds today's run.
                    Pump(Function() False, 2.5)
                    Assert.Equal({before + 1, updatesBefore + 1}, {Received("DailyTotals").Count, updates()})
                    ' On the next day no run of that day is recorded, and the timer runs again.
                    Using con As New Microsoft.Data.Sqlite.SqliteConnection("Data Source=" & Path.Combine(Folder, "peldero_timers.db"))
                        con.Open()
                        Dim cmd = con.CreateCommand()
                        cmd.CommandText = "DELETE FROM MachineTimers WHERE CommandScheduleID = 77"
                        cmd.ExecuteNonQuery()
                    End Using
                    Assert.True(Pump(Function() Received("DailyTotals").Count = before + 2 AndAlso updates() = updatesBefore + 2, 20), "ran on the next day")
                    ' The poll started after that run sleeps one second, then finds no day, and the
                    ' next sleeps past the end of the run: nothing of this timer runs on.
                    tp.tSetupDays = "" : tp.tInterval = LongestInterval
                    Pump(Function() False, 2)
                    Assert.Equal({before + 2, updatesBefore + 2}, {Received("DailyTotals").Count, updates()})
                End Sub)
    End Sub

    ''' <summary>
    ''' With a timer for each company, each company's timer command runs on that company's
    ''' database only.
    ''' </summary>
    <Fact>
    Public Sub EachCompanysTimerRunsOnItsOwnDatabase()
        RunOnUi(Sub()
                    Dim form As Form1 = RegisteredProgram()
                    ' The timers' runs are recorded in a folder of this test, so its timers find
                    ' them until the end of the run.
                    Dim timers As String = Path.Combine(StubWork, "timers-" & Guid.NewGuid().ToString("N"))
                    Directory.CreateDirectory(timers)
                    form.GetType().GetField("_DBFilePath", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(form, timers)
                    Harness.Invoke(form, "CreateLocalTimers")
                    Dim db As SQLiteDatabase = Harness.Db(form)
                    Dim alpha As MachineCompanyCommand = db.AllMachineCompanyCommand.Single(Function(c) c.ExecID = 20)
                    Dim beta As New MachineCompanyCommand With {.ExecID = 21, .MachineCompanyID = db.AllMachineCompany(1).MachineCompanyID, .Parameters = "", .WS = "", .ExecOrder = 5,
                        .MachineCommandTimers = New List(Of MachineCommandTimer) From {New MachineCommandTimer With {.CommandScheduleID = 2, .ExecID = 21}}}
                    db.AllMachineCompany(1).MachineCompanyCommands.Add(beta)
                    db.AllMachineCompanyCommand.Add(beta)
                    For Each command As MachineCompanyCommand In {alpha, beta}
                        command.SP = ""
                        command.ExecuteCommand = "UPDATE Sums SET Sent = 1 WHERE Sent = " & command.MachineCompanyID
                        With command.MachineCommandTimers(0)
                            .SetupDays = "0123456" : .SetupHourFrom = DateTime.Now.Hour : .Interval = 1
                        End With
                    Next
                    Harness.Invoke(form, "SetTimers")
                    Dim ran As Func(Of String, Long, Boolean) = Function(database, company) StubFileLines("batches-" & database & ".sql").Any(Function(l) l.Contains("WHERE Sent = " & company))
                    Assert.True(Pump(Function() ran("AlphaDB", 11) AndAlso ran("BetaDB", 12), 20), "both timers ran")
                    Pump(Function() False, 2)
                    Assert.False(ran("AlphaDB", 12) OrElse ran("BetaDB", 11))
                End Sub)
    End Sub
End Class
