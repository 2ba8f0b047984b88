' Handles part of the main window: duplicate checks on list and combo entries, tooltips, shutting
' the program down, laying out the database connection panel, and showing a chosen Mandant's
' stored settings. Button2_Click builds a connection string from the panel's fields and checks the
' database. If the check passes, it fills ComboBox2 through List_Mandanten and writes the
' connection values to the INI file. Picking an entry in ComboBox2 then calls Get_Mandant, which
' reads the INI section for that index. The closing handler keeps a static flag so that the
' shutdown runs only once.
Imports MetroFramework

Partial Public Class FrmMainMetro
    Inherits MetroFramework.Forms.MetroForm

    ''' <summary>
    ''' Returns True when a row's first subitem equals Mandant and its second equals NewPath; both
    ''' comparisons are made. A row with fewer than two subitems throws, which ends the search with
    ''' False. If no row matches, the function falls through to its default result, False.
    ''' </summary>
    Private Function FindSearchPathListview(Listbox As ListView, NewPath As String, Mandant As String) As Boolean
        Try
            For Each item As Object In Listbox.Items
                If NewPath = item.Subitems(1).Text And Mandant = item.Subitems(0).Text Then
                    Return True
                End If
            Next
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Compares each item's ToString text with myValue. An empty combo box, or no match, gives the
    ''' default result False.
    ''' </summary>
    Private Function FindSearchComboBox(cmb As ComboBox, myValue As String) As Boolean
        Try
            For i = 0 To cmb.Items.Count - 1 Step 1
                If cmb.Items.Item(i).ToString = myValue Then
                    Return True
                End If
            Next
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub Load_ToolTipps()
        ToolTip1.SetToolTip(IconSearchDatabaseServer, "Suche nach Microsoft SQL Server Datenbanken")
        ToolTip1.SetToolTip(IconButton2, "Quellverzeichnis auswählen")
        ToolTip1.SetToolTip(IconButton3, "Zielverzeichnis auswählen")
        ToolTip1.SetToolTip(IconButton8, "Ablageverzeichnis auswählen")
        ToolTip1.SetToolTip(Button3, "Startet die Verzeichnisprüfung")
    End Sub

    Private Sub IconButtonClose_Click(sender As Object, e As EventArgs) Handles IconButtonClose.Click
        ' While Running is True, a click on this button is ignored. Closing the window by any
        ' other means still goes through the Closing handler below.
        If Running Then Exit Sub
        Me.Close()
    End Sub

    Private Sub FrmMainMetro_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim i As Integer
        ' Mono's Application.Exit raises Closing again for this form. Once the program is ending,
        ' that second call only lets the form close, without asking or exiting again.
        Static Beendet As Boolean
        If Beendet Then Exit Sub

        ' With UpdateMyVersion set, the program saves the window placement and exits without
        ' asking the user.
        If UpdateMyVersion Then

            ' A minimized window does not report its restored bounds, so position and size are
            ' stored only from a normal or maximized window.
            If Me.WindowState <> FormWindowState.Minimized Then
                Write_INI(Me.Name, "Left", Me.Location.X, "")
                Write_INI(Me.Name, "Top", Me.Location.Y, "")
                Write_INI(Me.Name, "Height", Me.Height, "")
                Write_INI(Me.Name, "Width", Me.Width, "")
            End If

            ' Counts down because each Close removes a form from OpenForms, and counting down
            ' keeps the remaining lower indices valid. Index 0 is never visited, and forms named
            ' FrmMain or FrmMainMetro are also left open.
            For i = Application.OpenForms.Count - 1 To 1 Step -1
                Dim frm = Application.OpenForms(i)
                If frm.Name <> "FrmMain" And frm.Name <> "FrmMainMetro" Then
                    frm.Close()
                End If
            Next

            Me.NotifyIcon2.Visible = False
            ' The flag is set before Application.Exit, so the re-raised Closing event returns at
            ' once through the check above.
            Beendet = True
            Application.Exit()

        Else
            ' Without an update pending, the user is asked first. Yes runs the same save-and-close
            ' steps, and No cancels the close.
            If MetroMessageBox.Show(Me, "Programm beenden?", PKtName, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then

                If Me.WindowState <> FormWindowState.Minimized Then
                    Write_INI(Me.Name, "Left", Me.Location.X, "")
                    Write_INI(Me.Name, "Top", Me.Location.Y, "")
                    Write_INI(Me.Name, "Height", Me.Height, "")
                    Write_INI(Me.Name, "Width", Me.Width, "")
                End If

                NotifyIcon2.Visible = False
                Me.ShowInTaskbar = True

                ' Any error while closing the other forms is swallowed here, so the exit still
                ' happens.
                Try
                    For i = Application.OpenForms.Count - 1 To 1 Step -1
                        Dim frm = Application.OpenForms(i)
                        If frm.Name <> "FrmMain" And frm.Name <> "FrmMainMetro" Then
                            frm.Close()
                        End If
                    Next
                Catch ex As Exception

                End Try

                Beendet = True
                Application.Exit()

            Else

                ' Beendet stays False, so the next close attempt asks the user again.
                e.Cancel = True

            End If
        End If
    End Sub

    Private Sub ToolStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs)

    End Sub


    ''' <summary>
    ''' Re-runs the panel layout whenever this selection changes.
    ''' </summary>
    Private Sub ComboBox4_SelectedIndexChanged(sender As Object, e As EventArgs)
        ChangeControlPosition()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs)
        ChangeControlPosition()
    End Sub

    ''' <summary>
    ''' Stacks the connection fields under ComboDatabaseTyp with a 7-pixel gap and centres each
    ''' label vertically on its text box. Example: ComboDatabaseTyp at Y=20 with height 21 puts the
    ''' server box at Y=48. With a box height of 20 and a label height of 13, the label goes to
    ''' 48+3.5, which the implicit conversion rounds to even, giving 52.
    ''' </summary>
    Private Sub ChangeControlPosition()

        Dim distance As Integer = 7

        TextBoxDatabaseServer.Location = New Point(ComboDatabaseTyp.Location.X, (ComboDatabaseTyp.Location.Y + ComboDatabaseTyp.Height + distance))
        LabelDatabaseServer.Location = New Point(LabelDatabaseServer.Location.X, (TextBoxDatabaseServer.Location.Y + ((TextBoxDatabaseServer.Height - LabelDatabaseServer.Height) / 2)))

        TextBoxDatabasePort.Location = New Point(TextBoxDatabasePort.Location.X, (TextBoxDatabaseServer.Location.Y + TextBoxDatabaseServer.Height + distance))
        LabelDatabasePort.Location = New Point(LabelDatabasePort.Location.X, (TextBoxDatabasePort.Location.Y + ((TextBoxDatabasePort.Height - LabelDatabasePort.Height) / 2)))

        TextBoxDatabaseName.Location = New Point(ComboDatabaseTyp.Location.X, (TextBoxDatabasePort.Location.Y + TextBoxDatabasePort.Height + distance))
        LabelDatabaseName.Location = New Point(LabelDatabaseName.Location.X, (TextBoxDatabaseName.Location.Y + ((TextBoxDatabaseName.Height - LabelDatabaseName.Height) / 2)))

        ComboLogonType.Location = New Point(ComboDatabaseTyp.Location.X, (TextBoxDatabaseName.Location.Y + TextBoxDatabaseName.Height + distance))
        ' The type label takes its X from LabelConnectionStatus, so both labels share one column.
        LabelDatabaseTyp.Location = New Point(LabelConnectionStatus.Location.X, (ComboDatabaseTyp.Location.Y + ((ComboDatabaseTyp.Height - LabelDatabaseTyp.Height) / 2)))

        ' The icon's height is set to the text box height first, so the centring offset below is 0
        ' and the icon's top lines up with the box.
        IconSearchDatabaseServer.Height = TextBoxDatabaseServer.Height
        IconSearchDatabaseServer.Location = New Point(IconSearchDatabaseServer.Location.X, (TextBoxDatabaseServer.Location.Y + ((TextBoxDatabaseServer.Height - IconSearchDatabaseServer.Height) / 2)))

        ' Only the first database type shows the logon combo and the server search icon. Logon
        ' index 1 hides the user and password rows, though their positions are still computed.
        If ComboDatabaseTyp.SelectedIndex = 0 Then
            ComboLogonType.Visible = True
            IconSearchDatabaseServer.Visible = True

            If ComboLogonType.SelectedIndex = 1 Then
                TextBoxDatabaseBenutzerName.Visible = False
                TextBoxDatabasePasswort.Visible = False
                LabelDatabaseBenutzerName.Visible = False
                LabelDatabasePasswort.Visible = False
            Else
                TextBoxDatabaseBenutzerName.Visible = True
                TextBoxDatabasePasswort.Visible = True
                LabelDatabaseBenutzerName.Visible = True
                LabelDatabasePasswort.Visible = True
            End If

            TextBoxDatabaseBenutzerName.Location = New Point(TextBoxDatabaseBenutzerName.Location.X, (ComboLogonType.Location.Y + ComboLogonType.Height + distance))
            LabelDatabaseBenutzerName.Location = New Point(LabelDatabaseBenutzerName.Location.X, (TextBoxDatabaseBenutzerName.Location.Y + ((TextBoxDatabaseBenutzerName.Height - LabelDatabaseBenutzerName.Height) / 2)))

            TextBoxDatabasePasswort.Location = New Point(TextBoxDatabasePasswort.Location.X, (TextBoxDatabaseBenutzerName.Location.Y + TextBoxDatabaseBenutzerName.Height + distance))
            LabelDatabasePasswort.Location = New Point(LabelDatabasePasswort.Location.X, (TextBoxDatabasePasswort.Location.Y + ((TextBoxDatabasePasswort.Height - LabelDatabasePasswort.Height) / 2)))

            If ComboLogonType.SelectedIndex = 1 Then
                ' With those rows hidden, the save button moves directly under the logon combo.
                ' The status label is placed 26 pixels below the combo's top, plus half the height
                ' difference between the button and the label.
                ButtonSaveDatabaseSettings.Location = New Point(ButtonSaveDatabaseSettings.Location.X, (ComboLogonType.Location.Y + ComboLogonType.Height + distance))
                LabelConnectionStatus.Location = New Point(LabelConnectionStatus.Location.X, ((ComboLogonType.Location.Y + 26) + (ButtonSaveDatabaseSettings.Height - LabelConnectionStatus.Height) / 2))
            Else
                ButtonSaveDatabaseSettings.Location = New Point(ButtonSaveDatabaseSettings.Location.X, (TextBoxDatabasePasswort.Location.Y + TextBoxDatabasePasswort.Height + distance))
                LabelConnectionStatus.Location = New Point(LabelConnectionStatus.Location.X, ((TextBoxDatabasePasswort.Location.Y + 26) + (ButtonSaveDatabaseSettings.Height - LabelConnectionStatus.Height) / 2))
            End If
        Else
            ' Any other database type forces logon index 0 and hides that combo, so user and
            ' password are always shown, stacked directly under the database name.
            ComboLogonType.SelectedIndex = 0
            ComboLogonType.Visible = False
            IconSearchDatabaseServer.Visible = False

            TextBoxDatabasePasswort.Visible = True
            TextBoxDatabaseBenutzerName.Visible = True
            LabelDatabasePasswort.Visible = True
            LabelDatabaseBenutzerName.Visible = True

            TextBoxDatabaseBenutzerName.Location = New Point(TextBoxDatabaseBenutzerName.Location.X, (TextBoxDatabaseName.Location.Y + TextBoxDatabaseName.Height + distance))
            LabelDatabaseBenutzerName.Location = New Point(LabelDatabaseBenutzerName.Location.X, (TextBoxDatabaseBenutzerName.Location.Y + ((TextBoxDatabaseBenutzerName.Height - LabelDatabaseBenutzerName.Height) / 2)))

            TextBoxDatabasePasswort.Location = New Point(TextBoxDatabasePasswort.Location.X, (TextBoxDatabaseBenutzerName.Location.Y + TextBoxDatabaseBenutzerName.Height + distance))
            LabelDatabasePasswort.Location = New Point(LabelDatabasePasswort.Location.X, (TextBoxDatabasePasswort.Location.Y + ((TextBoxDatabasePasswort.Height - LabelDatabasePasswort.Height) / 2)))

            ButtonSaveDatabaseSettings.Location = New Point(ButtonSaveDatabaseSettings.Location.X, (TextBoxDatabasePasswort.Location.Y + TextBoxDatabasePasswort.Height + distance))
            LabelConnectionStatus.Location = New Point(LabelConnectionStatus.Location.X, ((TextBoxDatabasePasswort.Location.Y + 26) + (ButtonSaveDatabaseSettings.Height - LabelConnectionStatus.Height) / 2))
        End If

        ' The status icon sits 4 pixels below the save button's top, whichever branch placed the
        ' button.
        IconConnectionStatus.Location = New Point(IconConnectionStatus.Location.X, (ButtonSaveDatabaseSettings.Location.Y + 4))

    End Sub

    ''' <summary>
    ''' While DoNotChange is True, nothing happens. Otherwise any edit marks the connection as not
    ''' confirmed.
    ''' </summary>
    Private Sub TestControlInput()
        If DoNotChange = True Then Exit Sub
        Set_Connection_Status(False)
    End Sub

    ''' <summary>
    ''' TextBox5 and ComboBox5 are not reset here. Get_Mandant overwrites them when an entry is
    ''' picked.
    ''' </summary>
    Private Sub Clear_Mandant()

        ComboBox2.Items.Clear()
        TextBox6.Text = ""
        TextBox7.Text = ""
        TextBox8.Text = ""
        TextBox9.Text = ""
        TextBox10.Text = ""
        CheckBox1.Checked = False
        CheckBox2.Checked = False
        CheckBox3.Checked = False
        CheckBox4.Checked = False
        CheckBox5.Checked = False

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs)

        ' Clearing first means a failed check leaves ComboBox2 empty rather than showing Mandanten
        ' from an earlier connection.
        Clear_Mandant()

        ' SyncServerTyp is 0 for the first database type and 1 for any other. This shared value is
        ' passed to the connection string, the database check and the INI file.
        SyncServerTyp = IIf(ComboDatabaseTyp.SelectedIndex = 0, 0, 1)
        Dim IsWindowsAuth As Boolean = IIf(ComboLogonType.SelectedIndex = 0, True, False)
        Dim Strg As String = Get_NewConnectionStrg(TextBoxDatabaseServer.Text, SyncServerTyp, TextBoxDatabaseName.Text, TextBoxDatabasePort.Text, TextBoxDatabaseBenutzerName.Text, TextBoxDatabasePasswort.Text, IsWindowsAuth)

        ' Settings are written only when the database check passes and List_Mandanten also returns
        ' True; either failure resets the connection status to False.
        If IsSYRINEXDataBase(Strg, SyncServerTyp, False) Then
            If List_Mandanten(ComboBox2, Strg, -1, False) = True Then

                Write_INI("Database", "Server", TextBoxDatabaseServer.Text, "")
                Write_INI("Database", "Datenbank", TextBoxDatabaseName.Text, "")
                Write_INI("Database", "Port", TextBoxDatabasePort.Text, "")
                Write_INI("Database", "Benutzername", TextBoxDatabaseBenutzerName.Text, "")
                ' Only the password is passed through Encrypt before storing; the other values are
                ' written as entered.
                Write_INI("Database", "Passwort", Encrypt(TextBoxDatabasePasswort.Text), "")
                Write_INI("Database", "ServerTyp", SyncServerTyp, "")

                ' The stored flag mirrors ComboLogonType.SelectedIndex: "0" for Windows logon and
                ' "1" otherwise. For server type 1 it is always "0", matching the logon index
                ' forced in ChangeControlPosition.
                If SyncServerTyp = 0 Then
                    If IsWindowsAuth Then
                        Write_INI("Database", "Windowsanmeldung", "0", "")
                    Else
                        Write_INI("Database", "Windowsanmeldung", "1", "")
                    End If
                Else
                    Write_INI("Database", "Windowsanmeldung", "0", "")
                End If

                ' Runs only after every connection value above has been written.
                Get_Database_Settings()
                Set_Connection_Status(True)
            Else
                Set_Connection_Status(False)
            End If
            ' Focus moves to TextBox9 whenever the database check passed, even if listing the
            ' Mandanten failed.
            TextBox9.Select()
        Else
            Set_Connection_Status(False)
        End If

    End Sub

    ''' <summary>
    ''' Reads the INI section named "MandantSettings" followed by the index; for example, index 2
    ''' gives "MandantSettings2". Stored directory paths are shown only if the directory exists and
    ''' are blanked otherwise. A check box is ticked only for the exact stored value "1".
    ''' </summary>
    Private Sub Get_Mandant(MyValue As Integer)

        Dim SelNoStg As String = ""

        SelNoStg = Get_InI("MandantSettings" & MyValue, "Source", "", "")
        If My.Computer.FileSystem.DirectoryExists(SelNoStg) Then
            TextBox6.Text = SelNoStg
        Else
            TextBox6.Text = ""
        End If
        SelNoStg = Get_InI("MandantSettings" & MyValue, "Target", "", "")
        If My.Computer.FileSystem.DirectoryExists(SelNoStg) Then
            TextBox7.Text = SelNoStg
        Else
            TextBox7.Text = ""
        End If


        TextBox8.Text = Get_InI("MandantSettings" & MyValue, "Client", "", "")
        TextBox9.Text = Get_InI("MandantSettings" & MyValue, "Beraternummer", "", "")
        TextBox10.Text = Get_InI("MandantSettings" & MyValue, "Clientname", "", "")

        CheckBox1.Checked = IIf(Get_InI("MandantSettings" & MyValue, "CheckBox1", "0", "") = "1", True, False)
        CheckBox2.Checked = IIf(Get_InI("MandantSettings" & MyValue, "CheckBox2", "0", "") = "1", True, False)
        CheckBox3.Checked = IIf(Get_InI("MandantSettings" & MyValue, "CheckBox3", "0", "") = "1", True, False)
        CheckBox4.Checked = IIf(Get_InI("MandantSettings" & MyValue, "CheckBox4", "0", "") = "1", True, False)
        CheckBox5.Checked = IIf(Get_InI("MandantSettings" & MyValue, "CheckBox5", "0", "") = "1", True, False)

        SelNoStg = Get_InI("MandantSettings" & MyValue, "AblageOrdner", "", "")
        If My.Computer.FileSystem.DirectoryExists(SelNoStg) Then
            TextBox5.Text = SelNoStg
        Else
            TextBox5.Text = ""
        End If
        ' The stored text is converted implicitly to an index, with "0" used when the key is
        ' absent.
        ComboBox5.SelectedIndex = Get_InI("MandantSettings" & MyValue, "Ablage", "0", "")

    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' With nothing selected, SelectedIndex is -1, which reads section "MandantSettings-1".
        Get_Mandant(ComboBox2.SelectedIndex)
    End Sub

End Class
