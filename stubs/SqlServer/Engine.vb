' Stand-in for Microsoft SQL Server (see Program.vb): one session's database work. Runs a T-SQL batch statement by
' statement on the session's SQLite connection: control flow, variables, queries (buffered), DML with row counts
' and @@IDENTITY, DDL, USE, EXEC('...'), KILL, BACKUP/RESTORE DATABASE, transactions.
Imports System.IO
Imports Mono.Data.Sqlite

Friend Class SqlError
    Inherits Exception
    Public ReadOnly Number As Integer, Severity As Byte
    Sub New(number As Integer, message As String, Optional severity As Byte = 16)
        MyBase.New(message)
        Me.Number = number : Me.Severity = severity
    End Sub
End Class

Friend Class Var
    Public Type As String
    Public Value As Object = DBNull.Value
End Class

Friend Enum ColKind
    Int
    BigInt
    SmallInt
    TinyInt
    Bit
    Dec
    Money
    Real
    Float
    DateTime
    NVarChar
    NVarMax
End Enum

Friend Class ColInfo
    Public Name As String
    Public Kind As ColKind
    Public Prec As Byte = 18, Scale As Byte = 0
    Public Len As Integer = 4000
End Class

Friend Class StmtResult
    Public Cols As List(Of ColInfo)       ' a result set when set
    Public Rows As List(Of Object())
    Public Count As Long = -1              ' rows affected (DML) when >= 0
    Public CurCmd As Integer
    Public EnvType As Integer              ' an ENVCHANGE when > 0 (1 database, 8/9/10 transaction)
    Public EnvNew, EnvOld As Object
End Class

