' Stand-in for System.Data.OleDb.OleDbDataAdapter (the Jet engine that reads Update.lfw): fills a DataSet with
' the rows of its query, run on the SQLite database of its OleDbConnection (see OleDbConnection.vb).
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend Class OleDbDataAdapter
        Implements IDisposable

        Private ReadOnly _text As String
        Private ReadOnly _connection As OleDbConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            _text = selectCommandText
            _connection = selectConnection
        End Sub

        Public Function Fill(ByVal dataSet As DataSet) As Integer
            Using cmd As New SqliteCommand(_text, _connection.Sqlite)
                Using adapter As New SqliteDataAdapter(cmd)
                    Return adapter.Fill(dataSet)
                End Using
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
