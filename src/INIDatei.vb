Imports System.IO
Imports System.Text

''' <summary>
''' Liest und schreibt eine Einstellungsdatei im Ini-Format ([Abschnitt], Eintrag=Wert), in Code
''' Page 1252. Abschnitte und Einträge werden ohne Beachtung der Groß-/Kleinschreibung gesucht.
''' </summary>
Public Class INIDatei

    Private Shared ReadOnly Kodierung As Encoding = Encoding.GetEncoding(1252)

    Public Property Pfad As String = ""

    ''' <summary>
    ''' Liefert den Wert des Eintrags, oder Standard, wenn Datei, Abschnitt oder Eintrag fehlen.
    ''' Der Wert wird auf Groesse - 1 Zeichen gekürzt.
    ''' </summary>
    Public Function WertLesen(ByVal Abschnitt As String, ByVal Eintrag As String,
                              Optional ByVal Standard As String = "", Optional ByVal Groesse As Integer = 1024) As String
        Dim Zeilen As List(Of String) = DateiLesen()
        Dim Index As Integer = EintragSuchen(Zeilen, AbschnittSuchen(Zeilen, Abschnitt), Eintrag)
        If Index < 0 Then Return Standard
        Dim Wert As String = Zeilen(Index).Substring(Zeilen(Index).IndexOf("="c) + 1).Trim()
        If Wert.Length >= 2 AndAlso Wert.StartsWith("""") AndAlso Wert.EndsWith("""") Then
            Wert = Wert.Substring(1, Wert.Length - 2)
        End If
        If Groesse > 0 AndAlso Wert.Length > Groesse - 1 Then Wert = Wert.Substring(0, Groesse - 1)
        Return Wert
    End Function

    ''' <summary>
    ''' Schreibt den Wert; Datei, Abschnitt und Eintrag werden bei Bedarf angelegt, der Rest der
    ''' Datei bleibt erhalten.
    ''' </summary>
    Public Sub WertSchreiben(ByVal Abschnitt As String, ByVal Eintrag As String, ByVal Wert As String)
        Dim Zeilen As List(Of String) = DateiLesen()
        Dim Kopf As Integer = AbschnittSuchen(Zeilen, Abschnitt)
        Dim Neu As String = Eintrag & "=" & Wert
        If Kopf < 0 Then
            Zeilen.Add("[" & Abschnitt & "]")
            Zeilen.Add(Neu)
        Else
            Dim Index As Integer = EintragSuchen(Zeilen, Kopf, Eintrag)
            If Index >= 0 Then
                Zeilen(Index) = Neu
            Else
                ' Hinter dem letzten nicht leeren Eintrag des Abschnitts einfügen.
                Dim Ende As Integer = Kopf
                For i As Integer = Kopf + 1 To Zeilen.Count - 1
                    If Zeilen(i).Trim().StartsWith("[") Then Exit For
                    If Zeilen(i).Trim() <> "" Then Ende = i
                Next
                Zeilen.Insert(Ende + 1, Neu)
            End If
        End If
        File.WriteAllLines(Pfad, Zeilen, Kodierung)
    End Sub

    ''' <summary>
    ''' Kopiert die Datei unter Pfad nach Ziel. Ueberschreiben erlaubt das Ersetzen einer
    ''' vorhandenen Zieldatei.
    ''' </summary>
    Public Function BackupAnlegen(ByVal Ziel As String, ByVal Ueberschreiben As Boolean) As Boolean
        Try
            File.Copy(Pfad, Ziel, Ueberschreiben)
            Return True
        Catch ex As Exception
            WriteErrorLogFile("BackupAnlegen", Pfad, "0", ex.Message)
            Return False
        End Try
    End Function

    Private Function DateiLesen() As List(Of String)
        If Pfad = "" OrElse Not File.Exists(Pfad) Then Return New List(Of String)
        Return New List(Of String)(File.ReadAllLines(Pfad, Kodierung))
    End Function

    Private Shared Function AbschnittSuchen(Zeilen As List(Of String), Abschnitt As String) As Integer
        For i As Integer = 0 To Zeilen.Count - 1
            If String.Equals(Zeilen(i).Trim(), "[" & Abschnitt.Trim() & "]", StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    Private Shared Function EintragSuchen(Zeilen As List(Of String), Kopf As Integer, Eintrag As String) As Integer
        If Kopf < 0 Then Return -1
        For i As Integer = Kopf + 1 To Zeilen.Count - 1
            Dim Zeile As String = Zeilen(i).Trim()
            If Zeile.StartsWith("[") Then Exit For
            Dim Gleich As Integer = Zeile.IndexOf("="c)
            If Gleich > 0 AndAlso String.Equals(Zeile.Substring(0, Gleich).Trim(), Eintrag.Trim(), StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

End Class
