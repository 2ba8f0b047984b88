Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports System.Xml.Linq

''' <summary>
''' Die Export-Aufträge des Reiters Aktionen (Start in beiden Suchvarianten, Test, Timer,
''' Trial-Grenze, Startschalter) gegen die Stand-in-Datenbank, mit echten PDF-Dateien und Ordnern.
''' </summary>
<Collection("Fenster")>
Public Class ExportTests
    Implements IDisposable

    ''' <summary>
    ''' XML namespaces of the three generated document kinds. LINQ to XML lookups must combine them
    ''' with element names, because a bare name finds nothing in a namespaced document.
    ''' </summary>
    Private Shared ReadOnly Ledger As XNamespace = "http://xml.datev.de/bedi/tps/ledger/v050"
    Private Shared ReadOnly Dokument As XNamespace = "http://xml.datev.de/bedi/tps/document/v05.0"
    Private Shared ReadOnly Rechnung As XNamespace = "http://xml.datev.de/bedi/tps/invoice/v050"
    ''' <summary>
    ''' Source, target and filing folders inside the fresh settings folder. Einrichten creates them,
    ''' and mandant 0 points at them.
    ''' </summary>
    Private ReadOnly Quelle As String
    Private ReadOnly Ziel As String
    Private ReadOnly Ablage As String
    Private F As FrmMainMetro

    ''' <summary>
    ''' Mandant 1 als Index 0, mit den Schlüsseln, die Save_Mandant schreibt (alle Belegfilter und der
    ''' Update-Modus an); Belegarten Rechnung und Gutschrift, Suchvariante 0, LedgerImport.
    ''' </summary>
    Public Sub New()
        ' The database is reset before the settings are written, because tests here mark orders
        ' and change tables that later tests expect in their seeded state.
        Dim Ordner As String = Umgebung.NeueEinstellungen()
        Umgebung.DatenbankZuruecksetzen()
        Umgebung.DatenbankEinstellungen()
        Quelle = Path.Combine(Ordner, "quelle")
        Ziel = Path.Combine(Ordner, "ziel")
        Ablage = Path.Combine(Ordner, "ablage")
        Einrichten()
        ' TCount, DemoMode, DemoLimit and Running are module-level state. Both the constructor and
        ' Dispose reset them so a trial or demo test cannot leak into the next.
        TCount = 0
        DemoMode = False
        DemoLimit = 20
        Running = False
        MultiBelegArten = "4,5"
    End Sub

    ''' <summary>
    ''' Shared by the constructor and StarteImProgramm, so the separately started program reads the
    ''' same ini. ImportValue holds the export counter only in Encrypt form, starting at "0".
    ''' </summary>
    Private Sub Einrichten()
        For Each O In {Quelle, Ziel, Ablage}
            Directory.CreateDirectory(O)
        Next
        Write_INI("Settings", "PingAdresse", "127.0.0.1")
        Write_INI("Settings", "FirstRun", "01.12.2026")
        Write_INI("Settings", "Variante", "0")
        Write_INI("Settings", "Datev-Variante", "0")
        Write_INI("Settings", "Belegart", "4")
        Write_INI("Settings", "MultiBelegArten", "4,5")
        Write_INI("Settings", "ImportValue", Encrypt("0"))
        Mandant(0, "1", Quelle, Ziel)
    End Sub

    ''' <summary>
    ''' Writes one mandant section. Update goes to CheckBox5, and the filing mode goes to Ablage.
    ''' Each key is taken before the first "=" and the value after it, so values containing "="
    ''' survive.
    ''' </summary>
    Private Sub Mandant(Index As Integer, ID As String, Q As String, Z As String, Optional Ablageart As String = "0", Optional Update As String = "1")
        Dim S As String = "MandantSettings" & Index
        For Each Wert In {"MandantID=" & ID, "Source=" & Q, "Target=" & Z, "Beraternummer=12345", "Client=678", "Clientname=Mandant " & ID,
                          "MandantName=Mandant " & ID, "CheckBox1=1", "CheckBox2=1", "CheckBox3=1", "CheckBox4=1", "CheckBox5=" & Update,
                          "AblageOrdner=" & Ablage, "Ablage=" & Ablageart}
            Write_INI(S, Wert.Split("="c)(0), Wert.Substring(Wert.IndexOf("="c) + 1))
        Next
    End Sub

    ''' <summary>
    ''' Database reset after every test too, since exports mark orders and some tests edit tables
    ''' directly.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If F IsNot Nothing Then F.Dispose()
        Running = False
        DemoMode = False
        DemoLimit = 20
        TCount = 0
        Umgebung.DatenbankZuruecksetzen()
    End Sub

    ''' <summary>Eine kleine gültige PDF-Datei (eine leere Seite) mit Querverweistabelle.</summary>
    Public Shared Sub SchreibePdf(Datei As String)
        ' Each xref entry records the byte offset of its object, which is the text length just
        ' before the object is appended. ASCII makes characters equal bytes. Object 1 starts at 9,
        ' after "%PDF-1.4" and a line feed, so its entry reads 0000000009 00000 n. startxref
        ' points at the xref table.
        Dim Objekte As String() = {"<</Type/Catalog/Pages 2 0 R>>", "<</Type/Pages/Kids[3 0 R]/Count 1>>", "<</Type/Page/Parent 2 0 R/MediaBox[0 0 200 200]>>"}
        Dim Text As New StringBuilder("%PDF-1.4" & vbLf)
        Dim Xref As New StringBuilder("xref" & vbLf & "0 4" & vbLf & "0000000000 65535 f " & vbLf)
        For i = 0 To 2
            Xref.Append(Text.Length.ToString("0000000000") & " 00000 n " & vbLf)
            Text.Append((i + 1) & " 0 obj" & Objekte(i) & "endobj" & vbLf)
        Next
        Dim Start As Integer = Text.Length
        Text.Append(Xref).Append("trailer<</Size 4/Root 1 0 R>>" & vbLf & "startxref" & vbLf & Start & vbLf & "%%EOF" & vbLf)
        File.WriteAllText(Datei, Text.ToString(), Encoding.ASCII)
    End Sub

    ''' <summary>
    ''' A name may contain subfolders, as in "a/b/Rechnung240006". The folder is created first, then
    ''' the file is written with .pdf appended.
    ''' </summary>
    Private Sub Pdfs(Ordner As String, ParamArray Namen As String())
        For Each N In Namen
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Ordner, N)))
            SchreibePdf(Path.Combine(Ordner, N & ".pdf"))
        Next
    End Sub

    ''' <summary>
    ''' Valid database and mandant settings are in place, so the window is expected to open on the
    ''' Aktionen tab.
    ''' </summary>
    Private Sub Oeffne()
        F = New FrmMainMetro
        Dialoge.Beantworte(Sub() F.Show())
        Assert.Equal("Aktionen", F.MetroTabControl1.SelectedTab.Text)
    End Sub

    ''' <summary>
    ''' Invokes a non-public instance method of the window by name, used for StartmyTimer and
    ''' Timer1_Tick.
    ''' </summary>
    Private Function Rufe(Name As String, ParamArray Werte As Object()) As Object
        Return GetType(FrmMainMetro).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F, Werte)
    End Function

    ''' <summary>Start drücken und "Soll die Syncronisation beginnen?" mit Ja beantworten.</summary>
    Private Sub Starte()
        ' Exactly one confirmation must appear, and Yes starts the run.
        Dim D = Dialoge.Beantworte(Sub() F.Button3.PerformClick(), DialogResult.Yes)
        Assert.Equal({"Soll die Syncronisation beginnen?"}, D.Texte)
    End Sub

    Private Function Dateien(Optional Ordner As String = Nothing) As String()
        ' Bare file names, sorted so the asserts do not depend on directory order.
        Return Directory.GetFiles(If(Ordner, Ziel)).Select(Function(d) Path.GetFileName(d)).OrderBy(Function(n) n).ToArray()
    End Function

    ''' <summary>Einträge des ZIPs zum PDF-Namen im Zielordner: Name → Inhalt.</summary>
    Private Function Inhalt(Name As String, Optional Ordner As String = Nothing) As Dictionary(Of String, Byte())
        ' Opens the ZIP with Ionic.Zip and extracts every entry into memory, keyed by the entry
        ' name.
        Dim Ergebnis As New Dictionary(Of String, Byte())
        Using Z As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(Path.Combine(If(Ordner, Ziel), Name & ".zip"))
            For Each E In Z.Entries
                Using S As New MemoryStream()
                    E.Extract(S)
                    Ergebnis(E.FileName) = S.ToArray()
                End Using
            Next
        End Using
        Return Ergebnis
    End Function

    Private Shared Function Xml(Daten As Byte()) As XDocument
        Using S As New MemoryStream(Daten)
            Return XDocument.Load(S)
        End Using
    End Function

    Private Function Zeilen() As String()
        ' Texts of the result list, in the order the list shows them.
        Return F.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    Private Shared Function Werte(Doc As XDocument, Name As XName) As String
        ' All values of the named element joined with commas, in document order.
        Return String.Join(",", Doc.Descendants(Name).Select(Function(e) e.Value))
    End Function

    ' ---- Job 1: Start, Variante 0 (Datenbank durchsuchen) ----

    <Fact>
    Public Sub Start_Datenbank_SchreibtJeAuftragZipMitPdfUndXml_MarkiertUndZaehlt()
        ' Rechnung240004 gets no ZIP: order 1004 is excluded by the Storniert filter, as the
        ' CheckBox3 case in DatenbankTests shows. Order 1006 is excluded as already marked.
        Pdfs(Quelle, "Rechnung240001", "Rechnung240002", "Gutschrift240003", "Rechnung240004")
        Oeffne()
        Starte()
        Assert.Equal({"Gutschrift240003.zip", "Rechnung240001.zip", "Rechnung240002.zip"}, Dateien())
        Dim Z = Inhalt("Rechnung240001")
        Assert.Equal({"Rechnung240001.pdf", "Rechnung240001.xml", "document.xml"}, Z.Keys.OrderBy(Function(x) x, StringComparer.Ordinal))
        Assert.Equal(File.ReadAllBytes(Path.Combine(Quelle, "Rechnung240001.pdf")), Z("Rechnung240001.pdf"))
        ' document.xml: Mandant-Daten, Verweis auf XML und PDF, Ablage nach Vorgangsmonat.
        Dim D = Xml(Z("document.xml"))
        ' The three mandant values come from the settings written by Mandant.
        Assert.Equal("12345|678|Mandant 1", String.Join("|", {"consultantNumber", "clientNumber", "clientName"}.Select(Function(n) D.Descendants(Dokument + n).Single().Value)))
        Assert.Equal("Rechnung240001.xml", D.Descendants(Dokument + "extension").First().Attribute("datafile").Value)
        Assert.Equal("Rechnung240001.pdf", D.Descendants(Dokument + "extension").Last().Attribute("name").Value)
        Assert.Equal("Buchführung,Rechnungsausgang,2024-03", String.Join(",", D.Descendants(Dokument + "level").Select(Function(v) v.Attribute("name").Value)))
        ' Auftrag 1001 (netto zzgl. MwSt, 2024): je Steuerschlüssel der Bruttobetrag, Porto (Versand_MWST=1) im 19-%-Satz,
        ' Rabatt (Art 6) abgezogen, Art 7 und 13 ausgelassen.
        Dim L = Xml(Z("Rechnung240001.xml"))
        Dim K = L.Descendants(Ledger + "consolidate").Single()
        ' 71.91 is the sum of the three ledger amounts below: 21.03 + 31.89 + 19.00.
        Assert.Equal("71.91|2024-03-05|240001|EUR", String.Join("|", {"consolidatedAmount", "consolidatedDate", "consolidatedInvoiceId", "consolidatedCurrencyCode"}.Select(Function(a) K.Attribute(a).Value)))
        Assert.Equal("Bürotechnik Müller GmbH", L.Root.Attribute("generator_info").Value)
        ' The 7 % amount is order 1001's net 29.80 for that key times 1.07, which gives 31.89. The
        ' zero-rate key keeps its 19.00.
        Assert.Equal("21.03,31.89,19.00", Werte(L, Ledger + "amount"))
        Assert.Equal("19.00,7.00,0.00", Werte(L, Ledger + "tax"))
        Dim Eintrag = L.Descendants(Ledger + "accountsReceivableLedger").First()
        Assert.Equal("2024-03-05|240001|zuzügl. MwSt|10001|DE811234567|2024-04-04|2024-03-04|Kanzlei Weiß und Partner|Köln",
                     String.Join("|", {"date", "invoiceId", "bookingText", "partyId", "vatId", "dueDate", "deliveryDate", "customerName", "customerCity"}.Select(Function(n) Eintrag.Element(Ledger + n).Value)))
        ' Auftrag 1002 (brutto, Datum im Fenster der gesenkten Sätze): Verpackung im Satz 16 %, Kunde über Sammelkonto.
        L = Xml(Inhalt("Rechnung240002")("Rechnung240002.xml"))
        ' For a gross order, 26.75 equals the position sum for that key unchanged.
        Assert.Equal("20.35,26.75", Werte(L, Ledger + "amount"))
        Assert.Equal("16.00,5.00", Werte(L, Ledger + "tax"))
        Assert.Equal("10000,10000", Werte(L, Ledger + "partyId"))
        Assert.Equal({"Gutschrift240003.pdf für Auftrag Nr: 1003 DATEI verarbeitet", "Rechnung240002.pdf für Auftrag Nr: 1002 DATEI verarbeitet", "Rechnung240001.pdf für Auftrag Nr: 1001 DATEI verarbeitet"}, Zeilen())
        ' All three ZIPs count. ImportValue decrypts to 3, and the registry ImportCode holds the
        ' same encrypted text as the ini.
        Assert.Equal("3", F.ToolStripUpdate.Text)
        Assert.Equal("3", F.ToolStripGesamt.Text)
        Assert.Equal("3", Decrypt(Get_InI("Settings", "ImportValue")))
        Assert.Equal(Get_InI("Settings", "ImportValue"), ReadRegistryValue("ImportCode"))
        ' Orders 1001 to 1003 are now marked alongside the seeded 1006.
        Assert.Equal("1001,1002,1003,1006", DatenbankAbfrage("SELECT GROUP_CONCAT(Auftrag ORDER BY Auftrag) FROM auftrag WHERE Fibu_Forderung=1"))
        ' Ablage 0 lässt die PDF liegen.
        Assert.Equal(4, Directory.GetFiles(Quelle).Length)
    End Sub

    <Fact>
    Public Sub Start_Zweimal_MeldetVorhandeneZipsUndFehlendePdf_OhneDoppeltZuSchreiben()
        ' CheckBox5 off leaves orders unmarked, so the second run selects the same orders again.
        Mandant(0, "1", Quelle, Ziel, Update:="0")
        Pdfs(Quelle, "Rechnung240001", "Gutschrift240003")
        Oeffne()
        Starte()
        Assert.Equal({"Gutschrift240003.zip", "Rechnung240001.zip"}, Dateien())
        Assert.Contains("Rechnung240002.pdf für Auftrag Nr: 1002 ERROR: passende PDF nicht gefunden", Zeilen())
        ' Snapshot of the ZIP bytes, to prove the second run does not rewrite an existing ZIP.
        Dim Vorher = File.ReadAllBytes(Path.Combine(Ziel, "Rechnung240001.zip"))
        Starte()
        Assert.Equal({"Gutschrift240003.pdf für Auftrag Nr: 1003 ERROR: ZipFile bereits erstellt", "Rechnung240002.pdf für Auftrag Nr: 1002 ERROR: passende PDF nicht gefunden", "Rechnung240001.pdf für Auftrag Nr: 1001 ERROR: ZipFile bereits erstellt"}, Zeilen())
        Assert.Equal({"Gutschrift240003.zip", "Rechnung240001.zip"}, Dateien())
        Assert.Equal(Vorher, File.ReadAllBytes(Path.Combine(Ziel, "Rechnung240001.zip")))
        ' Nothing new was zipped, so the run count is 0 and the stored counter stays at 2.
        Assert.Equal("0", F.ToolStripUpdate.Text)
        Assert.Equal("2", Decrypt(Get_InI("Settings", "ImportValue")))
        Assert.Equal("1006", DatenbankAbfrage("SELECT GROUP_CONCAT(Auftrag) FROM auftrag WHERE Fibu_Forderung=1"))
    End Sub

    ' ---- Job 2: Start, Variante 1 (Quell Verzeichnisse durchsuchen) ----

    <Fact>
    Public Sub Start_Verzeichnisse_VerarbeitetAllePdfsAuchInUnterordnern()
        ' A second mandant at index 1 with its own folders, so Variante 1 is shown to walk every
        ' mandant.
        Dim Q2 = Path.Combine(Path.GetDirectoryName(Quelle), "quelle2"), Z2 = Path.Combine(Path.GetDirectoryName(Quelle), "ziel2")
        Directory.CreateDirectory(Z2)
        Mandant(1, "2", Q2, Z2)
        Write_INI("Settings", "Variante", "1")
        ' PDFs in nested subfolders are found, and Rechnung999999 has no matching order.
        Pdfs(Quelle, "Rechnung240001", "a/Rechnung240002", "a/b/Rechnung240006", "Rechnung999999")
        Pdfs(Q2, "RE-2024-0101", "RE-2024-0102")
        Oeffne()
        Starte()
        ' Ohne Belegfilter in Variante 1: auch 1006 (schon übertragen) wird verarbeitet.
        Assert.Equal({"Rechnung240001.zip", "Rechnung240002.zip", "Rechnung240006.zip"}, Dateien())
        Assert.Equal({"RE-2024-0101.zip", "RE-2024-0102.zip"}, Dateien(Z2))
        Assert.Equal({"RE-2024-0102.pdf", "RE-2024-0102.xml", "document.xml"}, Inhalt("RE-2024-0102", Z2).Keys.OrderBy(Function(x) x, StringComparer.Ordinal))
        Assert.Equal("Mandant 2", Xml(Inhalt("RE-2024-0102", Z2)("document.xml")).Descendants(Dokument + "clientName").Single().Value)
        ' The program joins folder and file name with a backslash. On a slash-separated system the
        ' expected path therefore ends in quelle\ followed by the file name.
        Assert.Equal({Path.Combine(Quelle, "Rechnung999999.pdf").Replace("/quelle/", "/quelle\") & " -- ERROR: Kein passender Datensatz zur Datei gefunden"}, Zeilen())
        ' Auftrag 2002 ist steuerfrei (Steuer 3): der Buchungssatz nennt den Satz 0.
        Assert.Equal("370.70|0.00", Werte(Xml(Inhalt("RE-2024-0102", Z2)("RE-2024-0102.xml")), Ledger + "amount") & "|" & Werte(Xml(Inhalt("RE-2024-0102", Z2)("RE-2024-0102.xml")), Ledger + "tax"))
        ' Five is three ZIPs for mandant 1 plus two for mandant 2.
        Assert.Equal("5", F.ToolStripUpdate.Text)
        Assert.Equal("5", F.ToolStripGesamt.Text)
        Assert.Equal("5", Decrypt(ReadRegistryValue("ImportCode")))
        Assert.Equal("1001,1002,1006,2001,2002", DatenbankAbfrage("SELECT GROUP_CONCAT(Auftrag ORDER BY Auftrag) FROM auftrag WHERE Fibu_Forderung=1"))
    End Sub

    ' ---- Job 3: Trial-Grenze ----

    <Fact>
    Public Sub TrialGrenze_StopptBeiTrialMaxUndSperrtStart_AuchBeimNaechstenOeffnen()
        Pdfs(Quelle, "Rechnung240001", "Rechnung240002", "Gutschrift240003")
        ' Leaves room for exactly one export. Only the first processed PDF, Gutschrift240003, is
        ' zipped before the limit stops the run.
        TCount = TrialMax - 1
        Oeffne()
        Assert.True(F.Button3.Enabled)
        Starte()
        Assert.Equal({"Gutschrift240003.zip"}, Dateien())
        Assert.Equal(CLng(TrialMax), TCount)
        Assert.Equal(CStr(TrialMax), Decrypt(Get_InI("Settings", "ImportValue")))
        ' At TrialMax the Start button is disabled, and it stays disabled after reopening because
        ' the counter is read back from storage.
        Assert.False(F.Button3.Enabled)
        F.Dispose()
        Oeffne()
        Assert.False(F.Button3.Enabled)
        ' A click on the disabled button raises no confirmation at all.
        Assert.Empty(Dialoge.Beantworte(Sub() F.Button3.PerformClick(), DialogResult.Yes).Texte)
    End Sub

    ' ---- Job 4: Test ----

    <Fact>
    Public Sub Test_SchreibtTestXmlBisDemoLimit_StopBeendetFrueh()
        ' DemoLimit 2 caps the Test run at two XML files.
        DemoLimit = 2
        Oeffne()
        ' Yes answers the confirmation; OK closes the summary that follows the run.
        Dim D = Dialoge.Beantworte(Sub() F.Button8.PerformClick(), DialogResult.Yes, DialogResult.OK)
        Assert.Equal({"Sollen Strukturierte Auftrags-Daten (.xml) im Zielverzeichnis erstellt werden?", "2 Test XML-Dateien erzeugt"}, D.Texte)
        ' Test files get an RE_ prefix and contain only orders 1002 and 1003.
        Assert.Equal({"RE_240002.xml", "RE_240003.xml"}, Dateien())
        Assert.Equal({"240003.xml für Auftrag Nr: 1003 erstellt ", "240002.xml für Auftrag Nr: 1002 erstellt "}, Zeilen())
        ' 47.10 is 20.35 + 26.75, the two ledger amounts of order 1002.
        Assert.Equal("47.10", Xml(File.ReadAllBytes(Path.Combine(Ziel, "RE_240002.xml"))).Descendants(Ledger + "consolidate").Single().Attribute("consolidatedAmount").Value)
        Assert.Equal("Test", F.Button8.Text)
        ' Stop während des Laufs (der Benutzer klickt nach der ersten Datei).
        Array.ForEach(Directory.GetFiles(Ziel), AddressOf File.Delete)
        DemoLimit = 20
        ' Clicking Test again once the counter shows 1 stops the run after the first file. The
        ' handler stays attached to the window after this test.
        AddHandler F.ToolStripUpdate.TextChanged, Sub() If F.ToolStripUpdate.Text = "1" Then F.Button8.PerformClick()
        D = Dialoge.Beantworte(Sub() F.Button8.PerformClick(), DialogResult.Yes, DialogResult.OK)
        Assert.Equal("1 Test XML-Dateien erzeugt", D.Texte.Last())
        Assert.Equal({"RE_240003.xml"}, Dateien())
    End Sub

    ' ---- Job 5: Timer (hinter der Lizenzsperre: in Trial ist MetroToggle3 gesperrt) ----

    <Fact>
    Public Sub Timer_ZaehltIntervallHerunterUndStartetDannDenAbgleich()
        ' MetroToggle3 is locked in trial, so the timer is started through StartmyTimer by
        ' reflection instead.
        Pdfs(Quelle, "Rechnung240001")
        Oeffne()
        Assert.False(F.MetroToggle3.Enabled)
        MyInterVal = 1
        Rufe("StartmyTimer", True)
        Assert.True(F.Timer1.Enabled)
        Assert.False(F.Button3.Enabled)
        ' MyInterVal 1 shows as 01:00, and each tick takes one second off the countdown.
        Assert.Equal("01:00", F.Label21.Text)
        Dim Tick = Sub(n As Integer)
                       For i = 1 To n
                           Rufe("Timer1_Tick", F.Timer1, EventArgs.Empty)
                       Next
                   End Sub
        Tick(1)
        Assert.Equal("00:59", F.Label21.Text)
        ' 1 + 58 ticks reach 00:01 with nothing exported. The 60th tick runs the export and
        ' restarts the countdown at 01:00.
        Tick(58)
        Assert.Equal("00:01", F.Label21.Text)
        Assert.Empty(Dateien())
        Tick(1)
        Assert.Equal({"Rechnung240001.zip"}, Dateien())
        Assert.Equal("1", Decrypt(Get_InI("Settings", "ImportValue")))
        Assert.Equal("01:00", F.Label21.Text)
        Assert.True(F.Timer1.Enabled)
        ' False stops the timer and enables Start again.
        Rufe("StartmyTimer", False)
        Assert.False(F.Timer1.Enabled)
        Assert.True(F.Button3.Enabled)
    End Sub

    ' ---- Job 6: Startschalter /testmode und /limit=N ----

    <Fact>
    Public Sub DemoModus_PraefixUndDemoLimit_OhneZaehlerUndOhneMarkierung()
        ' The demo run prefixes every ZIP entry with Demo_ and stops after DemoLimit ZIPs.
        Pdfs(Quelle, "Rechnung240001", "Rechnung240002", "Gutschrift240003")
        DemoMode = True
        DemoLimit = 2
        Oeffne()
        Starte()
        Assert.Equal({"Gutschrift240003.zip", "Rechnung240002.zip"}, Dateien())
        Dim Z = Inhalt("Rechnung240002")
        Assert.Equal({"Demo_Rechnung240002.pdf", "Demo_Rechnung240002.xml", "Demo_document.xml"}, Z.Keys.OrderBy(Function(x) x, StringComparer.Ordinal))
        Assert.Equal("47.10", Xml(Z("Demo_Rechnung240002.xml")).Descendants(Ledger + "consolidate").Single().Attribute("consolidatedAmount").Value)
        ' Demo runs leave the counters at 0 and mark no order; only 1006 stays marked.
        Assert.Equal("0", F.ToolStripGesamt.Text)
        Assert.Equal("0", Decrypt(Get_InI("Settings", "ImportValue")))
        Assert.Equal("1006", DatenbankAbfrage("SELECT GROUP_CONCAT(Auftrag) FROM auftrag WHERE Fibu_Forderung=1"))
    End Sub

    ''' <summary>Richtet das Programm in Programm.Home ein (Ini wie oben) und klickt nach dem Start auf Start und Ja.</summary>
    Private Sub StarteImProgramm(Programm As ProgrammProzess, ParamArray Schalter As String())
        ' Only the first call for a program home writes its ini. IniFileName is pointed there, so
        ' the tests' own Get_InI calls read the program's file, and a restart keeps the edited
        ' counter.
        If Not File.Exists(Programm.IniPfad) Then
            Directory.CreateDirectory(Path.GetDirectoryName(Programm.IniPfad))
            IniFileName = Programm.IniPfad
            Umgebung.DatenbankEinstellungen()
            Einrichten()
        End If
        Programm.Starte(Schalter)
        ' Waits for the main window, then pauses so Load can finish before the click.
        Assert.True(ProgrammProzess.WarteAufFenster("(Trial)"), "Hauptfenster nicht geöffnet")
        Thread.Sleep(2000)
        ' Der Start-Knopf auf dem Reiter Aktionen (das Fenster öffnet dort, 800x600 mittig).
        ProgrammProzess.Xdotool("search --onlyvisible --name ""(Trial)"" mousemove --window %1 95 505 click 1")
        Assert.True(ProgrammProzess.WarteAufFenster("^SYRINEX-to-DATEV$", 20), "keine Rückfrage")
        ProgrammProzess.Xdotool("search --onlyvisible --name ^SYRINEX-to-DATEV$ key --window %@ Return")
    End Sub

    ''' <summary>
    ''' Polls up to 60 times at 500 ms, about 30 seconds, and returns False if the condition never
    ''' holds.
    ''' </summary>
    Private Shared Function Warte(Bedingung As Func(Of Boolean)) As Boolean
        For i = 1 To 60
            If Bedingung() Then Return True
            Thread.Sleep(500)
        Next
        Return False
    End Function

    <Fact>
    Public Sub Startschalter_TestmodeUndLimit_WirkenBeimStartImProgramm()
        Pdfs(Quelle, "Rechnung240001", "Rechnung240002", "Gutschrift240003")
        Using Programm As New ProgrammProzess()
            ' /testmode acts like DemoMode and /limit=1 like DemoLimit 1: one Demo_ ZIP and no
            ' counter change.
            StarteImProgramm(Programm, "/testmode", "/limit=1")
            Assert.True(Warte(Function() Dateien().Length > 0), "kein ZIP")
            ' Extra wait after the first ZIP, so a second ZIP that the limit should prevent would
            ' have time to appear.
            Thread.Sleep(3000)
            Assert.Equal({"Gutschrift240003.zip"}, Dateien())
            Assert.Contains("Demo_document.xml", Inhalt("Gutschrift240003").Keys)
            Assert.Equal("0", Decrypt(Get_InI("Settings", "ImportValue")))
        End Using
    End Sub

    <Fact>
    Public Sub Zaehler_UeberstehtNeustart_DieTrialGrenzeGiltWeiter()
        Pdfs(Quelle, "Rechnung240001", "Rechnung240002", "Gutschrift240003")
        Using Programm As New ProgrammProzess()
            StarteImProgramm(Programm)
            ' The first run exports three PDFs, so the stored counter must reach 3.
            Assert.True(Warte(Function() Decrypt(Get_InI("Settings", "ImportValue")) = "3"), "Zähler nicht gespeichert")
            Programm.Dispose()
            ' Zähler in Ini und Registry auf TrialMax - 1, wie WriteTCounter ihn ablegt; ZIPs weg.
            Write_INI("Settings", "ImportValue", Encrypt(CStr(TrialMax - 1)))
            ' The counter is kept both in the ini and in the values.xml registry file under the
            ' program home. Both are set to TrialMax - 1 so the restarted program reads the same
            ' value from either.
            Dim Registry = Directory.GetFiles(Path.Combine(Programm.Home, ".mono", "registry"), "values.xml", SearchOption.AllDirectories).Single()
            Dim Werte = XDocument.Load(Registry)
            Werte.Root.Elements("value").Single(Function(v) v.Attribute("name").Value = "ImportCode").Value = Encrypt(CStr(TrialMax - 1))
            Werte.Save(Registry)
            Array.ForEach(Directory.GetFiles(Ziel), AddressOf File.Delete)
            ' Unmarking and deleting the ZIPs gives the second run work to do, so the limit can be
            ' seen to cut it after one ZIP.
            DatenbankAbfrage("UPDATE auftrag SET Fibu_Forderung=0 WHERE Auftrag IN (1001,1002,1003)")
            StarteImProgramm(Programm)
            Assert.True(Warte(Function() Decrypt(Get_InI("Settings", "ImportValue")) = CStr(TrialMax)), "Zähler nicht fortgeschrieben")
            Assert.Equal({"Gutschrift240003.zip"}, Dateien())
            Assert.Equal(Get_InI("Settings", "ImportValue"), Programm.RegistryWert("ImportCode"))
        End Using
    End Sub

    ' ---- Regeln ----

    <Fact>
    Public Sub Ablage_LoeschenKopierenVerschieben_ErstNachDemZip()
        ' The window is not shown; Run_SYRINEX_Datensatz is called directly for one order at a
        ' time.
        F = New FrmMainMetro
        ' An existing file in the filing folder, to show that mode 2 does not overwrite it.
        File.WriteAllText(Path.Combine(Ablage, "A2b.pdf"), "alt")
        ' Each case is "mode:name", and every case exports order 1001 under a new PDF name.
        For Each Fall In {"1:A1", "2:A2", "2:A2b", "3:A3"}
            Dim Art = Fall.Split(":"c)(0), Name = Fall.Split(":"c)(1)
            Write_INI("MandantSettings0", "Ablage", Art)
            Pdfs(Quelle, Name)
            ' Der Pfad wie Verarbeite_SYRINEX_Datenbank ihn bildet (Ordner & "\" & Name).
            Assert.Equal("DATEI verarbeitet", F.Run_SYRINEX_Datensatz(0, "1001", AddBackslash(Quelle, "\") & Name & ".pdf", 1, Ziel, False))
        Next
        Assert.Equal({"A1.zip", "A2.zip", "A2b.zip", "A3.zip"}, Dateien())
        ' 1 löscht, 2 kopiert (eine vorhandene Datei bleibt), 3 kopiert und löscht.
        Assert.Equal({"A2.pdf", "A2b.pdf"}, Dateien(Quelle))
        Assert.Equal({"A2.pdf", "A2b.pdf", "A3.pdf"}, Dateien(Ablage))
        Assert.Equal("alt", File.ReadAllText(Path.Combine(Ablage, "A2b.pdf")))
        ' A3 has left the source folder. Every generated PDF has identical bytes, so A2 serves as
        ' the reference.
        Assert.Equal(File.ReadAllBytes(Path.Combine(Quelle, "A2.pdf")), File.ReadAllBytes(Path.Combine(Ablage, "A3.pdf")))
        ' 3 ohne Ablageordner: nichts kopiert, also bleibt die PDF liegen.
        Write_INI("MandantSettings0", "AblageOrdner", Path.Combine(Ablage, "fehlt"))
        Pdfs(Quelle, "A4")
        Assert.Equal("DATEI verarbeitet", F.Run_SYRINEX_Datensatz(0, "1001", AddBackslash(Quelle, "\") & "A4.pdf", 1, Ziel, False))
        Assert.Equal({"A2.pdf", "A2b.pdf", "A4.pdf"}, Dateien(Quelle))
        ' Ohne ZIP (PDF fehlt) wird nichts abgelegt.
        Assert.Equal("ERROR: passende PDF nicht gefunden", F.Run_SYRINEX_Datensatz(0, "1001", Path.Combine(Quelle, "A9.pdf"), 1, Ziel, True))
        ' Order 1001 stays unmarked after all these calls; only the seeded 1006 is marked.
        Assert.Equal("1006", DatenbankAbfrage("SELECT GROUP_CONCAT(Auftrag) FROM auftrag WHERE Fibu_Forderung=1"))
    End Sub

    <Fact>
    Public Sub Invoice_DatevVarianteEins_RechnungMitPostenZuschlaegenUndSteuerzeilen()
        ' Datev-Variante 1 produces an Invoice document instead of a ledger for mandant 2.
        Write_INI("Settings", "Datev-Variante", "1")
        Mandant(1, "2", Quelle, Ziel)
        Write_SYRINEX_Setting_To_INI("2", 1)
        F = New FrmMainMetro
        Pdfs(Quelle, "RE-2024-0101")
        ' Mandant index 1 with order 2001.
        Assert.Equal("DATEI verarbeitet", F.Run_SYRINEX_Datensatz(1, "2001", Path.Combine(Quelle, "RE-2024-0101.pdf"), 2, Ziel, False))
        Dim Z = Inhalt("RE-2024-0101")
        Assert.Equal({"RE-2024-0101.pdf", "RE-2024-0101.xml", "document.xml"}, Z.Keys.OrderBy(Function(x) x, StringComparer.Ordinal))
        Dim D = Xml(Z("document.xml")).Descendants(Dokument + "extension").Single()
        Assert.Equal("Invoice|RE-2024-0101.xml", D.Attribute(XName.Get("type", "http://www.w3.org/2001/XMLSchema-instance")).Value & "|" & D.Attribute("datafile").Value)
        Dim R = Xml(Z("RE-2024-0101.xml"))
        Dim Info = R.Descendants(Rechnung + "invoice_info").Single()
        Assert.Equal("2024-05-10|2024-05-08|RE-2024-0101", Info.Attribute("invoice_date").Value & "|" & Info.Attribute("delivery_date").Value & "|" & Info.Attribute("invoice_id").Value)
        Assert.Equal("Café Zuckerhut OHG|10003", String.Join("|", R.Descendants(Rechnung + "address").First().Attributes().Where(Function(a) a.Name = "name" Or a.Name = "party_id").Select(Function(a) a.Value)))
        ' Each item is rendered as "description=rate/gross amount".
        Dim Posten = R.Descendants(Rechnung + "invoice_item_list").Select(Function(p) p.Attribute("description_short").Value & "=" & p.Element(Rechnung + "price_line_amount").Attribute("tax").Value & "/" & p.Element(Rechnung + "price_line_amount").Attribute("gross_price_line_amount").Value)
        ' Zuschläge (Porto, Verpackung, Eilzuschlag) mit Versand_MWST=2 im 7-%-Satz.
        Assert.Equal({"Kaffeebohnen 1 kg=7.00/86.67", "Kugelschreiber blau=19.00/71.40", "Briefmarken 0,95 €=0.00/9.50", "Nachlass Großabnehmer=19.00/5.95", "Porto=7.00/6.37", "Verpackung=7.00/1.07", "Eilzuschlag=7.00/10.70"}, Posten)
        Dim Summe = R.Descendants(Rechnung + "total_amount").Single()
        ' Net 162.45 = 9.50 + 97.95 + 55.00. Adding 6.86 and 10.45 tax gives 179.76, the same as
        ' the item grosses with the discount 5.95 subtracted instead of added.
        Assert.Equal("179.76|162.45", Summe.Attribute("total_gross_amount_excluding_third-party_collection").Value & "|" & Summe.Attribute("net_total_amount").Value)
        Dim Steuerzeilen = Function(Doc As XDocument) Doc.Descendants(Rechnung + "tax_line").Select(Function(t) t.Attribute("tax").Value & ":" & t.Attribute("net_price_line_amount").Value & ":" & t.Attribute("tax_amount").Value)
        ' The 7 % net 97.95 is 81.00 of goods plus the surcharges 5.95, 1.00 and 10.00. The 19 %
        ' net 55.00 is 60.00 less the 5.00 discount, and 55.00 × 0.19 = 10.45.
        Assert.Equal({"0.00:9.50:0.00", "7.00:97.95:6.86", "19.00:55.00:10.45"}, Steuerzeilen(R))
        ' Auftrag 2002 (Steuer 3, innerhalb EU steuerfrei): die Steuerzeile nennt den Satz 0.
        Pdfs(Quelle, "RE-2024-0102")
        Assert.Equal("DATEI verarbeitet", F.Run_SYRINEX_Datensatz(1, "2002", Path.Combine(Quelle, "RE-2024-0102.pdf"), 2, Ziel, False))
        Assert.Equal({"0.00:370.70:0.00"}, Steuerzeilen(Xml(Inhalt("RE-2024-0102")("RE-2024-0102.xml"))))
        ' Scheitert eine Position (Steuerschlüssel 4 gibt es nicht), ist die Rechnung unvollständig: kein ZIP.
        DatenbankAbfrage("UPDATE artikel SET Umsatzsteuer = 4 WHERE Artikel = 1")
        Pdfs(Quelle, "RE-2024-0101b")
        Assert.Equal("ERROR: Temporäre Dateien können nicht erstellt werden", F.Run_SYRINEX_Datensatz(1, "2001", Path.Combine(Quelle, "RE-2024-0101b.pdf"), 2, Ziel, False))
        Assert.False(File.Exists(Path.Combine(Ziel, "RE-2024-0101b.zip")))
    End Sub

    <Fact>
    Public Sub Generate_FileName_FuelltBezeichnungUndVorgangsnummer()
        ' A minimal row with only the two fields the pattern needs.
        Dim Zeile = Function(Art As Integer) New Dictionary(Of String, Object) From {{"Art", Art}, {"Vorgangsnummer", "240001"}}
        Assert.Equal("Rechnung240001.pdf", Generate_FileName("{Tbl_AuftragArt.Bezeichnung}{TBL_Auftrag.Vorgangsnummer}", Zeile(4)))
        Assert.Equal("Gutschrift_240001.pdf", Generate_FileName("{Tbl_AuftragArt.Bezeichnung}_{TBL_Auftrag.Vorgangsnummer}", Zeile(5)))
        ' Art 9 has no name, so its placeholder becomes empty and the result keeps only the
        ' separator and the number.
        Assert.Equal("_240001.pdf", Generate_FileName("{Tbl_AuftragArt.Bezeichnung}_{TBL_Auftrag.Vorgangsnummer}", Zeile(9)))
        ' Placeholder matching is case-sensitive: a lowercase placeholder stays in the name
        ' literally.
        Assert.Equal("{tbl_auftrag.vorgangsnummer}.pdf", Generate_FileName("{tbl_auftrag.vorgangsnummer}", Zeile(4)))
    End Sub

    <Fact>
    Public Sub Positionen_JeArtAddiertAbgezogenOderAusgelassen()
        ' 1001: Art 0 addiert, Art 6 zieht ab, Art 7 (ohne Artikel) und 13 fehlen; 1002: Art 2 und 10; 2001: Art 11 zieht ab.
        Assert.Equal({12.77, 29.8, 19.0}, Positionen("1001"))
        Assert.Equal({17.85, 26.75, 0.0}, Positionen("1002"))
        Assert.Equal({55.0, 81.0, 9.5}, Positionen("2001"))
        ' Eine unbekannte Art (hier 4) addiert, Art 7 mit Artikel fehlt, eine Position ohne Menge ebenso.
        DatenbankAbfrage("INSERT INTO positionen VALUES (2003, 2, 4, 1, 'Art 4', 2, 1.50), (2003, 3, 7, 1, 'Art 7', 1, 9.00), (2003, 4, 0, 1, 'ohne Menge', NULL, 9.00)")
        Assert.Equal({3.0, 13.5, 0.0}, Positionen("2003"))
        ' An unknown order yields three zeros instead of an error.
        Assert.Equal({0.0, 0.0, 0.0}, Positionen("x"))
    End Sub

    <Fact>
    Public Sub Artikel_LiefertNummerBezeichnungUndSchluesselAlsText()
        ' Numbers and keys come back as text, not as numbers.
        Assert.Equal({"10001", "Kugelschreiber blau", "1", "1", "1"}, CType(SYRINEX_Get_Artikel("1"), String()))
    End Sub

    Private Shared Function Positionen(Auftrag As String) As Double()
        ' Rounded because sums of doubles carry binary error that exact equality would catch.
        Return CType(SYRINEX_Get_Postionen_from_Auftrag(Auftrag), Double()).Select(Function(b) Math.Round(b, 2)).ToArray()
    End Function

    <Fact>
    Public Sub MwSt_SatzJeDatumsfenster()
        ' Satz 1 vor dem Fenster auf 15 gesetzt, damit vorher, im Fenster und danach verschieden sind.
        DatenbankAbfrage("UPDATE mwst SET MwSt = 15 WHERE MwSt_Satz = 1")
        ' The three rates for a date joined with slashes, so each assert shows the whole result.
        Dim Satz = Function(Datum As String) String.Join("/", CType(SYRINEX_Get_MwSt(Datum), Double()))
        Assert.Equal("15/7/0", Satz("30.06.2020"))
        Assert.Equal("16/5/0", Satz("01.07.2020"))
        Assert.Equal("16/5/0", Satz("31.12.2020"))
        Assert.Equal("19/7/0", Satz("01.01.2021"))
        ' Text that is not a date gives the same rates as a date after the window.
        Assert.Equal("19/7/0", Satz("kein Datum"))
    End Sub

End Class
