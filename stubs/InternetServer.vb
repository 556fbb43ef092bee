' Stand-in for the maker's internet server (the web service PeldeRo calls at its "api" and "Demo"
' base URLs), which can't be had. An HttpListener on 127.0.0.1 serves both /api/ and /demo/:
' Getmachinedata (from data/machines.json, read on each request), hellopeldero, the Update*
' endpoints (rows kept in workDir/received-<endpoint>.jsonl and echoed back, vouchers with a Mark),
' ReadListSPs/ReadSPs (from data/procedures/*.sql) and any command WS endpoint (kept, "1").
' The v and p fields are Base64(UTF-8(AES_Encrypt(text))), as src/clsLic.vb and Cryptography.vb.
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text.Json.Nodes
Imports System.Text.RegularExpressions

''' <summary>
''' Handle takes the endpoint name from the last path segment and merges query fields and, for a
''' POST, body fields into one case-insensitive map, with body values winning. It passes that map to
''' Dispatch; any exception Dispatch throws becomes a status "0" answer, and a Nothing result
''' becomes a 404. Every reply has the status, message and results shape that Answer builds.
''' machines.json is read again on each lookup, so edits to it take effect at once. A POST to a name
''' that Dispatch does not match and echoFields does not list is kept as it came. A POST to an
''' Update endpoint checks the machine and serial, keeps the decoded rows and echoes chosen fields
''' of each row, adding a SHA-1-based Mark to vouchers that have a customer.
''' </summary>
Public Class InternetServer
    Private Shared dataDir, workDir As String
    Private Shared ReadOnly fileLock As New Object()
    Private Shared ReadOnly caseless As New JsonNodeOptions With {.PropertyNameCaseInsensitive = True}

    ' Fields echoed back per Update endpoint (AddDate is added when the row has one).
    Private Shared ReadOnly echoFields As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase) From {
        {"UpdateVoucher", {"CompanyID", "CustomerID", "VoucherID", "VoucherRef", "VoucherNo"}},
        {"UpdateSubsidiaryLedger", {"CompanyID", "CustomerID", "VoucherID", "VoucherRef"}},
        {"UpdateTransaction", {"CompanyID", "CustomerID", "VoucherID", "VoucherRef"}},
        {"UpdateSubsidiaryLedgerSums", {"CompanyID", "CustomerID", "VoucherID", "VoucherRef"}},
        {"UpdateCompanies", {"CompanyID", "CompanyRef", "CompanyName", "TAXID"}}}

    Public Shared Sub Start(port As Integer, dataDir As String, workDir As String)
        InternetServer.dataDir = dataDir
        InternetServer.workDir = workDir
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/api/")
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/demo/")
        Program.Serve(listener, AddressOf Handle)
    End Sub

    Private Shared Sub Handle(ctx As HttpListenerContext)
        Dim code = 200, reply As JsonObject
        Try
            Dim req = ctx.Request
            Dim name = req.Url.AbsolutePath.TrimEnd("/"c)
            name = name.Substring(name.LastIndexOf("/"c) + 1)
            Dim f = ParseForm(req.Url.Query.TrimStart("?"c))
            If req.HttpMethod = "POST" Then
                Using sr As New StreamReader(req.InputStream, Encoding.UTF8)
                    For Each kv In ParseForm(sr.ReadToEnd()) : f(kv.Key) = kv.Value : Next
                End Using
            End If
            Try
                reply = Dispatch(name, req.HttpMethod, f)
            Catch ex As Exception
                reply = Answer("0", name & ": " & ex.Message, New JsonArray())
            End Try
            If reply Is Nothing Then code = 404 : reply = Answer("0", "no such endpoint: " & name, New JsonArray())
            Dim bytes = Encoding.UTF8.GetBytes(reply.ToJsonString())
            ctx.Response.StatusCode = code
            ctx.Response.ContentType = "application/json; charset=utf-8"
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        Catch
        Finally
            ctx.Response.Close()
        End Try
    End Sub

    ' The program does not URL-encode its values, so '+' stays '+' (never a space).
    Private Shared Function ParseForm(text As String) As Dictionary(Of String, String)
        Dim f As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each part In text.Split("&"c)
            Dim i = part.IndexOf("="c)
            If i > 0 Then f(part.Substring(0, i)) = Uri.UnescapeDataString(part.Substring(i + 1))
        Next
        Return f
    End Function

    Private Shared Function Dispatch(name As String, method As String, f As Dictionary(Of String, String)) As JsonObject
        Dim fv = Function(k As String) If(f.ContainsKey(k), f(k), "")
        Select Case name.ToLowerInvariant()
            Case "getmachinedata"
                Dim machine = FindMachine(fv("m"))
                If machine Is Nothing Then Return Answer("0", "unknown machine: " & fv("m"), New JsonArray())
                Return Answer("1", "", New JsonArray(machine.DeepClone()))
            Case "hellopeldero"
                Dim err = CheckMachine(fv("m"), fv("s"))
                If err = "" AndAlso Not FindMachine(fv("m"))("MachineCompanies").AsArray().Any(Function(mc) mc("CompanyID").ToString() = fv("c")) Then
                    err = "company " & fv("c") & " is not served by machine " & fv("m")
                End If
                Return If(err = "", Answer("1", "connected", New JsonArray()), Answer("0", err, New JsonArray()))
            Case "readlistsps", "readsps"
                If Decode(fv("p")) <> Now.ToString("yyyyMMdd") & "YOUR_SECRET" Then Return Answer("0", "refused", New JsonArray())
                Dim dir = Path.Combine(dataDir, "procedures")
                Dim names = If(Directory.Exists(dir), Directory.GetFiles(dir, "*.sql").Select(Function(p) Path.GetFileNameWithoutExtension(p)).OrderBy(Function(n) n).ToList(), New List(Of String))
                Dim wanted = Decode(fv("v"))
                If name.ToLowerInvariant() = "readlistsps" Then
                    Dim pattern = "^" & Regex.Escape(wanted).Replace("%", ".*").Replace("_", ".") & "$"
                    Dim found = names.Where(Function(n) Regex.IsMatch(n, pattern, RegexOptions.IgnoreCase)).ToList()
                    Return Answer("1", found.Count & " procedure(s)", Encode(String.Join("|", found)))
                End If
                Dim hit = names.FirstOrDefault(Function(n) String.Equals(n, wanted, StringComparison.OrdinalIgnoreCase))
                If hit Is Nothing Then Return Answer("0", "unknown procedure: " & wanted, New JsonArray())
                Return Answer("1", hit, Encode(File.ReadAllText(Path.Combine(dir, hit & ".sql"))))
        End Select
        If method <> "POST" Then Return Nothing
        If Not echoFields.ContainsKey(name) Then
            ' A command's own WS endpoint: keep what came, decoded.
            Dim kept As New JsonObject()
            For Each kv In f
                kept(kv.Key) = If(kv.Key.ToLowerInvariant() = "v", ParseOrText(Decode(kv.Value)), JsonValue.Create(kv.Value))
            Next
            Keep(name, kept)
            Return Answer("1", "received", New JsonArray())
        End If
        Dim bad = CheckMachine(fv("m"), fv("s"))
        If bad <> "" Then Return Answer("0", bad, New JsonArray())
        Dim rows = JsonNode.Parse(Decode(fv("v")), caseless)("results").AsArray()
        Keep(name, New JsonObject From {{"machine", fv("m")}, {"company", fv("c")}, {"send", fv("send")}, {"rows", rows.DeepClone()}})
        Dim echoed As New JsonArray()
        For Each row In rows
            Dim o As New JsonObject()
            For Each k In echoFields(name) : o(k) = Text(row, k) : Next
            If o("CompanyID").ToString() = "" Then o("CompanyID") = fv("c")
            If name.ToLowerInvariant() = "updatevoucher" Then
                Dim ok = Text(row, "CustomerID") <> "" AndAlso Text(row, "CustomerID") <> "0"
                o("Mark") = If(ok, MarkFor(o("CompanyID").ToString(), o("VoucherRef").ToString()), "")
                o("ReturnError") = If(ok, "", "no customer")
            End If
            If Text(row, "AddDate") <> "" Then o("AddDate") = Text(row, "AddDate")
            echoed.Add(o)
        Next
        Return Answer("1", echoed.Count & " row(s) taken", echoed)
    End Function

    Private Shared Function Answer(status As String, message As String, results As JsonNode) As JsonObject
        Return New JsonObject From {{"status", status}, {"message", message}, {"results", results}}
    End Function

    ' machines.json: a JSON array of machine objects, shaped as the program's result class.
    Private Shared Function FindMachine(m As String) As JsonNode
        Dim all = JsonNode.Parse(File.ReadAllText(Path.Combine(dataDir, "machines.json"))).AsArray()
        Return all.FirstOrDefault(Function(x) String.Equals(x("MachineID").ToString(), m.Trim(), StringComparison.OrdinalIgnoreCase))
    End Function

    Private Shared Function CheckMachine(m As String, s As String) As String
        Dim machine = FindMachine(m)
        If machine Is Nothing Then Return "unknown machine: " & m
        If machine("SerialNo").ToString() <> s Then Return "serial " & s & " does not match machine " & m
        Return ""
    End Function

    Private Shared Function Text(row As JsonNode, key As String) As String
        Dim n = row(key)
        Return If(n Is Nothing, "", n.ToString())
    End Function

    Private Shared Function MarkFor(company As String, voucherRef As String) As String
        Using sha = SHA1.Create()
            Dim h = sha.ComputeHash(Encoding.UTF8.GetBytes(company & "|" & voucherRef))
            Return "MK" & BitConverter.ToString(h, 0, 5).Replace("-", "")
        End Using
    End Function

    Private Shared Function Decode(v As String) As String
        Return Cryptography.AES_Decrypt(Encoding.UTF8.GetString(Convert.FromBase64String(v)))
    End Function

    Private Shared Function Encode(plain As String) As JsonNode
        Return JsonValue.Create(Convert.ToBase64String(Encoding.UTF8.GetBytes(Cryptography.AES_Encrypt(plain))))
    End Function

    Private Shared Function ParseOrText(s As String) As JsonNode
        Try
            Return JsonNode.Parse(s)
        Catch
            Return JsonValue.Create(s)
        End Try
    End Function

    ' One line per request in workDir/received-<endpoint>.jsonl.
    Private Shared Sub Keep(name As String, entry As JsonObject)
        entry("time") = DateTime.Now.ToString("s")
        SyncLock fileLock
            File.AppendAllText(Path.Combine(workDir, "received-" & name & ".jsonl"), entry.ToJsonString() & vbLf)
        End SyncLock
    End Sub
End Class
