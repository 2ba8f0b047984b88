Imports System.Reflection

''' <summary>
''' Beantwortet die modalen Fenster (MsgBox, MetroMessageBox, ShowDialog), die während einer Aktion
''' aufgehen, der Reihe nach mit den gegebenen Antworten, und merkt sich ihre Texte.
''' </summary>
Public Class Dialoge

    ''' <summary>Text jeder Meldung (bei eigenen Fenstern deren Titel), in der Reihenfolge des Erscheinens.</summary>
    Public ReadOnly Texte As New List(Of String)
    Private ReadOnly Antworten As Queue(Of Func(Of Form, DialogResult))
    Private ReadOnly Beantwortet As New HashSet(Of Form)

    Private Sub New(Antworten As IEnumerable(Of Func(Of Form, DialogResult)))
        Me.Antworten = New Queue(Of Func(Of Form, DialogResult))(Antworten)
    End Sub

    ''' <summary>Führt Aktion aus und beantwortet jedes modale Fenster mit der nächsten Antwort (danach Cancel).</summary>
    Public Shared Function Beantworte(Aktion As Action, ParamArray Antworten As DialogResult()) As Dialoge
        Return BeantworteMit(Aktion, Antworten.Select(Function(a) New Func(Of Form, DialogResult)(Function(f) a)).ToArray())
    End Function

    ''' <summary>Wie Beantworte; jede Antwort darf das Fenster vorher ausfüllen.</summary>
    Public Shared Function BeantworteMit(Aktion As Action, ParamArray Antworten As Func(Of Form, DialogResult)()) As Dialoge
        Dim D As New Dialoge(Antworten)
        Using Uhr As New Timer With {.Interval = 100}
            AddHandler Uhr.Tick, AddressOf D.Pruefe
            Uhr.Start()
            Aktion()
            Uhr.Stop()
        End Using
        Return D
    End Function

    Private Sub Pruefe(sender As Object, e As EventArgs)
        For Each Fenster As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Fenster.Modal AndAlso Fenster.Visible AndAlso Beantwortet.Add(Fenster) Then
                Dim Meldung = Fenster.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Texte.Add(If(Meldung Is Nothing, Fenster.Text, CStr(Meldung.GetValue(Fenster))))
                Fenster.DialogResult = If(Antworten.Count > 0, Antworten.Dequeue()(Fenster), DialogResult.Cancel)
                Exit For
            End If
        Next
    End Sub

End Class
