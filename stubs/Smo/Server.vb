' Stand-in for SMO's Server, DatabaseCollection and Database (the real SMO needs Windows' native SQL client): a
' server by name whose Databases are the names in master.dbo.sysdatabases, read through System.Data.SqlClient
' with the login of its ConnectionContext (see ServerConnection.vb).
Namespace Microsoft.SqlServer.Management.Smo

    Public Class Server
        Private ReadOnly _connectionContext As Common.ServerConnection
        Private _databases As DatabaseCollection

        Public Sub New(ByVal name As String)
            _connectionContext = New Common.ServerConnection(name)
        End Sub

        Public ReadOnly Property ConnectionContext As Common.ServerConnection
            Get
                Return _connectionContext
            End Get
        End Property

        ' Read from the server on first use, then kept.
        Public ReadOnly Property Databases As DatabaseCollection
            Get
                If _databases Is Nothing Then
                    _databases = New DatabaseCollection(_connectionContext.DatabaseNames())
                End If
                Return _databases
            End Get
        End Property
    End Class

    Public Class DatabaseCollection
        Private ReadOnly _items As New System.Collections.Generic.List(Of Database)

        Friend Sub New(ByVal names As System.Collections.Generic.List(Of String))
            For Each name As String In names
                _items.Add(New Database(name))
            Next
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Database
            Get
                Return _items(index)
            End Get
        End Property
    End Class

    Public Class Database
        Private ReadOnly _name As String

        Friend Sub New(ByVal name As String)
            _name = name
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property
    End Class

End Namespace
