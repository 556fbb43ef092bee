' Moves one customer's data from a local SQL Server to an internet server in up to three steps,
' with progress and a log list on the form. btnStart_Click runs the checked steps in a fixed
' order. For each step, startProgressBar calls GetDataFromServer to run a stored procedure with
' parameters taken from the form. It then joins the returned JSON, encrypts and encodes it, and
' posts it to an endpoint chosen by the procedure name. The reply moves the last-sent ids in
' txtLastViD and txtLastSiD, which become the next run's parameters. The Counter field is shared
' by the click handler and every step, and it must reach 90 for ReportProgress to show completion.
Imports System.Data.Common
Imports System.Net.Http
Imports System.Text
Imports System.Text.Json
Imports System.Threading
Imports Microsoft.AspNet.SignalR.Client
Imports Microsoft.Data.Sqlite
Imports Microsoft.Data.SqlClient
Public Class frmCompany
    ''' <summary>
    ''' Created anew on each Start click; btnStop cancels it, and startProgressBar checks it only on
    ''' entry.
    ''' </summary>
    Dim myToken As CancellationTokenSource
    ''' <summary>
    ''' Built on the UI thread in btnStart_Click, so Report calls from the steps are posted back to
    ''' ReportProgress on that thread.
    ''' </summary>
    Dim myProgress As Progress(Of Integer)
    Private Sub frmCompany_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Defaults the year box to the current year; the totals step sends one less than this
        ' number as BeforeYear.
        txtYear.Text = Now.Year.ToString
    End Sub

    Private Sub frmCompany_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        ' Closing this form turns Form1's checkbox back on and shows Form1 again.
        Form1.chkEnable.Checked = True
        Form1.Show()
    End Sub
    Private Sub frmCompany_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated

    End Sub
    ''' <summary>
    ''' Running progress total, reset on each Start; each of the three steps normally adds 30 (10
    ''' before the step and 20 from the step or its skip), so a full run ends at 90.
    ''' </summary>
    Dim Counter As Integer = 0
    Private Sub ReportProgress(myInt As Integer)
        ' Anything from 90 up counts as finished, e.g. 10+20, 40+20, 70+20 after three steps all
        ' give 90 and the bar jumps to 100.
        If myInt >= 90 Then
            Label1.Text = "Transfer Completed!"
            ProgressBar1.Value = 100
        Else

            Label1.Text = "Step Number: " + myInt.ToString
            ProgressBar1.Value = myInt
        End If

    End Sub

    ''' <summary>
    ''' Runs a stored procedure and returns its result sets, or Nothing after showing a message box
    ''' on any failure inside the Try. cid is used only for log lines. myParams has the form
    ''' "Name:Value|Name:Value" with names given without the @ prefix.
    ''' </summary>
    Public Function GetDataFromServer(cid As String, CompanyID As String, ConnectionString As String, myCommandStr As String, SP As String, myParams As String) As DataSet
        Dim jsonAsstring As String = ""
        Dim myParamDict As New Dictionary(Of String, String)
        ' A duplicate name makes Dictionary.Add throw, and an entry without a colon fails on
        ' singleValues(1). Both happen before the Try, so the exception reaches the caller. Only
        ' the text between the first and second colon is kept as the value.
        If myParams <> "" Then
            Dim ArrayParams As String() = myParams.Split(New Char() {"|"c})
            For Each m As String In ArrayParams
                Dim singleValues As String() = m.Split(New Char() {":"c})
                myParamDict.Add(singleValues(0), singleValues(1))
            Next
        End If

        addinlist(cid, DateTime.Now.ToString + "->" + "Getting Data from local SQL Server")
        Log.Info("Info", DateTime.Now.ToString + "->>Getting Data from local SQL Server")

        Dim SQLNETConnection As New SqlConnection(ConnectionString)
        Try
            Dim SQLNETDataAdaptor As SqlDataAdapter
            ' When myCommandStr is empty the procedure name SP is used. Whichever text is chosen
            ' is run as a stored procedure name.
            If myCommandStr <> "" Then
                SQLNETDataAdaptor = New SqlDataAdapter(myCommandStr, SQLNETConnection)
            Else
                SQLNETDataAdaptor = New SqlDataAdapter(SP, SQLNETConnection)
            End If
            SQLNETDataAdaptor.SelectCommand.CommandType = CommandType.StoredProcedure
            ' DeriveParameters needs an open connection and a stored procedure command, which is
            ' why the command type is set and the connection opened first.
            SQLNETConnection.Open()
            ' Fills Parameters with the procedure's own parameter list, including @RETURN_VALUE,
            ' so the loop below sets values by the server's names and types rather than by the
            ' dictionary's order.
            SqlCommandBuilder.DeriveParameters(SQLNETDataAdaptor.SelectCommand)
            If myParamDict IsNot Nothing Then
                For Each param As SqlParameter In SQLNETDataAdaptor.SelectCommand.Parameters

                    If param.ParameterName.ToUpper <> "@RETURN_VALUE" Then
                        ' Strips @ and JSON-serializes the name, then removes quotes and braces.
                        ' For @TaxID this yields TaxID, which must match a key from myParams
                        ' exactly, case included.
                        Dim tempParamName As String = JsonSerializer.Serialize(param.ParameterName.Replace("@", "")).Replace("""", "").Replace("{", "").Replace("}", "")
                        Dim tempParamValue As String = "0"
                        ' TryGetValue sets tempParamValue to Nothing when the name is absent, so a
                        ' missing parameter falls into each type's fallback branch below.
                        myParamDict.TryGetValue(tempParamName, tempParamValue)
                        ' An empty or missing value for a uniqueidentifier becomes DB NULL. Any
                        ' other text goes to the Guid constructor, which throws on bad format and
                        ' lands in the Catch.
                        If param.SqlDbType = SqlDbType.UniqueIdentifier Then
                            If String.IsNullOrEmpty(tempParamValue) Then
                                param.Value = DBNull.Value
                            Else
                                param.Value = New Guid(tempParamValue)
                            End If

                        ElseIf param.SqlDbType = SqlDbType.Int Or param.SqlDbType = SqlDbType.BigInt Then
                            ' Non-numeric or missing values for int and bigint parameters are sent
                            ' as 0.
                            If IsNumeric(tempParamValue) = True Then
                                param.Value = tempParamValue
                            Else
                                param.Value = 0
                            End If
                        ElseIf param.SqlDbType = SqlDbType.SmallDateTime Then
                            ' A smalldatetime parameter without a valid date gets the current
                            ' time.
                            If IsDate(tempParamValue) = True Then
                                param.Value = tempParamValue
                            Else
                                param.Value = Now
                            End If
                        Else
                            param.Value = tempParamValue
                        End If
                        ' Builds a "Name:Value|" trail for the log line after Fill. A missing
                        ' value adds nothing after the colon.
                        jsonAsstring = jsonAsstring + tempParamName + ":" + tempParamValue + "|"

                    End If
                Next
            End If
            Dim mySQLDataSet As New DataSet
            ' Fill reads every result set into its own table; startProgressBar uses only
            ' Tables(0).
            SQLNETDataAdaptor.Fill(mySQLDataSet)
            SQLNETConnection.Close()
            addinlist(cid, DateTime.Now.ToString + "->" + "Data Received from local SQL Server")
            Log.Info("Info", DateTime.Now.ToString + "->" + "Data Received from local SQL Server" + ":" + "SP(" + SP + ")" + "(" + jsonAsstring + ")")
            Return mySQLDataSet

        Catch ex As Exception
            addinlist(cid, DateTime.Now.ToString + "->" + "Error Data Receiving from local SQL Server:" + ex.Message)
            Log.Info("Info", DateTime.Now.ToString + "->" + "Error Data Receiving from local SQL Server:" + ex.Message)
            MessageBox.Show(ex.Message)
            ' Closes the connection on the error path as well, since the Close on the success path
            ' is skipped once an exception is thrown.
            SQLNETConnection.Close()
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Writes newest entries at the top of myListBox. Once the list holds more than 150 items, the
    ''' entry at index 150 is removed before each insert, so the list stays at 151. Any exception is
    ''' swallowed so logging never stops a transfer.
    ''' </summary>
    Public Sub addinlist(comid As String, addtext As String)
        Try
            With myListBox
                If myListBox.Items.Count > 150 Then
                    myListBox.Items.RemoveAt(150)
                End If
                myListBox.Items.Insert(0, addtext)
            End With
        Catch
        End Try
    End Sub

    Private _clsLic As clsLic = New clsLic
    ''' <summary>
    ''' Must be assigned before Start is pressed, since startProgressBar looks up the company's id
    ''' and connection string, and the server paths, through it.
    ''' </summary>
    Public mySQLiteDatabase As SQLiteDatabase

    ''' <summary>
    ''' Runs up to three steps one after another, awaiting each, in the order vouchers, subsidiary
    ''' ledgers, sums. The loop index just selects which block runs. An unchecked step adds the 20
    ''' that a run step would add itself, so the total still reaches 90.
    ''' </summary>
    Private Async Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        ProgressBar1.Value = 0
        Counter = 0
        myToken = New CancellationTokenSource()
        Dim SP = ""
        Dim Params = ""
        ' Stops only when both customer keys are unset; either a tax id or a customer reference
        ' other than "0" is enough.
        If txtTaxID.Text = "" And txtCompanyRef.Text = "0" Then
            MessageBox.Show("Please select Valid Customer")
            Exit Sub
        End If
        myProgress = New Progress(Of Integer)(AddressOf ReportProgress)

        For index = 0 To 2
            If index = 0 Then
                Counter = Counter + 10
                ReportProgress(Counter)
                If chkVouchers.Checked = True Then
                    SP = "peldeRo_CustomerSP"
                    ' LastID comes from the box that the previous voucher run advanced, so only
                    ' newer vouchers are requested.
                    Params = "LastID:" + txtLastViD.Text + "|TaxID:" + txtTaxID.Text + "|CustomerID:" + txtCompanyRef.Text
                    Await startProgressBar(myProgress, myToken, SP, Params)
                Else
                    Counter = Counter + 20
                    ReportProgress(Counter)
                End If
            End If
            If index = 1 Then
                Counter = Counter + 10
                ReportProgress(Counter)
                If chkSubs.Checked = True Then
                    SP = "peldeRo_CustomerSubs"
                    Params = "LastID:" + txtLastSiD.Text + "|TaxID:" + txtTaxID.Text + "|CustomerID:" + txtCompanyRef.Text
                    Await startProgressBar(myProgress, myToken, SP, Params)
                Else
                    Counter = Counter + 20
                    ReportProgress(Counter)
                End If
            End If
            If index = 2 Then
                Counter = Counter + 10
                ReportProgress(Counter)
                If chkTotals.Checked = True Then
                    SP = "peldeRo_CustomerSums"
                    ' CInt throws if txtYear is not a whole number. This step always sends
                    ' LastID:0.
                    Params = "BeforeYear:" + CStr(CInt(txtYear.Text) - 1) + "|LastID:0" + "|TaxID:" + txtTaxID.Text + "|CustomerID:" + txtCompanyRef.Text
                    Await startProgressBar(myProgress, myToken, SP, Params)
                Else
                    Counter = Counter + 20
                    ReportProgress(Counter)
                End If
            End If
        Next

    End Sub
    Private Async Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click
        If myToken IsNot Nothing Then
            ' Cancelling does not stop a step already running; it makes later startProgressBar
            ' calls return at once. btnStart still adds 10 per remaining index, so the bar ends
            ' below 90.
            myToken.Cancel()
        End If
    End Sub
    ''' <summary>
    ''' One transfer step. It reads rows, checks for results, encrypts, posts, and handles the
    ''' reply, adding 20 to Counter on the data paths. Returning early on a failed read or
    ''' cancellation adds nothing, leaving the label on a step number.
    ''' </summary>
    Public Async Function startProgressBar(myProgress As IProgress(Of Integer), ct As CancellationTokenSource, mySP As String, myParams As String) As Task
        If ct.IsCancellationRequested = True Then
            Return
        End If
        Dim trackSteps As Integer = 0
        Dim trackCountTotalVouchers As Integer = 0
        Dim trackCountTotalVouchersCorrect As Integer = 0
        Dim trackCountTotalVouchersNotCorrect As Integer = 0
        Dim trackCountTotalSubLeds As Integer = 0
        Dim trackCountTotalSums As Integer = 0
        Dim trackCountTotalSumsCorrect As Integer = 0
        ' Throws if txtCompanyNo is not a whole number. The number is the key into
        ' AllMachineCompany and also the log id.
        Dim CompanyNo As Integer = CInt(txtCompanyNo.Text)
        Dim jsonAsstring As New StringBuilder
        Dim SQLDataSet As DataSet = GetDataFromServer(CompanyNo.ToString, CStr(mySQLiteDatabase.AllMachineCompany(CompanyNo).CompanyID), mySQLiteDatabase.AllMachineCompany(CompanyNo).ConnectionString, "", mySP, myParams)
        If SQLDataSet Is Nothing Then
            addinlist(CompanyNo.ToString, DateTime.Now.ToString + "->" + "Error Connection with SQL Server")
            Log.Info("Info", DateTime.Now.ToString + "->" + "Error Connection with SQL Server")
            Return
        End If
        Dim SQLDataTable As DataTable = SQLDataSet.Tables(0)
        If SQLDataTable.Rows.Count > 0 Then
            For index As Integer = 0 To SQLDataTable.Rows.Count - 1
                ' Column 0 of every row is appended in row order, so JSON text split across
                ' several rows is rebuilt as one string.
                jsonAsstring.Append(SQLDataTable.Rows(index)(0).ToString)
            Next
        Else
            addinlist(CompanyNo.ToString, DateTime.Now.ToString + "->" + "No Data for:" + mySP)
            Log.Info("Info", DateTime.Now.ToString + "->" + "No Data for:" + mySP)
            Counter = Counter + 20
            myProgress.Report(Counter)
            Return
        End If

        ' Drops the first and last characters of the joined text. For example, [{"results":[]}]
        ' becomes {"results":[]}. The result is both checked here and sent as is.
        Dim jsonString As String = jsonAsstring.ToString.Substring(1, jsonAsstring.ToString.Length - 2)
        Dim myWSResponseData = JsonSerializer.Deserialize(Of WSResponse)(jsonString, New JsonSerializerOptions With {
                    .PropertyNameCaseInsensitive = True}
        )
        ' An empty results list is handled like no rows: it is logged, 20 is added, and nothing is
        ' posted.
        If myWSResponseData.results.Count = 0 Then
            addinlist(CompanyNo.ToString, DateTime.Now.ToString + "->" + "No Data for:" + mySP)
            Log.Info("Info", DateTime.Now.ToString + "->" + "No Data for:" + mySP)
            Counter = Counter + 20
            myProgress.Report(Counter)
            Return
        End If

        ' The trimmed JSON is AES-encrypted, then passed through _clsLic.Base64Encode, and
        ' appended as the v field after the machine, serial, company and send fields.
        Dim tempLine As String = Cryptography.AES_Encrypt(jsonString)
        Dim encodedLine As String = _clsLic.Base64Encode(tempLine)
        Dim contentString As String = String.Format("m={0}&s={1}&c={2}&send={3}",
        txtMachineID.Text,
        txtSerialNo.Text,
        mySQLiteDatabase.AllMachineCompany(CompanyNo).CompanyID.ToString,
        "0")
        contentString = contentString + "&v=" + (encodedLine)
        Dim clientHandler As New HttpClientHandler()
        ' Sends the current Windows user's credentials if the server asks for authentication.
        clientHandler.UseDefaultCredentials = True
        Dim client As HttpClient
        addinlist(CompanyNo.ToString, DateTime.Now.ToString + "->" + "Sending Data on Internet Server")
        Log.Info("Info", DateTime.Now.ToString + "->" + "Sending Data on Internet Server")
        client = New HttpClient(clientHandler)
        ' A long timeout allows large uploads. A new client is made for each step.
        client.Timeout = TimeSpan.FromMinutes(20)
        ' The procedure name selects the endpoint and the reply type. _DemoPath or _LocalPath is
        ' chosen by chkDemo, and the endpoint name is appended to it.
        If mySP = "peldeRo_CustomerSP" Then
            Counter = Counter + 10
            myProgress.Report(Counter)
            Dim MyUrl As String = ""
            If chkDemo.Checked = True Then
                MyUrl = mySQLiteDatabase._DemoPath + "UpdateVoucher"
            Else
                MyUrl = mySQLiteDatabase._LocalPath + "UpdateVoucher"
            End If
            Dim myContent = New StringContent(contentString, Encoding.UTF8, "application/x-www-form-urlencoded")
            ' Awaiting the post keeps the form responsive until the response arrives.
            Dim response As HttpResponseMessage = Await client.PostAsync(MyUrl, myContent)
            '' Read response
            Dim res As String = Await response.Content.ReadAsStringAsync()
            ' A non-success status skips all reply handling and logs nothing, but the progress
            ' still advances below.
            If response.IsSuccessStatusCode Then
                addinlist(CompanyNo.ToString, DateTime.Now.ToString + "->" + "Data Received Succesfully from Internet Server")
                Log.Info("Info", DateTime.Now.ToString + "->" + "Data Received Succesfully from Internet Server")

                Dim myWSResponse = JsonSerializer.Deserialize(Of WSResponseVouchers)(res, New JsonSerializerOptions With {
                        .PropertyNameCaseInsensitive = True}
                                     )
                ' Status is compared as the string "1"; any other value logs the server's message
                ' and leaves txtLastViD unchanged.
                If myWSResponse.status = "1" Then
                    addinlist(CompanyNo.ToString, DateTime.Now.ToString + "->" + "Data Added Succesfully To Internet Server")
                    Log.Info("Info", DateTime.Now.ToString + "->" + "Data Added Succesfully To Internet Server")
                    Dim myVouchers As New List(Of Voucher)
                    For v As Integer = 0 To myWSResponse.results.Count - 1
                        myVouchers.Add(myWSResponse.results(v))
                    Next
                    trackCountTotalVouchers = myVouchers.Count
                    ' For example, with marks "x", "", "y" and chkIgnoreAuth off, vouchers 0 and 2
                    ' count as correct and voucher 1 as not correct. txtLastViD stops at voucher
                    ' 0's ref, so vouchers 1 and 2 are requested again next time.
                    For V = 0 To myVouchers.Count - 1
                        ' An empty Mark counts as correct only when chkIgnoreAuth is checked;
                        ' otherwise it is counted for receiving again.
                        If myVouchers(V).Mark = "" Then
                            If chkIgnoreAuth.Checked = True Then
                                trackCountTotalVouchersCorrect = trackCountTotalVouchersCorrect + 1
                                ' Each voucher taken moves txtLastViD forward until the first one
                                ' to receive again, so the box ends before it. The next run sends
                                ' it as LastID.
                                If trackCountTotalVouchersNotCorrect = 0 Then txtLastViD.Text = myVouchers(V).VoucherRef
                                addinlist(CompanyNo.ToString, DateTime.Now.ToString + "->" + "VoucherRef(mark ignored):" + myVouchers(V).VoucherRef + " added succefully")
                                Log.Info("Info", DateTime.Now.ToString + "->" + "VoucherRef(mark ignored):" + myVouchers(V).VoucherRef + " added succefully")
                            Else
                                trackCountTotalVouchersNotCorrect = trackCountTotalVouchersNotCorrect + 1
                                addinlist(CompanyNo.ToString, DateTime.Now.ToString + "->" + "VoucherRef(with mark):" + myVouchers(V).VoucherRef + " added to receive again later")
                                Log.Info("Info", DateTime.Now.ToString + "->" + "VoucherRef:" + myVouchers(V).VoucherRef + " added to receive again later")

                            End If
                        Else
                            ' A voucher with a mark is always counted correct and advances
                            ' txtLastViD while nothing has been held back yet.
                            trackCountTotalVouchersCorrect = trackCountTotalVouchersCorrect + 1
                            If trackCountTotalVouchersNotCorrect = 0 Then txtLastViD.Text = myVouchers(V).VoucherRef
                            addinlist(CompanyNo.ToString, DateTime.Now.ToString + "->" + "VoucherRef(have mark):" + myVouchers(V).VoucherRef + " added succefully")
                            Log.Info("Info", DateTime.Now.ToString + "->" + "VoucherRef(have mark):" + myVouchers(V).VoucherRef + " added succefully")

                        End If
                    Next
                    addinlist(CompanyNo.ToString, DateTime.Now.ToString + "->" + "Received/Added.. " + trackCountTotalVouchers.ToString + " Vouchers (" + "Correct:" + trackCountTotalVouchersCorrect.ToString + "/Not Correct:" + trackCountTotalVouchersNotCorrect.ToString + ")")
                    Log.Info("Info", DateTime.Now.ToString + "->" + "Received/Added.. " + trackCountTotalVouchers.ToString + " Vouchers (" + "Correct:" + trackCountTotalVouchersCorrect.ToString + "/Not Correct:" + trackCountTotalVouchersNotCorrect.ToString + ")")

                Else
                    addinlist(CompanyNo.ToString, DateTime.Now.ToString + "->" + "Data Error:" + myWSResponse.message)
                    Log.Info("Info", DateTime.Now.ToString + "->" + "Data Error:" + myWSResponse.message)
                End If
            End If
            ' This 10 plus the 10 before the post gives the step's 20, reached whether or not the
            ' post succeeded.
            Counter = Counter + 10
            myProgress.Report(Counter)

        ElseIf mySP = "peldeRo_CustomerSubs" Then
            Counter = Counter + 10
            myProgress.Report(Counter)
            Dim MyUrl As String = ""
            If chkDemo.Checked = True Then
                MyUrl = mySQLiteDatabase._DemoPath + "UpdateSubsidiaryLedger"
            Else
                MyUrl = mySQLiteDatabase._LocalPath + "UpdateSubsidiaryLedger"
            End If
            Dim myContent = New StringContent(contentString, Encoding.UTF8, "application/x-www-form-urlencoded")
            Dim response As HttpResponseMessage = Await client.PostAsync(MyUrl, myContent)
            '' Read response
            Dim res As String = Await response.Content.ReadAsStringAsync()
            If response.IsSuccessStatusCode Then
                addinlist(CompanyNo.ToString, DateTime.Now.ToString + "->" + "Data Received Succesfully from Internet Server")
                Log.Info("Info", DateTime.Now.ToString + "->" + "Data Received Succesfully from Internet Server")

                Dim myWSResponse = JsonSerializer.Deserialize(Of WSResponseSubLeds)(res, New JsonSerializerOptions With {
                        .PropertyNameCaseInsensitive = True}
                                     )
                If myWSResponse.status = "1" Then
                    addinlist(CompanyNo.ToString, DateTime.Now.ToString + "->" + "SubLeds Data Added Succesfully To Internet Server")
                    Log.Info("Info", DateTime.Now.ToString + "->" + "SubLeds Data Added Succesfully To Internet Server")
                    Dim myVouchers As New List(Of SubLeds)
                    For v As Integer = 0 To myWSResponse.results.Count - 1
                        myVouchers.Add(myWSResponse.results(v))
                    Next
                    trackCountTotalSubLeds = myVouchers.Count
                    For V = 0 To myVouchers.Count - 1
                        trackCountTotalVouchersCorrect = trackCountTotalVouchersCorrect + 1
                        ' txtLastSiD takes every ref in turn, so it ends on the last one in the
                        ' server's list. The next subsidiary run sends it as LastID.
                        txtLastSiD.Text = myVouchers(V).VoucherRef
                        addinlist(CompanyNo.ToString, DateTime.Now.ToString + "->" + "SubLeds VoucherRef:" + myVouchers(V).VoucherRef + " added succefully")
                        Log.Info("Info", DateTime.Now.ToString + "->" + "SubLeds VoucherRef:" + myVouchers(V).VoucherRef + " added succefully")
                    Next
                    addinlist(CompanyNo.ToString, DateTime.Now.ToString + "->" + "SubLeds Received/Added.. " + trackCountTotalSubLeds.ToString)
                    Log.Info("Info", DateTime.Now.ToString + "->" + "SubLeds Received/Added.. " + trackCountTotalSubLeds.ToString)

                Else
                    addinlist(CompanyNo.ToString, DateTime.Now.ToString + "->" + "SubLeds Data Not Added Succesfully To Internet Server:" + myWSResponse.message)
                    Log.Info("Info", DateTime.Now.ToString + "->" + "SubLeds Data Not Added Succesfully To Internet Server:" + myWSResponse.message)
                End If
            End If
            Counter = Counter + 10
            myProgress.Report(Counter)
        ElseIf mySP = "peldeRo_CustomerSums" Then
            Counter = Counter + 10
            myProgress.Report(Counter)
            Dim MyUrl As String = ""
            If chkDemo.Checked = True Then
                MyUrl = mySQLiteDatabase._DemoPath + "UpdateSubsidiaryLedgerSums"
            Else
                MyUrl = mySQLiteDatabase._LocalPath + "UpdateSubsidiaryLedgerSums"
            End If
            Dim myContent = New StringContent(contentString, Encoding.UTF8, "application/x-www-form-urlencoded")
            Dim response As HttpResponseMessage = Await client.PostAsync(MyUrl, myContent)
            '' Read response
            Dim res As String = Await response.Content.ReadAsStringAsync()
            If response.IsSuccessStatusCode Then
                addinlist(CompanyNo.ToString, DateTime.Now.ToString + "->" + "Data Received Succesfully from Internet Server")
                Log.Info("Info", DateTime.Now.ToString + "->" + "Data Received Succesfully from Internet Server")

                ' The sums reply is read with the same shape as the subsidiary one. Its items are
                ' only counted and logged, and no last id is stored.
                Dim myWSResponse = JsonSerializer.Deserialize(Of WSResponseSubLeds)(res, New JsonSerializerOptions With {
                        .PropertyNameCaseInsensitive = True}
                                     )
                If myWSResponse.status = "1" Then
                    addinlist(CompanyNo.ToString, DateTime.Now.ToString + "->" + "Sums Data Added Succesfully To Internet Server")
                    Log.Info("Info", DateTime.Now.ToString + "->" + "Sums Data Added Succesfully To Internet Server")
                    Dim myVouchers As New List(Of SubLeds)
                    For v As Integer = 0 To myWSResponse.results.Count - 1
                        myVouchers.Add(myWSResponse.results(v))
                    Next
                    trackCountTotalSums = myVouchers.Count
                    For V = 0 To myVouchers.Count - 1
                        trackCountTotalSumsCorrect = trackCountTotalSumsCorrect + 1
                        addinlist(CompanyNo.ToString, DateTime.Now.ToString + "->" + "Sums VoucherRef:" + myVouchers(V).VoucherRef + " added succefully")
                        Log.Info("Info", DateTime.Now.ToString + "->" + "Sums VoucherRef:" + myVouchers(V).VoucherRef + " added succefully")
                    Next
                    addinlist(CompanyNo.ToString, DateTime.Now.ToString + "->" + "Sums Received/Added.. " + trackCountTotalSums.ToString)
                    Log.Info("Info", DateTime.Now.ToString + "->" + "Sums Received/Added.. " + trackCountTotalSums.ToString)

                Else
                    addinlist(CompanyNo.ToString, DateTime.Now.ToString + "->" + "Sums Data Not Added Succesfully To Internet Server:" + myWSResponse.message)
                    Log.Info("Info", DateTime.Now.ToString + "->" + "Sums Data Not Added Succesfully To Internet Server:" + myWSResponse.message)
                End If
            End If
            ' Completes this step's 20. An mySP matching none of the three names posts nothing and
            ' adds nothing.
            Counter = Counter + 10
            myProgress.Report(Counter)
        End If
    End Function

End Class
