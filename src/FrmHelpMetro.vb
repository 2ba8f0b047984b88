''' <summary>
''' Shows a help page in a web browser control, placed centred over the main form. Loading builds a
''' file URL for a local page next to the settings file. If the connection test passes, it opens an
''' online help page instead. The title bar always shows the address being opened.
''' </summary>
Public Class FrmHelpMetro
    Private Sub FrmHelpMetro_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strStartPage As String
        strStartPage = AddBackslash(ExtractFilePath(IniFileName), "\") & "webpage.html"
        strStartPage = Replace(strStartPage, "\", "/")
        strStartPage = Replace(strStartPage, " ", "%20")
        strStartPage = "file:///" & strStartPage

        MyBase.Text = PKtName & " - " & strStartPage

        Me.Location = New System.Drawing.Point(((My.Forms.FrmMainMetro.Width - Me.Width) / 2) + My.Forms.FrmMainMetro.Location.X, ((My.Forms.FrmMainMetro.Height - Me.Height) / 2) + My.Forms.FrmMainMetro.Location.Y)
        Me.Hide()

        SetMyMetroFormColors(Me, MetroColor, "")

        Try
            Using New CHourGlass(Me)
                If TestInternetConnection() Then
                    Me.Text = "https://www.help-portal.example/vbnet/webpage.html"
                    Me.WebBrowser1.Navigate("https://www.help-portal.example/vbnet/webpage.html")

                Else
                    Me.Text = strStartPage
                    Me.WebBrowser1.Navigate(strStartPage)
                End If
            End Using
        Catch ex As Exception
        End Try

        Me.Show()
    End Sub

    Private Sub HtmlPanel1_Click(sender As Object, e As EventArgs)

    End Sub
End Class
