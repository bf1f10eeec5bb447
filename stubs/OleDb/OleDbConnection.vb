' Stand-in, for running here, of the Windows-only OLE DB class: the database is a SQLite file.
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb
    Public Class OleDbConnection
        Friend Sqlite As New SqliteConnection
        Public Property ConnectionString As String

        ''' <summary>Drops the Provider key and opens the file named by Data Source; a missing file fails.</summary>
        Public Sub Open()
            Dim Chiavi As New DbConnectionStringBuilder With {.ConnectionString = ConnectionString}
            Chiavi.Remove("Provider")
            Chiavi("FailIfMissing") = True
            Sqlite.ConnectionString = Chiavi.ConnectionString
            Sqlite.Open()
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub
    End Class
End Namespace
