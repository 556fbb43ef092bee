' Schedules and sets up the form's background work. FirstTimeStart creates or updates the local
' SQLite files, fills in the serial and machine ID, and starts Timer1 only when the serial matches
' the one stored in mySQLiteDatabase.AllMachines. SaveSettings registers or checks the machine in
' the same way and then calls SetTimers. The start button and FinishTheJob stop and restart Timer1
' around a job run. tmr_Tick polls one schedule's TimersParameters on a background thread and
' records each run in the MachineTimers table so it fires once per day per hour slot; the shared
' tmrThread field holds whichever polling thread was started last.
Imports System.IO
Imports System.Threading
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports Microsoft.AspNet.SignalR
Imports Microsoft.AspNet.SignalR.Client
Imports Microsoft.AspNet.SignalR.Client.Transports
Imports Newtonsoft.Json
Imports Microsoft.Data.Sqlite
Imports Microsoft.Data.SqlClient
Imports Newtonsoft
Imports System.ServiceProcess
Imports System.Security.Policy
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text.Json
Imports System.Text.Json.Serialization
Imports System.Web.HttpUtility

Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Each call handles one poll and then starts a new thread with the same parameters instead of
    ''' looping, so every exit path, the Catch included, must start that thread or the schedule
    ''' stops for good.
    ''' </summary>
    Private Async Sub tmr_Tick(param As Object)
        Try

            Dim myTimersParameters As TimersParameters = DirectCast(param, TimersParameters)

            ' tInterval is in seconds, so 60 gives a 60000 ms sleep. The sleep blocks only this
            ' background thread, never the form.
            Dim myInterval = myTimersParameters.tInterval * 1000
            Threading.Thread.Sleep(myInterval)

            ' DayOfWeek converts to 0 for Sunday through 6 for Saturday, and tSetupDays is a
            ' string of those digits. InStr returns a 1-based position or 0. For example, on
            ' Wednesday "3" is found at position 2 in "135", so the check passes; on Sunday "0" is
            ' absent, so it fails.
            If (InStr(myTimersParameters.tSetupDays, Convert.ToInt32(DateTime.Now.DayOfWeek).ToString) > 0) Then
                ' The whole tStart hour is the window. With a 60 s interval this test passes about
                ' sixty times in that hour, and the MachineTimers lookup below is what limits it
                ' to one run.
                If (DateTime.Now.Hour = myTimersParameters.tStart) Then
                    Dim msConnection As SqliteConnection = Nothing

                    Dim msDbPath As String
                    msDbPath = Path.Combine(_DBFilePath, _DeamonTimers)
                    Dim strConnString As String = String.Format("Data Source={0};", msDbPath)
                    msConnection = New SqliteConnection(strConnString)

                    msConnection.Open()

                    Dim dtCommand As SqliteCommand
                    ' Looks for a record of this schedule, hour and today's date. ExecDate is
                    ' compared as yyyy-MM-dd text, so the insert below must use the same format.
                    dtCommand = New SqliteCommand("SELECT CommandScheduleID FROM MachineTimers WHERE CommandScheduleID = @CommandScheduleID AND SetupHourFrom = @SetupHourFrom AND ExecDate = @ExecDate", msConnection)
                    dtCommand.Parameters.AddWithValue("@CommandScheduleID", myTimersParameters.tCommandScheduleID)
                    dtCommand.Parameters.AddWithValue("@SetupHourFrom", myTimersParameters.tStart)
                    dtCommand.Parameters.AddWithValue("@ExecDate", DateTime.Now.Date.ToString("yyyy-MM-dd"))

                    Dim dtReader As SqliteDataReader
                    dtReader = dtCommand.ExecuteReader()
                    ' The value "0" stays only while no row is read; any matching row replaces it
                    ' with the stored ID.
                    Dim myResult As String = "0"
                    While dtReader.Read()
                        myResult = dtReader.GetValue(0).ToString
                    End While

                    If (myResult = "0") Then

                        Dim dtPCommand As SqliteCommand = msConnection.CreateCommand()
                        dtPCommand.Parameters.AddWithValue("@CommandScheduleID", myTimersParameters.tCommandScheduleID)
                        dtPCommand.Parameters.AddWithValue("@SetupHourFrom", myTimersParameters.tStart)
                        dtPCommand.Parameters.AddWithValue("@ExecDate", DateTime.Now.Date.ToString("yyyy-MM-dd"))

                        ' The run is recorded before either command executes. If a command then
                        ' throws, the Catch restarts polling, but later ticks that day find this
                        ' row and skip the slot.
                        Dim sqltUpd As String = "INSERT INTO MachineTimers "
                        sqltUpd &= "(CommandScheduleID,SetupHourFrom,ExecDate) "
                        sqltUpd &= "VALUES (@CommandScheduleID,@SetupHourFrom,@ExecDate) "

                        dtPCommand.CommandText = sqltUpd


                        dtPCommand.ExecuteNonQuery()

                        ' The connection is closed before the awaited commands, so the SQLite file
                        ' is not held open while they run.
                        msConnection.Close()

                        If (myTimersParameters.tExecuteCommand <> "") Then
                            Await mySQLiteDatabase.ExecuteCommandFromServer(myTimersParameters.tCID, myTimersParameters.tSiteID, myTimersParameters.tConnectionString, myTimersParameters.tExecuteCommand)
                        End If

                        If (myTimersParameters.tSP <> "") Then
                            ' When both tExecuteCommand and tSP are set, both calls run in turn,
                            ' and tExecuteCommand is passed to MakeTheJobForTimers as well.
                            Await MakeTheJobForTimers(myTimersParameters.tCID, myTimersParameters.tCompanyID, myTimersParameters.tSiteID, myTimersParameters.tConnectionString, myTimersParameters.tExecuteCommand, myTimersParameters.tSP, myTimersParameters.tParameters, myTimersParameters.tWS)
                        End If
                        ' Run: keep polling for the next setup day.
                        tmrThread = New Threading.Thread(AddressOf tmr_Tick) With {.IsBackground = True}
                        tmrThread.Start(param)
                        ' CALL SP


                    Else
                        ' The slot already ran today, so the connection is closed and polling
                        ' resumes without running anything.
                        msConnection.Close()
                        tmrThread = New Threading.Thread(AddressOf tmr_Tick) With {.IsBackground = True}
                        tmrThread.Start(param)

                    End If


                Else
                    tmrThread = New Threading.Thread(AddressOf tmr_Tick) With {.IsBackground = True}
                    tmrThread.Start(param)

                End If

            Else
                tmrThread = New Threading.Thread(AddressOf tmr_Tick) With {.IsBackground = True}
                tmrThread.Start(param)
            End If


        Catch ex As Exception

            ' The error is reported to both the form list and the log, and polling then continues,
            ' so a lasting error repeats once per interval.
            addinlist("0", DateTime.Now.ToString + "->Error (tmr_Tick):" + ex.Message)
            Log.Info("Info", DateTime.Now.ToString + "->Error (tmr_Tick):" + ex.Message)

            tmrThread = New Threading.Thread(AddressOf tmr_Tick) With {.IsBackground = True}
            tmrThread.Start(param)
        End Try
    End Sub

    ''' <summary>
    ''' Stops Timer1 for the job run; nothing in this handler restarts it, since FinishTheJob is the
    ''' method that does.
    ''' </summary>
    Private Async Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click

        If Me._clsSignalR IsNot Nothing Then
            ' DeamonisRunning(True) is sent only when a SignalR client exists and reports itself
            ' as not connected.
            If Not Me._clsSignalR.isConnected Then Me._clsSignalR.DeamonisRunning(True)
        End If

        lblStatus.Text = "Processing.." : Timer1.Stop() : indicatorButton.BackColor = Color.Green
        Try
            Await MakeTheJob()
            Application.DoEvents()
        Catch ex As Exception
            Log.Error("Error", DateTime.Now.ToString + "-> ERROR: " + ex.Message)
            addinlist(0, DateTime.Now.ToString + "-> ERROR: " + ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reverses the state set by btnStart_Click. GetLastIDs runs before Timer1 resumes, and the
    ''' indicator turns back to red.
    ''' </summary>
    Public Async Sub FinishTheJob()

        GetLastIDs()
        Timer1.Start()
        lblStatus.Text = "Waiting.." : indicatorButton.BackColor = Color.Red

    End Sub



    Private Async Sub UpdateServiceStatus()

        ' Shows the current status of _serviceController in the status label.
        lblStatus.Text = "Service Status: " + _serviceController.Status.ToString()

    End Sub


    Private Async Sub btnSaveSettings_Click(sender As Object, e As EventArgs) Handles btnSaveSettings.Click
        SaveSettings()
    End Sub


    ''' <summary>
    ''' Branches on the serial stored in mySQLiteDatabase.AllMachines. An empty value means first
    ''' registration, a value that differs from the entered serial means refusal, and an equal value
    ''' means a normal start.
    ''' </summary>
    Public Async Sub SaveSettings()
        Dim myMid As String
        myMid = txtMachineID.Text
        Try
            If (myMid <> "") Then
                ' This is the only branch that writes the serial, through UpdateMachineSerial.
                ' Unlike the matching branch, it does not call GetDatabasesAndTabs or start
                ' Timer1.
                If (mySQLiteDatabase.AllMachines.SerialNo = "") Then
                    addinlist(0, DateTime.Now.ToString + "->Machine Data Start To Update Locally")
                    Log.Info("Info", DateTime.Now.ToString + "->Machine Data Start To Update Locally")

                    Dim myResult = Await mySQLiteDatabase.UpdateMachineSerial(myMid, txtSerialNo.Text)
                    If (myResult = True) Then
                        addinlist(0, DateTime.Now.ToString + "->Machine Data Updated Locally Succesfully")
                        Log.Info("Info", DateTime.Now.ToString + "->Machine Data Updated Locally Succesfully")
                        chkEnable.Enabled = True
                        chkEnable.Checked = True

                        GetMachineDataAndStore(myMid)
                        SetTimers()
                    Else
                        Log.Info("Info", DateTime.Now.ToString + "->Machine Data Updated Locally Not Succesfully")
                        chkEnable.Enabled = False
                        chkEnable.Checked = False
                    End If
                ElseIf (txtSerialNo.Text <> mySQLiteDatabase.AllMachines.SerialNo) Then
                    addinlist(0, DateTime.Now.ToString + "->Machine Serial Not Match with Server Serial. Please Contact your Administrator")
                    Log.Info("Info", DateTime.Now.ToString + "->Machine Serial Not Match with Server Serial. Please Contact your Administrator")
                    MessageBox.Show("The Serial Number do not match with the Machine Serial Number. Please contact your administrator!")
                    chkEnable.Enabled = False
                    chkEnable.Checked = False
                    Timer1.Stop() : lblStatus.Text = "Stopped.."
                Else
                    ' The serials match: this branch refreshes the machine data, databases and
                    ' timers, then resumes Timer1.
                    chkEnable.Enabled = True
                    chkEnable.Checked = True
                    addinlist(0, DateTime.Now.ToString + "->Starting Job Timer")
                    Log.Info("Info", DateTime.Now.ToString + "->Starting Job Timer")

                    GetMachineDataAndStore(myMid)

                    GetDatabasesAndTabs()
                    SetTimers()

                    Timer1.Start() : lblStatus.Text = "Waiting.."
                End If
            Else
                ' Nothing is saved or started without a machine ID.
                MessageBox.Show("Empty MachineID! Please contact your administrator.")
            End If

        Catch ex As Exception
            Log.Error("Error", DateTime.Now.ToString + "-> ERROR: " + ex.Message)
            addinlist(0, DateTime.Now.ToString + "-> ERROR: " + ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The file setup runs before the serial check, so the local databases exist or are updated
    ''' before the timer can start.
    ''' </summary>
    Public Async Sub FirstTimeStart()

        lblStatus.Text = "Starting.."
        Dim myPath As String
        myPath = Path.Combine(_DBFilePath, _DeamonFileName)

        ' A database is created only when its file is missing; existing files are left as they
        ' are.
        If Not (File.Exists(myPath)) Then
            addinlist(0, DateTime.Now.ToString + "->Creating Machine DB")
            Log.Info("Info", DateTime.Now.ToString + "->Creating Machine DB")
            mySQLiteDatabase.FirstTimeConnectionMachine(_DBFilePath, _DeamonFileName)
        End If

        Dim myPath2 As String
        myPath2 = Path.Combine(_DBFilePath, _DBFileName)

        If Not (File.Exists(myPath2)) Then
            addinlist(0, DateTime.Now.ToString + "->Creating Data DB")
            Log.Info("Info", DateTime.Now.ToString + "->Creating Data DB")
            mySQLiteDatabase.FirstTimeConnectionData(_DBFilePath, _DBFileName)
        End If

        Dim myPath3 As String
        myPath3 = Path.Combine(_DBFilePath, _DBUpdateFileName)

        ' The update is applied on every start at which the update file is present.
        If (File.Exists(myPath3)) Then
            addinlist(0, DateTime.Now.ToString + "->Updating Data DB")
            Log.Info("Info", DateTime.Now.ToString + "->Updating Data DB")
            mySQLiteDatabase.UpdateDatabase(_DBFilePath, _DBFileName, _DBUpdateFileName)
        End If

        myMachineSerial = Await Me.FindSeralNoOFMachine()
        txtSerialNo.Text = myMachineSerial

        txtMachineID.Text = Await Me.FindMachineID

        ' Timer1 starts only when both fields are filled and the serial matches the stored one.
        ' Otherwise the status stays "Starting.." until SaveSettings succeeds.
        If ((txtSerialNo.Text <> "") And (txtMachineID.Text <> "")) Then
            If (txtSerialNo.Text = mySQLiteDatabase.AllMachines.SerialNo) Then

                GetDatabasesAndTabs()

                GetLastIDs()
                addinlist(0, DateTime.Now.ToString + "->Starting Job Timer")
                Log.Info("Info", DateTime.Now.ToString + "->Starting Job Timer")
                Timer1.Start()

            End If
        End If

    End Sub

End Class
