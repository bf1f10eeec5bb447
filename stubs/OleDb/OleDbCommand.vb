' Stand-in, for running here, of the Windows-only OLE DB class: the query runs on SQLite as given.
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb
    Public Class OleDbCommand
        Public Property Connection As OleDbConnection
        Public Property CommandText As String

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(New SqliteCommand(CommandText, Connection.Sqlite).ExecuteReader())
        End Function
    End Class
End Namespace
