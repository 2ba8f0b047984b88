''' <summary>
''' Der Reiter Mandant-Einstellung des Metro-Hauptfensters gegen die Stand-in-Datenbank (Auswahl,
''' Ordnerknöpfe, Ziffernfelder, Speichern) und die Regeln von Check_Mandant.
''' </summary>
<Collection("Fenster")>
Public Class MandantTests
    Implements IDisposable

    Private ReadOnly Ordner As String
    Private F As FrmMainMetro

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test begins with a fresh settings folder
    ''' and with the global flags FirstRun and Running reset to False and MetroColor set to 2.
    ''' </summary>
    Public Sub New()
        ' Every folder made by Neu, and the source and target folders made by GueltigerMandant,
        ' are created under this path.
        Ordner = Umgebung.NeueEinstellungen()
        Write_INI("Settings", "FirstRun", "01.12.2026")
        FirstRun = False
        Running = False
        MetroColor = 2
        Umgebung.DatenbankEinstellungen()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' F stays Nothing in tests that never open the form, such as the Check_Mandant test, so
        ' only a form that was actually opened gets disposed.
        If F IsNot Nothing Then F.Dispose()
    End Sub

    ''' <summary>Schreibt [MandantSettings&lt;Index&gt;] so, dass Check_Mandant sie annimmt (Mandant 1).</summary>
    Friend Shared Sub GueltigerMandant(Index As Integer, Ordner As String)
        ' The section name is built from the index, so index 5 gives "MandantSettings5". Its
        ' source and target folders q5 and z5 really exist, Beraternummer and Client hold only
        ' digits, and the client name is not empty, so none of the errors listed in the
        ' Check_Mandant test can appear.
        Dim S As String = "MandantSettings" & Index
        Write_INI(S, "MandantID", "1")
        ' CreateDirectory also succeeds when the folder already exists, and FullName turns it into
        ' an absolute path for the INI value.
        Write_INI(S, "Source", Directory.CreateDirectory(Path.Combine(Ordner, "q" & Index)).FullName)
        Write_INI(S, "Target", Directory.CreateDirectory(Path.Combine(Ordner, "z" & Index)).FullName)
        Write_INI(S, "Beraternummer", "1234")
        Write_INI(S, "Client", "56")
        Write_INI(S, "Clientname", "Büro")
    End Sub

    Private Function Neu(Name As String) As String
        ' Gives back the absolute path of a subfolder of Ordner, creating it if it does not exist
        ' yet.
        Return Directory.CreateDirectory(Path.Combine(Ordner, Name)).FullName
    End Function

    <Fact>
    Public Sub Auswahl_FuelltFelderAusMandantSettingsDesIndex()
        Dim Q As String = Neu("q"), Z As String = Neu("z"), A As String = Neu("a")
        ' Only "1" makes a checkbox checked: "0" and also "x" both leave it unchecked. The Ablage
        ' value "2" selects entry 2 of ComboBox5.
        Dim Werte As String(,) = {{"Source", Q}, {"Target", Z}, {"Client", "77"}, {"Beraternummer", "4711"}, {"Clientname", "Feinkost"}, {"AblageOrdner", A}, {"Ablage", "2"},
            {"CheckBox1", "1"}, {"CheckBox2", "0"}, {"CheckBox3", "1"}, {"CheckBox4", "x"}, {"CheckBox5", "1"}}
        For i = 0 To Werte.GetUpperBound(0)
            Write_INI("MandantSettings1", Werte(i, 0), Werte(i, 1))
        Next
        F = DatenbankTests.Oeffne()
        ' Selecting index 1 loads the section MandantSettings1. The values were written before the
        ' form was opened.
        F.ComboBox2.SelectedIndex = 1
        Assert.Equal({Q, Z, "77", "4711", "Feinkost", A}, {F.TextBox6.Text, F.TextBox7.Text, F.TextBox8.Text, F.TextBox9.Text, F.TextBox10.Text, F.TextBox5.Text})
        Assert.Equal({True, False, True, False, True}, {F.CheckBox1.Checked, F.CheckBox2.Checked, F.CheckBox3.Checked, F.CheckBox4.Checked, F.CheckBox5.Checked})
        Assert.Equal(2, F.ComboBox5.SelectedIndex)

        ' Ein gespeicherter Ordner, den es nicht mehr gibt, erscheint leer.
        Directory.Delete(Z)
        ' Selecting another index and then index 1 again forces a reload. Index 0 has no client
        ' name, so the empty TextBox10 shows the fields were really replaced in between.
        F.ComboBox2.SelectedIndex = 0
        Assert.Equal("", F.TextBox10.Text)
        F.ComboBox2.SelectedIndex = 1
        ' The source folder still exists and shows its path. The deleted target folder shows as
        ' empty.
        Assert.Equal({Q, ""}, {F.TextBox6.Text, F.TextBox7.Text})
    End Sub

    <Fact>
    Public Sub Ordnerknoepfe_FuellenQuelleZielUndAblage_NeueQuelleLoeschtAlteOrdnerdatei()
        F = DatenbankTests.Oeffne()
        Dim Alt As String = Neu("alt")
        ' This folder file lies in the source folder that is set before the buttons are clicked.
        ' It shows whether choosing a new source removes it.
        File.WriteAllText(Path.Combine(Alt, "SYRINEX-to-DATEV.atd"), "[Settings]")
        F.TextBox6.Text = Alt
        ' Buttons and fields pair up by position: IconButton2 with the source TextBox6,
        ' IconButton3 with the target TextBox7, and IconButton8 with the storage folder TextBox5.
        Dim Knoepfe As Button() = {F.IconButton2, F.IconButton3, F.IconButton8}
        Dim Felder As TextBox() = {F.TextBox6, F.TextBox7, F.TextBox5}
        For i = 0 To 2
            Dim Wahl As String = Neu("wahl" & i)
            Dim D As Dialoge = Dialoge.BeantworteMit(Sub() Knoepfe(i).PerformClick(),
                                                     Function(Fenster)
                                                         F.FolderBrowserDialog1.SelectedPath = Wahl
                                                         Return DialogResult.OK
                                                     End Function)
            ' Each click must open exactly one dialog, the folder browser. Its responder puts the
            ' chosen path in place before answering OK.
            Assert.Single(D.Texte)
            Assert.Equal(Wahl, Felder(i).Text)
        Next
        ' Only the first click changes TextBox6 away from Alt, so the missing file comes from
        ' choosing a new source.
        Assert.False(File.Exists(Path.Combine(Alt, "SYRINEX-to-DATEV.atd")))
    End Sub

    <Fact>
    Public Sub BeraternummerUndClient_NehmenNurZiffern()
        F = DatenbankTests.Oeffne()
        ' TextBox9 holds the Beraternummer and TextBox8 the Client. Both must accept only digits.
        For Each Feld In {F.TextBox9, F.TextBox8}
            For Each Zeichen As Char In "07a -," & ChrW(8)
                Dim Taste As New KeyPressEventArgs(Zeichen)
                DatenbankTests.Ereignis(Feld, "OnKeyPress", Taste)
                ' "0" and "7" pass, with Handled False. The letter, space, minus, comma and
                ' backspace (ChrW(8)) are all suppressed with Handled True.
                Assert.Equal(Not Char.IsDigit(Zeichen), Taste.Handled)
            Next
        Next
    End Sub

    <Fact>
    Public Sub Speichern_SchreibtMandantSettingsUndOrdnerdateiMitMandantenblock_GibtAktionenFrei()
        F = DatenbankTests.Oeffne()
        Dim Q As String = Neu("quelle"), Z As String = Neu("ziel"), A As String = Neu("ablage")
        F.ComboBox2.SelectedIndex = 1
        F.TextBox6.Text = Q
        F.TextBox7.Text = Z
        F.TextBox5.Text = A
        F.TextBox9.Text = "4711"
        F.TextBox8.Text = "12"
        F.TextBox10.Text = "Feinkost"
        F.CheckBox1.Checked = True
        F.CheckBox3.Checked = True
        F.ComboBox5.SelectedIndex = 3
        F.MetroTabControl1.SelectedTab = F.TabPage4
        ' While the client settings are unsaved, changing to TabPage4 is refused and the tab
        ' control stays on TabPage2.
        Assert.Same(F.TabPage2, F.MetroTabControl1.SelectedTab)

        ' Two dialogs appear in order: the confirmation, answered Yes, and the success message,
        ' answered OK.
        Dim D As Dialoge = Dialoge.Beantworte(Sub() F.MetroButton1.PerformClick(), DialogResult.Yes, DialogResult.OK)
        Assert.Equal({"Sollen die Einstellungen für Feinkost Schäfer & Söhne KG  gespeichert werden?", "Einstellungen gespeichert"}, D.Texte)
        ' Combo index 1 is written to section MandantSettings1 but gives MandantID "2", so the ID
        ' is not the index. Unchecked boxes are written as "0", and ComboBox5 index 3 becomes
        ' Ablage "3".
        Dim Erwartet As String(,) = {{"MandantID", "2"}, {"Source", Q}, {"Target", Z}, {"Beraternummer", "4711"}, {"Client", "12"}, {"Clientname", "Feinkost"},
            {"MandantName", "Feinkost Schäfer & Söhne KG"}, {"CheckBox1", "1"}, {"CheckBox2", "0"}, {"CheckBox3", "1"}, {"CheckBox4", "0"}, {"CheckBox5", "0"},
            {"AblageOrdner", A}, {"Ablage", "3"}}
        For i = 0 To Erwartet.GetUpperBound(0)
            Assert.Equal(Erwartet(i, 1), Get_InI("MandantSettings1", Erwartet(i, 0)))
            ' The folder file in the source folder repeats every row except the first one,
            ' MandantID, which this loop skips for that file.
            If i > 0 Then Assert.Equal(Erwartet(i, 1), GetFolderSettings("MandantSettings", Erwartet(i, 0), "", Q))
        Next
        ' The save also writes a Mandant key, a Settings Version and a MANDANT EMAILFILENAME entry
        ' into the folder file, and it leaves Versand_MWST at "2".
        Assert.Equal("1", GetFolderSettings("MandantSettings", "Mandant", "", Q))
        Assert.Equal("SYRINEX-to-DATEV", GetFolderSettings("Settings", "Version", "", Q))
        Assert.Equal("{TBL_Auftrag.Vorgangsnummer}", GetFolderSettings("MANDANT", "EMAILFILENAME", "", Q))
        Assert.Equal("2", Get_SYRINEX_InI("MANDANT", "Versand_MWST", ""))

        F.MetroTabControl1.SelectedTab = F.TabPage4
        ' Once the settings are saved, the switch to TabPage4 is allowed.
        Assert.Same(F.TabPage4, F.MetroTabControl1.SelectedTab)
    End Sub

    <Fact>
    Public Sub Speichern_QuellordnerEinesAnderenMandantenWirdAbgewiesen_EigenerBleibt()
        F = DatenbankTests.Oeffne()
        Dim Q As String = Neu("quelle")
        F.TextBox6.Text = Q
        ' Index 0 is saved first with folder Q, so the folder file in Q now belongs to that
        ' client.
        Dialoge.Beantworte(Sub() F.MetroButton1.PerformClick(), DialogResult.Yes, DialogResult.OK)
        F.ComboBox2.SelectedIndex = 1
        F.TextBox6.Text = Q
        ' Three answers: Yes to the confirmation, OK to the rejection, which is message 1, and OK
        ' to a further message.
        Dim D As Dialoge = Dialoge.Beantworte(Sub() F.MetroButton1.PerformClick(), DialogResult.Yes, DialogResult.OK, DialogResult.OK)
        Assert.Equal("Dieses Verzeichniss wird bereits für Bürotechnik Müller GmbH verwendet", D.Texte(1))
        ' After the rejection both the field and the stored Source of index 1 are empty. The
        ' folder file keeps the name and ID of the client at index 0.
        Assert.Equal({"", ""}, {F.TextBox6.Text, Get_InI("MandantSettings1", "Source")})
        Assert.Equal({"Bürotechnik Müller GmbH", "1"}, {GetFolderSettings("MandantSettings", "MandantName", "", Q), GetFolderSettings("MandantSettings", "MandantID", "", Q)})

        F.ComboBox2.SelectedIndex = 0
        Assert.Equal(Q, F.TextBox6.Text)
        ' The client that already owns the folder may save it again.
        D = Dialoge.Beantworte(Sub() F.MetroButton1.PerformClick(), DialogResult.Yes, DialogResult.OK)
        Assert.Equal("Einstellungen gespeichert", D.Texte(1))
        Assert.Equal(Q, Get_InI("MandantSettings0", "Source"))
    End Sub

    <Fact>
    Public Sub Speichern_AbgelehnteEinstellungen_HaltenAktionenGesperrt()
        F = DatenbankTests.Oeffne()
        F.TextBox6.Text = Path.Combine(Ordner, "fehlt")
        F.TextBox7.Text = Neu("ziel")
        ' Setting Text directly skips the digit filter, so "12a" gets into the field.
        F.TextBox9.Text = "12a"
        F.TextBox8.Text = "3"
        F.TextBox10.Text = ""
        Dim D As Dialoge = Dialoge.Beantworte(Sub() F.MetroButton1.PerformClick(), DialogResult.Yes, DialogResult.OK)
        ' Faulty values are still saved, but the tab stays locked and MetroButton4 only shows the
        ' error message.
        Assert.Equal("Einstellungen gespeichert", D.Texte.Last())
        F.MetroTabControl1.SelectedTab = F.TabPage4
        Assert.Same(F.TabPage2, F.MetroTabControl1.SelectedTab)
        D = Dialoge.Beantworte(Sub() F.MetroButton4.PerformClick(), DialogResult.OK)
        Assert.Equal({"Mandanten Einstellungen sind fehlerhaft!" & vbNewLine & "Bitte prüfen"}, D.Texte)
        Assert.Same(F.TabPage2, F.MetroTabControl1.SelectedTab)
    End Sub

    <Fact>
    Public Sub Check_Mandant_ListetJedenFehlerInEinerMeldung()
        ' Section 5 has a missing source, an existing target, a Beraternummer with a letter, and
        ' neither Client nor Clientname.
        Write_INI("MandantSettings5", "Source", Path.Combine(Ordner, "fehlt"))
        Write_INI("MandantSettings5", "Target", Ordner)
        Write_INI("MandantSettings5", "Beraternummer", "12a")
        Dim Ergebnis As Boolean = True
        ' With False, a single message lists every error in a fixed order: source, target,
        ' Beraternummer, Client, Clientname. The target line is left out here because the target
        ' folder exists.
        Dim D As Dialoge = Dialoge.Beantworte(Sub() Ergebnis = Check_Mandant("5", False), DialogResult.OK)
        Assert.False(Ergebnis)
        Assert.Equal({"folgende Fehler müssen korrigiert werden:" & vbNewLine & "Quell Verzeichnis wurde nicht gefunden" & vbNewLine & "Beraternummer ist fehlerhaft" &
                      vbNewLine & "Client ist fehlerhaft" & vbNewLine & "Clientname ist fehlerhaft"}, D.Texte)
        ' Section 6 was never written, so the target error also appears, in the middle of the
        ' list.
        D = Dialoge.Beantworte(Sub() Ergebnis = Check_Mandant("6", False), DialogResult.OK)
        Assert.Contains(vbNewLine & "Ziel Verzeichnis wurde nicht gefunden" & vbNewLine, D.Texte.Single())
        ' With True, the check still fails but shows no message.
        D = Dialoge.Beantworte(Sub() Ergebnis = Check_Mandant("5", True))
        Assert.False(Ergebnis)
        Assert.Empty(D.Texte)
        ' GueltigerMandant overwrites section 5 with valid values, and the check then passes
        ' silently.
        GueltigerMandant(5, Ordner)
        D = Dialoge.Beantworte(Sub() Ergebnis = Check_Mandant("5", False))
        Assert.True(Ergebnis)
        Assert.Empty(D.Texte)
    End Sub

End Class
