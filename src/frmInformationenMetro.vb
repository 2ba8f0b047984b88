' Shows an information dialog centred over the main form that states the trial record limit, with
' a button that closes it.
Imports MetroFramework

Public Class frmInformationenMetro

    Private Sub frmInformationenMetro_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Hide()
        Me.Text = PKtName & "-Informationen"
        Using New CHourGlass(Me)

            Me.MetroLabel7.Text = "In der Trial Version können bis zu " & TrialMax & " Datensätze verarbeitet werden."

            ' Centres this form on the main form, so a 400-wide form over an 800-wide main form at
            ' X=100 lands at X=300.
            Me.Location = New System.Drawing.Point(((My.Forms.FrmMainMetro.Width - Me.Width) / 2) + My.Forms.FrmMainMetro.Location.X, ((My.Forms.FrmMainMetro.Height - Me.Height) / 2) + My.Forms.FrmMainMetro.Location.Y)

            SetMyMetroFormColors(Me, MetroColor, "")
        End Using

        Me.Show()
    End Sub

    Private Sub MetroButton2_Click(sender As Object, e As EventArgs) Handles MetroButton2.Click
        Me.Close()
    End Sub
End Class
