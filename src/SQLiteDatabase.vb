Imports System.Configuration
Imports System.IO
Imports System.Net.Http
Imports System.Text.Json
Imports Microsoft.Data.SqlClient
Imports Microsoft.Data.Sqlite

''' <summary>
''' The machine's state and the program's local SQLite files: the machine file (the stored machine
''' and its companies, commands and timers) and the data file (what the internet server confirmed,
''' which sets where each sync goes on).
''' </summary>
Public Class SQLiteDatabase
    ''' <summary>
    ''' Replaced as a whole by GetRestMachineData with the first result the server sends.
    ''' SaveSettings treats an empty SerialNo here as a machine not yet registered locally.
    ''' </summary>
    Public AllMachines As New result()
    ''' <summary>
    ''' These three lists are flat views of the company, command and timer tree inside AllMachines.
    ''' GetRestMachineData clears and rebuilds them together, so they always describe the same
    ''' fetch.
    ''' </summary>
    Public AllMachineCompany As New List(Of MachineCompany)
    Public AllMachineCompanyCommand As New List(Of MachineCompanyCommand)
    Public AllMachineCommandTimer As New List(Of MachineCommandTimer)
    Public _Connection As SqliteConnection
    ''' <summary>
    ''' _MachineID and _SerialNo stay "" until GetMachineID or UpdateMachineSerial succeeds; neither
    ''' method changes them on failure.
    ''' </summary>
    Public _MachineID As String = ""
    Public _SerialNo As String = ""
    ''' <summary>
    ''' GetRestMachineData appends the endpoint name straight onto this configured value, so it must
    ''' already end with whatever separator the URL needs.
    ''' </summary>
    Public _LocalPath As String = ConfigurationManager.AppSettings("LocalPath")
    Public _DemoPath As String = ConfigurationManager.AppSettings("DemoPath")

    ''' <summary>
    ''' Full paths are fixed once at construction and used by every instance query and insert.
    ''' FirstTimeConnection* and UpdateDatabase take their own paths instead.
    ''' </summary>
    Private ReadOnly _MachineFile As String
    Private ReadOnly _DataFile As String

    Public Sub New(ByVal DBFilePath As String, ByVal MachineFileName As String, ByVal DataFileName As String)
        _MachineFile = Path.Combine(DBFilePath, MachineFileName)
        _DataFile = Path.Combine(DBFilePath, DataFileName)
    End Sub

    Private Shared Function Execute(ByVal file As String, ByVal sql As String, ParamArray values() As Object) As Integer
        Using con As New SqliteConnection("Data Source=" & file & ";")
            con.Open()
            Using cmd As SqliteCommand = con.CreateCommand()
                cmd.CommandText = sql
                For p As Integer = 0 To values.Length - 1
                    ' A Nothing value is stored as "" rather than NULL, so NOT NULL columns in the
                    ' machine file accept it. For example, a Nothing CustomerID in AddVoucherLocal
                    ' is saved as empty text.
                    cmd.Parameters.AddWithValue("@p" & p.ToString(), If(values(p), CObj("")))
                Next
                Return cmd.ExecuteNonQuery()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns each row as a string array with every column turned into text. A NULL column reads
    ''' as DBNull, whose text is "". Unlike Execute, Nothing values are bound as given.
    ''' </summary>
    Private Shared Function Query(ByVal file As String, ByVal sql As String, ParamArray values() As Object) As List(Of String())
        Dim rows As New List(Of String())
        Using con As New SqliteConnection("Data Source=" & file & ";")
            con.Open()
            Using cmd As SqliteCommand = con.CreateCommand()
                cmd.CommandText = sql
                For p As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & p.ToString(), values(p))
                Next
                Using reader As SqliteDataReader = cmd.ExecuteReader()
                    While reader.Read()
                        ' VB array bounds are upper indexes, so FieldCount - 1 gives exactly
                        ' FieldCount slots.
                        Dim row(reader.FieldCount - 1) As String
                        For c As Integer = 0 To reader.FieldCount - 1
                            row(c) = reader.GetValue(c).ToString()
                        Next
                        rows.Add(row)
                    End While
                End Using
            End Using
        End Using
        Return rows
    End Function

    ''' <summary>
    ''' Dates are kept as yyyy-MM-dd HH:mm:ss text; a typed value that is no date is kept as typed.
    ''' </summary>
    Private Shared Function DateText(ByVal value As Object) As String
        ' A Date and any text that parses as a date (parsed by the current culture through IsDate
        ' and CDate) both leave with one fixed layout. Every stored AddDate therefore reads back
        ' the same way when GetDataFromServer later passes it as LastDate. Text that is no date,
        ' "" included, is kept as is.
        If TypeOf value Is Date Then Return CDate(value).ToString("yyyy-MM-dd HH:mm:ss")
        Dim text As String = If(value, "").ToString()
        If IsDate(text) Then Return CDate(text).ToString("yyyy-MM-dd HH:mm:ss")
        Return text
    End Function

    '-------------------------------- Machine file --------------------------------

    Public Sub FirstTimeConnectionMachine(ByVal DBFilePath As String, ByVal FileName As String)
        Dim file As String = Path.Combine(DBFilePath, FileName)
        ' IF NOT EXISTS makes a repeat call harmless to existing rows. SetupDays holds up to seven
        ' characters, one digit per weekday, which is what tmr_Tick searches with InStr.
        Execute(file, "CREATE TABLE IF NOT EXISTS Machines(MachineID Uniqueidentifier NOT NULL, SerialNo NVARCHAR NOT NULL, MachineEnable BIT NOT NULL, MachineHasChanges BIT NOT NULL, Interval int NOT NULL, SetupDays NVARCHAR(7) NOT NULL, SetupHourFrom tinyint NOT NULL, SetupHourTo tinyint NOT NULL)")
        Execute(file, "CREATE TABLE IF NOT EXISTS MachineCompanies(MachineCompanyID BigInt, MachineID Uniqueidentifier NOT NULL, CompanyID bigint NOT NULL, SiteID int NOT NULL, CompanyName NVARCHAR NOT NULL, ConnectionString NVARCHAR NOT NULL)")
    End Sub

    ''' <summary>
    ''' Finds the stored machine (an empty MachineID takes the one stored) and sets _MachineID and
    ''' _SerialNo.
    ''' </summary>
    Public Async Function GetMachineID(ByVal MachineID As String, ByVal whereel As String) As Task(Of Boolean)
        Dim rows As List(Of String())
        ' An empty MachineID takes whichever row SQLite returns first. With no matching row the
        ' method returns False and leaves both fields as they were.
        If MachineID = "" Then
            rows = Query(_MachineFile, "SELECT MachineID, SerialNo FROM Machines LIMIT 1")
        Else
            rows = Query(_MachineFile, "SELECT MachineID, SerialNo FROM Machines WHERE MachineID = @p0", MachineID)
        End If
        If rows.Count = 0 Then Return False
        _MachineID = rows(0)(0)
        _SerialNo = rows(0)(1)
        Return True
    End Function

    Public Async Function UpdateMachineSerial(ByVal MachineID As String, ByVal SerialNo As String) As Task(Of Boolean)
        Try
            ' Update first. When no row matched, a new machine row is inserted with defaults:
            ' enabled, no changes, Interval 1, empty SetupDays and hours 0. In both statements @p0
            ' is MachineID and @p1 is SerialNo, matching the argument order.
            If Execute(_MachineFile, "UPDATE Machines SET SerialNo = @p1 WHERE MachineID = @p0", MachineID, SerialNo) = 0 Then
                Execute(_MachineFile, "INSERT INTO Machines (MachineID,SerialNo,MachineEnable,MachineHasChanges,Interval,SetupDays,SetupHourFrom,SetupHourTo) VALUES (@p0,@p1,1,0,1,'',0,0)", MachineID, SerialNo)
            End If
            ' The fields are set only after the write succeeded. An exception returns False
            ' instead, and SaveSettings then disables chkEnable.
            _MachineID = MachineID
            _SerialNo = SerialNo
            Return True
        Catch ex As Exception
            Log.Error("Error", DateTime.Now.ToString() & "-> ERROR: UpdateMachineSerial:" & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fetches the machine from the internet server into AllMachines and the three lists.
    ''' </summary>
    Public Async Function GetRestMachineData(ByVal MachineID As String) As Task(Of Boolean)
        Try
            Using client As New HttpClient()
                Dim json As String = Await client.GetStringAsync(_LocalPath & "Getmachinedata?m=" & MachineID)
                ' Property names match case-insensitively. A body of "null" gives Nothing, so the
                ' next line throws, and the Catch below turns that into False.
                Dim ws As WSResponse = JsonSerializer.Deserialize(Of WSResponse)(json, New JsonSerializerOptions With {.PropertyNameCaseInsensitive = True})
                ' Either a status other than "1" or an empty result set refuses the data and
                ' returns False. In that case AllMachines and the lists keep their previous
                ' contents.
                If ws.status <> "1" OrElse ws.results Is Nothing OrElse ws.results.Count = 0 Then
                    Log.Info("Info", DateTime.Now.ToString() & "->Machine Data Refused:" & ws.message)
                    Return False
                End If
                AllMachines = ws.results(0)
                AllMachineCompany.Clear()
                AllMachineCompanyCommand.Clear()
                AllMachineCommandTimer.Clear()
                ' Missing child lists count as empty. For example, 2 companies with 3 commands
                ' each and 1 timer per command give 2, 6 and 6 entries.
                For Each company As MachineCompany In If(AllMachines.MachineCompanies, New List(Of MachineCompany))
                    AllMachineCompany.Add(company)
                    For Each command As MachineCompanyCommand In If(company.MachineCompanyCommands, New List(Of MachineCompanyCommand))
                        AllMachineCompanyCommand.Add(command)
                        AllMachineCommandTimer.AddRange(If(command.MachineCommandTimers, New List(Of MachineCommandTimer)))
                    Next
                Next
                Return True
            End Using
        Catch ex As Exception
            Log.Error("Error", DateTime.Now.ToString() & "-> ERROR: GetRestMachineData:" & ex.Message)
            Return False
        End Try
    End Function

    '-------------------------------- Data file --------------------------------

    Public Sub FirstTimeConnectionData(ByVal DBFilePath As String, ByVal FileName As String)
        Dim file As String = Path.Combine(DBFilePath, FileName)
        ' Every column is text and no table has a key, so duplicate rows can be inserted. Rowid
        ' order, meaning insertion order, is what LastValue uses to find the newest row.
        Execute(file, "CREATE TABLE IF NOT EXISTS Vouchers(CompanyID NVARCHAR, CustomerID NVARCHAR, VoucherID NVARCHAR, VoucherRef NVARCHAR, VoucherNo NVARCHAR, AddDate NVARCHAR)")
        Execute(file, "CREATE TABLE IF NOT EXISTS VouchersNotLocal(CompanyID NVARCHAR, CustomerID NVARCHAR, VoucherID NVARCHAR, VoucherRef NVARCHAR, VoucherNo NVARCHAR, AddDate NVARCHAR)")
        Execute(file, "CREATE TABLE IF NOT EXISTS SubLeds(CompanyID NVARCHAR, CustomerID NVARCHAR, VoucherID NVARCHAR, VoucherRef NVARCHAR, AddDate NVARCHAR)")
        Execute(file, "CREATE TABLE IF NOT EXISTS SubSums(CompanyID NVARCHAR, CustomerID NVARCHAR, VoucherRef NVARCHAR)")
        Execute(file, "CREATE TABLE IF NOT EXISTS Companies(CompanyID NVARCHAR, CompanyRef NVARCHAR, CompanyName NVARCHAR, TAXID NVARCHAR, AddDate NVARCHAR)")
    End Sub

    ''' <summary>
    ''' Runs the update file's SQL on the data file.
    ''' </summary>
    Public Sub UpdateDatabase(ByVal DBFilePath As String, ByVal FileName As String, ByVal UpdateFileName As String)
        Try
            ' The update file's whole text runs in one Execute call. Any error is logged and
            ' swallowed, so a failing update never stops FirstTimeStart, which calls this on every
            ' start while the file exists.
            Execute(Path.Combine(DBFilePath, FileName), File.ReadAllText(Path.Combine(DBFilePath, UpdateFileName)))
        Catch ex As Exception
            Log.Error("Error", DateTime.Now.ToString() & "-> ERROR: UpdateDatabase:" & ex.Message)
        End Try
    End Sub

    Public Sub AddVoucherLocal(ByVal CompanyID As String, ByVal CustomerID As String, ByVal VoucherID As String, ByVal VoucherRef As String, ByVal VoucherNo As String, ByVal AddDate As Object)
        ' The values map positionally onto the columns CompanyID, CustomerID, VoucherID,
        ' VoucherRef, VoucherNo and AddDate. AddDate is normalized by DateText first.
        Execute(_DataFile, "INSERT INTO Vouchers VALUES (@p0,@p1,@p2,@p3,@p4,@p5)", CompanyID, CustomerID, VoucherID, VoucherRef, VoucherNo, DateText(AddDate))
    End Sub

    Public Sub AddVoucherNotLocal(ByVal CompanyID As String, ByVal CustomerID As String, ByVal VoucherID As String, ByVal VoucherRef As String, ByVal VoucherNo As String, ByVal AddDate As Object)
        Execute(_DataFile, "INSERT INTO VouchersNotLocal VALUES (@p0,@p1,@p2,@p3,@p4,@p5)", CompanyID, CustomerID, VoucherID, VoucherRef, VoucherNo, DateText(AddDate))
    End Sub

    Public Sub DeleteAllVoucherNotLocal(ByVal CompanyID As String)
        ' Clears one company's rows, which are the only ones GetAllVouchersID reads for that
        ' company.
        Execute(_DataFile, "DELETE FROM VouchersNotLocal WHERE CompanyID = @p0", CompanyID)
    End Sub

    Public Sub AddSubLedsLocal(ByVal CompanyID As String, ByVal CustomerID As String, ByVal VoucherID As String, ByVal VoucherRef As String, ByVal AddDate As Object)
        Execute(_DataFile, "INSERT INTO SubLeds VALUES (@p0,@p1,@p2,@p3,@p4)", CompanyID, CustomerID, VoucherID, VoucherRef, DateText(AddDate))
    End Sub

    Public Sub AddSubSumsLocal(ByVal CompanyID As String, ByVal CustomerID As String, ByVal VoucherRef As String)
        Execute(_DataFile, "INSERT INTO SubSums VALUES (@p0,@p1,@p2)", CompanyID, CustomerID, VoucherRef)
    End Sub

    Public Sub AddCompaniesLocal(ByVal CompanyID As String, ByVal CompanyRef As String, ByVal CompanyName As String, ByVal TAXID As String, ByVal AddDate As Object)
        Execute(_DataFile, "INSERT INTO Companies VALUES (@p0,@p1,@p2,@p3,@p4)", CompanyID, CompanyRef, CompanyName, TAXID, DateText(AddDate))
    End Sub

    ''' <summary>
    ''' The value of the row stored last for the company (a sync's newest, or one set by hand), ""
    ''' when there is none.
    ''' </summary>
    Private Function LastValue(ByVal table As String, ByVal column As String, ByVal CompanyID As String) As String
        ' Table and column come only from the fixed literals in the getters below. The result is
        ' the row inserted last, not the largest value. For example, refs inserted as 105 and then
        ' 98 give "98".
        Dim rows = Query(_DataFile, "SELECT " & column & " FROM " & table & " WHERE CompanyID = @p0 ORDER BY rowid DESC LIMIT 1", CompanyID)
        Return If(rows.Count = 0, "", rows(0)(0))
    End Function

    Public Async Function GetLastVoucherID(ByVal CompanyID As String) As Task(Of String)
        Return LastValue("Vouchers", "VoucherRef", CompanyID)
    End Function

    Public Async Function GetLastVoucherDate(ByVal CompanyID As String) As Task(Of String)
        Return LastValue("Vouchers", "AddDate", CompanyID)
    End Function

    Public Async Function GetLastSubLedsID(ByVal CompanyID As String) As Task(Of String)
        Return LastValue("SubLeds", "VoucherRef", CompanyID)
    End Function

    Public Async Function GetLastSubLedsDate(ByVal CompanyID As String) As Task(Of String)
        Return LastValue("SubLeds", "AddDate", CompanyID)
    End Function

    Public Async Function GetLastCompaniesID(ByVal CompanyID As String) As Task(Of String)
        Return LastValue("Companies", "CompanyRef", CompanyID)
    End Function

    Public Async Function GetLastCompaniesDate(ByVal CompanyID As String) As Task(Of String)
        Return LastValue("Companies", "AddDate", CompanyID)
    End Function

    ''' <summary>
    ''' The sums go on from the customer stored last.
    ''' </summary>
    Public Async Function GetLastMasterID(ByVal CompanyID As String) As Task(Of String)
        Return LastValue("SubSums", "CustomerID", CompanyID)
    End Function

    ''' <summary>
    ''' The not-local vouchers' refs, joined by ",".
    ''' </summary>
    Public Async Function GetAllVouchersID(ByVal CompanyID As String) As Task(Of String)
        ' For example, rows A1 and A2 give "A1,A2", and no rows give "".
        Return String.Join(",", Query(_DataFile, "SELECT VoucherRef FROM VouchersNotLocal WHERE CompanyID = @p0 ORDER BY rowid", CompanyID).Select(Function(r) r(0)))
    End Function

    '-------------------------------- Company SQL Servers --------------------------------

    ''' <summary>
    ''' Runs a command's procedure on the company's SQL Server. Parameters come as
    ''' "name:value|..."; LastID and LastDate, unless handed in, come from the data file for that
    ''' company, so each sync goes on where the last one stopped. Nothing on failure.
    ''' </summary>
    Public Async Function GetDataFromServer(ByVal cid As String, ByVal CompanyID As String, ByVal SiteID As Integer, ByVal ConnectionString As String, ByVal ExecuteCommand As String, ByVal SP As String, ByVal Parameters As String,
                                            ByVal LastVoucherRef As String, ByVal LastNotLocalVoucherRef As String, ByVal LastSubVoucherRef As String, ByVal LastSumVoucherRef As String, ByVal LastCompanyRef As String) As Task(Of DataSet)
        ' Keys ignore case, so a "siteid" entry in Parameters and the derived @SiteID parameter
        ' meet.
        Dim values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Try
            If Parameters <> "" Then
                ' For example, "Top:100|Mode:2" gives Top=100 and Mode=2. A repeated name keeps
                ' its last value. A pair without ":" makes parts(1) throw, and the Catch returns
                ' Nothing. Text after a second ":" is dropped.
                For Each pair As String In Parameters.Split("|"c)
                    Dim parts As String() = pair.Split(":"c)
                    values(parts(0)) = parts(1)
                Next
            End If
            ' SiteID and CompanyID always override entries of the same name from Parameters.
            values("SiteID") = SiteID.ToString()
            values("CompanyID") = CompanyID
            ' The procedure name decides which data table supplies the resume point. A non-empty
            ' ref handed in wins for LastID, but LastDate always comes from the data file. Any
            ' other name adds no LastID or LastDate.
            Select Case SP
                Case "peldeRo_SP", "peldeRo_SPByLastDate"
                    values("LastID") = If(LastVoucherRef <> "", LastVoucherRef, Await GetLastVoucherID(CompanyID))
                    values("LastDate") = Await GetLastVoucherDate(CompanyID)
                    values("VouchersID") = If(LastNotLocalVoucherRef <> "", LastNotLocalVoucherRef, Await GetAllVouchersID(CompanyID))
                Case "peldeRo_Subs", "peldeRo_SubsByLastDate", "peldeRo_TransactionsByLastDate"
                    values("LastID") = If(LastSubVoucherRef <> "", LastSubVoucherRef, Await GetLastSubLedsID(CompanyID))
                    values("LastDate") = Await GetLastSubLedsDate(CompanyID)
                Case "peldeRo_Sums"
                    values("LastID") = If(LastSumVoucherRef <> "", LastSumVoucherRef, Await GetLastMasterID(CompanyID))
                Case "peldeRo_UpdateCompanies"
                    values("LastID") = If(LastCompanyRef <> "", LastCompanyRef, Await GetLastCompaniesID(CompanyID))
                    values("LastDate") = Await GetLastCompaniesDate(CompanyID)
            End Select

            ' DeriveParameters and Fill are synchronous, so the whole server round trip runs on a
            ' pool thread.
            Return Await Task.Run(Function()
                                      Using con As New SqlConnection(ConnectionString)
                                          Dim adapter As New SqlDataAdapter(SP, con)
                                          adapter.SelectCommand.CommandType = CommandType.StoredProcedure
                                          con.Open()
                                          ' Needs the open connection, because the server reports
                                          ' the procedure's parameters. Every derived parameter
                                          ' gets a value, including ones absent from the
                                          ' dictionary, which fall to the type defaults below.
                                          SqlCommandBuilder.DeriveParameters(adapter.SelectCommand)
                                          Dim logText As String = ""
                                          For Each param As SqlParameter In adapter.SelectCommand.Parameters
                                              If param.Direction = ParameterDirection.ReturnValue Then Continue For
                                              Dim value As String = Nothing
                                              ' Trimming "@" maps @LastID to the LastID key. A
                                              ' missing key leaves value as Nothing.
                                              values.TryGetValue(param.ParameterName.TrimStart("@"c), value)
                                              Select Case param.SqlDbType
                                                  Case SqlDbType.Int, SqlDbType.BigInt
                                                      ' A missing or non-numeric value becomes 0. For
                                                      ' example, a first sync with an empty Vouchers table
                                                      ' sends LastID 0.
                                                      param.Value = If(IsNumeric(value), CObj(value), 0)
                                                  Case SqlDbType.SmallDateTime, SqlDbType.DateTime
                                                      param.Value = If(IsDate(value), CObj(value), DBNull.Value)
                                                  Case SqlDbType.UniqueIdentifier
                                                      ' In VB, Nothing = "" is True, so a missing value
                                                      ' also becomes DBNull. Text that is not a GUID makes
                                                      ' New Guid throw, and the Catch returns Nothing.
                                                      param.Value = If(value = "", DBNull.Value, CObj(New Guid(value)))
                                                  Case Else
                                                      param.Value = If(value, CObj(DBNull.Value))
                                              End Select
                                              ' Records each name with its raw text, for example
                                              ' "@LastID:105|@LastDate:|", and not the converted
                                              ' value.
                                              logText &= param.ParameterName & ":" & value & "|"
                                          Next
                                          Dim data As New DataSet()
                                          ' Each result set the procedure returns becomes its own
                                          ' table in the DataSet.
                                          adapter.Fill(data)
                                          Log.Info("Info", DateTime.Now.ToString() & "->Data Received from local SQL Server:SP(" & SP & ")(" & logText & ")")
                                          Return data
                                      End Using
                                  End Function)
        Catch ex As Exception
            ' Failures are logged at Info level and return Nothing, so callers must check for it
            ' before reading tables.
            Log.Info("Info", DateTime.Now.ToString() & "->Error Data Receiving from local SQL Server:" & SP & ":" & ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs a command's SQL on the company's SQL Server.
    ''' </summary>
    Public Async Function ExecuteCommandFromServer(ByVal cid As String, ByVal SiteID As Integer, ByVal ConnectionString As String, ByVal ExecuteCommand As String) As Task
        Try
            ' The command text runs exactly as configured, and the row count is logged. Errors are
            ' logged and swallowed, so tmr_Tick still goes on to its stored-procedure step after a
            ' failed command.
            Using con As New SqlConnection(ConnectionString)
                Await con.OpenAsync()
                Using cmd As New SqlCommand(ExecuteCommand, con)
                    Dim count As Integer = Await cmd.ExecuteNonQueryAsync()
                    Log.Info("Info", DateTime.Now.ToString() & "->Command executed on SQL Server (" & count.ToString() & " rows):" & ExecuteCommand)
                End Using
            End Using
        Catch ex As Exception
            Log.Info("Info", DateTime.Now.ToString() & "->Error Executing Command on SQL Server:" & ex.Message)
        End Try
    End Function
End Class
