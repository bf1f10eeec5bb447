Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Mono.Data.Sqlite
Imports RicercaOleDB
Imports Xunit

' The dialog is modal and shares the library's module state: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' xUnit makes a new instance for each test, so every test gets its own SQLite file with the same
''' two rows, and Dispose deletes it afterwards.
''' </summary>
Public Class MascheraTest
    Implements IDisposable
    ''' <summary>
    ''' A GUID name keeps each instance's database apart from any file left by another test.
    ''' </summary>
    Private ReadOnly Db As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".db")
    Private ReadOnly Messaggi As New List(Of String)

    Public Sub New()
        ' Under it-IT the expected short dates read "25/12/2020". Each constructor resets the
        ' culture, which undoes the en-US set inside the first test.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("it-IT")
        Using Conn As New SqliteConnection("Data Source=" & Db)
            Conn.Open()
            ' Lucini has a NULL Note and an afternoon time; Rossi's Ordine falls at midnight.
            ' These values are enough to check blanks, short dates and hour:minute times.
            Dim Cmd As New SqliteCommand("CREATE TABLE clienti (CodCli INTEGER, RagSocCli TEXT, Ordine DATETIME, Orario TEXT, Note TEXT);" &
                "INSERT INTO clienti VALUES (12, 'Lucini', '2020-12-25 14:30:00', '14:30:00', NULL);" &
                "INSERT INTO clienti VALUES (27, 'Rossi', '2021-03-01 00:00:00', '09:05:00', 'nota')", Conn)
            Cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(Db)
    End Sub

    ''' <summary>
    ''' Opens the dialog as a calling program does and, once it shows, hands it to Azione; message
    ''' boxes met before are noted in Messaggi and closed. Returns what ValoreGenerato received.
    ''' </summary>
    Private Function Avvia(ByVal Sql As String, ByVal Azione As Action(Of Form), ByVal ParamArray Nascosti() As Integer) As String()
        Dim Ricevuti() As String = Nothing
        Dim Errore As Exception = Nothing
        Dim Giri As Integer = 0
        ' Through the stubbed OleDbConnection the Provider key is dropped, so Data Source opens
        ' this SQLite file.
        Dim Ricerca As New cRicercaOleDB With {.TitoloApplicazione = "Clienti", .strSQL = Sql,
            .ConnessioneDb = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Db}
        ' Ricevuti stays Nothing when the event is never raised.
        AddHandler Ricerca.ValoreGenerato, Sub(Valori) Ricevuti = Valori
        ' A WinForms Timer ticks on the message loop that the modal dialog runs inside
        ' Ricerca.Avvia, so its Tick fires while Avvia is still blocking. 50 ticks of 300 ms make
        ' the 15 s fallback.
        Dim Orologio As New System.Windows.Forms.Timer With {.Interval = 300}
        AddHandler Orologio.Tick,
            Sub()
                Dim Aperte = Application.OpenForms.Cast(Of Form).ToList()
                For Each Finestra In Aperte.Where(Function(f) f.Name <> "frmCerca")
                    ' Each extra form is a message box. Its text is read from the private
                    ' msgbox_text field and noted as "title: text", the form that the expected
                    ' messages in the Theory are matched against.
                    Messaggi.Add(Finestra.Text & ": " & Finestra.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Finestra))
                    Finestra.Close()
                Next
                Dim Maschera = Aperte.FirstOrDefault(Function(f) f.Name = "frmCerca")
                Giri += 1
                ' Without a window manager the dialog is never activated: after 15 s the test goes on.
                If Aperte.Count = 1 AndAlso (Form.ActiveForm Is Maschera OrElse Giri > 50) Then
                    Orologio.Stop()
                    Try
                        ' A failed assertion is stored and the dialog is closed, so Avvia returns
                        ' and the error is rethrown on the test's own call path instead of
                        ' escaping from the Tick handler.
                        Azione(Maschera)
                    Catch ex As Exception
                        Errore = ex
                        Maschera.Close()
                    End Try
                End If
            End Sub
        Orologio.Start()
        ' This blocks until the dialog closes.
        Ricerca.Avvia(Nascosti)
        Orologio.Dispose()
        If Errore IsNot Nothing Then Throw Errore
        Return Ricevuti
    End Function

    Private Shared Function Controllo(Of T As Control)(ByVal Maschera As Form, ByVal Nome As String) As T
        ' searchAllChildren finds nested controls. A missing name throws IndexOutOfRangeException
        ' on (0).
        Return CType(Maschera.Controls.Find(Nome, True)(0), T)
    End Function

    ''' <summary>Selects a row and raises the list's Click, as a mouse click does.</summary>
    Private Shared Sub Clicca(ByVal Maschera As Form, ByVal Riga As Integer)
        Dim Lista = Controllo(Of ListView)(Maschera, "Lista")
        Lista.Items(Riga).Selected = True
        ' ListView has no PerformClick, so the protected OnClick is invoked through reflection.
        ' The row is selected first because the tests expect the click to enable OK.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Lista, {EventArgs.Empty})
    End Sub

    Private Shared Sub Annulla(ByVal Maschera As Form)
        Controllo(Of Button)(Maschera, "Cancel_Button").PerformClick()
    End Sub

    <Fact>
    Public Sub ListsTheQueryWithNumbersDatesTimesAndNulls()
        ' The expected values show that column headers are the query's field names, that NULL
        ' becomes "", that DATETIME shows only its date and that the text '14:30:00' shows as
        ' "14:30".
        Avvia("SELECT * FROM clienti",
            Sub(Maschera)
                Dim Lista = Controllo(Of ListView)(Maschera, "Lista")
                Assert.Equal("Clienti", Maschera.Text)
                Assert.True(Lista.Visible)
                Assert.Equal({"CodCli", "RagSocCli", "Ordine", "Orario", "Note"}, Lista.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text))
                Assert.Equal(2, Lista.Items.Count)
                Assert.Equal({"12", "Lucini", "25/12/2020", "14:30", ""}, Lista.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
                Assert.Equal("01/03/2021", Lista.Items(1).SubItems(2).Text)
                Annulla(Maschera)
            End Sub)
        ' Under another culture the dates keep their date, in that culture's short form.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        ' en-US short dates use M/d/yyyy, so 2021-03-01 becomes "3/1/2021".
        Avvia("SELECT Ordine FROM clienti",
            Sub(Maschera)
                Assert.Equal({"12/25/2020", "3/1/2021"}, Controllo(Of ListView)(Maschera, "Lista").Items.Cast(Of ListViewItem).Select(Function(r) r.Text))
                Annulla(Maschera)
            End Sub)
        Assert.Empty(Messaggi)
    End Sub

    <Fact>
    Public Sub HiddenColumnHasNoWidthAndIsStillReturned()
        ' Index 1 hides RagSocCli. Its width is 0, yet OK still returns its value "Lucini".
        Dim Valori = Avvia("SELECT CodCli, RagSocCli FROM clienti",
            Sub(Maschera)
                Dim Lista = Controllo(Of ListView)(Maschera, "Lista")
                Assert.Equal(0, Lista.Columns(1).Width)
                Assert.NotEqual(0, Lista.Columns(0).Width)
                Clicca(Maschera, 0)
                Controllo(Of Button)(Maschera, "OK_Button").PerformClick()
            End Sub, 1)
        Assert.Equal({"12", "Lucini"}, Valori)
    End Sub

    <Fact>
    Public Sub OkReturnsEveryValueOfTheSelectedRow()
        Dim Valori = Avvia("SELECT * FROM clienti",
            Sub(Maschera)
                Dim Ok = Controllo(Of Button)(Maschera, "OK_Button")
                Assert.False(Ok.Enabled)
                Clicca(Maschera, 0)
                Assert.True(Ok.Enabled)
                ' The arrow keys move the selection; Enter then confirms the selected row.
                Controllo(Of ListView)(Maschera, "Lista").Items(1).Selected = True
                Ok.PerformClick()
            End Sub)
        Assert.Equal({"27", "Rossi", "01/03/2021", "09:05", "nota"}, Valori)
    End Sub

    <Fact>
    Public Sub CancelGivesTwoEmptyStrings()
        ' Three columns and a clicked row still give exactly two empty strings on Cancel.
        Dim Valori = Avvia("SELECT CodCli, RagSocCli, Note FROM clienti",
            Sub(Maschera)
                Clicca(Maschera, 0)
                Annulla(Maschera)
            End Sub)
        Assert.Equal({"", ""}, Valori)
    End Sub

    <Fact>
    Public Sub TextDatesBecomeShortDatesOrTimesAndNumbersStay()
        ' Text dates in either form become short dates, with or without a time part. A bare time
        ' becomes hour:minute. '007' keeps its leading zeros, so it is not treated as a number.
        Avvia("SELECT '25/12/2020 14:30:00', '25/12/2020 14:30', '25/12/2020', '2020-12-25', '14:30:00', '007'",
            Sub(Maschera)
                Assert.Equal({"25/12/2020", "25/12/2020", "25/12/2020", "25/12/2020", "14:30", "007"},
                    Controllo(Of ListView)(Maschera, "Lista").Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
                Annulla(Maschera)
            End Sub)
    End Sub

    ''' <summary>
    ''' An empty result, a statement that returns no rows, a missing table and a missing file all
    ''' end with the hidden list and the same label. Only the last two also raise a message box,
    ''' titled RicercaDB-ModListView.
    ''' </summary>
    <Theory>
    <InlineData("SELECT * FROM clienti WHERE CodCli = 0", False, "")>
    <InlineData("UPDATE clienti SET Note = 'x'", False, "")>
    <InlineData("SELECT * FROM fornitori", False, "RicercaDB-ModListView: SQLite error" & vbCrLf & "no such table: fornitori")>
    <InlineData("SELECT * FROM clienti", True, "RicercaDB-ModListView: Unable to open the database file")>
    Public Sub NothingToShowHidesTheListBehindTheMessage(ByVal Sql As String, ByVal SenzaFile As Boolean, ByVal Messaggio As String)
        ' Deleting the file makes the stub's FailIfMissing open fail.
        If SenzaFile Then File.Delete(Db)
        Avvia(Sql,
            Sub(Maschera)
                Assert.False(Controllo(Of ListView)(Maschera, "Lista").Visible)
                Dim Etichetta = Controllo(Of Label)(Maschera, "lblMessaggio")
                Assert.True(Etichetta.Visible)
                Assert.Equal("Non ci sono record nella tabella", Etichetta.Text)
                Annulla(Maschera)
            End Sub)
        ' The next search still lists its rows.
        If Not SenzaFile Then
            ' The module state is shared between calls, so this checks that an earlier failure
            ' does not stop a later search from listing rows. It is skipped once the file is gone.
            Avvia("SELECT * FROM clienti",
                Sub(Maschera)
                    Assert.Equal(2, Controllo(Of ListView)(Maschera, "Lista").Items.Count)
                    Annulla(Maschera)
                End Sub)
        End If
        Assert.Equal(Messaggio, String.Join("|", Messaggi))
    End Sub
End Class
