' Stand-in for Microsoft SQL Server (see Program.vb): SQL Server's Greek_CI_AS comparison, its LIKE and the T-SQL
' functions the program calls, registered in SQLite.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Friend Module Tsql
    Public ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Public Const DtFormat As String = "yyyy-MM-dd HH:mm:ss.fff"
    Private ReadOnly Greek As CompareInfo = CultureInfo.GetCultureInfo("el-GR").CompareInfo
    Private ReadOnly LikeCache As New Concurrent.ConcurrentDictionary(Of String, Regex)
    Private ReadOnly DtFormats As String() = {"yyyy-MM-dd HH:mm:ss.fff", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd",
        "yyyy-M-d H:m:s.fff", "yyyy-M-d H:m:s", "yyyy-M-d H:m", "yyyy-M-d", "yyyyMMdd", "yyyyMMdd HH:mm:ss", "yyyy-MM-ddTHH:mm:ss",
        "yyyy-MM-ddTHH:mm:ss.fff", "d/M/yyyy", "d/M/yyyy H:m:s", "d/M/yyyy H:m", "d/M/yyyy h:m:s tt"}

    Sub Register()
        For Each ty In {GetType(FCollate), GetType(FLike2), GetType(FLike3), GetType(FLen), GetType(FLeft), GetType(FRight),
                        GetType(FCharIndex), GetType(FCharIndex3), GetType(FGetDate), GetType(FDay), GetType(FMonth), GetType(FYear),
                        GetType(FDatePart), GetType(FDateAdd), GetType(FDateDiff), GetType(FServerProperty), GetType(FStr),
                        GetType(FNum), GetType(FDt), GetType(FObjName)}
            SqliteFunction.RegisterFunction(ty)
        Next
    End Sub

    Function CompareText(a As String, b As String) As Integer
        Return Greek.Compare(a.TrimEnd(" "c), b.TrimEnd(" "c), CompareOptions.IgnoreCase Or CompareOptions.IgnoreWidth Or CompareOptions.IgnoreKanaType)
    End Function

    ' T-SQL LIKE: % _ [set] [^set], case-insensitive, trailing blanks of the value ignored.
    Function SqlLike(pattern As String, value As String, esc As String) As Boolean
        Dim key = pattern & ChrW(0) & esc
        Dim re As Regex = Nothing
        If Not LikeCache.TryGetValue(key, re) Then
            Dim sb As New StringBuilder("^")
            Dim i = 0
            While i < pattern.Length
                Dim c = pattern(i)
                If esc <> "" AndAlso c = esc(0) AndAlso i + 1 < pattern.Length Then
                    sb.Append(Regex.Escape(pattern(i + 1).ToString())) : i += 2 : Continue While
                End If
                If c = "%"c Then
                    sb.Append(".*")
                ElseIf c = "_"c Then
                    sb.Append("."c)
                ElseIf c = "["c AndAlso pattern.IndexOf("]"c, i + 1) > i + 1 Then
                    Dim e = pattern.IndexOf("]"c, i + 1)
                    Dim body = pattern.Substring(i + 1, e - i - 1)
                    Dim neg = body.StartsWith("^")
                    If neg Then body = body.Substring(1)
                    sb.Append("[").Append(If(neg, "^", "")).Append(body.Replace("\", "\\").Replace("[", "\[")).Append("]")
                    i = e
                Else
                    sb.Append(Regex.Escape(c.ToString()))
                End If
                i += 1
            End While
            sb.Append(" *$")
            re = New Regex(sb.ToString(), RegexOptions.IgnoreCase Or RegexOptions.Singleline Or RegexOptions.CultureInvariant)
            LikeCache(key) = re
        End If
        Return re.IsMatch(value)
    End Function

    Function ParseDt(v As Object, ByRef d As DateTime) As Boolean
        If TypeOf v Is DateTime Then d = CDate(v) : Return True
        If Not TypeOf v Is String Then Return False
        Dim s = CStr(v).Trim()
        Return DateTime.TryParseExact(s, DtFormats, Inv, DateTimeStyles.AllowWhiteSpaces, d) OrElse
               DateTime.TryParse(s, CultureInfo.GetCultureInfo("el-GR"), DateTimeStyles.AllowWhiteSpaces, d)
    End Function

    Function DtText(d As DateTime) As String
        Return d.ToString(DtFormat, Inv)
    End Function

    ' SQL Server's implicit conversion of a value to a number ('' -> 0, 'True' -> 1).
    Function ToNum(v As Object) As Object
        If Not TypeOf v Is String Then Return v
        Dim s = CStr(v).Trim()
        If s = "" Then Return 0L
        If String.Equals(s, "true", StringComparison.OrdinalIgnoreCase) Then Return 1L
        If String.Equals(s, "false", StringComparison.OrdinalIgnoreCase) Then Return 0L
        Dim l As Long, d As Double
        If Long.TryParse(s, NumberStyles.Integer, Inv, l) Then Return l
        If Double.TryParse(s, NumberStyles.Float, Inv, d) Then Return d
        Return v
    End Function

    Function ToText(v As Object) As Object
        If v Is Nothing OrElse v Is DBNull.Value Then Return DBNull.Value
        If TypeOf v Is Double Then Return CDbl(v).ToString("0.############", Inv)
        If TypeOf v Is IFormattable Then Return CType(v, IFormattable).ToString(Nothing, Inv)
        Return v.ToString()
    End Function

    Function DatePart(part As String, d As DateTime) As Long
        Select Case part.ToLowerInvariant()
            Case "year", "yy", "yyyy" : Return d.Year
            Case "quarter", "qq", "q" : Return (d.Month + 2) \ 3
            Case "month", "mm", "m" : Return d.Month
            Case "dayofyear", "dy", "y" : Return d.DayOfYear
            Case "day", "dd", "d" : Return d.Day
            Case "week", "wk", "ww" : Return (d.DayOfYear + CInt(New DateTime(d.Year, 1, 1).DayOfWeek) - 1) \ 7 + 1
            Case "weekday", "dw" : Return CInt(d.DayOfWeek) + 1
            Case "hour", "hh" : Return d.Hour
            Case "minute", "mi", "n" : Return d.Minute
            Case "second", "ss", "s" : Return d.Second
            Case "millisecond", "ms" : Return d.Millisecond
        End Select
        ' An unknown date part gives 0 in this stub, while SQL Server rejects it with an error.
        Return 0
    End Function

    Function DateAdd(part As String, n As Long, d As DateTime) As DateTime
        Select Case part.ToLowerInvariant()
            Case "year", "yy", "yyyy" : Return d.AddYears(CInt(n))
            Case "quarter", "qq", "q" : Return d.AddMonths(CInt(n) * 3)
            Case "month", "mm", "m" : Return d.AddMonths(CInt(n))
            Case "week", "wk", "ww" : Return d.AddDays(n * 7)
            Case "hour", "hh" : Return d.AddHours(n)
            Case "minute", "mi", "n" : Return d.AddMinutes(n)
            Case "second", "ss", "s" : Return d.AddSeconds(n)
            Case "millisecond", "ms" : Return d.AddMilliseconds(n)
        End Select
        ' An unknown date part adds days in this stub, while SQL Server rejects it with an error.
        Return d.AddDays(n)
    End Function

    Function DateDiff(part As String, a As DateTime, b As DateTime) As Long
        Select Case part.ToLowerInvariant()
            Case "year", "yy", "yyyy" : Return b.Year - a.Year
            Case "quarter", "qq", "q" : Return (b.Year * 4 + (b.Month - 1) \ 3) - (a.Year * 4 + (a.Month - 1) \ 3)
            Case "month", "mm", "m" : Return (b.Year * 12 + b.Month) - (a.Year * 12 + a.Month)
            Case "week", "wk", "ww" : Return CLng(Math.Floor((b.Date.AddDays(-CInt(b.DayOfWeek)) - a.Date.AddDays(-CInt(a.DayOfWeek))).TotalDays / 7))
            Case "hour", "hh" : Return CLng(Math.Floor((Trunc(b, 3) - Trunc(a, 3)).TotalHours))
            Case "minute", "mi", "n" : Return CLng(Math.Floor((Trunc(b, 4) - Trunc(a, 4)).TotalMinutes))
            Case "second", "ss", "s" : Return CLng(Math.Floor((Trunc(b, 5) - Trunc(a, 5)).TotalSeconds))
            Case "millisecond", "ms" : Return CLng((b - a).TotalMilliseconds)
        End Select
        ' An unknown date part counts day boundaries in this stub, while SQL Server rejects it
        ' with an error.
        Return CLng((b.Date - a.Date).TotalDays)
    End Function

    Private Function Trunc(d As DateTime, level As Integer) As DateTime
        Return New DateTime(d.Year, d.Month, d.Day, If(level >= 3, d.Hour, 0), If(level >= 4, d.Minute, 0), If(level >= 5, d.Second, 0))
    End Function

    Function Arg(v As Object) As String
        If v Is Nothing OrElse v Is DBNull.Value Then Return Nothing
        Return CStr(ToText(v))
    End Function
End Module

<SqliteFunction(Name:="GREEK_CI_AS", FuncType:=FunctionType.Collation)>
Friend Class FCollate : Inherits SqliteFunction
    Public Overrides Function Compare(a As String, b As String) As Integer
        Return CompareText(a, b)
    End Function
End Class

<SqliteFunction(Name:="like", Arguments:=2, FuncType:=FunctionType.Scalar)>
Friend Class FLike2 : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        If a(0) Is DBNull.Value OrElse a(1) Is DBNull.Value Then Return DBNull.Value
        Return If(SqlLike(Arg(a(0)), Arg(a(1)), ""), 1L, 0L)
    End Function
End Class

<SqliteFunction(Name:="like", Arguments:=3, FuncType:=FunctionType.Scalar)>
Friend Class FLike3 : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        If a(0) Is DBNull.Value OrElse a(1) Is DBNull.Value Then Return DBNull.Value
        Return If(SqlLike(Arg(a(0)), Arg(a(1)), If(Arg(a(2)), "")), 1L, 0L)
    End Function
End Class

<SqliteFunction(Name:="tsql_len", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class FLen : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        If a(0) Is DBNull.Value Then Return DBNull.Value
        Return CLng(Arg(a(0)).TrimEnd(" "c).Length)
    End Function
End Class

<SqliteFunction(Name:="tsql_left", Arguments:=2, FuncType:=FunctionType.Scalar)>
Friend Class FLeft : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        If a(0) Is DBNull.Value OrElse a(1) Is DBNull.Value Then Return DBNull.Value
        Dim s = Arg(a(0)), n = CInt(ToNum(a(1)))
        ' A negative length gives an empty string here, while SQL Server's LEFT raises an invalid
        ' length error.
        Return s.Substring(0, Math.Max(0, Math.Min(n, s.Length)))
    End Function
End Class

<SqliteFunction(Name:="tsql_right", Arguments:=2, FuncType:=FunctionType.Scalar)>
Friend Class FRight : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        If a(0) Is DBNull.Value OrElse a(1) Is DBNull.Value Then Return DBNull.Value
        ' A negative length gives an empty string here, while SQL Server's RIGHT raises an invalid
        ' length error.
        Dim s = Arg(a(0)), n = Math.Max(0, Math.Min(CInt(ToNum(a(1))), s.Length))
        Return s.Substring(s.Length - n)
    End Function
End Class

<SqliteFunction(Name:="charindex", Arguments:=2, FuncType:=FunctionType.Scalar)>
Friend Class FCharIndex : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        If a(0) Is DBNull.Value OrElse a(1) Is DBNull.Value Then Return DBNull.Value
        Return CLng(Arg(a(1)).IndexOf(Arg(a(0)), StringComparison.OrdinalIgnoreCase) + 1)
    End Function
End Class

<SqliteFunction(Name:="charindex", Arguments:=3, FuncType:=FunctionType.Scalar)>
Friend Class FCharIndex3 : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        If a(0) Is DBNull.Value OrElse a(1) Is DBNull.Value Then Return DBNull.Value
        Dim s = Arg(a(1)), st = Math.Max(1, CInt(ToNum(a(2))))
        If st > s.Length Then Return 0L
        Return CLng(s.IndexOf(Arg(a(0)), st - 1, StringComparison.OrdinalIgnoreCase) + 1)
    End Function
End Class

<SqliteFunction(Name:="getdate", Arguments:=0, FuncType:=FunctionType.Scalar)>
Friend Class FGetDate : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        ' GETDATE returns text in the yyyy-MM-dd HH:mm:ss.fff form in this stub, not a datetime
        ' value as in SQL Server.
        Return DtText(DateTime.Now)
    End Function
End Class

<SqliteFunction(Name:="day", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class FDay : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        Dim d As DateTime
        ' A string that cannot be read as a date gives NULL here, as it does in MONTH, YEAR,
        ' DATEPART, DATEADD and DATEDIFF below, while SQL Server fails with a conversion error.
        Return If(ParseDt(a(0), d), CObj(CLng(d.Day)), DBNull.Value)
    End Function
End Class

<SqliteFunction(Name:="month", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class FMonth : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        Dim d As DateTime
        Return If(ParseDt(a(0), d), CObj(CLng(d.Month)), DBNull.Value)
    End Function
End Class

<SqliteFunction(Name:="year", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class FYear : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        Dim d As DateTime
        Return If(ParseDt(a(0), d), CObj(CLng(d.Year)), DBNull.Value)
    End Function
End Class

<SqliteFunction(Name:="datepart", Arguments:=2, FuncType:=FunctionType.Scalar)>
Friend Class FDatePart : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        Dim d As DateTime
        Return If(ParseDt(a(1), d), CObj(DatePart(Arg(a(0)), d)), DBNull.Value)
    End Function
End Class

<SqliteFunction(Name:="dateadd", Arguments:=3, FuncType:=FunctionType.Scalar)>
Friend Class FDateAdd : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        Dim d As DateTime
        If a(1) Is DBNull.Value OrElse Not ParseDt(a(2), d) Then Return DBNull.Value
        Return DtText(DateAdd(Arg(a(0)), CLng(ToNum(a(1))), d))
    End Function
End Class

<SqliteFunction(Name:="datediff", Arguments:=3, FuncType:=FunctionType.Scalar)>
Friend Class FDateDiff : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        Dim d1, d2 As DateTime
        If Not ParseDt(a(1), d1) OrElse Not ParseDt(a(2), d2) Then Return DBNull.Value
        Return DateDiff(Arg(a(0)), d1, d2)
    End Function
End Class

<SqliteFunction(Name:="serverproperty", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class FServerProperty : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        Select Case If(Arg(a(0)), "").ToLowerInvariant()
            Case "machinename", "servername", "computernamephysicalnetbios" : Return Environment.MachineName
            Case "productversion" : Return "14.0.1000.169"
            Case "edition" : Return "Express Edition"
            Case "collation" : Return "Greek_CI_AS"
        End Select
        Return DBNull.Value
    End Function
End Class

<SqliteFunction(Name:="tsql_str", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class FStr : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        Return ToText(a(0))
    End Function
End Class

<SqliteFunction(Name:="tsql_num", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class FNum : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        Return ToNum(a(0))
    End Function
End Class

<SqliteFunction(Name:="tsql_dt", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class FDt : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        Dim d As DateTime
        If TypeOf a(0) Is String AndAlso ParseDt(a(0), d) Then Return DtText(d)
        Return a(0)
    End Function
End Class

' OBJECT_ID's argument: '[dbo].[x]' -> 'x'.
<SqliteFunction(Name:="tsql_objname", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class FObjName : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        Dim s = Arg(a(0))
        If s Is Nothing Then Return DBNull.Value
        Dim parts = s.Split("."c)
        Return parts(parts.Length - 1).Trim().TrimStart("["c).TrimEnd("]"c)
    End Function
End Class
