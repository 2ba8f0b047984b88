Imports System.Data.Odbc
Imports System.Drawing
Imports System.Reflection
Imports System.Text.RegularExpressions

''' <summary>
''' Der Datenbank-Reiter des Metro-Hauptfensters gegen die Stand-in-Datenbank (Speichern, Neustart,
''' Servertyp, Serversuche, Reitersperre) und die Datenbankregeln, auf denen er ruht.
''' </summary>
<Collection("Fenster")>
Public Class DatenbankTests
    Implements IDisposable

    ''' <summary>
    ''' Settings folder from Umgebung.NeueEinstellungen. Only the restart test uses it again,
    ''' passing it to MandantTests.GueltigerMandant so that mandant 0 is written into the same
    ''' folder the window reads.
    ''' </summary>
    Private ReadOnly Ordner As String
    ''' <summary>
    ''' Window opened by the current test. A test that reopens must dispose the previous one first,
    ''' because Dispose only cleans up the last one held here.
    ''' </summary>
    Private F As FrmMainMetro

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test gets an empty settings folder.
    ''' FirstRun, Running and MetroColor are module-level state that other tests change, so they are
    ''' set here before any window opens.
    ''' </summary>
    Public Sub New()
        Ordner = Umgebung.NeueEinstellungen()
        Write_INI("Settings", "FirstRun", "01.12.2026")
        FirstRun = False
        Running = False
        MetroColor = 2
    End Sub

    ''' <summary>
    ''' FirstRun is reset because the server-type test sets it to True, and the shared state would
    ''' otherwise leak into later tests.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If F IsNot Nothing Then F.Dispose()
        FirstRun = False
    End Sub

    ''' <summary>Öffnet ein neues Hauptfenster (Load läuft) und beantwortet, was dabei aufgeht.</summary>
    Friend Shared Function Oeffne() As FrmMainMetro
        ' Show runs inside Dialoge.Beantworte with no answers, so every modal dialog raised while
        ' Load runs gets Cancel and Show can return. Their texts are discarded; tests that need
        ' them call Beantworte themselves.
        Dim Fenster As New FrmMainMetro()
        Dialoge.Beantworte(Sub() Fenster.Show())
        Return Fenster
    End Function

    ''' <summary>Löst ein geschütztes Ereignis eines Steuerelements aus, z. B. OnClick, wie ein Benutzer.</summary>
    Friend Shared Sub Ereignis(Ziel As Control, Name As String, Args As EventArgs)
        ' Looks up the protected method on the Control type with NonPublic or Instance flags and
        ' invokes it on the target. Name must be an existing Control member such as OnClick or
        ' OnDoubleClick, otherwise GetMethod returns Nothing and Invoke fails.
        GetType(Control).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ziel, {Args})
    End Sub

    ''' <summary>
    ''' Connection text for server type 1 on the test port, with True as the last argument. The
    ''' Get_NewConnectionStrg test shows that this form ends in PORT=…;Option=3. Passing "falsch"
    ''' makes the login fail, which is how the tests produce an access-denied error.
    ''' </summary>
    Friend Shared Function StandIn(Optional Passwort As String = "brinebex") As String
        Return Get_NewConnectionStrg("127.0.0.1", 1, "syrinex_wawi_db", DatenbankPort, "brinebex", Passwort, True)
    End Function

    ''' <summary>
    ''' Selects TabPage1 and sets the type combo to index 1 before filling the text fields. Changing
    ''' the type shows or hides fields, as the server-type test shows. The save click is wrapped so
    ''' the single confirmation gets OK and its text comes back to the caller.
    ''' </summary>
    Private Function Speichere(Passwort As String) As Dialoge
        F.MetroTabControl1.SelectedTab = F.TabPage1
        F.ComboDatabaseTyp.SelectedIndex = 1
        F.TextBoxDatabaseServer.Text = "127.0.0.1"
        F.TextBoxDatabasePort.Text = DatenbankPort
        F.TextBoxDatabaseName.Text = "syrinex_wawi_db"
        F.TextBoxDatabaseBenutzerName.Text = "brinebex"
        F.TextBoxDatabasePasswort.Text = Passwort
        Return Dialoge.Beantworte(Sub() F.ButtonSaveDatabaseSettings.PerformClick(), DialogResult.OK)
    End Function

    <Fact>
    Public Sub Speichern_MariaDb_TestetListetMandantenUndSchreibtDatabase()
        F = Oeffne()
        ' With no database settings in the fresh folder, Load lands on TabPage1; the tab-lock test
        ' shows the other tabs cannot be reached yet.
        Assert.Same(F.TabPage1, F.MetroTabControl1.SelectedTab)
        Dim D As Dialoge = Speichere("brinebex")
        Assert.Equal({"Einstellungen gespeichert"}, D.Texte)
        Assert.Equal("Verbindung OK", F.LabelConnectionStatus.Text)
        Assert.Equal(Color.Green, F.LabelConnectionStatus.ForeColor)
        ' The two mandant names are read from the database. The failed-save test shows this combo
        ' stays empty when the check fails.
        Assert.Equal({"Bürotechnik Müller GmbH", "Feinkost Schäfer & Söhne KG"}, F.ComboBox2.Items.Cast(Of Object).Select(Function(i) i.ToString()))
        ' Five rows, one per document type; EinstellungenTests shows them as Angebot through
        ' Gutschrift.
        Assert.Equal(5, F.ListViewExtended1.Items.Count)
        ' Password is stored only through Encrypt. Windowsanmeldung is 0 because type 1 has no
        ' logon choice.
        Dim Erwartet As String(,) = {{"Server", "127.0.0.1"}, {"Port", DatenbankPort}, {"Datenbank", "syrinex_wawi_db"}, {"Benutzername", "brinebex"}, {"Passwort", Encrypt("brinebex")}, {"ServerTyp", "1"}, {"Windowsanmeldung", "0"}}
        For i = 0 To Erwartet.GetUpperBound(0)
            Assert.Equal(Erwartet(i, 1), Get_InI("Database", Erwartet(i, 0)))
        Next
        ' The user-name line also ends in =brinebex, so the search targets the line written
        ' directly before ServerTyp, the password line. This assumes the keys are written in this
        ' order.
        Assert.DoesNotContain("=brinebex" & vbCrLf & "ServerTyp", File.ReadAllText(IniFileName))

        ' Ein Klick in ein Feld zum Ändern nimmt die bestandene Prüfung zurück (TestControlInput).
        Ereignis(F.TextBoxDatabaseServer, "OnClick", EventArgs.Empty)
        ' A click in a field goes through TestControlInput and withdraws the passed check. The
        ' label turns red even though nothing was edited.
        Assert.Equal("Verbindung nicht OK", F.LabelConnectionStatus.Text)
        Assert.Equal(Color.Red, F.LabelConnectionStatus.ForeColor)
    End Sub

    <Fact>
    Public Sub Speichern_FalschesPasswort_LaesstGespeicherteEinstellungenUnveraendert()
        ' Umgebung.DatenbankEinstellungen writes working settings before Load, so the window opens
        ' already connected.
        Umgebung.DatenbankEinstellungen()
        F = Oeffne()
        Assert.Equal("Verbindung OK", F.LabelConnectionStatus.Text)
        ' A byte snapshot of the file, so that any write counts as a change, not only a changed
        ' value.
        Dim Vorher As Byte() = File.ReadAllBytes(IniFileName)
        Dim D As Dialoge = Speichere("falsch")
        Assert.Equal({"Einstellungen nicht gespeichert"}, D.Texte)
        Assert.Equal("Verbindung nicht OK", F.LabelConnectionStatus.Text)
        Assert.Equal(Color.Red, F.LabelConnectionStatus.ForeColor)
        Assert.Equal(Vorher, File.ReadAllBytes(IniFileName))
        ' No mandants are listed after a failed check.
        Assert.Empty(F.ComboBox2.Items)
    End Sub

    <Fact>
    Public Sub Neustart_FuelltFelderUndOeffnetMandantOderNachBestandenemMandantAktionen()
        Umgebung.DatenbankEinstellungen()
        F = Oeffne()
        Assert.Equal(1, F.ComboDatabaseTyp.SelectedIndex)
        ' Load copies every saved value back into its field. The password field shows the plain
        ' text, although the file holds the Encrypt form.
        Assert.Equal({"127.0.0.1", DatenbankPort, "syrinex_wawi_db", "brinebex", "brinebex"},
                     {F.TextBoxDatabaseServer.Text, F.TextBoxDatabasePort.Text, F.TextBoxDatabaseName.Text, F.TextBoxDatabaseBenutzerName.Text, F.TextBoxDatabasePasswort.Text})
        Assert.Equal("Verbindung OK", F.LabelConnectionStatus.Text)
        ' A working database but no valid mandant makes Load pick TabPage2.
        Assert.Same(F.TabPage2, F.MetroTabControl1.SelectedTab)
        ' Disposed before reopening so only one window is alive at a time.
        F.Dispose()

        MandantTests.GueltigerMandant(0, Ordner)
        F = Oeffne()
        ' After GueltigerMandant prepares mandant 0 in this folder, the next Load goes straight to
        ' TabPage4.
        Assert.Same(F.TabPage4, F.MetroTabControl1.SelectedTab)
    End Sub

    <Fact>
    Public Sub Reitersperre_OhneDatenbanktestNurDatenbank_OhneMandantentestKeineAktionen()
        F = Oeffne()
        ' Without database settings, selecting TabPage2, 3 or 4 is each redirected back to
        ' TabPage1.
        For Each Reiter In {F.TabPage2, F.TabPage3, F.TabPage4}
            F.MetroTabControl1.SelectedTab = Reiter
            Assert.Same(F.TabPage1, F.MetroTabControl1.SelectedTab)
        Next
        F.Dispose()

        Umgebung.DatenbankEinstellungen()
        F = Oeffne()
        ' With a database but no mandant, TabPage4 is redirected to TabPage2, while TabPage3 may
        ' be opened.
        F.MetroTabControl1.SelectedTab = F.TabPage4
        Assert.Same(F.TabPage2, F.MetroTabControl1.SelectedTab)
        F.MetroTabControl1.SelectedTab = F.TabPage3
        Assert.Same(F.TabPage3, F.MetroTabControl1.SelectedTab)
    End Sub

    <Fact>
    Public Sub Servertyp_SqlServerZeigtAnmeldeartUndSuche_MariaDbBlendetSieAus()
        ' Erster Start ohne Servertyp der Warenwirtschaft: SQL Server Express dieses Rechners ist vorgeschlagen.
        FirstRun = True
        ' With FirstRun set, the expected proposal is type index 0, logon index 1 and a server
        ' name ending in \SQLEXPRESS.
        F = Oeffne()
        ' Both indexes are joined into one string, so a failure shows both at once.
        Assert.Equal("0|1", F.ComboDatabaseTyp.SelectedIndex & "|" & F.ComboLogonType.SelectedIndex)
        Assert.EndsWith("\SQLEXPRESS", F.TextBoxDatabaseServer.Text)
        F.ComboDatabaseTyp.SelectedIndex = 1
        Assert.False(F.ComboLogonType.Visible)
        Assert.False(F.IconSearchDatabaseServer.Visible)
        Assert.True(F.TextBoxDatabasePasswort.Visible)
        ' The layout keeps a 7-pixel gap. With the logon combo hidden, the user field sits 7 below
        ' the database name and the save button 7 below the password.
        Assert.Equal(F.TextBoxDatabaseName.Bottom + 7, F.TextBoxDatabaseBenutzerName.Top)
        Assert.Equal(F.TextBoxDatabasePasswort.Bottom + 7, F.ButtonSaveDatabaseSettings.Top)

        F.ComboDatabaseTyp.SelectedIndex = 0
        Assert.True(F.ComboLogonType.Visible)
        Assert.True(F.IconSearchDatabaseServer.Visible)
        ' Type 0 inserts the logon combo between database name and user name, again with a 7-pixel
        ' gap.
        Assert.Equal(F.ComboLogonType.Bottom + 7, F.TextBoxDatabaseBenutzerName.Top)
        ' Logon index 1 hides both credential fields. The save button moves up to 7 below the
        ' logon combo, and the status icon follows at 4 below the save button.
        F.ComboLogonType.SelectedIndex = 1
        Assert.False(F.TextBoxDatabaseBenutzerName.Visible)
        Assert.False(F.TextBoxDatabasePasswort.Visible)
        Assert.Equal(F.ComboLogonType.Bottom + 7, F.ButtonSaveDatabaseSettings.Top)
        Assert.Equal(F.ButtonSaveDatabaseSettings.Top + 4, F.IconConnectionStatus.Top)
    End Sub

    <Fact>
    Public Sub Serversuche_OhneSqlServer_MeldetKeinenUndLaesstServerfeld()
        F = Oeffne()
        ' A known server text, so the test can prove the search leaves it untouched.
        F.TextBoxDatabaseServer.Text = "alter-server"
        Dim Listen As New List(Of String)
        ' Answer that records the list, selects its first entry and double-clicks it as a user
        ' would. The only entry is the not-found text, so taking it must not overwrite the server
        ' field.
        Dim Doppelklick = Function(Fenster As Form) As DialogResult
                              Dim Liste = DirectCast(Fenster, FrmSelectDBMetro).ListBox1
                              Listen.Add(String.Join("|", Liste.Items.Cast(Of Object)))
                              Liste.SelectedIndex = 0
                              Ereignis(Liste, "OnDoubleClick", EventArgs.Empty)
                              Return Fenster.DialogResult
                          End Function
        ' Second answer: records the list the same way, then presses MetroButton1 instead of
        ' picking an entry.
        Dim Abbrechen = Function(Fenster As Form) As DialogResult
                            Listen.Add(String.Join("|", DirectCast(Fenster, FrmSelectDBMetro).ListBox1.Items.Cast(Of Object)))
                            DirectCast(Fenster, FrmSelectDBMetro).MetroButton1.PerformClick()
                            Return Fenster.DialogResult
                        End Function
        ' Each answer serves one search. The recorded text is the window title, because
        ' FrmSelectDBMetro has no msgbox_text field and Dialoge then falls back to Text.
        For Each Antwort In {Doppelklick, Abbrechen}
            Dim D As Dialoge = Dialoge.BeantworteMit(Sub() F.IconSearchDatabaseServer.PerformClick(), Antwort)
            Assert.Equal({"Datenbank auswählen"}, D.Texte)
            Assert.Equal("alter-server", F.TextBoxDatabaseServer.Text)
        Next
        ' Both searches showed exactly one entry, the not-found text.
        Assert.Equal({"Keinen SQL Server gefunden", "Keinen SQL Server gefunden"}, Listen)
    End Sub

    <Fact>
    Public Sub IsSYRINEXDataBase_NurMitBeidenTabellenVoll()
        ' Only a working connection with every required table filled gives True.
        Assert.True(IsSYRINEXDataBase(StandIn(), 1))
        Assert.False(IsSYRINEXDataBase("", 1))
        ' With the third argument True, a failed login leaves no log file (next two lines).
        ' Without it, the same failure writes "Access denied" into LogFileName.
        Assert.False(IsSYRINEXDataBase("kein Verbindungstext", 1, True))
        Assert.False(IsSYRINEXDataBase(StandIn("falsch"), 1, True))
        Assert.False(File.Exists(LogFileName))
        Assert.False(IsSYRINEXDataBase(StandIn("falsch"), 1))
        Assert.Contains("Access denied", File.ReadAllText(LogFileName))
        ' Emptying auftrag alone turns the result False. Finally restores the database because the
        ' delete would break every later test that shares it.
        Try
            DatenbankAbfrage("DELETE FROM auftrag")
            Assert.False(IsSYRINEXDataBase(StandIn(), 1))
        Finally
            Umgebung.DatenbankZuruecksetzen()
        End Try
    End Sub

    <Fact>
    Public Sub Get_NewConnectionStrg_MySqlBrauchtServerDatenbankBenutzerUndPasswort()
        ' The two calls differ in both port and flag. The first gives PORT=3307;Option=3 with no
        ' trailing semicolon, the second has no PORT and ends in Option=3; with a semicolon.
        Assert.Equal("Driver={MySQL ODBC 3.51 Driver};Server=s;Database=d;UID=u;Password=p;PORT=3307;Option=3", Get_NewConnectionStrg("s", 1, "d", "3307", "u", "p", True))
        Assert.Equal("Driver={MySQL ODBC 3.51 Driver};Server=s;Database=d;UID=u;Password=p;Option=3;", Get_NewConnectionStrg("s", 1, "d", "", "u", "p", False))
        ' Blanking any single one of server, database, user or password yields Nothing. The port
        ' is not part of this rule.
        For i = 0 To 3
            Dim W As String() = {"s", "d", "u", "p"}
            W(i) = ""
            Assert.Null(Get_NewConnectionStrg(W(0), 1, W(1), "3307", W(2), W(3), True))
        Next
    End Sub

    <Fact>
    Public Sub Get_WhereStrg_FiltertJeCheckBoxUndNurInVarianteNull()
        ' Reset first, because the export tests mark orders and the row counts below depend on the
        ' seeded values.
        Umgebung.DatenbankZuruecksetzen()
        Umgebung.DatenbankEinstellungen()
        MultiBelegArten = "4,5"
        ' Runs the type-1 WHERE text against the database and returns the matching order numbers.
        ' It also asserts that the type-0 text is the same with backtick quoting turned into
        ' brackets, so `Gedruckt` becomes [Gedruckt].
        Dim Treffer = Function(Datei As String) As String
                          Dim Liste As New List(Of String)
                          Using C As New OdbcConnection(StandIn()), Cmd As New OdbcCommand("SELECT Auftrag FROM auftrag WHERE " & Get_WhereStrg("3", "1", Datei, 1) & " ORDER BY Auftrag", C)
                              C.Open()
                              Using R = Cmd.ExecuteReader()
                                  While R.Read()
                                      Liste.Add(R(0).ToString())
                                  End While
                              End Using
                          End Using
                          Assert.Equal(Regex.Replace(Get_WhereStrg("3", "1", Datei, 1), "`(\w+)`", "[$1]"), Get_WhereStrg("3", "1", Datei, 0))
                          Return String.Join(",", Liste)
                      End Function
        ' Variante 0 with every CheckBox off applies no row filter, so all six orders match.
        Write_INI("Settings", "Variante", "0")
        Assert.Equal("1001,1002,1003,1004,1005,1006", Treffer(""))
        ' Expected hits with only one box on. CheckBox4 adds `Fibu_Forderung` IN (0) and drops
        ' 1006, the one order already marked. CheckBox3 adds `Storniert` = 'false' and drops 1004.
        Dim Je As String() = {"1001,1002,1003,1004,1006", "1001,1002,1003,1004,1006", "1001,1002,1003,1005,1006", "1001,1002,1003,1004,1005"}
        For i = 1 To 4
            Write_INI("MandantSettings3", "CheckBox" & i, "1")
            Assert.Equal(Je(i - 1), Treffer(""))
            Assert.Contains({"`Gedruckt` IN (1)", "`Abgeschlossen` IN (1)", "`Storniert` = 'false'", "`Fibu_Forderung` IN (0)"}(i - 1), Get_WhereStrg("3", "1", "", 1))
            ' Each box is turned off again so every filter is measured on its own.
            Write_INI("MandantSettings3", "CheckBox" & i, "0")
        Next
        For i = 1 To 4
            Write_INI("MandantSettings3", "CheckBox" & i, "1")
        Next
        ' All four together leave the intersection 1001 to 1003. A file name of 240002 narrows it
        ' further to order 1002.
        Assert.Equal("1001,1002,1003", Treffer(""))
        Assert.Equal("1002", Treffer("240002"))
        ' In Variante 1 the CheckBox filters are ignored, even with all four boxes still on.
        Write_INI("Settings", "Variante", "1")
        Assert.Equal("1001,1002,1003,1004,1005,1006", Treffer(""))
    End Sub

    <Fact>
    Public Sub Get_All_Fields_FormatiertMySqlDatumsspaltenAlsText()
        Umgebung.DatenbankEinstellungen()
        Dim Felder As String = Get_All_Fields("auftrag")
        ' Date columns are wrapped in DATE_FORMAT and aliased to their own name, so readers still
        ' find them by that name but get text.
        Assert.StartsWith("`Auftrag`, `Mandant`, `Art`, `Vorgangsnummer`, DATE_FORMAT(`Vorgangsdatum`,'%d-%m-%Y') as Vorgangsdatum, ", Felder)
        Using C As New OdbcConnection(StandIn()), Cmd As New OdbcCommand("SELECT " & Felder & " FROM auftrag WHERE Auftrag = 1001", C)
            C.Open()
            Using R = Cmd.ExecuteReader()
                Assert.True(R.Read())
                ' Order 1001 reads back with its date as dd-mm-yyyy text.
                Assert.Equal({"05-03-2024", "240001", "4"}, {CStr(R("Vorgangsdatum")), CStr(R("Vorgangsnummer")), R("Art").ToString()})
            End Using
        End Using
        ' An unknown table yields "*" instead of a column list.
        Assert.Equal("*", Get_All_Fields("gibt_es_nicht"))
        ' Eine gleichnamige Tabelle einer anderen Datenbank bringt keine Spalte hinzu.
        Using Root As New OdbcConnection("Driver={MySQL ODBC 3.51 Driver};Server=127.0.0.1;UID=root;PORT=" & DatenbankPort & ";Option=3")
            Root.Open()
            Dim Fuehre = Sub(Befehl As String)
                             Using Cmd As New OdbcCommand(Befehl, Root)
                                 Cmd.ExecuteNonQuery()
                             End Using
                         End Sub
            Try
                ' Creates a table of the same name in another database that brinebex may read,
                ' granted for both host spellings. The column list must still contain only
                ' auftrag's own columns.
                For Each Befehl In {"CREATE DATABASE bbx_andere", "CREATE TABLE bbx_andere.auftrag (Fremdspalte INT)", "GRANT SELECT ON bbx_andere.* TO 'brinebex'@'localhost'", "GRANT SELECT ON bbx_andere.* TO 'brinebex'@'127.0.0.1'"}
                    Fuehre(Befehl)
                Next
                Assert.Equal(Felder, Get_All_Fields("auftrag"))
            Finally
                ' Dropped in Finally, so a failed assert does not make CREATE DATABASE fail on the
                ' next run.
                Fuehre("DROP DATABASE IF EXISTS bbx_andere")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ExeCuteQuery_WahrNurWennDieAnweisungLief()
        Umgebung.DatenbankEinstellungen()
        ' True only means the statement ran. Order 1006 is already marked in the seeded data, so
        ' no value has to change.
        Assert.True(ExeCuteQuery("UPDATE auftrag SET Fibu_Forderung = 1 WHERE Auftrag = 1006"))
        ' A missing table gives False instead of an exception.
        Assert.False(ExeCuteQuery("UPDATE gibt_es_nicht SET Fibu_Forderung = 1"))
    End Sub

End Class
