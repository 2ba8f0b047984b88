Imports System.IO
Imports System.Net
Public Class AutoUpdate
    Public Function AutoUpdate(ByRef CommandLine As String, ByVal RemotePath As String, Optional ByVal NOWarnning As Boolean = False) As Boolean
        Dim WC As New WebClient
        ' The decrypted account from MdlMain is used for both downloads, update.dat on WC and
        ' AutoUpdate.exe on WC1.
        Dim UPUserName As String = Decrypt(MdlMain.FTPUserName)
        Dim UPPassword As String = Decrypt(MdlMain.FTPPasswort)

        ' Marker placed between the updater arguments and the original command line in Parameters;
        ' finding it on this process's command line stops the check.
        Dim endSeperator As String = "&**#@!"
        Dim UpdateFile As String = "update.dat"
        ' CommandLine is set before any return, so the caller always receives the command line
        ' with the marker stripped.
        CommandLine = Replace(Command(), endSeperator, "")                   ' Prüfen ob die Kommandozeile einen entsprechenden Aufruf erhalten hat
        ' With the marker present, the copy of AutoUpdate.exe left in the startup folder is
        ' deleted and any error from that is ignored.
        If InStr(Command(), endSeperator) > 0 Then
            Try
                File.Delete(Application.StartupPath & "\AutoUpdate.exe")
            Catch ex As Exception
            End Try
            Return False                    ' Es kann keine Kommandozeilen-Parameter geben, also ein Abbruch
        End If

        ' RC becomes True only once Process.Start has launched AutoUpdate.exe; every other path
        ' returns False.
        Dim RC As Boolean = False
        Try
            WC.Credentials = New NetworkCredential(UPUserName, UPPassword)
            Dim UpdateText As String = ""
            Try
                ' RemotePath is joined directly with file names, so it must end with its own
                ' separator. A failed download is logged and leaves UpdateText empty, which skips
                ' the update.
                UpdateText = WC.DownloadString(RemotePath & UpdateFile)
            Catch ex As Exception
                WriteErrorLogFile("AutoUpdate", New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileName, New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileLineNumber, ex.Message)
            End Try

            If UpdateText <> "" Then
                ' update.dat is read as version|value: field 0 is compared with the running
                ' version and field 1 is passed on to the updater; text without a '|' makes
                ' ZeilenText(1) throw into the outer Catch.
                Dim ZeilenText() As String = Split(UpdateText, "|")
                Dim NeueVersion As Version = Nothing, AktuelleVersion As Version = Nothing
                ' Versions are compared part by part, so 1.10 is newer than 1.9, as in FrmUpdate.
                If If(Version.TryParse(ZeilenText(0), NeueVersion) AndAlso Version.TryParse(Application.ProductVersion, AktuelleVersion), NeueVersion > AktuelleVersion, ZeilenText(0) > Application.ProductVersion) Then
                    ' Example: with ExecutablePath C:\App\App.exe, field 1 "X" and Command() "-a",
                    ' Parameters is "C:\App\App.exe|<RemotePath>|X|&**#@!|-a".
                    Dim Parameters As String = Application.ExecutablePath & "|" & RemotePath & "|" & ZeilenText(1) & "|" & endSeperator & "|" & Command()
                    Try
                        Try
                            Using WC1 As New WebClient
                                WC1.Credentials = New NetworkCredential(UPUserName, UPPassword)
                                ' A failed download only shows a message; the code still goes on
                                ' to start AutoUpdate.exe, and a failure there is logged by the
                                ' Catch below.
                                WC1.DownloadFile(RemotePath & "AutoUpdate.exe", Application.StartupPath & "\AutoUpdate.exe")
                            End Using
                        Catch ex As Exception
                            MessageBox.Show(ex.Message, PKtName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                        ' Under the IDE the updater is never started and the downloaded copy is
                        ' removed.
                        If Not IsExecutedInIDE() Then
                            ' NOWarnning starts the updater without asking the user.
                            If NOWarnning Then
                                System.Diagnostics.Process.Start(Application.StartupPath & "\AutoUpdate.exe", Parameters)
                                RC = True
                            Else
                                If vbYes = MsgBox("Es liegt ein Update vor, soll das Update durchgeführt werden?", vbYesNo, PKtName) Then
                                    System.Diagnostics.Process.Start(Application.StartupPath & "\AutoUpdate.exe", Parameters)
                                    RC = True
                                Else
                                    Try
                                        ' Declining removes the downloaded updater, and RC stays
                                        ' False.
                                        File.Delete(Application.StartupPath & "\AutoUpdate.exe")
                                    Catch ex As Exception
                                        WriteErrorLogFile("AutoUpdate", New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileName, New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileLineNumber, ex.Message)
                                        RC = False
                                    End Try
                                End If
                            End If
                        Else
                            Try
                                File.Delete(Application.StartupPath & "\AutoUpdate.exe")
                            Catch ex As Exception
                                WriteErrorLogFile("AutoUpdate", New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileName, New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileLineNumber, ex.Message)
                                RC = False
                            End Try
                        End If
                    Catch ex As Exception
                        WriteErrorLogFile("AutoUpdate", New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileName, New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileLineNumber, ex.Message)
                        RC = False
                    End Try
                End If
            End If
        Catch ex As Exception
            ' Only errors not caught by the inner blocks reach this message, including a malformed
            ' update.dat.
            RC = False
            MsgBox("Es ist eine Problem mit dem Auto-Updater aufgetretten." & vbCr & "Bitte Kontaktieren Sie Quavitro1" & vbCr & ex.Message, MsgBoxStyle.Critical, PKtName)
        End Try
        WC.Dispose()
        Return RC
    End Function

End Class
