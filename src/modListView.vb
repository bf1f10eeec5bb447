Imports System.Globalization
Imports System.Data.OleDb

Module modListView
    ''' <summary>
    ''' Avvia sets this before every search. Indices are 0-based and each must be below the query's
    ''' column count.
    ''' </summary>
    Friend sCampiNascosti() As Integer
    ''' <summary>
    ''' This connection is shared by every load. It is opened by ApriConnessione and closed on every
    ''' way out of the load, so the next search can set a new connection string.
    ''' </summary>
    Private Conn As New System.Data.OleDb.OleDbConnection
    '*********************************************************************************
    ' nome: LoadListViewFromRecordset 
    ' scopo: Carica una ListView leggendo i dati da una Recordset
    ' in: listview, numero massimo di righe
    ' out: true o false a seconda che ci siano dati o no
    ' amb. vis: non utilizzato
    ' amb. mod: non utilizzato
    '*********************************************************************************
    Public Function LoadListViewFromRecordset _
           (ByRef LV As ListView, Optional ByRef MaxRecords As Integer = 0) As Boolean

        Dim i As Integer
        Dim blnRecordTrovati As Boolean
        Dim cmd As New OleDbCommand
        Dim c As CultureInfo
        Dim MyResult As Date
        Dim MyArr() As String
        Dim LVItem As ListViewItem
        Dim strLanguage As String
        Dim field As String = ""

        ' Date strings are first matched against Italian patterns. The output still uses the
        ' current culture's short formats.
        strLanguage = "it-IT"

        Try
            blnRecordTrovati = False

            '*** svuota listview
            LV.Items.Clear()
            LV.Columns.Clear()

            '*** effettua connessione db
            If ApriConnessione() = False Then
                Return False
            End If

            cmd.Connection = Conn
            cmd.CommandText = strSQLRicerca

            '*** crea i Columns della LV, prendendoli dalla Recordset
            Dim dr As OleDbDataReader = cmd.ExecuteReader()
            For i = 0 To dr.FieldCount - 1
                ' There is one column per field, with the field name as the header, so column
                ' indices match field indices.
                LV.Columns.Add(dr.GetName(i))
            Next

            If LV.Columns.Count = 0 Then
                dr.Close()
                Conn.Close()
                Return False
            End If

            '*** riempie la LV con i valori della Recordset
            ReDim MyArr(dr.FieldCount - 1)
            ' blnRecordTrovati becomes True only if at least one row is read, so an empty result
            ' returns False.
            While dr.Read()
                blnRecordTrovati = True
                For i = 0 To MyArr.Length - 1
                    If Not dr.IsDBNull(i) Then
                        field = dr.GetValue(i)

                        ' Numbers are tested before dates so that a numeric value is never
                        ' reformatted as a date.
                        If IsNumeric(field) Then
                            'lascia inalterato
                        ElseIf IsDate(field) Then
                            c = New CultureInfo(strLanguage)

                            ' For example, "25/12/2020 14:30:00" matches "G" and is shown as the
                            ' short date only.
                            If Date.TryParseExact(field, "G", c, DateTimeStyles.None, MyResult) Then
                                field = MyResult.ToShortDateString
                            ElseIf Date.TryParseExact(field, "g", c, DateTimeStyles.None, MyResult) Then
                                field = MyResult.ToShortDateString
                            ElseIf Date.TryParseExact(field, "d", c, DateTimeStyles.None, MyResult) Then
                                field = MyResult.ToShortDateString
                            Else
                                ' A value with a date part, such as "12/25/2020 2:30:00 PM" under
                                ' another culture, keeps its date. A time alone is shown as a
                                ' short time, for example "14:30:00" becomes "14:30".
                                If CDate(field).Date <> Date.MinValue Then
                                    field = CDate(field).ToShortDateString
                                Else
                                    field = FormatDateTime(CDate(field), DateFormat.ShortTime)
                                End If
                            End If
                        End If
                        MyArr(i) = field
                    Else
                        ' A NULL value gives an empty cell and an empty returned value.
                        MyArr(i) = ""
                    End If
                Next
                LVItem = New ListViewItem(MyArr)
                LV.Items.Add(LVItem)
            End While

            ' The reader must be closed before the connection it uses.
            dr.Close()
            Conn.Close()

            '*** auto-applica la larghezza delle colonne in base ai contenuti
            AggiustaLarghezzaColonne(LV)
            Return blnRecordTrovati
        Catch exc As Exception
            ' Errors from the query, from date conversion or from an out-of-range hidden index all
            ' end here.
            MessageBox.Show(exc.Message, "RicercaDB-ModListView", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Conn.Close()
            Return False
        End Try

    End Function

    '*********************************************************************************
    ' nome: ApriConnessione 
    ' scopo: Apre la connessione al database
    ' in: non utilizzato
    ' out: true o false a seconda che la connessione sia riuscita o no
    ' amb. vis: non utilizzato
    ' amb. mod: non utilizzato
    '*********************************************************************************
    Public Function ApriConnessione() As Boolean
        Dim Controllo As Boolean = False
        Try
            ' The connection string can only be changed while the connection is closed.
            Conn.ConnectionString = ConnessioneDatabase
            Conn.Open()
            Controllo = True
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "RicercaDB-ModListView", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
        End Try
        Return Controllo
    End Function

    '*********************************************************************************
    ' nome: Aggiusta Larghezza Colonne
    ' scopo: Imposta la dimensione della colonna in base al contenuto
    ' in: listview
    ' out: non utilizzato
    ' amb. vis: non utilizzato
    ' amb. mod: non utilizzato
    '*********************************************************************************
    Private Sub AggiustaLarghezzaColonne(ByVal lv As ListView)
        Dim i As Integer

        For i = 0 To lv.Columns.Count - 1
            lv.Columns(i).AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
        Next

        For i = 0 To sCampiNascosti.Count - 1
            ' A width of 0 only hides the column. Its values stay in the items and are still
            ' returned.
            lv.Columns(sCampiNascosti(i)).Width = 0
        Next
    End Sub
End Module
