' Stand-in for Microsoft SQL Server (see Program.vb): the TDS 7.4 server. TdsServer listens on 127.0.0.1, answers the
' SQL Server Browser's UDP request, and holds the databases' files; TdsSession speaks the protocol with one client:
' pre-login (no encryption), Login7 with the one SQL login, SQL batches, RPC sp_executesql, transaction manager
' requests, attention, reset of pooled connections; results as COLMETADATA/ROW/DONE, errors as ERROR tokens.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class TdsServer
    Private ReadOnly _dataFolder As String
    Friend ReadOnly Login As String, Password As String
    Private _port As Integer
    Private ReadOnly _instance As String
    Private _listener As TcpListener
    Private _udp As UdpClient
    Private ReadOnly _sessions As New List(Of TdsSession)
    Private _nextSpid As Integer = 51

    Public Sub New(port As Integer, dataFolder As String, login As String, password As String, Optional instance As String = "FLEET")
        _port = port : _dataFolder = Path.GetFullPath(dataFolder) : Me.Login = login : Me.Password = password : _instance = instance
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return _port
        End Get
    End Property

    Public ReadOnly Property DataFolder As String
        Get
            Return _dataFolder
        End Get
    End Property

    Public Sub Start()
        Directory.CreateDirectory(_dataFolder)
        If DbFile("master") Is Nothing Then NewDatabaseFile("master")
        _listener = New TcpListener(IPAddress.Loopback, _port)
        _listener.Start()
        _port = CType(_listener.LocalEndpoint, IPEndPoint).Port
        Dim t As New Thread(AddressOf AcceptLoop) With {.IsBackground = True}
        t.Start()
        Try
            _udp = New UdpClient(New IPEndPoint(IPAddress.Loopback, 1434))
            Dim u As New Thread(AddressOf BrowserLoop) With {.IsBackground = True}
            u.Start()
        Catch ex As SocketException
            _udp = Nothing
        End Try
    End Sub

    Public Sub [Stop]()
        If _listener IsNot Nothing Then _listener.Stop()
        If _udp IsNot Nothing Then _udp.Close()
        For Each s In SessionList()
            s.Kill()
        Next
    End Sub

    ' Creates the database and runs the T-SQL script in it (batches split on lines holding only GO).
    Public Sub CreateDatabase(name As String, scriptPath As String)
        If DbFile(name) IsNot Nothing Then Throw New Exception("Database '" & name & "' already exists. Choose a different database name.")
        Directory.CreateDirectory(_dataFolder)
        NewDatabaseFile(name)
        Dim e As New SqlEngine(Me, 0)
        e.LoginDb = name
        e.Open(name)
        Try
            Dim batches = RegularExpressions.Regex.Split(File.ReadAllText(scriptPath), "^\s*GO\s*$", RegularExpressions.RegexOptions.Multiline Or RegularExpressions.RegexOptions.IgnoreCase)
            For b = 0 To batches.Length - 1
                If batches(b).Trim() = "" Then Continue For
                Try
                    e.Results.Clear()
                    e.ExecBatch(batches(b), Nothing)
                Catch ex As SqlError
                    Throw New Exception("Msg " & ex.Number & " in batch " & (b + 1) & " of " & scriptPath & ": " & ex.Message)
                End Try
            Next
        Catch
            e.Close()
            DeleteDbFiles(DbFile(name))
            Throw
        End Try
        e.Close()
    End Sub

    Public Shared Sub CreateDatabase(dataFolder As String, name As String, scriptPath As String)
        Call New TdsServer(0, dataFolder, "", "").CreateDatabase(name, scriptPath)
    End Sub

    ' ---- databases ----

    Friend Function DbFile(name As String) As String
        If Not Directory.Exists(_dataFolder) Then Return Nothing
        For Each f In Directory.GetFiles(_dataFolder, "*.sqlite")
            If String.Equals(Path.GetFileNameWithoutExtension(f), name.Trim(), StringComparison.OrdinalIgnoreCase) Then Return f
        Next
        Return Nothing
    End Function

    Friend Function DbNames() As List(Of String)
        Dim r = Directory.GetFiles(_dataFolder, "*.sqlite").Select(Function(f) Path.GetFileNameWithoutExtension(f)).
            Where(Function(n) Not n.Equals("master", StringComparison.OrdinalIgnoreCase)).OrderBy(Function(n) n, StringComparer.OrdinalIgnoreCase).ToList()
        r.Insert(0, "master")
        Return r
    End Function

    Friend Function DbId(name As String) As Integer
        Dim i = DbNames().FindIndex(Function(n) n.Equals(name, StringComparison.OrdinalIgnoreCase))
        ' Ids follow the DbNames order: master is 1, and the database at index i gets i+4, so the
        ' first other database is 5. No tempdb, model or msdb files exist here, unlike SQL Server,
        ' where those databases hold ids 2 to 4.
        Return If(i < 0, 0, If(i = 0, 1, i + 4))
    End Function

    Friend Sub NewDatabaseFile(name As String)
        If DbFile(name) IsNot Nothing Then Throw New SqlError(1801, "Database '" & name & "' already exists. Choose a different database name.")
        Using c As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Path.Combine(_dataFolder, name & ".sqlite") & ";Journal Mode=Wal")
            c.Open()
            Using cmd = c.CreateCommand()
                cmd.CommandText = "PRAGMA journal_mode = WAL"
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Function InUse(db As String, asker As SqlEngine) As Boolean
        Return SessionList().Exists(Function(s) s.Engine IsNot Nothing AndAlso s.Engine IsNot asker AndAlso
                                        String.Equals(s.Engine.CurrentDb, db, StringComparison.OrdinalIgnoreCase))
    End Function

    Friend Sub DropDatabase(db As String, asker As SqlEngine)
        Dim f = DbFile(db)
        If f Is Nothing Then Throw New SqlError(3701, "Cannot drop the database '" & db & "', because it does not exist or you do not have permission.")
        If InUse(db, asker) OrElse String.Equals(asker.CurrentDb, db, StringComparison.OrdinalIgnoreCase) Then
            Throw New SqlError(3702, "Cannot drop database """ & db & """ because it is currently in use.")
        End If
        DeleteDbFiles(f)
    End Sub

    Private Shared Sub DeleteDbFiles(f As String)
        Mono.Data.Sqlite.SqliteConnection.ClearAllPools()
        For Each x In {f, f & "-wal", f & "-shm"}
            If File.Exists(x) Then File.Delete(x)
        Next
    End Sub

    Friend Sub RestoreFile(db As String, bak As String, asker As SqlEngine)
        If InUse(db, asker) OrElse String.Equals(asker.CurrentDb, db, StringComparison.OrdinalIgnoreCase) Then
            Throw New SqlError(3101, "Exclusive access could not be obtained because the database is in use.")
        End If
        Dim f = If(DbFile(db), Path.Combine(_dataFolder, db & ".sqlite"))
        DeleteDbFiles(f)
        File.Copy(bak, f)
    End Sub

    ' A Windows path as the program builds it (C:\x\y.bak, \x\y.bak) on this machine.
    Friend Function MapPath(p As String) As String
        p = p.Trim()
        If p.Length > 1 AndAlso p(1) = ":"c Then p = p.Substring(2)
        Return p.Replace("\", "/")
    End Function

    ' ---- sessions ----

    Friend Function SessionList() As List(Of TdsSession)
        SyncLock _sessions
            Return New List(Of TdsSession)(_sessions)
        End SyncLock
    End Function

    Friend Sub Remove(s As TdsSession)
        SyncLock _sessions
            _sessions.Remove(s)
        End SyncLock
    End Sub

    Friend Sub KillSpid(spid As Integer, asker As SqlEngine)
        If spid = asker.Spid Then Throw New SqlError(6104, "Cannot use KILL to kill your own process.")
        Dim s = SessionList().Find(Function(x) x.Spid = spid)
        If s Is Nothing Then Throw New SqlError(6106, "Process ID " & spid & " is not an active process ID.")
        s.Kill()
    End Sub

    Private Sub AcceptLoop()
        While True
            Dim c As TcpClient
            Try
                c = _listener.AcceptTcpClient()
            Catch ex As Exception
                Return
            End Try
            Dim s As TdsSession
            SyncLock _sessions
                s = New TdsSession(Me, c, _nextSpid)
                _nextSpid += 1
                _sessions.Add(s)
            End SyncLock
            s.Start()
        End While
    End Sub

    ' SQL Server Browser: CLNT_BCAST_EX/CLNT_UCAST_EX (2/3), or CLNT_UCAST_INST (4) naming this server's instance
    ' (any case) -> SVR_RESP with this server's named instance and its tcp port.
    Private Sub BrowserLoop()
        While True
            Try
                Dim from As New IPEndPoint(IPAddress.Any, 0)
                Dim req = _udp.Receive(from)
                If req.Length = 0 OrElse req(0) < 2 OrElse req(0) > 4 Then Continue While
                If req(0) = 4 AndAlso Not String.Equals(Encoding.ASCII.GetString(req, 1, req.Length - 1).TrimEnd(ChrW(0)), _instance, StringComparison.OrdinalIgnoreCase) Then Continue While
                ' The version in this reply is fixed text and does not come from any installation.
                Dim text = "ServerName;" & Environment.MachineName & ";InstanceName;" & _instance & ";IsClustered;No;Version;14.0.1000.169;tcp;" & _port & ";;"
                Dim body = Encoding.ASCII.GetBytes(text)
                Dim resp(body.Length + 2) As Byte
                resp(0) = 5 : resp(1) = CByte(body.Length And 255) : resp(2) = CByte(body.Length >> 8)
                body.CopyTo(resp, 3)
                _udp.Send(resp, resp.Length, from)
            Catch ex As Exception
                Return
            End Try
        End While
    End Sub
End Class

Friend Class TdsSession
    Private ReadOnly srv As TdsServer
    Private ReadOnly client As TcpClient
    Private ns As NetworkStream
    Private thread As Thread
    Friend ReadOnly Spid As Integer
    Friend Engine As SqlEngine
    Friend UserName As String = "", HostName As String = "", AppName As String = ""
    Private packetSize As Integer = 4096
    Private tdsVersion As UInteger = &H74000004UI
    Private ReadOnly outBuf As New MemoryStream
    Private ReadOnly w As New BinaryWriter(outBuf, Encoding.Unicode)
    Private Shared ReadOnly Collation As Byte() = {&H8, &H4, &HD0, &H0, &H0}   ' Greek_CI_AS

    Sub New(server As TdsServer, c As TcpClient, id As Integer)
        srv = server : client = c : Spid = id
    End Sub

    Sub Start()
        ns = client.GetStream()
        thread = New Thread(AddressOf Run) With {.IsBackground = True}
        thread.Start()
    End Sub

    Sub Kill()
        Try
            client.Close()
        Catch ex As Exception
        End Try
        If thread IsNot Nothing AndAlso thread IsNot Threading.Thread.CurrentThread Then thread.Join(3000)
    End Sub

    Private Sub Run()
        Try
            While True
                Dim type As Byte, status As Byte
                Dim msg = ReadMessage(type, status)
                If msg Is Nothing Then Exit While
                If Engine IsNot Nothing AndAlso (status And &H18) <> 0 Then
                    Engine.Results.Clear()
                    Engine.Reset()
                End If
                Select Case type
                    Case &H12 : PreLogin()
                    Case &H10
                        If Not Login(msg) Then Exit While
                    Case &H1 : Batch(msg)
                    Case &H3 : Rpc(msg)
                    Case &HE : TransMgr(msg)
                    Case &H6
                        Done(&HFD, &H20, 0, 0)
                        Send()
                End Select
            End While
        Catch ex As IOException
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        Catch ex As ThreadAbortException
        Catch ex As Exception
            Console.Error.WriteLine("session " & Spid & ": " & ex.ToString())
        Finally
            If Engine IsNot Nothing Then Engine.Close()
            client.Close()
            srv.Remove(Me)
        End Try
    End Sub

    ' ---- packets ----

    Private Sub ReadFull(buf As Byte(), n As Integer)
        Dim got = 0
        While got < n
            Dim k = ns.Read(buf, got, n - got)
            If k <= 0 Then Throw New IOException("closed")
            got += k
        End While
    End Sub

    Private Function ReadMessage(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim all As New MemoryStream
        Dim first = True
        Dim hdr(7) As Byte
        Do
            Try
                ReadFull(hdr, 8)
            Catch ex As IOException
                If first Then Return Nothing
                Throw
            End Try
            If first Then type = hdr(0) : status = hdr(1)
            first = False
            Dim len = (CInt(hdr(2)) << 8) Or hdr(3)
            Dim body(len - 9) As Byte
            ReadFull(body, len - 8)
            all.Write(body, 0, body.Length)
            If (hdr(1) And 1) <> 0 Then Exit Do
        Loop
        Return all.ToArray()
    End Function

    Private Sub Send(Optional type As Byte = 4)
        Dim data = outBuf.ToArray()
        outBuf.SetLength(0)
        Dim max = packetSize - 8, pos = 0, id As Byte = 1
        Do
            Dim n = Math.Min(max, data.Length - pos)
            Dim last = pos + n >= data.Length
            Dim pk(n + 7) As Byte
            pk(0) = type : pk(1) = If(last, CByte(1), CByte(0))
            pk(2) = CByte((n + 8) >> 8) : pk(3) = CByte((n + 8) And 255)
            pk(4) = CByte(Spid >> 8) : pk(5) = CByte(Spid And 255) : pk(6) = id : pk(7) = 0
            Array.Copy(data, pos, pk, 8, n)
            ns.Write(pk, 0, pk.Length)
            pos += n : id = CByte((id + 1) And 255)
            If last Then Exit Do
        Loop
    End Sub

    Private Sub BVar(s As String)
        w.Write(CByte(s.Length)) : w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Private Sub UsVar(s As String)
        w.Write(CUShort(s.Length)) : w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Private Sub Done(token As Byte, status As Integer, curCmd As Integer, count As Long)
        w.Write(token) : w.Write(CUShort(status)) : w.Write(CUShort(curCmd)) : w.Write(count)
    End Sub

    Private Sub EnvChange(type As Byte, nv As String, ov As String)
        Dim len = 1 + 1 + nv.Length * 2 + 1 + ov.Length * 2
        w.Write(CByte(&HE3)) : w.Write(CUShort(len)) : w.Write(type) : BVar(nv) : BVar(ov)
    End Sub

    Private Sub EnvBytes(type As Byte, nv As Byte(), ov As Byte())
        w.Write(CByte(&HE3)) : w.Write(CUShort(3 + nv.Length + ov.Length)) : w.Write(type)
        w.Write(CByte(nv.Length)) : w.Write(nv) : w.Write(CByte(ov.Length)) : w.Write(ov)
    End Sub

    Private Sub ErrorToken(number As Integer, severity As Byte, msg As String)
        Dim server = Environment.MachineName
        Dim len = 4 + 1 + 1 + 2 + msg.Length * 2 + 1 + server.Length * 2 + 1 + 0 + 4
        w.Write(CByte(&HAA)) : w.Write(CUShort(len)) : w.Write(number) : w.Write(CByte(1)) : w.Write(severity)
        UsVar(msg) : BVar(server) : BVar("") : w.Write(1)
    End Sub

    ' ---- requests ----

    Private Sub PreLogin()
        ' VERSION, ENCRYPTION (not supported), INSTOPT, MARS (off)
        Dim hdr = 4 * 5 + 1
        Dim opts = {New Byte() {0, 6}, New Byte() {1, 1}, New Byte() {2, 1}, New Byte() {4, 1}}
        Dim off = hdr
        For Each o In opts
            w.Write(o(0)) : w.Write(CByte(off >> 8)) : w.Write(CByte(off And 255)) : w.Write(CByte(0)) : w.Write(o(1))
            off += o(1)
        Next
        w.Write(CByte(&HFF))
        w.Write(New Byte() {14, 0, 3, &HE8, 0, 0})
        ' Encryption is answered as not supported whatever the client asked for, so the login
        ' travels unencrypted. SQL Server normally offers encryption, and a client that demands it
        ' cannot connect to this stub.
        w.Write(CByte(2)) : w.Write(CByte(0)) : w.Write(CByte(0))
        Send()
    End Sub

    Private Shared Function U16(p As Byte(), i As Integer) As Integer
        Return p(i) Or (CInt(p(i + 1)) << 8)
    End Function

    Private Function Login(p As Byte()) As Boolean
        tdsVersion = BitConverter.ToUInt32(p, 4)
        packetSize = Math.Max(512, Math.Min(32767, BitConverter.ToInt32(p, 8)))
        Dim str = Function(o As Integer) Encoding.Unicode.GetString(p, U16(p, o), U16(p, o + 2) * 2)
        HostName = str(36) : UserName = str(40) : AppName = str(48)
        Dim pw(U16(p, 46) * 2 - 1) As Byte
        Array.Copy(p, U16(p, 44), pw, 0, pw.Length)
        For i = 0 To pw.Length - 1
            Dim b = pw(i) Xor &HA5
            pw(i) = CByte(((b And &HF) << 4) Or (b >> 4))
        Next
        Dim password = Encoding.Unicode.GetString(pw)
        Dim db = str(68)
        ' Integrated (Windows) login is always refused with 18452. Only the one SQL login given to
        ' the constructor is accepted, unlike SQL Server, which keeps many logins.
        If (p(25) And &H80) <> 0 Then
            ErrorToken(18452, 14, "Login failed. The login is from an untrusted domain and cannot be used with Windows authentication.")
            Done(&HFD, 2, 0, 0) : Send() : Return False
        End If
        If Not String.Equals(UserName, srv.Login, StringComparison.OrdinalIgnoreCase) OrElse password <> srv.Password Then
            ErrorToken(18456, 14, "Login failed for user '" & UserName & "'.")
            Done(&HFD, 2, 0, 0) : Send() : Return False
        End If
        If db = "" Then db = "master"
        Dim e As New SqlEngine(srv, Spid)
        Try
            e.Open(db)
        Catch ex As SqlError
            ErrorToken(4060, 11, "Cannot open database """ & db & """ requested by the login. The login failed.")
            ErrorToken(18456, 14, "Login failed for user '" & UserName & "'.")
            Done(&HFD, 2, 0, 0) : Send() : Return False
        End Try
        e.LoginDb = e.CurrentDb
        Engine = e
        EnvChange(1, e.CurrentDb, "master")
        EnvBytes(7, Collation, New Byte() {})
        EnvChange(2, "us_english", "")
        EnvChange(4, packetSize.ToString(), packetSize.ToString())
        Dim prog = "Microsoft SQL Server"
        w.Write(CByte(&HAD)) : w.Write(CUShort(1 + 4 + 1 + prog.Length * 2 + 4))
        w.Write(CByte(1))
        w.Write(CByte(tdsVersion >> 24)) : w.Write(CByte((tdsVersion >> 16) And 255)) : w.Write(CByte((tdsVersion >> 8) And 255)) : w.Write(CByte(tdsVersion And 255))
        BVar(prog)
        w.Write(New Byte() {14, 0, 3, &HE8})
        Done(&HFD, 0, 0, 0)
        Send()
        Return True
    End Function

    Private Shared Function SkipHeaders(p As Byte()) As Integer
        Return BitConverter.ToInt32(p, 0)
    End Function

    Private Sub Batch(p As Byte())
        Dim off = SkipHeaders(p)
        Dim sql = Encoding.Unicode.GetString(p, off, p.Length - off)
        Execute(sql, Nothing, False)
    End Sub

    Private Sub Rpc(p As Byte())
        Dim i = SkipHeaders(p)
        Dim nameLen = U16(p, i) : i += 2
        Dim proc As String
        If nameLen = &HFFFF Then
            proc = If(U16(p, i) = 10, "sp_executesql", "proc#" & U16(p, i)) : i += 2
        Else
            proc = Encoding.Unicode.GetString(p, i, nameLen * 2) : i += nameLen * 2
        End If
        i += 2 ' option flags
        Dim vals As New List(Of KeyValuePair(Of String, Object))
        While i < p.Length AndAlso p(i) <> &HFF AndAlso p(i) <> &H80
            Dim nl = p(i)
            Dim pname = Encoding.Unicode.GetString(p, i + 1, nl * 2)
            i += 1 + nl * 2 + 1
            vals.Add(New KeyValuePair(Of String, Object)(pname, ReadValue(p, i)))
        End While
        ' Only sp_executesql runs. Any other procedure name or procedure id gives 2812 here, where
        ' SQL Server would run it.
        If Not proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            Engine.Results.Clear()
            ErrorToken(2812, 16, "Could not find stored procedure '" & proc & "'.")
            Done(&HFE, 2, 0, 0) : Send() : Return
        End If
        Dim args As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        ' Values start at the third parameter. The first is the statement, and the second, the
        ' parameter declaration list, is skipped, so declared types are never checked or applied
        ' as SQL Server would.
        For k = 2 To vals.Count - 1
            args(vals(k).Key) = vals(k).Value
        Next
        Execute(CStr(vals(0).Value), args, True)
    End Sub

    Private Sub TransMgr(p As Byte())
        Dim i = SkipHeaders(p)
        Dim req = U16(p, i)
        Engine.Results.Clear()
        Try
            Select Case req
                Case 5 : If Not Engine.InTran Then Engine.Begin()
                Case 7, 8
                    Dim nl = p(i + 2)
                    Dim again = i + 3 + nl * 2 < p.Length AndAlso (p(i + 3 + nl * 2) And 1) <> 0
                    If Engine.InTran Then
                        If req = 7 Then Engine.Commit() Else Engine.Rollback()
                    End If
                    If again Then Engine.Begin()
                ' Any transaction manager request other than begin, commit and rollback ends in
                ' 8509, where SQL Server carries it out.
                Case Else
                    Throw New SqlError(8509, "Transaction request not supported.")
            End Select
            WriteResults(False)
            Done(&HFD, 0, 0, 0)
        Catch ex As SqlError
            ErrorToken(ex.Number, ex.Severity, ex.Message)
            Done(&HFD, 2, 0, 0)
        Catch ex As Mono.Data.Sqlite.SqliteException
            ErrorToken(3902, 16, ex.Message)
            Done(&HFD, 2, 0, 0)
        End Try
        Send()
    End Sub

    Private Sub Execute(sql As String, args As Dictionary(Of String, Object), rpc As Boolean)
        Dim err As SqlError = Nothing
        Dim pending = New List(Of StmtResult)(Engine.Results)
        Engine.Results.Clear()
        Try
            Engine.ExecBatch(sql, args)
        Catch ex As SqlError
            err = ex
        Catch ex As Mono.Data.Sqlite.SqliteException
            err = New SqlError(8180, ex.Message)
        End Try
        Engine.Results.InsertRange(0, pending)
        WriteResults(rpc)
        If err IsNot Nothing Then ErrorToken(err.Number, err.Severity, err.Message)
        Dim st = If(err IsNot Nothing, 2, 0)
        If rpc Then
            w.Write(CByte(&H79)) : w.Write(If(err Is Nothing, 0, 1))
            Done(&HFE, st, 0, 0)
        Else
            Done(&HFD, st, 0, 0)
        End If
        Send()
    End Sub

    Private Sub WriteResults(rpc As Boolean)
        For Each r In Engine.Results
            If r.EnvType = 1 Then
                EnvChange(1, CStr(r.EnvNew), CStr(r.EnvOld))
            ElseIf r.EnvType = 8 Then
                EnvBytes(8, BitConverter.GetBytes(CLng(r.EnvNew)), New Byte() {})
            ElseIf r.EnvType > 8 Then
                EnvBytes(CByte(r.EnvType), New Byte() {}, BitConverter.GetBytes(CLng(r.EnvOld)))
            ElseIf r.Cols IsNot Nothing Then
                ColMetadata(r.Cols)
                For Each row In r.Rows
                    w.Write(CByte(&HD1))
                    For j = 0 To r.Cols.Count - 1
                        WriteValue(r.Cols(j), row(j))
                    Next
                Next
                Done(If(rpc, CByte(&HFF), CByte(&HFD)), &H11, r.CurCmd, r.Rows.Count)
            ElseIf r.Count >= 0 Then
                Done(If(rpc, CByte(&HFF), CByte(&HFD)), &H11, r.CurCmd, r.Count)
            End If
        Next
        Engine.Results.Clear()
    End Sub

    ' ---- values ----

    Private Sub ColMetadata(cols As List(Of ColInfo))
        w.Write(CByte(&H81)) : w.Write(CUShort(cols.Count))
        For Each c In cols
            ' Every column is reported as nullable, with user type 0 and no table or key
            ' information, whatever its real definition is in the database.
            w.Write(0) : w.Write(CUShort(1))
            Select Case c.Kind
                Case ColKind.Int : w.Write(CByte(&H26)) : w.Write(CByte(4))
                Case ColKind.BigInt : w.Write(CByte(&H26)) : w.Write(CByte(8))
                Case ColKind.SmallInt : w.Write(CByte(&H26)) : w.Write(CByte(2))
                Case ColKind.TinyInt : w.Write(CByte(&H26)) : w.Write(CByte(1))
                Case ColKind.Bit : w.Write(CByte(&H68)) : w.Write(CByte(1))
                Case ColKind.Dec : w.Write(CByte(&H6A)) : w.Write(CByte(DecLen(c.Prec))) : w.Write(c.Prec) : w.Write(c.Scale)
                Case ColKind.Money : w.Write(CByte(&H6E)) : w.Write(CByte(8))
                Case ColKind.Real : w.Write(CByte(&H6D)) : w.Write(CByte(4))
                Case ColKind.Float : w.Write(CByte(&H6D)) : w.Write(CByte(8))
                Case ColKind.DateTime : w.Write(CByte(&H6F)) : w.Write(CByte(8))
                Case ColKind.NVarChar : w.Write(CByte(&HE7)) : w.Write(CUShort(c.Len * 2)) : w.Write(Collation)
                Case ColKind.NVarMax : w.Write(CByte(&HE7)) : w.Write(CUShort(&HFFFF)) : w.Write(Collation)
            End Select
            BVar(c.Name)
        Next
    End Sub

    Private Shared Function DecLen(prec As Integer) As Integer
        Return If(prec <= 9, 5, If(prec <= 19, 9, If(prec <= 28, 13, 17)))
    End Function

    Private Sub WriteValue(c As ColInfo, v As Object)
        Dim isNull = v Is Nothing OrElse v Is DBNull.Value
        Dim num As Object = Nothing
        If Not isNull AndAlso c.Kind < ColKind.DateTime Then
            If TypeOf v Is Boolean Then v = If(CBool(v), 1L, 0L)
            If TypeOf v Is DateTime Then v = DtText(CDate(v))
            num = ToNum(v)
            ' A value that ToNum gives back as text is sent as NULL. SQL Server would fail the
            ' conversion with an error instead.
            If TypeOf num Is String Then isNull = True
        End If
        Dim dt As DateTime
        ' Likewise, a datetime that ParseDt cannot read becomes NULL rather than a conversion
        ' error.
        If Not isNull AndAlso c.Kind = ColKind.DateTime AndAlso Not ParseDt(v, dt) Then isNull = True
        Select Case c.Kind
            Case ColKind.Int, ColKind.BigInt, ColKind.SmallInt, ColKind.TinyInt
                Dim size = If(c.Kind = ColKind.Int, 4, If(c.Kind = ColKind.BigInt, 8, If(c.Kind = ColKind.SmallInt, 2, 1)))
                If isNull Then w.Write(CByte(0)) : Return
                Dim l = CLng(Math.Truncate(Convert.ToDouble(num)))
                If TypeOf num Is Long Then l = CLng(num)
                w.Write(CByte(size))
                Select Case size
                    Case 4 : w.Write(CInt(l))
                    Case 8 : w.Write(l)
                    Case 2 : w.Write(CShort(l))
                    Case 1 : w.Write(CByte(l And 255))
                End Select
            Case ColKind.Bit
                If isNull Then w.Write(CByte(0)) : Return
                w.Write(CByte(1)) : w.Write(If(Convert.ToDouble(num) <> 0, CByte(1), CByte(0)))
            Case ColKind.Dec
                Dim n = DecLen(c.Prec)
                If isNull Then w.Write(CByte(0)) : Return
                Dim d = Math.Round(Convert.ToDecimal(num), c.Scale, MidpointRounding.AwayFromZero)
                Dim m = Decimal.Truncate(Math.Abs(d) * CDec(Math.Pow(10, c.Scale)))
                Dim bits = Decimal.GetBits(m)
                w.Write(CByte(n)) : w.Write(If(d >= 0, CByte(1), CByte(0)))
                Dim mag = New Byte(15) {}
                BitConverter.GetBytes(bits(0)).CopyTo(mag, 0) : BitConverter.GetBytes(bits(1)).CopyTo(mag, 4) : BitConverter.GetBytes(bits(2)).CopyTo(mag, 8)
                w.Write(mag, 0, n - 1)
            Case ColKind.Money
                If isNull Then w.Write(CByte(0)) : Return
                Dim l = CLng(Math.Round(Convert.ToDecimal(num) * 10000D))
                w.Write(CByte(8)) : w.Write(CInt(l >> 32)) : w.Write(CUInt(l And &HFFFFFFFFL))
            Case ColKind.Real
                If isNull Then w.Write(CByte(0)) : Return
                w.Write(CByte(4)) : w.Write(Convert.ToSingle(num))
            Case ColKind.Float
                If isNull Then w.Write(CByte(0)) : Return
                w.Write(CByte(8)) : w.Write(Convert.ToDouble(num))
            Case ColKind.DateTime
                If isNull Then w.Write(CByte(0)) : Return
                Dim days = CInt((dt.Date - New DateTime(1900, 1, 1)).TotalDays)
                Dim ticks = CLng(Math.Round(dt.TimeOfDay.TotalMilliseconds * 0.3))
                ' A time whose ticks round to a whole day (86,400,000 ms × 0.3 = 25,920,000), such
                ' as 23:59:59.999, is held at the last tick of the same day. SQL Server rounds
                ' 23:59:59.999 up to midnight of the next day.
                If ticks >= 25920000 Then ticks = 25919999
                w.Write(CByte(8)) : w.Write(days) : w.Write(CUInt(ticks))
            Case ColKind.NVarChar
                If isNull Then w.Write(CUShort(&HFFFF)) : Return
                Dim s = CStr(ToText(v))
                If s.Length > 4000 Then s = s.Substring(0, 4000)
                w.Write(CUShort(s.Length * 2)) : w.Write(Encoding.Unicode.GetBytes(s))
            Case ColKind.NVarMax
                If isNull Then w.Write(&HFFFFFFFFFFFFFFFFUL) : Return
                Dim b = Encoding.Unicode.GetBytes(CStr(ToText(v)))
                w.Write(CULng(b.Length))
                If b.Length > 0 Then w.Write(b.Length) : w.Write(b)
                w.Write(0)
        End Select
    End Sub

    Private Shared Function Enc(coll As Byte()) As Encoding
        Dim lcid = coll(0) Or (CInt(coll(1)) << 8) Or ((CInt(coll(2)) And &HF) << 16)
        Try
            Return Encoding.GetEncoding(If(lcid = 0, 1253, Globalization.CultureInfo.GetCultureInfo(lcid).TextInfo.ANSICodePage))
        Catch ex As Exception
            Return Encoding.GetEncoding(1253)
        End Try
    End Function

    ' One RPC parameter's TYPE_INFO and value.
    Private Shared Function ReadValue(p As Byte(), ByRef i As Integer) As Object
        Dim t = p(i) : i += 1
        Select Case t
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24
                i += 1
                Dim n = p(i) : i += 1
                If n = 0 Then Return DBNull.Value
                Dim st = i
                i += n
                Select Case t
                    Case &H26 : Return If(n = 1, CLng(p(st)), If(n = 2, CLng(BitConverter.ToInt16(p, st)), If(n = 4, CLng(BitConverter.ToInt32(p, st)), BitConverter.ToInt64(p, st))))
                    Case &H68 : Return p(st) <> 0
                    Case &H6D : Return If(n = 4, CDbl(BitConverter.ToSingle(p, st)), BitConverter.ToDouble(p, st))
                    Case &H6E
                        If n = 4 Then Return BitConverter.ToInt32(p, st) / 10000D
                        Return ((CLng(BitConverter.ToInt32(p, st)) << 32) Or BitConverter.ToUInt32(p, st + 4)) / 10000D
                    Case &H6F
                        If n = 4 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(p, st)).AddMinutes(BitConverter.ToUInt16(p, st + 2))
                        Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(p, st)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(p, st + 4) / 0.3))
                    Case Else : Dim g(15) As Byte : Array.Copy(p, st, g, 0, 16) : Return New Guid(g)
                End Select
            Case &H6A, &H6C
                Dim scale = p(i + 2) : i += 3
                Dim n = p(i) : i += 1
                If n = 0 Then Return DBNull.Value
                Dim neg = p(i) = 0
                Dim mag(15) As Byte
                Array.Copy(p, i + 1, mag, 0, n - 1)
                i += n
                Return New Decimal(BitConverter.ToInt32(mag, 0), BitConverter.ToInt32(mag, 4), BitConverter.ToInt32(mag, 8), neg, scale)
            Case &HE7, &HA7, &HEF, &HAF, &HA5, &HAD
                Dim max = U16(p, i) : i += 2
                Dim coll(4) As Byte
                If t <> &HA5 AndAlso t <> &HAD Then Array.Copy(p, i, coll, 0, 5) : i += 5
                Dim data As Byte()
                If max = &HFFFF Then
                    Dim total = BitConverter.ToUInt64(p, i) : i += 8
                    If total = &HFFFFFFFFFFFFFFFFUL Then Return DBNull.Value
                    Dim ms As New MemoryStream
                    Do
                        Dim cl = BitConverter.ToInt32(p, i) : i += 4
                        If cl = 0 Then Exit Do
                        ms.Write(p, i, cl) : i += cl
                    Loop
                    data = ms.ToArray()
                Else
                    Dim n = U16(p, i) : i += 2
                    If n = &HFFFF Then Return DBNull.Value
                    data = New Byte(n - 1) {}
                    Array.Copy(p, i, data, 0, n) : i += n
                End If
                If t = &HE7 OrElse t = &HEF Then Return Encoding.Unicode.GetString(data)
                If t = &HA7 OrElse t = &HAF Then Return Enc(coll).GetString(data)
                Return data
            Case &H63, &H23, &H22
                i += 4
                Dim coll(4) As Byte
                If t <> &H22 Then Array.Copy(p, i, coll, 0, 5) : i += 5
                Dim n = BitConverter.ToInt32(p, i) : i += 4
                If n = -1 Then Return DBNull.Value
                Dim data(n - 1) As Byte
                Array.Copy(p, i, data, 0, n) : i += n
                If t = &H63 Then Return Encoding.Unicode.GetString(data)
                If t = &H23 Then Return Enc(coll).GetString(data)
                Return data
            Case &H30 : i += 1 : Return CLng(p(i - 1))
            Case &H32 : i += 1 : Return p(i - 1) <> 0
            Case &H34 : i += 2 : Return CLng(BitConverter.ToInt16(p, i - 2))
            Case &H38 : i += 4 : Return CLng(BitConverter.ToInt32(p, i - 4))
            Case &H7F : i += 8 : Return BitConverter.ToInt64(p, i - 8)
            Case &H3B : i += 4 : Return CDbl(BitConverter.ToSingle(p, i - 4))
            Case &H3E : i += 8 : Return BitConverter.ToDouble(p, i - 8)
        End Select
        ' Date, time, datetime2, datetimeoffset, xml and table-valued parameters are not read and
        ' end here with 8009, where SQL Server accepts them.
        Throw New SqlError(8009, "The incoming TDS RPC parameter type 0x" & t.ToString("X2") & " is not supported.")
    End Function
End Class
