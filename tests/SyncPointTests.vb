Imports PeldeRo

Public Class SyncPointTests
    ''' <summary>
    ''' Each kind of "Update" button of a company tab stores the typed value, GetLastIDs
    ''' shows it again, and "delete" empties the not-local vouchers; the other company keeps its own.
    ''' </summary>
    <Fact>
    Public Sub UpdateButtonsStoreTheTypedSyncPoints()
        RunOnUi(Sub()
                    Dim form As Form1 = RegisteredProgram()
                    form.TabControl1.SelectedIndex = 1
                    form.txtLastIDV1.Text = "450" : form.txtLastDateV1.Text = "2024-05-01 08:00:00" : form.btnLastDateV1.PerformClick()
                    form.txtLastIDS1.Text = "650" : form.txtLastDateS1.Text = "2024-05-01" : form.btnLastIDS1.PerformClick()
                    form.txtLastIDC1.Text = "7" : form.txtLastDateC1.Text = "2024-02-01 10:00:00" : form.btnLastIDC1.PerformClick()
                    form.txtYearID1.Text = "6001" : form.btnLastSum1.PerformClick()
                    form.txtLastIDNot1.Text = "499" : form.btnLastIDNot1.PerformClick()
                    For Each box As RichTextBox In {form.txtLastIDV1, form.txtLastDateV1, form.txtLastIDS1, form.txtLastDateS1, form.txtLastIDC1, form.txtLastDateC1, form.txtYearID1, form.txtLastIDNot1}
                        box.Text = "?"
                    Next
                    form.GetLastIDs()
                    Assert.True(Pump(Function() form.txtLastIDNot1.Text <> "?"))
                    Assert.Equal({"450", "2024-05-01 08:00:00", "650", "2024-05-01 00:00:00", "7", "2024-02-01 10:00:00", "6001", "499"},
                                 {form.txtLastIDV1.Text, form.txtLastDateV1.Text, form.txtLastIDS1.Text, form.txtLastDateS1.Text, form.txtLastIDC1.Text, form.txtLastDateC1.Text, form.txtYearID1.Text, form.txtLastIDNot1.Text})
                    Assert.Equal({"0", "0", "0"}, {form.txtLastIDV0.Text, form.txtYearID0.Text, form.txtLastIDNot0.Text})

                    form.btnLastIDNotDelete1.PerformClick()
                    form.GetLastIDs()
                    Assert.True(Pump(Function() form.txtLastIDNot1.Text = "0"))
                End Sub)
    End Sub

    ''' <summary>
    ''' The rules the sync points rest on: the row stored last wins (a value set by hand after a
    ''' sync takes over), each company has its own, none gives "", and the not-local vouchers are
    ''' all listed until deleted.
    ''' </summary>
    <Fact>
    Public Sub LastStoredRowGivesTheSyncPoint()
        ClearLocalFiles()
        Dim store As New SQLiteDatabase(Folder, "peldero_machine.db", "peldero_data.db")
        store.FirstTimeConnectionData(Folder, "peldero_data.db")
        Assert.Equal("", store.GetLastVoucherID("101").Result)
        store.AddVoucherLocal("101", "5001", "A-1", "1005", "5", New Date(2024, 4, 8, 8, 30, 0))
        store.AddVoucherLocal("102", "6001", "B-1", "503", "3", New Date(2024, 5, 6, 17, 45, 0))
        Assert.Equal("1005", store.GetLastVoucherID("101").Result)
        Assert.Equal("2024-04-08 08:30:00", store.GetLastVoucherDate("101").Result)
        store.AddVoucherLocal("101", "0", "0", "900", "", "")
        Assert.Equal("900", store.GetLastVoucherID("101").Result)
        Assert.Equal("", store.GetLastVoucherDate("101").Result)
        Assert.Equal("503", store.GetLastVoucherID("102").Result)
        store.AddVoucherNotLocal("101", "", "A-3", "1003", "3", Date.Now)
        store.AddVoucherNotLocal("101", "", "A-7", "1007", "7", Date.Now)
        store.AddVoucherNotLocal("102", "", "B-2", "502", "2", Date.Now)
        Assert.Equal("1003,1007", store.GetAllVouchersID("101").Result)
        store.DeleteAllVoucherNotLocal("101")
        Assert.Equal("", store.GetAllVouchersID("101").Result)
        Assert.Equal("502", store.GetAllVouchersID("102").Result)
    End Sub
End Class
