''' <summary>
''' Richtet für Tests im Testprozess die globalen Pfade so ein, wie MainModul.Main sie setzt, in
''' einem eigenen neuen Ordner.
''' </summary>
Public Module Umgebung

    Public Function NeueEinstellungen() As String
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "bbx-set-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Ordner)
        PKtName = "SYRINEX-to-DATEV"
        IniFileName = Path.Combine(Ordner, "system.atd")
        IniFileSYRINEX = Path.Combine(Ordner, "myafs.atd")
        LogFileName = Path.Combine(Ordner, "error.txt")
        UpdateLogFileName = Path.Combine(Ordner, "update.txt")
        Write_INI("Settings", "PingAdresse", "127.0.0.1")
        Return Ordner
    End Function

    ''' <summary>Port der Stand-in-Datenbank (stubs/db/start-db.sh), aus BRINEBEX_DB_PORT, sonst 3306.</summary>
    Public ReadOnly Property DatenbankPort As String
        Get
            Return If(Environment.GetEnvironmentVariable("BRINEBEX_DB_PORT"), "3306")
        End Get
    End Property

    ''' <summary>Schreibt [Database] so, wie das Speichern im Datenbank-Reiter es für MariaDB tut.</summary>
    Public Sub DatenbankEinstellungen(Optional Passwort As String = "brinebex")
        Write_INI("Database", "Server", "127.0.0.1")
        Write_INI("Database", "Datenbank", "syrinex_wawi_db")
        Write_INI("Database", "Port", DatenbankPort)
        Write_INI("Database", "Benutzername", "brinebex")
        Write_INI("Database", "Passwort", Encrypt(Passwort))
        Write_INI("Database", "ServerTyp", "1")
        Write_INI("Database", "Windowsanmeldung", "0")
    End Sub

    ''' <summary>Führt einen SQL-Befehl in der Stand-in-Datenbank aus und liefert den ersten Wert als Text.</summary>
    Public Function DatenbankAbfrage(Befehl As String) As String
        Using C As New Odbc.OdbcConnection(Get_NewConnectionStrg("127.0.0.1", 1, "syrinex_wawi_db", DatenbankPort, "brinebex", "brinebex", True)), Cmd As New Odbc.OdbcCommand(Befehl, C)
            C.Open()
            Return Convert.ToString(Cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>Lädt Schema und Beispieldaten der Stand-in-Datenbank neu.</summary>
    Public Sub DatenbankZuruecksetzen()
        Dim Skript As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs", "db", "start-db.sh"))
        Using P As Process = Process.Start(New ProcessStartInfo("bash", ControlChars.Quote & Skript & ControlChars.Quote) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            P.StandardOutput.ReadToEnd()
            P.WaitForExit()
        End Using
    End Sub

End Module
