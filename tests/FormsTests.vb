Imports System.Text.Json
Imports PeldeRo

Public Class FormsTests
    Private Shared Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault()
    End Function

    ''' <summary>
    ''' Job 7: "Transfers" opens frmCompany for the tab's company; Start runs the customer's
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
    ''' Job 7's Stop: a cancelled transfer runs no further stage.
    ''' </summary>
    <Fact>
    Public Sub StoppedTransferRunsNoFurtherStage()
        RunOnUi(Sub()
                    Dim form As Form1 = RegisteredProgram()
                    form.CreateCompanyToolStripMenuItem.PerformClick()
                    Dim transfer As frmCompany = OpenForm(Of frmCompany)()
                    Assert.Equal("Alpha Trading", transfer.Text)
                    transfer.txtCompanyRef.Text = "5001"
                    Dim token As New CancellationTokenSource()
                    token.Cancel()
                    transfer.startProgressBar(New Progress(Of Integer)(), token, "peldeRo_CustomerSP", "LastID:0|TaxID:|CustomerID:5001").Wait()
                    Assert.Equal(0, transfer.myListBox.Items.Count)
                    Assert.Equal("0", transfer.txtLastViD.Text)
                End Sub)
    End Sub

    ''' <summary>
    ''' Job 8: menu "Update" opens frmUpdate; Search lists the server's matching procedures; Update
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
                    upd.Close()
                    Assert.True(Pump(Function() form.Visible))
                End Sub)
    End Sub

    Private Shared Function CountOf(text As String, part As String) As Integer
        Return (text.Length - text.Replace(part, "").Length) \ part.Length
    End Function
End Class