Partial Friend Class SqlEngine
    Private ReadOnly srv As TdsServer
    Friend ReadOnly Spid As Integer
    Friend LoginDb As String, CurrentDb As String
    Friend Conn As SqliteConnection
    Friend LastIdentity As Object = DBNull.Value
    Friend InTran As Boolean
    Friend TranId As Long
    Friend Results As New List(Of StmtResult)
    Private Vars As New Dictionary(Of String, Var)(StringComparer.OrdinalIgnoreCase)
    Private LastRowCount As Long

    Shared Sub New()
        Tsql.Register()
    End Sub

    Sub New(server As TdsServer, spid As Integer)
        srv = server : Me.Spid = spid
    End Sub

    Friend Sub Open(db As String)
        Dim f = srv.DbFile(db)
        If f Is Nothing Then Throw New SqlError(911, "Database '" & db & "' does not exist. Make sure that the name is entered correctly.")
        If Conn IsNot Nothing Then Conn.Dispose()
        Conn = New SqliteConnection("Data Source=" & f & ";Journal Mode=Wal")
        Conn.Open()
        CurrentDb = Path.GetFileNameWithoutExtension(f)
        InTran = False
        Run("PRAGMA busy_timeout = 10000")
        Run("PRAGMA foreign_keys = ON")
        Run("CREATE TEMP TABLE sysobjects (id int, name nvarchar(128) COLLATE GREEK_CI_AS, xtype nvarchar(2), type nvarchar(2), parent_obj int, uid int, crdate datetime)")
        Run("CREATE TEMP TABLE sysindexes (id int, indid smallint, name nvarchar(128) COLLATE GREEK_CI_AS)")
        Run("CREATE TEMP TABLE sysdatabases (dbid smallint, name nvarchar(128) COLLATE GREEK_CI_AS, filename nvarchar(260), crdate datetime)")
        Run("CREATE TEMP TABLE sysprocesses (spid smallint, dbid smallint, loginame nvarchar(128), hostname nvarchar(128), program_name nvarchar(128), status nvarchar(30), cmd nvarchar(16))")
    End Sub

    Friend Sub Close()
        If Conn IsNot Nothing Then Conn.Dispose() : Conn = Nothing
    End Sub

    ' The reset of a pooled connection: back to the login database, no open transaction.
    Friend Sub Reset()
        If InTran Then
            Try
                Run("ROLLBACK")
            Catch ex As SqliteException
            End Try
            InTran = False
        End If
        If Not String.Equals(CurrentDb, LoginDb, StringComparison.OrdinalIgnoreCase) Then
            Dim old = CurrentDb
            Open(LoginDb)
            Results.Add(New StmtResult With {.EnvType = 1, .EnvNew = CurrentDb, .EnvOld = old})
        End If
    End Sub

    Friend Sub Run(sql As String)
        Using c = Conn.CreateCommand()
            c.CommandText = sql
            c.ExecuteNonQuery()
        End Using
    End Sub

    Friend Function Scalar(sql As String, quiet As Boolean) As Object
        Try
            Using c = Conn.CreateCommand()
                c.CommandText = sql
                Dim v = c.ExecuteScalar()
                Return If(v, DBNull.Value)
            End Using
        Catch ex As SqliteException When quiet
            Return Nothing
        End Try
    End Function

    ' ---- batches ----

    Friend Sub ExecBatch(sql As String, params As Dictionary(Of String, Object))
        Vars = New Dictionary(Of String, Var)(StringComparer.OrdinalIgnoreCase)
        If params IsNot Nothing Then
            For Each kv In params
                Vars(kv.Key.TrimStart("@"c)) = New Var With {.Type = If(TypeOf kv.Value Is String, "nvarchar", If(TypeOf kv.Value Is DateTime, "datetime", "int")),
                                                             .Value = ToSqlite(kv.Value)}
            Next
        End If
        Try
            For Each s In Parse(Tokenize(sql))
                Exec(s)
            Next
        Catch ex As ReturnSignal
        End Try
    End Sub

    Private Class ReturnSignal
        Inherits Exception
    End Class

    Private Sub Exec(s As Stmt)
        Select Case s.Kind
            Case "BLOCK"
                For Each x In s.Items : Exec(x) : Next
            Case "IF"
                If Cond(s.Toks) Then
                    Exec(s.Body)
                ElseIf s.ElseBody IsNot Nothing Then
                    Exec(s.ElseBody)
                End If
            Case "WHILE"
                Dim n = 0
                While Cond(s.Toks)
                    n += 1
                    ' A WHILE loop is stopped with error 50000 after 100000 rounds in this stub,
                    ' while SQL Server sets no such limit and keeps looping for as long as the
                    ' condition holds.
                    If n > 100000 Then Throw New SqlError(50000, "WHILE loop stopped after 100000 rounds.")
                    Exec(s.Body)
                End While
            Case Else
                ExecSimple(s.Toks)
        End Select
    End Sub

    Private Function Cond(t As List(Of Tok)) As Boolean
        BeginStmt()
        Dim v = Eval("CASE WHEN " & Prep(t, 0, t.Count) & " THEN 1 ELSE 0 END")
        Return CLng(v) = 1
    End Function

    ' Translates and remembers the parameters, system tables to refresh.
    Private Function Prep(t As List(Of Tok), a As Integer, b As Integer) As String
        Return Tr(t, a, b)
    End Function

    Private Sub BeginStmt()
        curParams.Clear() : needSys = False : needMaster = False : colTypes = Nothing
    End Sub

    Private Function Cmd(sql As String) As SqliteCommand
        If needSys Then RefreshSysObjects()
        If needMaster Then RefreshMaster()
        Dim c = Conn.CreateCommand()
        c.CommandText = sql
        For Each kv In curParams
            c.Parameters.Add(New SqliteParameter(kv.Value, ParamValue(kv.Key)))
        Next
        Return c
    End Function

    Private Function ParamValue(name As String) As Object
        If name.StartsWith("@") Then
            Select Case name.ToUpperInvariant()
                Case "@IDENTITY" : Return LastIdentity
                Case "@SPID" : Return CLng(Spid)
                Case "@ROWCOUNT" : Return LastRowCount
                ' @@TRANCOUNT is never above 1 in this stub because a nested BEGIN TRANSACTION is
                ' ignored, unlike SQL Server, which counts each nested BEGIN TRANSACTION.
                Case "@TRANCOUNT" : Return If(InTran, 1L, 0L)
                ' @@ERROR is always 0 in this stub, unlike SQL Server, which gives the error
                ' number of the last statement run.
                Case "@ERROR" : Return 0L
                Case "@SERVERNAME" : Return Environment.MachineName
                Case "@VERSION" : Return "Microsoft SQL Server (stand-in over SQLite)"
            End Select
            Return DBNull.Value
        End If
        Dim v As Var = Nothing
        If Not Vars.TryGetValue(name, v) Then Throw New SqlError(137, "Must declare the scalar variable ""@" & name & """.", 15)
        Return v.Value
    End Function

    Private Function Eval(exprSql As String) As Object
        Using c = Cmd("SELECT " & exprSql)
            Try
                Return If(c.ExecuteScalar(), DBNull.Value)
            Catch ex As SqliteException
                Throw MapError(ex, "")
            End Try
        End Using
    End Function

    Shared Function ToSqlite(v As Object) As Object
        If v Is Nothing Then Return DBNull.Value
        If TypeOf v Is DateTime Then Return DtText(CDate(v))
        If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
        If TypeOf v Is Decimal Then
            Dim d = CDec(v)
            If d = Decimal.Truncate(d) AndAlso Math.Abs(d) < 9.0E+18D Then Return CLng(d)
            Return CDbl(d)
        End If
        If TypeOf v Is Single Then Return CDbl(CSng(v))
        If TypeOf v Is Integer OrElse TypeOf v Is Short OrElse TypeOf v Is Byte Then Return CLng(v)
        If TypeOf v Is Guid Then Return v.ToString()
        Return v
    End Function

    Private Function Coerce(v As Object, ty As String) As Object
        If v Is Nothing OrElse v Is DBNull.Value Then Return DBNull.Value
        ' A text value keeps its whole length here, whatever length the variable was declared
        ' with, while SQL Server cuts it to the declared length, so DECLARE @s varchar(3) =
        ' 'abcdef' holds 'abc' there.
        If IsTextType(ty) Then Return ToText(v)
        If ty.StartsWith("date") OrElse ty.StartsWith("smalldate") Then
            Dim d As DateTime
            If ParseDt(v, d) Then Return DtText(d)
            Throw New SqlError(241, "Conversion failed when converting date and/or time from character string.")
        End If
        If IsNumType(ty) Then
            Dim n = ToNum(v)
            If TypeOf n Is String Then Throw New SqlError(245, "Conversion failed when converting the varchar value '" & CStr(n) & "' to data type " & ty & ".")
            ' A string such as '1.5' going into an int or bit becomes 1 here, as ToNum gives the
            ' Double 1.5 and it is truncated, while SQL Server fails on that string with
            ' conversion error 245.
            If (ty.Contains("int") OrElse ty = "bit") AndAlso TypeOf n Is Double Then Return CLng(Math.Truncate(CDbl(n)))
            If ty = "bit" Then Return If(CLng(n) <> 0, 1L, 0L)
            Return n
        End If
        Return v
    End Function

    Private Sub ExecSimple(t As List(Of Tok))
        Try
            ExecSimple1(t)
        Catch ex As SqliteException
            Throw MapError(ex, "")
        End Try
    End Sub

    Private Sub ExecSimple1(t As List(Of Tok))
        BeginStmt()
        Dim k = t(0).U
        Select Case k
            Case "DECLARE"
                For Each e In SplitCommas(t, 1, t.Count)
                    Dim j = 1
                    If e(j).IsW("AS") Then j += 1
                    Dim ty = e(j).Text.ToLowerInvariant()
                    Dim v As New Var With {.Type = ty}
                    Dim eq = e.FindIndex(Function(x) x.IsOp("="))
                    If eq > 0 Then v.Value = Coerce(Eval(Prep(e, eq + 1, e.Count)), ty)
                    Vars(e(0).Text) = v
                Next
            Case "SET"
                If t(1).Kind = TK.Var Then
                    Dim v As Var = Nothing
                    If Not Vars.TryGetValue(t(1).Text, v) Then Throw New SqlError(137, "Must declare the scalar variable ""@" & t(1).Text & """.", 15)
                    v.Value = Coerce(Eval(Prep(t, 3, t.Count)), v.Type)
                End If
            Case "SELECT"
                If t.Count > 2 AndAlso t(1).Kind = TK.Var AndAlso t(2).IsOp("=") Then
                    SelectAssign(t)
                Else
                    Results.Add(Query(Cmd(Prep(t, 0, t.Count))))
                End If
            Case "INSERT", "UPDATE", "DELETE"
                Dml(t)
            Case "TRUNCATE"
                Dim i = 2
                Dim n = ObjName(t, i)
                Run("DELETE FROM " & Q(n))
            Case "CREATE"
                Dim w = t(1).U
                If w = "TABLE" Then
                    CreateTable(t)
                ElseIf w = "VIEW" Then
                    CreateView(t)
                ElseIf w = "DATABASE" Then
                    srv.NewDatabaseFile(t(2).Text)
                ElseIf w = "INDEX" OrElse w = "UNIQUE" OrElse w = "CLUSTERED" OrElse w = "NONCLUSTERED" Then
                    CreateIndex(t)
                Else
                    Throw New SqlError(102, "Incorrect syntax near '" & t(1).Text & "'.")
                End If
            Case "ALTER"
                If t(1).IsW("VIEW") Then
                    Dim i = 2
                    Dim n = ObjName(t, i)
                    Run("DROP VIEW IF EXISTS " & Q(n))
                    CreateView(t)
                Else
                    AlterTable(t)
                End If
            Case "DROP"
                If t(1).IsW("DATABASE") Then
                    srv.DropDatabase(t(2).Text, Me)
                Else
                    DropObjects(t)
                End If
            Case "USE"
                UseDb(t(1).Text)
            Case "EXEC", "EXECUTE"
                If t(1).IsOp("(") Then
                    Dim sql = ToText(Eval(Prep(t, 1, t.Count)))
                    Dim saved = Vars
                    Try
                        ExecBatch(CStr(sql), Nothing)
                    Finally
                        Vars = saved
                    End Try
                ElseIf t(1).IsW("sp_refreshview") OrElse t(1).IsW("sp_recompile") Then
                Else
                    Throw New SqlError(2812, "Could not find stored procedure '" & t(1).Text & "'.")
                End If
            Case "KILL"
                srv.KillSpid(CInt(ToNum(Eval(Prep(t, 1, t.Count)))), Me)
            Case "BACKUP", "RESTORE"
                BackupRestore(t)
            Case "BEGIN"
                ' BEGIN TRANSACTION inside an open transaction does nothing in this stub, unlike
                ' SQL Server, which nests it.
                If Not InTran Then Begin()
            Case "COMMIT"
                ' COMMIT with no open transaction is silently ignored here, while SQL Server
                ' raises error 3902.
                If InTran Then Commit()
            Case "ROLLBACK"
                ' ROLLBACK with no open transaction is silently ignored here, while SQL Server
                ' raises error 3903.
                If InTran Then Rollback()
            Case "RETURN"
                Throw New ReturnSignal()
            ' These statements do nothing in this stub: PRINT sends no message, GRANT, DENY and
            ' REVOKE change no permissions, DBCC runs no check, and BREAK and CONTINUE neither
            ' leave nor restart the enclosing WHILE as they do in SQL Server, so the rest of the
            ' loop body still runs.
            Case "PRINT", "GRANT", "DENY", "REVOKE", "CHECKPOINT", "DBCC", "GO", "BREAK", "CONTINUE"
            Case Else
                Throw New SqlError(102, "Incorrect syntax near '" & t(0).Text & "'.", 15)
        End Select
    End Sub

    Friend Sub Begin()
        Run("BEGIN") : InTran = True : TranId += 1
        Results.Add(New StmtResult With {.EnvType = 8, .EnvNew = (CLng(Spid) << 32) Or TranId})
    End Sub
    Friend Sub Commit()
        Run("COMMIT") : InTran = False
        Results.Add(New StmtResult With {.EnvType = 9, .EnvOld = (CLng(Spid) << 32) Or TranId})
    End Sub
    Friend Sub Rollback()
        Run("ROLLBACK") : InTran = False
        Results.Add(New StmtResult With {.EnvType = 10, .EnvOld = (CLng(Spid) << 32) Or TranId})
    End Sub

    Private Sub UseDb(db As String)
        Dim old = CurrentDb
        Open(db)
        Results.Add(New StmtResult With {.EnvType = 1, .EnvNew = CurrentDb, .EnvOld = old})
    End Sub

    Private Sub CreateView(t As List(Of Tok))
        Dim i = 2
        Dim n = ObjName(t, i)
        Dim asIdx = t.FindIndex(i, Function(x) x.IsW("AS"))
        Dim cols = If(t(i).IsOp("("), " " & Tr(t, i, asIdx), "")
        Run("CREATE VIEW " & Q(n) & cols & " AS " & Tr(t, asIdx + 1, t.Count))
    End Sub

    Private Sub SelectAssign(t As List(Of Tok))
        Dim fromIdx = t.Count, d = 0
        For j = 1 To t.Count - 1
            If t(j).IsOp("(") Then d += 1
            If t(j).IsOp(")") Then d -= 1
            If d = 0 AndAlso t(j).IsW("FROM") Then fromIdx = j : Exit For
        Next
        Dim targets As New List(Of String), exprs As New List(Of String)
        For Each e In SplitCommas(t, 1, fromIdx)
            targets.Add(e(0).Text)
            exprs.Add(Tr(e, 2, e.Count))
        Next
        Dim sql = "SELECT " & String.Join(", ", exprs) & " " & Tr(t, fromIdx, t.Count)
        Using c = Cmd(sql), r = c.ExecuteReader()
            While r.Read()
                For j = 0 To targets.Count - 1
                    Dim v As Var = Nothing
                    If Not Vars.TryGetValue(targets(j), v) Then Throw New SqlError(137, "Must declare the scalar variable ""@" & targets(j) & """.", 15)
                    v.Value = Coerce(r.GetValue(j), v.Type)
                Next
            End While
        End Using
    End Sub

    ' INSERT/UPDATE/DELETE: values going into number/bit/datetime columns get SQL Server's implicit conversion.
    Private Sub Dml(t As List(Of Tok))
        Dim k = t(0).U
        Dim i = 1
        If k = "INSERT" AndAlso Not t(1).IsW("INTO") Then t.Insert(1, New Tok(TK.Ident, "INTO"))
        If t(i).IsW("INTO") OrElse t(i).IsW("FROM") Then i += 1
        Dim target = ObjName(t, i)
        Dim def = GetDef(target)
        If def IsNot Nothing Then
            If k = "INSERT" Then
                Dim cols As List(Of String)
                If t(i).IsOp("(") Then
                    Dim j = i
                    cols = ColList(t, j)
                    i = j
                Else
                    cols = def.Cols.ConvertAll(Function(x) x.Name)
                End If
                If i < t.Count AndAlso t(i).IsW("VALUES") Then
                    i += 1
                    While i < t.Count AndAlso t(i).IsOp("(")
                        Dim cl = CloseIdx(t, i)
                        Dim parts = SplitCommas(t, i + 1, cl)
                        Dim rebuilt As New List(Of Tok) From {t(i)}
                        For p = 0 To parts.Count - 1
                            If p > 0 Then rebuilt.Add(New Tok(TK.Op, ","))
                            rebuilt.AddRange(Wrap(parts(p), If(p < cols.Count, def.Col(cols(p)), Nothing)))
                        Next
                        rebuilt.Add(t(cl))
                        t.RemoveRange(i, cl - i + 1)
                        t.InsertRange(i, rebuilt)
                        i += rebuilt.Count
                        If i < t.Count AndAlso t(i).IsOp(",") Then i += 1
                    End While
                End If
            ElseIf k = "UPDATE" Then
                Dim s = t.FindIndex(Function(x) x.IsW("SET"))
                Dim e = s + 1, d = 0
                While e < t.Count
                    If t(e).IsOp("(") Then d += 1
                    If t(e).IsOp(")") Then d -= 1
                    If d = 0 AndAlso (t(e).IsW("WHERE") OrElse t(e).IsW("FROM")) Then Exit While
                    e += 1
                End While
                Dim rebuilt As New List(Of Tok)
                Dim parts = SplitCommas(t, s + 1, e)
                For p = 0 To parts.Count - 1
                    If p > 0 Then rebuilt.Add(New Tok(TK.Op, ","))
                    Dim eq = parts(p).FindIndex(Function(x) x.IsOp("="))
                    If eq < 1 Then rebuilt.AddRange(parts(p)) : Continue For
                    rebuilt.AddRange(parts(p).GetRange(0, eq + 1))
                    rebuilt.AddRange(Wrap(parts(p).GetRange(eq + 1, parts(p).Count - eq - 1), def.Col(parts(p)(eq - 1).Text)))
                Next
                t.RemoveRange(s + 1, e - s - 1)
                t.InsertRange(s + 1, rebuilt)
            End If
        End If
        Dim n As Long
        Using c = Cmd(Prep(t, 0, t.Count))
            Try
                n = c.ExecuteNonQuery()
            Catch ex As SqliteException
                If ex.Message.Contains("FOREIGN KEY constraint failed") Then Throw FkError(c, k, target)
                Throw MapError(ex, target)
            End Try
        End Using
        LastRowCount = n
        If k = "INSERT" AndAlso n > 0 Then
            LastIdentity = If(def IsNot Nothing AndAlso def.Cols.Exists(Function(x) x.Identity), Scalar("SELECT last_insert_rowid()", False), DBNull.Value)
        End If
        Results.Add(New StmtResult With {.Count = n, .CurCmd = If(k = "INSERT", &HC3, If(k = "DELETE", &HC4, &HC5))})
    End Sub

    Private Function Wrap(e As List(Of Tok), c As ColDef) As List(Of Tok)
        If c Is Nothing OrElse e.Count = 0 Then Return e
        Dim fn As String = Nothing
        If IsNumType(c.Type) Then fn = "tsql_num"
        If c.Type.StartsWith("date") OrElse c.Type.StartsWith("smalldate") Then fn = "tsql_dt"
        If fn Is Nothing OrElse (e.Count = 1 AndAlso e(0).IsW("NULL")) Then Return e
        Dim r As New List(Of Tok) From {New Tok(TK.Ident, fn), New Tok(TK.Op, "(")}
        r.AddRange(e)
        r.Add(New Tok(TK.Op, ")"))
        Return r
    End Function

    ' Runs a query and keeps its whole result, typed from the declared column types or, for expressions, the values.
    Private Function Query(c As SqliteCommand) As StmtResult
        Dim res As New StmtResult With {.Cols = New List(Of ColInfo), .Rows = New List(Of Object()), .CurCmd = &HC1}
        Try
            Using c
                Using r = c.ExecuteReader()
                    Dim decl As New List(Of String)
                    For j = 0 To r.FieldCount - 1
                        decl.Add(If(r.GetDataTypeName(j), "").ToLowerInvariant())
                        Dim nm = r.GetName(j)
                        If decl(j) = "" AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(nm, "^[\p{L}_#$][\p{L}\p{N}_#$@]*$") Then nm = ""
                        res.Cols.Add(New ColInfo With {.Name = nm})
                    Next
                    While r.Read()
                        Dim row(r.FieldCount - 1) As Object
                        For j = 0 To r.FieldCount - 1
                            Try
                                row(j) = r.GetValue(j)
                            Catch ex As Exception
                                row(j) = r.GetString(j)
                            End Try
                        Next
                        res.Rows.Add(row)
                    End While
                    For j = 0 To res.Cols.Count - 1
                        TypeCol(res.Cols(j), decl(j), res.Rows, j)
                    Next
                End Using
            End Using
        Catch ex As SqliteException
            Throw MapError(ex, "")
        End Try
        LastRowCount = res.Rows.Count
        res.Count = res.Rows.Count
        Return res
    End Function

    Private Shared Sub TypeCol(ci As ColInfo, decl As String, rows As List(Of Object()), j As Integer)
        Dim base = decl, args As String() = {}
        If decl.Contains("(") Then
            base = decl.Substring(0, decl.IndexOf("("c))
            args = decl.Substring(decl.IndexOf("("c) + 1).TrimEnd(")"c).Split(","c)
        End If
        Select Case base.Trim()
            Case "int", "integer" : ci.Kind = ColKind.Int
            Case "bigint" : ci.Kind = ColKind.BigInt
            Case "smallint" : ci.Kind = ColKind.SmallInt
            Case "tinyint" : ci.Kind = ColKind.TinyInt
            Case "bit" : ci.Kind = ColKind.Bit
            Case "decimal", "numeric"
                ci.Kind = ColKind.Dec
                If args.Length > 0 Then ci.Prec = CByte(args(0))
                If args.Length > 1 Then ci.Scale = CByte(args(1))
            Case "money", "smallmoney" : ci.Kind = ColKind.Money
            Case "real" : ci.Kind = ColKind.Real
            Case "float", "double" : ci.Kind = ColKind.Float
            Case "datetime", "smalldatetime", "date", "datetime2" : ci.Kind = ColKind.DateTime
            Case "nvarchar", "varchar", "nchar", "char", "sysname"
                ci.Kind = ColKind.NVarChar
                If args.Length > 0 AndAlso (args(0) = "max" OrElse Val(args(0)) > 4000) Then
                    ci.Kind = ColKind.NVarMax
                ElseIf args.Length > 0 Then
                    ci.Len = Math.Min(4000, CInt(args(0)))
                End If
            Case "ntext", "text", "xml" : ci.Kind = ColKind.NVarMax
            Case Else
                ' an expression: from its values
                Dim hasStr = False, hasDbl = False, hasLong = False, big = False, allDt = True, hasDec = False, maxLen = 0
                For Each row In rows
                    Dim v = row(j)
                    If v Is DBNull.Value Then Continue For
                    If TypeOf v Is String Then
                        hasStr = True
                        Dim d As DateTime
                        maxLen = Math.Max(maxLen, CStr(v).Length)
                        If Not (CStr(v).Length >= 19 AndAlso ParseDt(v, d)) Then allDt = False
                    ElseIf TypeOf v Is Double OrElse TypeOf v Is Single Then
                        hasDbl = True
                    ElseIf TypeOf v Is Decimal Then
                        hasDec = True
                    ElseIf TypeOf v Is Long OrElse TypeOf v Is Integer Then
                        hasLong = True
                        If CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue Then big = True
                    End If
                Next
                If hasStr Then
                    ci.Kind = If(allDt AndAlso Not hasLong AndAlso Not hasDbl, ColKind.DateTime, If(maxLen > 4000, ColKind.NVarMax, ColKind.NVarChar))
                ElseIf hasDbl Then
                    ci.Kind = ColKind.Float
                ElseIf hasDec Then
                    ci.Kind = ColKind.Dec : ci.Prec = 38 : ci.Scale = 4
                Else
                    ci.Kind = If(big, ColKind.BigInt, ColKind.Int)
                End If
        End Select
    End Sub

    ' ---- master ----

    Private Sub RefreshMaster()
        Run("DELETE FROM temp.sysdatabases")
        Run("DELETE FROM temp.sysprocesses")
        Using c = Conn.CreateCommand()
            c.CommandText = "INSERT INTO temp.sysdatabases (dbid, name, filename) VALUES (@i, @n, @f)"
            For Each n In srv.DbNames()
                c.Parameters.Clear()
                c.Parameters.Add(New SqliteParameter("@i", srv.DbId(n)))
                c.Parameters.Add(New SqliteParameter("@n", n))
                c.Parameters.Add(New SqliteParameter("@f", srv.DbFile(n).Replace("/", "\")))
                c.ExecuteNonQuery()
            Next
            c.CommandText = "INSERT INTO temp.sysprocesses (spid, dbid, loginame, hostname, program_name, status, cmd) VALUES (@i, @n, @l, @h, @p, 'sleeping', 'AWAITING COMMAND')"
            For Each s In srv.SessionList()
                ' Every session is listed with status 'sleeping' and command 'AWAITING COMMAND' in
                ' this stub, including the session running the query, while SQL Server reports
                ' each session's real state and command.
                If s.Engine Is Nothing Then Continue For
                c.Parameters.Clear()
                c.Parameters.Add(New SqliteParameter("@i", s.Spid))
                c.Parameters.Add(New SqliteParameter("@n", srv.DbId(s.Engine.CurrentDb)))
                c.Parameters.Add(New SqliteParameter("@l", s.UserName))
                c.Parameters.Add(New SqliteParameter("@h", s.HostName))
                c.Parameters.Add(New SqliteParameter("@p", s.AppName))
                c.ExecuteNonQuery()
            Next
        End Using
    End Sub

    ' BACKUP DATABASE x TO DISK = path / RESTORE DATABASE x FROM DISK = path [WITH REPLACE]: copies of the database file.
    Private Sub BackupRestore(t As List(Of Tok))
        Dim backup = t(0).IsW("BACKUP")
        Dim db = If(t(2).Kind = TK.Var, CStr(ToText(ParamValue(t(2).Text))), t(2).Text)
        Dim eq = t.FindIndex(Function(x) x.IsOp("="))
        Dim endIdx = t.FindIndex(eq, Function(x) x.IsW("WITH"))
        If endIdx < 0 Then endIdx = t.Count
        Dim p = CStr(ToText(Eval(Prep(t, eq + 1, endIdx))))
        Dim file = srv.MapPath(p)
        Dim dbFile = srv.DbFile(db)
        If backup Then
            If dbFile Is Nothing Then Throw New SqlError(911, "Database '" & db & "' does not exist. Make sure that the name is entered correctly.")
            Try
                If IO.File.Exists(file) Then IO.File.Delete(file)
                Using c As New SqliteConnection("Data Source=" & dbFile & ";Journal Mode=Wal")
                    c.Open()
                    Using cmd = c.CreateCommand()
                        cmd.CommandText = "VACUUM INTO @f"
                        cmd.Parameters.Add(New SqliteParameter("@f", file))
                        cmd.ExecuteNonQuery()
                    End Using
                End Using
            Catch ex As Exception When Not TypeOf ex Is SqlError
                ' Any failure while deleting or writing the backup file is reported as operating
                ' system error 5 (access denied) here, whatever its cause, unlike SQL Server,
                ' which reports the actual error.
                Throw New SqlError(3201, "Cannot open backup device '" & p & "'. Operating system error 5(Access is denied.).")
            End Try
        Else
            If Not IO.File.Exists(file) Then Throw New SqlError(3201, "Cannot open backup device '" & p & "'. Operating system error 2(The system cannot find the file specified.).")
            srv.RestoreFile(db, file, Me)
        End If
    End Sub
End Class
