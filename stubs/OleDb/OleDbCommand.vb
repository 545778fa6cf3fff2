' Stand-in for System.Data.OleDb.OleDbCommand (the Jet engine that reads Update.lfw): runs its query on the
' SQLite database of its OleDbConnection (see OleDbConnection.vb).
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend Class OleDbCommand
        Implements IDisposable

        Private ReadOnly _text As String
        Private ReadOnly _connection As OleDbConnection

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            _text = cmdText
            _connection = connection
        End Sub

        ' The SQLite command belongs to the reader, which frees it on Close; the program disposes the
        ' command before it reads.
        Public Function ExecuteReader() As OleDbDataReader
            Dim cmd As New SqliteCommand(_text, _connection.Sqlite)
            Return New OleDbDataReader(cmd, cmd.ExecuteReader())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
