''' <summary>
''' Looks for a newer program version when the form loads and offers to install it. On load the form
''' is centred over FrmMain and shows the executing assembly's version, and CheckForUpdate then
''' reads update.dat from FTPURLPath. Button2 is shown only if that file names a newer version and
''' UseUpdateSystem is set. Clicking it either runs MyAutoUpdate and exits, or asks first and then
''' starts the setup file under RemotePath.
''' </summary>
Public Class FrmUpdate
    Private MyAutoUpdate As New AutoUpdate

    Private Sub CheckForUpdate()
        ' These controls are reset before the early exits below, so a skipped check leaves no
        ' stale result or update button on screen.
        Button2.Enabled = False
        Button2.Visible = False
        Label5.Visible = False
        Label2.Visible = False
        If Running = True Then Exit Sub

        If FTPUserName = "" Then Exit Sub
        If FTPPasswort = "" Then Exit Sub
        If FTPURLPath = "" Then Exit Sub

        If TestInternetConnection() = False Then
            Label2.Text = "keine Internetverbindung"
            Label2.Visible = True
            Exit Sub
        End If

        Try
            Dim UPUserName As String = Decrypt(FTPUserName)
            Dim UPPassword As String = Decrypt(FTPPasswort)

            Dim myURL As String = FTPURLPath & "update.dat"
            Dim UpdateText As String
            Using request As New System.Net.WebClient
                request.Credentials = New System.Net.NetworkCredential(UPUserName, UPPassword)
                UpdateText = request.DownloadString(myURL)
            End Using

            Dim ZeilenText() As String
            ' in ZeilenText stehen alle Datensätze zurück.
            ZeilenText = Split(UpdateText, "|")

            Label2.Text = ZeilenText(0)
            Label5.Visible = True
            Label2.Visible = True

            Dim NeueVersion As Version = Nothing
            Dim AktuelleVersion As Version = Nothing
            Dim IstNeuer As Boolean
            ' Version.TryParse compares part by part, so "1.10.0" counts as newer than "1.9.0". If
            ' either side fails to parse, the two strings are compared as text instead.
            If Version.TryParse(ZeilenText(0), NeueVersion) AndAlso Version.TryParse(Application.ProductVersion, AktuelleVersion) Then
                IstNeuer = NeueVersion > AktuelleVersion
            Else
                IstNeuer = ZeilenText(0) > Application.ProductVersion
            End If

            If IstNeuer Then
                If UseUpdateSystem = True Then
                    Button2.Visible = True
                    Button2.Enabled = True
                End If
            End If

        Catch ex As Exception
            ' A failure in decrypting, downloading or reading the file all ends here, with the
            ' exception message added to the label.
            Label2.Text = "Error, Kann Updatedatei nicht finden" & ex.Message
            Label2.Visible = True

        End Try
    End Sub

    Private Sub FrmUpdate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Hide()
        Using New CHourGlass(Me)
            ' With FrmMain 800 wide at X 100 and this form 400 wide, X is (800 - 400) / 2 + 100 =
            ' 300, and Y is worked out the same way.
            Me.Location = New Point(((FrmMain.Width - Me.Width) / 2) + FrmMain.Location.X, ((FrmMain.Height - Me.Height) / 2) + FrmMain.Location.Y)
            Dim AppName As System.Reflection.AssemblyName = System.Reflection.Assembly.GetExecutingAssembly.GetName
            Dim VersionString As String = AppName.Version.ToString
            Label1.Text = VersionString
            SetMyFormColors(Me, "")
            CheckForUpdate()
        End Using
        Me.Show()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If UseUpdateSystem = True Then

            ' The form is disposed, UpdateMyVersion is set and the application exits only when
            ' AutoUpdate returns True. Otherwise the form stays open.
            If MyAutoUpdate.AutoUpdate(CommandLine, FTPURLPath, False) = True Then
                Me.Dispose()
                UpdateMyVersion = True
                Application.Exit()
            End If
        Else
            Dim msg As String = "Mit dem Download der neuen Version beginnen?"
            Dim MyAntwort As Integer = MsgBox(msg, vbYesNo, PKtName)
            If MyAntwort <> vbYes Then Exit Sub
            Dim datei As String = RemotePath & "setup-syrinex-to-datev.exe"


            System.Diagnostics.Process.Start(datei)
        End If


    End Sub
End Class
