''' <summary>
''' Shows a product information window. On load it hides itself, sets the title from PKtName, lines
''' up the labels beside the picture, centres the close button, fills in the trial record limit and
''' places itself over the main form, then shows itself again.
''' </summary>
Public Class FrmInformationen
    ''' <summary>
    ''' Form wird geladen
    ''' </summary>
    Private Sub FrmInformationen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Hide()
        Text = PKtName & "-Informationen"
        Using New CHourGlass(Me)
            CenterControl(Me, Label1)
            ' Labels 2 to 6 get the same x position, 20 pixels right of the picture's right edge,
            ' and keep their own y.
            Label2.Location = New Point(PictureBox1.Location.X + PictureBox1.Width + 20, Label2.Location.Y)
            Label3.Location = New Point(PictureBox1.Location.X + PictureBox1.Width + 20, Label3.Location.Y)
            Label4.Location = New Point(PictureBox1.Location.X + PictureBox1.Width + 20, Label4.Location.Y)
            Label5.Location = New Point(PictureBox1.Location.X + PictureBox1.Width + 20, Label5.Location.Y)
            Label6.Location = New Point(PictureBox1.Location.X + PictureBox1.Width + 20, Label6.Location.Y)
            ' Under implicit conversion the halved width rounds to even: a form 400 wide and a
            ' button 75 wide give 162.5, so x = 162.
            Button1.Location = New Point((Me.Width - Button1.Width) / 2, Button1.Location.Y)
            Label8.Text = "In der Trial Version können bis zu " & CStr(TrialMax) & " Datensätze verarbeitet werden."
            ' Centres over FrmMain: if FrmMain is 800 wide at x 100 and this form is 300 wide, x =
            ' (800 - 300) / 2 + 100 = 350.
            Location = New System.Drawing.Point((My.Forms.FrmMain.Width - Width) / 2 + My.Forms.FrmMain.Location.X, (My.Forms.FrmMain.Height - Height) / 2 + My.Forms.FrmMain.Location.Y)
            SetMyFormColors(Me, "")
        End Using
        MyBase.Show()
    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

End Class
