' Stand-in for Microsoft SQL Server: a console program that speaks TDS 7.4 on 127.0.0.1 so that the program's own
' System.Data.SqlClient reaches it unchanged. Each database is one SQLite file (<name>.sqlite) in the data folder.
'
' Command line (net48, run with mono):
'   mono SqlServerStandIn.exe --port 1433 --data <folder> --user <login> --password <password> [--instance <name>]
'       listens on 127.0.0.1:<port> (0 = a free port; the line "listening on 127.0.0.1:<port>" is printed) with the one
'       SQL login given, answers the SQL Server Browser on UDP 127.0.0.1:1434 as the named instance (default FLEET, so
'       that 127.0.0.1\FLEET reaches it), and runs until it is killed.
'   mono SqlServerStandIn.exe --data <folder> --create <database> --script <file.sql>
'       creates <database> in the folder and runs the T-SQL script in it (batches split on lines holding only GO),
'       as a DBA would with a query tool, then exits (exit code 1 and the error on stderr if a batch fails).
Imports System.Threading

Module Program
    Function Main(args As String()) As Integer
        Dim opt As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For i = 0 To args.Length - 2 Step 2
            opt(args(i).TrimStart("-"c)) = args(i + 1)
        Next
        If Not opt.ContainsKey("data") Then
            Console.Error.WriteLine("usage: SqlServerStandIn.exe --port <n> --data <folder> --user <login> --password <pwd> [--instance <name>]" & vbLf &
                                    "       SqlServerStandIn.exe --data <folder> --create <database> --script <file.sql>")
            Return 2
        End If
        If opt.ContainsKey("create") Then
            Try
                TdsServer.CreateDatabase(opt("data"), opt("create"), opt("script"))
                Console.WriteLine("created " & opt("create"))
                Return 0
            Catch ex As Exception
                Console.Error.WriteLine(ex.Message)
                Return 1
            End Try
        End If
        Dim srv As New TdsServer(CInt(If(opt.ContainsKey("port"), opt("port"), "1433")), opt("data"),
                                 If(opt.ContainsKey("user"), opt("user"), "sa"), If(opt.ContainsKey("password"), opt("password"), ""),
                                 If(opt.ContainsKey("instance"), opt("instance"), "FLEET"))
        srv.Start()
        Console.WriteLine("listening on 127.0.0.1:" & srv.Port)
        Thread.Sleep(Timeout.Infinite)
        Return 0
    End Function
End Module
