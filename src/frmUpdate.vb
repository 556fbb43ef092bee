Imports System.ComponentModel
Imports System.Text.Json
Imports System.Net.Http
Imports Microsoft.Data.SqlClient
''' <summary>
''' The form shares Counter across RemoveSP, CreateSPs and btnUpdate_Click, and ProgressBar1
''' displays it. mySQLiteDatabase must be assigned before GetSPs or btnUpdate_Click runs, because
''' both read its paths and its AllMachineCompany list.
''' </summary>
Public Class frmUpdate
    Private _clsLic As New clsLic
    Public mySQLiteDatabase As SQLiteDatabase
    Private myProgress As Progress(Of Integer)
    ''' <summary>
    ''' Step counter for an update run. btnUpdate_Click resets it to 0. RemoveSP adds one per
    ''' database, and CreateSPs adds one per procedure.
    ''' </summary>
    Dim Counter As Integer = 0


    Private Sub frmUpdate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Private Sub frmUpdate_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
    End Sub

    ''' <summary>
    ''' Disposing this form shows Form1 again with chkEnable checked.
    ''' </summary>
    Private Sub frmUpdate_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Form1.chkEnable.Checked = True
        Form1.Show()
    End Sub
    ''' <summary>
    ''' Builds a form body where p is a date-based password and v is the search text; each is
    ''' AES-encrypted and then base64-encoded. It posts the body to ReadListSPs, then decrypts the
    ''' returned results and splits them on "|" into CheckedListBox1. Every failure is written to
    ''' the list box and the log and never rethrown.
    ''' </summary>
    Public Sub GetSPs()
        Dim strencoded As String
        Dim strdecoded As String
        strencoded = ""
        strdecoded = ""

        Try
            If Trim(SPName.Text) <> "" Then
                Dim decPass As String
                ' The password input includes the local date as yyyyMMdd, so the value sent
                ' changes every day.
                decPass = Now.ToString("yyyyMMdd") + "YOUR_SECRET"
                Dim myPassword As String = Cryptography.AES_Encrypt(decPass)
                Dim base64encoded_Password As String = _clsLic.Base64Encode(myPassword)
                ' The search text is wrapped in % before encryption, so typing abc sends the
                ' pattern %abc%.
                Dim enc As String = Cryptography.AES_Encrypt("%" & SPName.Text & "%")
                Dim base64encoded As String = _clsLic.Base64Encode(enc)
                ' String.Format has no placeholders here, so the body is just p=<value>&v=<value>.
                Dim myvalues As String = String.Format("p=" & base64encoded_Password)
                myvalues += "&v=" & base64encoded

                Dim handler As HttpClientHandler = New HttpClientHandler()
                handler.UseDefaultCredentials = True
                addinlist(0, DateTime.Now.ToString + "->Getting SPs (" + SPName.Text + ") from Internet Server")
                Log.Info("Info", DateTime.Now.ToString + "->Getting SPs (" + SPName.Text + ") from Internet Server")
                Dim client As HttpClient = New HttpClient(handler)

                Dim APIAddress As String = ""
                ' chkDemo picks the base address. The endpoint name is appended with no separator,
                ' so the stored path must already end with one.
                If chkDemo.Checked = True Then
                    APIAddress = mySQLiteDatabase._DemoPath + "ReadListSPs"
                Else
                    APIAddress = mySQLiteDatabase._LocalPath + "ReadListSPs"
                End If
                Dim data As New StringContent(myvalues, System.Text.Encoding.UTF8, "application/x-www-form-urlencoded")
                ' GetAwaiter.GetResult blocks the UI thread until the server answers, and the form
                ' does not repaint meanwhile.
                Dim response As HttpResponseMessage = client.PostAsync(APIAddress, data).GetAwaiter.GetResult
                Dim result As String = response.Content.ReadAsStringAsync().GetAwaiter.GetResult
                If response.IsSuccessStatusCode Then
                    Dim options As New JsonSerializerOptions With {.PropertyNameCaseInsensitive = True}
                    Dim WSResponseStr As WSResponseString = JsonSerializer.Deserialize(Of WSResponseString)(result, options)
                    ' A status of "1" means success. Any other value shows the server's message
                    ' instead.
                    If WSResponseStr.status = "1" Then
                        addinlist(0, DateTime.Now.ToString + "->Succesfully Received:" + SPName.Text)
                        Log.Info("Info", DateTime.Now.ToString + "->Succesfully Received:" + SPName.Text)
                        strencoded = _clsLic.Base64Decode(WSResponseStr.results)
                        strdecoded = Cryptography.AES_Decrypt(strencoded)
                        ' The list is cleared only after a successful reply, so a failed search
                        ' leaves the previous results in place.
                        CheckedListBox1.Items.Clear()
                        ' Text of 5 characters or fewer adds nothing. For example, "a|b" has
                        ' length 3 and leaves the list empty.
                        Select Case Len(strdecoded)
                            Case > 5
                                Try
                                    Dim mystr() As String
                                    ' "sp_a|sp_b" yields two entries. A trailing pipe, as in
                                    ' "sp_a|", also yields an empty entry.
                                    mystr = strdecoded.Split("|")
                                    For i = 0 To mystr.Length - 1
                                        CheckedListBox1.Items.Add(mystr(i))
                                    Next

                                Catch ex As Exception
                                    addinlist(0, DateTime.Now.ToString + "->Error :" + ex.Message)
                                    Log.Info("Info", DateTime.Now.ToString + "->Error :" + ex.Message)
                                End Try
                        End Select

                    Else
                        addinlist(0, DateTime.Now.ToString + "->Error Received:" + WSResponseStr.message)
                        Log.Info("Info", DateTime.Now.ToString + "->Error Received:" + WSResponseStr.message)
                    End If
                Else
                    addinlist(0, DateTime.Now.ToString + "->Error Received:" + response.StatusCode.ToString())
                    Log.Info("Info", DateTime.Now.ToString + "->Error Received:" + response.StatusCode.ToString())
                End If
            Else
                ' Although the message mentions company name and VAT number, it is triggered only
                ' by a blank SPName.
                addinlist(0, DateTime.Now.ToString + "->Error Created:Company Name and VAT Number must not be empty!")
                Log.Info("Info", DateTime.Now.ToString + "->Error Created:Company Name and VAT Number must not be empty!")
            End If


        Catch ex As Exception
            addinlist(0, DateTime.Now.ToString + "->Error :" + ex.Message)
            Log.Info("Info", DateTime.Now.ToString + "->Error :" + ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Drops the named procedure in every database listed in AllMachineCompany, but only where
    ''' sysobjects shows it as type P. A failure on one database is logged, and the loop continues
    ''' with the next.
    ''' </summary>
    Public Sub RemoveSP(ByVal spname As String)
        Dim SQL As String
        SQL = ""
        SQL += "IF EXISTS (SELECT name FROM sysobjects "
        SQL += "WHERE name = @spname AND type = 'P') "
        ' The name travels as a parameter. QUOTENAME brackets it, so the dynamic DROP treats the
        ' whole value as one identifier.
        SQL += "BEGIN DECLARE @dropsql NVARCHAR(300) = N'DROP PROCEDURE ' + QUOTENAME(@spname); EXEC sp_executesql @dropsql END "
        For i = 0 To mySQLiteDatabase.AllMachineCompany.Count - 1
            Dim con As SqlConnection = New SqlConnection(mySQLiteDatabase.AllMachineCompany(i).ConnectionString)
            Dim cmd As SqlCommand = New SqlCommand With {.CommandText = SQL, .CommandType = CommandType.Text, .Connection = con}
            cmd.Parameters.AddWithValue("@spname", spname)
            Try
                con.Open()

                cmd.ExecuteNonQuery()
                con.Close()
                addinlist(0, DateTime.Now.ToString + "->SP:" + spname + " Deleted succesfully!")
                Log.Info("Info", DateTime.Now.ToString + "->SP:" + spname + " Deleted succesfully!")
            Catch ex As Exception
                con.Close()
                addinlist(0, DateTime.Now.ToString + "->Error :" + ex.Message)
                Log.Info("Info", DateTime.Now.ToString + "->Error :" + ex.Message)
            End Try
            ' This sits outside the Try, so progress advances once per database whether or not the
            ' drop succeeded.
            Counter += 1
        Next
    End Sub
    ''' <summary>
    ''' Requests one procedure's definition from ReadSPs using the same p/v scheme, with the bare
    ''' name and no wildcards. It decrypts the reply and runs the text as a single command on each
    ''' database. Counter moves once per call, not once per database.
    ''' </summary>
    Public Sub CreateSPs(ByVal SP As String)
        ReportProgress(Counter)
        Dim strencoded As String
        Dim strdecoded As String
        strencoded = ""
        strdecoded = ""

        Try
            Dim mySP As String = SP
            If Trim(mySP) <> "" Then
                Dim decPass As String
                ' Same daily password as GetSPs; both requests must be built from the same date
                ' format.
                decPass = Now.ToString("yyyyMMdd") + "YOUR_SECRET"
                Dim myPassword As String = Cryptography.AES_Encrypt(decPass)
                Dim base64encoded_Password As String = _clsLic.Base64Encode(myPassword)
                Dim enc As String = Cryptography.AES_Encrypt(mySP)
                Dim base64encoded As String = _clsLic.Base64Encode(enc)
                Dim myvalues As String = String.Format("p=" & base64encoded_Password)
                myvalues += "&v=" & base64encoded

                Dim handler As HttpClientHandler = New HttpClientHandler()
                handler.UseDefaultCredentials = True
                addinlist(0, DateTime.Now.ToString + "->Getting SP (" + mySP + ") from Internet Server")
                Log.Info("Info", DateTime.Now.ToString + "->Getting SP (" + mySP + ") from Internet Server")
                Dim client As HttpClient = New HttpClient(handler)

                Dim APIAddress As String = ""
                If chkDemo.Checked = True Then
                    APIAddress = mySQLiteDatabase._DemoPath + "ReadSPs"
                Else
                    APIAddress = mySQLiteDatabase._LocalPath + "ReadSPs"
                End If
                Dim data As New StringContent(myvalues, System.Text.Encoding.UTF8, "application/x-www-form-urlencoded")
                Dim response As HttpResponseMessage = client.PostAsync(APIAddress, data).GetAwaiter.GetResult
                Dim result As String = response.Content.ReadAsStringAsync().GetAwaiter.GetResult
                If response.IsSuccessStatusCode Then
                    Dim options As New JsonSerializerOptions With {.PropertyNameCaseInsensitive = True}
                    Dim WSResponseStr As WSResponseString = JsonSerializer.Deserialize(Of WSResponseString)(result, options)
                    If WSResponseStr.status = "1" Then
                        addinlist(0, DateTime.Now.ToString + "->Succesfully Received:" + mySP)
                        Log.Info("Info", DateTime.Now.ToString + "->Succesfully Received:" + mySP)
                        strencoded = _clsLic.Base64Decode(WSResponseStr.results)
                        strdecoded = Cryptography.AES_Decrypt(strencoded)
                        ' A definition of 5 characters or fewer is skipped silently; no database
                        ' is touched and nothing is logged.
                        Select Case Len(strdecoded)
                            Case > 5
                                For i = 0 To mySQLiteDatabase.AllMachineCompany.Count - 1
                                    Dim con As SqlConnection = New SqlConnection(mySQLiteDatabase.AllMachineCompany(i).ConnectionString)
                                    Try
                                        ' The decrypted text runs unchanged as one batch.
                                        ' SqlCommand does not understand GO separators, so the
                                        ' text must be a single batch.
                                        Dim cmd As SqlCommand = New SqlCommand With {.CommandText = strdecoded, .CommandType = CommandType.Text, .Connection = con}

                                        con.Open()

                                        cmd.ExecuteNonQuery()
                                        con.Close()
                                        addinlist(0, DateTime.Now.ToString + "->SP:" + SP + " Copied succesfully!")
                                        Log.Info("Info", DateTime.Now.ToString + "->SP:" + SP + " Copied succesfully!")

                                    Catch ex As Exception
                                        ' Each database gets its own Try, so one failing server
                                        ' does not stop the deployment to the others.
                                        con.Close()
                                        addinlist(0, DateTime.Now.ToString + "->Error :" + ex.Message)
                                        Log.Info("Info", DateTime.Now.ToString + "->Error :" + ex.Message)
                                    End Try
                                Next
                        End Select

                    Else
                        addinlist(0, DateTime.Now.ToString + "->Error Received:" + WSResponseStr.message)
                        Log.Info("Info", DateTime.Now.ToString + "->Error Received:" + WSResponseStr.message)
                    End If
                Else
                    addinlist(0, DateTime.Now.ToString + "->Error Received:" + response.StatusCode.ToString())
                    Log.Info("Info", DateTime.Now.ToString + "->Error Received:" + response.StatusCode.ToString())
                End If
            Else
                addinlist(0, DateTime.Now.ToString + "->Error Created:Company Name and VAT Number must not be empty!")
                Log.Info("Info", DateTime.Now.ToString + "->Error Created:Company Name and VAT Number must not be empty!")
            End If


        Catch ex As Exception
            addinlist(0, DateTime.Now.ToString + "->Error :" + ex.Message)
            Log.Info("Info", DateTime.Now.ToString + "->Error :" + ex.Message)
        End Try
        ' Runs even when the request or the decode failed, so the progress bar still advances for
        ' that procedure.
        Counter += 1
        ReportProgress(Counter)
    End Sub

    ''' <summary>
    ''' Inserts the newest message at the top. When more than 150 items exist, index 150 is removed
    ''' first: for example, 151 items drop to 150 and the insert brings them back to 151, which caps
    ''' the list there. Any exception is swallowed, so logging never interrupts a caller.
    ''' </summary>
    Public Sub addinlist(ByVal comid As String, ByVal addtext As String)
        Try
            If myListBox IsNot Nothing Then
                With CType(myListBox, ListBox)
                    If .Items.Count > 150 Then .Items.RemoveAt(150)
                    .Items.Insert(0, addtext)
                End With
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' ProgressBar.Value throws if the number is outside Minimum..Maximum, so Counter must stay
    ''' within the maximum set in btnUpdate_Click.
    ''' </summary>
    Private Sub ReportProgress(ByVal myInt As Integer)
        ProgressBar1.Value = myInt
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        GetSPs()
    End Sub

    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        ' Resets the bar and the counter before sizing the run, so a second click starts from
        ' zero.
        ProgressBar1.Value = 0
        Counter = 0
        Dim myNumber As Integer = 1
        Dim mymachinecount As Integer = mySQLiteDatabase.AllMachineCompany.Count
        For i = 0 To CheckedListBox1.Items.Count - 1
            If CheckedListBox1.GetItemChecked(i) = True Then
                If chkRemove.Checked = True Then
                    ' myNumber starts at 1 and adds 2 per checked item when removing, otherwise 1.
                    ' Example: 3 checked items, remove on, 2 databases gives myNumber 7 and
                    ' Maximum 14. Counter then reaches 1 + 3 × (2 + 1) = 10.
                    myNumber += 2
                Else
                    myNumber += 1
                End If

            Else

            End If
        Next
        ProgressBar1.Maximum = myNumber * mymachinecount
        Dim addvalue As Action(Of Integer) = AddressOf ReportProgress
        myProgress = New Progress(Of Integer)(addvalue)
        ' The first step is counted before any work begins, matching the initial 1 in myNumber.
        Counter += 1
        ReportProgress(Counter)
        For i = 0 To CheckedListBox1.Items.Count - 1
            Dim myitem = CheckedListBox1.Items(i)
            If CheckedListBox1.GetItemChecked(i) = True Then
                Dim mySP As String = CStr(CheckedListBox1.Items(i))
                If chkRemove.Checked = True Then
                    ' For each item the drop comes before the create, so when chkRemove is set
                    ' every database gets a fresh copy of the procedure.
                    RemoveSP(mySP)
                End If
                CreateSPs(mySP)
                ' Redisplays Counter after CreateSPs; the value has already been reported inside
                ' that call.
                ReportProgress(Counter)
            Else

            End If

        Next


    End Sub
End Class
