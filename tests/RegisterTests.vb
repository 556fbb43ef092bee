Imports PeldeRo

Public Class RegisterTests
    ''' <summary>
    ''' Save Settings with the stand-in's machine stores it locally, writes peldero.ini and
    ''' the machine file, names the tabs and shows the server's hello answer for each company.
    ''' </summary>
    <Fact>
    Public Sub SaveSettingsRegistersTheMachine()
        RunOnUi(Sub()
                    Dim form As Form1 = RegisteredProgram()
                    Dim ini As String = File.ReadAllText(Path.Combine(Folder, "peldero.ini"))
                    Assert.Contains("MachineID:" & MachineID, ini)
                    Assert.Contains("CompanyName:Beta Foods", ini)
                    Assert.Equal("BetaDB", form.txtDatabase1.Text)
                    Assert.True(Pump(Function() ListText(form.myListBox1).Contains("Machine for Company(102) Succefully Connected")))
                    Using con As New Microsoft.Data.Sqlite.SqliteConnection("Data Source=" & Path.Combine(Folder, "peldero_machine.db"))
                        con.Open()
                        Dim cmd = con.CreateCommand()
                        cmd.CommandText = "SELECT (SELECT SerialNo FROM Machines) || '|' || (SELECT COUNT(*) FROM MachineCompanies) || '|' || (SELECT COUNT(*) FROM MachineCommandTimers)"
                        Assert.Equal(Serial & "|2|1", CStr(cmd.ExecuteScalar()))
                    End Using
                End Sub)
        ' A company whose connection string has no Connect Timeout part is stored too.
        RunOnUi(Sub()
                    Dim form As Form1 = StartProgram("00330-80000-00000-ZZ999")
                    form.txtMachineID.Text = "0b7d3c44-5f1e-4a8a-8c2d-6e9f0a1b2c3d"
                    form.btnSaveSettings.PerformClick()
                    Assert.True(Pump(Function() form.Company0.Text = "Gamma Stores") AndAlso Settled(), "registered")
                    Assert.Contains("Data Updated Succesfully", ListText(form.myListBox0))
                End Sub)
    End Sub

    ''' <summary>
    ''' Save Settings refuses an empty Machine ID, a serial that doesn't match the machine's, and a
    ''' machine the server doesn't know.
    ''' </summary>
    <Fact>
    Public Sub SaveSettingsRefusesEmptyIdAndWrongSerial()
        RunOnUi(Sub()
                    Dim form As Form1 = StartProgram()
                    Assert.Contains("Empty MachineID!", ExpectMessageBox(Sub() form.btnSaveSettings.PerformClick()))
                    form.txtMachineID.Text = "11111111-2222-3333-4444-555555555555"
                    form.btnSaveSettings.PerformClick()
                    Assert.True(Pump(Function() ListText(form.myListBox0).Contains("Error Connection to Internet Server")), "unknown machine refused")
                    Assert.Equal("Company", form.Company0.Text)
                End Sub)
        RunOnUi(Sub()
                    Dim form As Form1 = RegisteredProgram()
                    form.txtSerialNo.Text = "00330-80000-00000-ZZ999"
                    Assert.Contains("do not match", ExpectMessageBox(Sub() form.btnSaveSettings.PerformClick()))
                    Assert.Equal("Stopped..", form.lblStatus.Text)
                    Assert.False(form.chkEnable.Enabled)
                End Sub)
    End Sub
End Class
