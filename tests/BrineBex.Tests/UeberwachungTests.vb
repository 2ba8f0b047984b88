Imports System.Threading

''' <summary>MultipleFileSystemWatcher: Meldungen aus den überwachten Ordnern an jeden Empfänger.</summary>
Public Class UeberwachungTests

    <Fact>
    Public Sub Meldung_ErreichtJedenEmpfaengerEinmal_EntfernteOrdnerSchweigen()
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "bbx-fsw-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Ordner)
        Dim Waechter As New MultipleFileSystemWatcher({Ordner})
        Dim Erster As Integer, Zweiter As Integer
        ' Der erste Empfänger scheitert an seiner ersten Meldung.
        AddHandler Waechter.Created, Sub(s, e)
                                         ' Only the first call throws. Later calls just count, so
                                         ' the test shows that one handler's exception does not
                                         ' keep the second handler from receiving the event.
                                         If Interlocked.Increment(Erster) = 1 Then Throw New IOException("belegt")
                                     End Sub
        AddHandler Waechter.Created, Sub(s, e) Interlocked.Increment(Zweiter)
        Dim Neu = Function(Name As String) As Integer
                      File.WriteAllText(Path.Combine(Ordner, Name), "")
                      ' The 1.5-second pause lets the watcher's event arrive before the second
                      ' handler's count is returned.
                      Thread.Sleep(1500)
                      Return Zweiter
                  End Function
        Assert.Equal(1, Neu("a.pdf"))
        Assert.Equal(1, Erster)
        Waechter.RemovePath(Ordner)
        ' With the folder removed, the new file raises nothing and the count stays at 1.
        Assert.Equal(1, Neu("b.pdf"))
        Waechter.AddPath(Ordner)
        ' Adding the folder again resumes notifications, so the count rises to 2.
        Assert.Equal(2, Neu("c.pdf"))
        Waechter.RemoveAll()
        ' RemoveAll silences the folder as well, so the count stays at 2.
        Assert.Equal(2, Neu("d.pdf"))
    End Sub

End Class
