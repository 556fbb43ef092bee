Imports PeldeRo

Public Class StartupTests
    ''' <summary>
    ''' The program starts in the tray, counts down in its title, creates its local files,
    ''' reads the serial, finds and refreshes the stored machine, names and fills the company tabs
    ''' and starts Timer1 with numInterval minutes.
    ''' </summary>
    <Fact>
    Public Sub StartUpCreatesLocalFilesAndFindsTheStoredMachine()
        RunOnUi(Sub()
                    RegisteredProgram().Close()
                End Sub)
        RunOnUi(Sub()
                    Microsoft.Data.Sqlite.SqliteConnection.ClearAllPools()
                    File.Delete(Path.Combine(Folder, "peldero_data.db"))
                    Dim form As Form1 = Global.PeldeRo.My.MyProject.Forms.Form1
                    form.Show()
                    Dim tray As NotifyIcon = Field(Of NotifyIcon)(form, "TrayIcon")
                    Assert.Equal({"Show program", "Close program"}, tray.ContextMenuStrip.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text).ToArray())
                    Dim titles As New List(Of String)
                    Dim recorder As New Windows.Forms.Timer With {.Interval = 50}
                    AddHandler recorder.Tick, Sub() titles.Add(form.Text)
                    recorder.Start()
                    Assert.True(Pump(Function() form.Timer1.Enabled, 20), "Timer1 started")
                    recorder.Stop()
                    Assert.Contains("3 sec. before start", titles)
                    Assert.True(File.Exists(Path.Combine(Folder, "peldero_data.db")))
                    Assert.Equal(Serial, form.txtSerialNo.Text)
                    Assert.Equal(MachineID, form.txtMachineID.Text)
                    Assert.Equal(60000, form.Timer1.Interval)
                    Assert.Equal("Alpha Trading", form.Company0.Text)
                    Assert.Equal("AlphaDB", form.txtDatabase0.Text)
                    Assert.True(Pump(Function() form.txtLastIDV1.Text = "0"), "last sync points shown")
                End Sub)
    End Sub
End Class
