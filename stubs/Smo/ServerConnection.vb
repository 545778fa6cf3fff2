' Stand-in for SMO's ServerConnection (the real SMO needs Windows' native SQL client): the login to a server
' (Windows login when LoginSecure, otherwise Login/Password) used through System.Data.SqlClient; it connects to
' master when the server's databases are first read and disconnects afterwards.
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient

Namespace Microsoft.SqlServer.Management.Common

    Public Class ServerConnection
        Private ReadOnly _serverInstance As String
        Private _connection As SqlConnection

        ''' <summary>
        ''' Friend here, so only Server creates one, unlike SMO, whose ServerConnection has public
        ''' constructors that take a server instance.
        ''' </summary>
        Friend Sub New(ByVal serverInstance As String)
            _serverInstance = serverInstance
        End Sub

        Public Property LoginSecure As Boolean = True
        Public Property Login As String = ""
        Public Property Password As String = ""

        Public ReadOnly Property IsOpen As Boolean
            Get
                Return _connection IsNot Nothing AndAlso _connection.State = ConnectionState.Open
            End Get
        End Property

        Public Sub Disconnect()
            If _connection IsNot Nothing Then
                _connection.Dispose()
                _connection = Nothing
            End If
        End Sub

        Friend Function DatabaseNames() As List(Of String)
            Dim builder As New SqlConnectionStringBuilder()
            builder.DataSource = _serverInstance
            builder.InitialCatalog = "master"
            If LoginSecure Then
                builder.IntegratedSecurity = True
            Else
                builder.UserID = Login
                builder.Password = Password
            End If

            Dim names As New List(Of String)
            _connection = New SqlConnection(builder.ConnectionString)
            Try
                _connection.Open()
                Using cmd As New SqlCommand("select name from master.dbo.sysdatabases order by name", _connection)
                    Using reader As SqlDataReader = cmd.ExecuteReader()
                        While reader.Read()
                            names.Add(CStr(reader("name")))
                        End While
                    End Using
                End Using
            Finally
                Disconnect()
            End Try
            Return names
        End Function
    End Class

End Namespace
