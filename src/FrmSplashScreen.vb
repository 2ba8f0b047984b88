''' <summary>
''' Shows the splash form in the shared form colours and lines its five labels up in a column 20
''' pixels right of the picture box, keeping the form hidden while it is rearranged and repainting
''' it whenever it is activated.
''' </summary>
Public Class FrmSplashScreen

    Private Sub FrmSplashScreen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Hide()

        Me.Text = ""
        MdlColor.SetMyFormColors(Me, "")

        ' Only X changes and each label keeps its designer Y, so with PictureBox1 at X 12 and 100
        ' wide every label starts at X 132.
        Label2.Location = New Point(PictureBox1.Location.X + PictureBox1.Width + 20, Label2.Location.Y)
        Label3.Location = New Point(PictureBox1.Location.X + PictureBox1.Width + 20, Label3.Location.Y)
        Label4.Location = New Point(PictureBox1.Location.X + PictureBox1.Width + 20, Label4.Location.Y)
        Label5.Location = New Point(PictureBox1.Location.X + PictureBox1.Width + 20, Label5.Location.Y)
        Label6.Location = New Point(PictureBox1.Location.X + PictureBox1.Width + 20, Label6.Location.Y)
        Me.Show()
    End Sub

    Private Sub FrmSplashScreen_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Me.Refresh()
    End Sub

    Private Sub FrmSplashScreen_Invalidated(sender As Object, e As InvalidateEventArgs) Handles Me.Invalidated


    End Sub
End Class
