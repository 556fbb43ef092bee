' Downloads one machine's configuration from a web endpoint, flattens it into shared in-memory
' lists, writes it to an ini file, and rebuilds the SQLite company, command and timer tables from
' it. The JSON result goes into mySQLiteDatabase.AllMachines, and its nested companies, commands
' and timers are copied into the AllMachineCompany, AllMachineCompanyCommand and
' AllMachineCommandTimer lists. SetTimers reads those lists later and starts one background thread
' per qualifying timer row. The refresh must finish before SetTimers runs, because SetTimers uses
' whatever the lists hold at that moment, whether that data is new or left over from an earlier
' run.
Imports Microsoft.Data.Sqlite
Imports System.Net.Http
Imports System.Threading
Imports System.Management
Imports System.ServiceProcess
Imports System.Security.Cryptography
Imports Newtonsoft.Json
Imports System.IO
Imports Microsoft.AspNet.SignalR.Client

Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Runs from top to bottom on the calling thread: the HTTP call and body read block through
    ''' GetResult and Result, and nothing in the method is awaited. Any failure from the request
    ''' through the SQLite writes is caught by the inner handler. After that, CreateLocalTimers,
    ''' SetTimers and GetDatabasesAndTabs still run.
    ''' </summary>
    Public Async Sub GetMachineDataAndStore(ByVal MachineID As String)
        ' The daemon database file sits in the same folder as the ini file written below.
        Dim NewDBFilePath As String = IO.Path.Combine(_DBFilePath, _DeamonFileName)
        Dim NewConnectionString As String = String.Format("Data Source={0};", NewDBFilePath)


        Try

            addinlist(0, DateTime.Now.ToString() & "->" & "Connecting Internet Server to Get Machine Data")
            Log.Info("Info", DateTime.Now.ToString() & "->" & "Connecting Internet Server to Get Machine Data")

            ' Create the HttpClientHandler
            Dim httpClientHandler As New HttpClientHandler()
            ' The request is sent with the current Windows user's credentials.
            httpClientHandler.UseDefaultCredentials = True
            ' MachineID goes into the query as it is, with no URL escaping, so an ID of 42 gives
            ' "m=42".
            Dim _Parameters = String.Format("m={0}", MachineID)
            ' Create the HttpClient using the HttpClientHandler
            Dim httpClient As New HttpClient(httpClientHandler)
            ' Set the timeout to 20 minutes
            httpClient.Timeout = TimeSpan.FromMinutes(20)
            Try
                Dim _Querystring = ""
                ' The demo checkbox picks the base address. The base is joined straight to
                ' "Getmachinedata", so it must already end with the path separator.
                If chkDemo.Checked Then
                    _Querystring = mySQLiteDatabase._DemoPath & "Getmachinedata?" & _Parameters
                Else
                    _Querystring = mySQLiteDatabase._LocalPath & "Getmachinedata?" & _Parameters
                End If


                ' Make the call (using GET)
                Dim response As HttpResponseMessage = httpClient.GetAsync(_Querystring).GetAwaiter().GetResult()

                ' Check if the response was successful
                If response.IsSuccessStatusCode Then
                    ' Reached only on a success status. Any other status skips the file, the lists
                    ' and the database without logging anything, and the old in-memory data stays
                    ' in place for the timer setup below.
                    addinlist(0, DateTime.Now.ToString() & "->" & "Connection to Internet Server Succesfull.. Receiving Data..")
                    Log.Info("Info", DateTime.Now.ToString() & "->" & "Connection to Internet Server Succesfull.. Receiving Data..")

                    ' Get the JSON response
                    Dim json As String = response.Content.ReadAsStringAsync().Result

                    ' Only the first element of results is used. An empty results array throws
                    ' here, before the lists are cleared, so the timers are rebuilt from the
                    ' previous configuration.
                    mySQLiteDatabase.AllMachines = (System.Text.Json.JsonSerializer.Deserialize(Of WSResponse)(json, New System.Text.Json.JsonSerializerOptions With {.PropertyNameCaseInsensitive = True})).results(0)

                    'Read the Machine settings from internet and write it to ini (MachineSetup) file.
                    Dim path As String = _DBFilePath & "\peldero.ini"

                    ' FileMode.OpenOrCreate does not truncate an existing file, so the delete
                    ' keeps a shorter new file from ending in leftover lines of the old one.
                    If File.Exists(path) Then
                        File.Delete(path)
                    End If
                    'A Machine can have multiple companies (branches)

                    mySQLiteDatabase.AllMachineCompany.Clear()
                    ' The lists are cleared before filling, not merged. The loops below depend on
                    ' this: after the Add for company mci, AllMachineCompany(mci) must be that
                    ' same company.
                    mySQLiteDatabase.AllMachineCompanyCommand.Clear()
                    mySQLiteDatabase.AllMachineCommandTimer.Clear()

                    ' The file starts with plain machine-level key:value lines, then a bracketed
                    ' machine section, then company, command and timer lines whose keys carry
                    ' bracketed index prefixes.
                    Using sw As StreamWriter = New StreamWriter(File.Open(path, FileMode.OpenOrCreate))

                        sw.WriteLine("MachineID:" & mySQLiteDatabase.AllMachines.MachineID.ToString())
                        sw.WriteLine("SerialNo:" & mySQLiteDatabase.AllMachines.SerialNo.ToString())
                        sw.WriteLine("SetupDays:" & mySQLiteDatabase.AllMachines.SetupDays.ToString())
                        sw.WriteLine("SetupHourFrom:" & mySQLiteDatabase.AllMachines.SetupHourFrom.ToString())
                        sw.WriteLine("SetupHourTo:" & mySQLiteDatabase.AllMachines.SetupHourTo.ToString())
                        sw.WriteLine("Interval:" & mySQLiteDatabase.AllMachines.Interval.ToString())

                        ' The machine ID appears both inside the brackets and after them.
                        sw.WriteLine("[" & mySQLiteDatabase.AllMachines.MachineID.ToString() & "]" & mySQLiteDatabase.AllMachines.MachineID.ToString())

                        ' Companies, commands and timers are written to the file and added to the
                        ' flat lists in one pass, in the order they appear in the response.
                        For mci As Integer = 0 To mySQLiteDatabase.AllMachines.MachineCompanies.Count - 1

                            sw.WriteLine("CompanyName:" & mySQLiteDatabase.AllMachines.MachineCompanies(mci).CompanyName.ToString())
                            sw.WriteLine("CompanyID:" & mySQLiteDatabase.AllMachines.MachineCompanies(mci).CompanyID.ToString())
                            sw.WriteLine("SiteID:" & mySQLiteDatabase.AllMachines.MachineCompanies(mci).SiteID.ToString())

                            ' This Add fills AllMachineCompany(mci), which the command loop below
                            ' reads for the same company.
                            mySQLiteDatabase.AllMachineCompany.Add(mySQLiteDatabase.AllMachines.MachineCompanies(mci))

                            ' The database name of the connection string, for example "Sales" for
                            ' "Server=x;Database=Sales", whatever the order of its parts.
                            Dim CatalogString As String = New Microsoft.Data.SqlClient.SqlConnectionStringBuilder(mySQLiteDatabase.AllMachines.MachineCompanies(mci).ConnectionString).InitialCatalog


                            ' This loop reads commands through the company just added to the flat
                            ' list, which is the same object as MachineCompanies(mci).
                            For mcci As Integer = 0 To mySQLiteDatabase.AllMachineCompany(mci).MachineCompanyCommands.Count - 1

                                ' Keys carry the command's position within its company. For
                                ' example, the second command's order line starts with the machine
                                ' ID in brackets, then the company's ToString text, then
                                ' "[1]ExecOrder:".
                                sw.WriteLine("[" & mySQLiteDatabase.AllMachines.MachineID.ToString() & "][" & mySQLiteDatabase.AllMachines.MachineCompanies(mci).ToString() & "][" & mcci.ToString() & "]ExecOrder:" & mySQLiteDatabase.AllMachineCompany(mci).MachineCompanyCommands(mcci).ExecOrder.ToString())
                                sw.WriteLine("[" & mySQLiteDatabase.AllMachines.MachineID.ToString() & "][" & mySQLiteDatabase.AllMachines.MachineCompanies(mci).ToString() & "][" & mcci.ToString() & "]SP:" & mySQLiteDatabase.AllMachineCompany(mci).MachineCompanyCommands(mcci).SP.ToString())
                                sw.WriteLine("[" & mySQLiteDatabase.AllMachines.MachineID.ToString() & "][" & mySQLiteDatabase.AllMachines.MachineCompanies(mci).ToString() & "][" & mcci.ToString() & "]Parameters:" & mySQLiteDatabase.AllMachineCompany(mci).MachineCompanyCommands(mcci).Parameters.ToString())
                                sw.WriteLine("[" & mySQLiteDatabase.AllMachines.MachineID.ToString() & "][" & mySQLiteDatabase.AllMachines.MachineCompanies(mci).ToString() & "][" & mcci.ToString() & "]ExecuteCommand:" & mySQLiteDatabase.AllMachineCompany(mci).MachineCompanyCommands(mcci).ExecuteCommand.ToString())
                                sw.WriteLine("[" & mySQLiteDatabase.AllMachines.MachineID.ToString() & "][" & mySQLiteDatabase.AllMachines.MachineCompanies(mci).ToString() & "][" & mcci.ToString() & "]FollowMasterTimer:" & mySQLiteDatabase.AllMachineCompany(mci).MachineCompanyCommands(mcci).FollowMasterTimer.ToString())

                                ' AllMachineCompanyCommand holds the commands of all companies in
                                ' one list. SetTimers later matches each command back to its
                                ' company by MachineCompanyID.
                                mySQLiteDatabase.AllMachineCompanyCommand.Add(mySQLiteDatabase.AllMachineCompany(mci).MachineCompanyCommands(mcci))


                                ' Timer keys add a fourth bracket with the timer's position within
                                ' its command, such as "[0]" for the first timer.
                                For mcct As Integer = 0 To mySQLiteDatabase.AllMachineCompany(mci).MachineCompanyCommands(mcci).MachineCommandTimers.Count - 1
                                    sw.WriteLine("[" & mySQLiteDatabase.AllMachines.MachineID.ToString() & "][" & mySQLiteDatabase.AllMachines.MachineCompanies(mci).ToString() & "][" & mcci.ToString() & "][" & mcct.ToString() & "]SetupDays:" & mySQLiteDatabase.AllMachineCompany(mci).MachineCompanyCommands(mcci).MachineCommandTimers(mcct).SetupDays.ToString())
                                    sw.WriteLine("[" & mySQLiteDatabase.AllMachines.MachineID.ToString() & "][" & mySQLiteDatabase.AllMachines.MachineCompanies(mci).ToString() & "][" & mcci.ToString() & "][" & mcct.ToString() & "]SetupHourFrom:" & mySQLiteDatabase.AllMachineCompany(mci).MachineCompanyCommands(mcci).MachineCommandTimers(mcct).SetupHourFrom.ToString())
                                    sw.WriteLine("[" & mySQLiteDatabase.AllMachines.MachineID.ToString() & "][" & mySQLiteDatabase.AllMachines.MachineCompanies(mci).ToString() & "][" & mcci.ToString() & "][" & mcct.ToString() & "]SetupHourTo:" & mySQLiteDatabase.AllMachineCompany(mci).MachineCompanyCommands(mcci).MachineCommandTimers(mcct).SetupHourTo.ToString())
                                    sw.WriteLine("[" & mySQLiteDatabase.AllMachines.MachineID.ToString() & "][" & mySQLiteDatabase.AllMachines.MachineCompanies(mci).ToString() & "][" & mcci.ToString() & "][" & mcct.ToString() & "]Interval:" & mySQLiteDatabase.AllMachineCompany(mci).MachineCompanyCommands(mcci).MachineCommandTimers(mcct).Interval.ToString())
                                    sw.WriteLine("[" & mySQLiteDatabase.AllMachines.MachineID.ToString() & "][" & mySQLiteDatabase.AllMachines.MachineCompanies(mci).ToString() & "][" & mcci.ToString() & "][" & mcct.ToString() & "]OnlyOneTime:" & mySQLiteDatabase.AllMachineCompany(mci).MachineCompanyCommands(mcci).MachineCommandTimers(mcct).OnlyOneTime.ToString())

                                    ' Every timer of every command ends up in
                                    ' AllMachineCommandTimer, in file order.
                                    mySQLiteDatabase.AllMachineCommandTimer.Add(mySQLiteDatabase.AllMachineCompany(mci).MachineCompanyCommands(mcci).MachineCommandTimers(mcct))


                                Next
                            Next
                        Next

                    End Using

                    ' At this point the ini file is complete and the lists are filled, but the
                    ' database has not been touched yet.
                    addinlist(0, DateTime.Now.ToString() & "->" & "Connection to Internet Server Succesfull.. Received Data..")
                    Log.Info("Info", DateTime.Now.ToString() & "->" & "Connection to Internet Server Succesfull.. Received Data..")


                    'Store MachineData and Commands data to SqliteDB 


                    mySQLiteDatabase._Connection = New SqliteConnection(NewConnectionString)
                    ' The new connection replaces the shared _Connection. It is closed only at the
                    ' end of this branch.
                    mySQLiteDatabase._Connection.Open()

                    Dim sqlCommand As String = ""
                    Dim command As SqliteCommand

                    'Clear Machines and MachineCompanies before we attach new data
                    sqlCommand = "DELETE FROM  Machines"
                    ' Machines is emptied but never created here, so the table must already exist
                    ' in the database file.
                    command = mySQLiteDatabase._Connection.CreateCommand()
                    command.CommandText = sqlCommand
                    command.ExecuteNonQuery()

                    ' MachineCompanies is dropped and recreated below anyway, so this delete only
                    ' matters if that drop fails.
                    sqlCommand = "DELETE FROM  MachineCompanies"
                    command = mySQLiteDatabase._Connection.CreateCommand()
                    command.CommandText = sqlCommand
                    command.ExecuteNonQuery()

                    ' Machines gets exactly one row. Its MachineID comes from the method argument,
                    ' not from the response.
                    command = mySQLiteDatabase._Connection.CreateCommand()

                    command.Parameters.AddWithValue("@MachineID", MachineID)
                    command.Parameters.AddWithValue("@SerialNo", mySQLiteDatabase.AllMachines.SerialNo)
                    command.Parameters.AddWithValue("@MachineEnable", mySQLiteDatabase.AllMachines.MachineEnable)
                    command.Parameters.AddWithValue("@MachineHasChanges", mySQLiteDatabase.AllMachines.MachineHasChanges)
                    command.Parameters.AddWithValue("@Interval", mySQLiteDatabase.AllMachines.Interval)
                    command.Parameters.AddWithValue("@SetupDays", mySQLiteDatabase.AllMachines.SetupDays)
                    command.Parameters.AddWithValue("@SetupHourFrom", mySQLiteDatabase.AllMachines.SetupHourFrom)
                    command.Parameters.AddWithValue("@SetupHourTo", mySQLiteDatabase.AllMachines.SetupHourTo)
                    sqlCommand = "INSERT INTO Machines "
                    sqlCommand &= "(MachineID,SerialNo,MachineEnable,MachineHasChanges,Interval,SetupDays,SetupHourFrom,SetupHourTo) "
                    sqlCommand &= "VALUES (@MachineID,@SerialNo,@MachineEnable,@MachineHasChanges,@Interval,@SetupDays,@SetupHourFrom,@SetupHourTo) "
                    command.CommandText = sqlCommand
                    command.ExecuteNonQuery()


                    ' Dropping and recreating the table, rather than only deleting rows, makes its
                    ' columns always match the INSERT below, whatever schema an older file had.
                    sqlCommand = "DROP TABLE IF EXISTS MachineCompanies"
                    command = mySQLiteDatabase._Connection.CreateCommand()
                    command.CommandText = sqlCommand
                    command.ExecuteNonQuery()

                    ' The table has no primary key or uniqueness constraint, so rows with the same
                    ' MachineCompanyID are stored as given.
                    sqlCommand = "CREATE TABLE IF NOT EXISTS MachineCompanies(MachineCompanyID BigInt, 
                                                                   MachineID  Uniqueidentifier NOT NULL,
                                                                   CompanyID  bigint NOT NULL,
                                                                   SiteID  int NOT NULL,
                                                                   CompanyName  NVARCHAR NOT NULL,
                                                                   ConnectionString   NVARCHAR NOT NULL)"
                    command = mySQLiteDatabase._Connection.CreateCommand()
                    command.CommandText = sqlCommand
                    command.ExecuteNonQuery()

                    ' One row per company is written, and each row takes MachineID from the
                    ' argument.
                    For mci As Integer = 0 To mySQLiteDatabase.AllMachineCompany.Count - 1
                        command = mySQLiteDatabase._Connection.CreateCommand()

                        command.Parameters.AddWithValue("@MachineCompanyID", mySQLiteDatabase.AllMachineCompany(mci).MachineCompanyID)
                        command.Parameters.AddWithValue("@MachineID", MachineID)
                        command.Parameters.AddWithValue("@CompanyID", mySQLiteDatabase.AllMachineCompany(mci).CompanyID)
                        command.Parameters.AddWithValue("@CompanyName", mySQLiteDatabase.AllMachineCompany(mci).CompanyName)
                        command.Parameters.AddWithValue("@SiteID", mySQLiteDatabase.AllMachineCompany(mci).SiteID)
                        command.Parameters.AddWithValue("@ConnectionString", mySQLiteDatabase.AllMachineCompany(mci).ConnectionString)

                        sqlCommand = "INSERT INTO MachineCompanies "
                        sqlCommand &= "(MachineCompanyID,MachineID,CompanyID,CompanyName,SiteID,ConnectionString) "
                        sqlCommand &= "VALUES (@MachineCompanyID,@MachineID,@CompanyID,@CompanyName,@SiteID,@ConnectionString) "
                        command.CommandText = sqlCommand
                        command.ExecuteNonQuery()

                        ' Each inserted company is logged with its CompanyID.
                        addinlist(0, DateTime.Now.ToString() & "->" & "Machine Added Succesfully.." & "MiD:" & MachineID & "|CompID:" & mySQLiteDatabase.AllMachineCompany(mci).CompanyID.ToString())
                        Log.Info("Info", DateTime.Now.ToString() & "->" & "Machine Added Succesfully.." & "MiD:" & MachineID & "|CompID:" & mySQLiteDatabase.AllMachineCompany(mci).CompanyID.ToString())

                    Next

                    ' The command and timer tables are rebuilt the same way as MachineCompanies:
                    ' drop, create, then insert from the flat list.
                    sqlCommand = "DROP TABLE IF EXISTS MachineCompanyCommands"
                    command = mySQLiteDatabase._Connection.CreateCommand()
                    command.CommandText = sqlCommand
                    command.ExecuteNonQuery()

                    ' SQLite does not enforce the declared NVARCHAR lengths, so longer SP or
                    ' ExecuteCommand text is stored in full.
                    sqlCommand = "CREATE TABLE IF NOT EXISTS MachineCompanyCommands(ExecID BigInt , 
                                                                   MachineCompanyID  bigint NOT NULL,
                                                                   SP  NVARCHAR(50) NOT NULL,
                                                                   Parameters  NVARCHAR(200) NOT NULL,
                                                                   WS  NVARCHAR(50) NOT NULL,
                                                                   ExecuteCommand  NVARCHAR(3000) NOT NULL,
                                                                   ExecOrder  tinyint NOT NULL,
                                                                   FollowMasterTimer   BIT NOT NULL)"
                    command = mySQLiteDatabase._Connection.CreateCommand()
                    command.CommandText = sqlCommand
                    command.ExecuteNonQuery()

                    ' Rows are inserted in flat-list order, grouped by company and then by the
                    ' order commands had in the response. ExecOrder is stored as a value and does
                    ' not control this order.
                    For MachineCompanyCommandsindex As Integer = 0 To mySQLiteDatabase.AllMachineCompanyCommand.Count - 1
                        command = mySQLiteDatabase._Connection.CreateCommand()

                        command.Parameters.AddWithValue("@ExecID", mySQLiteDatabase.AllMachineCompanyCommand(MachineCompanyCommandsindex).ExecID)
                        command.Parameters.AddWithValue("@MachineCompanyID", mySQLiteDatabase.AllMachineCompanyCommand(MachineCompanyCommandsindex).MachineCompanyID)

                        command.Parameters.AddWithValue("@SP", mySQLiteDatabase.AllMachineCompanyCommand(MachineCompanyCommandsindex).SP)
                        command.Parameters.AddWithValue("@Parameters", mySQLiteDatabase.AllMachineCompanyCommand(MachineCompanyCommandsindex).Parameters)
                        command.Parameters.AddWithValue("@WS", mySQLiteDatabase.AllMachineCompanyCommand(MachineCompanyCommandsindex).WS)
                        command.Parameters.AddWithValue("@ExecuteCommand", mySQLiteDatabase.AllMachineCompanyCommand(MachineCompanyCommandsindex).ExecuteCommand)
                        command.Parameters.AddWithValue("@ExecOrder", mySQLiteDatabase.AllMachineCompanyCommand(MachineCompanyCommandsindex).ExecOrder)
                        command.Parameters.AddWithValue("@FollowMasterTimer", mySQLiteDatabase.AllMachineCompanyCommand(MachineCompanyCommandsindex).FollowMasterTimer)

                        sqlCommand = "INSERT INTO MachineCompanyCommands "
                        sqlCommand &= "(ExecID,MachineCompanyID,SP,Parameters,WS,ExecuteCommand,ExecOrder,FollowMasterTimer) "
                        sqlCommand &= "VALUES (@ExecID,@MachineCompanyID,@SP,@Parameters,@WS,@ExecuteCommand,@ExecOrder,@FollowMasterTimer) "

                        command.CommandText = sqlCommand
                        command.ExecuteNonQuery()

                    Next


                    ' The timer table is rebuilt last, after the commands that its ExecID values
                    ' refer to.
                    sqlCommand = "DROP TABLE IF EXISTS MachineCommandTimers"
                    command = mySQLiteDatabase._Connection.CreateCommand()
                    command.CommandText = sqlCommand
                    command.ExecuteNonQuery()

                    ' SetupDays is declared with room for 7 characters, and the hour columns are
                    ' declared tinyint.
                    sqlCommand = "CREATE TABLE IF NOT EXISTS MachineCommandTimers(CommandScheduleID BigInt , 
                                                                   ExecID  bigint NOT NULL,
                                                                   SetupDays  NVARCHAR(7) NOT NULL,
                                                                   SetupHourFrom tinyint NOT NULL,
                                                                   SetupHourTo  tinyint NOT NULL,
                                                                   OnlyOneTime  BIT NOT NULL,
                                                                   Interval   tinyint NOT NULL)"
                    command = mySQLiteDatabase._Connection.CreateCommand()
                    command.CommandText = sqlCommand
                    command.ExecuteNonQuery()

                    ' Each statement commits on its own, since no transaction wraps these steps.
                    For MachineCompanyCommandsTimersIndex As Integer = 0 To mySQLiteDatabase.AllMachineCommandTimer.Count - 1
                        command = mySQLiteDatabase._Connection.CreateCommand()

                        command.Parameters.AddWithValue("@CommandScheduleID", mySQLiteDatabase.AllMachineCommandTimer(MachineCompanyCommandsTimersIndex).CommandScheduleID)

                        command.Parameters.AddWithValue("@ExecID", mySQLiteDatabase.AllMachineCommandTimer(MachineCompanyCommandsTimersIndex).ExecID)
                        command.Parameters.AddWithValue("@Interval", mySQLiteDatabase.AllMachineCommandTimer(MachineCompanyCommandsTimersIndex).Interval)
                        command.Parameters.AddWithValue("@OnlyOneTime", mySQLiteDatabase.AllMachineCommandTimer(MachineCompanyCommandsTimersIndex).OnlyOneTime)
                        command.Parameters.AddWithValue("@SetupDays", mySQLiteDatabase.AllMachineCommandTimer(MachineCompanyCommandsTimersIndex).SetupDays)
                        command.Parameters.AddWithValue("@SetupHourFrom", mySQLiteDatabase.AllMachineCommandTimer(MachineCompanyCommandsTimersIndex).SetupHourFrom)
                        command.Parameters.AddWithValue("@SetupHourTo", mySQLiteDatabase.AllMachineCommandTimer(MachineCompanyCommandsTimersIndex).SetupHourTo)

                        sqlCommand = "INSERT INTO MachineCommandTimers "
                        sqlCommand &= "(CommandScheduleID,ExecID,Interval,OnlyOneTime,SetupDays,SetupHourFrom,SetupHourTo) "
                        sqlCommand &= "VALUES (@CommandScheduleID,@ExecID,@Interval,@OnlyOneTime,@SetupDays,@SetupHourFrom,@SetupHourTo) "

                        command.CommandText = sqlCommand
                        command.ExecuteNonQuery()

                    Next

                    ' This line is reached only when every statement above succeeded.
                    mySQLiteDatabase._Connection.Close()
                    addinlist(0, DateTime.Now.ToString() & "->" & "Connection to Internet Server Succesfull.. Data Updated Succesfully..")
                    Log.Info("Info", DateTime.Now.ToString() & "->" & "Connection to Internet Server Succesfull.. Data Updated Succesfully..")

                End If

            Catch ex As Exception
                ' This handler catches failures in the request, in deserialization, in writing the
                ' file, in the connection-string parse above and in SQLite. Execution then
                ' continues to the timer setup.
                addinlist(0, DateTime.Now.ToString() & "->" & "Error Connection to Internet Server:" & ex.Message)
                Log.Info("Info", DateTime.Now.ToString() & "->" & "Error Connection to Internet Server:" & ex.Message)
            End Try

            ' These three calls run after a success, a non-success status or a caught error, and
            ' they work from whatever the shared lists contain.
            CreateLocalTimers()
            SetTimers()
            GetDatabasesAndTabs()
        Catch ex As Exception
            ' The outer handler catches errors from the timer and tab setup calls, and from the
            ' code before the inner Try.
            addinlist(0, DateTime.Now.ToString() & "->" & "Error Connecting Internet Server to Get Machine Data:" & ex.Message)
            Log.Info("Info", DateTime.Now.ToString() & "->" & "Error Connecting Internet Server to Get Machine Data:" & ex.Message)
        End Try

    End Sub

    ' Timer 
    Public Async Sub SetTimers()
        ' An exception anywhere in the loops stops further thread creation and is logged.
        ' Threads already started keep running.
        Try

            ' tmrThread is reset here, and after the loops it refers only to the last thread
            ' started. Earlier threads are not stopped here, so calling this again starts new
            ' threads alongside any already running.
            tmrThread = Nothing
            'Loop the companies that we serve and get the Threads Up And Running
            If mySQLiteDatabase.AllMachineCompany.Count > 0 Then

                ' Every company is checked against every command. For example, company 1 has
                ' command A with two timers, and company 2 has command B with FollowMasterTimer
                ' set and command C with one timer. That gives three threads: two for A and one
                ' for C.
                For CompanyIndex As Integer = 0 To mySQLiteDatabase.AllMachineCompany.Count - 1
                    For CommandToExecIndex As Integer = 0 To mySQLiteDatabase.AllMachineCompanyCommand.Count - 1
                        ' Commands with FollowMasterTimer set get no thread of their own here, and
                        ' a command runs only on the company it belongs to.
                        If mySQLiteDatabase.AllMachineCompanyCommand(CommandToExecIndex).FollowMasterTimer = False AndAlso mySQLiteDatabase.AllMachineCompanyCommand(CommandToExecIndex).MachineCompanyID = mySQLiteDatabase.AllMachineCompany(CompanyIndex).MachineCompanyID Then
                            For CommandTimerIndex As Integer = 0 To mySQLiteDatabase.AllMachineCompanyCommand(CommandToExecIndex).MachineCommandTimers.Count - 1
                                ' One thread is started per timer row. tmr_Tick receives the
                                ' TimersParameters object as its single argument. The threads run
                                ' in the background, so closing the program ends them.
                                tmrThread = New Thread(AddressOf tmr_Tick) With {.IsBackground = True}

                                ' Each thread gets its own parameters object, so threads share no
                                ' mutable arguments.
                                Dim _TP As New TimersParameters()

                                _TP.tCommandScheduleID = mySQLiteDatabase.AllMachineCompanyCommand(CommandToExecIndex).MachineCommandTimers(CommandTimerIndex).CommandScheduleID

                                ' tCID is the company's position in AllMachineCompany, not its
                                ' CompanyID or MachineCompanyID.
                                _TP.tCID = CompanyIndex
                                _TP.tSiteID = mySQLiteDatabase.AllMachineCompany(CompanyIndex).SiteID
                                _TP.tConnectionString = mySQLiteDatabase.AllMachineCompany(CompanyIndex).ConnectionString
                                _TP.tCompanyID = mySQLiteDatabase.AllMachineCompany(CompanyIndex).CompanyID
                                _TP.tSP = mySQLiteDatabase.AllMachineCompanyCommand(CommandToExecIndex).SP
                                _TP.tParameters = mySQLiteDatabase.AllMachineCompanyCommand(CommandToExecIndex).Parameters
                                _TP.tWS = mySQLiteDatabase.AllMachineCompanyCommand(CommandToExecIndex).WS
                                _TP.tExecuteCommand = mySQLiteDatabase.AllMachineCompanyCommand(CommandToExecIndex).ExecuteCommand
                                ' tStart and tEnd are copied from the timer row's SetupHourFrom
                                ' and SetupHourTo.
                                _TP.tStart = mySQLiteDatabase.AllMachineCompanyCommand(CommandToExecIndex).MachineCommandTimers(CommandTimerIndex).SetupHourFrom
                                _TP.tEnd = mySQLiteDatabase.AllMachineCompanyCommand(CommandToExecIndex).MachineCommandTimers(CommandTimerIndex).SetupHourTo
                                _TP.tOnlyOnce = mySQLiteDatabase.AllMachineCompanyCommand(CommandToExecIndex).MachineCommandTimers(CommandTimerIndex).OnlyOneTime
                                _TP.tSetupDays = mySQLiteDatabase.AllMachineCompanyCommand(CommandToExecIndex).MachineCommandTimers(CommandTimerIndex).SetupDays
                                _TP.tInterval = mySQLiteDatabase.AllMachineCompanyCommand(CommandToExecIndex).MachineCommandTimers(CommandTimerIndex).Interval

                                ' Start passes _TP as the object argument that tmr_Tick receives.
                                tmrThread.Start(_TP)

                            Next
                        End If
                    Next
                Next

            End If
        Catch ex As Exception
            ' The failure is written only to the log, not to the on-screen list.
            Log.Error("Error", DateTime.Now.ToString() + "-> ERROR:  SetTimers:" + ex.Message)
        End Try


    End Sub

End Class
