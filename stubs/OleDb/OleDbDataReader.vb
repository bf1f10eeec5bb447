' Stand-in, for running here, of the Windows-only OLE DB class: it reads SQLite's rows.
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb
    ''' <summary>
    ''' Unlike the library's OleDbDataReader, this stub has no Dispose and does not derive from
    ''' DbDataReader.
    ''' </summary>
    Public Class OleDbDataReader
        Private ReadOnly Righe As SqliteDataReader

        Friend Sub New(ByVal Righe As SqliteDataReader)
            Me.Righe = Righe
        End Sub

        Public ReadOnly Property FieldCount As Integer
            Get
                Return Righe.FieldCount
            End Get
        End Property

        Public Function GetName(ByVal i As Integer) As String
            Return Righe.GetName(i)
        End Function

        Public Function Read() As Boolean
            Return Righe.Read()
        End Function

        Public Function IsDBNull(ByVal i As Integer) As Boolean
            Return Righe.IsDBNull(i)
        End Function

        Public Function GetValue(ByVal i As Integer) As Object
            Return Righe.GetValue(i)
        End Function

        Public Sub Close()
            Righe.Close()
        End Sub
    End Class
End Namespace
