Imports System.Drawing
Imports System.Reflection
Imports System.Xml.Linq

''' <summary>
''' Das klassische Hauptfenster FrmMain (MetroDesign 0) mit seinen Dialogen, über die eigenen
''' Handler des Fensters, gegen die Stand-in-Datenbank.
''' </summary>
<Collection("Fenster")>
Public Class KlassischTests
    Implements IDisposable

    ''' <summary>
    ''' Drives the classic main window against a test database through its controls and, by
    ''' reflection, its private handlers, and checks what each action writes to the INI settings,
    ''' the target folder and the database. The constructor gives every test a fresh settings folder
    ''' with source and target subfolders and resets the shared module globals to trial mode. Oeffne
    ''' opens the window with its dialogs answered, Rufe invokes private handlers by name, and
    ''' MandantEinrichten seeds the database, a saved client section and PDFs before the window
    ''' opens. Dispose closes whatever window was last left in F.
    ''' </summary>
    Private ReadOnly Ordner As String
    Private ReadOnly Quelle As String
    Private ReadOnly Ziel As String
    Private F As FrmMain

    ''' <summary>
    ''' The module flags are shared by the whole program, so each one is set here; otherwise a value
    ''' left over from an earlier test, such as a running sync or the dark colour mode, would carry
    ''' into this one.
    ''' </summary>
    Public Sub New()
        Ordner = Umgebung.NeueEinstellungen()
        Quelle = Path.Combine(Ordner, "quelle")
        Ziel = Path.Combine(Ordner, "ziel")
        Directory.CreateDirectory(Quelle)
        Directory.CreateDirectory(Ziel)
        ' A FirstRun entry marks the settings as already set up, and MetroDesign 0 selects the
        ' classic window.
        Write_INI("Settings", "FirstRun", "01.12.2026")
        Write_INI("Settings", "MetroDesign", "0")
        FirstRun = False
        Running = False
        TrialModus = True
        DemoMode = False
        DemoLimit = 20
        TCount = 0
        ColorModus = 0
        UpdateMyVersion = False
        MasterMind = False
        FTPUserName = ""
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' F is Nothing if a test failed before opening a window; tests that reopen the window
        ' dispose the earlier instance themselves, because only the last one is held here.
        If F IsNot Nothing Then F.Dispose()
    End Sub

    Private Sub Oeffne()
        F = New FrmMain()
        ' Show runs inside Dialoge.Beantworte so that a message box raised while loading is
        ' answered instead of blocking the test.
        Dialoge.Beantworte(Sub() F.Show())
    End Sub

    Private Function Rufe(Name As String, ParamArray Werte As Object()) As Object
        ' The handlers are private instance methods, so they are found with NonPublic and
        ' Instance; a misspelt name makes GetMethod return Nothing and the Invoke call fails.
        Return GetType(FrmMain).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F, Werte)
    End Function

    ''' <summary>Datenbank wie gespeichert, Mandant 1 als Index 0 mit allen Filtern, Rechnung und Gutschrift.</summary>
    Private Sub MandantEinrichten(Variante As String, ParamArray Pdfs As String())
        ' The reset comes before the writes so every start test sees the same orders; ImportValue
        ' starts as Encrypt("0"), so after a run it holds the number of processed files, and the
        ' two start tests pass Variante 0 and 1.
        Umgebung.DatenbankZuruecksetzen()
        Umgebung.DatenbankEinstellungen()
        Write_INI("Settings", "Variante", Variante)
        Write_INI("Settings", "Belegart", "4")
        Write_INI("Settings", "MultiBelegArten", "4,5")
        Write_INI("Settings", "ImportValue", Encrypt("0"))
        For Each Wert In {"MandantID=1", "Source=" & Quelle, "Target=" & Ziel, "Beraternummer=1234567", "Client=10001", "Clientname=Test",
                          "CheckBox1=1", "CheckBox2=1", "CheckBox3=1", "CheckBox4=1", "CheckBox5=1", "Ablage=0"}
            ' The split happens only at the first '=', so a value such as a path stays whole.
            Write_INI("MandantSettings0", Wert.Split("="c)(0), Wert.Substring(Wert.IndexOf("="c) + 1))
        Next
        For Each Pdf In Pdfs
            ' A name may include a subfolder, so its directory is created first; ".pdf" is
            ' appended only when the file is written.
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Quelle, Pdf)))
            File.WriteAllText(Path.Combine(Quelle, Pdf & ".pdf"), "%PDF-1.4 " & Pdf)
        Next
    End Sub

    Private Function Zips() As String()
        ' The ordinal sort makes the order independent of culture, e.g. "Gutschrift…" sorts before
        ' "Rechnung…".
        Return Directory.GetFiles(Ziel).Select(Function(d) Path.GetFileName(d)).OrderBy(Function(n) n, StringComparer.Ordinal).ToArray()
    End Function

    Private Function Zeilen() As String()
        ' Only the first column of each row is compared.
        Return F.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    <Fact>
    Public Sub VerbindungSpeichern_PrueftSchreibtDatabaseUndLaedtBeimNaechstenStart()
        Oeffne()
        ' A fresh settings file has no verified connection yet.
        Assert.Equal("Verbindung nicht OK", F.ToolStripStatus.Text)
        ' Index 1 is the server type that the reopened window shows at the end; it hides the
        ' instance list and the search button.
        F.ComboBox4.SelectedIndex = 1
        Assert.False(F.ComboBox1.Visible Or F.IconButton1.Visible)
        F.TextBox1.Text = "127.0.0.1"
        F.TextBox2.Text = DatenbankPort
        F.ComboBox3.Text = "syrinex_wawi_db"
        F.TextBox4.Text = "brinebex"
        F.TextBox3.Text = "falsch"
        ' With the wrong password the check fails: one error message, a red status, and an empty
        ' Database section.
        Dim D As Dialoge = Dialoge.Beantworte(Sub() F.Button1.PerformClick(), DialogResult.OK)
        Assert.Equal({"Einstellungen nicht gespeichert"}, D.Texte)
        Assert.Equal(Color.Red, F.ToolStripStatus.ForeColor)
        Assert.Equal("", Get_InI("Database", "Server"))

        F.TextBox3.Text = "brinebex"
        D = Dialoge.Beantworte(Sub() F.Button1.PerformClick(), DialogResult.OK)
        Assert.Equal({"Einstellungen gespeichert"}, D.Texte)
        Assert.Equal("Verbindung OK", F.ToolStripStatus.Text)
        Assert.Equal(Color.Green, F.IconPictureBox1.IconColor)
        ' A successful save also loads the client list from the database into ComboBox2.
        Assert.Equal({"Bürotechnik Müller GmbH", "Feinkost Schäfer & Söhne KG"}, F.ComboBox2.Items.Cast(Of Object).Select(Function(i) i.ToString()))
        ' The password is stored only in encrypted form; ServerTyp records index 1 and
        ' Windowsanmeldung is 0.
        Assert.Equal({"127.0.0.1", DatenbankPort, "syrinex_wawi_db", "brinebex", Encrypt("brinebex"), "1", "0"},
                     {"Server", "Port", "Datenbank", "Benutzername", "Passwort", "ServerTyp", "Windowsanmeldung"}.Select(Function(k) Get_InI("Database", k)))

        ' Eine Eingabe im Serverfeld nimmt die Prüfung zurück (TestControlInput).
        Rufe("TextBox1_KeyPress", F.TextBox1, New KeyPressEventArgs("x"c))
        Assert.Equal("Verbindung nicht OK", F.ToolStripStatus.Text)

        F.Dispose()
        ' The new window reads the Database section back, decrypts the password into TextBox3 and
        ' shows the verified status without another click.
        Oeffne()
        Assert.Equal({"MariaDB / MYSQL-Datenbank", "127.0.0.1", DatenbankPort, "syrinex_wawi_db", "brinebex", "brinebex", "Verbindung OK"},
                     {F.ComboBox4.Text, F.TextBox1.Text, F.TextBox2.Text, F.ComboBox3.Text, F.TextBox4.Text, F.TextBox3.Text, F.ToolStripStatus.Text})
    End Sub

    <Fact>
    Public Sub DatenbankTyp_SqlServerZeigtAnmeldungUndWindowsanmeldungVerbirgtBenutzer()
        Oeffne()
        ' Index 0 shows the login-type choice; login type 1 hides the user and password fields and
        ' type 0 shows them again.
        F.ComboBox4.SelectedIndex = 0
        F.ComboBox1.SelectedIndex = 1
        Assert.True(F.ComboBox1.Visible And F.IconButton1.Visible)
        Assert.False(F.TextBox4.Visible Or F.TextBox3.Visible)
        F.ComboBox1.SelectedIndex = 0
        Assert.True(F.TextBox4.Visible And F.TextBox3.Visible)

        ' Die Serversuche öffnet FrmSelectDB; Abbrechen lässt den Server stehen.
        F.TextBox1.Text = "alt"
        Assert.Equal({"Datenbank auswählen"}, Dialoge.Beantworte(Sub() F.IconButton1.PerformClick(), DialogResult.Cancel).Texte)
        Assert.Equal("alt", F.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub DatenbankenAuflisten_FuelltDieDatenbankauswahl()
        Oeffne()
        F.ComboBox4.SelectedIndex = 1
        F.TextBox1.Text = "127.0.0.1"
        F.TextBox2.Text = DatenbankPort
        F.ComboBox3.Text = "syrinex_wawi_db"
        F.TextBox4.Text = "brinebex"
        F.TextBox3.Text = "brinebex"
        ' Rufe passes Nothing as the sender; when the listing succeeds, no message box appears.
        Assert.Empty(Dialoge.Beantworte(Sub() Rufe("IconButton5_Click", Nothing, EventArgs.Empty)).Texte)
        Assert.Contains("syrinex_wawi_db", F.ComboBox3.Items.Cast(Of String))
        Assert.Contains("information_schema", F.ComboBox3.Items.Cast(Of String))
        ' Refilling the list keeps the typed database name selected.
        Assert.Equal("syrinex_wawi_db", F.ComboBox3.Text)
        F.TextBox3.Text = "falsch"
        ' With the wrong password the listing stops with one message, answered with OK.
        Assert.Equal({"Keine Verbindung zum Server"}, Dialoge.Beantworte(Sub() Rufe("IconButton5_Click", Nothing, EventArgs.Empty), DialogResult.OK).Texte)
    End Sub

    <Fact>
    Public Sub MandantSpeichern_SchreibtMandantSettingsUndZeigtSieWieder()
        ' Only the database settings exist, so no MandantSettings section is present before the
        ' save.
        Umgebung.DatenbankEinstellungen()
        Oeffne()
        ' Four storage choices; index 2 is later saved as Ablage "2".
        Assert.Equal(4, F.ComboBox5.Items.Count)
        F.TextBox6.Text = Quelle
        F.TextBox7.Text = Ziel
        F.TextBox5.Text = Ordner
        F.TextBox9.Text = "1234567"
        F.TextBox8.Text = "10001"
        F.TextBox10.Text = "Testmandant"
        F.CheckBox1.Checked = True
        F.CheckBox5.Checked = True
        F.ComboBox5.SelectedIndex = 2
        ' Yes confirms the question, and OK closes the result message.
        Dim D As Dialoge = Dialoge.Beantworte(Sub() F.Button7.PerformClick(), DialogResult.Yes, DialogResult.OK)
        ' The prompt is matched exactly, including the two spaces after the client name.
        Assert.Equal({"Sollen die Einstellungen für Bürotechnik Müller GmbH  gespeichert werden?", "Einstellungen gespeichert"}, D.Texte)
        ' Unchecked boxes are stored as "0", and MandantName is taken from the client selected in
        ' ComboBox2.
        Dim Erwartet As String(,) = {{"MandantID", "1"}, {"Source", Quelle}, {"Target", Ziel}, {"AblageOrdner", Ordner}, {"Beraternummer", "1234567"}, {"Client", "10001"},
                                    {"Clientname", "Testmandant"}, {"MandantName", "Bürotechnik Müller GmbH"}, {"CheckBox1", "1"}, {"CheckBox2", "0"}, {"CheckBox5", "1"}, {"Ablage", "2"}}
        For i = 0 To Erwartet.GetUpperBound(0)
            Assert.Equal(Erwartet(i, 1), Get_InI("MandantSettings0", Erwartet(i, 0)))
        Next
        ' Saving also writes the client ID into the source folder, where GetFolderSettings reads
        ' it.
        Assert.Equal("1", GetFolderSettings("MandantSettings", "MandantID", "", Quelle))
        ' The save also writes an email file name pattern to the second settings file, which is
        ' read as code page 1252.
        Assert.Contains("EMAILFILENAME={Tbl_AuftragArt.Bezeichnung}{TBL_Auftrag.Vorgangsnummer}", File.ReadAllText(IniFileSYRINEX, System.Text.Encoding.GetEncoding(1252)))

        ' Die Auswahl des Mandanten zeigt dessen Einstellungen (der zweite hat keine).
        F.ComboBox2.SelectedIndex = 1
        Assert.Equal({"", "", ""}, {F.TextBox6.Text, F.TextBox9.Text, F.TextBox10.Text})
        F.ComboBox2.SelectedIndex = 0
        Assert.Equal({Quelle, "1234567", "Testmandant", "Original behalten und in Ablage kopieren"}, {F.TextBox6.Text, F.TextBox9.Text, F.TextBox10.Text, F.ComboBox5.Text})
        Assert.True(F.CheckBox5.Checked And Not F.CheckBox2.Checked)

        ' Nein speichert nichts.
        F.TextBox10.Text = "Anders"
        D = Dialoge.Beantworte(Sub() F.Button7.PerformClick(), DialogResult.No)
        ' Only the question appears; No writes nothing, so the name saved earlier remains.
        Assert.Single(D.Texte)
        Assert.Equal("Testmandant", Get_InI("MandantSettings0", "Clientname"))
    End Sub

    <Fact>
    Public Sub Nummernfelder_NehmenNurZiffern()
        Oeffne()
        For Each Feld In {"TextBox8_KeyPress", "TextBox9_KeyPress"}
            ' Each field gets one digit and one letter: the digit must pass and the letter must be
            ' marked Handled so that it is dropped.
            Dim Ziffer As New KeyPressEventArgs("7"c), Buchstabe As New KeyPressEventArgs("a"c)
            Rufe(Feld, Nothing, Ziffer)
            Rufe(Feld, Nothing, Buchstabe)
            Assert.False(Ziffer.Handled)
            Assert.True(Buchstabe.Handled)
        Next
    End Sub

    <Fact>
    Public Sub EinstellungenDialog_SpeichertSettings()
        Umgebung.DatenbankEinstellungen()
        Write_INI("Settings", "Belegart", "4")
        Write_INI("Settings", "MultiBelegArten", "4")
        Oeffne()
        ' The first function handles the settings form; the second answers any message box with
        ' OK.
        Dim D As Dialoge = Dialoge.BeantworteMit(Sub() F.Button5.PerformClick(),
            Function(Fenster)
                Dim S As frmSettings = DirectCast(Fenster, frmSettings)
                ' With these stored document types, CheckBox1 and CheckBox3 start disabled.
                Assert.False(S.CheckBox1.Enabled Or S.CheckBox3.Enabled)
                S.ComboBox2.SelectedIndex = 1
                S.ComboBox4.SelectedIndex = 1
                S.ComboBox1.SelectedItem = "15"
                ' Checking item 4 must turn MultiBelegArten from "4" into "4,5", while Belegart
                ' stays "4".
                S.ListViewExtended1.Items(4).Checked = True
                ' Speichern erst nach dieser Antwort, damit die Meldung ihrerseits beantwortet wird.
                S.BeginInvoke(New Action(Sub()
                                             S.Button2.PerformClick()
                                             S.Button1.PerformClick()
                                         End Sub))
                ' None leaves the form open until the queued clicks save and close it.
                Return DialogResult.None
            End Function,
            Function(Meldung) DialogResult.OK)
        Assert.Equal({"SYRINEX-to-DATEV-Einstellungen", "Einstellungen gespeichert"}, D.Texte)
        ' StarteTimer and Minimized are not written, and MetroDesign keeps its 0.
        Assert.Equal({"1", "1", "15", "4,5", "4", "0", "", ""},
                     {"Variante", "Datev-Variante", "InterVal", "MultiBelegArten", "Belegart", "MetroDesign", "StarteTimer", "Minimized"}.Select(Function(k) Get_InI("Settings", k)))
        ' The new interval is applied to the running global at once, not only to the file.
        Assert.Equal(15, MyInterVal)
    End Sub

    <Fact>
    Public Sub Start_Datenbank_SchreibtZipsUndMarkiert()
        ' Rechnung240004 gets neither a zip nor a row, so in this mode only the three stored
        ' orders drive the run: 3 zips, counters of 3, and ImportValue going from 0 to 3.
        MandantEinrichten("0", "Rechnung240001", "Rechnung240002", "Gutschrift240003", "Rechnung240004")
        Oeffne()
        Dim D As Dialoge = Dialoge.Beantworte(Sub() F.Button3.PerformClick(), DialogResult.Yes)
        Assert.Equal({"Soll die Syncronisation beginnen?"}, D.Texte)
        Assert.Equal({"Gutschrift240003.zip", "Rechnung240001.zip", "Rechnung240002.zip"}, Zips())
        ' Each zip holds the PDF, the invoice XML named after it and document.xml; the consolidate
        ' element carries the invoice number without its prefix.
        Using Z As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(Path.Combine(Ziel, "Rechnung240001.zip")), S As New MemoryStream()
            Assert.Equal({"Rechnung240001.pdf", "Rechnung240001.xml", "document.xml"}, Z.EntryFileNames.OrderBy(Function(n) n, StringComparer.Ordinal))
            Z("Rechnung240001.xml").Extract(S)
            S.Position = 0
            Assert.Equal("240001", XDocument.Load(S).Descendants().First(Function(e) e.Name.LocalName = "consolidate").Attribute("consolidatedInvoiceId").Value)
        End Using
        Assert.All(Zeilen(), Sub(z) Assert.EndsWith("DATEI verarbeitet", z))
        Assert.Equal({"3", "3", "Start"}, {F.ToolStripUpdate.Text, F.ToolStripGesamt.Text, F.Button3.Text})
        Assert.Equal("3", Decrypt(Get_InI("Settings", "ImportValue")))
        ' The exported order is marked in the database with Fibu_Forderung 1.
        Assert.Equal("1", DatenbankAbfrage("SELECT Fibu_Forderung FROM auftrag WHERE Auftrag = 1002"))
    End Sub

    <Fact>
    Public Sub Start_Verzeichnisse_SuchtRekursivUndLaesstUnpassendeStehen()
        ' The subfolder PDF is found by the recursive search; Rechnung999999 has no matching
        ' record, so it gets an error row and no zip, and the counter ends at 2.
        MandantEinrichten("1", "Rechnung240001", Path.Combine("unter", "Rechnung240002"), "Rechnung999999")
        Oeffne()
        Dim D As Dialoge = Dialoge.Beantworte(Sub() F.Button3.PerformClick(), DialogResult.Yes)
        Assert.Equal({"Rechnung240001.zip", "Rechnung240002.zip"}, Zips())
        Assert.Equal({Quelle & "\Rechnung999999.pdf -- ERROR: Kein passender Datensatz zur Datei gefunden"}, Zeilen())
        Assert.Equal("2", Decrypt(Get_InI("Settings", "ImportValue")))
    End Sub

    <Fact>
    Public Sub Test_SchreibtXmlJeAuftragInsZiel()
        MandantEinrichten("0")
        Oeffne()
        ' Yes confirms the test run, and OK acknowledges the count.
        Dim D As Dialoge = Dialoge.Beantworte(Sub() F.Button8.PerformClick(), DialogResult.Yes, DialogResult.OK)
        Assert.Equal({"Sollen Strukturierte Auftrags-Daten (.xml) im Zielverzeichnis erstellt werden?", "3 Test XML-Dateien erzeugt"}, D.Texte)
        ' One RE_ file is written per order even with no PDFs; Zips lists every file in the target
        ' folder.
        Assert.Equal({"RE_240001.xml", "RE_240002.xml", "RE_240003.xml"}, Zips())
        Assert.Equal("240002", XDocument.Load(Path.Combine(Ziel, "RE_240002.xml")).Descendants().First(Function(e) e.Name.LocalName = "consolidate").Attribute("consolidatedInvoiceId").Value)
        ' One list row per written file, and the button text returns to "Test".
        Assert.Equal(3, F.ListView1.Items.Count)
        Assert.Equal("Test", F.Button8.Text)
    End Sub

    <Fact>
    Public Sub Timer_GesperrtImTrial_LaeuftAberUeberDenEigenenCode()
        MandantEinrichten("0", "Rechnung240001")
        ' The splash screen is shown first so that the test can check that opening the main window
        ' disposes of it.
        Dim Splash As Form = Global.BrineBex.My.MyProject.Forms.FrmSplashScreen
        Splash.Show()
        Oeffne()
        Assert.True(Splash.IsDisposed)
        Assert.EndsWith("(Trial)", F.Text)
        Assert.Equal("Unregistriert", F.ToolStripRegistercode.Text)
        ' In trial mode Button4 is disabled and its click starts nothing, so the timer is started
        ' through StartmyTimer directly.
        Assert.False(F.Button4.Enabled)
        F.Button4.PerformClick()
        Assert.False(F.TimerStartet)

        Rufe("StartmyTimer", True)
        ' The countdown starts at the full interval, and manual runs are disabled while the timer
        ' runs.
        Assert.Equal({"Stoppe Timer", MyInterVal.ToString("00") & ":00"}, {F.Button4.Text, F.Label21.Text})
        Assert.False(F.Button3.Enabled Or F.Button8.Enabled)
        Rufe("Timer1_Tick", Nothing, EventArgs.Empty)
        ' One tick takes off a second: with an interval of 15 the label reads "14:59".
        Assert.Equal((MyInterVal - 1).ToString("00") & ":59", F.Label21.Text)
        F.Minuten = MyInterVal - 1
        F.Sekunden = 59
        ' With Minuten and Sekunden set this way, this tick runs a sync, writes the zip and resets
        ' the label to the full interval.
        Rufe("Timer1_Tick", Nothing, EventArgs.Empty)
        Assert.Equal({"Rechnung240001.zip"}, Zips())
        Assert.True(F.TimerStartet)
        Assert.Equal({MyInterVal.ToString("00") & ":00", "Start"}, {F.Label21.Text, F.Button3.Text})
        ' Calling the handler stops the timer and hides the countdown.
        Rufe("Button4_Click", Nothing, EventArgs.Empty)
        Assert.False(F.TimerStartet Or F.Label21.Visible)
        Assert.Equal("Starte Timer", F.Button4.Text)
    End Sub

    <Fact>
    Public Sub Menues_OeffnenIhreFenster()
        Oeffne()
        Dim Fenster As New List(Of String)
        ' Die Einstellungen öffnen sich erst nach geprüfter Verbindung.
        Assert.Empty(Dialoge.Beantworte(Sub() F.SettingsToolStripMenuItem.PerformClick(), DialogResult.Cancel).Texte)
        For Each Eintrag In {F.UpdateToolStripMenuItem, F.ToolStripMenuItem1, F.ToolStripMenuItem2, F.SeriennummerAnfordernToolStripMenuItem}
            ' Each menu item opens one window, whose title is recorded before Cancel closes it.
            Fenster.AddRange(Dialoge.Beantworte(Sub() Eintrag.PerformClick(), DialogResult.Cancel).Texte)
        Next
        Assert.Equal({"Programm auf Update prüfen", "SYRINEX-to-DATEV-Informationen",
                      "https://www.helpdesk.example/vbnet/webpage.html", "Seriennummer anfordern"}, Fenster)
        ' Both items are hidden in this mode, which is why registration is called through Rufe
        ' below.
        Assert.False(F.IniDateiLadenToolStripMenuItem.Available Or F.ProgrammRegistrierenToolStripMenuItem.Available)
    End Sub

    <Fact>
    Public Sub Seriennummer_WirdVonSkglAbgewiesen()
        Oeffne()
        Dim D As Dialoge = Dialoge.BeantworteMit(Sub() F.SeriennummerEingebenToolStripMenuItem.PerformClick(),
            Function(Box)
                ' The key has the right shape but is rejected, so the message follows the input
                ' box.
                DirectCast(Box, FrmInputBoxMetro).TextBox1.Text = "ABCDE-FGHIJ-KLMNO-PQRST"
                DirectCast(Box, FrmInputBoxMetro).ButtonOK.PerformClick()
                Return DialogResult.OK
            End Function,
            Function(Meldung) DialogResult.OK)
        Assert.Equal({"SYRINEX-to-DATEV registrieren", "Das ist kein gültiger Produktkey"}, D.Texte)
        ' With no valid key the call shows nothing; the program stays in trial and the registry
        ' holds no ProductKey.
        D = Dialoge.Beantworte(Sub() Rufe("ProgrammRegistrierenToolStripMenuItem_Click", Nothing, EventArgs.Empty))
        Assert.Empty(D.Texte)
        Assert.True(TrialModus)
        Assert.EndsWith("(Trial)", F.Text)
        Assert.Equal("", CStr(ReadRegistryValue("ProductKey")))
    End Sub

    <Fact>
    Public Sub Sichern_VerweigertDieGeladeneDatei()
        ' Wie MainModul: Ordner mit angehängtem Backslash, Monos Dialog liefert "/".
        IniFileName = AddBackslash(Ordner) & "system.atd"
        Oeffne()
        Dim Inhalt As String = File.ReadAllText(Path.Combine(Ordner, "system.atd"))
        ' The save dialog is answered with the path of the loaded file, Yes answers the overwrite
        ' prompt and OK the refusal.
        Dim D As Dialoge = Dialoge.BeantworteMit(Sub() F.SichernToolStripMenuItem.PerformClick(), Function(b) MenueTests.Datei(b, F.SaveFileDialog1, Path.Combine(Ordner, "system.atd")),
                                                 Function(b) DialogResult.Yes, Function(b) DialogResult.OK)
        Assert.Equal("Geladene Einstellungen können nicht überschrieben werden", D.Texte.Last())
        ' The loaded file is left byte for byte unchanged.
        Assert.Equal(Inhalt, File.ReadAllText(Path.Combine(Ordner, "system.atd")))
    End Sub

    <Fact>
    Public Sub EinstellungenLaden_WeistDateiOhneFirstRunAb()
        Oeffne()
        Dim Fremd As String = Path.Combine(Ordner, "fremd.atd")
        File.WriteAllText(Fremd, "[Database]" & vbCrLf & "Server=anders" & vbCrLf)
        ' The file has no Settings FirstRun entry, so it is rejected and its Database values are
        ' not taken over.
        Dim D As Dialoge = Dialoge.Beantworte(Sub() Rufe("Load_InI_Setting", Fremd), DialogResult.OK)
        Assert.Equal({"Sie versuchen eine ungültige SYRINEX-to-DATEV-Einstellungsdatei zu laden!"}, D.Texte)
        Assert.Equal("", Get_InI("Database", "Server"))
    End Sub

    <Fact>
    Public Sub HellUndDunkel_FaerbenDasFensterUm()
        Oeffne()
        ' The connection status colour must survive the theme change.
        Dim Status As Color = F.IconPictureBox1.IconColor
        F.DunkelToolStripMenuItem.PerformClick()
        Assert.Equal(1, ColorModus)
        Assert.Equal({DarkFormColor, DarkTextBackColor, DarkListView1BackColor}, {F.BackColor, F.TextBox1.BackColor, F.ListView1.BackColor})
        Assert.Equal(DarkIconColor, F.IconButton2.IconColor)
        Assert.Equal(Status, F.IconPictureBox1.IconColor)
        F.HellToolStripMenuItem.PerformClick()
        Assert.Equal(0, ColorModus)
        Assert.Equal({LightFormColor, LightTextBackColor, LightListView1BackColor}, {F.BackColor, F.TextBox1.BackColor, F.ListView1.BackColor})
    End Sub

    <Fact>
    Public Sub Infobereich_UndBeenden()
        ' Ohne Fenstermanager (Xvfb) ändert X11 den Fensterzustand nicht: die Handler laufen daher
        ' an einem noch nicht gezeigten Fenster, dessen Zustand Windows Forms selbst führt.
        F = New FrmMain()
        ' The minimise button sets WindowState; the Resize handler then moves the window to the
        ' tray icon and out of the taskbar.
        Rufe("IconButton6_Click", Nothing, EventArgs.Empty)
        Assert.Equal(FormWindowState.Minimized, F.WindowState)
        Rufe("FrmMain_Resize", Nothing, EventArgs.Empty)
        Assert.True(F.NotifyIcon2.Visible)
        Assert.False(F.ShowInTaskbar)
        ' A double click on the tray icon restores the window.
        Rufe("NotifyIcon2_MouseDoubleClick", Nothing, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
        Assert.Equal(FormWindowState.Normal, F.WindowState)
        F.WindowState = FormWindowState.Minimized
        ' The menu item restores the window, and the following Resize hides the tray icon again.
        Rufe("AnzeigenToolStripMenuItem_Click", Nothing, EventArgs.Empty)
        Rufe("FrmMain_Resize", Nothing, EventArgs.Empty)
        Assert.Equal(FormWindowState.Normal, F.WindowState)
        Assert.False(F.NotifyIcon2.Visible)
        Assert.True(F.ShowInTaskbar)
        ' Disposed here because Oeffne replaces F and Dispose only closes the last window.
        F.Dispose()

        Oeffne()
        ' Beenden fragt; Nein lässt das Fenster offen. Während eines Laufs fragt es gar nicht.
        For Each Eintrag As Action In {Sub() F.IconButton7.PerformClick(), Sub() F.BeendenToolStripMenuItem.PerformClick(), Sub() F.BeendenToolStripMenuItem1.PerformClick()}
            ' All three exit paths ask first; No keeps the window open and stores no position.
            Assert.Equal({"Programm beenden?"}, Dialoge.Beantworte(Eintrag, DialogResult.No).Texte)
        Next
        Assert.True(F.Visible)
        Assert.Equal("", Get_InI("FrmMain", "Left"))
        Running = True
        ' While a run is in progress, exiting asks nothing; Running is then cleared so that the
        ' disposal does not see a run.
        Assert.Empty(Dialoge.Beantworte(Sub() F.IconButton7.PerformClick()).Texte)
        Running = False
    End Sub

    <Fact>
    Public Sub Beenden_Ja_MerktFensterlageUndEndetDasProgramm()
        ' Answering Yes ends the whole program, so it runs in its own process and is driven with
        ' real X11 input.
        Using Programm As New ProgrammProzess()
            Programm.KlassischEinrichten()
            Programm.Starte()
            Assert.True(ProgrammProzess.WarteAufFenster("^SYRINEX-to-DATEV \(Trial\)$"), "FrmMain nicht geöffnet")
            Dim Fenster As String = ProgrammProzess.Xdotool("search --onlyvisible --name ""^SYRINEX-to-DATEV \(Trial\)$""").Trim()
            ' Der Knopf "Beenden" (IconButton7) unten rechts im Fenster.
            ProgrammProzess.Xdotool("mousemove --window " & Fenster & " 961 646 click 1")
            Assert.True(ProgrammProzess.WarteAufFenster("^SYRINEX-to-DATEV$", 20), "keine Rückfrage")
            ' Return presses the default button of the question, which is Yes.
            ProgrammProzess.Xdotool("search --onlyvisible --name ^SYRINEX-to-DATEV$ key --window %@ Return")
            Assert.True(Programm.Prozess.WaitForExit(20000), "Programm läuft nach Ja weiter")
            ' On exit the window position and size are written as numbers to the program's
            ' settings file.
            Assert.True(IsNumeric(New INIDatei With {.Pfad = Programm.IniPfad}.WertLesen("FrmMain", "Left", "", 1024)))
            Assert.True(IsNumeric(New INIDatei With {.Pfad = Programm.IniPfad}.WertLesen("FrmMain", "Width", "", 1024)))
        End Using
    End Sub

End Class
