' Runs timed export jobs and shows per-company last-record markers on the form.
' MakeTheJobForTimers fetches a DataSet through mySQLiteDatabase.GetDataFromServer and joins the
' first column of every row into one string. It drops that string's outer characters, parses the
' rest as a WSResponse, and when results is non-empty it encrypts and Base64-encodes the text. It
' then posts the encoded text as a form field to a web service described by the WS argument.
' GetLastIDs reads several last IDs and dates for each entry of AllMachineCompany and writes them
' into RichTextBoxes whose names end in that entry's list index.
Imports System.Net.Http
Imports System.Text
Imports System.Text.Json

Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Reports every outcome both to addinlist under cid and to Log.Info. It does not rethrow: an
    ''' exception anywhere in the fetch, parse or send path ends in the outer Catch. The one
    ''' exception is a failed HTTP call, which has its own Catch so it is reported as a connection
    ''' error.
    ''' </summary>
    Public Async Function MakeTheJobForTimers(ByVal cid As Integer, ByVal CompanyID As Long, ByVal SiteID As Integer, ByVal ConnectionString As String, ByVal ExecuteCommand As String, ByVal SP As String, ByVal Parameters As String, ByVal WS As String) As Task
        Dim GetBackJobOK As Integer = 0
        Dim GetBackJobError As Integer = 0
        Dim Ocl As Integer = 0
        Dim Acl As Integer = 0
        Dim SendData As Integer = 0
        Dim SendDataS As Integer = 0
        Dim SendDataV As Integer = 0
        Dim SDy As String = ""
        Dim SMy As String = ""
        Dim SDyS As String = ""
        Dim SMyS As String = ""

        Try
            Dim sResult As String = ""
            Dim sResult2 As String = ""
            Dim MasterID As String = ""
            Dim MasterIDStart As String = ""
            Dim MasterIDEnd As String = ""
            Dim Res As New StringBuilder

            ' Task.Run starts the database call on a thread-pool thread, so the synchronous part
            ' of GetDataFromServer does not run on the caller's thread before the first await.
            Dim result As DataSet = Await Task.Run(Async Function() As Task(Of DataSet)
                                                       Dim sDate As String = ""
                                                       ' The same empty sDate is passed for all five
                                                       ' trailing date arguments, so this job never
                                                       ' supplies a date to the fetch.
                                                       Return Await mySQLiteDatabase.GetDataFromServer(cid.ToString(), CompanyID, SiteID, ConnectionString, ExecuteCommand, SP, Parameters, sDate, sDate, sDate, sDate, sDate)
                                                   End Function)


            ' A Nothing DataSet is reported as a SQL Server connection error. A DataSet with no
            ' tables falls to the outer Else and is reported as "No Data".
            If result Is Nothing Then
                addinlist(cid.ToString(), DateTime.Now.ToString() & "->" & SP & " Error Connection with SQL Server")
                Log.Info("Info", DateTime.Now.ToString() & "->" & SP & " Error Connection with SQL Server")
            Else
                If Not (result.Tables.Count = 0) Then
                    Dim Table As DataTable = result.Tables(0)
                    If Table.Rows.Count > 0 Then
                        ' Only column 0 of each row is read, and rows are appended in table order
                        ' without a separator, so a value spread over several rows is rebuilt into
                        ' one string.
                        For i As Integer = 0 To Table.Rows.Count - 1
                            Res.Append(Table.Rows(i).Item(0).ToString())
                        Next
                    Else
                        addinlist(cid.ToString(), DateTime.Now.ToString() & "->No Data for:" & SP)
                        Log.Info("Info", DateTime.Now.ToString() & "->No Data for:" & SP)
                    End If

                    ' Res stays empty when the table has no rows, so this check skips parsing
                    ' after the "No Data" message above.
                    If (Res.Length > 0) Then
                        ' Removes the first and last character. For example, a Res of "[{...}]"
                        ' becomes "{...}". A Res of length 1 makes Substring's length -1, which
                        ' throws and is logged by the outer Catch as a timer job error.
                        Dim sResults As String = Res.ToString().Substring(1, Res.ToString().Length - 2)
                        Dim wsResp As WSResponse
                        Dim options As New JsonSerializerOptions With
                    {
                    .PropertyNameCaseInsensitive = True
                    }

                        ' Case-insensitive matching lets JSON property names differ in case from
                        ' WSResponse's members. If sResults is the JSON literal null, wsResp is
                        ' Nothing and the Count check below throws into the outer Catch.
                        wsResp = JsonSerializer.Deserialize(Of WSResponse)(sResults, options)
                        If wsResp.results.Count = 0 Then
                            addinlist(cid.ToString(), DateTime.Now.ToString() & "->No Data for:" & SP)
                            Log.Info("Info", DateTime.Now.ToString() & "->No Data for:" & SP)
                        Else

                            Dim bres As String
                            Dim ResEncoded As String
                            Dim sres As String
                            Dim wsName As String
                            Dim Param As String


                            ' The trimmed JSON is AES-encrypted, and the result is then
                            ' Base64-encoded by _clsLic. This encoded form is what the "v"
                            ' parameter carries.
                            bres = AES_Encrypt(sResults)
                            ResEncoded = _clsLic.Base64Encode(bres)
                            sres = "0"
                            If chkSend.Checked = True Then
                                sres = "1"
                            Else
                                sres = "0"
                            End If
                            wsName = ""
                            Param = ""

                            If (WS <> "") Then
                                ' WS is expected as "name:codes", where codes are separated by
                                ' "|". With "upload:m|c|v", wsName is "upload" and the codes are
                                ' m, c and v. A WS value without ":" leaves fResult with one
                                ' element, so fResult(1) throws into the outer Catch.
                                Dim fResult As String() = WS.Split(":")
                                wsName = fResult(0)
                                Dim Prms As String() = fResult(1).Split({"|"}, StringSplitOptions.None)
                                ' Each known code appends "&key=value": machine ID, serial number,
                                ' company ID or the encoded payload. Unknown codes are ignored,
                                ' and repeated codes append the field again.
                                For Each paramitem As String In Prms
                                    If paramitem = "m" Then
                                        Param &= "&m=" & Me.txtMachineID.Text
                                    ElseIf paramitem = "s" Then
                                        Param &= "&s=" & Me.txtSerialNo.Text
                                    ElseIf paramitem = "c" Then
                                        Param &= "&c=" & CompanyID.ToString()
                                    ElseIf paramitem = "v" Then
                                        Param &= "&v=" & ResEncoded
                                    End If

                                Next
                                ' Mid is 1-based, so this drops the leading "&". For example,
                                ' "&m=7&c=3" becomes "m=7&c=3", and an empty Param stays empty.
                                Param = Mid(Param, 2)
                                If (wsName <> "") Then
                                    Dim handler = New HttpClientHandler
                                    ' With UseDefaultCredentials set, the handler answers
                                    ' authentication challenges with the current Windows user's
                                    ' credentials.
                                    handler.UseDefaultCredentials = True
                                    Log.Info("Info", DateTime.Now.ToString() & "->" & SP & " Sending Data on Internet Server")
                                    Dim client As New HttpClient(handler)
                                    ' Allows the post and the reading of its response up to five
                                    ' minutes before HttpClient cancels, and the cancellation
                                    ' lands in the Catch below.
                                    client.Timeout = TimeSpan.FromMinutes(5)
                                    Try

                                        Dim endpoint As String = ""
                                        ' chkDemo selects the base path. wsName is appended
                                        ' directly, so the chosen path must already end with
                                        ' whatever separator the service expects.
                                        If Me.chkDemo.Checked = True Then
                                            endpoint = Me.mySQLiteDatabase._DemoPath & wsName
                                        Else
                                            endpoint = Me.mySQLiteDatabase._LocalPath & wsName
                                        End If
                                        ' Param is sent as the request body with form-urlencoded
                                        ' content type and UTF-8 encoding, rather than in the
                                        ' query string.
                                        Dim content = New StringContent(Param, System.Text.Encoding.UTF8, "application/x-www-form-urlencoded")
                                        ' GetResult blocks the current thread until the post
                                        ' completes and rethrows any failure directly, which the
                                        ' Catch below then logs.
                                        Dim response = client.PostAsync(endpoint, content).GetAwaiter.GetResult()
                                        ' The body is read but not inspected. Only the status code
                                        ' decides between the success and error messages.
                                        Dim jsonResponse = response.Content.ReadAsStringAsync.GetAwaiter.GetResult()
                                        ' A non-success status is logged with the status code.
                                        If response.IsSuccessStatusCode Then
                                            Log.Info("Info", DateTime.Now.ToString() & "->" & SP & " Data Received Succesfully from Internet Server")
                                        Else
                                            addinlist(cid.ToString(), DateTime.Now.ToString() & "->" & SP & " Error Data Connection To Internet Server:" & response.StatusCode.ToString())
                                            Log.Info("Info", DateTime.Now.ToString() & "->" & SP & " Error Data Connection To Internet Server:" & response.StatusCode.ToString())
                                        End If
                                    Catch ex As Exception
                                        addinlist(cid.ToString(), DateTime.Now.ToString() & "->" & SP & " Error Data Connection To Internet Server:" & ex.Message)
                                        Log.Info("Info", DateTime.Now.ToString() & "->" & SP & " Error Data Connection To Internet Server:" & ex.Message)
                                    End Try

                                End If

                            End If


                        End If


                    End If


                Else
                    addinlist(cid.ToString(), DateTime.Now.ToString() & "->No Data for:" & SP)
                    Log.Info("Info", DateTime.Now.ToString() & "->No Data for:" & SP)
                End If
            End If

        Catch ex As Exception
            ' Any exception outside the HTTP Try is reported under list ID 0 rather than cid.
            addinlist(0, DateTime.Now.ToString() & "->Error On Timer Job:" & ex.Message)
            Log.Info("Info", DateTime.Now.ToString() & "->Error On Timer Job:" & ex.Message)
        End Try


    End Function

    ''' <summary>
    ''' Async Sub, so callers cannot await it or observe its exceptions. When started on the UI
    ''' thread, each Await resumes there, which lets the loop set control Text directly. For each
    ''' company index i, it fills seven fields in turn: last sub-sum, voucher ID and date,
    ''' sub-ledger ID and date, company ref ID and date, and the all-vouchers ID.
    ''' </summary>
    Public Async Sub GetLastIDs()

        If Me.mySQLiteDatabase.AllMachineCompany.Count > 0 Then
            For i As Integer = 0 To Me.mySQLiteDatabase.AllMachineCompany.Count - 1
                ' Each lookup is awaited in order, so the database is queried once per field per
                ' company, one query at a time.
                Dim LastSubSum As String = Await Me.mySQLiteDatabase.GetLastMasterID(Me.mySQLiteDatabase.AllMachineCompany.Item(i).CompanyID)
                Log.Info("Info", DateTime.Now.ToString() & "->Getting Last SubSums for CompanyID:" & Me.mySQLiteDatabase.AllMachineCompany.Item(i).CompanyID.ToString() & "-> Last Sums:" & LastSubSum)
                ' ID fields show "0" when the lookup returns an empty string. The date fields keep
                ' the empty string as it is.
                If LastSubSum = "" Then LastSubSum = "0"

                ' Controls.Find with True searches nested containers. For the company at index 0
                ' it looks for "txtYearID0". If no such control exists, FirstOrDefault gives
                ' Nothing and setting Text throws. A control of another type makes DirectCast
                ' throw InvalidCastException.
                Dim control As Object = Me.Controls.Find("txtYearID" & i.ToString(), True).FirstOrDefault()
                Dim textBox = DirectCast(control, RichTextBox)
                textBox.Text = LastSubSum

                Dim LastVoucherID As String = Await Me.mySQLiteDatabase.GetLastVoucherID(Me.mySQLiteDatabase.AllMachineCompany.Item(i).CompanyID)
                Log.Info("Info", DateTime.Now.ToString() & "->Getting Last VoucherID for CompanyID:" & Me.mySQLiteDatabase.AllMachineCompany.Item(i).CompanyID.ToString() & "-> Last VoucherID:" & LastVoucherID)
                If LastVoucherID = "" Then LastVoucherID = "0"
                Dim controlV As Object = Me.Controls.Find("txtLastIDV" & i.ToString(), True).FirstOrDefault()
                Dim textBoxV = DirectCast(controlV, RichTextBox)
                textBoxV.Text = LastVoucherID

                Dim LastVoucherDate As String = Await Me.mySQLiteDatabase.GetLastVoucherDate(Me.mySQLiteDatabase.AllMachineCompany.Item(i).CompanyID)
                Log.Info("Info", DateTime.Now.ToString() & "->Getting Last Voucher Date for CompanyID:" & Me.mySQLiteDatabase.AllMachineCompany.Item(i).CompanyID.ToString() & "-> Last Voucher Date:" & LastVoucherDate)
                If LastVoucherDate = "" Then LastVoucherDate = ""
                Dim controlDV As Object = Me.Controls.Find("txtLastDateV" & i.ToString(), True).FirstOrDefault()
                Dim textBoxDV = DirectCast(controlDV, RichTextBox)
                textBoxDV.Text = LastVoucherDate

                Dim LastSubLedsID As String = Await Me.mySQLiteDatabase.GetLastSubLedsID(Me.mySQLiteDatabase.AllMachineCompany.Item(i).CompanyID)
                Log.Info("Info", DateTime.Now.ToString() & "->Getting Last S ID for CompanyID:" & Me.mySQLiteDatabase.AllMachineCompany.Item(i).CompanyID.ToString() & "-> Last SubLedID:" & LastSubLedsID)
                If LastSubLedsID = "" Then LastSubLedsID = "0"
                Dim controlS As Object = Me.Controls.Find("txtLastIDS" & i.ToString(), True).FirstOrDefault()
                Dim textBoxS = DirectCast(controlS, RichTextBox)
                textBoxS.Text = LastSubLedsID

                Dim LastSubLedsDate As String = Await Me.mySQLiteDatabase.GetLastSubLedsDate(Me.mySQLiteDatabase.AllMachineCompany.Item(i).CompanyID)
                Log.Info("Info", DateTime.Now.ToString() & "->Getting Last Subs Date for CompanyID:" & Me.mySQLiteDatabase.AllMachineCompany.Item(i).CompanyID.ToString() & "-> Last Subs Date:" & LastSubLedsDate)
                If LastSubLedsDate = "" Then LastSubLedsDate = ""
                Dim controlSD As Object = Me.Controls.Find("txtLastDateS" & i.ToString(), True).FirstOrDefault()
                Dim textBoxSD = DirectCast(controlSD, RichTextBox)
                textBoxSD.Text = LastSubLedsDate


                Dim LastCompaniesID As String = Await Me.mySQLiteDatabase.GetLastCompaniesID(Me.mySQLiteDatabase.AllMachineCompany.Item(i).CompanyID)
                Log.Info("Info", DateTime.Now.ToString() & "->Getting Last CompanyRef for CompanyID:" & Me.mySQLiteDatabase.AllMachineCompany.Item(i).CompanyID.ToString() & "-> Last CompanyRef:" & LastCompaniesID)
                If LastCompaniesID = "" Then LastCompaniesID = "0"
                Dim controlC As Object = Me.Controls.Find("txtLastIDC" & i.ToString(), True).FirstOrDefault()
                Dim textBoxC = DirectCast(controlC, RichTextBox)
                textBoxC.Text = LastCompaniesID


                Dim LastCompaniesDate As String = Await Me.mySQLiteDatabase.GetLastCompaniesDate(Me.mySQLiteDatabase.AllMachineCompany.Item(i).CompanyID)
                Log.Info("Info", DateTime.Now.ToString() & "->Getting Last Company Date for CompanyID:" & Me.mySQLiteDatabase.AllMachineCompany.Item(i).CompanyID.ToString() & "-> Last Company Date:" & LastCompaniesDate)
                If LastCompaniesDate = "" Then LastCompaniesDate = ""
                Dim controlDC As Object = Me.Controls.Find("txtLastDateC" & i.ToString(), True).FirstOrDefault()
                Dim textBoxDC = DirectCast(controlDC, RichTextBox)
                textBoxDC.Text = LastCompaniesDate

                ' The all-vouchers ID is the last field filled for each company. It goes into
                ' "txtLastIDNot" plus the index, following the same lookup and cast rules as the
                ' fields above.
                Dim LastAllVoucherID As String = Await Me.mySQLiteDatabase.GetAllVouchersID(Me.mySQLiteDatabase.AllMachineCompany.Item(i).CompanyID)
                Log.Info("Info", DateTime.Now.ToString() & "->Getting Last VouchersNot for CompanyID:" & Me.mySQLiteDatabase.AllMachineCompany.Item(i).CompanyID.ToString() & "-> Last AllVoucherID:" & LastAllVoucherID)
                If LastAllVoucherID = "" Then LastAllVoucherID = "0"
                Dim controlAllv As Object = Me.Controls.Find("txtLastIDNot" & i.ToString(), True).FirstOrDefault()
                Dim textBoxAllv = DirectCast(controlAllv, RichTextBox)
                textBoxAllv.Text = LastAllVoucherID

            Next

        End If

    End Sub

End Class
