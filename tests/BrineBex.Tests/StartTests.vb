''' <summary>Der Programmstart, wie ein Benutzer ihn ausführt (MainModul.Main in eigenem Prozess).</summary>
<Collection("Fenster")>
Public Class StartTests

    Private Shared Function IniWert(Programm As ProgrammProzess, Eintrag As String) As String
        ' The empty default makes a missing entry read as "", so the assertions fail on absent
        ' keys instead of throwing.
        Return New INIDatei With {.Pfad = Programm.IniPfad}.WertLesen("Settings", Eintrag, "", 1024)
    End Function

    <Fact>
    Public Sub ErsterStart_SchreibtStandardwerteUndOeffnetMetroHauptfenster()
        Using Programm As New ProgrammProzess()
            Programm.Starte()
            ' "(Trial)" is a substring match on the main window title.
            Assert.True(ProgrammProzess.WarteAufFenster("(Trial)"), "Metro-Hauptfenster nicht geöffnet")
            Assert.True(IsDate(IniWert(Programm, "FirstRun")))
            For Each Eintrag As String In {"Variante", "Minimized", "StarteTimer", "Datev-Variante"}
                Assert.Equal("0", IniWert(Programm, Eintrag))
            Next
            Assert.Equal("1", IniWert(Programm, "MetroDesign"))
            Assert.Equal("0", Decrypt(IniWert(Programm, "ImportValue")))
            ' The counter is kept in two places: the encrypted INI value must equal the registry
            ' value ImportCode character for character.
            Assert.Equal(IniWert(Programm, "ImportValue"), Programm.RegistryWert("ImportCode"))
            ' SearchValue must decrypt to the plain registry value First.
            Assert.Equal(Programm.RegistryWert("First"), Decrypt(Programm.RegistryWert("SearchValue")))
            Assert.True(IsDate(Programm.RegistryWert("Last")))
            Assert.NotEqual("", Programm.RegistryWert("Version"))
        End Using
    End Sub

    <Fact>
    Public Sub ZweiterStart_BestehtZaehlerpruefungUndOeffnetWieder()
        Using Programm As New ProgrammProzess()
            Programm.Starte()
            Assert.True(ProgrammProzess.WarteAufFenster("(Trial)"))
            ' Dispose kills only the first process. Home stays, so the second start reads the INI
            ' and registry values the first one wrote.
            Programm.Dispose()
            Programm.Starte()
            Assert.True(ProgrammProzess.WarteAufFenster("(Trial)"), "zweiter Start öffnet kein Hauptfenster")
            Assert.False(Programm.Prozess.HasExited)
        End Using
    End Sub

    <Fact>
    Public Sub VeraenderterZaehler_BeendetDasProgrammMitFehlermeldung()
        Using Programm As New ProgrammProzess()
            Programm.Starte()
            Assert.True(ProgrammProzess.WarteAufFenster("(Trial)"))
            Programm.Dispose()
            Dim Ini As New INIDatei With {.Pfad = Programm.IniPfad}
            ' Writing an encrypted "7" makes the INI counter differ from the copy in the registry,
            ' which the program must reject.
            Ini.WertSchreiben("Settings", "ImportValue", Encrypt("7"))
            Programm.Starte()
            ' The message box is titled with the bare program name. The anchors keep the main
            ' window, whose title adds "(Trial)", from matching.
            Assert.True(ProgrammProzess.WarteAufFenster("^SYRINEX-to-DATEV$"), "keine Fehlermeldung")
            ' With a 3-second limit this confirms that no main window follows the error.
            Assert.False(ProgrammProzess.WarteAufFenster("(Trial)", 3))
            ' %@ sends Return to every matching window, which dismisses the message. The program
            ' must then exit within 20 seconds.
            ProgrammProzess.Xdotool("search --onlyvisible --name ^SYRINEX-to-DATEV$ key --window %@ Return")
            Assert.True(Programm.Prozess.WaitForExit(20000), "Programm läuft trotz Zählerfehler weiter")
        End Using
    End Sub

    <Fact>
    Public Sub MetroDesignNull_OeffnetDasKlassischeHauptfenster()
        Using Programm As New ProgrammProzess()
            Programm.KlassischEinrichten()
            Programm.Starte()
            ' The parentheses are escaped because xdotool reads the name as a regular expression;
            ' the whole title must match exactly.
            Assert.True(ProgrammProzess.WarteAufFenster("^SYRINEX-to-DATEV \(Trial\)$"), "FrmMain nicht geöffnet")
            Assert.False(Programm.Prozess.HasExited)
        End Using
    End Sub

    <Fact>
    Public Sub Fragezeichen_ZeigtDieStartschalter()
        Using Programm As New ProgrammProzess()
            Programm.Starte("/?")
            Assert.True(ProgrammProzess.WarteAufFenster("Startsettings"))
            ' The "/?" switch shows the switch overview and must not create the settings file.
            Assert.False(File.Exists(Programm.IniPfad))
        End Using
    End Sub

End Class
