''' <summary>
''' Programma chiamante d'esempio: apre la maschera di ricerca e scrive i valori ricevuti.
''' Argomenti: stringa di connessione, istruzione SQL, indici dei campi da nascondere.
''' </summary>
Module Esempio
    Private WithEvents Ricerca As New RicercaOleDB.cRicercaOleDB

    Sub Main(ByVal Argomenti() As String)
        Ricerca.TitoloApplicazione = "Esempio RicercaOleDB"
        Ricerca.ConnessioneDb = Argomenti(0)
        Ricerca.strSQL = Argomenti(1)
        Ricerca.Avvia(Argomenti.Skip(2).Select(Function(Indice) CInt(Indice)).ToArray())
    End Sub

    Private Sub Ricerca_ValoreGenerato(ByVal strVal() As String) Handles Ricerca.ValoreGenerato
        Console.WriteLine(String.Join(vbTab, strVal))
    End Sub
End Module
