''' <summary>
''' Classe per l'avvio della maschera di ricerca in OleDb.
''' </summary>
''' <remarks></remarks>
Public Class cRicercaOleDB
#Region "DICHIARAZIONI EVENTI CLASSE"
#Region "Gestione \Evento\ di \ValoreGenerato\"
    ''' <summary>
    ''' Evento generato al momento della selezione del valore nella maschera di ricerca.
    ''' </summary>
    ''' <param name="strVal">Valore restituito estratto dalla maschera di ricerca</param>
    ''' <remarks></remarks>
    Public Event ValoreGenerato(ByVal strVal() As String)
#End Region
#End Region


#Region "Dichiarazioni Variabili Globali Classe"
    Private _Titolo As String
    Private _strSQL As String
    Private _strConn As String
    Private val() As String
#End Region

#Region "Dichiarazione PROPRIETA' Classe"
#Region "Gestione \Proprieta\ di \TitoloApplicazione\"
    ''' <summary>
    ''' Titolo della finestra della maschera.
    ''' </summary>
    ''' <value>Titolo dell'applicazione</value>
    ''' <returns>Titolo dell'applicazione</returns>
    ''' <remarks></remarks>
    Property TitoloApplicazione() As String
        Get
            Return _Titolo
        End Get
        Set(ByVal value As String)
            _Titolo = value
        End Set
    End Property
#End Region

#Region "Gestione \Proprieta\ di \strSQL\"
    ''' <summary>
    ''' Istruzione SQL per il recupero dei dati da inserire nella maschera.
    ''' </summary>
    ''' <value>Stringa sql</value>
    ''' <returns>Stringa sql</returns>
    ''' <remarks>Esempio: Select CodCli,RagSocCli from tbConetto where (CodCli=12 or RagSocCli like '%lu%')</remarks>
    Property strSQL() As String
        Get
            Return _strSQL
        End Get
        Set(ByVal value As String)
            _strSQL = value
        End Set
    End Property
#End Region

#Region "Gestione \Proprieta\ di \ConnessioneDb\"
    ''' <summary>
    ''' Stringa di connessione al database
    ''' </summary>
    ''' <value>Stringa da passare al provider per l'accesso al dbOle</value>
    ''' <returns>Stringa per la connessione</returns>
    ''' <remarks>Esempio: Provider=Microsoft.Jet.OLEDB.4.0; Persist Security Info=False; Data Source=.\data\CONTENIT.MDB</remarks>
    Property ConnessioneDb() As String
        Get
            Return _strConn
        End Get
        Set(ByVal value As String)
            _strConn = value
        End Set
    End Property
#End Region
#End Region

#Region "DICHIARAZIONI METODI CLASSE"

    '*********************************************************************************
    ' nome: avvia
    ' scopo: avvia la maschera di ricerca
    ' in: indici dei campi da nascondere
    ' out: fornisce il valore selezionato sotto forma di evento
    ' amb. vis: non utilizzato
    ' amb. mod: non utilizzato
    '*********************************************************************************
    ''' <summary>
    '''Avvia la maschera di ricerca
    ''' </summary>
    ''' <param name="strCampiNascosti">Matrice parametri contenente gli indici dei campi che non è necessario visualizzare, eliminare per visualizzare tutti i campi</param>
    ''' <remarks>Gli indici partono da 0. Esempio per nascondere i campi con indice 1 e 5 la sintassi dovrà essere la seguente oggetto.Avvia(1,5)</remarks>
    Public Sub Avvia(ByVal ParamArray strCampiNascosti() As Integer)
        ' The form reads the values set below during its Load, which runs inside ShowDialog, so
        ' they must all be assigned before the dialog is shown.
        Dim Maschera As New frmCerca
        ' With no arguments this is an empty array, so no column is hidden.
        sCampiNascosti = strCampiNascosti
        'connessione da passare alla finestra
        ConnessioneDatabase = ConnessioneDb

        ' This query runs as is, once, when the form loads.
        strSQLRicerca = strSQL
        'titolo
        Maschera.Text = TitoloApplicazione
        'visualizzazione della maschera
        Maschera.ShowDialog()
        'puntamento del valore ritornato
        If Maschera.DialogResult = System.Windows.Forms.DialogResult.OK Then
            ' These are the display texts of every column, hidden ones included. For example,
            ' three columns give three values: dates are reformatted and NULL values come back as
            ' empty strings.
            val = Maschera.Risultato
        Else
            ' On cancel or close, handlers still receive the event, always with exactly two empty
            ' strings.
            ReDim Preserve val(1)
            val(0) = ""
            val(1) = ""
        End If
        Maschera.Dispose()
        'lancia evento
        RaiseEvent ValoreGenerato(val)
    End Sub
#End Region
End Class
