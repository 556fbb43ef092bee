Imports PeldeRo

Public Class HubTrayTests
    ''' <summary>
    ''' The SignalR button connects to the hub and shows it; unticking and ticking "Enable"
    ''' reach the hub as DeamonisRunning calls.
    ''' </summary>
    <Fact>
    Public Sub SignalRButtonConnectsAndEnableReachesTheHub()
        RunOnUi(Sub()
                    Dim form As Form1 = RegisteredProgram()
                    form.btnSignalR.PerformClick()
                    Assert.True(Pump(Function() form.lblStatus.Text = "SignalR Connected"), "connected")
                    Assert.True(Settled())
                    Dim before As Integer = StubFileLines("hubcalls.log").Length
                    form.chkEnable.Checked = False
                    Assert.True(Settled())
                    form.chkEnable.Checked = True
                    Assert.True(Settled())
                    Assert.Equal({"DeamonisRunning" & vbTab & "[false]", "DeamonisRunning" & vbTab & "[true]"},
                                 StubFileLines("hubcalls.log").Skip(before).Select(Function(l) String.Join(vbTab, l.Split(vbTab).Skip(3))).ToArray())
                End Sub)
    End Sub

    ''' <summary>
    ''' Jobs 10 and 11: Copy puts the machine's identity on the clipboard; the tray's "Show program"
    ''' brings the window back and "Close program" closes it.
    ''' </summary>
    <Fact>
    Public Sub CopyAndTrayShowProgram()
        RunOnUi(Sub()
                    Dim form As Form1 = RegisteredProgram()
                    form.btnCopy.PerformClick()
                    Assert.Contains(MachineID, Clipboard.GetText())
                    Assert.Contains(Serial, Clipboard.GetText())
                    Dim tray As ContextMenuStrip = Field(Of NotifyIcon)(form, "TrayIcon").ContextMenuStrip
                    form.Hide()
                    tray.Items(0).PerformClick()
                    Assert.True(form.Visible)
                    tray.Items(1).PerformClick()
                    Assert.True(Pump(Function() Not form.Visible))
                    Assert.False(Field(Of NotifyIcon)(form, "TrayIcon").Visible)
                End Sub)
    End Sub
End Class
