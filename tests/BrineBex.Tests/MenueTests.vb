Imports System.Drawing
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Menüs und Fensteraufgaben des Metro-Hauptfensters: Seriennummer, Informationen, Hilfe,
''' Einstellungen sichern und laden, Tray, Schließen, Explorer; dazu die Regeln, auf denen sie ruhen.
''' </summary>
<Collection("Fenster")>
Public Class MenueTests
    Implements IDisposable

    Private ReadOnly Ordner As String
    ''' <summary>
    ''' F is shown in the constructor and disposed in Dispose. A test may dispose it earlier, and a
    ''' second Dispose call has no effect.
    ''' </summary>
    Private ReadOnly F As FrmMainMetro

    Public Sub New()
        Ordner = Umgebung.NeueEinstellungen()
        ' Wie MainModul: Ordner mit angehängtem Backslash.
        IniFileName = AddBackslash(Ordner) & "system.atd"
        ' The first-run entry is written after IniFileName is set, so it goes into the system.atd
        ' of the fresh folder.
        Write_INI("Settings", "FirstRun", "01.12.2026")
        ' MasterMind False hides the registration and INI-loading menus, as the Mastermind test
        ' checks first.
        FirstRun = False : Running = False : UpdateMyVersion = False : MasterMind = False
        FTPUserName = "" : FTPPasswort = "" : FTPURLPath = ""
        ' This is the default instance from My.Forms. After it is disposed, reading the property
        ' again creates a new instance.
        F = Global.BrineBex.My.MyProject.Forms.FrmMainMetro
        ' Show runs under Dialoge.Beantworte without prepared answers.
        Dialoge.Beantworte(Sub() F.Show())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Running is reset because the close test sets it to True.
        Running = False
        F.Dispose()
    End Sub

    Private Shared Function Eingabe(Fenster As Form, Text As String) As DialogResult
        ' Types the text into the input box and clicks OK. The box's own DialogResult then becomes
        ' the answer to the dialog.
        Dim Box As FrmInputBoxMetro = CType(Fenster, FrmInputBoxMetro)
        Box.TextBox1.Text = Text
        Box.ButtonOK.PerformClick()
        Return Box.DialogResult
    End Function

    <Fact>
    Public Sub SeriennummerEingeben_JederKeyWirdAbgelehntUndDieTrialBleibt()
        ' The first responder enters the key in the input box. The second confirms the message
        ' that rejects it.
        Dim D As Dialoge = Dialoge.BeantworteMit(Sub() F.SeriennummerEingebenToolStripMenuItem.PerformClick(),
            Function(b) Eingabe(b, "ABCDE-FGHIJ-KLMNO-PQRST"), Function(b) DialogResult.OK)
        Assert.Equal({"SYRINEX-to-DATEV registrieren", "Das ist kein gültiger Produktkey"}, D.Texte)
        Assert.EndsWith(" (Trial)", F.Text)
        Assert.Equal("Unregistriert", F.ToolStripRegistercode.Text)
        Assert.True(TrialModus)
        Assert.Equal("", CStr(ReadRegistryValue("ProductKey")))
    End Sub

    <Fact>
    Public Sub SeriennummerEingeben_AbbrechenOderLeerFragtNichtsWeiter()
        ' Cancel, and also input made only of blanks, both end the command after the input box,
        ' with no further message.
        Dim D As Dialoge = Dialoge.Beantworte(Sub() F.SeriennummerEingebenToolStripMenuItem.PerformClick(), DialogResult.Cancel)
        Assert.Equal({"SYRINEX-to-DATEV registrieren"}, D.Texte)
        D = Dialoge.BeantworteMit(Sub() F.SeriennummerEingebenToolStripMenuItem.PerformClick(), Function(b) Eingabe(b, "   "))
        Assert.Equal({"SYRINEX-to-DATEV registrieren"}, D.Texte)
        Assert.Equal("Unregistriert", F.ToolStripRegistercode.Text)
    End Sub

    <Fact>
    Public Sub SeriennummerAnfordern_ZeigtDieAngabenUeberDemHauptfensterUndSchliesst()
        ' These values are captured inside the responder, because the form is closed before the
        ' outer code continues.
        Dim Angaben As String = "", Lage As Rectangle, Offen As Boolean = True
        Dim D As Dialoge = Dialoge.BeantworteMit(Sub() F.SeriennummerAnfordernToolStripMenuItem.PerformClick(),
            Function(b)
                Dim A As FrmSerienNummerAnfordernMetro = CType(b, FrmSerienNummerAnfordernMetro)
                Angaben = A.TextBoxAngaben.Text
                Lage = A.Bounds
                A.ButtonSchliessen.PerformClick()
                Offen = A.Visible
                Return DialogResult.Cancel
            End Function)
        Assert.Equal({"Seriennummer anfordern"}, D.Texte)
        Assert.StartsWith("Programm: SYRINEX-to-DATEV" & vbCrLf & "Preis: 299,00 Euro" & vbCrLf & "Rechner-Kennung: ", Angaben)
        ' The request window must lie entirely within the bounds of the main window.
        Assert.True(F.Bounds.Contains(Lage), Lage.ToString() & " liegt nicht über " & F.Bounds.ToString())
        Assert.False(Offen)
    End Sub

    <Fact>
    Public Sub ProgrammRegistrieren_NurMitMastermind_UndRegistriertNichts()
        Assert.False(F.ProgrammRegistrierenToolStripMenuItem.Available)
        Assert.False(F.IniDateiLadenToolStripMenuItem.Available)
        ' F is disposed so that My.Forms creates a new main window, which then sees MasterMind
        ' True.
        F.Dispose()
        MasterMind = True
        Dim G As FrmMainMetro = Global.BrineBex.My.MyProject.Forms.FrmMainMetro
        Try
            Dialoge.Beantworte(Sub() G.Show())
            Assert.True(G.ProgrammRegistrierenToolStripMenuItem.Available)
            ' The click opens no dialog and writes no product key, so the program stays in trial
            ' mode.
            Dim D As Dialoge = Dialoge.Beantworte(Sub() G.ProgrammRegistrierenToolStripMenuItem.PerformClick())
            Assert.Empty(D.Texte)
            Assert.EndsWith(" (Trial)", G.Text)
            Assert.True(TrialModus)
            Assert.Equal("", CStr(ReadRegistryValue("ProductKey")))
        Finally
            G.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Informationen_ZeigtTrialMaxUndSchliesstMitDemKnopf()
        Dim Hinweis As String = "", Offen As Boolean = True
        Dim D As Dialoge = Dialoge.BeantworteMit(Sub() F.ToolStripMenuItem1.PerformClick(),
            Function(b)
                Hinweis = CType(b, frmInformationenMetro).MetroLabel7.Text
                CType(b, frmInformationenMetro).MetroButton2.PerformClick()
                Offen = b.Visible
                Return DialogResult.Cancel
            End Function)
        Assert.Equal({"SYRINEX-to-DATEV-Informationen"}, D.Texte)
        ' The hint text is built from the TrialMax value.
        Assert.Equal("In der Trial Version können bis zu " & TrialMax & " Datensätze verarbeitet werden.", Hinweis)
        Assert.False(Offen)
    End Sub

    <Fact>
    Public Sub Hilfe_OnlineSeiteWennPingGelingtSonstWebpageNebenDenEinstellungen()
        ' Under the default settings the ping succeeds, and the online help address is recorded as
        ' the dialog text.
        Dim D As Dialoge = Dialoge.Beantworte(Sub() F.ToolStripMenuItem2.PerformClick())
        Assert.Equal({"https://www.help-portal.example/vbnet/webpage.html"}, D.Texte)
        ' Ein ungültiger Name lässt Ping.Send sofort scheitern: TestInternetConnection ist False.
        Write_INI("Settings", "PingAdresse", "keine Adresse")
        Assert.False(TestInternetConnection())
        ' Eine reservierte Adresse antwortet nie: Send endet ohne Ausnahme mit einer Zeitüberschreitung.
        Write_INI("Settings", "PingAdresse", "240.0.0.1")
        Assert.False(TestInternetConnection())
        D = Dialoge.Beantworte(Sub() F.ToolStripMenuItem2.PerformClick())
        Assert.Equal({"file:///" & Replace(Ordner, "\", "/") & "/webpage.html"}, D.Texte)
    End Sub

    ''' <summary>Trägt im Mono-Dateidialog (Sichern/Laden) Pfad ein und klickt danach dessen OK-Knopf.</summary>
    Friend Shared Function Datei(Fenster As Form, Dialog As FileDialog, Pfad As String) As DialogResult
        ' Reads private fields of FileDialog by their names in Mono's implementation: the
        ' file-name box and the OK button.
        Dim Feld = Function(Name As String) GetType(FileDialog).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Dialog)
        CType(Feld("fileNameComboBox"), ComboBox).Text = Pfad
        ' BeginInvoke queues the click so that it runs inside the dialog's modal loop after this
        ' responder returns. The result therefore comes from the button, and None is returned
        ' here.
        Fenster.BeginInvoke(New MethodInvoker(AddressOf CType(Feld("openSaveButton"), Button).PerformClick))
        Return DialogResult.None
    End Function

    <Fact>
    Public Sub Sichern_KopiertSystemAtd_UndVerweigertDieGeladeneDatei()
        Dim Inhalt As String = File.ReadAllText(Path.Combine(Ordner, "system.atd"))
        Dim Ziel As String = Path.Combine(Ordner, "sicherung.atd")
        Dim D As Dialoge = Dialoge.BeantworteMit(Sub() F.SichernToolStripMenuItem.PerformClick(), Function(b) Datei(b, F.SaveFileDialog1, Ziel))
        Assert.Equal({"Einstellungen Sichern"}, D.Texte)
        ' Saving copies system.atd unchanged to the chosen file.
        Assert.Equal(Inhalt, File.ReadAllText(Ziel))
        ' Die geladene Datei selbst (Monos Dialog liefert sie mit "/"): Meldung, nichts gelöscht.
        D = Dialoge.BeantworteMit(Sub() F.SichernToolStripMenuItem.PerformClick(), Function(b) Datei(b, F.SaveFileDialog1, Path.Combine(Ordner, "system.atd")),
                                  Function(b) DialogResult.Yes, Function(b) DialogResult.OK)
        Assert.Equal("Geladene Einstellungen können nicht überschrieben werden", D.Texte.Last())
        Assert.Equal(Inhalt, File.ReadAllText(Path.Combine(Ordner, "system.atd")))
    End Sub

    <Fact>
    Public Sub Laden_UngueltigeDateiWirdAbgewiesen()
        Dim Fremd As String = Path.Combine(Ordner, "fremd.atd")
        ' FirstRun holds something that is not a date, so the file is rejected as invalid
        ' settings.
        File.WriteAllText(Fremd, "[Settings]" & vbLf & "FirstRun=kein Datum" & vbLf & "Variante=1" & vbLf)
        Dim Inhalt As String = File.ReadAllText(Path.Combine(Ordner, "system.atd"))
        Dim D As Dialoge = Dialoge.BeantworteMit(Sub() F.LadenToolStripMenuItem.PerformClick(), Function(b) Datei(b, F.OpenFileDialog1, Fremd), Function(b) DialogResult.OK)
        Assert.Equal({"Gespeichtere SYRINEX-to-DATEV Einstellung laden", "Sie versuchen eine ungültige SYRINEX-to-DATEV-Einstellungsdatei zu laden!"}, D.Texte)
        Assert.Equal(Inhalt, File.ReadAllText(Path.Combine(Ordner, "system.atd")))
        ' After a rejected load, UpdateMyVersion stays False, so the program is not ended.
        Assert.False(UpdateMyVersion)
    End Sub

    <Fact>
    Public Sub Laden_KopiertDieGenanntenSchluessel_MandantenNurLueckenlos_UndBeendet()
        ' The source file has client sections 0, 1 and 3. Because 2 is missing, copying stops at
        ' the gap and section 3 is not taken over.
        Dim Quelle As New INIDatei With {.Pfad = Path.Combine(Ordner, "quelle.atd")}
        Quelle.WertSchreiben("Settings", "FirstRun", "03.11.2026")
        Quelle.WertSchreiben("Settings", "Variante", "1")
        Quelle.WertSchreiben("Settings", "MetroDesignColor", "7")
        Quelle.WertSchreiben("Database", "Server", "db.intern")
        Quelle.WertSchreiben("Database", "ServerTyp", "1")
        For Each Nr As Integer In {0, 1, 3}
            Quelle.WertSchreiben("MandantSettings" & Nr, "MandantID", CStr(10 + Nr))
            Quelle.WertSchreiben("MandantSettings" & Nr, "Target", "/ziel/" & Nr)
            Quelle.WertSchreiben("MandantSettings" & Nr, "CheckBox5", "1")
        Next
        ' Ein dritter Mandant der bisherigen Einstellungen, den die geladene Datei nicht hat.
        Write_INI("MandantSettings2", "MandantID", "2")
        Write_INI("MandantSettings2", "Source", "/alt/quelle")
        Dim D As Dialoge = Dialoge.BeantworteMit(Sub() F.LadenToolStripMenuItem.PerformClick(), Function(b) Datei(b, F.OpenFileDialog1, Quelle.Pfad), Function(b) DialogResult.OK)
        Assert.Equal("Einstellungen erfolgreich geladen, Programm wird beendet und muss neu gestartet werden!", D.Texte.Last())
        ' FirstRun, Variante, Server and ServerTyp are copied. MetroDesignColor is not, so it
        ' comes back empty.
        Assert.Equal({"03.11.2026", "1", "", "db.intern", "1"}, {Get_InI("Settings", "FirstRun"), Get_InI("Settings", "Variante"), Get_InI("Settings", "MetroDesignColor"),
                     Get_InI("Database", "Server"), Get_InI("Database", "ServerTyp")})
        Assert.Equal({"10", "/ziel/0", "1", "11", "/ziel/1", "1", ""}, {Get_InI("MandantSettings0", "MandantID"), Get_InI("MandantSettings0", "Target"), Get_InI("MandantSettings0", "CheckBox5"),
                     Get_InI("MandantSettings1", "MandantID"), Get_InI("MandantSettings1", "Target"), Get_InI("MandantSettings1", "CheckBox5"), Get_InI("MandantSettings3", "MandantID")})
        ' Beenden: UpdateMyVersion ist gesetzt, das Hauptfenster hat ohne Frage seine Lage gespeichert.
        Assert.True(UpdateMyVersion)
        ' The window's Left value was written while the program was ending, without a closing
        ' question.
        Assert.Equal(CStr(F.Left), Get_InI("FrmMainMetro", "Left"))
        ' Application.Exit hinterlässt im Testprozess ein Ende-Signal: hier abholen, nicht im nächsten Test.
        Application.DoEvents()
        ' Der dritte Mandant der bisherigen Einstellungen ist geleert.
        Assert.Equal("|", Get_InI("MandantSettings2", "MandantID") & "|" & Get_InI("MandantSettings2", "Source"))
    End Sub

    <Fact>
    Public Sub Tray_MinimierenZeigtDasSymbol_AnzeigenUndDoppelklickHolenZurueck()
        ' Ohne Fenstermanager (Xvfb) minimiert X kein Fenster: Das Hauptfenster ohne Handle nimmt den
        ' Zustand an, Resize löst die Test-Seite aus, wie es der Fenstermanager täte.
        Dim G As New FrmMainMetro
        Try
            ' Each step runs its action and then raises OnResize, so the form reacts to the new
            ' window state.
            Dim Schritt = Sub(Aktion As Action)
                              Aktion()
                              DatenbankTests.Ereignis(G, "OnResize", EventArgs.Empty)
                          End Sub
            Schritt(Sub() DatenbankTests.Ereignis(G.IconButtonMinimize, "OnClick", EventArgs.Empty))
            ' Minimizing shows the tray icon and removes the window from the taskbar.
            Assert.Equal({"Minimized", "True", "False"}, {G.WindowState.ToString(), CStr(G.NotifyIcon2.Visible), CStr(G.ShowInTaskbar)})
            Schritt(Sub() G.AnzeigenToolStripMenuItem.PerformClick())
            Assert.Equal({"Normal", "False", "True"}, {G.WindowState.ToString(), CStr(G.NotifyIcon2.Visible), CStr(G.ShowInTaskbar)})
            Schritt(Sub() DatenbankTests.Ereignis(G.IconButtonMinimize, "OnClick", EventArgs.Empty))
            ' The tray icon's protected OnMouseDoubleClick is called by reflection with two clicks
            ' of the left button.
            Schritt(Sub() GetType(NotifyIcon).GetMethod("OnMouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(G.NotifyIcon2, {New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)}))
            Assert.Equal({"Normal", "False", "True"}, {G.WindowState.ToString(), CStr(G.NotifyIcon2.Visible), CStr(G.ShowInTaskbar)})
        Finally
            G.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Schliessen_NeinLaesstOffen_WaehrendEinesLaufsGeschiehtNichts()
        ' Both the title bar close button and the menu entry ask the same question. Answering No
        ' leaves the window open.
        For Each Knopf As Action In {Sub() F.IconButtonClose.PerformClick(), Sub() F.BeendenToolStripMenuItem1.PerformClick()}
            Dim D As Dialoge = Dialoge.Beantworte(Knopf, DialogResult.No)
            Assert.Equal({"Programm beenden?"}, D.Texte)
            Assert.True(F.Visible And Not F.IsDisposed)
        Next
        ' No window position was saved, because closing was declined.
        Assert.Equal("", Get_InI("FrmMainMetro", "Left"))
        ' While a run is active, neither button asks anything or closes the window, even though
        ' Yes is prepared.
        Running = True
        For Each Knopf As Action In {Sub() F.IconButtonClose.PerformClick(), Sub() F.BeendenToolStripMenuItem1.PerformClick()}
            Assert.Empty(Dialoge.Beantworte(Knopf, DialogResult.Yes).Texte)
            Assert.True(F.Visible)
        Next
    End Sub

    <Fact>
    Public Sub Schliessen_JaSpeichertDieLage_NaechsterStartOeffnetDort()
        F.Dispose() ' sonst findet xdotool auch dieses Fenster
        Application.DoEvents()
        ' The program runs as a separate process with the /disableupdate argument, and it is
        ' controlled through xdotool.
        Using Programm As New ProgrammProzess()
            Programm.Starte("/disableupdate")
            Assert.True(ProgrammProzess.WarteAufFenster("(Trial)"))
            ' The pause gives the window time to reach its final position before it is measured.
            Thread.Sleep(2000)
            Dim Lage As String = Position(ProgrammProzess.Xdotool("search --onlyvisible --name ""(Trial)"" getwindowgeometry %@"))
            ' Clicks the visible window named exactly "X" at offset 5,5. This should bring up the
            ' closing question checked on the next line.
            ProgrammProzess.Xdotool("search --onlyvisible --name ""^X$"" mousemove --window %1 5 5 click 1")
            Assert.True(ProgrammProzess.WarteAufFenster("^SYRINEX-to-DATEV$"), "keine Frage beim Schließen")
            ProgrammProzess.Xdotool("search --onlyvisible --name ""^Yes$"" mousemove --window %1 5 5 click 1")
            Assert.True(Programm.Prozess.WaitForExit(20000), "Programm endet nach Ja nicht")
            Dim Ini As New INIDatei With {.Pfad = Programm.IniPfad}
            ' The saved Left and Top must match the position measured before closing, in "x,y"
            ' form.
            Assert.Equal(Lage, Ini.WertLesen("FrmMainMetro", "Left") & "," & Ini.WertLesen("FrmMainMetro", "Top"))
            Ini.WertSchreiben("FrmMainMetro", "Left", "40")
            Ini.WertSchreiben("FrmMainMetro", "Top", "30")
            Programm.Starte("/disableupdate")
            Assert.True(ProgrammProzess.WarteAufFenster("(Trial)"))
            ' Das Fenster erscheint zuerst mittig; Load setzt die Lage danach.
            Dim Ende As Date = Date.Now.AddSeconds(30)
            ' The position is polled every half second for up to 30 seconds, because Load moves
            ' the window only after it first appears.
            Do Until Position(ProgrammProzess.Xdotool("search --onlyvisible --name ""(Trial)"" getwindowgeometry %@")) = "40,30" OrElse Date.Now > Ende
                Thread.Sleep(500)
            Loop
            Assert.Equal("40,30", Position(ProgrammProzess.Xdotool("search --onlyvisible --name ""(Trial)"" getwindowgeometry %@")))
        End Using
    End Sub

    Private Shared Function Position(Geometrie As String) As String
        ' Takes the numbers after "Position: ", for example "40,30" from "Position: 40,30 (screen:
        ' 0)". Without a match the result is an empty string.
        Return System.Text.RegularExpressions.Regex.Match(Geometrie, "Position: (\d+,\d+)").Groups(1).Value
    End Function

    <Fact>
    Public Sub Explorer_DoppelklickInVariante1OeffnetDieDateiMitDerPfadangabe()
        ' The test expects the explorer call's arguments in explorer.txt in the home directory.
        Dim Protokoll As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "explorer.txt")
        Dim Stubs As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs", "explorer"))
        ' PATH stays set for the whole test process, so the stub folder is put in front only once.
        If Not Environment.GetEnvironmentVariable("PATH").StartsWith(Stubs) Then Environment.SetEnvironmentVariable("PATH", Stubs & ":" & Environment.GetEnvironmentVariable("PATH"))
        File.Delete(Protokoll)
        ' The double-click handler is private, so it is called by reflection with the list view as
        ' sender.
        Dim Doppelklick = Sub() GetType(FrmMainMetro).GetMethod("ListView1_DoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F, {F.ListView1, EventArgs.Empty})
        Dim Griff As IntPtr = F.ListView1.Handle ' ohne Handle führt Mono keine Auswahl
        ' The item text holds the path followed by " -- Mandant 1". The expected argument keeps
        ' only the path.
        F.ListView1.Items.Add("/tmp/Belege/AU 1001.pdf -- Mandant 1").Selected = True
        Doppelklick()
        ' The pause gives a launch time to happen. If no protocol file appears, variant 0 started
        ' nothing.
        Thread.Sleep(1500)
        Assert.False(File.Exists(Protokoll), "Variante 0 öffnet Explorer")
        Write_INI("Settings", "Variante", "1")
        Doppelklick()
        ' In variant 1 the protocol file is polled every 200 ms for up to 15 seconds.
        Dim Ende As Date = Date.Now.AddSeconds(15)
        Do Until File.Exists(Protokoll) OrElse Date.Now > Ende
            Thread.Sleep(200)
        Loop
        Assert.Equal("/e,/root,/tmp/Belege/AU 1001.pdf", File.ReadAllText(Protokoll).Trim())
    End Sub

End Class
