Imports System.Drawing

''' <summary>Der Reiter Einstellungen des Metro-Hauptfensters: Laden aus Datenbank und [Settings], Speichern, Farbe, Design.</summary>
<Collection("Fenster")>
Public Class EinstellungenTests
    Implements IDisposable

    ''' <summary>
    ''' Window opened by the constructor on TabPage3. Every test disposes it in Dispose.
    ''' </summary>
    Private F As FrmMainMetro

    ''' <summary>
    ''' The [Settings] values are written before the window opens, because Load fills the settings
    ''' tab from them.
    ''' </summary>
    Public Sub New()
        Umgebung.NeueEinstellungen()
        FirstRun = False
        Running = False
        MetroColor = 4
        Umgebung.DatenbankEinstellungen()
        ' Worked example: Belegart 5 selects the fifth type, Gutschrift. MultiBelegArten "1,4"
        ' ticks rows 1 and 4, Angebot and Rechnung. Variante 1 and Datev-Variante 1 show as the
        ' second entries of their combos.
        Dim Werte As String(,) = {{"FirstRun", "01.12.2026"}, {"Belegart", "5"}, {"MultiBelegArten", "1,4"}, {"Datev-Variante", "1"}, {"Variante", "1"}, {"InterVal", "12"}, {"MetroDesign", "1"}}
        For i = 0 To Werte.GetUpperBound(0)
            Write_INI("Settings", Werte(i, 0), Werte(i, 1))
        Next
        F = DatenbankTests.Oeffne()
        F.MetroTabControl1.SelectedTab = F.TabPage3
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        F.Dispose()
    End Sub

    <Fact>
    Public Sub Laden_FuelltBelegartenVariantenIntervallDesignUndFarbe()
        Dim Arten As String() = {"Angebot", "Auftragsbestätigung", "Lieferschein", "Rechnung", "Gutschrift"}
        Assert.Equal(Arten, F.MetroComboBox2.Items.Cast(Of Object).Select(Function(i) i.ToString()))
        Assert.Equal("Gutschrift", F.MetroComboBox2.Text)
        Assert.Equal(Arten, F.ListViewExtended1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text))
        ' Ticks follow MultiBelegArten "1,4" counted from 1.
        Assert.Equal({True, False, False, True, False}, F.ListViewExtended1.Items.Cast(Of ListViewItem).Select(Function(i) i.Checked))
        Assert.Equal({"Invoice", "Quell Verzeichnisse durchsuchen", "12", "Metro Design", "Teal"},
                     {F.MetroComboBox1.Text, F.MetroComboBox3.Text, F.MetroComboBox4.Text, F.MetroComboBox5.Text, F.MetroComboBox6.Text})
        ' Range(MinInterVal, 61 - MinInterVal) runs from MinInterVal up to 60 inclusive.
        Assert.Equal(Enumerable.Range(MinInterVal, 61 - MinInterVal).Select(Function(x) CStr(x)), F.MetroComboBox4.Items.Cast(Of String))
        Assert.True(F.MetroComboBox6.Visible)
    End Sub

    <Fact>
    Public Sub Speichern_SchreibtAlleWerteNachSettings()
        ' Change every control, then save once; each change maps to one expected key below.
        F.MetroComboBox1.SelectedIndex = 0
        F.MetroComboBox2.SelectedIndex = 2
        F.ListViewExtended1.Items(0).Checked = False
        F.ListViewExtended1.Items(4).Checked = True
        F.MetroComboBox3.SelectedIndex = 0
        F.MetroComboBox4.Text = "15"
        F.MetroComboBox6.SelectedIndex = 7
        Dim D As Dialoge = Dialoge.Beantworte(Sub() F.MetroButton2.PerformClick(), DialogResult.OK)
        Assert.Equal({"Einstellungen gespeichert"}, D.Texte)
        ' Index 2 is stored as Belegart 3, so the stored value is the index plus 1. Unticking row
        ' 1 and ticking row 5 gives "4,5". StarteTimer and Minimized are written empty.
        Dim Erwartet As String(,) = {{"Datev-Variante", "0"}, {"Belegart", "3"}, {"MultiBelegArten", "4,5"}, {"Variante", "0"}, {"InterVal", "15"}, {"MetroDesign", "1"}, {"MetroDesignColor", "7"},
            {"StarteTimer", ""}, {"Minimized", ""}}
        For i = 0 To Erwartet.GetUpperBound(0)
            Assert.Equal(Erwartet(i, 1), Get_InI("Settings", Erwartet(i, 0)))
        Next
        ' Saving also updates the module-level values the export code reads, not only the file.
        Assert.Equal({"3", "4,5", "15"}, {BelegArten, MultiBelegArten, CStr(MyInterVal)})
    End Sub

    <Fact>
    Public Sub Farbe_FaerbtFensterSofortUm()
        ' Index 10 restyles the form and its button to Red at once, and the icon takes
        ' GetMyColor(10). The connection icon keeps its green status colour.
        F.MetroComboBox6.SelectedIndex = 10
        Assert.Equal(MetroFramework.MetroColorStyle.Red, F.Style)
        Assert.Equal(MetroFramework.MetroColorStyle.Red, F.MetroButton2.Style)
        Assert.Equal(GetMyColor(10), F.IconButton2.IconColor)
        Assert.Equal(Color.Green, F.IconConnectionStatus.IconColor)
    End Sub

    <Fact>
    Public Sub WindowsStandart_BlendetFarbeAusUndMeldetNeustartBeimSpeichern()
        ' Index 0 hides the colour combo. On save it stores MetroDesign 0 and appends the restart
        ' note to the same message.
        F.MetroComboBox5.SelectedIndex = 0
        Assert.False(F.MetroComboBox6.Visible)
        Dim D As Dialoge = Dialoge.Beantworte(Sub() F.MetroButton2.PerformClick(), DialogResult.OK)
        Assert.Equal({"Einstellungen gespeichert" & vbNewLine & "Sie haben das Design geändert. Um diese Änderungen wirksam werden zu lassen, muss das Programm neu gestartet werden"}, D.Texte)
        Assert.Equal("0", Get_InI("Settings", "MetroDesign"))
    End Sub

End Class
