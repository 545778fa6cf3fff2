' Stand-in for Microsoft SQL Server (see Program.vb): T-SQL tokens and the statement parser. Statements need no ';':
' a new statement starts at a statement keyword outside parentheses; IF, WHILE and BEGIN ... END nest.
Imports System.Text

Friend Enum TK
    Ident
    QIdent
    Str
    Num
    Var
    SysVar
    Op
End Enum

Friend Class Tok
    Public Kind As TK
    Public Text As String
    Sub New(k As TK, t As String)
        Kind = k : Text = t
    End Sub
    Function IsW(w As String) As Boolean
        Return Kind = TK.Ident AndAlso String.Equals(Text, w, StringComparison.OrdinalIgnoreCase)
    End Function
    Function IsOp(s As String) As Boolean
        Return Kind = TK.Op AndAlso Text = s
    End Function
    ReadOnly Property U As String
        Get
            Return If(Kind = TK.Ident, Text.ToUpperInvariant(), "")
        End Get
    End Property
    ReadOnly Property IsName As Boolean
        Get
            Return Kind = TK.Ident OrElse Kind = TK.QIdent
        End Get
    End Property
End Class

Friend Class Stmt
    Public Kind As String          ' SIMPLE, BLOCK, IF, WHILE
    Public Toks As List(Of Tok)
    Public Items As New List(Of Stmt)
    Public Body As Stmt, ElseBody As Stmt
End Class

