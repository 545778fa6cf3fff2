' Stand-in for Microsoft SQL Server (see Program.vb): tables and their constraints. A table's definition is kept as
' SQLite DDL with the constraint names in it; ALTER TABLE ADD/DROP CONSTRAINT/COLUMN rebuilds the table from it.
Imports Mono.Data.Sqlite

Friend Class ColDef
    Public Name, Type As String
    Public Identity, NotNull As Boolean
    Public PkName, DefaultName, DefaultExpr As String
End Class

Friend Class ConDef
    Public Name, Kind As String        ' Kind: PK, UQ, F, C, D
    Public Cols As New List(Of String)
    Public RefTable As String
    Public RefCols As New List(Of String)
    Public Extra As String = ""        ' ON DELETE ... / CHECK expression / DEFAULT expression
End Class

Friend Class TableDef
    Public Name As String
    Public Cols As New List(Of ColDef)
    Public Cons As New List(Of ConDef)
    Function Col(name As String) As ColDef
        Return Cols.Find(Function(c) String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase))
    End Function
End Class

Partial Friend Class SqlEngine

    Private Shared ReadOnly ConStarts As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK", "DEFAULT"}

    Private Shared Function ColList(e As List(Of Tok), ByRef i As Integer) As List(Of String)
        Dim r As New List(Of String)
        If i >= e.Count OrElse Not e(i).IsOp("(") Then Return r
        Dim c = CloseIdx(e, i)
        For j = i + 1 To c - 1
            If e(j).IsName AndAlso Not e(j).IsW("ASC") AndAlso Not e(j).IsW("DESC") Then r.Add(e(j).Text)
        Next
        i = c + 1
        Return r
    End Function

    Private Function ExprAt(e As List(Of Tok), ByRef i As Integer) As String
        Dim st = i
        If e(i).IsOp("(") Then
            i = CloseIdx(e, i) + 1
        ElseIf e(i).IsOp("-") OrElse e(i).IsOp("+") Then
            i += 2
        ElseIf i + 1 < e.Count AndAlso e(i + 1).IsOp("(") Then
            i = CloseIdx(e, i + 1) + 1
        Else
            i += 1
        End If
        Return "(" & Tr(e, st, i) & ")"
    End Function

    Private Function ParseCon(e As List(Of Tok)) As ConDef
        Dim c As New ConDef
        Dim i = 0
        If e(0).IsW("CONSTRAINT") Then c.Name = e(1).Text : i = 2
        Dim w = e(i).U
        i += 1
        Select Case w
            Case "PRIMARY", "UNIQUE"
                c.Kind = If(w = "PRIMARY", "PK", "UQ")
                If w = "PRIMARY" Then i += 1
                ' CLUSTERED and NONCLUSTERED are read past and have no effect in this stub, while
                ' SQL Server builds the key's index as clustered or nonclustered as named.
                While i < e.Count AndAlso (e(i).IsW("CLUSTERED") OrElse e(i).IsW("NONCLUSTERED")) : i += 1 : End While
                c.Cols = ColList(e, i)
            Case "FOREIGN"
                c.Kind = "F" : i += 1
                c.Cols = ColList(e, i)
                If i < e.Count AndAlso e(i).IsW("REFERENCES") Then i += 1
                c.RefTable = ObjName(e, i)
                c.RefCols = ColList(e, i)
                While i + 2 < e.Count
                    If e(i).IsW("ON") AndAlso (e(i + 1).IsW("DELETE") OrElse e(i + 1).IsW("UPDATE")) Then
                        Dim act = e(i + 2).U
                        If act = "SET" OrElse act = "NO" Then act &= " " & e(i + 3).U : i += 1
                        c.Extra &= " ON " & e(i + 1).U & " " & act
                        i += 3
                    Else
                        i += 1
                    End If
                End While
            Case "CHECK"
                c.Kind = "C"
                If i < e.Count AndAlso e(i).IsW("NOT") Then i += 3
                c.Extra = ExprAt(e, i)
            Case "DEFAULT"
                c.Kind = "D"
                c.Extra = ExprAt(e, i)
                If i + 1 < e.Count AndAlso e(i).IsW("FOR") Then c.Cols.Add(e(i + 1).Text)
            Case Else
                Throw New SqlError(102, "Incorrect syntax near '" & w & "'.")
        End Select
        If c.Kind = "F" AndAlso c.RefCols.Count = 0 Then c.RefCols.AddRange(c.Cols)
        Return c
    End Function

    ' A column definition (T-SQL, or this stand-in's own SQLite text); column-level PK/UNIQUE/FK/CHECK go to def.Cons.
    Private Function ParseCol(e As List(Of Tok), def As TableDef) As ColDef
        Dim c As New ColDef With {.Name = e(0).Text, .Type = ""}
        Dim i = 1
        If i < e.Count AndAlso e(i).IsName AndAlso Not ConStarts.Contains(e(i).Text) AndAlso Not e(i).IsW("IDENTITY") AndAlso
           Not e(i).IsW("NOT") AndAlso Not e(i).IsW("NULL") Then
            c.Type = e(i).Text.ToLowerInvariant()
            If c.Type = "integer" Then c.Type = "int"
            i += 1
            If i < e.Count AndAlso e(i).IsOp("(") Then
                Dim cl = CloseIdx(e, i), args = ""
                For j = i + 1 To cl - 1
                    args &= e(j).Text.ToLowerInvariant()
                Next
                c.Type &= "(" & If(args = "max", "2147483647", args) & ")"
                i = cl + 1
            End If
        End If
        If c.Type = "" Then c.Type = "int"
        Dim pend As String = Nothing
        While i < e.Count
            Dim w = e(i).U
            Select Case w
                Case "IDENTITY"
                    c.Identity = True : i += 1
                    ' IDENTITY's seed and increment are skipped. The column becomes a SQLite
                    ' AUTOINCREMENT key, which steps by 1 from the highest value used so far,
                    ' while SQL Server follows the given pair: IDENTITY(100, 10) gives 100, 110,
                    ' 120 there but 1, 2, 3 here on an empty table.
                    If i < e.Count AndAlso e(i).IsOp("(") Then i = CloseIdx(e, i) + 1
                Case "AUTOINCREMENT"
                    c.Identity = True : i += 1
                Case "NOT"
                    If i + 1 < e.Count AndAlso e(i + 1).IsW("NULL") Then c.NotNull = True
                    i += 2
                Case "COLLATE"
                    i += 2
                Case "CONSTRAINT"
                    pend = e(i + 1).Text : i += 2
                Case "DEFAULT"
                    i += 1
                    c.DefaultExpr = ExprAt(e, i) : c.DefaultName = pend : pend = Nothing
                Case "PRIMARY"
                    i += 2
                    While i < e.Count AndAlso (e(i).IsW("CLUSTERED") OrElse e(i).IsW("NONCLUSTERED") OrElse e(i).IsW("ASC") OrElse e(i).IsW("DESC")) : i += 1 : End While
                    def.Cons.Add(New ConDef With {.Name = pend, .Kind = "PK", .Cols = New List(Of String) From {c.Name}}) : pend = Nothing
                Case "UNIQUE"
                    i += 1
                    def.Cons.Add(New ConDef With {.Name = pend, .Kind = "UQ", .Cols = New List(Of String) From {c.Name}}) : pend = Nothing
                Case "FOREIGN", "REFERENCES"
                    If w = "FOREIGN" Then i += 2 Else i += 1
                    Dim f As New ConDef With {.Name = pend, .Kind = "F", .Cols = New List(Of String) From {c.Name}}
                    f.RefTable = ObjName(e, i)
                    f.RefCols = ColList(e, i)
                    If f.RefCols.Count = 0 Then f.RefCols.Add(c.Name)
                    def.Cons.Add(f) : pend = Nothing
                Case "CHECK"
                    i += 1
                    def.Cons.Add(New ConDef With {.Name = pend, .Kind = "C", .Extra = ExprAt(e, i)}) : pend = Nothing
                Case Else
                    i += 1
            End Select
        End While
        Return c
    End Function

    ' Builds a TableDef from the tokens of "( element, ... )" starting at the "(" index.
    Private Function ParseTable(name As String, t As List(Of Tok), openIdx As Integer) As TableDef
        Dim def As New TableDef With {.Name = name}
        For Each e In SplitCommas(t, openIdx + 1, CloseIdx(t, openIdx))
            If e.Count = 0 Then Continue For
            If ConStarts.Contains(e(0).Text) AndAlso e(0).Kind = TK.Ident Then
                def.Cons.Add(ParseCon(e))
            Else
                def.Cols.Add(ParseCol(e, def))
            End If
        Next
        Normalize(def)
        Return def
    End Function

    ' The identity column is SQLite's INTEGER PRIMARY KEY AUTOINCREMENT; a PK on it keeps its name there.
    Private Shared Sub Normalize(def As TableDef)
        Dim idc = def.Cols.Find(Function(c) c.Identity)
        If idc Is Nothing Then Return
        For Each k In def.Cons.ToArray()
            If k.Kind = "PK" Then
                If k.Cols.Count = 1 AndAlso String.Equals(k.Cols(0), idc.Name, StringComparison.OrdinalIgnoreCase) Then
                    idc.PkName = If(k.Name, idc.PkName)
                    def.Cons.Remove(k)
                Else
                    ' A primary key on other columns of a table that has an identity column is
                    ' kept as a UNIQUE constraint here, so duplicate and error handling treat it
                    ' as a unique key. In SQL Server it stays the table's primary key.
                    k.Kind = "UQ"
                End If
            End If
        Next
    End Sub

    Private Shared Function QList(l As List(Of String)) As String
        Return "(" & String.Join(", ", l.ConvertAll(Function(x) Q(x))) & ")"
    End Function

    Private Shared Function Render(def As TableDef, name As String) As String
        Dim parts As New List(Of String)
        For Each c In def.Cols
            Dim s = Q(c.Name) & " " & If(c.Identity, "INTEGER", c.Type)
            If c.Identity Then s &= If(c.PkName IsNot Nothing, " CONSTRAINT " & Q(c.PkName), "") & " PRIMARY KEY AUTOINCREMENT"
            If c.NotNull Then s &= " NOT NULL"
            ' Every text column gets GREEK_CI_AS, whatever its definition said, since a column's
            ' own COLLATE clause is read past while parsing. SQL Server gives the column the
            ' collation named, or the database default when none is named.
            If IsTextType(c.Type) Then s &= " COLLATE GREEK_CI_AS"
            If c.DefaultExpr IsNot Nothing Then s &= If(c.DefaultName IsNot Nothing, " CONSTRAINT " & Q(c.DefaultName), "") & " DEFAULT " & c.DefaultExpr
            parts.Add(s)
        Next
        For Each k In def.Cons
            Dim s = If(k.Name IsNot Nothing, "CONSTRAINT " & Q(k.Name) & " ", "")
            Select Case k.Kind
                Case "PK" : s &= "PRIMARY KEY " & QList(k.Cols)
                Case "UQ" : s &= "UNIQUE " & QList(k.Cols)
                Case "F" : s &= "FOREIGN KEY " & QList(k.Cols) & " REFERENCES " & Q(k.RefTable) & " " & QList(k.RefCols) & k.Extra
                Case "C" : s &= "CHECK " & k.Extra
            End Select
            parts.Add(s)
        Next
        Return "CREATE TABLE " & Q(name) & " (" & String.Join(", ", parts) & ")"
    End Function

    ' The stored definition of a table (Nothing when there is none).
    Friend Function GetDef(name As String) As TableDef
        Dim sql As String = Nothing, real As String = Nothing
        Using c = Conn.CreateCommand()
            c.CommandText = "SELECT name, sql FROM sqlite_master WHERE type = 'table' AND name = @n COLLATE NOCASE"
            c.Parameters.Add(New SqliteParameter("@n", name))
            Using r = c.ExecuteReader()
                If Not r.Read() Then Return Nothing
                real = r.GetString(0) : sql = r.GetString(1)
            End Using
        End Using
        Dim t = Tokenize(sql)
        Dim o = t.FindIndex(Function(x) x.IsOp("("))
        Return ParseTable(real, t, o)
    End Function

    Private Sub CreateTable(t As List(Of Tok))
        Dim i = 2
        Dim name = ObjName(t, i)
        Dim def = ParseTable(name, t, i)
        Run(Render(def, name).Replace("CREATE TABLE", If(name.StartsWith("#"), "CREATE TEMP TABLE", "CREATE TABLE")))
    End Sub

    Private Sub AlterTable(t As List(Of Tok))
        Dim i = 2
        Dim name = ObjName(t, i)
        Dim def = GetDef(name)
        If def Is Nothing Then Throw New SqlError(4902, "Cannot find the object """ & name & """ because it does not exist or you do not have permissions.")
        Dim oldCols = def.Cols.ConvertAll(Function(c) c.Name)
        Dim noCheck = False
        If t(i).IsW("WITH") Then noCheck = t(i + 1).IsW("NOCHECK") : i += 2
        Dim act = t(i).U
        i += 1
        Dim newFk = False
        Select Case act
            Case "ADD"
                For Each e In SplitCommas(t, i, t.Count)
                    If e.Count = 0 Then Continue For
                    If e(0).Kind = TK.Ident AndAlso ConStarts.Contains(e(0).Text) Then
                        Dim k = ParseCon(e)
                        If k.Kind = "D" Then
                            Dim c = def.Col(k.Cols(0))
                            If c Is Nothing Then Throw New SqlError(1752, "Column '" & k.Cols(0) & "' in table '" & name & "' is invalid for creating a default constraint.")
                            c.DefaultExpr = k.Extra : c.DefaultName = k.Name
                        Else
                            If k.Kind = "PK" AndAlso (def.Cons.Exists(Function(x) x.Kind = "PK") OrElse def.Cols.Exists(Function(x) x.Identity AndAlso x.PkName IsNot Nothing)) Then
                                Throw New SqlError(1779, "Table '" & name & "' already has a primary key defined on it.")
                            End If
                            If k.Kind = "F" Then newFk = True
                            def.Cons.Add(k)
                        End If
                    Else
                        def.Cols.Add(ParseCol(e, def))
                    End If
                Next
                Normalize(def)
            Case "DROP"
                Dim isCol = t(i).IsW("COLUMN")
                If t(i).IsW("CONSTRAINT") OrElse isCol Then i += 1
                For Each e In SplitCommas(t, i, t.Count)
                    Dim n = e(e.Count - 1).Text
                    If isCol Then
                        If def.Col(n) Is Nothing Then Throw New SqlError(4924, "ALTER TABLE DROP COLUMN failed because column '" & n & "' does not exist in table '" & name & "'.")
                        def.Cols.Remove(def.Col(n))
                        def.Cons.RemoveAll(Function(k) k.Cols.Exists(Function(x) String.Equals(x, n, StringComparison.OrdinalIgnoreCase)))
                    Else
                        Dim found = def.Cons.RemoveAll(Function(k) String.Equals(k.Name, n, StringComparison.OrdinalIgnoreCase)) > 0
                        For Each c In def.Cols
                            If String.Equals(c.DefaultName, n, StringComparison.OrdinalIgnoreCase) Then c.DefaultName = Nothing : c.DefaultExpr = Nothing : found = True
                            If String.Equals(c.PkName, n, StringComparison.OrdinalIgnoreCase) Then c.PkName = Nothing : found = True
                        Next
                        If Not found Then Throw New SqlError(3728, "'" & n & "' is not a constraint.")
                    End If
                Next
            Case "ALTER"
                If t(i).IsW("COLUMN") Then i += 1
                Dim nc = ParseCol(t.GetRange(i, t.Count - i), New TableDef)
                Dim c = def.Col(nc.Name)
                If c Is Nothing Then Throw New SqlError(4924, "ALTER TABLE ALTER COLUMN failed because column '" & nc.Name & "' does not exist in table '" & name & "'.")
                If Not c.Identity Then c.Type = nc.Type
                c.NotNull = nc.NotNull
            ' ALTER TABLE ... NOCHECK CONSTRAINT and CHECK CONSTRAINT change nothing in this stub,
            ' so constraints stay enforced. SQL Server disables or re-enables the named
            ' constraints.
            Case "NOCHECK", "CHECK"
                Return
            Case Else
                Throw New SqlError(102, "Incorrect syntax near '" & act & "'.")
        End Select
        Rebuild(def, oldCols.FindAll(Function(n) def.Col(n) IsNot Nothing), newFk AndAlso Not noCheck)
    End Sub

    Private Sub Rebuild(def As TableDef, copyCols As List(Of String), checkFk As Boolean)
        Dim keep As New List(Of String)
        Using c = Conn.CreateCommand()
            c.CommandText = "SELECT sql FROM sqlite_master WHERE type IN ('index','trigger') AND tbl_name = @n AND sql IS NOT NULL"
            c.Parameters.Add(New SqliteParameter("@n", def.Name))
            Using r = c.ExecuteReader()
                While r.Read() : keep.Add(r.GetString(0)) : End While
            End Using
        End Using
        Dim seq = Scalar("SELECT seq FROM sqlite_sequence WHERE name = '" & def.Name.Replace("'", "''") & "'", True)
        If Not InTran Then Run("PRAGMA foreign_keys = OFF")
        Run("PRAGMA legacy_alter_table = ON")
        Run("SAVEPOINT rebuild")
        Try
            Run(Render(def, "__rebuild"))
            Dim cols = QList(copyCols)
            Run("INSERT INTO ""__rebuild"" " & cols & " SELECT " & cols.Trim("("c, ")"c) & " FROM " & Q(def.Name))
            Run("DROP TABLE " & Q(def.Name))
            Run("ALTER TABLE ""__rebuild"" RENAME TO " & Q(def.Name))
            For Each s In keep
                Try
                    Run(s)
                Catch ex As SqliteException
                End Try
            Next
            If seq IsNot Nothing AndAlso seq IsNot DBNull.Value AndAlso def.Cols.Exists(Function(x) x.Identity) Then
                Run("DELETE FROM sqlite_sequence WHERE name = '" & def.Name.Replace("'", "''") & "'")
                Run("INSERT INTO sqlite_sequence (name, seq) VALUES ('" & def.Name.Replace("'", "''") & "', " & CLng(seq) & ")")
            End If
            If checkFk AndAlso Scalar("SELECT count(*) FROM pragma_foreign_key_check(" & Lit(def.Name) & ")", False) > 0 Then
                Throw New SqlError(547, "The ALTER TABLE statement conflicted with the FOREIGN KEY constraint. The conflict occurred in database """ & CurrentDb & """, table ""dbo." & def.Name & """.")
            End If
            Run("RELEASE rebuild")
        Catch
            Run("ROLLBACK TO rebuild")
            Run("RELEASE rebuild")
            Throw
        Finally
            Run("PRAGMA legacy_alter_table = OFF")
            If Not InTran Then Run("PRAGMA foreign_keys = ON")
        End Try
    End Sub

    Private Sub CreateIndex(t As List(Of Tok))
        Dim i = 1, uniq = ""
        While Not t(i).IsW("INDEX")
            If t(i).IsW("UNIQUE") Then uniq = "UNIQUE "
            i += 1
        End While
        Dim idx = t(i + 1).Text
        i += 3
        Dim tbl = ObjName(t, i)
        Dim c = CloseIdx(t, i), cols As New List(Of String)
        For Each e In SplitCommas(t, i + 1, c)
            ' Only each column's name and a DESC are read, and nothing after the closing
            ' parenthesis is used. An INCLUDE list or a WHERE filter is ignored here, while SQL
            ' Server adds the included columns or indexes only the filtered rows.
            cols.Add(Q(e(0).Text) & If(e.Count > 1 AndAlso e(1).IsW("DESC"), " DESC", ""))
        Next
        Run("CREATE " & uniq & "INDEX " & Q(tbl & "." & idx) & " ON " & Q(tbl) & " (" & String.Join(", ", cols) & ")")
    End Sub

    Private Sub DropObjects(t As List(Of Tok))
        Dim kind = t(1).U
        For Each e In SplitCommas(t, 2, t.Count)
            Dim j = 0
            If kind = "INDEX" Then
                Dim parts = e.FindAll(Function(x) x.IsName).ConvertAll(Function(x) x.Text)
                Dim onIdx = parts.FindIndex(Function(x) x.Equals("ON", StringComparison.OrdinalIgnoreCase))
                Dim idxName = If(onIdx > 0, parts(onIdx + 1) & "." & parts(0), parts(parts.Count - 2) & "." & parts(parts.Count - 1))
                If onIdx > 0 Then idxName = parts(parts.Count - 1) & "." & parts(0)
                Run("DROP INDEX " & Q(idxName))
            ElseIf kind = "TABLE" OrElse kind = "VIEW" Then
                Dim n = ObjName(e, j)
                Dim exists = Scalar("SELECT count(*) FROM sqlite_master WHERE type = '" & kind.ToLowerInvariant() & "' AND name = " & Lit(n) & " COLLATE NOCASE", False)
                If exists = 0 Then Throw New SqlError(3701, "Cannot drop the " & kind.ToLowerInvariant() & " '" & n & "', because it does not exist or you do not have permission.")
                If kind = "TABLE" Then
                    Dim refs = Scalar("SELECT group_concat(m.name) FROM sqlite_master m, pragma_foreign_key_list(m.name) f WHERE m.type = 'table' AND f.""table"" = " & Lit(n) & " COLLATE NOCASE AND m.name <> " & Lit(n) & " COLLATE NOCASE", False)
                    If refs IsNot Nothing AndAlso refs IsNot DBNull.Value Then Throw New SqlError(3726, "Could not drop object 'dbo." & n & "' because it is referenced by a FOREIGN KEY constraint.")
                End If
                Run("DROP " & kind & " " & Q(n))
            End If
        Next
    End Sub

    Private Sub RefreshSysObjects()
        ' An id is 16 * n + the kind's code, so that OBJECTPROPERTY reads the kind from the id.
        Dim rows As New List(Of Object())
        ' Ids are numbered afresh on each refresh, in sqlite_master rowid order. An object can
        ' therefore get a different id after another object is created or dropped, while in SQL
        ' Server an object keeps its id for as long as it exists.
        Dim n = 100
        Dim code As New Dictionary(Of String, Integer) From {{"U", 1}, {"V", 2}, {"F", 3}, {"PK", 4}, {"UQ", 5}, {"C", 6}, {"D", 7}}
        Dim add = Sub(name As String, kind As String, parent As Integer)
                      n += 1
                      rows.Add({n * 16 + code(kind), name, kind, parent})
                  End Sub
        Dim idxRows As New List(Of Object())
        Dim objs As New List(Of String())
        Using c = Conn.CreateCommand()
            c.CommandText = "SELECT type, name FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite^_%' ESCAPE '^' AND name NOT LIKE '^_^_%' ESCAPE '^' ORDER BY rowid"
            Using r = c.ExecuteReader()
                While r.Read() : objs.Add({r.GetString(0), r.GetString(1)}) : End While
            End Using
        End Using
        For Each o In objs
            add(o(1), If(o(0) = "view", "V", "U"), 0)
            If o(0) <> "table" Then Continue For
            Dim tid = CInt(rows(rows.Count - 1)(0))
            Dim def = GetDef(o(1))
            Dim first = idxRows.Count
            For Each c In def.Cols
                If c.PkName IsNot Nothing Then add(c.PkName, "PK", tid) : idxRows.Add({tid, idxRows.Count - first + 1, c.PkName})
                If c.DefaultName IsNot Nothing Then add(c.DefaultName, "D", tid)
            Next
            For Each k In def.Cons
                If k.Name IsNot Nothing Then add(k.Name, k.Kind, tid)
                If k.Name IsNot Nothing AndAlso (k.Kind = "PK" OrElse k.Kind = "UQ") Then idxRows.Add({tid, idxRows.Count - first + 1, k.Name})
            Next
            ' CREATE INDEX keeps an index as "table.index" (see CreateIndex)
            For Each ix In IndexNames(o(1), False)
                idxRows.Add({tid, idxRows.Count - first + 1, ix.Key})
            Next
        Next
        Run("DELETE FROM temp.sysobjects")
        Using c = Conn.CreateCommand()
            c.CommandText = "INSERT INTO temp.sysobjects (id, name, xtype, type, parent_obj, uid) VALUES (@i, @n, @x, @x, @p, 1)"
            For Each r In rows
                c.Parameters.Clear()
                c.Parameters.Add(New SqliteParameter("@i", r(0)))
                c.Parameters.Add(New SqliteParameter("@n", r(1)))
                c.Parameters.Add(New SqliteParameter("@x", r(2)))
                c.Parameters.Add(New SqliteParameter("@p", r(3)))
                c.ExecuteNonQuery()
            Next
        End Using
        Run("DELETE FROM temp.sysindexes")
        Using c = Conn.CreateCommand()
            c.CommandText = "INSERT INTO temp.sysindexes (id, indid, name) VALUES (@i, @d, @n)"
            For Each r In idxRows
                c.Parameters.Clear()
                c.Parameters.Add(New SqliteParameter("@i", r(0)))
                c.Parameters.Add(New SqliteParameter("@d", r(1)))
                c.Parameters.Add(New SqliteParameter("@n", r(2)))
                c.ExecuteNonQuery()
            Next
        End Using
    End Sub

    ' The table's indexes made by CREATE INDEX (only the unique ones when asked): name -> its columns.
    Private Function IndexNames(tbl As String, uniqueOnly As Boolean) As Dictionary(Of String, List(Of String))
        Dim r As New Dictionary(Of String, List(Of String))
        Using c = Conn.CreateCommand()
            c.CommandText = "SELECT il.name, ii.name FROM pragma_index_list(@t) il, pragma_index_info(il.name) ii WHERE il.origin = 'c' AND (il.""unique"" = 1 OR @u = 0) ORDER BY il.name, ii.seqno"
            c.Parameters.Add(New SqliteParameter("@t", tbl))
            c.Parameters.Add(New SqliteParameter("@u", If(uniqueOnly, 1, 0)))
            Using rd = c.ExecuteReader()
                While rd.Read()
                    Dim n = rd.GetString(0)
                    n = n.Substring(n.IndexOf("."c) + 1)
                    If Not r.ContainsKey(n) Then r(n) = New List(Of String)
                    r(n).Add(rd.GetString(1))
                End While
            End Using
        End Using
        Return r
    End Function

    ' Names of the constraint and its parent behind SQLite's "FOREIGN KEY constraint failed" (the statement is run
    ' again with deferred checks inside a savepoint that is rolled back).
    Private Function FkError(cmd As SqliteCommand, verb As String, target As String) As SqlError
        Dim child As String = Nothing, parent As String = Nothing, fkid As Long = -1
        Try
            Run("SAVEPOINT fkcheck")
            Run("PRAGMA defer_foreign_keys = ON")
            cmd.ExecuteNonQuery()
            Using c = Conn.CreateCommand()
                c.CommandText = "PRAGMA foreign_key_check"
                Using r = c.ExecuteReader()
                    If r.Read() Then child = r.GetString(0) : parent = r.GetString(2) : fkid = r.GetInt64(3)
                End Using
            End Using
        Catch ex As Exception
        Finally
            Try
                Run("ROLLBACK TO fkcheck") : Run("RELEASE fkcheck")
            Catch ex As Exception
            End Try
        End Try
        Dim fkName = "FK", fromCol = "", toCol = ""
        If child IsNot Nothing Then
            Using c = Conn.CreateCommand()
                c.CommandText = "SELECT ""from"", ""to"" FROM pragma_foreign_key_list(@t) WHERE id = @i"
                c.Parameters.Add(New SqliteParameter("@t", child))
                c.Parameters.Add(New SqliteParameter("@i", fkid))
                Using r = c.ExecuteReader()
                    If r.Read() Then fromCol = r.GetString(0) : toCol = If(r.IsDBNull(1), "", r.GetString(1))
                End Using
            End Using
            Dim k = GetDef(child).Cons.Find(Function(x) x.Kind = "F" AndAlso String.Equals(x.RefTable, parent, StringComparison.OrdinalIgnoreCase) AndAlso
                                                 x.Cols.Exists(Function(y) String.Equals(y, fromCol, StringComparison.OrdinalIgnoreCase)))
            If k IsNot Nothing AndAlso k.Name IsNot Nothing Then fkName = k.Name
        End If
        If verb <> "DELETE" AndAlso child IsNot Nothing AndAlso String.Equals(child, target, StringComparison.OrdinalIgnoreCase) Then
            Return New SqlError(547, verb & " statement conflicted with COLUMN FOREIGN KEY constraint '" & fkName & "'. The conflict occurred in database '" &
                                CurrentDb & "', table '" & parent & "', column '" & toCol & "'.")
        End If
        Return New SqlError(547, verb & " statement conflicted with COLUMN REFERENCE constraint '" & fkName & "'. The conflict occurred in database '" &
                            CurrentDb & "', table '" & If(child, target) & "', column '" & fromCol & "'.")
    End Function

    ' SQL Server's number and text for a SQLite error.
    Private Function MapError(ex As SqliteException, target As String) As SqlError
        Dim m = ex.Message
        Dim nl = m.LastIndexOf(vbLf)
        If nl >= 0 Then m = m.Substring(nl + 1)
        m = m.Trim()
        Dim tail = Function(p As String) m.Substring(m.IndexOf(p) + p.Length).Trim()
        If m.Contains("no such table:") Then Return New SqlError(208, "Invalid object name '" & tail("no such table:").Replace("main.", "") & "'.")
        If m.Contains("no such column:") Then
            Dim n = tail("no such column:")
            If n.Contains(".") Then Return New SqlError(4104, "The multi-part identifier """ & n & """ could not be bound.")
            Return New SqlError(207, "Invalid column name '" & n.Substring(n.LastIndexOf("."c) + 1) & "'.")
        End If
        If m.Contains("ambiguous column name:") Then Return New SqlError(209, "Ambiguous column name '" & tail("ambiguous column name:") & "'.")
        If m.Contains("syntax error") OrElse m.Contains("incomplete input") Then
            Dim near = If(m.Contains("near """), m.Split(""""c)(1), "")
            Return New SqlError(102, "Incorrect syntax near '" & near & "'.")
        End If
        If m.Contains("UNIQUE constraint failed:") OrElse m.Contains("PRIMARY KEY must be unique") Then
            Dim cols = tail("failed:").Split(","c).Select(Function(x) x.Trim().Substring(x.Trim().IndexOf("."c) + 1)).ToList()
            Dim tbl = tail("failed:").Split("."c)(0).Trim()
            Dim def = GetDef(tbl)
            If def IsNot Nothing Then
                Dim same = Function(l As List(Of String)) l.Count = cols.Count AndAlso l.TrueForAll(Function(x) cols.Exists(Function(y) String.Equals(x, y, StringComparison.OrdinalIgnoreCase)))
                Dim idc = def.Cols.Find(Function(x) x.Identity)
                If idc IsNot Nothing AndAlso same(New List(Of String) From {idc.Name}) Then
                    Return New SqlError(2627, "Violation of PRIMARY KEY constraint '" & If(idc.PkName, "PK_" & tbl) & "'. Cannot insert duplicate key in object 'dbo." & tbl & "'.")
                End If
                For Each k In def.Cons
                    If (k.Kind = "PK" OrElse k.Kind = "UQ") AndAlso same(k.Cols) Then
                        Return New SqlError(2627, "Violation of " & If(k.Kind = "PK", "PRIMARY KEY", "UNIQUE KEY") & " constraint '" & If(k.Name, k.Kind & "_" & tbl) &
                                            "'. Cannot insert duplicate key in object 'dbo." & tbl & "'.")
                    End If
                Next
                For Each ix In IndexNames(tbl, True)
                    If same(ix.Value) Then Return New SqlError(2601, "Cannot insert duplicate key row in object 'dbo." & tbl & "' with unique index '" & ix.Key & "'.")
                Next
            End If
            Return New SqlError(2601, "Cannot insert duplicate key row in object 'dbo." & tbl & "' with unique index.")
        End If
        If m.Contains("NOT NULL constraint failed:") Then
            Dim p = tail("failed:").Split("."c)
            Return New SqlError(515, "Cannot insert the value NULL into column '" & p(p.Length - 1) & "', table '" & CurrentDb & ".dbo." & p(0) &
                                "'; column does not allow nulls. INSERT fails.")
        End If
        ' The message names neither the statement, the constraint nor the column. SQL Server's
        ' message for error 547 names the statement kind, the CHECK constraint and the column.
        If m.Contains("CHECK constraint failed") Then Return New SqlError(547, "The statement conflicted with the CHECK constraint. The conflict occurred in database """ & CurrentDb & """, table ""dbo." & target & """.")
        If m.Contains("already exists") Then
            If m.StartsWith("index ") Then
                ' "index table.name already exists" (see CreateIndex)
                Dim ix = m.Substring(6, m.IndexOf(" already exists") - 6).Trim(""""c)
                Return New SqlError(1913, "The operation failed because an index or statistics with name '" & ix.Substring(ix.IndexOf("."c) + 1) &
                                    "' already exists on table 'dbo." & ix.Substring(0, Math.Max(0, ix.IndexOf("."c))) & "'.")
            End If
            Dim n = If(m.Contains(""""), m.Split(""""c)(1), m)
            Return New SqlError(2714, "There is already an object named '" & n & "' in the database.")
        End If
        If m.Contains("no such function:") Then Return New SqlError(195, "'" & tail("no such function:") & "' is not a recognized built-in function name.")
        If m.Contains("no such index:") Then Return New SqlError(3701, "Cannot drop the index '" & tail("no such index:") & "', because it does not exist or you do not have permission.")
        If m.Contains("locked") OrElse m.Contains("busy") Then Return New SqlError(1222, "Lock request time out period exceeded.")
        Return New SqlError(8180, m)
    End Function
End Class
