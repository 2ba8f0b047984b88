''' <summary>
''' Shows a help page in an embedded browser, taken from a fixed web address when the internet
''' connection test passes and otherwise from a webpage.html file in the settings file's folder.
''' </summary>
Public Class FrmHelp

    Private Sub FrmHelp_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim sFilename As String = AddBackslash(ExtractFilePath(IniFileName), "\") & "webpage.html"
        sFilename = Replace(sFilename, "\", "/")
        sFilename = Replace(sFilename, " ", "%20")
        sFilename = "file:///" & sFilename
        Me.Text = PKtName & " - " & sFilename
        ' Centres the help window over FrmMain.
        Me.Location = New System.Drawing.Point(CInt((FrmMain.Width - Me.Width) / 2 + FrmMain.Location.X), CInt((FrmMain.Height - Me.Height) / 2 + FrmMain.Location.Y))
        ' The form stays hidden while navigation starts, and MyBase.Show below makes it visible
        ' again.
        Me.Hide()
        ' Errors are swallowed, so the window is still shown, possibly empty.
        Try
            Using New CHourGlass(Me)
                If TestInternetConnection() Then

                    Me.Text = "https://www.helpdesk.example/vbnet/webpage.html"
                    Me.WebBrowser1.Navigate("https://www.helpdesk.example/vbnet/webpage.html")

                Else
                    Me.Text = sFilename
                    Me.WebBrowser1.Navigate(sFilename)
                End If
            End Using
        Catch ex As Exception
        End Try
        MyBase.Show()
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted

    End Sub
End Class
