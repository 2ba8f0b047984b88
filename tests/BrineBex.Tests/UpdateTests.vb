Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Die Updateprüfung gegen die Stand-in-Updatequelle (stubs/update): Fenster aus dem Menü, Abfrage
''' beim Start, Stand-in-Updater; dazu Versionsvergleich, Endezeichen und SearchForFile.
''' </summary>
<Collection("Fenster")>
Public Class UpdateTests

    ''' <summary>python3 http.server auf einem freien Port über einem Ordner; merkt sich die Anfragen.</summary>
    Private Class Quelle
        Implements IDisposable
        Public ReadOnly Url As String
        ''' <summary>
        ''' This list is filled from the server's stderr reader thread and read from the test
        ''' thread, hence the SyncLock in both places.
        ''' </summary>
        Private ReadOnly Anfragen As New List(Of String)
        Private ReadOnly Server As Process

        Public Sub New(Optional Ordner As String = Nothing)
            ' Port 0 lets the OS pick a free port. The listener is stopped right away so that
            ' python can bind the same port.
            Dim Frei As New TcpListener(IPAddress.Loopback, 0)
            Frei.Start()
            Dim Port As Integer = CType(Frei.LocalEndpoint, IPEndPoint).Port
            Frei.Stop()
            Url = "http://127.0.0.1:" & Port & "/"
            ' -u turns off python's output buffering so request log lines arrive as they happen.
            ' Without a folder argument the shared server folder is served.
            Server = Process.Start(New ProcessStartInfo("python3", "-u -m http.server " & Port & " --bind 127.0.0.1 --directory """ & If(Ordner, ServerOrdner) & """") With {
                .UseShellExecute = False, .RedirectStandardError = True, .RedirectStandardOutput = True})
            AddHandler Server.ErrorDataReceived, Sub(s, e)
                                                     SyncLock Anfragen
                                                         ' http.server logs each request to stderr with the
                                                         ' request line in double quotes. Splitting on the
                                                         ' quote character keeps, for example, GET
                                                         ' /update.dat HTTP/1.0.
                                                         If e.Data IsNot Nothing AndAlso e.Data.Contains("""GET ") Then Anfragen.Add(e.Data.Split(""""c)(1))
                                                     End SyncLock
                                                 End Sub
            Server.BeginErrorReadLine()
            Server.BeginOutputReadLine()
            ' Retries a TCP connect up to 100 times at 100 ms, about 10 seconds, until the server
            ' accepts. If it never does, the constructor returns anyway.
            For i = 1 To 100
                Try
                    Using C As New TcpClient("127.0.0.1", Port)
                        Exit For
                    End Using
                Catch ex As SocketException
                    Thread.Sleep(100)
                End Try
            Next
        End Sub

        ''' <summary>Die Pfade der bisherigen GET-Anfragen, z. B. "/update.dat".</summary>
        Public Function Abrufe() As String()
            ' The short pause lets log lines of requests that just finished reach the list.
            Thread.Sleep(300)
            SyncLock Anfragen
                ' The second space-separated token of "GET /update.dat HTTP/1.0" is "/update.dat".
                Return Anfragen.Select(Function(a) a.Split(" "c)(1)).ToArray()
            End SyncLock
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Server.Kill()
            Server.WaitForExit(5000)
        End Sub
    End Class

    ''' <summary>
    ''' Resolved five folder levels above the test output folder.
    ''' </summary>
    Private Shared ReadOnly ServerOrdner As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs", "update", "bin", "server"))

    Public Sub New()
        ' Each test builds a new instance, so every test gets fresh settings files.
        Umgebung.NeueEinstellungen()
        Write_INI("Settings", "FirstRun", "01.12.2026")
        ' These are shared globals of the program. They are reset here so state left by an earlier
        ' test in the same process does not carry over.
        FirstRun = False : Running = False : UpdateMyVersion = False
        FTPUserName = Encrypt("update") : FTPPasswort = Encrypt("geheim")
    End Sub

    ''' <summary>Öffnet das Updatefenster aus dem Menü; Antwort liest es aus und darf darin handeln.</summary>
    Private Shared Function UpdateFenster(Antwort As Func(Of FrmUpdate, DialogResult), ParamArray Weitere As DialogResult()) As Dialoge
        Dim F As FrmMainMetro = Global.BrineBex.My.MyProject.Forms.FrmMainMetro
        Try
            Dialoge.Beantworte(Sub() F.Show())
            ' The first answer goes to the FrmUpdate window, cast for the callback. Each further
            ' result answers one of the following dialogs, in order.
            Dim Antworten As New List(Of Func(Of Form, DialogResult)) From {Function(b) Antwort(CType(b, FrmUpdate))}
            Antworten.AddRange(Weitere.Select(Function(w) New Func(Of Form, DialogResult)(Function(b) w)))
            Return Dialoge.BeantworteMit(Sub() F.UpdateToolStripMenuItem.PerformClick(), Antworten.ToArray())
        Finally
            ' The default FrmMainMetro instance is disposed even when an assertion fails, so the
            ' next access creates a new form.
            F.Dispose()
        End Try
    End Function

    <Fact>
    Public Sub UpdateFenster_ZeigtBeideVersionen_UpdateknopfLaedtUndFragt()
        Using Server As New Quelle()
            FTPURLPath = Server.Url
            Dim Werte As String() = Nothing
            Dim D As Dialoge = UpdateFenster(Function(U)
                                                 Werte = {U.Label1.Text, U.Label2.Text, CStr(U.Label2.Visible), CStr(U.Button2.Visible)}
                                                 ' Erst nach der Antwort klicken, damit die Frage des Updaters beantwortet werden kann.
                                                 U.BeginInvoke(New MethodInvoker(Sub()
                                                                                     U.Button2.PerformClick()
                                                                                     U.Close()
                                                                                 End Sub))
                                                 Return DialogResult.None
                                             End Function, DialogResult.No)
            Assert.Equal({GetType(FrmUpdate).Assembly.GetName().Version.ToString(), "1.0.0.1", "True", "True"}, Werte)
            Assert.Equal({"Programm auf Update prüfen", "Es liegt ein Update vor, soll das Update durchgeführt werden?"}, D.Texte)
            ' update.dat is fetched twice, once when the window opens and once by the button,
            ' before the updater is downloaded.
            Assert.Equal({"/update.dat", "/update.dat", "/AutoUpdate.exe"}, Server.Abrufe())
            ' Nein löscht den geladenen Updater wieder.
            Assert.False(File.Exists(Path.Combine(Application.StartupPath, "AutoUpdate.exe")))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateFenster_OhneServerOderVerbindungZeigtDenFehlertext()
        ' The server is disposed at once, so FTPURLPath points to a port where nothing listens.
        Using Server As New Quelle()
            FTPURLPath = Server.Url
        End Using
        Dim Werte As String() = Nothing
        UpdateFenster(Function(U)
                          Werte = {U.Label2.Text, CStr(U.Label2.Visible), CStr(U.Button2.Visible)}
                          Return DialogResult.Cancel
                      End Function)
        Assert.StartsWith("Error, Kann Updatedatei nicht finden", Werte(0))
        ' With no update file the version label stays visible but the update button is hidden.
        Assert.Equal({"True", "False"}, Werte.Skip(1))
        ' An address that cannot be pinged makes the window report a missing connection instead of
        ' a missing file.
        Write_INI("Settings", "PingAdresse", "keine Adresse")
        UpdateFenster(Function(U)
                          Werte = {U.Label2.Text, CStr(U.Label2.Visible)}
                          Return DialogResult.Cancel
                      End Function)
        Assert.Equal({"keine Internetverbindung", "True"}, Werte)
    End Sub

    <Fact>
    Public Sub AutoUpdate_GleicheVersionBietetNichtsAn()
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "bbx-upd-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Ordner)
        ' update.dat holds the version and the program file name, separated by "|". Here the
        ' version equals the running one.
        File.WriteAllText(Ordner & "/update.dat", Application.ProductVersion & "|BrineBex.exe")
        Using Server As New Quelle(Ordner)
            Dim Ergebnis As Boolean = True
            ' Yes would be given if a question appeared, but the empty Texte shows that none was
            ' asked, and only update.dat was fetched.
            Dim D As Dialoge = Dialoge.Beantworte(Sub() Ergebnis = New AutoUpdate().AutoUpdate(CommandLine, Server.Url, False), DialogResult.Yes)
            Assert.False(Ergebnis)
            Assert.Empty(D.Texte)
            Assert.Equal({"/update.dat"}, Server.Abrufe())
        End Using
    End Sub

    Private Shared Function ProgrammMitUpdate(Server As Quelle) As ProgrammProzess
        Dim Programm As New ProgrammProzess()
        ' update.atd is copied into the program's settings folder, next to system.atd, and its URL
        ' is pointed at this server.
        Dim Ini As New INIDatei With {.Pfad = Path.Combine(Path.GetDirectoryName(Programm.IniPfad), "update.atd")}
        Directory.CreateDirectory(Path.GetDirectoryName(Programm.IniPfad))
        File.Copy(Path.Combine(ServerOrdner, "..", "..", "update.atd"), Ini.Pfad)
        Ini.WertSchreiben("Update", "URL", Server.Url)
        ' The same INIDatei object is reused by switching Pfad to the main settings file.
        Ini.Pfad = Programm.IniPfad
        Ini.WertSchreiben("Settings", "PingAdresse", "127.0.0.1")
        Return Programm
    End Function

    ''' <summary>
    ''' The updater is downloaded next to the program in the test output folder. Tests that download
    ''' it delete it in Finally.
    ''' </summary>
    Private Shared ReadOnly Updater As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AutoUpdate.exe")

    ''' <summary>Antwortet Ja auf die Updatefrage: der Updater erhält seine Codes, das Programm endet.</summary>
    Private Shared Sub JaStartetDenUpdaterUndEndet(Programm As ProgrammProzess, Server As Quelle)
        ' %1 is the first matching window. Clicking at 5,5 lands inside the Yes button.
        ProgrammProzess.Xdotool("search --onlyvisible --name ""^Yes$"" mousemove --window %1 5 5 click 1")
        Dim Protokoll As String = Path.Combine(Programm.Home, "AutoUpdate.txt")
        Dim Ende As Date = Date.Now.AddSeconds(20)
        ' Waits up to 20 seconds for the log the updater writes into the program's working
        ' directory, which is Home.
        Do Until File.Exists(Protokoll) OrElse Date.Now > Ende
            Thread.Sleep(200)
        Loop
        ' The updater must receive, in order and separated by "|", the program path, the server
        ' URL, the file name from update.dat and the code switch.
        Assert.Equal(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BrineBex.exe") & "|" & Server.Url & "|BrineBex.exe|&**#@!|", File.ReadAllText(Protokoll).TrimEnd())
        Assert.True(Programm.Prozess.WaitForExit(20000), "Programm läuft nach Ja weiter")
    End Sub

    <Fact>
    Public Sub Start_FragtNachDemUpdate_JaStartetDenUpdaterMitDenCodesUndEndet()
        Using Server As New Quelle(), Programm As ProgrammProzess = ProgrammMitUpdate(Server)
            Try
                Programm.Starte()
                Assert.True(ProgrammProzess.WarteAufFenster("^SYRINEX-to-DATEV$"), "keine Updatefrage")
                Assert.True(File.Exists(Updater))
                JaStartetDenUpdaterUndEndet(Programm, Server)
                ' At startup update.dat is fetched only once before the updater is downloaded.
                Assert.Equal({"/update.dat", "/AutoUpdate.exe"}, Server.Abrufe())
            Finally
                Programm.Dispose()
                File.Delete(Updater)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Menue_UpdateJaStartetDenUpdaterUndBeendetDasProgramm()
        Using Server As New Quelle(), Programm As ProgrammProzess = ProgrammMitUpdate(Server)
            Try
                Programm.Starte()
                Assert.True(ProgrammProzess.WarteAufFenster("^SYRINEX-to-DATEV$"), "keine Updatefrage")
                ' Declining at startup lets the main window open normally.
                ProgrammProzess.Xdotool("search --onlyvisible --name ""^No$"" mousemove --window %1 5 5 click 1")
                Assert.True(ProgrammProzess.WarteAufFenster("(Trial)"))
                Thread.Sleep(2000)
                ' Datei, dann dessen dritter sichtbarer Eintrag Update.
                Dim Fenster As String = ProgrammProzess.Xdotool("search --onlyvisible --name ""(Trial)""").Trim()
                ' The click coordinates are pixels relative to the main window and depend on its
                ' layout: first the menu, then its entry.
                ProgrammProzess.Xdotool("mousemove --window " & Fenster & " 41 14 click 1")
                Thread.Sleep(1500)
                ProgrammProzess.Xdotool("mousemove --window " & Fenster & " 77 81 click 1")
                Assert.True(ProgrammProzess.WarteAufFenster("^Update$"), "kein Updateknopf")
                ProgrammProzess.Xdotool("search --onlyvisible --name ""^Update$"" mousemove --window %1 5 5 click 1")
                Assert.True(ProgrammProzess.WarteAufFenster("^Yes$"), "keine Updatefrage im Fenster")
                JaStartetDenUpdaterUndEndet(Programm, Server)
            Finally
                Programm.Dispose()
                File.Delete(Updater)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Start_MitDisableupdateOderEndezeichenPrueftNicht_EndezeichenLoeschtDenUpdater()
        Using Server As New Quelle(), Programm As ProgrammProzess = ProgrammMitUpdate(Server)
            ' With /disableupdate no question should appear. If the main window is missing, the
            ' failure message lists the names of all visible windows.
            Programm.Starte("/disableupdate")
            Assert.True(ProgrammProzess.WarteAufFenster("(Trial)"), ProgrammProzess.Xdotool("search --onlyvisible --name . getwindowname %@"))
            Programm.Dispose()
            ' A copied updater is put in place so the next start can show that the code switch
            ' removes it.
            File.Copy(Path.Combine(ServerOrdner, "AutoUpdate.exe"), Updater, True)
            ' Starting with this code switch must delete the updater and skip the check. The empty
            ' request list confirms that neither start contacted the server.
            Programm.Starte("&**#@!")
            Assert.True(ProgrammProzess.WarteAufFenster("(Trial)"))
            Assert.False(File.Exists(Updater))
            Assert.Empty(Server.Abrufe())
        End Using
    End Sub

    <Fact>
    Public Sub SearchForFile_ProgrammordnerVorDokumenten_AlterNameWirdUmbenannt()
        Dim Name As String = "bbx-" & Guid.NewGuid().ToString("N")
        ' Folder named after PKtName in the user's documents, where files with the old .ini name
        ' are looked for.
        Dim Dokumente As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), PKtName)
        Dim Lokal As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        Directory.CreateDirectory(Dokumente)
        Directory.CreateDirectory(Lokal)
        Try
            File.WriteAllText(Path.Combine(Lokal, Name & ".atd"), "lokal")
            File.WriteAllText(Path.Combine(Dokumente, Name & ".ini"), "alt")
            ' With the .atd only in local app data and an .ini in documents, the documents path
            ' wins and the .ini is renamed to .atd, keeping its content "alt". Backslashes are
            ' turned into slashes before comparing.
            Assert.Equal(Path.Combine(Dokumente, Name & ".atd"), Replace(SearchForFile(Name & ".atd", Name & ".ini"), "\", "/"))
            Assert.Equal("alt", File.ReadAllText(Path.Combine(Dokumente, Name & ".atd")))
            Assert.False(File.Exists(Path.Combine(Dokumente, Name & ".ini")))
            File.WriteAllText(Path.Combine(Application.StartupPath, Name & ".atd"), "programm")
            ' Once the file exists in the program folder, that path is returned ahead of the
            ' documents copy.
            Assert.Equal(Path.Combine(Application.StartupPath, Name & ".atd"), Replace(SearchForFile(Name & ".atd"), "\", "/"))
        Finally
            ' File.Delete does not throw for a missing file, so cleanup works whichever files were
            ' created.
            For Each Datei As String In {Path.Combine(Lokal, Name & ".atd"), Path.Combine(Dokumente, Name & ".atd"), Path.Combine(Application.StartupPath, Name & ".atd")}
                File.Delete(Datei)
            Next
        End Try
    End Sub

End Class
