' Stand-in for the companies' Microsoft SQL Server, which can't be had. It speaks enough TDS 7.4
' (MS-TDS) on 127.0.0.1 for PeldeRo's own calls through Microsoft.Data.SqlClient: PRELOGIN and
' LOGIN7 (no encryption, any login; the login's database is the current one), the
' sys.sp_procedure_params_100_managed call of SqlCommandBuilder.DeriveParameters, RPC calls of the
' stored procedures (answered as SQL Server's FOR JSON text, computed from the rows in
' data/sqlserver.json), CREATE PROCEDURE and DROP PROCEDURE batches (also through sp_executesql)
' and any other batch, which is kept in workDir/batches-<db>.sql and answered with 0 rows.
' Procedures are seeded from data/sqlserver.json; changes are kept in workDir/sqlserver-state.json.
Imports System.Globalization
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.Encodings.Web
Imports System.Text.Json
Imports System.Text.Json.Nodes
Imports System.Text.RegularExpressions

''' <summary>
''' Start fills the shared seed and procedure maps before any connection is accepted. Each
''' connection thread then loops: Receive joins packets into one message, and the packet type picks
''' Login, Rpc or Execute. The token builders write the reply into a memory buffer, and Send splits
''' it back into packets. The only state shared between connections is the procedure map, which is
''' read and changed under Gate and rewritten to the state file after each create or successful
''' drop. The current database is kept per connection from LOGIN7 onward, and any exception raised
''' while answering a batch or RPC becomes one error token numbered 50000 instead of a dropped
''' connection.
''' </summary>
Public Class TdsServer
    Private Const PacketSize As Integer = 4096
    Private Const JsonColumn As String = "JSON_F52E2B61-18A1-11d1-B105-00805F49916B"
    ' SQL_Latin1_General_CP1_CI_AS
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private Shared ReadOnly CreateRx As New Regex("\bCREATE\s+(?:OR\s+ALTER\s+)?PROC(?:EDURE)?\s+(?<n>(?:\[[^\]]+\]|[\w#]+)(?:\s*\.\s*(?:\[[^\]]+\]|[\w#]+))*)(?<p>.*?)\bAS\b", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
    Private Shared ReadOnly DropRx As New Regex("\bDROP\s+PROC(?:EDURE)?\b(?:\s+(?:IF\s+EXISTS\s+)?(?<n>(?:\[[^\]]+\]|[\w#]+)(?:\s*\.\s*(?:\[[^\]]+\]|[\w#]+))*))?", RegexOptions.IgnoreCase)
    Private Shared ReadOnly ParamRx As New Regex("@(?<n>\w+)\s+\[?(?<t>\w+)\]?(?:\s*\(\s*(?<l>\w+)\s*(?:,\s*(?<s>\d+)\s*)?\))?(?<r>[^,@]*)")
    Private Shared ReadOnly JsonOut As New JsonSerializerOptions With {.Encoder = JavaScriptEncoder.UnsafeRelaxedJsonEscaping}
    Private Shared ReadOnly Gate As New Object()
    Private Shared _seed, _procs As JsonObject
    Private Shared _workDir As String

    ''' <summary>
    ''' Loads the seed (and the kept state, if any) and starts listening on 127.0.0.1:port.
    ''' Returns at once; every connection is served on its own background thread.
    ''' </summary>
    Public Shared Sub Start(port As Integer, dataDir As String, workDir As String)
        _workDir = workDir
        Directory.CreateDirectory(workDir)
        _seed = JsonNode.Parse(File.ReadAllText(Path.Combine(dataDir, "sqlserver.json"))).AsObject()
        If File.Exists(StatePath()) Then
            _procs = JsonNode.Parse(File.ReadAllText(StatePath())).AsObject()
        Else
            _procs = New JsonObject()
            For Each db In _seed
                _procs(db.Key) = db.Value("procedures").DeepClone()
            Next
        End If
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim t As New Thread(Sub()
                                Try
                                    Do
                                        Dim th As New Thread(AddressOf Serve) With {.IsBackground = True}
                                        th.Start(listener.AcceptTcpClient())
                                    Loop
                                Catch ex As Exception ' the listener failed
                                End Try
                            End Sub) With {.IsBackground = True}
        t.Start()
    End Sub

    Private Shared Function StatePath() As String
        Return Path.Combine(_workDir, "sqlserver-state.json")
    End Function

    ' ---- connection and packets ----

    Private Shared Sub Serve(o As Object)
        Dim db As String = "master"
        Try
            Using client = CType(o, TcpClient), s = client.GetStream()
                Do
                    Dim type As Byte
                    Dim msg = Receive(s, type)
                    If msg Is Nothing Then Exit Do
                    Dim reply As Byte()
                    Select Case type
                        Case 18 ' PRELOGIN: VERSION 15.0.2000, ENCRYPTION = NOT_SUP
                            reply = New Byte() {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 15, 0, 7, &HD0, 0, 0, 2}
                        Case 16 ' LOGIN7: ibDatabase/cchDatabase at offset 68
                            db = Encoding.Unicode.GetString(msg, BitConverter.ToUInt16(msg, 68), 2 * BitConverter.ToUInt16(msg, 70))
                            If db = "" Then db = "master"
                            reply = Login(db)
                        Case 1, 3 ' SQL batch, RPC
                            Try
                                reply = Build(Sub(w)
                                                  If type = 3 Then
                                                      Rpc(w, db, msg)
                                                  Else
                                                      Dim skip = BitConverter.ToInt32(msg, 0) ' ALL_HEADERS
                                                      Execute(w, db, Encoding.Unicode.GetString(msg, skip, msg.Length - skip), New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase), False)
                                                  End If
                                              End Sub)
                            Catch ex As Exception
                                reply = Build(Sub(w)
                                                  Err(w, 50000, "TdsServer: " & ex.Message)
                                                  Done(w, &HFD, 2, 0)
                                              End Sub)
                            End Try
                        Case 6 ' attention
                            reply = Build(Sub(w) Done(w, &HFD, &H20, 0))
                        ' Any other packet type ends the connection without a reply, including the
                        ' transaction manager requests (type 14) that SqlClient sends for
                        ' BeginTransaction, which SQL Server answers.
                        Case Else
                            Exit Do
                    End Select
                    Send(s, reply)
                Loop
            End Using
        Catch ex As IOException ' the client went away
        Catch ex As Exception
            Console.Error.WriteLine("TdsServer: " & ex.ToString())
        End Try
    End Sub

    ''' <summary>Reads one whole message (all its packets); Nothing when the client closed.</summary>
    Private Shared Function Receive(s As Stream, ByRef type As Byte) As Byte()
        Dim ms As New MemoryStream()
        Dim h(7) As Byte
        Do
            If Not ReadAll(s, h) Then Return Nothing
            type = h(0)
            Dim body(h(2) * 256 + h(3) - 9) As Byte
            If Not ReadAll(s, body) Then Return Nothing
            ms.Write(body, 0, body.Length)
        Loop Until (h(1) And 1) = 1
        Return ms.ToArray()
    End Function

    Private Shared Function ReadAll(s As Stream, buf As Byte()) As Boolean
        Dim n = 0
        While n < buf.Length
            Dim r = s.Read(buf, n, buf.Length - n)
            If r <= 0 Then Return False
            n += r
        End While
        Return True
    End Function

    ''' <summary>Sends a tabular-result message cut into packets.</summary>
    Private Shared Sub Send(s As Stream, data As Byte())
        Dim pos = 0, id = 1
        Do
            Dim n = Math.Min(PacketSize - 8, data.Length - pos)
            Dim h As Byte() = {4, CByte(If(pos + n >= data.Length, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And 255), 0, 0, CByte(id And 255), 0}
            s.Write(h, 0, 8)
            s.Write(data, pos, n)
            pos += n
            id += 1
        Loop Until pos >= data.Length
    End Sub

    ' ---- tokens ----

    Private Shared Function Build(body As Action(Of BinaryWriter)) As Byte()
        Using ms As New MemoryStream(), w As New BinaryWriter(ms)
            body(w)
            w.Flush()
            Return ms.ToArray()
        End Using
    End Function

    Private Shared Sub BStr(w As BinaryWriter, s As String)
        w.Write(CByte(s.Length))
        w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    ''' <summary>A token with a USHORT length before its body.</summary>
    Private Shared Sub Tok(w As BinaryWriter, token As Byte, body As Action(Of BinaryWriter))
        Dim b = Build(body)
        w.Write(token)
        w.Write(CUShort(b.Length))
        w.Write(b)
    End Sub

    Private Shared Sub Done(w As BinaryWriter, token As Byte, status As Integer, count As Long)
        w.Write(token)
        w.Write(CUShort(status))
        w.Write(CUShort(0))
        w.Write(count)
    End Sub

    Private Shared Sub Err(w As BinaryWriter, number As Integer, message As String)
        Tok(w, &HAA, Sub(b)
                         b.Write(number)
                         ' Every error goes out with state 1, class 16 and the server name
                         ' PELDERO-STUB, whereas SQL Server sends each error's own state and
                         ' severity and its own server name.
                         b.Write(CByte(1)) ' state
                         b.Write(CByte(16)) ' class
                         b.Write(CUShort(message.Length))
                         b.Write(Encoding.Unicode.GetBytes(message))
                         BStr(b, "PELDERO-STUB")
                         BStr(b, "")
                         b.Write(1) ' line
                     End Sub)
    End Sub

    Private Shared Sub Env(w As BinaryWriter, type As Byte, values As Action(Of BinaryWriter))
        Tok(w, &HE3, Sub(b)
                         b.Write(type)
                         values(b)
                     End Sub)
    End Sub

    Private Shared Function Login(db As String) As Byte()
        Return Build(Sub(w)
                         Env(w, 1, Sub(b)
                                       BStr(b, db)
                                       BStr(b, "master")
                                   End Sub)
                         Env(w, 7, Sub(b)
                                       b.Write(CByte(5))
                                       b.Write(Collation)
                                       b.Write(CByte(0))
                                   End Sub)
                         Tok(w, &HAD, Sub(b)
                                          b.Write(CByte(1))
                                          b.Write(New Byte() {&H74, 0, 0, 4}) ' TDS 7.4
                                          BStr(b, "Microsoft SQL Server")
                                          b.Write(New Byte() {15, 0, 7, &HD0})
                                      End Sub)
                         Env(w, 4, Sub(b)
                                       BStr(b, PacketSize.ToString())
                                       BStr(b, PacketSize.ToString())
                                   End Sub)
                         Done(w, &HFD, 0, 0)
                     End Sub)
    End Function

    ''' <summary>
    ''' One result set. A size of 0 is an NVARCHAR(4000) column, else an INTN of that many bytes.
    ''' Ends with DONEINPROC (results only come from RPCs here).
    ''' </summary>
    Private Shared Sub Result(w As BinaryWriter, names As String(), sizes As Integer(), rows As IEnumerable(Of Object()))
        w.Write(CByte(&H81))
        w.Write(CUShort(names.Length))
        For i = 0 To names.Length - 1
            w.Write(0) ' user type
            w.Write(CUShort(1)) ' nullable
            If sizes(i) = 0 Then
                w.Write(CByte(&HE7))
                w.Write(CUShort(8000))
                w.Write(Collation)
            Else
                w.Write(CByte(&H26))
                w.Write(CByte(sizes(i)))
            End If
            BStr(w, names(i))
        Next
        Dim count = 0L
        For Each r In rows
            w.Write(CByte(&HD1))
            For i = 0 To names.Length - 1
                If r(i) Is Nothing Then
                    If sizes(i) = 0 Then w.Write(UShort.MaxValue) Else w.Write(CByte(0))
                ElseIf sizes(i) = 0 Then
                    Dim b = Encoding.Unicode.GetBytes(CStr(r(i)))
                    w.Write(CUShort(b.Length))
                    w.Write(b)
                Else
                    w.Write(CByte(sizes(i)))
                    w.Write(BitConverter.GetBytes(CLng(r(i))), 0, sizes(i))
                End If
            Next
            count += 1
        Next
        Done(w, &HFF, &H11, count)
    End Sub

    ' ---- requests ----

    Private Shared Sub Rpc(w As BinaryWriter, db As String, m As Byte())
        Dim p = BitConverter.ToInt32(m, 0) ' ALL_HEADERS
        Dim n As Integer = BitConverter.ToUInt16(m, p)
        Dim name As String
        If n = &HFFFF Then
            name = If(BitConverter.ToUInt16(m, p + 2) = 10, "sp_executesql", "sp_" & BitConverter.ToUInt16(m, p + 2))
            p += 4
        Else
            name = Encoding.Unicode.GetString(m, p + 2, 2 * n)
            p += 2 + 2 * n
        End If
        p += 2 ' option flags
        Dim names As New List(Of String), values As New List(Of Object)
        While p < m.Length AndAlso m(p) <> &H80 AndAlso m(p) <> &HFF
            names.Add(Encoding.Unicode.GetString(m, p + 1, 2 * m(p)))
            p += 2 + 2 * m(p) ' name, status flags
            values.Add(Value(m, p))
        End While
        Dim args As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        For i = 0 To names.Count - 1
            If names(i) <> "" Then args(names(i)) = values(i)
        Next
        Dim parts = NameParts(name)
        Dim proc = parts.Last()
        Dim ok = True
        If proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            Execute(w, db, CStr(values(0)), args, True)
        ElseIf proc.Equals("sp_procedure_params_100_managed", StringComparison.OrdinalIgnoreCase) Then
            ProcParams(w, If(parts.Count >= 3, parts(0), db), CStr(args("@procedure_name")))
        Else
            ok = CallProc(w, db, proc, args)
        End If
        If ok Then
            ' The return status is always 0 here, whereas SQL Server sends the value the procedure
            ' actually returned.
            w.Write(CByte(&H79)) ' RETURNSTATUS 0
            w.Write(0)
        End If
        Done(w, &HFE, If(ok, 0, 2), 0)
    End Sub

    ''' <summary>Reads one RPC parameter's TYPE_INFO and value (the types SqlClient sends).</summary>
    Private Shared Function Value(m As Byte(), ByRef p As Integer) As Object
        Dim t = m(p)
        Select Case t
            Case &H26, &H68, &H6D, &H6F, &H24 ' INTN, BITN, FLTN, DATETIMN, GUID
                Dim len = m(p + 2)
                Dim b = m.Skip(p + 3).Take(len).ToArray()
                p += 3 + len
                If len = 0 Then Return Nothing
                Select Case t
                    Case &H24 : Return New Guid(b)
                    Case &H6D : Return If(len = 4, BitConverter.ToSingle(b, 0), BitConverter.ToDouble(b, 0))
                    Case &H6F
                        If len = 4 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                        Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(BitConverter.ToUInt32(b, 4) / 0.3)
                    Case Else
                        Return If(len = 1, CLng(b(0)), If(len = 2, BitConverter.ToInt16(b, 0), If(len = 4, BitConverter.ToInt32(b, 0), BitConverter.ToInt64(b, 0))))
                End Select
            Case &HE7, &HEF, &HA7, &HAF ' NVARCHAR, NCHAR, VARCHAR, CHAR
                Dim enc = If(t >= &HE7, Encoding.Unicode, Encoding.GetEncoding("iso-8859-1"))
                Dim max = BitConverter.ToUInt16(m, p + 1)
                p += 8 ' type, max length, collation
                Dim data As New MemoryStream()
                If max = &HFFFF Then ' PLP (MAX)
                    If BitConverter.ToUInt64(m, p) = UInt64.MaxValue Then
                        p += 8
                        Return Nothing
                    End If
                    p += 8
                    Dim chunk As Integer
                    Do
                        chunk = BitConverter.ToInt32(m, p)
                        data.Write(m, p + 4, chunk)
                        p += 4 + chunk
                    Loop While chunk > 0
                Else
                    Dim len = BitConverter.ToUInt16(m, p)
                    p += 2
                    If len = &HFFFF Then Return Nothing
                    data.Write(m, p, len)
                    p += len
                End If
                Return enc.GetString(data.ToArray())
            Case Else
                ' Parameter types other than those above are refused and reported as error 50000,
                ' though SQL Server accepts them.
                Throw New NotSupportedException("parameter type 0x" & t.ToString("X2"))
        End Select
    End Function

    ''' <summary>A batch, or the statement of sp_executesql with its parameters.</summary>
    Private Shared Sub Execute(w As BinaryWriter, db As String, text As String, args As Dictionary(Of String, Object), inProc As Boolean)
        Dim clean = Regex.Replace(text, "--[^\r\n]*|/\*.*?\*/", " ", RegexOptions.Singleline)
        Dim c = CreateRx.Match(clean), d = DropRx.Match(clean)
        Dim status = 0
        SyncLock Gate
            Dim procs = DbProcs(db)
            If c.Success Then
                Dim name = NameParts(c.Groups("n").Value).Last()
                ' An existing procedure of the same name is replaced even without OR ALTER, where
                ' SQL Server refuses a plain CREATE PROCEDURE with error 2714. Only the last name
                ' part is kept, so schemas are not told apart.
                If FindKey(procs, name) IsNot Nothing Then procs.Remove(FindKey(procs, name))
                procs(name) = c.Groups("p").Value.Trim()
                Save()
            ElseIf d.Success AndAlso (d.Groups("n").Success OrElse args.ContainsKey("@spname")) Then
                Dim key = FindKey(procs, If(d.Groups("n").Success, NameParts(d.Groups("n").Value).Last(), CStr(args("@spname"))))
                If key IsNot Nothing Then
                    procs.Remove(key)
                    Save()
                End If
            Else
                File.AppendAllText(Path.Combine(_workDir, "batches-" & db & ".sql"), text & Environment.NewLine & "GO" & Environment.NewLine)
                status = &H10 ' a row count (of 0)
            End If
        End SyncLock
        If inProc Then Done(w, &HFF, status Or 1, 0) Else Done(w, &HFD, status, 0)
    End Sub

    ''' <summary>
    ''' sys.sp_procedure_params_100_managed: one row per parameter, @RETURN_VALUE first; the
    ''' columns SqlCommand.DeriveParameters reads. No rows for an unknown procedure, which
    ''' SqlClient turns into "Could not find stored procedure".
    ''' </summary>
    Private Shared Sub ProcParams(w As BinaryWriter, db As String, name As String)
        Dim rows As New List(Of Object())
        Dim decl As String = Nothing
        SyncLock Gate
            Dim key = FindKey(DbProcs(db), name)
            If key IsNot Nothing Then decl = DbProcs(db)(key).ToString()
        End SyncLock
        If decl IsNot Nothing Then
            rows.Add(New Object() {"@RETURN_VALUE", 4, CInt(System.Data.SqlDbType.Int), Nothing, 10, 0})
            For Each pm As Match In ParamRx.Matches(decl)
                Dim t = pm.Groups("t").Value.ToLowerInvariant()
                t = If(t = "numeric", "decimal", If(t = "sql_variant", "variant", If(t = "rowversion", "timestamp", t)))
                Dim type As System.Data.SqlDbType
                If Not [Enum].TryParse(t, True, type) Then type = System.Data.SqlDbType.NVarChar
                Dim l = pm.Groups("l").Value
                rows.Add(New Object() {"@" & pm.Groups("n").Value,
                                       If(Regex.IsMatch(pm.Groups("r").Value, "\bOUT(PUT)?\b", RegexOptions.IgnoreCase), 2, 1),
                                       CInt(type),
                                       If(l = "", Nothing, If(l.ToLowerInvariant() = "max", -1, CObj(CInt(Val(l))))),
                                       CInt(Val(l)), CInt(Val(pm.Groups("s").Value))})
            Next
        End If
        Result(w, {"PARAMETER_NAME", "PARAMETER_TYPE", "MANAGED_DATA_TYPE", "CHARACTER_MAXIMUM_LENGTH", "NUMERIC_PRECISION", "NUMERIC_SCALE"},
               {0, 2, 2, 4, 2, 2}, rows)
    End Sub

    ''' <summary>A stored procedure: its FOR JSON answer cut into rows of 2033 characters.</summary>
    Private Shared Function CallProc(w As BinaryWriter, db As String, name As String, args As Dictionary(Of String, Object)) As Boolean
        Dim key As String
        SyncLock Gate
            key = FindKey(DbProcs(db), name)
        End SyncLock
        If key Is Nothing Then
            Err(w, 2812, "Could not find stored procedure '" & name & "'.")
            Return False
        End If
        Dim list As New JsonArray(Rows(db, key, args).Select(Function(r) r.DeepClone()).ToArray())
        Dim text = New JsonArray(New JsonObject From {{"results", list}}).ToJsonString(JsonOut)
        Result(w, {JsonColumn}, {0}, Enumerable.Range(0, (text.Length + 2032) \ 2033).Select(Function(i) New Object() {text.Substring(i * 2033, Math.Min(2033, text.Length - i * 2033))}))
        Return True
    End Function

    ''' <summary>The rows a known kind of procedure answers; none for any other name.</summary>
    Private Shared Function Rows(db As String, proc As String, a As Dictionary(Of String, Object)) As IEnumerable(Of JsonNode)
        Dim dbKey = FindKey(_seed, db)
        Dim table = Function(t As String) As IEnumerable(Of JsonNode)
                        Dim arr = If(dbKey Is Nothing, Nothing, _seed(dbKey)("tables")?(t))
                        Return If(arr Is Nothing, New JsonNode() {}, arr.AsArray().AsEnumerable())
                    End Function
        Dim lastId = Num(a, "@LastID"), year = Num(a, "@BeforeYear"), cid = Num(a, "@CustomerID")
        Dim lastDate As Date? = Nothing
        If a.ContainsKey("@LastDate") AndAlso TypeOf a("@LastDate") Is Date Then lastDate = CDate(a("@LastDate"))
        Dim above = Function(r As JsonNode, f As String) lastId = 0 OrElse N(r, f) > lastId
        Dim after = Function(r As JsonNode) lastDate Is Nothing OrElse Date.Parse(S(r, "AddDate"), CultureInfo.InvariantCulture) > lastDate.Value
        Select Case proc.ToLowerInvariant()
            Case "peldero_sp"
                Dim ids = Str(a, "@VouchersID").Split(","c).Select(Function(x) x.Trim()).Where(Function(x) x <> "").ToList()
                Return table("Vouchers").Where(Function(r) above(r, "VoucherRef") OrElse ids.Contains(S(r, "VoucherRef"))).OrderBy(Function(r) N(r, "VoucherRef"))
            Case "peldero_spbylastdate" : Return table("Vouchers").Where(after)
            Case "peldero_subs" : Return table("SubLeds").Where(Function(r) above(r, "VoucherRef"))
            Case "peldero_subsbylastdate" : Return table("SubLeds").Where(after)
            Case "peldero_transactionsbylastdate" : Return table("Transactions").Where(after)
            Case "peldero_sums" : Return table("Sums").Where(Function(r) above(r, "CustomerID"))
            Case "peldero_updatecompanies" : Return table("Companies").Where(Function(r) above(r, "CompanyRef") AndAlso after(r))
            Case "peldero_customersp", "peldero_customersubs", "peldero_customersums"
                Dim tax = Str(a, "@TaxID")
                If tax = "0" Then tax = ""
                Dim taxed = table("Customers").Where(Function(c) tax <> "" AndAlso S(c, "TaxID") = tax).Select(Function(c) S(c, "CustomerID")).ToList()
                Dim src = If(proc.ToLowerInvariant() = "peldero_customersp", "Vouchers", If(proc.ToLowerInvariant() = "peldero_customersubs", "SubLeds", "Sums"))
                Return table(src).Where(Function(r) (cid = 0 AndAlso tax = "" OrElse N(r, "CustomerID") = cid AndAlso cid <> 0 OrElse taxed.Contains(S(r, "CustomerID"))) AndAlso
                                            above(r, "VoucherRef") AndAlso (year = 0 OrElse N(r, "Year") <= year))
            Case "peldero_checkdevice"
                Dim company = table("Companies").FirstOrDefault()
                Return {New JsonObject From {{"CompanyID", If(company Is Nothing, "", S(company, "CompanyID"))}, {"SiteID", Num(a, "@SiteID").ToString()}, {"Status", "OK"}}}
            Case Else
                Return New JsonNode() {}
        End Select
    End Function

    ' ---- helpers ----

    Private Shared Function S(r As JsonNode, f As String) As String
        Return If(r(f)?.ToString(), "")
    End Function

    Private Shared Function N(r As JsonNode, f As String) As Long
        Dim v As Long
        Long.TryParse(S(r, f), v)
        Return v
    End Function

    Private Shared Function Str(a As Dictionary(Of String, Object), name As String) As String
        Dim v As Object = Nothing
        a.TryGetValue(name, v)
        Return Convert.ToString(v, CultureInfo.InvariantCulture)
    End Function

    Private Shared Function Num(a As Dictionary(Of String, Object), name As String) As Long
        Dim v As Long
        Long.TryParse(Str(a, name), v)
        Return v
    End Function

    ''' <summary>"[srv].[db].[dbo].[name]" into its unquoted parts.</summary>
    Private Shared Function NameParts(name As String) As List(Of String)
        Return Regex.Matches(name, "\[([^\]]*)\]|""([^""]*)""|([^.\s]+)").Cast(Of Match)().Select(Function(x) x.Groups(1).Value & x.Groups(2).Value & x.Groups(3).Value).ToList()
    End Function

    Private Shared Function FindKey(o As JsonObject, name As String) As String
        Return o.Select(Function(kv) kv.Key).FirstOrDefault(Function(k) String.Equals(k, name, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>The procedures of a database (name to parameter declarations); call under Gate.</summary>
    Private Shared Function DbProcs(db As String) As JsonObject
        Dim key = FindKey(_procs, db)
        If key Is Nothing Then
            key = db
            _procs(key) = New JsonObject()
        End If
        Return _procs(key).AsObject()
    End Function

    Private Shared Sub Save()
        File.WriteAllText(StatePath(), _procs.ToJsonString(New JsonSerializerOptions With {.WriteIndented = True}))
    End Sub
End Class
