' Stand-in for System.Data.OleDb.OleDbDataReader (the Jet engine that reads Update.lfw): the rows of an
' OleDbCommand's query, read from SQLite (see OleDbConnection.vb).
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend Class OleDbDataReader

        Private ReadOnly _command As SqliteCommand
        Private ReadOnly _reader As SqliteDataReader

        Friend Sub New(ByVal command As SqliteCommand, ByVal reader As SqliteDataReader)
            _command = command
            _reader = reader
        End Sub

        Public Function Read() As Boolean
            Return _reader.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return _reader(name)
            End Get
        End Property

        Public Sub Close()
            _reader.Close()
            _command.Dispose()
        End Sub
    End Class

End Namespace
