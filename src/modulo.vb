''' <summary>
''' Holds the connection string and query that Avvia sets before the search form's load reads them.
''' </summary>
Module Modulo

    Public ConnessioneDatabase As String
    Public strSQLRicerca As String

End Module
