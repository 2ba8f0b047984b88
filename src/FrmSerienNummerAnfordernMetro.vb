''' <summary>
''' Zeigt, was für die Ausstellung eines Produktkeys für diesen Rechner benötigt wird. Das Fenster
''' sendet nichts und erzeugt keinen Key.
''' </summary>
Public Class FrmSerienNummerAnfordernMetro
    Inherits MetroFramework.Forms.MetroForm

    Friend WithEvents LabelHinweis As MetroFramework.Controls.MetroLabel
    Friend WithEvents TextBoxAngaben As MetroFramework.Controls.MetroTextBox
    Friend WithEvents ButtonSchliessen As MetroFramework.Controls.MetroButton

    ''' <summary>
    ''' Builds all controls in code; StartPosition is Manual so that the position set in the Load
    ''' handler is kept, and CancelButton lets Esc run ButtonSchliessen_Click.
    ''' </summary>
    Public Sub New()
        LabelHinweis = New MetroFramework.Controls.MetroLabel With {.Location = New Point(20, 64), .Size = New Size(440, 40),
            .Text = "Bitte senden Sie uns diese Angaben, um eine Seriennummer für diesen Rechner zu erhalten:"}
        TextBoxAngaben = New MetroFramework.Controls.MetroTextBox With {.Location = New Point(20, 110), .Size = New Size(440, 80), .Multiline = True, .ReadOnly = True}
        ButtonSchliessen = New MetroFramework.Controls.MetroButton With {.Location = New Point(375, 205), .Size = New Size(85, 28), .Text = "Schließen"}
        Controls.AddRange(New Control() {LabelHinweis, TextBoxAngaben, ButtonSchliessen})
        ClientSize = New Size(480, 250)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.Manual
        Text = "Seriennummer anfordern"
        CancelButton = ButtonSchliessen
    End Sub

    Private Sub FrmSerienNummerAnfordernMetro_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetMyMetroFormColors(Me, MetroColor, "")
        ' Über dem Hauptfenster des gewählten Designs zentrieren.
        Dim Haupt As Form = If(MetroDesign, CType(FrmMainMetro, Form), FrmMain)
        ' The / operator yields a Double, so CInt is needed. Example: a main window at (100, 50)
        ' sized 1000×700 and a dialog of 500×300 give X = (1000 − 500) / 2 + 100 = 350 and Y =
        ' (700 − 300) / 2 + 50 = 250.
        Me.Location = New Point(CInt((Haupt.Width - Me.Width) / 2 + Haupt.Location.X), CInt((Haupt.Height - Me.Height) / 2 + Haupt.Location.Y))
        ' vbCrLf separates the lines in the multiline box, and ReadOnly still lets the user select
        ' and copy the three values.
        TextBoxAngaben.Text = "Programm: " & PKtName & vbCrLf &
                              "Preis: " & ProgrammPreis & vbCrLf &
                              "Rechner-Kennung: " & HDDSerial
    End Sub

    Private Sub ButtonSchliessen_Click(sender As Object, e As EventArgs) Handles ButtonSchliessen.Click
        Me.Close()
    End Sub

End Class
