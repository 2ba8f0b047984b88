Imports System.Diagnostics
Imports System.Threading

''' <summary>
''' Startet BrineBex.exe wie ein Benutzer (mono, eigenes HOME) auf dem Display der Tests und findet
''' seine Fenster mit xdotool.
''' </summary>
Public Class ProgrammProzess
    Implements IDisposable

    ''' <summary>
    ''' Home folder of this instance. Starte makes it both HOME and the working directory of the
    ''' process, so the settings file and Mono's registry tree land under it and instances do not
    ''' share state.
    ''' </summary>
    Public ReadOnly Home As String
    ''' <summary>
    ''' Starte replaces this on every call and Dispose kills only the process held here, so one
    ''' instance can be disposed and started again while its Home folder stays in place.
    ''' </summary>
    Public Prozess As Process

    Public Sub New(Optional home As String = Nothing)
        ' When no home is given, a new temp folder with a GUID in its name is created. Nothing
        ' here deletes it again.
        Me.Home = If(home, Path.Combine(Path.GetTempPath(), "bbx-home-" & Guid.NewGuid().ToString("N")))
        Directory.CreateDirectory(Me.Home)
    End Sub

    Public ReadOnly Property IniPfad As String
        Get
            ' The program puts its settings under its HOME, so this path only matches a process
            ' started with this instance's Home.
            Return Path.Combine(Home, "SYRINEX-to-DATEV", "system.atd")
        End Get
    End Property

    ''' <summary>Einstellungen eines früheren Starts mit MetroDesign=0 (klassisches Design).</summary>
    Public Sub KlassischEinrichten()
        Directory.CreateDirectory(Path.GetDirectoryName(IniPfad))
        Dim Ini As New INIDatei With {.Pfad = IniPfad}
        Ini.WertSchreiben("Settings", "FirstRun", "01.12.2026")
        Ini.WertSchreiben("Settings", "MetroDesign", "0")
        ' The counter is written encrypted as "0", the value a fresh first start also produces, so
        ' the next start passes the counter check.
        Ini.WertSchreiben("Settings", "ImportValue", Encrypt("0"))
    End Sub

    Public Sub Starte(ParamArray Schalter As String())
        ' The switches are joined with single spaces and are not quoted, so a switch that contains
        ' a space reaches the program as several arguments.
        Dim Info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BrineBex.exe") & """ " & String.Join(" ", Schalter)) With {
            .UseShellExecute = False, .WorkingDirectory = Home, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Info.EnvironmentVariables("HOME") = Home
        Info.EnvironmentVariables("MONO_IOMAP") = "all"
        ' LANG pins a German locale for the child, which fixes how it formats dates and numbers.
        Info.EnvironmentVariables("LANG") = "de_DE.UTF-8"
        Prozess = Process.Start(Info)
        ' Output and error are read asynchronously so the child cannot block on a full pipe.
        Prozess.BeginOutputReadLine()
        Prozess.BeginErrorReadLine()
    End Sub

    ''' <summary>Wartet, bis ein sichtbares Fenster mit diesem Titelteil da ist.</summary>
    Public Shared Function WarteAufFenster(TitelTeil As String, Optional Sekunden As Integer = 60) As Boolean
        Dim Ende As Date = Date.Now.AddSeconds(Sekunden)
        Do While Date.Now < Ende
            ' xdotool prints one window id per visible match and treats the name as a regular
            ' expression, which is why callers use ^, $ and \( \). With the default of 60 seconds
            ' and a 500 ms pause this polls about 120 times.
            If Xdotool("search --onlyvisible --name " & """" & TitelTeil & """").Trim() <> "" Then Return True
            Thread.Sleep(500)
        Loop
        Return False
    End Function

    Public Shared Function Xdotool(Argumente As String) As String
        Using P As Process = Process.Start(New ProcessStartInfo("xdotool", Argumente) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            ' Stdout is read to the end before WaitForExit so a large output cannot stall xdotool
            ' on a full pipe.
            Dim Ausgabe As String = P.StandardOutput.ReadToEnd()
            P.WaitForExit()
            Return Ausgabe
        End Using
    End Function

    ''' <summary>Ein Wert, den das Programm in Monos Registry (HKCU) unter seinem Schlüssel abgelegt hat.</summary>
    Public Function RegistryWert(Name As String) As String
        ' Single() throws unless exactly one values.xml exists anywhere under the Mono registry
        ' folder in Home, so the program must have stored its values under exactly one key.
        Dim Datei As String = Directory.GetFiles(Path.Combine(Home, ".mono", "registry"), "values.xml", SearchOption.AllDirectories).Single()
        Dim Wert = XDocument.Load(Datei).Root.Elements("value").FirstOrDefault(Function(v) CStr(v.Attribute("name")) = Name)
        ' A missing value name yields "" rather than Nothing, so callers can compare directly.
        Return If(Wert Is Nothing, "", Wert.Value)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Prozess IsNot Nothing AndAlso Not Prozess.HasExited Then
            Prozess.Kill()
            ' Waiting up to 10 seconds after Kill keeps a following Starte on the same Home from
            ' overlapping the old process.
            Prozess.WaitForExit(10000)
        End If
    End Sub

End Class
