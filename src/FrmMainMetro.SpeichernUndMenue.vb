Imports System.Threading
Imports Microsoft.Win32
Imports MetroFramework
Imports SKGL

Partial Public Class FrmMainMetro
    Inherits MetroFramework.Forms.MetroForm

    'Mandanten Einstellungen SYRINEX

    Private Sub Save_Mandant(ByVal MyValue As Integer, ByVal ServerTyp As Integer, ByVal BeQuiet As Boolean)

        ' Stores the settings of the Mandant selected in ComboBox2 under the INI section
        ' "MandantSettings" & MyValue. When the source folder in TextBox6 exists and is not
        ' claimed by another Mandant, it also writes them into that folder's own settings and its
        ' PKtName.atd file. Callers pass ComboBox2.SelectedIndex as MyValue, so slot 2 writes
        ' "MandantSettings2". Any exception ends the save at that point, and values written before
        ' it stay written.
        Dim Mandant As String
        Dim AlreadyUsedMandant As String
        Dim QuelleOrdner As String = TextBox6.Text
        Dim CanCopySYRINEXDatevSettings As Boolean = True

        Dim mandantVersion As String = ""

        Dim isDeleted As Boolean

        Dim MandantItem As MyListItem

        Dim MandantNr As Integer

        MandantNr = 0 'Vorsicht kann zum kopierten Mandanten führen !

        isDeleted = False

        Try

            ' SelectedItem is expected to be a MyListItem whose ItemData is the Mandant ID. With
            ' nothing selected, reading ItemData throws and the Catch below takes over before
            ' anything is written.
            MandantItem = ComboBox2.SelectedItem
            Mandant = MandantItem.ItemData.ToString
            ' The MandantID is written before the folder is checked, so it is saved even when the
            ' folder turns out to belong to another Mandant.
            Write_INI("MandantSettings" & MyValue, "MandantID", Mandant, "")

            Write_SYRINEX_Setting_To_INI(Mandant, ServerTyp)

            If My.Computer.FileSystem.DirectoryExists(TextBox6.Text) Then

                'test, ob Mandant Pfad nicht schon für einen anderen Mandant verwendet wird
                mandantVersion = GetFolderSettings("Settings", "Version", "", QuelleOrdner)
                ' A folder whose Settings/Version value equals PKtName was set up by an earlier
                ' save; only then is its stored MandantName compared with the current one.
                If mandantVersion = PKtName Then

                    AlreadyUsedMandant = GetFolderSettings("MandantSettings", "MandantName", "", QuelleOrdner)
                    ' A folder already holding another Mandant's name is refused: the source path
                    ' is cleared in the text box and in the INI, and the folder's files are not
                    ' touched. QuelleOrdner still holds the old path, but
                    ' CanCopySYRINEXDatevSettings keeps the block below from writing to it.
                    If AlreadyUsedMandant <> ComboBox2.Text Then

                        CanCopySYRINEXDatevSettings = False
                        TextBox6.Text = ""
                        Write_INI("MandantSettings" & MyValue, "Source", TextBox6.Text, "")
                        MetroMessageBox.Show(Me, "Dieses Verzeichniss wird bereits für " & AlreadyUsedMandant & " verwendet", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                    End If

                End If

                If CanCopySYRINEXDatevSettings Then

                    Using New CHourGlass(Me)

                        ' An existing PKtName.atd in the folder is deleted before the folder
                        ' settings are written and the append below runs; with no file there,
                        ' isDeleted is simply set True.
                        If File_Exist(AddBackslash(QuelleOrdner, "\") & PKtName & ".atd") Then
                            isDeleted = File_Delete(AddBackslash(QuelleOrdner, "\") & PKtName & ".atd")
                        Else
                            isDeleted = True
                        End If

                        ' The Version key is the mark that the check above reads on the next save.
                        ' The keys that follow mirror the INI slot, so the folder carries its
                        ' Mandant's settings, with check boxes as "1" or "0".
                        WriteFolderSettings("Settings", "Version", PKtName, QuelleOrdner)

                        WriteFolderSettings("MandantSettings", "Mandant", MyValue, QuelleOrdner)
                        WriteFolderSettings("MandantSettings", "MandantName", ComboBox2.Text, QuelleOrdner)
                        WriteFolderSettings("MandantSettings", "MandantID", Mandant, QuelleOrdner)
                        WriteFolderSettings("MandantSettings", "Source", TextBox6.Text, QuelleOrdner)
                        WriteFolderSettings("MandantSettings", "Target", TextBox7.Text, QuelleOrdner)
                        WriteFolderSettings("MandantSettings", "Beraternummer", TextBox9.Text, QuelleOrdner)
                        WriteFolderSettings("MandantSettings", "Client", TextBox8.Text, QuelleOrdner)
                        WriteFolderSettings("MandantSettings", "Clientname", TextBox10.Text, QuelleOrdner)

                        WriteFolderSettings("MandantSettings", "CheckBox1", IIf(CheckBox1.Checked, "1", "0"), QuelleOrdner)
                        WriteFolderSettings("MandantSettings", "CheckBox2", IIf(CheckBox2.Checked, "1", "0"), QuelleOrdner)
                        WriteFolderSettings("MandantSettings", "CheckBox3", IIf(CheckBox3.Checked, "1", "0"), QuelleOrdner)
                        WriteFolderSettings("MandantSettings", "CheckBox4", IIf(CheckBox4.Checked, "1", "0"), QuelleOrdner)
                        WriteFolderSettings("MandantSettings", "CheckBox5", IIf(CheckBox5.Checked, "1", "0"), QuelleOrdner)

                        WriteFolderSettings("MandantSettings", "AblageOrdner", TextBox5.Text, QuelleOrdner)
                        ' Ablage is stored as ComboBox5's index, which is -1 when nothing is
                        ' selected.
                        WriteFolderSettings("MandantSettings", "Ablage", ComboBox5.SelectedIndex, QuelleOrdner)

                        ' Runs after all folder keys are written, with the path of the .atd file
                        ' handled above; its result replaces the delete result in isDeleted.
                        isDeleted = Append_SYRINEX_Setting_To_INI(Mandant, AddBackslash(QuelleOrdner, "\") & PKtName & ".atd")

                        ' Source reaches the INI from here only after the folder was written. When
                        ' TextBox6 holds no existing folder, the slot keeps its previous Source
                        ' value.
                        Write_INI("MandantSettings" & MyValue, "Source", TextBox6.Text, "")

                    End Using

                End If

            End If

            Using New CHourGlass(Me)

                ' A target path is saved only if its folder exists, otherwise the slot keeps its
                ' earlier Target. The values below are written unconditionally.
                If My.Computer.FileSystem.DirectoryExists(TextBox7.Text) Then
                    Write_INI("MandantSettings" & MyValue, "Target", TextBox7.Text, "")
                End If

                Write_INI("MandantSettings" & MyValue, "Beraternummer", TextBox9.Text, "")
                Write_INI("MandantSettings" & MyValue, "Client", TextBox8.Text, "")
                Write_INI("MandantSettings" & MyValue, "Clientname", TextBox10.Text, "")
                Write_INI("MandantSettings" & MyValue, "MandantName", ComboBox2.Text, "")
                Write_INI("MandantSettings" & MyValue, "CheckBox1", IIf(CheckBox1.Checked, "1", "0"), "")
                Write_INI("MandantSettings" & MyValue, "CheckBox2", IIf(CheckBox2.Checked, "1", "0"), "")
                Write_INI("MandantSettings" & MyValue, "CheckBox3", IIf(CheckBox3.Checked, "1", "0"), "")
                Write_INI("MandantSettings" & MyValue, "CheckBox4", IIf(CheckBox4.Checked, "1", "0"), "")
                Write_INI("MandantSettings" & MyValue, "CheckBox5", IIf(CheckBox5.Checked, "1", "0"), "")
                Write_INI("MandantSettings" & MyValue, "AblageOrdner", TextBox5.Text, "")
                Write_INI("MandantSettings" & MyValue, "Ablage", ComboBox5.SelectedIndex, "")

            End Using

            MetroMessageBox.Show(Me, "Einstellungen gespeichert", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Question)

        Catch

            ' BeQuiet silences only this error message.
            If Not BeQuiet Then
                MetroMessageBox.Show(Me, "Ungültige Angaben, Einstellungen nicht gespeichert", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Asks for confirmation, saves the selected Mandant with the database type index as ServerTyp,
    ''' then runs Check_Mandant. A passing check sets _hasPassedMandantTest; a failing one leaves it
    ''' as it was.
    ''' </summary>
    Private Sub MetroButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Einstellungen Mandant speichern
        Dim MandantTest As Boolean

        ' With no Mandanten listed there is nothing to save.
        If ComboBox2.Items.Count = 0 Then Exit Sub

        If MetroMessageBox.Show(Me, "Sollen die Einstellungen für " & ComboBox2.Text _
                                   & "  gespeichert werden", PKtName, MessageBoxButtons.YesNo, MessageBoxIcon.Stop) = DialogResult.Yes Then

            Save_Mandant(ComboBox2.SelectedIndex, ComboDatabaseTyp.SelectedIndex, False)
            MandantTest = Check_Mandant(ComboBox2.SelectedIndex, True)
            If MandantTest Then _hasPassedMandantTest = True

        End If

    End Sub

    ''' <summary>
    ''' Each selection change loads the stored settings for the newly selected index through
    ''' Get_Mandant.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        'Einstellungen Mandant anzeigen
        Get_Mandant(ComboBox2.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Runs the same save-then-check sequence as MetroButton1_Click, with a question icon in the
    ''' prompt.
    ''' </summary>
    Private Sub MetroButton1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MetroButton1.Click


        Dim MandantTest As Boolean

        If ComboBox2.Items.Count = 0 Then Exit Sub

        If MetroMessageBox.Show(Me, "Sollen die Einstellungen für " & ComboBox2.Text & "  gespeichert werden?", PKtName,
                                MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

            Save_Mandant(ComboBox2.SelectedIndex, ComboDatabaseTyp.SelectedIndex, False)
            MandantTest = Check_Mandant(ComboBox2.SelectedIndex, True)
            If MandantTest Then _hasPassedMandantTest = True

        End If

    End Sub

    ''' <summary>
    ''' Builds a connection string from the database fields. The fields are saved to the INI
    ''' "Database" section only if that string reaches a SYRINEX database and the Mandanten can be
    ''' listed into ComboBox2. Either failure shows an error and sets the connection status to
    ''' False. Clear_Mandant runs first, whatever the outcome of the test.
    ''' </summary>
    Private Sub ButtonSaveDatabaseSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveDatabaseSettings.Click

        Dim ConnectionString As String

        Dim IsWinAccount As Boolean

        Clear_Mandant()

        ' Index 0 maps to 0 (MSSQL), and any other index, -1 included, maps to 1. IIf evaluates
        ' both branches, which makes no difference with constants.
        SyncServerTyp = CInt(IIf(ComboDatabaseTyp.SelectedIndex = 0, 0, 1))      '0 = MSSQL , 1 = MYSQL

        ' Logon index 0 means Windows account; any other index means a named database login.
        IsWinAccount = CBool(IIf(ComboLogonType.SelectedIndex = 0, True, False))

        ConnectionString = Get_NewConnectionStrg(TextBoxDatabaseServer.Text, SyncServerTyp,
                                                 TextBoxDatabaseName.Text, TextBoxDatabasePort.Text, TextBoxDatabaseBenutzerName.Text,
                                                 TextBoxDatabasePasswort.Text, IsWinAccount)

        If IsSYRINEXDataBase(ConnectionString, SyncServerTyp, False) Then

            If List_Mandanten(ComboBox2, ConnectionString, SyncServerTyp, False) Then

                Write_INI("Database", "Server", TextBoxDatabaseServer.Text, "")
                Write_INI("Database", "Datenbank", TextBoxDatabaseName.Text, "")
                Write_INI("Database", "Port", TextBoxDatabasePort.Text, "")
                Write_INI("Database", "Benutzername", TextBoxDatabaseBenutzerName.Text, "")
                ' Only the password passes through Encrypt before storage; the other fields are
                ' stored as typed.
                Write_INI("Database", "Passwort", Encrypt(TextBoxDatabasePasswort.Text), "")
                Write_INI("Database", "ServerTyp", SyncServerTyp, "")

                ' For MSSQL, Windowsanmeldung is "0" when a Windows account was chosen and "1"
                ' otherwise; the other server type always stores "0".
                If SyncServerTyp = 0 Then
                    If IsWinAccount Then
                        Write_INI("Database", "Windowsanmeldung", "0", "")
                    Else
                        Write_INI("Database", "Windowsanmeldung", "1", "")
                    End If
                Else
                    Write_INI("Database", "Windowsanmeldung", "0", "")
                End If

                ' Order after a successful save: the stored values are read back, then the
                ' connection status is set and the extra form settings are loaded.
                Get_Database_Settings()

                Set_Connection_Status(True)
                Load_Extra_Form_Settings()

                MetroMessageBox.Show(Me, "Einstellungen gespeichert", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Question)

            Else

                MetroMessageBox.Show(Me, "Einstellungen nicht gespeichert", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Set_Connection_Status(False)

            End If

        Else

            MetroMessageBox.Show(Me, "Einstellungen nicht gespeichert", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Set_Connection_Status(False)

        End If

    End Sub

    Private Sub ComboDatabaseTyp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboDatabaseTyp.SelectedIndexChanged

        ' Changing the server type repositions the input fields and re-checks the input, the same
        ' as a logon type change.
        ChangeControlPosition()
        TestControlInput()

    End Sub

    Private Sub ComboLogonType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboLogonType.SelectedIndexChanged

        ChangeControlPosition()
        TestControlInput()

    End Sub

    ''' <summary>
    ''' Minimizing hides the form from the taskbar and shows the tray icon. Restoring reverses that
    ''' and refits the list columns. A maximized window changes neither.
    ''' </summary>
    Private Sub FrmMainMetro_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        Dim myWidth As Integer
        Dim myListView As ListViewExtended
        Try
            If Me.WindowState = FormWindowState.Minimized Then
                NotifyIcon2.Visible = True
                Me.ShowInTaskbar = False

            ElseIf Me.WindowState = FormWindowState.Normal Then
                NotifyIcon2.Visible = False
                Me.ShowInTaskbar = True

                myListView = ListViewExtended1
                If myListView.Columns.Count > 0 Then 'Spaltenbreite anpassen
                    ' Column 0 gets LVPic, column 1 collapses to zero, and column 2 takes the rest
                    ' of the width. Example: a width of 600 with LVScroll + LVPic = 100 gives
                    ' column 2 a width of 500. Fewer than three columns throw on the index, and
                    ' the empty Catch ends the resize there.
                    myWidth = myListView.Width - (LVScroll + LVPic)
                    myListView.Columns(0).Width = LVPic
                    myListView.Columns(1).Width = CInt(myWidth * 0.0)
                    myListView.Columns(2).Width = CInt(myWidth * 1)
                End If

            End If

        Catch ex As System.Exception
        End Try

    End Sub

    Private Sub IconButtonMinimize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconButtonMinimize.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub NotifyIcon2_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon2.MouseDoubleClick
        ' Restoring from the tray fires Resize, which hides the tray icon again.
        Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub AnzeigenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnzeigenToolStripMenuItem.Click
        Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub BeendenToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeendenToolStripMenuItem1.Click

        ' Closing is refused while a processing run holds Running.
        If Running Then Exit Sub

        Me.Close() 'Beenden

    End Sub

    Private Sub SeriennummerAnfordernToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SeriennummerAnfordernToolStripMenuItem.Click

        ' Pending window messages are processed before the modal dialog opens.
        Application.DoEvents()

        Try
            ' Uses the default form instance and closes it once ShowDialog returns; any exception
            ' from the dialog is swallowed.
            FrmSerienNummerAnfordernMetro.ShowDialog()
            FrmSerienNummerAnfordernMetro.Close()
        Catch ex As System.Exception
        End Try

    End Sub

    Private Sub UpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateToolStripMenuItem.Click

        Application.DoEvents()

        Try
            FrmUpdate.ShowDialog()
            ' Under Mono, Application.Exit inside the modal dialog closes every window but leaves the
            ' main loop running: End ends the program once the update was started.
            If UpdateMyVersion Then End
            FrmUpdate.Close()
        Catch ex As System.Exception
        End Try

    End Sub

    Private Sub SeriennummerEingebenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SeriennummerEingebenToolStripMenuItem.Click

        Application.DoEvents()

        Dim vals As String = ""
        Dim MyBox As New FrmInputBoxMetro

        ' The key checked below is vals; Cancel leaves everything unchanged.
        If MyBox.ShowDialog(PKtName & " registrieren", "", vals, False, Me) = DialogResult.Cancel Then

        Else

            ' SKGL's Validate checks the key against the shared secretPhase.
            Dim key As New Validate()
            key.secretPhase = secretPhase
            key.Key = vals

            ' For a valid key, the key is stored under "ProductKey" via CreateRegistryString,
            ' trial mode is switched off, the title is reset to PKtName, and both serial-number
            ' menu items are disabled.
            If key.IsValid Then

                Dim str = CreateRegistryString("ProductKey", vals)
                TrialModus = False
                Me.Text = PKtName

                MetroMessageBox.Show(Me, "Vielen Dank für Ihren Kauf", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Question)
                ToolStripRegistercode.Text = vals

                'lock menu button 
                SeriennummerAnfordernToolStripMenuItem.Enabled = False
                SeriennummerEingebenToolStripMenuItem.Enabled = False


            Else

                ' An empty entry is also invalid but gets no message.
                If Len(vals) > 0 Then
                    MetroMessageBox.Show(Me, "Das ist kein gültiger Produktkey", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            End If

        End If

    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click

        Application.DoEvents()

        Try
            frmInformationenMetro.ShowDialog()
            frmInformationenMetro.Close()
        Catch ex As System.Exception
        End Try

    End Sub

    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click

        Application.DoEvents()

        Try
            FrmHelpMetro.ShowDialog()
            FrmHelpMetro.Close()
        Catch ex As System.Exception
        End Try

    End Sub

    Private Sub ProgrammRegistrierenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgrammRegistrierenToolStripMenuItem.Click

        Dim Registercode As String
        ' SKGL's Generate creates the key under the same secretPhase that Validate uses below. The
        ' key then goes through the same registration steps as a typed key.
        Dim Generator As New Generate

        Generator.secretPhase = secretPhase
        Registercode = Generator.doKey(30)

        Dim key As New Validate()
        key.secretPhase = secretPhase
        key.Key = Registercode

        If key.IsValid Then

            Dim str = CreateRegistryString("ProductKey", Registercode)
            TrialModus = False
            Me.Text = PKtName

            MetroMessageBox.Show(Me, "Vielen Dank für Ihren Kauf", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Question)
            ToolStripRegistercode.Text = Registercode

            'lock menu button 
            SeriennummerAnfordernToolStripMenuItem.Enabled = False
            SeriennummerEingebenToolStripMenuItem.Enabled = False


        Else

            If Len(Registercode) > 0 Then
                MetroMessageBox.Show(Me, "Das ist kein gültiger Produktkey", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns True only when at least one Mandant is listed and the current connection string
    ''' reaches a SYRINEX database. ComboDatabaseTyp's raw index is passed here as the server type.
    ''' </summary>
    Private Function TestSettings() As Boolean

        Dim ConnectionString As String

        Dim myTest As Boolean

        myTest = False

        Using New CHourGlass(Me)

            If ComboBox2.Items.Count > 0 Then

                ConnectionString = Get_MyConnectionStrg()

                If IsSYRINEXDataBase(ConnectionString, ComboDatabaseTyp.SelectedIndex, False) Then    'SYRINEX Datenbank ?

                    myTest = True
                End If
            End If
        End Using

        Return myTest

    End Function

    ''' <summary>
    ''' Advances the status bar progress by one and wraps to Minimum after Maximum; for example,
    ''' with range 0 to 10, a value of 10 becomes 0. Errors from setting Value are ignored.
    ''' </summary>
    Sub ProgressBarValue()

        Try

            If ToolStripProgressBar1.Value + 1 > ToolStripProgressBar1.Maximum Then
                ToolStripProgressBar1.Value = ToolStripProgressBar1.Minimum
            Else
                ToolStripProgressBar1.Value += 1
            End If

        Catch ex As System.Exception
        End Try

        ' This DoEvents lets clicks be handled during the long loops that call this method, such
        ' as Button8's Stop, which sets CancelRunning.
        Application.DoEvents()

    End Sub

End Class
