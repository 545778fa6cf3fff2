' Stand-in for SMO's SmoApplication (the real SMO needs Windows' native SQL client): EnumAvailableSqlServers asks
' the SQL Server Browser over UDP (request 0x02, CLNT_BCAST_EX) on the host named by the appSettings key
' "SmoBrowserHost" of the program's .exe.config ("host" or "host:port"; 127.0.0.1 and port 1434 when unset) and
' lists the instances it answers with, one row each, in column "Name" ("server" or "server\instance").
Imports System.Configuration
Imports System.Data
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Namespace Microsoft.SqlServer.Management.Smo

    Public NotInheritable Class SmoApplication

        Private Sub New()
        End Sub

        ' The one host of the setting is asked whatever localOnly says (the caller passes False).
        Public Shared Function EnumAvailableSqlServers(ByVal localOnly As Boolean) As DataTable
            Dim table As New DataTable("SqlServer")
            table.Columns.Add("Name", GetType(String))
            table.Columns.Add("Server", GetType(String))
            table.Columns.Add("Instance", GetType(String))
            table.Columns.Add("IsClustered", GetType(Boolean))
            table.Columns.Add("Version", GetType(String))

            Dim host As String = ConfigurationManager.AppSettings("SmoBrowserHost")
            If String.IsNullOrEmpty(host) Then host = "127.0.0.1"
            Dim port As Integer = 1434
            Dim colon As Integer = host.LastIndexOf(":"c)
            If colon > 0 Then
                port = CInt(host.Substring(colon + 1))
                host = host.Substring(0, colon)
            End If

            Dim answer() As Byte
            Using udp As New UdpClient()
                udp.Client.ReceiveTimeout = 2000
                udp.Send(New Byte() {&H2}, 1, host, port)
                Dim from As IPEndPoint = Nothing
                Try
                    answer = udp.Receive(from)
                Catch ex As SocketException
                    ' No Browser answered: no servers.
                    Return table
                End Try
            End Using

            ' SVR_RESP: 0x05, a 2-byte little-endian length, then "key;value;...;;" for each instance.
            If answer.Length < 3 OrElse answer(0) <> &H5 Then Return table
            Dim length As Integer = answer(1) Or (CInt(answer(2)) << 8)
            Dim tokens() As String = Encoding.UTF8.GetString(answer, 3, Math.Min(length, answer.Length - 3)).Split(";"c)
            Dim values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Dim i As Integer = 0
            While i < tokens.Length
                If tokens(i) = "" Then
                    If values.Count > 0 Then AddServer(table, values)
                    values = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                    i += 1
                Else
                    values(tokens(i)) = If(i + 1 < tokens.Length, tokens(i + 1), "")
                    i += 2
                End If
            End While
            If values.Count > 0 Then AddServer(table, values)
            Return table
        End Function

        Private Shared Sub AddServer(ByVal table As DataTable, ByVal values As Dictionary(Of String, String))
            Dim server As String = Value(values, "ServerName")
            Dim instance As String = Value(values, "InstanceName")
            Dim name As String = server
            If instance <> "" AndAlso Not String.Equals(instance, "MSSQLSERVER", StringComparison.OrdinalIgnoreCase) Then
                name = server & "\" & instance
            End If
            table.Rows.Add(name, server, instance, String.Equals(Value(values, "IsClustered"), "Yes", StringComparison.OrdinalIgnoreCase), Value(values, "Version"))
        End Sub

        Private Shared Function Value(ByVal values As Dictionary(Of String, String), ByVal key As String) As String
            Dim found As String = Nothing
            If values.TryGetValue(key, found) Then Return found
            Return ""
        End Function
    End Class

End Namespace
