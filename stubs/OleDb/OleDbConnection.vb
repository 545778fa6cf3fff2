' Stand-in for System.Data.OleDb.OleDbConnection (the Jet engine that reads Update.lfw): it opens the file that
' "Data Source=" names with SQLite (Mono.Data.Sqlite). A file that is not an SQLite database ("SQLite format 3")
' is taken as an SQL script in SQLite's dialect and run into an in-memory database, so the program's Jet queries
' run on that. Compiled into the DAL and the Client, where it takes the place of Mono's unimplemented OleDb.
Imports System.IO
Imports System.Text
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend Class OleDbConnection
        Implements IDisposable

        Public Property ConnectionString As String

        ' The SQLite connection the commands and adapters of this connection run on.
        Friend Sqlite As SqliteConnection

        Public ReadOnly Property State As ConnectionState
            Get
                If Sqlite Is Nothing Then Return ConnectionState.Closed
                Return Sqlite.State
            End Get
        End Property

        Public Sub Open()
            Dim builder As New DbConnectionStringBuilder()
            builder.ConnectionString = ConnectionString
            Dim file As String = CStr(builder("Data Source")).Replace("\"c, Path.DirectorySeparatorChar)
            If Not IO.File.Exists(file) Then
                Throw New FileNotFoundException("Could not find file '" & file & "'.", file)
            End If

            Dim head(15) As Byte
            Dim n As Integer
            Using fs As New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                n = fs.Read(head, 0, 16)
            End Using

            If n = 16 AndAlso Encoding.ASCII.GetString(head, 0, 15) = "SQLite format 3" Then
                Sqlite = New SqliteConnection("Data Source=" & file)
                Sqlite.Open()
            Else
                Sqlite = New SqliteConnection("Data Source=:memory:")
                Sqlite.Open()
                Using cmd As New SqliteCommand(IO.File.ReadAllText(file), Sqlite)
                    cmd.ExecuteNonQuery()
                End Using
            End If
        End Sub

        Public Sub Close()
            If Sqlite IsNot Nothing Then
                Sqlite.Dispose()
                Sqlite = Nothing
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

End Namespace
