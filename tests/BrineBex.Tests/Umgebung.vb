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

End Module
