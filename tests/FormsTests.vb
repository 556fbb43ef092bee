Imports System.Text.Json
Imports PeldeRo

Public Class FormsTests
    Private Shared Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault()
    End Function

    ''' <summary>
    ''' "Transfers" opens frmCompany for the tab's company; Start runs the customer's
    ''' vouchers, subs and totals procedures, posts them and fills the last refs; an empty customer
    ''' is refused; closing the form brings the main window back with "Enable" ticked.
    ''' </summary>
    <Fact>
    Public Sub TransfersRunTheCustomerProceduresForTheTabsCompany()
        RunOnUi(Sub()
                    Dim form As Form1 = RegisteredProgram()
                    form.TabControl1.SelectedIndex = 1
                    form.btnCompany1.PerformClick()
                    Dim transfer As frmCompany = OpenForm(Of frmCompany)()
                    Assert.Equal("Beta Foods", transfer.Text)
                    Assert.False(form.Visible)
                    Assert.Contains("Please select Valid Customer", ExpectMessageBox(Sub() transfer.btnStart.PerformClick()))
                    transfer.txtCompanyRef.Text = "6002"
                    transfer.chkVouchers.Checked = True : transfer.chkSubs.Checked = True : transfer.chkTotals.Checked = True
                    transfer.btnStart.PerformClick()
                    Assert.True(Pump(Function() transfer.Label1.Text = "Transfer Completed!", 30), "transfer completed")
                    Assert.Equal("503", transfer.txtLastViD.Text)
                    Assert.Equal("702", transfer.txtLastSiD.Text)
                    Assert.Contains("Sums Received/Added.. 1", ListText(transfer.myListBox))
                    transfer.Close()
                    Assert.True(Pump(Function() form.Visible))
                    Assert.True(form.chkEnable.Checked)
                End Sub)
    End Sub

    ''' <summary>
    ''' Stop, clicked while a stage posts, lets that stage end and runs no further
    ''' one. With "Ignore Mark" unticked, the last ref stays before the first voucher the server
    ''' gave no Mark, so the next transfer receives it again.
    ''' </summary>
    <Fact>
    Public Sub StopEndsTheTransferAfterItsStageAndTheLastRefStaysBeforeAnUnmarkedVoucher()
        RunOnUi(Sub()
                    Dim form As Form1 = RegisteredProgram()
                    form.CreateCompanyToolStripMenuItem.PerformClick()
                    Dim transfer As frmCompany = OpenForm(Of frmCompany)()
                    Assert.Equal("Alpha Trading", transfer.Text)
                    ' No customer ref: every voucher of the company, and 1003 has no customer.
                    transfer.txtCompanyRef.Text = ""
                    transfer.chkIgnoreAuth.Checked = False
                    transfer.chkVouchers.Checked = True : transfer.chkSubs.Checked = True : transfer.chkTotals.Checked = True
                    transfer.btnStart.PerformClick()
                    transfer.btnStop.PerformClick()
                    Assert.True(Settled(), "transfer ended")
                    Assert.Contains("Received/Added.. 5 Vouchers (Correct:4/Not Correct:1)", ListText(transfer.myListBox))
                    Assert.DoesNotContain("SubLeds", ListText(transfer.myListBox))
                    Assert.Equal("1002", transfer.txtLastViD.Text)
                End Sub)
    End Sub

    ''' <summary>
    ''' Menu "Update" opens frmUpdate; Search lists the server's matching procedures; Update
    ''' drops and creates each ticked one on every company database; an empty name gives its error.
    ''' </summary>
    <Fact>
    Public Sub UpdateCreatesTheServersProceduresOnEveryCompanyDatabase()
        RunOnUi(Sub()
                    Dim form As Form1 = RegisteredProgram()
                    form.UpdateToolStripMenuItem.PerformClick()
                    Dim upd As frmUpdate = OpenForm(Of frmUpdate)()
                    Assert.False(form.Visible)
                    upd.btnSearch.PerformClick()
                    Assert.Contains("must not be empty", ListText(upd.myListBox))
                    upd.SPName.Text = "CustomerS"
                    upd.btnSearch.PerformClick()
                    Assert.Equal({"peldeRo_CustomerSP", "peldeRo_CustomerSubs", "peldeRo_CustomerSums"}, upd.CheckedListBox1.Items.Cast(Of String).OrderBy(Function(x) x).ToArray())
                    Dim sums As Integer = upd.CheckedListBox1.Items.IndexOf("peldeRo_CustomerSums")
                    upd.CheckedListBox1.SetItemChecked(sums, True)
                    upd.chkRemove.Checked = True
                    upd.btnUpdate.PerformClick()
                    Dim text As String = ListText(upd.myListBox)
                    Assert.Equal(2, CountOf(text, "SP:peldeRo_CustomerSums Deleted succesfully!"))
                    Assert.Equal(2, CountOf(text, "SP:peldeRo_CustomerSums Copied succesfully!"))
                    Using state = JsonDocument.Parse(String.Join(vbLf, StubFileLines("sqlserver-state.json")))
                        Assert.True(state.RootElement.GetProperty("BetaDB").TryGetProperty("peldeRo_CustomerSums", Nothing))
                    End Using
                    ' A company whose server can't be reached gets its error, and the other is
                    ' still updated.
                    Db(form).AllMachineCompany(0).ConnectionString = "Server=127.0.0.1,1;Database=AlphaDB;Connect Timeout=2;User Id=peldero;Password=stub;Encrypt=False"
                    upd.btnUpdate.PerformClick()
                    text = ListText(upd.myListBox)
                    Assert.Equal({3, 3, 2}, {CountOf(text, "Deleted succesfully!"), CountOf(text, "Copied succesfully!"), CountOf(text, "->Error :")})
                    upd.Close()
                    Assert.True(Pump(Function() form.Visible))
                End Sub)
    End Sub

    Private Shared Function CountOf(text As String, part As String) As Integer
        Return (text.Length - text.Replace(part, "").Length) \ part.Length
    End Function
End Class
