' Holds the settings page of the main form. Load_InI_Setting restores a saved .atd settings file
' by reading each known key from that file and writing it back under the same section and key
' through Write_INI with no file given. After that it asks for a restart. The other handlers pick
' folders and the database server, filter numeric input, recolor the form, and allow the next tab
' only when the database or client test flags are set. MetroButton2_Click writes the page's
' control values back into the settings, along with the globals BelegArten, MultiBelegArten and
' MyInterVal.
Imports System.IO
Imports System.Management
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.IO.Compression
Imports SKGL
Imports MetroFramework
Imports MetroFramework.Controls
Imports FontAwesome.Sharp
Imports System.Numerics
Imports Microsoft.SqlServer.Management.Smo
Imports System.Data.SqlClient

Partial Public Class FrmMainMetro
    Inherits MetroFramework.Forms.MetroForm

    ' Define private variables.

    Private Sub Load_InI_Setting(ByVal NewIniFile As String)
        ' sTest carries each value from the read to the write, i numbers the client sections and j
        ' numbers the five checkbox keys inside each section.
        Dim sTest As String = ""
        Dim i As Integer = 0
        Dim j As Integer = 0

        ' FirstRun must parse as a date. Any file that fails this check is rejected as a whole,
        ' and none of its keys are copied.
        sTest = Get_InI("Settings", "FirstRun", "", NewIniFile)
        If Not IsDate(sTest) Then
            MetroFramework.MetroMessageBox.Show(Me, "Sie versuchen eine ungültige " & PKtName & "-Einstellungsdatei zu laden!", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Error)

        Else


            Try

                ' Values are copied verbatim. A key missing from the chosen file is read with the
                ' default "" and then written as an empty value, which overwrites the current one.
                Write_INI("Settings", "FirstRun", sTest, "")
                sTest = Get_InI("Settings", "InterVal", "", NewIniFile)
                Write_INI("Settings", "InterVal", sTest, "")
                sTest = Get_InI("Settings", "StarteTimer", "", NewIniFile)
                Write_INI("Settings", "StarteTimer", sTest, "")
                sTest = Get_InI("Settings", "Minimized", "", NewIniFile)
                Write_INI("Settings", "Minimized", sTest, "")
                sTest = Get_InI("Settings", "Variante", "", NewIniFile)
                Write_INI("Settings", "Variante", sTest, "")
                sTest = Get_InI("Settings", "Seriennummer", "", NewIniFile)
                Write_INI("Settings", "Seriennummer", sTest, "")

                ' The Database section is copied the same way, key by key, with Passwort passed
                ' through as it is stored in the file.
                sTest = Get_InI("Database", "Server", "", NewIniFile)
                Write_INI("Database", "Server", sTest, "")
                sTest = Get_InI("Database", "Datenbank", "", NewIniFile)
                Write_INI("Database", "Datenbank", sTest, "")
                sTest = Get_InI("Database", "Port", "", NewIniFile)
                Write_INI("Database", "Port", sTest, "")
                sTest = Get_InI("Database", "Benutzername", "", NewIniFile)
                Write_INI("Database", "Benutzername", sTest, "")
                sTest = Get_InI("Database", "Passwort", "", NewIniFile)
                Write_INI("Database", "Passwort", sTest, "")
                sTest = Get_InI("Database", "Windowsanmeldung", "", NewIniFile)
                Write_INI("Database", "Windowsanmeldung", sTest, "")
                sTest = Get_InI("Database", "ServerTyp", "", NewIniFile)
                Write_INI("Database", "ServerTyp", sTest, "")

                ' Client sections are read as MandantSettings0, MandantSettings1 and so on. The
                ' copy stops at the first section whose MandantID is not numeric, so numbering
                ' must be contiguous from 0. With sections 0, 1 and 3, only 0 and 1 are copied. A
                ' file with no MandantSettings0 copies no clients, and the active ones are emptied
                ' below, but it still reports success.
                While IsNumeric(Get_InI("MandantSettings" & i, "MandantID", "", NewIniFile))
                    ' The MandantID just tested by the While condition is read once more here and
                    ' copied first.
                    sTest = Get_InI("MandantSettings" & i, "MandantID", "", NewIniFile)
                    Write_INI("MandantSettings" & i, "MandantID", sTest, "")
                    sTest = Get_InI("MandantSettings" & i, "Source", "", NewIniFile)
                    Write_INI("MandantSettings" & i, "Source", sTest, "")
                    sTest = Get_InI("MandantSettings" & i, "Target", "", NewIniFile)
                    Write_INI("MandantSettings" & i, "Target", sTest, "")
                    sTest = Get_InI("MandantSettings" & i, "Beraternummer", "", NewIniFile)
                    Write_INI("MandantSettings" & i, "Beraternummer", sTest, "")
                    sTest = Get_InI("MandantSettings" & i, "Client", "", NewIniFile)
                    Write_INI("MandantSettings" & i, "Client", sTest, "")
                    sTest = Get_InI("MandantSettings" & i, "Clientname", "", NewIniFile)
                    Write_INI("MandantSettings" & i, "Clientname", sTest, "")
                    sTest = Get_InI("MandantSettings" & i, "MandantName", "", NewIniFile)
                    Write_INI("MandantSettings" & i, "MandantName", sTest, "")


                    ' j restarts at 1 for each client, and Loop Until j > 5 copies exactly
                    ' CheckBox1 through CheckBox5. Higher-numbered checkbox keys in the file are
                    ' ignored.
                    j = 1
                    Do

                        sTest = Get_InI("MandantSettings" & i, "CheckBox" & j, "", NewIniFile)
                        Write_INI("MandantSettings" & i, "CheckBox" & j, sTest, "")
                        j += 1
                    Loop Until j > 5
                    ' After the loop, i equals the number of sections copied. With sections 0 and
                    ' 1 present, i ends at 2, which is the first section that
                    ' Leere_MandantSettings receives.
                    i += 1
                End While

                ' Client sections beyond the loaded ones are emptied, so no client of the old
                ' settings is loaded after the restart.
                Leere_MandantSettings(i)

                MetroFramework.MetroMessageBox.Show(Me, "Einstellungen erfolgreich geladen, Programm wird beendet und muss neu gestartet werden!", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Question)

                ' The flag is set before Application.Exit, so it already holds True while the
                ' application shuts down after the successful copy.
                UpdateMyVersion = True
                Application.Exit()

            Catch ex As Exception
                ' A failed write leaves the settings partly copied: it is logged and shown.
                WriteErrorLogFile("Load_InI_Setting", New StackTrace(True).GetFrame(0).GetFileName, CStr(New StackTrace(True).GetFrame(0).GetFileLineNumber), ex.Message)
                MetroFramework.MetroMessageBox.Show(Me, ex.Message, PKtName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub

    Private Sub LadenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LadenToolStripMenuItem.Click
        ' Processes pending window messages, such as the closing menu, before the file dialog
        ' opens.
        Application.DoEvents()

        Try
            ' The dialog starts in the folder of the current settings file and proposes that
            ' file's name. The filter shows only .atd backup files.
            OpenFileDialog1.InitialDirectory = ExtractFilePath(IniFileName)
            OpenFileDialog1.Title = "Gespeichtere " & PKtName & " Einstellung laden"
            OpenFileDialog1.Filter = PKtName & "-Sicherungsdatei|*.atd"
            OpenFileDialog1.FileName = ExtractFileName(IniFileName)


            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                Dim sBackUpSetting As String = OpenFileDialog1.FileName
                ' Guards against an empty file name even after OK; in that case nothing is loaded.
                If sBackUpSetting <> "" Then
                    Load_InI_Setting(sBackUpSetting)
                End If
            End If
        Catch ex As Exception
            ' Exceptions raised while setting up or showing the dialog are only logged here,
            ' without a message box. Errors during the copy itself are caught inside
            ' Load_InI_Setting.
            WriteErrorLogFile("LadenToolStripMenuItem_Click", New StackTrace(True).GetFrame(0).GetFileName, CStr(New StackTrace(True).GetFrame(0).GetFileLineNumber), ex.Message)
        End Try
    End Sub

    Private Sub FrmMainMetro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click
    End Sub
    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening

    End Sub
    ''' <summary>
    ''' Clicking any of the five database text boxes runs the same TestControlInput check.
    ''' </summary>
    Private Sub TextBoxDatabaseBenutzerName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDatabaseBenutzerName.Click
        TestControlInput()
    End Sub

    Private Sub TextBoxDatabasePasswort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDatabasePasswort.Click
        TestControlInput()
    End Sub

    Private Sub TextBoxDatabaseName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDatabaseName.Click
        TestControlInput()
    End Sub

    Private Sub TextBoxDatabaseServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDatabaseServer.Click
        TestControlInput()
    End Sub

    Private Sub TextBoxDatabasePort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDatabasePort.Click
        TestControlInput()
    End Sub



    Private Sub MetroComboBox5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MetroComboBox5.SelectedIndexChanged

        ' The color combo is shown only for the "Metro Design" entry. The comparison is on the
        ' displayed text, so renaming that entry would hide the color choice.
        If MetroComboBox5.Text = "Metro Design" Then
            MetroComboBox6.Visible = True
        Else
            MetroComboBox6.Visible = False
        End If
        MetroComboBox5.Width = MetroComboBox1.Width

        ' MetroButton2 is right-aligned with MetroComboBox1 and placed 7 pixels below
        ' ListViewExtended1. Example: a combo at X 20 with width 200 and a button 80 wide give X =
        ' 140.
        MetroButton2.Location = New System.Drawing.Point(MetroComboBox1.Location.X + MetroComboBox1.Width - MetroButton2.Width, ListViewExtended1.Location.Y + ListViewExtended1.Height + 7)
    End Sub

    Private Sub MetroComboBox6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MetroComboBox6.SelectedIndexChanged
        ' While NoColorChange is True, changing the index does not recolor the form.
        If Not NoColorChange Then

            ' Passes the chosen color index and a comma-separated list of control names as one
            ' string.
            SetMyMetroFormColors(Me, MetroComboBox6.SelectedIndex, "IconConnectionStatus,IconButtonMinimize,IconButtonClose")

        End If
    End Sub

    Private Sub IconSearchDatabaseServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconSearchDatabaseServer.Click
        Dim ServerName As String
        Dim frmSelectDBMetro As FrmSelectDBMetro = New FrmSelectDBMetro
        Dim dlgResult As System.Windows.Forms.DialogResult
        ' ServerName starts unset and is handed to the dialog. It is read only after the dialog
        ' closes.
        dlgResult = frmSelectDBMetro.ShowDialog("Datenbank auswählen", ServerName, False, Me)

        If dlgResult = Windows.Forms.DialogResult.Cancel Then
            'do nothing
        Else
            ' This exact text marks that no server was found, and in that case the text box is
            ' left unchanged.
            If ServerName = "Keinen SQL Server gefunden" Then
            Else
                ' The text box is written and focused only when the server differs, so picking the
                ' current server again changes nothing.
                If Not TextBoxDatabaseServer.Text = ServerName Then
                    TextBoxDatabaseServer.Text = ServerName
                    TextBoxDatabaseServer.Select()
                End If

            End If
        End If
    End Sub


    Private Sub IconButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconButton2.Click
        Dim di As DirectoryInfo
        Dim isDeleted As Boolean = False
        ' The previous input folder is kept so that its marker file can be removed once a
        ' different folder is chosen.
        Dim myOldInputDir As String = TextBox6.Text

        FolderBrowserDialog1.Description = "Wählen Sie Ihr Verzeichnis aus, in welchem sich die PDF Daten aus Ihrem SYRINEX-Programm befinden."
        Try
            ' The dialog always opens at My Documents, not at the folder currently entered.
            FolderBrowserDialog1.SelectedPath = Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
            If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
                TextBox6.Text = FolderBrowserDialog1.SelectedPath

                If My.Computer.FileSystem.DirectoryExists(TextBox6.Text) Then

                    ' Only when the folder really changed is SYRINEX-to-DATEV.atd deleted from the
                    ' old folder. Choosing the same folder keeps the file.
                    If myOldInputDir <> TextBox6.Text Then
                        If File_Exist(AddBackslash(myOldInputDir, "\") & "SYRINEX-to-DATEV.atd") Then
                            isDeleted = File_Delete(AddBackslash(myOldInputDir, "\") & "SYRINEX-to-DATEV.atd")
                        End If
                    End If

                    ' The recursive search of the new folder runs only when the stored Variante is
                    ' "1". It uses the index selected in ComboBox2.
                    If Get_InI("Settings", "Variante", "0", "") = "1" Then
                        di = New IO.DirectoryInfo(TextBox6.Text)
                        Search_Rekursiv(ComboBox2.SelectedIndex, di)
                    End If
                End If

            End If
        Catch ex As Exception
            WriteErrorLogFile("IconButton2_Click", New StackTrace(True).GetFrame(0).GetFileName, CStr(New StackTrace(True).GetFrame(0).GetFileLineNumber), ex.Message)
        End Try

    End Sub

    Private Sub IconButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconButton3.Click
        ' Picks the output folder for the zip files; the path goes into TextBox7, which then gets
        ' the focus.
        FolderBrowserDialog1.Description = "Wählen Sie Ihr Verzeichnis aus, in welches " & PKtName & " die Zip-Datein für den DATEV Belegtransfer gespeichert werden sollen."
        Try
            FolderBrowserDialog1.SelectedPath = Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
            If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
                TextBox7.Text = FolderBrowserDialog1.SelectedPath
                TextBox7.Select()
            End If
        Catch ex As Exception
            WriteErrorLogFile("IconButton3_Click", New StackTrace(True).GetFrame(0).GetFileName, CStr(New StackTrace(True).GetFrame(0).GetFileLineNumber), ex.Message)
        End Try
    End Sub

    Private Sub IconButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconButton8.Click
        ' Picks the folder the originals are copied to; the path goes into TextBox5.
        FolderBrowserDialog1.Description = "Wählen Sie das Verzeichnis aus, in welches " & PKtName & " die Originale kopieren soll."
        Try
            FolderBrowserDialog1.SelectedPath = Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
            If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
                TextBox5.Text = FolderBrowserDialog1.SelectedPath
                TextBox5.Select()
            End If
        Catch ex As Exception
            WriteErrorLogFile("IconButton8_Click", New StackTrace(True).GetFrame(0).GetFileName, CStr(New StackTrace(True).GetFrame(0).GetFileLineNumber), ex.Message)
        End Try

    End Sub

    Private Sub MetroButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MetroButton3.Click
        ' only let Evaluations page show if the connection passed the test
        If _hasPassedDBTest = True Then
            ' _hasPassedDBTest is only read here, so whatever sets it decides whether TabPage2 can
            ' be reached through this button.
            MetroTabControl1.SelectedTab = TabPage2
        Else
            ' the connection did not pass the test
            MetroFramework.MetroMessageBox.Show(Me, "Datenbank Einstellungen sind fehlerhaft!" & vbNewLine & "Bitte prüfen", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If


    End Sub

    Private Sub MetroButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MetroButton4.Click
        ' only let Evaluations page show if the connection passed the test
        If _hasPassedMandantTest = True Then
            ' The extra settings are loaded before the tab switch, so whatever they fill in is in
            ' place when TabPage4 appears.
            Load_Extra_Form_Settings()
            MetroTabControl1.SelectedTab = TabPage4
        Else
            ' the connection did not pass the test
            MetroFramework.MetroMessageBox.Show(Me, "Mandanten Einstellungen sind fehlerhaft!" & vbNewLine & "Bitte prüfen", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If


    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub

    Private Sub MetroTabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles MetroTabControl1.SelectedIndexChanged

    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub MetroComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MetroComboBox1.SelectedIndexChanged
    End Sub


    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        Dim lv As ListViewItem = ListView1.SelectedItems.Item(0)
        Dim sName As String
        Dim sDir As String
        Dim SplitString() As String
        Dim sTag As String
        If Not lv Is Nothing Then
            sName = lv.Text
            sTag = lv.Tag

            ' Opening the file applies only when the stored Variante is "1"; for any other value a
            ' double-click does nothing.
            If Get_InI("Settings", "Variante", "0", "") = "1" Then
                sDir = ExtractFilePath(sName)
                ' The item text carries the path before a "--" separator. For "C:\In\x.pdf -- 3
                ' Seiten", the trimmed first part "C:\In\x.pdf" is opened in Explorer. Text
                ' without "--" is used whole.
                SplitString = Split(sName, "--")
                sName = Trim(SplitString.GetValue(0))

                OpenExplorerWithFile(sName)
            End If
        End If
    End Sub



    Private Sub MetroToggle3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MetroToggle3.CheckedChanged
        If MetroToggle3.Checked = True Then
            ' The toggle state is passed straight through, so turning it on starts the timer and
            ' turning it off stops it.
            StartmyTimer(True)
        Else
            StartmyTimer(False)
        End If
    End Sub


    Private Sub TextBox9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox9.Click
    End Sub

    Private Sub TextBox8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox8.Click
    End Sub

    Private Sub TextBox9_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim ch As Integer = Asc(e.KeyChar)
        ' Only character codes 48 to 57, the digits 0 to 9, get through. Every other key press is
        ' swallowed, control characters included.
        If Not ((ch >= 48) AndAlso (ch <= 57)) Then e.Handled = True
    End Sub

    Private Sub TextBox8_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim ch As Integer = Asc(e.KeyChar)
        ' Same digit-only filter as TextBox9.
        If Not ((ch >= 48) AndAlso (ch <= 57)) Then e.Handled = True
    End Sub

    Private Sub GroupBox3_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox3.Enter
    End Sub

    Private Sub MetroButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MetroButton2.Click
        Dim i As Integer
        Dim myBelegitem As MyListItem

        ' In trial mode the timer-start and minimized options are not written, so the stored
        ' values stay as they were.
        If Not TrialModus Then

            Write_INI("Settings", "StarteTimer", IIf(MetroToggle2.Checked, "1", "0"), "")
            Write_INI("Settings", "Minimized", IIf(MetroToggle1.Checked, "1", "0"), "")

        End If

        Write_INI("Settings", "Datev-Variante", CStr(MetroComboBox1.SelectedIndex), "")
        ' TryCast gives Nothing when no item is selected or the item is not a MyListItem. Belegart
        ' is then stored empty and BelegArten keeps its previous value.
        myBelegitem = TryCast(MetroComboBox2.SelectedItem, MyListItem)

        If myBelegitem IsNot Nothing Then
            Write_INI("Settings", "Belegart", myBelegitem.ItemData.ToString, "")
            BelegArten = myBelegitem.ItemData.ToString
        Else
            Write_INI("Settings", "Belegart", "", "")
        End If

        MultiBelegArten = ""
        ' The Tag values of the checked items are joined with commas in list order. Checked tags 3
        ' and 7 give "3,7", and no checked item gives "".
        For i = 0 To ListViewExtended1.Items.Count - 1

            If ListViewExtended1.Items(i).Checked = True Then
                If MultiBelegArten = "" Then
                    MultiBelegArten = CStr(ListViewExtended1.Items(i).Tag)
                Else
                    MultiBelegArten = MultiBelegArten + "," + ListViewExtended1.Items(i).Tag
                End If
            End If
        Next

        Write_INI("Settings", "MultiBelegArten", MultiBelegArten, "")
        Write_INI("Settings", "Variante", CStr(MetroComboBox3.SelectedIndex), "")
        ' InterVal is stored as the combo's text, not its index, and the same text is converted to
        ' MyInterVal below.
        Write_INI("Settings", "InterVal", MetroComboBox4.Text, "")
        Write_INI("Settings", "MetroDesign", CStr(MetroComboBox5.SelectedIndex), "")
        Write_INI("Settings", "MetroDesignColor", CStr(MetroComboBox6.SelectedIndex), "")

        ' CInt needs the combo text to be numeric. "15" gives MyInterVal = 15.
        MyInterVal = CInt(MetroComboBox4.Text)
        ' Index 0 of the design combo brings the message that the program must be restarted. Any
        ' other index gets the plain confirmation.
        If MetroComboBox5.SelectedIndex = 0 Then
            MetroFramework.MetroMessageBox.Show(Me, "Einstellungen gespeichert" & vbNewLine & "Sie haben das Design geändert. Um diese Änderungen wirksam werden zu lassen, muss das Programm neu gestartet werden", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Question)
        Else
            MetroFramework.MetroMessageBox.Show(Me, "Einstellungen gespeichert", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Question)
        End If
    End Sub


End Class