Friend Module Lexer
    Function Tokenize(s As String) As List(Of Tok)
        Dim r As New List(Of Tok)
        Dim i = 0, n = s.Length
        While i < n
            Dim c = s(i)
            If Char.IsWhiteSpace(c) Then
                i += 1
            ElseIf c = "-"c AndAlso i + 1 < n AndAlso s(i + 1) = "-"c Then
                While i < n AndAlso s(i) <> vbLf : i += 1 : End While
            ElseIf c = "/"c AndAlso i + 1 < n AndAlso s(i + 1) = "*"c Then
                Dim e = s.IndexOf("*/", i + 2)
                i = If(e < 0, n, e + 2)
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso i + 1 < n AndAlso s(i + 1) = "'"c) Then
                If c <> "'"c Then i += 1
                Dim sb As New StringBuilder
                i += 1
                While i < n
                    If s(i) = "'"c Then
                        If i + 1 < n AndAlso s(i + 1) = "'"c Then
                            sb.Append("'"c) : i += 2
                        Else
                            Exit While
                        End If
                    Else
                        sb.Append(s(i)) : i += 1
                    End If
                End While
                i += 1
                r.Add(New Tok(TK.Str, sb.ToString()))
            ElseIf c = "["c Then
                Dim sb As New StringBuilder
                i += 1
                While i < n
                    If s(i) = "]"c Then
                        If i + 1 < n AndAlso s(i + 1) = "]"c Then
                            sb.Append("]"c) : i += 2
                        Else
                            Exit While
                        End If
                    Else
                        sb.Append(s(i)) : i += 1
                    End If
                End While
                i += 1
                r.Add(New Tok(TK.QIdent, sb.ToString()))
            ElseIf c = """"c Then
                ' A double-quoted name ends at the next double quote, with no escape for a doubled
                ' one, and double quotes always make an identifier. SQL Server reads a doubled
                ' quote inside as one quote, and with QUOTED_IDENTIFIER OFF it reads the text as a
                ' string.
                Dim e = s.IndexOf(""""c, i + 1)
                If e < 0 Then e = n
                r.Add(New Tok(TK.QIdent, s.Substring(i + 1, e - i - 1)))
                i = e + 1
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(s(i + 1))) Then
                Dim st = i
                While i < n AndAlso (Char.IsDigit(s(i)) OrElse s(i) = "."c) : i += 1 : End While
                If i < n AndAlso (s(i) = "e"c OrElse s(i) = "E"c) AndAlso i + 1 < n AndAlso (Char.IsDigit(s(i + 1)) OrElse s(i + 1) = "-"c OrElse s(i + 1) = "+"c) Then
                    i += 2
                    While i < n AndAlso Char.IsDigit(s(i)) : i += 1 : End While
                End If
                r.Add(New Tok(TK.Num, s.Substring(st, i - st)))
            ElseIf c = "@"c Then
                Dim sys = i + 1 < n AndAlso s(i + 1) = "@"c
                Dim st = If(sys, i + 2, i + 1)
                i = st
                While i < n AndAlso (Char.IsLetterOrDigit(s(i)) OrElse s(i) = "_"c OrElse s(i) = "#"c OrElse s(i) = "$"c) : i += 1 : End While
                r.Add(New Tok(If(sys, TK.SysVar, TK.Var), s.Substring(st, i - st)))
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "#"c Then
                Dim st = i
                While i < n AndAlso (Char.IsLetterOrDigit(s(i)) OrElse s(i) = "_"c OrElse s(i) = "#"c OrElse s(i) = "$"c OrElse s(i) = "@"c) : i += 1 : End While
                r.Add(New Tok(TK.Ident, s.Substring(st, i - st)))
            Else
                Dim two = If(i + 1 < n, s.Substring(i, 2), "")
                If two = "<>" OrElse two = "!=" OrElse two = "<=" OrElse two = ">=" OrElse two = "!<" OrElse two = "!>" Then
                    r.Add(New Tok(TK.Op, two)) : i += 2
                Else
                    r.Add(New Tok(TK.Op, c.ToString())) : i += 1
                End If
            End If
        End While
        Return r
    End Function

    ReadOnly Starts As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "SELECT", "INSERT", "UPDATE", "DELETE", "CREATE", "ALTER", "DROP", "IF", "WHILE", "BEGIN", "DECLARE", "SET", "EXEC",
        "EXECUTE", "USE", "KILL", "BACKUP", "RESTORE", "PRINT", "RETURN", "TRUNCATE", "COMMIT", "ROLLBACK", "GRANT", "DENY",
        "REVOKE", "BREAK", "CONTINUE", "ELSE", "END", "DBCC", "CHECKPOINT", "GO"}

    Function Parse(t As List(Of Tok)) As List(Of Stmt)
        Dim p = 0
        Dim r As New List(Of Stmt)
        While p < t.Count
            If t(p).IsOp(";") Then
                p += 1
            Else
                r.Add(ParseStmt(t, p))
            End If
        End While
        Return r
    End Function

    Private Function ParseStmt(t As List(Of Tok), ByRef p As Integer) As Stmt
        While p < t.Count AndAlso t(p).IsOp(";") : p += 1 : End While
        Dim s As New Stmt
        If p >= t.Count Then s.Kind = "BLOCK" : Return s
        Dim k = t(p)
        If k.IsW("BEGIN") AndAlso Not (p + 1 < t.Count AndAlso (t(p + 1).IsW("TRAN") OrElse t(p + 1).IsW("TRANSACTION"))) Then
            s.Kind = "BLOCK" : p += 1
            While p < t.Count AndAlso Not t(p).IsW("END")
                If t(p).IsOp(";") Then p += 1 Else s.Items.Add(ParseStmt(t, p))
            End While
            p += 1
        ElseIf k.IsW("IF") OrElse k.IsW("WHILE") Then
            s.Kind = k.U : p += 1
            s.Toks = Collect(t, p, "")
            s.Body = ParseStmt(t, p)
            While p < t.Count AndAlso t(p).IsOp(";") : p += 1 : End While
            If s.Kind = "IF" AndAlso p < t.Count AndAlso t(p).IsW("ELSE") Then
                p += 1
                s.ElseBody = ParseStmt(t, p)
            End If
        Else
            s.Kind = "SIMPLE"
            Dim st = p
            p += 1
            Dim rest = Collect(t, p, k.U)
            rest.Insert(0, k)
            s.Toks = rest
        End If
        Return s
    End Function

    ' Tokens up to the next statement start (outside parentheses and CASE ... END); kw is the statement's first word.
    Private Function Collect(t As List(Of Tok), ByRef p As Integer, kw As String) As List(Of Tok)
        Dim r As New List(Of Tok)
        Dim depth = 0, cases = 0
        Dim seenSet = False, seenSel = False, seenAct = False
        Dim isView = kw = "CREATE" AndAlso p < t.Count AndAlso (t(p).IsW("VIEW"))
        While p < t.Count
            Dim x = t(p)
            If x.IsOp("(") Then
                depth += 1
            ElseIf x.IsOp(")") Then
                depth -= 1
            ElseIf depth = 0 AndAlso x.IsOp(";") Then
                Exit While
            ElseIf x.IsW("CASE") Then
                cases += 1
            ElseIf x.IsW("END") AndAlso cases > 0 Then
                cases -= 1
            ElseIf depth = 0 AndAlso cases = 0 AndAlso x.Kind = TK.Ident AndAlso Starts.Contains(x.Text) AndAlso Not (r.Count > 0 AndAlso r(r.Count - 1).IsW("ON")) Then
                Dim w = x.U
                Dim ok = False
                If kw = "UPDATE" AndAlso w = "SET" AndAlso Not seenSet Then seenSet = True : ok = True
                If kw = "INSERT" AndAlso w = "SELECT" AndAlso Not seenSel AndAlso Not r.Exists(Function(y) y.IsW("VALUES")) Then seenSel = True : ok = True
                If kw = "INSERT" AndAlso (w = "EXEC" OrElse w = "EXECUTE") AndAlso Not seenSel Then seenSel = True : ok = True
                If kw = "CREATE" AndAlso isView AndAlso w = "SELECT" AndAlso Not seenSel Then seenSel = True : ok = True
                If kw = "ALTER" AndAlso (w = "DROP" OrElse w = "ALTER") AndAlso Not seenAct Then seenAct = True : ok = True
                If kw = "ALTER" AndAlso w = "SELECT" AndAlso Not seenSel AndAlso r.Count > 0 AndAlso r(0).IsW("VIEW") Then seenSel = True : ok = True
                If Not ok Then Exit While
            ElseIf kw = "ALTER" AndAlso depth = 0 AndAlso (x.IsW("ADD") OrElse x.IsW("NOCHECK") OrElse x.IsW("CHECK")) Then
                seenAct = True
            End If
            r.Add(x)
            p += 1
        End While
        If p < t.Count AndAlso t(p).IsOp(";") Then p += 1
        Return r
    End Function

    ' Index of the ")" matching the "(" at i.
    Function CloseIdx(t As List(Of Tok), i As Integer) As Integer
        Dim d = 0
        For j = i To t.Count - 1
            If t(j).IsOp("(") Then d += 1
            If t(j).IsOp(")") Then
                d -= 1
                If d = 0 Then Return j
            End If
        Next
        Return t.Count
    End Function

    ' Splits [a, b) at commas outside parentheses.
    Function SplitCommas(t As List(Of Tok), a As Integer, b As Integer) As List(Of List(Of Tok))
        Dim r As New List(Of List(Of Tok))
        Dim cur As New List(Of Tok)
        Dim d = 0
        For j = a To b - 1
            Dim x = t(j)
            If x.IsOp("(") Then d += 1
            If x.IsOp(")") Then d -= 1
            If d = 0 AndAlso x.IsOp(",") Then
                r.Add(cur) : cur = New List(Of Tok)
            Else
                cur.Add(x)
            End If
        Next
        If cur.Count > 0 Then r.Add(cur)
        Return r
    End Function
End Module
