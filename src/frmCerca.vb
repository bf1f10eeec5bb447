Imports System.Data.OleDb
''' <summary>
''' This is a modal pick list. It is filled on Load from the module-level query and connection
''' string, and on OK it exposes the chosen row through Risultato.
''' </summary>
Friend Class frmCerca
#Region "Dichiarazioni"
    Private conn As New OleDbConnection
    Private blnNoRec As Boolean
#End Region

#Region "Gestione Metodi"
    '-<Eventi form>----------------------------------------------------------------------------------

    '*********************************************************************************
    ' nome: lista_click
    ' scopo: memorizza la riga selezionata e abilita la conferma
    ' in: non utilizzato
    ' out: non utilizzato
    ' amb. vis: non utilizzato
    ' amb. mod: non utilizzato
    '*********************************************************************************
    Private Sub Lista_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lista.Click
        ' MultiSelect is False, so index 0 is the one selected row. OK stays disabled until this
        ' runs, so ValoriRitorno always has a row to read.
        strIdCampoSel = Lista.SelectedItems(0).Text
        intIndex = Lista.SelectedIndices(0)
        OK_Button.Enabled = True
    End Sub

    '*********************************************************************************
    ' nome: OK_Button_Click
    ' scopo: conferma la selezione e chiude la finestra
    ' in: non utilizzato
    ' out: non utilizzato
    ' amb. vis: non utilizzato
    ' amb. mod: non utilizzato
    '*********************************************************************************
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Avvia reads Risultato only when the result is OK, and ValoriRitorno fills it before the
        ' modal loop returns to the caller.
        DialogResult = Windows.Forms.DialogResult.OK
        'ricerca il record selezionato e lo passa al programma chiamante
        ValoriRitorno()
        conn.Close()
        Me.Close()
    End Sub

    '*********************************************************************************
    ' nome: Cancel_Button_Click
    ' scopo: annulla la ricerca e chiude la finestra
    ' in: non utilizzato
    ' out: non utilizzato
    ' amb. vis: non utilizzato
    ' amb. mod: non utilizzato
    '*********************************************************************************
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Cancel_Button already carries DialogResult.Cancel. Either way Risultato stays as it was
        ' and Avvia sends empty values.
        DialogResult = Windows.Forms.DialogResult.Cancel
        conn.Close()
        Me.Close()
    End Sub
#End Region

#Region "Gestione Modulo Ricerca"

#Region "Dichiarazioni"
    ''' <summary>
    ''' This is the list index of the row to return: the one selected when OK is pressed, else the
    ''' last clicked one. It is used only after OK becomes enabled.
    ''' </summary>
    Dim intIndex As Integer
    Dim strIdCampoSel As String
    Dim Valore() As String
    Dim strCmpNascosti() As String
#End Region
#Region "Gestione Routine Form"
#Region "Gestione Proprieta\Risultati\"
    '*********************************************************************************
    ' nome: gestione proprietà RISULTATO
    ' scopo: restituisce i valori della riga selezionata
    ' in: matrice dei valori
    ' out: matrice dei valori
    ' amb. vis: non utilizzato
    ' amb. mod: non utilizzato
    '*********************************************************************************
    Public Property Risultato() As String()
        Get
            ' This is Nothing until OK has been pressed.
            Return Valore
        End Get
        Set(ByVal value() As String)
            Valore = value
        End Set
    End Property
#End Region
#Region "Gestione Routine Comuni"

    '*********************************************************************************
    ' nome: ApriConnessione
    ' scopo: apertura della connessione con il database
    ' in: non utilizzato
    ' out: non utilizzato
    ' amb. vis: non utilizzato
    ' amb. mod: non utilizzato
    '*********************************************************************************
    Public Function ApriConnessione() As Boolean
        Dim Controllo As Boolean = False
        Try
            ' ConnessioneDatabase must already be set; Avvia does this before showing the form.
            conn.ConnectionString = ConnessioneDatabase
            conn.Open()
            Controllo = True
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, Me.Text, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            conn.Close()
        End Try
        Return Controllo
    End Function

    '*********************************************************************************
    ' nome: frmCerca_Activated
    ' scopo: visualizza la listview o la nasconde se non ci sono record
    ' in: non utilizzato
    ' out: non utilizzato
    ' amb. vis: non utilizzato
    ' amb. mod: non utilizzato
    '*********************************************************************************
    Private Sub frmCerca_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        '*** visualizzazione listview
        If blnNoRec = True Then
            ' lblMessaggio lies behind Lista in the z-order, so hiding the list reveals the "no
            ' records" message. This also runs on every reactivation, not only once.
            Lista.Visible = False
        Else
            Lista.Visible = True
        End If
    End Sub

    '*********************************************************************************
    ' nome: frmCerca_Load
    ' scopo: riempie la listview con i record trovati
    ' in: non utilizzato
    ' out: non utilizzato
    ' amb. vis: connessione al database
    ' amb. mod: non utilizzato
    '*********************************************************************************
    Private Sub frmCerca_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '*** riempimento listview
        Dim Controllo As Boolean
        ' False covers no rows, no columns, a failed connection and any error during loading; each
        ' case shows the same message.
        Controllo = LoadListViewFromRecordset(Lista)
        If Controllo = False Then
            blnNoRec = True
        End If
    End Sub

    '*********************************************************************************
    ' nome: ValoriRitorno
    ' scopo: ricava i valori della riga selezionata
    '       da mettere in ritorno al programma che ha richiamato
    '       la maschera di ricerca
    ' in: non utilizzato
    ' out: non utilizzato
    ' amb. vis: non utilizzato
    ' amb. mod: non utilizzato
    '*********************************************************************************
    Private Sub ValoriRitorno()
        ' SubItems includes the item's own text as entry 0, so the array gets one slot per column.
        ' For example, 4 columns give Valore(0 To 3).
        If Lista.SelectedIndices.Count > 0 Then intIndex = Lista.SelectedIndices(0)
        ReDim Preserve Valore(Lista.Items(intIndex).SubItems.Count - 1)
        'trasposizione dalla listview alla matrice
        Valore(0) = Lista.Items(intIndex).Text
        Dim i As Short

        ' The values are copied from the displayed strings, not from the database, so they match
        ' what the user saw.
        For i = 1 To UBound(Valore)
            Valore(i) = Lista.Items(intIndex).SubItems(i).Text
        Next
    End Sub
#End Region
#End Region
#End Region

End Class
