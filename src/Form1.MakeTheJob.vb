' Runs one synchronization pass: for each configured company it runs the timer-driven commands
' against that company's SQL Server and turns the returned JSON text into a form post for a web
' endpoint chosen by the command's SP name. The text goes through AES_Encrypt and
' _clsLic.Base64Encode before it is sent. Records the server returns are written to the local
' store through mySQLiteDatabase. Control walks companies in the outer loop (index i) and command
' definitions in the inner loop (index j). A command does work only when FollowMasterTimer is set
' and its MachineCompanyID matches the company. Counters and Last* references are method locals
' shared by every branch and reset for each matching command, and FinishTheJob runs in the Finally
' block however the Try ends.
Imports System.Net.Http
Imports Microsoft.AspNet.SignalR.Client
Imports PeldeRo.Form1
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Text
Imports System.Text.Json
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Drawing.Text
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Companies in mySQLiteDatabase.AllMachineCompany and entries in AllMachineCompanyCommand are
    ''' processed in list order, so that order sets the order of SQL queries and web posts. Commands
    ''' are tied to a company by MachineCompanyID, not by their position in the list.
    ''' </summary>
    Public Async Function MakeTheJob() As Task
        ' The SignalR client is started before the Try block. If Start throws, the exception goes
        ' straight to the caller, and FinishTheJob in the Finally block does not run for it.
        Await _clsSignalR.Start()
        ' These tallies are shared by every branch below. CountVoucherRef, CountNotLocalVoucherRef
        ' and CountSumVoucherRef are reset for each matching command, so each summary line counts
        ' only that command's records. CountSubVoucherRef and CountYears are overwritten with the
        ' size of the latest reply list rather than accumulated.
        Dim CountAllVoucherRef As Integer = 0
        Dim CountNotLocalVoucherRef As Integer = 0
        Dim CountVoucherRef As Integer = 0
        Dim CountSubVoucherRef As Integer = 0
        Dim CountSumVoucherRef As Integer = 0
        Dim CountYears As Integer = 0
        ' Each of these holds the last reference of its kind stored while handling the current
        ' command. They feed the Finishing Process message, where an empty value means that kind
        ' produced nothing.
        Dim LastVoucherRef As String = ""
        Dim LastNotLocalVoucherRef As String = ""
        Dim LastSubVoucherRef As String = ""
        Dim LastSumVoucherRef As String = ""
        Dim LastCompanyRef As String = ""
        Try

            If mySQLiteDatabase.AllMachineCompany.Count > 0 Then
                ' The company index i also names the per-company checkboxes (chkV0, chkS0,
                ' chkYear0, chkC0 for the first company, and so on) and tags every addinlist
                ' entry. The form's numbered controls must therefore follow the order of
                ' AllMachineCompany.
                For i As Integer = 0 To mySQLiteDatabase.AllMachineCompany.Count - 1
                    addinlist(i.ToString(), DateTime.Now.ToString() + "->Starting Job")
                    Log.Info("Info", DateTime.Now.ToString() + "->Starting Job")
                    ' CompID is sent as the c field of every post made for this company.
                    Dim CompID As Long = mySQLiteDatabase.AllMachineCompany(i).CompanyID
                    For j As Integer = 0 To mySQLiteDatabase.AllMachineCompanyCommand.Count - 1
                        ' Every flagged command is visited for every company, including commands
                        ' that belong to another company. Those skip the query and the send but
                        ' still fall through to FinishProcess and log Finished Process. Example:
                        ' two companies and three flagged commands produce six Finished Process
                        ' lines, while only the matching pairs query SQL Server.
                        If mySQLiteDatabase.AllMachineCompanyCommand(j).FollowMasterTimer = True Then
                            ' MessageSub is created fresh for each command and only filled inside
                            ' the matching block. For a non-matching command it stays empty, and
                            ' the length test further down then skips the whole send.
                            Dim MessageSub As New StringBuilder()
                            If mySQLiteDatabase.AllMachineCompanyCommand(j).MachineCompanyID = mySQLiteDatabase.AllMachineCompany(i).MachineCompanyID Then
                                ' Clearing the Last* values here limits the finishing message to
                                ' references received by this command alone.
                                LastVoucherRef = ""
                                LastNotLocalVoucherRef = ""
                                LastSubVoucherRef = ""
                                LastSumVoucherRef = ""
                                LastCompanyRef = ""
                                ' These s-prefixed values are passed empty to GetDataFromServer
                                ' and are not read again in this method.
                                Dim sLastVoucherRef As String = ""
                                Dim sLastNotLocalVoucherRef As String = ""
                                Dim sLastSubVoucherRef As String = ""
                                Dim sLastSumVoucherRef As String = ""
                                Dim sLastCompanyRef As String = ""
                                CountVoucherRef = 0
                                CountNotLocalVoucherRef = 0
                                CountSumVoucherRef = 0
                                Invoke(Sub()

                                       End Sub)

                                ' Runs the command's SP, ExecuteCommand and Parameters against the
                                ' company's own connection string. A Nothing result is treated as
                                ' a connection failure. Otherwise the payload is expected in the
                                ' first column of the first table.
                                Dim dsS As DataSet = Await mySQLiteDatabase.GetDataFromServer(i.ToString(), mySQLiteDatabase.AllMachineCompany(i).CompanyID, mySQLiteDatabase.AllMachineCompany(i).SiteID, mySQLiteDatabase.AllMachineCompany(i).ConnectionString, mySQLiteDatabase.AllMachineCompanyCommand(j).ExecuteCommand, mySQLiteDatabase.AllMachineCompanyCommand(j).SP, mySQLiteDatabase.AllMachineCompanyCommand(j).Parameters, sLastVoucherRef, sLastNotLocalVoucherRef, sLastSubVoucherRef, sLastSumVoucherRef, sLastCompanyRef)
                                If dsS Is Nothing Then
                                    addinlist(i.ToString(), DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Error Connection with SQL Server")
                                    Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Error Connection with SQL Server")
                                    ' Exit Function ends the whole job at this point, skipping the
                                    ' remaining commands and companies. The Finally block still
                                    ' calls FinishTheJob, but the Finished Process and Job Ends
                                    ' lines are not written.
                                    Exit Function
                                Else
                                    ' A result with no tables goes straight to FinishProcess
                                    ' without a No Data line. Only the Finished Process message
                                    ' records that the command ran.
                                    If dsS.Tables.Count > 0 Then
                                        Dim dtS As DataTable = dsS.Tables(0)
                                        If dtS.Rows.Count > 0 Then
                                            For k = 0 To dtS.Rows.Count - 1
                                                ' Appends column 0 of every row in row order, so a
                                                ' JSON text split across several rows is rebuilt as
                                                ' one string. This only works if the rows come back
                                                ' in the order the text was split.
                                                MessageSub.Append(dtS.Rows(k)(0).ToString())
                                            Next
                                        Else 'Server OK , No Data
                                            addinlist(i.ToString(), DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " No Data")
                                            Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " No Data")
                                            ' GoTo leaves all the nested blocks and jumps to
                                            ' FinishProcess. This skips the send and the Finishing
                                            ' Process summary, but Finished Process is still
                                            ' logged.
                                            GoTo FinishProcess
                                        End If
                                    Else 'Server OK , No Data
                                        GoTo FinishProcess
                                    End If
                                End If
                                '-----------------------------------------------------------------
                            End If
                            ' This is reached by matching and non-matching commands alike. The
                            ' length test is what stops a non-matching command from building a
                            ' request.
                            If MessageSub.Length > 0 Then
                                ' Drops the first and last characters of the rebuilt text. For
                                ' example, [{"results":[...]}] becomes the bare object
                                ' {"results":[...]} that WSResponse is read from. A one-character
                                ' payload gives Substring a negative length and throws; that
                                ' exception lands in the outer Catch and ends the job.
                                Dim V As String = MessageSub.ToString().Substring(1, MessageSub.ToString().Length - 2)
                                ' Case-insensitive matching lets the JSON property names differ in
                                ' case from the WSResponse members. Only results is inspected
                                ' here; what gets sent is the whole text V, not the parsed object.
                                Dim ws As WSResponse = JsonSerializer.Deserialize(Of WSResponse)(V, New JsonSerializerOptions With {
                                    .PropertyNameCaseInsensitive = True
                                })
                                ' An empty results list is reported as No Data and jumps to
                                ' FinishProcess, so nothing is posted for this command.
                                If ws.results.Count = 0 Then
                                    addinlist(i.ToString(), DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " No Data")
                                    Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " No Data")
                                    GoTo FinishProcess
                                End If
                                ' AES_Encrypt returns a string, which _clsLic.Base64Encode encodes
                                ' again. Only that final string travels in the v field.
                                Dim EncryptMessage As String = AES_Encrypt(V)
                                Dim Base64Message As String = _clsLic.Base64Encode(EncryptMessage)
                                Dim sendV As String = "0"
                                ' The send field mirrors chkSend as the text 1 or 0 and is read
                                ' when the job runs, not when the form loads.
                                If chkSend.Checked Then
                                    sendV = "1"
                                Else
                                    sendV = "0"
                                End If
                                ' Builds the form body used by every branch below. Example:
                                ' machine ID M1, serial S9, company 12 and chkSend checked give
                                ' m=M1&s=S9&c=12&send=1, then &v= and the Base64 text is added on
                                ' the next line.
                                Dim Params As String = $"m={txtMachineID.Text}&s={txtSerialNo.Text}&c={CompID.ToString}&send={sendV}"
                                Params &= "&v=" & Base64Message
                                ' UseDefaultCredentials makes the handler answer server
                                ' authentication challenges with the Windows identity the program
                                ' runs under.
                                Dim httpClientHandler As New HttpClientHandler() With {
                                .UseDefaultCredentials = True
                            }
                                Log.Info("Info", DateTime.Now.ToString() + "->Sending Data on Internet Server")
                                ' A new client and handler are made for each matching command. The
                                ' 20-minute timeout bounds each PostAsync; with the default
                                ' completion option, PostAsync also buffers the response body, so
                                ' the read that follows does not wait on the network again.
                                Dim client As New HttpClient(httpClientHandler)
                                client.Timeout = TimeSpan.FromMinutes(20)
                                ' Failures inside this Try are logged by the Catch below, after
                                ' which processing continues with the Finishing Process message
                                ' and the next command instead of ending the job. Such failures
                                ' include timeouts, unreachable servers, a missing checkbox and
                                ' unreadable replies.
                                Try
                                    ' The SP name selects the endpoint, the checkbox that enables
                                    ' the post and the type used to read the reply. Names are
                                    ' compared exactly. Any other name falls to the final Else,
                                    ' which takes its endpoint from the command's WS field.
                                    If mySQLiteDatabase.AllMachineCompanyCommand(j).SP = "peldeRo_SP" Then
                                        ' Controls.Find with True also searches nested containers,
                                        ' e.g. chkV0 for the first company. If no such control
                                        ' exists, chkB is Nothing and reading Checked throws into
                                        ' the Catch below.
                                        Dim chkB As CheckBox = DirectCast(Me.Controls.Find("chkV" + i.ToString(), True).FirstOrDefault(), CheckBox)
                                        If chkB.Checked Then
                                            Dim url As String = ""
                                            ' chkDemo chooses between the two base paths for every
                                            ' post. The endpoint name is appended directly, so
                                            ' each base path must already end with the separator
                                            ' the URL needs.
                                            If chkDemo.Checked Then
                                                url = mySQLiteDatabase._DemoPath & "UpdateVoucher"
                                            Else
                                                url = mySQLiteDatabase._LocalPath & "UpdateVoucher"
                                            End If
                                            '-----------------------PostAsync
                                            Dim content As New StringContent(Params, System.Text.Encoding.UTF8, "application/x-www-form-urlencoded")
                                            ' The post and the body read wait synchronously on the
                                            ' calling thread instead of awaiting. The method
                                            ' therefore does not yield while a request of up to 20
                                            ' minutes is running.
                                            Dim response As HttpResponseMessage = client.PostAsync(url, content).GetAwaiter().GetResult()
                                            Dim strResult As String = response.Content.ReadAsStringAsync().GetAwaiter().GetResult()
                                            '-----------------------------------
                                            If response.IsSuccessStatusCode Then
                                                Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Data Received Succesfully from Internet Server")
                                                Dim wsV As WSResponseVouchers = JsonSerializer.Deserialize(Of WSResponseVouchers)(strResult, New JsonSerializerOptions With {
                                             .PropertyNameCaseInsensitive = True
                                         })

                                                ' Only the exact text 1 counts as accepted. Any
                                                ' other status, including a missing one, goes to the
                                                ' Else branch, which shows the server's message.
                                                If wsV.status = "1" Then
                                                    Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Data Added Succesfully To Internet Server")
                                                    Dim lData As New List(Of Voucher)
                                                    For k = 0 To wsV.results.Count - 1
                                                        lData.Add(wsV.results(k))
                                                    Next
                                                    ' CountYears holds the size of the reply list. When
                                                    ' it is non-zero, this company's not-local vouchers
                                                    ' are deleted before the new ones are added, so that
                                                    ' table is replaced by this reply rather than
                                                    ' appended to; an empty reply leaves it unchanged.
                                                    CountYears = lData.Count
                                                    If CountYears > 0 Then
                                                        ' The delete uses the configured company's
                                                        ' CompanyID, while each add below uses the CompanyID
                                                        ' carried in the reply record.
                                                        mySQLiteDatabase.DeleteAllVoucherNotLocal(mySQLiteDatabase.AllMachineCompany(i).CompanyID)
                                                    End If
                                                    For k = 0 To lData.Count - 1
                                                        ' A voucher with an empty Mark is stored locally
                                                        ' only when chkIgnoreAuth is checked; otherwise it
                                                        ' goes to the not-local table. A non-empty Mark is
                                                        ' always stored locally. In VB a Nothing Mark equals
                                                        ' the empty string here. Example: Marks "", X, ""
                                                        ' with chkIgnoreAuth unchecked give Correct:1 and
                                                        ' Not Correct:2.
                                                        If lData(k).Mark = "" Then
                                                            If chkIgnoreAuth.Checked Then
                                                                CountVoucherRef += 1
                                                                mySQLiteDatabase.AddVoucherLocal(lData(k).CompanyID, lData(k).CustomerID, lData(k).VoucherID, lData(k).VoucherRef, lData(k).VoucherNo, lData(k).AddDate)
                                                                LastVoucherRef = lData(k).VoucherRef
                                                                Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " VoucherRef(mark ignored):" + lData(k).VoucherRef + " added succefully")
                                                            Else
                                                                CountNotLocalVoucherRef += 1
                                                                '-------------------NotLocal-----------------
                                                                mySQLiteDatabase.AddVoucherNotLocal(lData(k).CompanyID, lData(k).CustomerID, lData(k).VoucherID, lData(k).VoucherRef, lData(k).VoucherNo, lData(k).AddDate)
                                                                ' The not-local reference is reported as LastNiD in
                                                                ' the finishing message.
                                                                LastNotLocalVoucherRef = lData(k).VoucherRef
                                                                '-------------------End NotLocal-----------------
                                                                Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " VoucherRef:" + lData(k).VoucherRef + " added to receive again later")
                                                            End If
                                                        Else
                                                            CountVoucherRef += 1
                                                            mySQLiteDatabase.AddVoucherLocal(lData(k).CompanyID, lData(k).CustomerID, lData(k).VoucherID, lData(k).VoucherRef, lData(k).VoucherNo, lData(k).AddDate)
                                                            ' The local reference is reported as LastViD. Both
                                                            ' local paths update it, so it holds the last
                                                            ' locally stored voucher in reply order.
                                                            LastVoucherRef = lData(k).VoucherRef
                                                            Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " VoucherRef(have mark):" + lData(k).VoucherRef + " added succefully")
                                                        End If
                                                    Next
                                                    ' The total is the sum of the local and not-local
                                                    ' counts. For the example above it reads
                                                    ' Received/Added.. 3 Vouchers (Correct:1/Not
                                                    ' Correct:2).
                                                    addinlist(i.ToString(), DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Received/Added.. " + (CountVoucherRef + CountNotLocalVoucherRef).ToString + " Vouchers (Correct:" + CountVoucherRef.ToString + "/Not Correct:" + CountNotLocalVoucherRef.ToString + ")")
                                                    Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Received/Added.. " + (CountVoucherRef + CountNotLocalVoucherRef).ToString + " Vouchers (Correct:" + CountVoucherRef.ToString + "/Not Correct:" + CountNotLocalVoucherRef.ToString + ")")

                                                Else
                                                    addinlist(i.ToString(), DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Data Error:" + wsV.message)
                                                    Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Data Error:" + wsV.message)
                                                End If
                                            Else 'Error On Security
                                                addinlist(i.ToString(), DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Error On Security:" + response.StatusCode.ToString())
                                                Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Error On Security:" + response.StatusCode.ToString())
                                            End If
                                        End If
                                    ElseIf mySQLiteDatabase.AllMachineCompanyCommand(j).SP = "peldeRo_SPByLastDate" Then
                                        Dim chkB As CheckBox = DirectCast(Me.Controls.Find("chkV" + i.ToString(), True).FirstOrDefault(), CheckBox)
                                        If chkB.Checked Then
                                            Dim url As String = ""
                                            If chkDemo.Checked Then
                                                url = mySQLiteDatabase._DemoPath & "UpdateVoucher"
                                            Else
                                                url = mySQLiteDatabase._LocalPath & "UpdateVoucher"
                                            End If
                                            '-----------------------PostAsync
                                            Dim content As New StringContent(Params, System.Text.Encoding.UTF8, "application/x-www-form-urlencoded")
                                            Dim response As HttpResponseMessage = client.PostAsync(url, content).GetAwaiter().GetResult()
                                            Dim strResult As String = response.Content.ReadAsStringAsync().GetAwaiter().GetResult()
                                            '-----------------------------------
                                            If response.IsSuccessStatusCode Then
                                                Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Data Received Succesfully from Internet Server")
                                                Dim wsV As WSResponseVouchers = JsonSerializer.Deserialize(Of WSResponseVouchers)(strResult, New JsonSerializerOptions With {
                                                     .PropertyNameCaseInsensitive = True
                                                 })

                                                If wsV.status = "1" Then
                                                    Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Data Added Succesfully To Internet Server")
                                                    Dim lData As New List(Of Voucher)
                                                    For k = 0 To wsV.results.Count - 1
                                                        lData.Add(wsV.results(k))
                                                    Next
                                                    CountYears = lData.Count
                                                    If CountYears > 0 Then
                                                        mySQLiteDatabase.DeleteAllVoucherNotLocal(mySQLiteDatabase.AllMachineCompany(i).CompanyID)
                                                    End If
                                                    For k = 0 To lData.Count - 1
                                                        If lData(k).Mark = "" Then
                                                            If chkIgnoreAuth.Checked Then
                                                                CountVoucherRef += 1
                                                                mySQLiteDatabase.AddVoucherLocal(lData(k).CompanyID, lData(k).CustomerID, lData(k).VoucherID, lData(k).VoucherRef, lData(k).VoucherNo, lData(k).AddDate)
                                                                LastVoucherRef = lData(k).VoucherRef
                                                                Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " VoucherRef(mark ignored):" + lData(k).VoucherRef + " added succefully")
                                                            Else
                                                                CountNotLocalVoucherRef += 1
                                                                '-------------------NotLocal-----------------
                                                                mySQLiteDatabase.AddVoucherNotLocal(lData(k).CompanyID, lData(k).CustomerID, lData(k).VoucherID, lData(k).VoucherRef, lData(k).VoucherNo, lData(k).AddDate)
                                                                LastNotLocalVoucherRef = lData(k).VoucherRef
                                                                '-------------------End NotLocal-----------------
                                                                Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " VoucherRef:" + lData(k).VoucherRef + " added to receive again later")
                                                            End If
                                                        Else
                                                            CountVoucherRef += 1
                                                            mySQLiteDatabase.AddVoucherLocal(lData(k).CompanyID, lData(k).CustomerID, lData(k).VoucherID, lData(k).VoucherRef, lData(k).VoucherNo, lData(k).AddDate)
                                                            LastVoucherRef = lData(k).VoucherRef
                                                            Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " VoucherRef(have mark):" + lData(k).VoucherRef + " added succefully")
                                                        End If
                                                    Next
                                                    addinlist(i.ToString(), DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Received/Added.. " + (CountVoucherRef + CountNotLocalVoucherRef).ToString + " Vouchers (Correct:" + CountVoucherRef.ToString + "/Not Correct:" + CountNotLocalVoucherRef.ToString + ")")
                                                    Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Received/Added.. " + (CountVoucherRef + CountNotLocalVoucherRef).ToString + " Vouchers (Correct:" + CountVoucherRef.ToString + "/Not Correct:" + CountNotLocalVoucherRef.ToString + ")")

                                                Else
                                                    addinlist(i.ToString(), DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Data Error:" + wsV.message)
                                                    Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Data Error:" + wsV.message)
                                                End If
                                            Else 'Error On Security
                                                addinlist(i.ToString(), DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Error On Security:" + response.StatusCode.ToString())
                                                Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Error On Security:" + response.StatusCode.ToString())
                                            End If
                                        End If

                                    ElseIf mySQLiteDatabase.AllMachineCompanyCommand(j).SP = "peldeRo_Subs" Then

                                        ' Subsidiary ledger commands are gated by the chkS
                                        ' checkbox for this company and post to
                                        ' UpdateSubsidiaryLedger. Their replies are read as
                                        ' WSResponseSubLeds.
                                        Dim chkB As CheckBox = DirectCast(Me.Controls.Find("chkS" + i.ToString(), True).FirstOrDefault(), CheckBox)
                                        If chkB.Checked Then
                                            Dim url As String = ""
                                            If chkDemo.Checked Then
                                                url = mySQLiteDatabase._DemoPath & "UpdateSubsidiaryLedger"
                                            Else
                                                url = mySQLiteDatabase._LocalPath & "UpdateSubsidiaryLedger"
                                            End If
                                            '-----------------------PostAsync
                                            Dim content As New StringContent(Params, System.Text.Encoding.UTF8, "application/x-www-form-urlencoded")
                                            Dim response As HttpResponseMessage = client.PostAsync(url, content).GetAwaiter().GetResult()
                                            Dim strResult As String = response.Content.ReadAsStringAsync().GetAwaiter().GetResult()
                                            '-----------------------------------
                                            If response.IsSuccessStatusCode Then
                                                Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Received Succesfully from Internet Server")
                                                Dim wsV As WSResponseSubLeds = JsonSerializer.Deserialize(Of WSResponseSubLeds)(strResult, New JsonSerializerOptions With {
                                              .PropertyNameCaseInsensitive = True
                                          })
                                                If wsV.status = "1" Then
                                                    Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Data Added Succesfully To Internet Server")

                                                    Dim lData As New List(Of SubLeds)
                                                    For k = 0 To wsV.results.Count - 1
                                                        lData.Add(wsV.results(k))
                                                    Next
                                                    ' CountSubVoucherRef receives the list size but is
                                                    ' not reported. The summary uses CountVoucherRef
                                                    ' instead, which was reset for this command and so
                                                    ' ends equal to the number of entries stored.
                                                    CountSubVoucherRef = lData.Count
                                                    For k = 0 To lData.Count - 1
                                                        CountVoucherRef += 1
                                                        ' Ledger entries are stored without a VoucherNo.
                                                        ' Each one updates LastSubVoucherRef, which is
                                                        ' reported as LastSiD.
                                                        mySQLiteDatabase.AddSubLedsLocal(lData(k).CompanyID, lData(k).CustomerID, lData(k).VoucherID, lData(k).VoucherRef, lData(k).AddDate)
                                                        LastSubVoucherRef = lData(k).VoucherRef
                                                        Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " VoucherRef:" + lData(k).VoucherRef + " added succefully")
                                                    Next
                                                    addinlist(i.ToString(), DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Received/Added.. " + CountVoucherRef.ToString)
                                                    Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Received/Added.. " + CountVoucherRef.ToString)
                                                Else
                                                    addinlist(i.ToString(), DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Data Not Added Succesfully To Internet Server:" + wsV.message)
                                                    Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Data Not Added Succesfully To Internet Server:" + wsV.message)
                                                End If
                                            End If
                                        End If
                                    ElseIf mySQLiteDatabase.AllMachineCompanyCommand(j).SP = "peldeRo_SubsByLastDate" Then
                                        ' Same flow as peldeRo_Subs, with the same chkS gate,
                                        ' endpoint, reply type and local store. Only the SQL
                                        ' command differs.
                                        Dim chkB As CheckBox = DirectCast(Me.Controls.Find("chkS" + i.ToString(), True).FirstOrDefault(), CheckBox)
                                        If chkB.Checked Then
                                            Dim url As String = ""
                                            If chkDemo.Checked Then
                                                url = mySQLiteDatabase._DemoPath & "UpdateSubsidiaryLedger"
                                            Else
                                                url = mySQLiteDatabase._LocalPath & "UpdateSubsidiaryLedger"
                                            End If
                                            '-----------------------PostAsync
                                            Dim content As New StringContent(Params, System.Text.Encoding.UTF8, "application/x-www-form-urlencoded")
                                            Dim response As HttpResponseMessage = client.PostAsync(url, content).GetAwaiter().GetResult()
                                            Dim strResult As String = response.Content.ReadAsStringAsync().GetAwaiter().GetResult()
                                            '-----------------------------------
                                            If response.IsSuccessStatusCode Then
                                                Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Received Succesfully from Internet Server")
                                                Dim wsV As WSResponseSubLeds = JsonSerializer.Deserialize(Of WSResponseSubLeds)(strResult, New JsonSerializerOptions With {
                                              .PropertyNameCaseInsensitive = True
                                          })
                                                If wsV.status = "1" Then
                                                    Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Data Added Succesfully To Internet Server")

                                                    Dim lData As New List(Of SubLeds)
                                                    For k = 0 To wsV.results.Count - 1
                                                        lData.Add(wsV.results(k))
                                                    Next
                                                    CountSubVoucherRef = lData.Count
                                                    For k = 0 To lData.Count - 1
                                                        CountVoucherRef += 1
                                                        mySQLiteDatabase.AddSubLedsLocal(lData(k).CompanyID, lData(k).CustomerID, lData(k).VoucherID, lData(k).VoucherRef, lData(k).AddDate)
                                                        LastSubVoucherRef = lData(k).VoucherRef
                                                        Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " VoucherRef:" + lData(k).VoucherRef + " added succefully")
                                                    Next
                                                    addinlist(i.ToString(), DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Received/Added.. " + CountVoucherRef.ToString)
                                                    Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Received/Added.. " + CountVoucherRef.ToString)
                                                Else
                                                    addinlist(i.ToString(), DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Data Not Added Succesfully To Internet Server:" + wsV.message)
                                                    Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Data Not Added Succesfully To Internet Server:" + wsV.message)
                                                End If
                                            End If
                                        End If
                                    ElseIf mySQLiteDatabase.AllMachineCompanyCommand(j).SP = "peldeRo_TransactionsByLastDate" Then
                                        ' Transactions share the chkS checkbox with the ledger
                                        ' commands, so one box turns both on or off. They post to
                                        ' UpdateTransaction but are read as WSResponseSubLeds and
                                        ' stored through AddSubLedsLocal, which puts them in the
                                        ' same local store and the same LastSiD report.
                                        Dim chkB As CheckBox = DirectCast(Me.Controls.Find("chkS" + i.ToString(), True).FirstOrDefault(), CheckBox)
                                        If chkB.Checked Then
                                            Dim url As String = ""
                                            If chkDemo.Checked Then
                                                url = mySQLiteDatabase._DemoPath & "UpdateTransaction"
                                            Else
                                                url = mySQLiteDatabase._LocalPath & "UpdateTransaction"
                                            End If
                                            '-----------------------PostAsync
                                            Dim content As New StringContent(Params, System.Text.Encoding.UTF8, "application/x-www-form-urlencoded")
                                            Dim response As HttpResponseMessage = client.PostAsync(url, content).GetAwaiter().GetResult()
                                            ' This read is awaited, so the method can yield here,
                                            ' while the post on the line above still waits
                                            ' synchronously.
                                            Dim strResult As String = Await response.Content.ReadAsStringAsync()
                                            '-----------------------------------
                                            If response.IsSuccessStatusCode Then
                                                Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Received Succesfully from Internet Server")
                                                Dim wsV As WSResponseSubLeds = JsonSerializer.Deserialize(Of WSResponseSubLeds)(strResult, New JsonSerializerOptions With {
                                              .PropertyNameCaseInsensitive = True
                                          })
                                                If wsV.status = "1" Then
                                                    Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Data Added Succesfully To Internet Server")

                                                    Dim lData As New List(Of SubLeds)
                                                    For k = 0 To wsV.results.Count - 1
                                                        lData.Add(wsV.results(k))
                                                    Next
                                                    CountSubVoucherRef = lData.Count
                                                    For k = 0 To lData.Count - 1
                                                        CountVoucherRef += 1
                                                        mySQLiteDatabase.AddSubLedsLocal(lData(k).CompanyID, lData(k).CustomerID, lData(k).VoucherID, lData(k).VoucherRef, lData(k).AddDate)
                                                        LastSubVoucherRef = lData(k).VoucherRef
                                                        Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " VoucherRef:" + lData(k).VoucherRef + " added succefully")
                                                    Next
                                                    addinlist(i.ToString(), DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Received/Added.. " + CountVoucherRef.ToString)
                                                    Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Received/Added.. " + CountVoucherRef.ToString)
                                                Else
                                                    addinlist(i.ToString(), DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Data Not Added Succesfully To Internet Server:" + wsV.message)
                                                    Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Data Not Added Succesfully To Internet Server:" + wsV.message)
                                                End If
                                            End If
                                        End If

                                    ElseIf mySQLiteDatabase.AllMachineCompanyCommand(j).SP = "peldeRo_Sums" Then
                                        ' Sums are gated by chkYear for this company and post to
                                        ' UpdateSubsidiaryLedgerSums. Their messages use fixed
                                        ' Sums wording instead of the SP name.
                                        Dim chkB As CheckBox = DirectCast(Me.Controls.Find("chkYear" + i.ToString(), True).FirstOrDefault(), CheckBox)
                                        If chkB.Checked Then
                                            Dim url As String = ""
                                            If chkDemo.Checked Then
                                                url = mySQLiteDatabase._DemoPath & "UpdateSubsidiaryLedgerSums"
                                            Else
                                                url = mySQLiteDatabase._LocalPath & "UpdateSubsidiaryLedgerSums"
                                            End If
                                            '-----------------------PostAsync
                                            Dim content As New StringContent(Params, System.Text.Encoding.UTF8, "application/x-www-form-urlencoded")
                                            Dim response As HttpResponseMessage = client.PostAsync(url, content).GetAwaiter().GetResult()
                                            Dim strResult As String = response.Content.ReadAsStringAsync().GetAwaiter().GetResult()
                                            '-----------------------------------
                                            If response.IsSuccessStatusCode Then
                                                Log.Info("Info", DateTime.Now.ToString() + "->Data Received Succesfully from Internet Server")
                                                Dim wsV As WSResponseSubLeds = JsonSerializer.Deserialize(Of WSResponseSubLeds)(strResult, New JsonSerializerOptions With {
                                              .PropertyNameCaseInsensitive = True
                                          })
                                                If wsV.status = "1" Then
                                                    Log.Info("Info", DateTime.Now.ToString() + "->Sums Data Added Succesfully To Internet Server")

                                                    Dim lData As New List(Of SubLeds)
                                                    For k = 0 To wsV.results.Count - 1
                                                        lData.Add(wsV.results(k))
                                                    Next
                                                    ' CountYears receives the list size, while
                                                    ' CountSumVoucherRef, reset for each command, is
                                                    ' what the summary reports.
                                                    CountYears = lData.Count
                                                    For k = 0 To lData.Count - 1
                                                        CountSumVoucherRef += 1
                                                        ' Only CompanyID, CustomerID and VoucherRef are kept
                                                        ' for a sum entry. Each one updates
                                                        ' LastSumVoucherRef, reported as LastSumiD.
                                                        mySQLiteDatabase.AddSubSumsLocal(lData(k).CompanyID, lData(k).CustomerID, lData(k).VoucherRef)
                                                        LastSumVoucherRef = lData(k).VoucherRef
                                                        Log.Info("Info", DateTime.Now.ToString() + "->Sums VoucherRef:" + lData(k).VoucherRef + " added succefully")
                                                    Next
                                                    addinlist(i.ToString(), DateTime.Now.ToString() + "->Sums Received/Added.. " + CountSumVoucherRef.ToString)
                                                    Log.Info("Info", DateTime.Now.ToString() + "->Sums Received/Added.. " + CountSumVoucherRef.ToString)
                                                Else
                                                    addinlist(i.ToString(), DateTime.Now.ToString() + "->Sums Data Not Added Succesfully To Internet Server:" + wsV.message)
                                                    Log.Info("Info", DateTime.Now.ToString() + "->Sums Data Not Added Succesfully To Internet Server:" + wsV.message)
                                                End If
                                            End If
                                        End If
                                    ElseIf mySQLiteDatabase.AllMachineCompanyCommand(j).SP = "peldeRo_UpdateCompanies" Then
                                        ' Company updates are gated by chkC for this company, post
                                        ' to UpdateCompanies, and read their reply as
                                        ' WSResponseCompanies holding ReceivedConfirmedCompanies
                                        ' records.
                                        Dim chkB As CheckBox = DirectCast(Me.Controls.Find("chkC" + i.ToString(), True).FirstOrDefault(), CheckBox)
                                        If chkB.Checked Then
                                            Dim url As String = ""
                                            If chkDemo.Checked Then
                                                url = mySQLiteDatabase._DemoPath & "UpdateCompanies"
                                            Else
                                                url = mySQLiteDatabase._LocalPath & "UpdateCompanies"
                                            End If
                                            '-----------------------PostAsync
                                            Dim content As New StringContent(Params, System.Text.Encoding.UTF8, "application/x-www-form-urlencoded")
                                            Dim response As HttpResponseMessage = client.PostAsync(url, content).GetAwaiter().GetResult()
                                            Dim strResult As String = response.Content.ReadAsStringAsync().GetAwaiter().GetResult()
                                            '-----------------------------------
                                            If response.IsSuccessStatusCode Then
                                                Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Received Succesfully from Internet Server")
                                                Dim wsV As WSResponseCompanies = JsonSerializer.Deserialize(Of WSResponseCompanies)(strResult, New JsonSerializerOptions With {
                                              .PropertyNameCaseInsensitive = True
                                          })

                                                If wsV.status = "1" Then
                                                    Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Data Added Succesfully To Internet Server")

                                                    Dim lData As New List(Of ReceivedConfirmedCompanies)
                                                    For k = 0 To wsV.results.Count - 1
                                                        lData.Add(wsV.results(k))
                                                    Next
                                                    CountYears = lData.Count
                                                    ' Each confirmed company is stored with its
                                                    ' reference, name, tax ID and AddDate.
                                                    ' CountVoucherRef and LastCompanyRef are updated,
                                                    ' but neither appears in this branch's summary or in
                                                    ' the finishing message.
                                                    For k = 0 To lData.Count - 1
                                                        CountVoucherRef += 1
                                                        mySQLiteDatabase.AddCompaniesLocal(lData(k).CompanyID, lData(k).CompanyRef, lData(k).CompanyName, lData(k).TAXID, lData(k).AddDate)
                                                        LastCompanyRef = lData(k).CompanyRef
                                                        ' AddDate is written with a custom year-month-day
                                                        ' and 24-hour time pattern.
                                                        Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " CompanyRef:" + lData(k).CompanyRef + " LastDate:" + lData(k).AddDate.ToString("yyyy-MM-dd HH:mm:ss") + " added succefully")
                                                    Next
                                                    addinlist(i.ToString(), DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Received/Added.. ")
                                                    Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Received/Added.. ")
                                                Else
                                                    addinlist(i.ToString(), DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Data Not Added Succesfully To Internet Server:" + wsV.message)
                                                    Log.Info("Info", DateTime.Now.ToString() + "->" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP + " Data Not Added Succesfully To Internet Server:" + wsV.message)
                                                End If
                                            End If
                                        End If
                                    Else
                                        Dim Fun As String = ""
                                        Dim URL_WS As String = ""
                                        ' Any SP not named above is handled generically. The
                                        ' endpoint is the text before the first colon in the
                                        ' command's WS field, so Name:Extra posts to Name, and a
                                        ' value with no colon is used whole. An empty WS, or an
                                        ' empty first piece, sends nothing.
                                        Fun = mySQLiteDatabase.AllMachineCompanyCommand(j).WS
                                        If Fun <> "" Then
                                            Dim values() As String = Fun.Split(":"c)
                                            URL_WS = values(0) '"myID_CheckDevice"
                                            If URL_WS <> "" Then
                                                Dim url As String = ""
                                                ' This generic branch has no per-company checkbox
                                                ' gate; it posts whenever WS yields an endpoint.
                                                If chkDemo.Checked Then
                                                    url = mySQLiteDatabase._DemoPath & URL_WS
                                                Else
                                                    url = mySQLiteDatabase._LocalPath & URL_WS
                                                End If
                                                '-----------------------PostAsync
                                                Dim content As New StringContent(Params, System.Text.Encoding.UTF8, "application/x-www-form-urlencoded")
                                                Dim response As HttpResponseMessage = client.PostAsync(url, content).GetAwaiter().GetResult()
                                                ' The body is read but not parsed. Only a success is
                                                ' logged, and a failed status leaves no line.
                                                Dim strResult As String = response.Content.ReadAsStringAsync().GetAwaiter().GetResult()
                                                '-----------------------------------
                                                If response.IsSuccessStatusCode Then
                                                    Log.Info("Info", DateTime.Now.ToString() + "->" + URL_WS + " Data Received Succesfully from Internet Server")

                                                End If
                                            End If
                                        End If

                                    End If
                                Catch ex As Exception
                                    ' The exception message is logged under this company's index.
                                    ' Execution then continues with the finishing message for this
                                    ' command, so one failed post does not stop the others.
                                    addinlist(i.ToString(), DateTime.Now.ToString() + "->Error Data Connection To Internet Server:" + ex.Message)
                                    Log.Info("Info", DateTime.Now.ToString() + "->Error Data Connection To Internet Server:" + ex.Message)
                                End Try

                                ' Appends each non-empty reference in a fixed order: ViD, SiD,
                                ' SumiD, NiD. Example: LastVoucherRef V10 and
                                ' LastNotLocalVoucherRef V11 give Finishing Process
                                ' :peldeRo_SP(LastViD:V10)(LastNiD:V11).
                                Dim msg3 As String = DateTime.Now.ToString() + "->Finishing Process :" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP
                                If LastVoucherRef <> "" Then
                                    msg3 = msg3 + "(LastViD:" + LastVoucherRef + ")"
                                End If
                                If LastSubVoucherRef <> "" Then
                                    msg3 = msg3 + "(LastSiD:" + LastSubVoucherRef + ")"
                                End If
                                If LastSumVoucherRef <> "" Then
                                    msg3 = msg3 + "(LastSumiD:" + LastSumVoucherRef + ")"
                                End If
                                If LastNotLocalVoucherRef <> "" Then
                                    msg3 = msg3 + "(LastNiD:" + LastNotLocalVoucherRef + ")"
                                End If
                                ' This line is written only for a matching command that reached
                                ' the send stage. Commands that jumped to FinishProcess skip it.
                                addinlist(i.ToString(), msg3)
                                Log.Info("Info", msg3)
                            End If
' FinishProcess is reached both by the GoTo jumps and by normal fall-through. It sits inside the
' FollowMasterTimer test, so only flagged commands log Finished Process, whether or not they
' matched the company.
FinishProcess:
                            Dim msg As String = DateTime.Now.ToString() + "->Finished Process :" + mySQLiteDatabase.AllMachineCompanyCommand(j).SP
                            addinlist(i.ToString(), msg)
                            Log.Info("Info", msg)
                        End If
                    Next
                    ' Job Ends is written once per company, after all commands have been visited
                    ' for it.
                    addinlist(i.ToString(), DateTime.Now.ToString() + "->Job Ends")
                    Log.Info("Info", DateTime.Now.ToString() + "->Job Ends")
                Next
            End If
        Catch ex As Exception
            ' Any exception that escapes the inner handling ends the remaining companies and
            ' commands. Its message goes to list index 0 whichever company was running.
            addinlist(0, DateTime.Now.ToString() + "->Error On Job:" + ex.Message)
            Log.Info("Info", DateTime.Now.ToString() + "->Error On Job:" + ex.Message)
        Finally
            ' FinishTheJob runs after a normal end, after the early Exit Function on a failed SQL
            ' connection, and after any exception caught above.
            FinishTheJob()
        End Try

    End Function

End Class
