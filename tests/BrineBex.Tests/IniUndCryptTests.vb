Imports System.Text

''' <summary>Die Regeln von INIDatei und Encrypt/Decrypt, auf denen der Programmstart ruht.</summary>
Public Class IniUndCryptTests

    ''' <summary>
    ''' Checks the INI reader and writer and the Encrypt/Decrypt pair on their own, each test using
    ''' a fresh file from NeueDatei so that no test sees another's state. Reading falls back to the
    ''' default when the file, section or key is missing, and it ignores case. Writing updates
    ''' entries in place and stores text as code page 1252. Encrypt must round-trip and be
    ''' deterministic, while Decrypt turns bad input into an empty string.
    ''' </summary>
    Private Shared Function NeueDatei() As String
        ' A GUID folder per call keeps parallel tests apart; the file itself is not created, so
        ' the first read meets a missing file.
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "bbx-ini-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Ordner)
        Return Path.Combine(Ordner, "system.atd")
    End Function

    <Fact>
    Public Sub WertLesen_LiefertStandardBeiFehlenderDateiAbschnittOderEintrag()
        Dim Ini As New INIDatei With {.Pfad = NeueDatei()}
        Assert.Equal("std", Ini.WertLesen("Settings", "FirstRun", "std", 1024))
        ' FirstRun exists only under another section and Settings holds only a different key, so
        ' the next two reads must still give the default.
        File.WriteAllText(Ini.Pfad, "[Andere]" & vbCrLf & "FirstRun=1" & vbCrLf & "[Settings]" & vbCrLf & "Variante=0" & vbCrLf)
        Assert.Equal("std", Ini.WertLesen("Settings", "FirstRun", "std", 1024))
        Assert.Equal("std", Ini.WertLesen("Fehlt", "Variante", "std", 1024))
        ' Section and key differ from the file only in case, and the stored value wins.
        Assert.Equal("0", Ini.WertLesen("SETTINGS", "variante", "std", 1024))
    End Sub

    <Fact>
    Public Sub WertSchreiben_LegtAnUndErhaeltDenRestInCodePage1252()
        Dim Ini As New INIDatei With {.Pfad = NeueDatei()}
        Ini.WertSchreiben("Settings", "FirstRun", "15.12.2026")
        Ini.WertSchreiben("Database", "Server", "127.0.0.1")
        ' Other spellings update the existing entries: the section header keeps its first
        ' spelling, while the key takes the newest one, as the expected lines show.
        Ini.WertSchreiben("settings", "VARIANTE", "1")
        Ini.WertSchreiben("Settings", "firstrun", "16.12.2026")
        Ini.WertSchreiben("MANDANT", "Name", "Müller & Söhne")
        Dim Zeilen As String() = File.ReadAllLines(Ini.Pfad, Encoding.GetEncoding(1252))
        Assert.Equal({"[Settings]", "firstrun=16.12.2026", "VARIANTE=1", "[Database]", "Server=127.0.0.1", "[MANDANT]", "Name=Müller & Söhne"}, Zeilen)
        ' The first byte above 127 must be 0xFC, the code page 1252 byte for ü, so the file is not
        ' UTF-8.
        Assert.Equal(CByte(&HFC), File.ReadAllBytes(Ini.Pfad).First(Function(b) b > 127))
        Assert.Equal("Müller & Söhne", Ini.WertLesen("mandant", "NAME", "", 1024))
    End Sub

    <Fact>
    Public Sub BackupAnlegen_KopiertDieDatei()
        Dim Ini As New INIDatei With {.Pfad = NeueDatei()}
        Ini.WertSchreiben("Settings", "FirstRun", "15.12.2026")
        Dim Ziel As String = Ini.Pfad & ".bak"
        Ini.BackupAnlegen(Ziel, False)
        Assert.Equal(File.ReadAllBytes(Ini.Pfad), File.ReadAllBytes(Ziel))
    End Sub

    <Fact>
    Public Sub Encrypt_IstUmkehrbarUndGleichbleibend_DecryptWirftNie()
        For Each Text As String In {"0", "", "geheim Passwort äöü", "15.12.2026 20:11:37"}
            Assert.Equal(Text, Decrypt(Encrypt(Text)))
        Next
        ' Equal input gives equal output, which lets other tests compare a stored value with
        ' Encrypt of the expected one.
        Assert.Equal(Encrypt("0"), Encrypt("0"))
        Assert.NotEqual(Encrypt("0"), Encrypt("1"))
        Assert.DoesNotContain("geheim", Encrypt("geheim"))
        Assert.Equal("", Decrypt(""))
        Assert.Equal("", Decrypt(Nothing))
        ' Text that is not hex, and hex text that Encrypt never produced, must both give an empty
        ' string rather than throw.
        Assert.Equal("", Decrypt("kein Hex-Text"))
        Assert.Equal("", Decrypt(New String("A"c, 32)))
    End Sub

End Class
