' Identifies this machine to its server and runs the scheduled job from the form's controls. A
' Windows product identifier can be read from the registry. The machine ID typed on the form is
' looked up through mySQLiteDatabase, the stored serial is reconciled with the form's serial, and
' the server's schedule is copied into the enable box, interval, days and hours fields. Each timer
' tick reads those same fields to decide whether to run MakeTheJob. A separate call posts machine,
' serial, company and version to the server and logs the reply. Every outcome is written both to
' addinlist and to Log.
Imports System
Imports System.Data
Imports System.Text
Imports System.Text.Json
Imports System.Threading
Imports System.Net.Http
Imports System.Windows.Forms
Imports System.Threading.Tasks
Imports System.Text.Json.Nodes
Imports System.Diagnostics.Process
Imports Microsoft.Data.SqlClient
Imports System.Text.Json.Serialization
Imports System.Net.Http.Headers
Imports System.Web.HttpUtility
Imports Microsoft.AspNet.SignalR.Client
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns the ProductId value under the LocalMachine Windows NT CurrentVersion key as text, or
    ''' "" when it cannot be read. No Await is used, so the work runs synchronously and the returned
    ''' task is already complete.
    ''' </summary>
    Public Async Function FindSeralNoOFMachine() As Task(Of String)
        Dim ret As String
        Dim UserKey As RegistryKey
        Dim getValue As String = ""
        Try
            getValue = ""
            Try

                ' The key is opened read-only (False). If it is absent, OpenSubKey returns Nothing
                ' and the next line throws, which lands in the inner handler.
                UserKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion", False)
                ' A missing ProductId value gives Nothing, whose ToString throws; the inner
                ' handler then leaves getValue as "".
                getValue = UserKey.GetValue("ProductId").ToString()
                UserKey.Close()
                addinlist(0, DateTime.Now.ToString & "->Serial Find:" & getValue)
                Log.Info("Info", DateTime.Now.ToString & "->Serial Find:" & getValue)
            Catch ex As Exception
                addinlist(0, DateTime.Now.ToString & "->Cannot Find Serial of Machine")
                Log.Info("Info", DateTime.Now.ToString & "->Cannot Find Serial of Machine")
                getValue = ""
                ' Exit Try leaves only the inner block, so execution continues at the assignment
                ' to ret with the empty value.
                Exit Try
            End Try

            ret = getValue

        Catch ex As Exception
            Throw

        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Looks up the machine ID from txtMachineID and returns the ID found, or "" if the lookup
    ''' fails or anything inside it throws. Which of chkEnable, the menu items, the serial box and
    ''' the setup fields change depends on the branch taken below.
    ''' </summary>
    Public Async Function FindMachineID() As Task(Of String)
        Dim ret As String = ""
        Dim MachineID As String = ""
        Dim Serial As String = ""
        Dim whereel As String = ""
        Try

            MachineID = txtMachineID.Text
            Serial = txtSerialNo.Text
            whereel = ""

            Try
                ' whereel is passed empty. On True the lookup has filled _MachineID and _SerialNo,
                ' which the rest of the method reads.
                Dim CanDo As Boolean = Await mySQLiteDatabase.GetMachineID(MachineID, whereel)
                If CanDo Then
                    addinlist(0, DateTime.Now.ToString & "->Machine Data Received from Server")
                    Log.Info("Info", DateTime.Now.ToString & "->Machine Data Received from Server")
                    ' It exist
                    ret = mySQLiteDatabase._MachineID
                    ' A found machine with no stored serial takes the serial from the form and
                    ' saves it. This branch ends after the local update: it does not fetch server
                    ' data or call SetTimers, so the setup fields keep their current values.
                    If mySQLiteDatabase._MachineID <> "" And mySQLiteDatabase._SerialNo = "" Then
                        mySQLiteDatabase._SerialNo = txtSerialNo.Text
                        addinlist(0, DateTime.Now.ToString & "->Updating Machine Data Locally")
                        Log.Info("Info", DateTime.Now.ToString & "->Updating Machine Data Locally")
                        Dim CanDo1 As Boolean = Await mySQLiteDatabase.UpdateMachineSerial(mySQLiteDatabase._MachineID, mySQLiteDatabase._SerialNo)
                        If CanDo1 Then
                            addinlist(0, DateTime.Now.ToString & "->Machine Data Succesfully Updated Locally")
                            Log.Info("Info", DateTime.Now.ToString & "->Machine Data Succesfully Updated Locally")
                            txtSerialNo.Text = mySQLiteDatabase._SerialNo
                        Else
                            addinlist(0, DateTime.Now.ToString & "->Machine Data Not Succesfully Updated Locally")
                            Log.Info("Info", DateTime.Now.ToString & "->Machine Data Not Succesfully Updated Locally")
                            ' On failure the serial box is emptied rather than left showing a
                            ' value that was not saved.
                            txtSerialNo.Text = ""
                        End If

                    ElseIf mySQLiteDatabase._MachineID <> "" Then
                        ' Serial was read from the form before the lookup, so a differing form
                        ' value overwrites the stored one. With stored "A1" and form "B2" the call
                        ' is UpdateMachineSerial(id, "B2").
                        If mySQLiteDatabase._SerialNo <> Serial Then
                            addinlist(0, DateTime.Now.ToString & "->Serial Changed! Update Local Data")
                            Log.Info("Info", DateTime.Now.ToString & "->Serial Changed! Update Local Data")
                            Dim CanDo2 As Boolean = Await mySQLiteDatabase.UpdateMachineSerial(mySQLiteDatabase._MachineID, txtSerialNo.Text)
                            If CanDo2 Then
                                addinlist(0, DateTime.Now.ToString & "->Machine Data Updated Locally Succesfully")
                                Log.Info("Info", DateTime.Now.ToString & "->Machine Data Updated Locally Succesfully")
                            Else
                                addinlist(0, DateTime.Now.ToString & "->Machine Data Updated Locally Not Succesfully")
                                Log.Info("Info", DateTime.Now.ToString & "->Machine Data Updated Locally Not Succesfully")
                                chkEnable.Enabled = False
                                chkEnable.Checked = False
                                GetDatabasesAndTabs()
                                ' This early return still hands back the machine ID in ret, not
                                ' "", even though the job has been disabled.
                                Return ret
                            End If
                        End If
                        addinlist(0, DateTime.Now.ToString & "->Getting Machine Data From Server")
                        Log.Info("Info", DateTime.Now.ToString & "->Getting Machine Data From Server")
                        ' Fetches the full machine record into AllMachines; SetTimers runs only
                        ' when this succeeds.
                        Dim CanDo3 As Boolean = Await mySQLiteDatabase.GetRestMachineData(mySQLiteDatabase._MachineID)
                        If CanDo3 Then
                            SetTimers()
                            ' The server's serial is compared with the form's serial read at the
                            ' start, not with the local copy just updated.
                            If mySQLiteDatabase.AllMachines.SerialNo <> Serial Then
                                chkEnable.Checked = False
                                chkEnable.Enabled = False
                                addinlist(0, DateTime.Now.ToString & "->Serial Number Not Match:" & mySQLiteDatabase.AllMachines.SerialNo & " -> " & Serial)
                                Log.Info("Info", DateTime.Now.ToString & "->Serial Number Not Match:" & mySQLiteDatabase.AllMachines.SerialNo & " -> " & Serial)

                            Else
                                addinlist(0, DateTime.Now.ToString & "->Machine Match: Receiced All Info")
                                Log.Info("Info", DateTime.Now.ToString & "->Machine Match: Receiced All Info")

                                ' This can only turn the job off: a checked box is unchecked when
                                ' the server says disabled, and an unchecked box is never checked
                                ' here.
                                If chkEnable.Checked Then
                                    chkEnable.Checked = mySQLiteDatabase.AllMachines.MachineEnable
                                End If
                                ' NumericUpDown.Value throws if Interval lies outside the
                                ' control's Minimum to Maximum range; the inner handler then makes
                                ' the method return "".
                                numInterval.Value = mySQLiteDatabase.AllMachines.Interval
                                txtSetupDays.Text = mySQLiteDatabase.AllMachines.SetupDays
                                txtSetupDays.Text = mySQLiteDatabase.AllMachines.SetupDays
                                txtSetupHourFrom.Text = mySQLiteDatabase.AllMachines.SetupHourFrom
                                txtSetupHourTo.Text = mySQLiteDatabase.AllMachines.SetupHourTo

                            End If
                        Else
                            chkEnable.Checked = False
                            chkEnable.Enabled = False
                            CreateCompanyToolStripMenuItem.Enabled = False
                            UpdateToolStripMenuItem.Enabled = False
                            GetDatabasesAndTabs()

                        End If
                    End If

                Else
                    ' An unknown machine ID disables the job checkbox and reloads databases and
                    ' tabs.
                    ret = ""
                    chkEnable.Checked = False
                    chkEnable.Enabled = False
                    GetDatabasesAndTabs()
                End If

            Catch ex As Exception
                ' Any failure during lookup is logged, returns "" and leaves the checkbox and
                ' timers as they were.
                Log.Info("Info", DateTime.Now.ToString & "->Error Finding Machine:" & ex.Message)
                ret = ""
            End Try

        Catch ex As Exception
            Throw

        End Try
        Return ret
    End Function

    Private Async Sub timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try

            ' When the box is unchecked the tick does nothing and the timer keeps running, so
            ' checking the box takes effect on a later tick.
            If chkEnable.Checked = True Then
                ' The timer is stopped so ticks cannot overlap while the job is awaited. Only the
                ' two idle branches below and the error handler restart it here.
                Timer1.Stop()
                ' DayOfWeek numbers Sunday as 0 through Saturday as 6, and InStr returns a 1-based
                ' position or 0, so this is a substring match on that digit. With SetupDays
                ' "12345" a Wednesday (3) runs and a Sunday (0) does not; empty text never runs.
                If InStr(txtSetupDays.Text, CInt(Now.DayOfWeek).ToString()) > 0 Then
                    ' The upper test compares against Hour - 1, so the hour after SetupHourTo
                    ' still runs. With From 8 and To 17, jobs run from 08:00 until 18:59.
                    ' Non-numeric text makes CInt throw; the handler below logs it and starts the
                    ' timer again.
                    If CInt(txtSetupHourFrom.Text) <= Now.Hour And CInt(txtSetupHourTo.Text) >= Now.Hour - 1 Then
                        ' Green marks that the current time is inside the window. An exception
                        ' escaping MakeTheJob reaches the handler below, which restarts the timer.
                        indicatorButton.BackColor = Color.Green
                        Await MakeTheJob()
                    Else
                        ' Outside the window the last IDs are refreshed and the light turns red
                        ' before the timer resumes.
                        GetLastIDs()
                        indicatorButton.BackColor = Color.Red
                        Timer1.Start()
                    End If
                Else
                    GetLastIDs()
                    indicatorButton.BackColor = Color.Red
                    Timer1.Start()
                End If
            End If

        Catch ex As Exception
            Log.Error("Error", DateTime.Now.ToString + "-> ERROR: " + ex.Message)
            addinlist(0, DateTime.Now.ToString + "-> ERROR: " + ex.Message)
            Timer1.Start()
        End Try
    End Sub

    ''' <summary>
    ''' Registers this machine with the server for one company and logs whether the server accepted
    ''' it. i is passed on as the first argument to addinlist. Request and response errors are
    ''' caught and logged rather than rethrown, so callers see normal completion.
    ''' </summary>
    Public Async Function MakeTheConnection(i As Integer, compid As String, ver As String) As Task
        Try
            ' Machine "M1", serial "S1", company "C1" and version "2" give the body
            ' "m=M1&s=S1&c=C1&v=2".
            Dim MachineData As String = String.Format("m={0}&s={1}&c={2}&v={3}", txtMachineID.Text, txtSerialNo.Text, compid, ver)
            Dim handler As HttpClientHandler = New HttpClientHandler()
            ' Sends the current Windows user's credentials to servers that ask for integrated
            ' authentication.
            handler.UseDefaultCredentials = True


            addinlist(i.ToString(), DateTime.Now.ToString & "->Sending Data on Internet Server")
            Log.Info("Info", DateTime.Now.ToString & "->Sending Data on Internet Server")
            Dim client As HttpClient = New HttpClient(handler)
            ' The long timeout allows for slow server processing. The form stays responsive while
            ' the call is awaited.
            client.Timeout = TimeSpan.FromMinutes(20)
            Try
                Dim LocalServer As String = ""
                If chkDemo.Checked Then
                    ' The endpoint name is appended directly, so _DemoPath and _LocalPath must
                    ' already end with a separator such as "/".
                    LocalServer = mySQLiteDatabase._DemoPath & "hellopeldero"
                Else
                    LocalServer = mySQLiteDatabase._LocalPath & "hellopeldero"

                End If
                Dim content As StringContent = New StringContent(MachineData, Encoding.UTF8, "application/x-www-form-urlencoded")
                Dim response As HttpResponseMessage = Await client.PostAsync(LocalServer, content)

                Dim responseString As String = Await response.Content.ReadAsStringAsync()
                ' A non-success status code is neither parsed nor logged; only a successful
                ' response is examined.
                If response.IsSuccessStatusCode Then
                    Dim options As JsonSerializerOptions = New JsonSerializerOptions
                    With options
                        ' Case-insensitive matching lets "Status" or "status" in the JSON fill the
                        ' status property.
                        .PropertyNameCaseInsensitive = True
                    End With
                    Dim WSStatus As WSResponseStatus = JsonSerializer.Deserialize(Of WSResponseStatus)(responseString, options)
                    ' Only the exact string "1" counts as connected; any other value logs the
                    ' server's message instead.
                    If WSStatus.status = "1" Then
                        addinlist(i.ToString(), DateTime.Now.ToString & "->Machine for Company(" & compid & ") Succefully Connected")
                        Log.Info("Info", DateTime.Now.ToString & "->Machine for Company(" & compid & ") Succefully Connected")

                    Else
                        addinlist(i.ToString(), DateTime.Now.ToString & "->Machine for Company(" & compid & ") Error Connected:" & WSStatus.message)
                        Log.Info("Info", DateTime.Now.ToString & "->Machine for Company(" & compid & ") Error Connected:" & WSStatus.message)
                    End If

                End If
            Catch ex As Exception
                ' Timeouts, network failures, malformed JSON and a null deserialized result all
                ' end here with the company ID in the log line.
                addinlist(i.ToString(), DateTime.Now.ToString & "->Machine for Company(" & compid & ") Error Connected:" & ex.Message)
                Log.Info("Info", DateTime.Now.ToString & "->Machine for Company(" & compid & ") Error Connected:" & ex.Message)
            End Try


        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
