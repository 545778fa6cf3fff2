' Stand-in for Microsoft SQL Server (see Program.vb): translation of one T-SQL statement's tokens into SQLite:
' [names], dbo., db.dbo., N'..', TOP n, string +, CAST/CONVERT, DATEPART, OBJECT_ID/OBJECTPROPERTY/DB_ID on the
' system tables, @variables and @@IDENTITY as bound parameters, datetime literals, '' against number columns.
Imports System.Text
Imports System.Text.RegularExpressions

Partial Friend Class SqlEngine
    Private curParams As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private needSys, needMaster As Boolean
    Private colTypes As Dictionary(Of String, String)

    Private Shared ReadOnly DateLit As New Regex("^\d{4}-\d{1,2}-\d{1,2}([ T]\d{1,2}:\d{1,2}(:\d{1,2}(\.\d{1,3})?)?)?$")
    Private Shared ReadOnly StrFuncs As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "LEFT", "RIGHT", "SUBSTRING", "UPPER", "LOWER", "LTRIM", "RTRIM", "REPLACE", "ISNULL", "STR", "DB_NAME", "SPACE", "REPLICATE"}
    Private Shared ReadOnly Hints As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "NOLOCK", "ROWLOCK", "UPDLOCK", "HOLDLOCK", "READPAST", "TABLOCK", "TABLOCKX", "NOWAIT", "READUNCOMMITTED", "PAGLOCK", "XLOCK"}

    Shared Function Q(name As String) As String
        Return """" & name.Replace("""", """""") & """"
    End Function

    Shared Function Lit(s As String) As String
        If DateLit.IsMatch(s) Then
            Dim d As DateTime
            If ParseDt(s, d) Then s = DtText(d)
        End If
        Return "'" & s.Replace("'", "''") & "'"
    End Function

    Private Shared Function IsDbo(t As Tok) As Boolean
        Return t.IsName AndAlso String.Equals(t.Text, "dbo", StringComparison.OrdinalIgnoreCase)
    End Function

    ' Reads [db.][dbo.]name at i and returns name.
    Shared Function ObjName(t As List(Of Tok), ByRef i As Integer) As String
        Dim name = t(i).Text
        i += 1
        While i + 1 < t.Count AndAlso t(i).IsOp(".")
            If t(i + 1).IsOp(".") Then
                i += 1
            Else
                name = t(i + 1).Text : i += 2
            End If
        End While
        Return name
    End Function

    Private Function ParamName(name As String) As String
        Dim p As String = Nothing
        If Not curParams.TryGetValue(name, p) Then
            p = "@p" & curParams.Count
            curParams(name) = p
        End If
        Return p
    End Function

    Friend Function ColType(name As String) As String
        If colTypes Is Nothing Then
            colTypes = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Using c = Conn.CreateCommand()
                c.CommandText = "SELECT m.name, p.name, p.type FROM sqlite_master m, pragma_table_info(m.name) p WHERE m.type IN ('table','view')"
                Using r = c.ExecuteReader()
                    While r.Read()
                        Dim col = r.GetString(1)
                        If Not colTypes.ContainsKey(col) Then colTypes(col) = r.GetString(2).ToLowerInvariant()
                    End While
                End Using
            End Using
        End If
        Dim ty As String = Nothing
        Return If(colTypes.TryGetValue(name, ty), ty, "")
    End Function

    Shared Function IsTextType(ty As String) As Boolean
        ty = ty.ToLowerInvariant()
        Return ty.Contains("char") OrElse ty.Contains("text") OrElse ty = "sysname" OrElse ty.StartsWith("uniqueidentifier")
    End Function

    Shared Function IsNumType(ty As String) As Boolean
        ty = ty.ToLowerInvariant()
        Return ty.Contains("int") OrElse ty.StartsWith("bit") OrElse ty.StartsWith("decimal") OrElse ty.StartsWith("numeric") OrElse
               ty.StartsWith("real") OrElse ty.StartsWith("float") OrElse ty.Contains("money")
    End Function

    Private Function VarIsText(name As String) As Boolean
        Dim v As Var = Nothing
        If Vars.TryGetValue(name, v) Then Return IsTextType(v.Type)
        Return False
    End Function

    ' Column name of a (possibly qualified) reference ending at j / starting at j.
    Private Function RefTypeEnding(t As List(Of Tok), j As Integer, a As Integer) As String
        If j < a OrElse Not t(j).IsName Then Return ""
        Return ColType(t(j).Text)
    End Function

    Private Function RefTypeStarting(t As List(Of Tok), j As Integer, b As Integer) As String
        If j >= b OrElse Not t(j).IsName Then Return ""
        While j + 2 < b AndAlso t(j + 1).IsOp(".") AndAlso t(j + 2).IsName : j += 2 : End While
        If j + 1 < b AndAlso t(j + 1).IsOp("(") Then Return ""
        Return ColType(t(j).Text)
    End Function

    Private Function CastIsText(t As List(Of Tok), openIdx As Integer) As Boolean
        Dim e = CloseIdx(t, openIdx), d = 0
        For j = openIdx To e
            If t(j).IsOp("(") Then d += 1
            If t(j).IsOp(")") Then d -= 1
            If d = 1 AndAlso t(j).IsW("AS") AndAlso j + 1 < t.Count Then Return IsTextType(t(j + 1).Text)
        Next
        Return False
    End Function

    Private Function TextEnd(t As List(Of Tok), j As Integer, a As Integer) As Boolean
        If j < a Then Return False
        Dim x = t(j)
        If x.Kind = TK.Str Then Return True
        If x.Kind = TK.Var Then Return VarIsText(x.Text)
        If x.IsOp(")") Then
            Dim d = 0, o = -1
            For k = j To a Step -1
                If t(k).IsOp(")") Then d += 1
                If t(k).IsOp("(") Then
                    d -= 1
                    If d = 0 Then o = k : Exit For
                End If
            Next
            If o <= a Then Return False
            If t(o - 1).IsW("CAST") Then Return CastIsText(t, o)
            If t(o - 1).IsW("CONVERT") Then Return o + 1 < t.Count AndAlso IsTextType(t(o + 1).Text)
            Return t(o - 1).Kind = TK.Ident AndAlso StrFuncs.Contains(t(o - 1).Text)
        End If
        Return IsTextType(RefTypeEnding(t, j, a))
    End Function

    Private Function TextStart(t As List(Of Tok), j As Integer, b As Integer) As Boolean
        If j >= b Then Return False
        Dim x = t(j)
        If x.Kind = TK.Str Then Return True
        If x.Kind = TK.Var Then Return VarIsText(x.Text)
        If x.Kind = TK.Ident AndAlso j + 1 < b AndAlso t(j + 1).IsOp("(") Then
            If x.IsW("CAST") Then Return CastIsText(t, j + 1)
            If x.IsW("CONVERT") Then Return j + 2 < b AndAlso IsTextType(t(j + 2).Text)
            Return StrFuncs.Contains(x.Text)
        End If
        Return IsTextType(RefTypeStarting(t, j, b))
    End Function

    Function Tr(t As List(Of Tok)) As String
        Return Tr(t, 0, t.Count)
    End Function

    ' Translates tokens [a, b) to SQLite.
    Function Tr(t As List(Of Tok), a As Integer, b As Integer) As String
        Dim sb As New StringBuilder
        Dim limits As New Dictionary(Of Integer, String)
        Dim concat As New Dictionary(Of Integer, Boolean)
        Dim depth = 0
        Dim i = a
        While i < b
            Dim k = t(i)
            Dim nx As Tok = If(i + 1 < b, t(i + 1), Nothing)
            Select Case k.Kind
                Case TK.Str, TK.Var
                    ' a string or variable compared with a number column gets SQL Server's conversion ('' -> 0, 'True' -> 1)
                    Dim cmpBefore = i - 2 >= a AndAlso (t(i - 1).IsOp("=") OrElse t(i - 1).IsOp("<>") OrElse t(i - 1).IsOp("!="))
                    Dim cmpAfter = nx IsNot Nothing AndAlso (nx.IsOp("=") OrElse nx.IsOp("<>") OrElse nx.IsOp("!="))
                    Dim v = If(k.Kind = TK.Str, Lit(k.Text), ParamName(k.Text))
                    If (cmpBefore AndAlso IsNumType(RefTypeEnding(t, i - 2, a))) OrElse (cmpAfter AndAlso IsNumType(RefTypeStarting(t, i + 2, b))) Then
                        sb.Append(" tsql_num(" & v & ")")
                    Else
                        sb.Append(" "c).Append(v)
                    End If
                Case TK.Num
                    sb.Append(" "c).Append(k.Text)
                Case TK.SysVar
                    sb.Append(" "c).Append(ParamName("@" & k.Text))
                Case TK.Op
                    Select Case k.Text
                        Case "("
                            depth += 1 : concat.Remove(depth)
                            sb.Append(" (")
                        Case ")"
                            Dim lim As String = Nothing
                            If limits.TryGetValue(depth, lim) Then sb.Append(" LIMIT " & lim) : limits.Remove(depth)
                            depth -= 1
                            sb.Append(" )")
                        Case "+"
                            Dim c = False
                            concat.TryGetValue(depth, c)
                            c = c OrElse TextEnd(t, i - 1, a) OrElse TextStart(t, i + 1, b)
                            concat(depth) = c
                            sb.Append(If(c, " ||", " +"))
                        Case "!<" : sb.Append(" >=")
                        Case "!>" : sb.Append(" <=")
                        Case ";"
                        Case "."
                            sb.Append("."c)
                        Case Else
                            If k.Text = "," OrElse k.Text = "=" OrElse k.Text = "<" OrElse k.Text = ">" OrElse k.Text = "<>" OrElse k.Text = "!=" OrElse
                               k.Text = "<=" OrElse k.Text = ">=" Then concat.Remove(depth)
                            sb.Append(" "c).Append(k.Text)
                    End Select
                Case Else ' names
                    ' db.dbo.x, db..x -> x ; dbo.x -> x
                    If nx IsNot Nothing AndAlso nx.IsOp(".") AndAlso i + 2 < b AndAlso
                       (t(i + 2).IsOp(".") OrElse (IsDbo(t(i + 2)) AndAlso i + 3 < b AndAlso t(i + 3).IsOp("."))) Then
                        i += 2
                        If t(i).IsOp(".") Then i += 1
                        Continue While
                    End If
                    If IsDbo(k) AndAlso nx IsNot Nothing AndAlso nx.IsOp(".") Then i += 2 : Continue While
                    Dim prevDot = i > a AndAlso t(i - 1).IsOp(".")
                    If k.Kind = TK.QIdent OrElse prevDot OrElse (nx IsNot Nothing AndAlso nx.IsOp(".")) Then
                        If k.IsW("sys") AndAlso nx IsNot Nothing AndAlso nx.IsOp(".") AndAlso i + 2 < b Then
                            Dim m = t(i + 2).Text.ToLowerInvariant()
                            Dim mapped = If(m = "databases", "sysdatabases", If(m = "objects", "sysobjects", m))
                            If mapped = "sysdatabases" OrElse mapped = "sysprocesses" Then needMaster = True
                            If mapped = "sysobjects" Then needSys = True
                            sb.Append(" "c).Append(mapped) : i += 3 : Continue While
                        End If
                        NoteSys(k.Text)
                        If Not prevDot Then sb.Append(" "c)
                        sb.Append(Q(k.Text))
                        i += 1 : Continue While
                    End If
                    Dim w = k.U
                    NoteSys(k.Text)
                    If nx IsNot Nothing AndAlso nx.IsOp("(") Then
                        Dim e = Math.Min(CloseIdx(t, i + 1), b - 1)
                        Select Case w
                            Case "CAST", "CONVERT"
                                Dim d = 0, asIdx = -1, tyA = -1, tyB = -1, exA = -1, exB = -1
                                If w = "CAST" Then
                                    For j = i + 1 To e
                                        If t(j).IsOp("(") Then d += 1
                                        If t(j).IsOp(")") Then d -= 1
                                        If d = 1 AndAlso t(j).IsW("AS") Then asIdx = j
                                    Next
                                    exA = i + 2 : exB = asIdx : tyA = asIdx + 1 : tyB = e
                                Else
                                    Dim parts = SplitCommas(t, i + 2, e)
                                    tyA = i + 2 : tyB = i + 2 + parts(0).Count
                                    ' A third CONVERT argument, the style, is left out of the
                                    ' translation, whereas SQL Server uses it to pick the format
                                    ' of dates and numbers.
                                    exA = tyB + 1 : exB = If(parts.Count > 2, exA + parts(1).Count, e)
                                End If
                                If exB < 0 Then Throw New SqlError(102, "Incorrect syntax near 'CAST'.")
                                Dim ex = Tr(t, exA, exB)
                                Dim ty = t(tyA).Text.ToLowerInvariant()
                                Dim args As New List(Of String)
                                For j = tyA + 1 To tyB - 1
                                    If t(j).Kind = TK.Num Then args.Add(t(j).Text)
                                Next
                                If IsTextType(ty) Then
                                    sb.Append(" tsql_str(" & ex & ")")
                                ElseIf ty.StartsWith("decimal") OrElse ty.StartsWith("numeric") OrElse ty.Contains("money") Then
                                    ' Only the scale is used and the precision is never checked,
                                    ' so a value too large for the declared type gives no overflow
                                    ' error here, as it would in SQL Server.
                                    Dim sc = If(args.Count > 1, args(1), If(ty.Contains("money"), "4", "0"))
                                    sb.Append(" round(CAST(tsql_num(" & ex & ") AS REAL), " & sc & ")")
                                ElseIf ty.Contains("int") OrElse ty = "bit" Then
                                    sb.Append(" CAST(tsql_num(" & ex & ") AS INTEGER)")
                                ElseIf ty = "float" OrElse ty = "real" Then
                                    sb.Append(" CAST(tsql_num(" & ex & ") AS REAL)")
                                ElseIf ty.Contains("date") Then
                                    sb.Append(" tsql_dt(" & ex & ")")
                                Else
                                    ' Any other target type, such as time or a binary type, leaves
                                    ' the expression unconverted, unlike SQL Server's CAST, which
                                    ' converts to that type.
                                    sb.Append(" (" & ex & ")")
                                End If
                                i = e + 1 : Continue While
                            Case "DATEPART", "DATEADD", "DATEDIFF", "DATENAME"
                                ' DATENAME is sent to the same datepart function as DATEPART,
                                ' while SQL Server's DATENAME returns a character string, such as
                                ' a month's name.
                                sb.Append(" " & If(w = "DATENAME", "datepart", w.ToLowerInvariant()) & "('" & t(i + 2).Text & "'")
                                depth += 1
                                i += 3 : Continue While
                            Case "OBJECT_ID"
                                needSys = True
                                sb.Append(" (SELECT so__.id FROM sysobjects so__ WHERE so__.name = tsql_objname(" & Tr(t, i + 2, e) & "))")
                                i = e + 1 : Continue While
                            Case "OBJECTPROPERTY"
                                needSys = True
                                Dim parts = SplitCommas(t, i + 2, e)
                                Dim prop = If(parts.Count > 1 AndAlso parts(1).Count > 0, parts(1)(0).Text.ToLowerInvariant(), "")
                                Dim xt = If(prop = "isusertable" OrElse prop = "istable", 1, If(prop = "isview", 2, If(prop = "isforeignkey", 3,
                                         If(prop = "isprimarykey", 4, If(prop = "isdefaultcnst", 7, 15)))))
                                ' sysobjects ids carry the object's kind in id % 16 (see RefreshSysObjects)
                                sb.Append(" (CASE WHEN (" & Tr(parts(0), 0, parts(0).Count) & ") IS NULL THEN NULL WHEN (" & Tr(parts(0), 0, parts(0).Count) & ") % 16 = " & xt & " THEN 1 ELSE 0 END)")
                                i = e + 1 : Continue While
                            Case "DB_ID", "DB_NAME"
                                needMaster = True
                                Dim inner = If(e > i + 2, Tr(t, i + 2, e), Lit(If(w = "DB_ID", CurrentDb, CStr(srv.DbId(CurrentDb)))))
                                sb.Append(If(w = "DB_ID", " (SELECT sd__.dbid FROM sysdatabases sd__ WHERE sd__.name = (" & inner & "))",
                                                          " (SELECT sd__.name FROM sysdatabases sd__ WHERE sd__.dbid = (" & inner & "))"))
                                i = e + 1 : Continue While
                            Case "ISNULL" : sb.Append(" ifnull")
                            Case "LEFT" : sb.Append(" tsql_left")
                            Case "RIGHT" : sb.Append(" tsql_right")
                            ' LEN and DATALENGTH share one function here, while in SQL Server
                            ' DATALENGTH counts bytes and LEN counts characters without trailing
                            ' spaces.
                            Case "LEN", "DATALENGTH" : sb.Append(" tsql_len")
                            Case "SUBSTRING" : sb.Append(" substr")
                            Case "STR" : sb.Append(" tsql_str")
                            Case "COUNT_BIG" : sb.Append(" count")
                            Case Else : sb.Append(" "c).Append(k.Text)
                        End Select
                        i += 1 : Continue While
                    End If
                    If w = "TOP" AndAlso nx IsNot Nothing Then
                        Dim j = i + 1
                        If t(j).IsOp("(") Then j += 1
                        Dim n = t(j).Text
                        If t(j).Kind = TK.Var Then n = ParamName(t(j).Text)
                        j += 1
                        If j < b AndAlso t(j).IsOp(")") Then j += 1
                        ' TOP n PERCENT sets no LIMIT at all here, so every row comes back,
                        ' whereas SQL Server returns only that percentage of the rows.
                        If j < b AndAlso t(j).IsW("PERCENT") Then
                            j += 1
                        Else
                            limits(depth) = n
                        End If
                        i = j : Continue While
                    End If
                    ' Table hints such as NOLOCK inside WITH (...) are skipped without any effect,
                    ' while SQL Server applies them to how the table is locked and read.
                    If w = "WITH" AndAlso nx IsNot Nothing AndAlso nx.IsOp("(") AndAlso i + 2 < b AndAlso Hints.Contains(t(i + 2).Text) Then
                        i = CloseIdx(t, i + 1) + 1 : Continue While
                    End If
                    If w = "COLLATE" AndAlso nx IsNot Nothing Then
                        ' Every collation whose name lacks _BIN becomes GREEK_CI_AS here, while
                        ' SQL Server applies the collation actually named.
                        sb.Append(If(nx.Text.ToUpperInvariant().Contains("_BIN"), " COLLATE BINARY", " COLLATE GREEK_CI_AS"))
                        i += 2 : Continue While
                    End If
                    If w = "AND" OrElse w = "OR" OrElse w = "WHERE" OrElse w = "FROM" OrElse w = "LIKE" OrElse w = "THEN" OrElse w = "ELSE" OrElse
                       w = "WHEN" OrElse w = "AS" OrElse w = "ON" OrElse w = "SET" OrElse w = "VALUES" OrElse w = "IN" Then concat.Remove(depth)
                    sb.Append(" "c).Append(k.Text)
            End Select
            i += 1
        End While
        Dim last As String = Nothing
        If limits.TryGetValue(depth, last) Then sb.Append(" LIMIT " & last)
        Return sb.ToString()
    End Function

    Private Sub NoteSys(name As String)
        If name.Equals("sysobjects", StringComparison.OrdinalIgnoreCase) OrElse name.Equals("sysindexes", StringComparison.OrdinalIgnoreCase) Then needSys = True
        If name.Equals("sysdatabases", StringComparison.OrdinalIgnoreCase) OrElse name.Equals("sysprocesses", StringComparison.OrdinalIgnoreCase) Then needMaster = True
    End Sub
End Class
