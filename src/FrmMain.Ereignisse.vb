Imports System.IO
Imports System.Data.Odbc
Imports SKGL

''' <summary>
''' Die Ereignisse des klassischen Hauptfensters. Jede Routine tut für die Controls von FrmMain,
''' was die gleichnamige oder gleichbedeutende Routine von FrmMainMetro für ihre Controls tut.
''' </summary>
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs while the form is hidden and under an hourglass. It decides trial or registered mode
    ''' from the stored key, sets the timer interval, and fills the combo boxes. It then either
    ''' tests the saved database connection or, on the first run, pre-fills defaults, and restores
    ''' the window position. Only at the end does it choose between shown, hidden in the tray, or
    ''' timer started.
    ''' </summary>
    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim KeyFromReg As String = ""
        Dim result As Boolean = False
        Dim SyncServer As String = ""
        Dim Left_Str As String = ""
        Dim Top_Str As String = ""
        Dim Height_Str As String = ""
        Dim width_Str As String = ""
        Dim isVollversion As Boolean = False
        Dim MandantTest As Boolean = False

        ' Hidden so the controls are not seen filling in; exactly one branch at the end of this
        ' handler shows or hides the form for good.
        Me.Hide()

        Using wait As New CHourGlass(Me)

            KeyFromReg = CStr(ReadRegistryValue("ProductKey"))

            ' The key from the registry is checked against secretPhase. A valid key disables both
            ' serial-number menu items. Otherwise the title gets " (Trial)" and TrialModus is set,
            ' which the menu and timer checks further down depend on.
            Dim Validate As New SKGL.Validate With {.secretPhase = secretPhase}
            Validate.Key = KeyFromReg
            If (Validate.IsValid) Then
                TrialModus = False
                Me.Text = PKtName
                ToolStripRegistercode.Text = KeyFromReg
                SeriennummerAnfordernToolStripMenuItem.Enabled = False
                SeriennummerEingebenToolStripMenuItem.Enabled = False
            Else
                Me.Text = Me.Text & " (Trial)"
                ToolStripRegistercode.Text = "Unregistriert"
                TrialModus = True
            End If

            ' Inside the IDE the interval values are set directly, and the settings file is
            ' neither read nor written for InterVal.
            If IsExecutedInIDE() Then
                MinInterVal = 2
                MyInterVal = 1
            Else
                ' A missing InterVal entry is first written as MinInterVal, so the read below
                ' always finds a value. A stored value below the minimum is raised and written
                ' back. If MinInterVal were 5, a stored 2 would become 5 in both the field and the
                ' file.
                If Get_InI("Settings", "InterVal", "", "") = "" Then
                    Write_INI("Settings", "InterVal", MinInterVal, "")
                End If
                MyInterVal = CInt(Get_InI("Settings", "InterVal", MinInterVal, ""))
                If MyInterVal < MinInterVal Then
                    MyInterVal = MinInterVal
                    Write_INI("Settings", "InterVal", MinInterVal, "")
                End If
            End If

            ' Statuszeile und Dateiliste einrichten, danach erst die Werte der Statuszeile setzen.
            ResizeMyForm(True)

            ' The combo box items must exist before any SelectedIndex is set:
            ' Load_DB_Form_Settings sets indexes itself, and the first-run branch below sets
            ' ComboBox4 and ComboBox1 by index.
            Load_DB_Form_Settings()
            Load_Mandant_Form_Settings()

            ' The start button Button3 is enabled only while KeineWeiterenDatensaetze returns
            ' False; Button3_Click disables it again after a run once that becomes True.
            If KeineWeiterenDatensaetze() Then
                Button3.Enabled = False
            Else
                Button3.Enabled = True
            End If

            ToolStripGesamt.Text = TCount
            ToolStripUpdate.Text = 0
            ' Both entries are read with "4" as the default argument. Button3_Click does nothing
            ' while MultiBelegArten is empty.
            BelegArten = Get_InI("Settings", "Belegart", "4", "")
            MultiBelegArten = Get_InI("Settings", "MultiBelegArten", "4", "")

            ' Not the first run: the saved fields are loaded, and the client list is filled only
            ' if IsSYRINEXDataBase accepts the resulting connection string. isVollversion needs a
            ' listed client and a passing Check_Mandant for the selected one. Because
            ' List_Mandanten selects index 0, that is the first client in the list.
            If Not FirstRun Then
                SyncServer = Get_Database_Settings()

                If SyncServer <> "" Then
                    If IsSYRINEXDataBase(SyncServer, ComboBox4.SelectedIndex, True) = True Then
                        result = List_Mandanten(ComboBox2, SyncServer)
                    End If
                End If

                Set_Connection_Status(result)
                If result Then MandantTest = Check_Mandant(ComboBox2.SelectedIndex, True)
                ' MandantTest stays False when result is False, so isVollversion is False whenever
                ' the connection or client list failed.
                isVollversion = result And MandantTest
            Else
                ' First run: the fields are pre-filled from the registry values SERVERTYP and
                ' MYSQL. "MySQL" gives localhost, user root and the stored password. An empty type
                ' gives the local SQLEXPRESS instance with ComboBox1 index 1. Any other value
                ' leaves the fields as Load_DB_Form_Settings set them. isVollversion stays False,
                ' so the timer button stays off.
                Dim Server As String = CStr(SYRINEXRegistryValue("SERVERTYP"))
                Dim MySqlPasswort As String = CStr(SYRINEXRegistryValue("MYSQL"))

                If Server = "MySQL" Then
                    ComboBox4.SelectedIndex = 1
                    TextBox1.Text = "localhost"
                    ComboBox3.Text = "syrinex_wawi_db"
                    TextBox4.Text = "root"
                    TextBox3.Text = MySqlPasswort
                ElseIf Server = "" Then
                    ComboBox4.SelectedIndex = 0
                    SyncServer = Get_ComputerName()
                    SyncServer = SyncServer.ToUpper() & "\SQLEXPRESS"
                    TextBox1.Text = SyncServer
                    ComboBox3.Text = "syrinex_wawi_db"
                    ComboBox1.SelectedIndex = 1
                End If
                isVollversion = False
            End If

            ' Outside the IDE the INI load menu is hidden. In trial mode the self-registration
            ' menu stays visible only when MasterMind is set.
            UpdateToolStripMenuItem.Visible = True
            If Not IsExecutedInIDE() Then
                IniDateiLadenToolStripMenuItem.Visible = False

                If TrialModus Then
                    If Not MasterMind Then ProgrammRegistrierenToolStripMenuItem.Visible = False
                End If
            End If

            ' Window geometry written by FrmMain_Closing, read back as text so that missing or
            ' damaged entries can be detected before conversion.
            Left_Str = Get_InI(Me.Name, "Left", "", "")
            Top_Str = Get_InI(Me.Name, "Top", "", "")
            Height_Str = Get_InI(Me.Name, "Height", "", "")
            width_Str = Get_InI(Me.Name, "Width", "", "")

            ' Missing, non-numeric or negative Left/Top entries centre the window; for example,
            ' Left "abc" or "-8" both give CenterScreen. The size is applied only when Height and
            ' Width are both numeric, and the nesting keeps CInt away from text that failed
            ' IsNumeric.
            If Not IsNumeric(Left_Str) Or Not IsNumeric(Top_Str) Then
                Me.StartPosition = FormStartPosition.CenterScreen
            Else
                If CInt(Left_Str) < 0 Or CInt(Top_Str) < 0 Then
                    Me.StartPosition = FormStartPosition.CenterScreen
                Else
                    Me.StartPosition = FormStartPosition.Manual
                    Me.Location = New Point(CInt(Left_Str), CInt(Top_Str))
                    If IsNumeric(Height_Str) And IsNumeric(width_Str) Then
                        Me.Size = New System.Drawing.Size(CInt(width_Str), CInt(Height_Str))
                    End If
                End If
            End If

            ' Das Verbindungssymbol behält die Farbe von Set_Connection_Status.
            SetMyFormColors(Me, "IconPictureBox1")
        End Using

        ' Closes and disposes the splash screen form; any exception here is swallowed so loading
        ' always continues.
        Try
            FrmSplashScreen.Close()
            FrmSplashScreen.Dispose()
        Catch ex As Exception
        End Try

        ' Der Timer-Knopf ist nur in der Vollversion frei (wie MetroToggle3 im Metro-Design).
        If DemoMode Then
            Button4.Enabled = False
            Me.ShowInTaskbar = True
            Me.WindowState = FormWindowState.Normal
            Me.Show()
        Else
            ' Only a full version outside trial mode enables the timer button. Every other case,
            ' demo mode included, shows the form normally with Button4 disabled.
            If isVollversion And Not TrialModus Then
                Button4.Enabled = True

                ' The timer starts when the StarteTimer setting is "1" or the StartTimerOnStart
                ' flag is set.
                If Get_InI("Settings", "StarteTimer", "0", "") = "1" Or StartTimerOnStart Then Call StartmyTimer(True)
                ' A minimized start (flag or Minimized = "1") hides the form and removes it from
                ' the taskbar; it can then be reached only through the tray icon that
                ' FrmMain_Resize makes visible.
                If (StartMinimized Or Get_InI("Settings", "Minimized", "0", "") = "1") And Not TrialModus Then
                    Me.WindowState = FormWindowState.Minimized
                    Me.ShowInTaskbar = False
                    Me.Hide()
                Else
                    Me.ShowInTaskbar = True
                    Me.WindowState = FormWindowState.Normal
                    Me.Show()
                End If

            Else
                Button4.Enabled = False
                Me.ShowInTaskbar = True
                Me.WindowState = FormWindowState.Normal
                Me.Show()
            End If
        End If
        ' DoEvents lets the pending show and paint messages run before TopMost is cleared.
        Application.DoEvents()
        Me.TopMost = False

    End Sub

    Private Sub Load_DB_Form_Settings()

        ' The item order fixes the meaning of the indexes used throughout this class. For
        ' ComboBox4, 0 is SQL Server and 1 is MariaDB/MySQL. For ComboBox1, 0 is user
        ' name/password and 1 is Windows login.
        ComboBox4.Items.Add("Microsoft-SQL-Server")
        ComboBox4.Items.Add("MariaDB / MYSQL-Datenbank")

        ComboBox1.Items.Add("Benutzername / Passwort")
        ComboBox1.Items.Add("integrierte Windowsanmeldung")

        ' Any stored ServerTyp other than "0" selects index 1, and only Windowsanmeldung "1"
        ' selects index 1. Setting SelectedIndex raises the SelectedIndexChanged handlers, which
        ' show or hide the login fields.
        ComboBox4.SelectedIndex = IIf(Get_InI("Database", "ServerTyp", "0", "") = "0", 0, 1)
        ComboBox1.SelectedIndex = IIf(Get_InI("Database", "Windowsanmeldung", "0", "") = "1", 1, 0)

    End Sub

    Private Sub Load_Mandant_Form_Settings()
        ' The item order is the "Ablage" number that Save_Mandant stores and Get_Mandant restores
        ' as ComboBox5.SelectedIndex: 0 keep, 1 delete, 2 keep and copy, 3 delete and copy.
        ComboBox5.Items.Add("Original behalten")
        ComboBox5.Items.Add("Original löschen")
        ComboBox5.Items.Add("Original behalten und in Ablage kopieren")
        ComboBox5.Items.Add("Original löschen und in Ablage kopieren")
    End Sub

    ''' <summary>
    ''' Füllt die Datenbankfelder aus der Einstellungsdatei und gibt die Verbindung zurück, die
    ''' Get_MyConnectionStrg daraus bildet.
    ''' </summary>
    Private Function Get_Database_Settings() As String

        Dim tmpFilterString As String

        ' DoNotChange is True only while these fields are being filled and is reset at the end of
        ' this function.
        DoNotChange = True

        ' The Server default depends on Get_ServerTyp: the local SQLEXPRESS instance for 0,
        ' localhost otherwise; it applies only when the INI has no Server entry.
        If Get_ServerTyp() = 0 Then
            tmpFilterString = Get_ComputerName().ToUpper() & "\SQLEXPRESS"
        Else
            tmpFilterString = "localhost"
        End If

        TextBox1.Text = Get_InI("Database", "Server", tmpFilterString, "")
        ' A stored port that is not numeric ends up as an empty field, so "abc" is dropped rather
        ' than shown.
        tmpFilterString = Get_InI("Database", "Port", "", "")
        If IsNumeric(tmpFilterString) Then
            TextBox2.Text = tmpFilterString
        Else
            TextBox2.Text = ""
        End If
        ' The password is stored encrypted by Button1_Click and decrypted here.
        TextBox3.Text = Decrypt(Get_InI("Database", "Passwort", "", ""))
        TextBox4.Text = Get_InI("Database", "Benutzername", "", "")
        ComboBox3.Text = Get_InI("Database", "Datenbank", "SYRINEX_WAWI_DB", "")

        ' The connection string is built after all fields are filled, since Get_MyConnectionStrg
        ' is called only once they hold the stored values.
        Get_Database_Settings = Get_MyConnectionStrg()

        DoNotChange = False
    End Function

    ''' <summary>
    ''' Returns True only when SYRINEX_Get_Mandaten added at least one entry to cmb. The first entry
    ''' is then selected, which raises ComboBox2_SelectedIndexChanged and loads that client's
    ''' settings. On an exception the result is False, and the error is logged only when StartCheck
    ''' is False.
    ''' </summary>
    Private Function List_Mandanten(cmb As ComboBox, Optional ByVal myTestConStrg As String = "", Optional ByVal SyncServerTyp As Integer = -1, Optional ByVal StartCheck As Boolean = False) As Boolean

        Dim result As Boolean = False

        Try
            ' The list is cleared first, so a failed or empty query leaves cmb empty rather than
            ' holding entries from an earlier database.
            cmb.Items.Clear()

            If SYRINEX_Get_Mandaten(cmb, myTestConStrg, SyncServerTyp, StartCheck) > 0 Then
                result = True
                cmb.SelectedIndex = 0
            End If

        Catch ex As Exception
            If Not StartCheck Then
                WriteErrorLogFile("List_Mandanten", New StackTrace(True).GetFrame(0).GetFileName, CStr(New StackTrace(True).GetFrame(0).GetFileLineNumber), ex.Message)
            End If
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Empties the client list and its fields before a new connection test, so nothing from the
    ''' previous database remains if the test fails. TextBox5 and ComboBox5 are not reset here.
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

    'Datenbank-Einstellungen prüfen und speichern
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim ConnectionString As String
        Dim IsWinAccount As Boolean

        ' Cleared before testing; on success List_Mandanten refills the list and loads the first
        ' client.
        Clear_Mandant()

        ' SyncServerTyp is a shared field: 0 for SQL Server, 1 for MySQL, taken from the ComboBox4
        ' index.
        SyncServerTyp = CInt(IIf(ComboBox4.SelectedIndex = 0, 0, 1))      '0 = MSSQL , 1 = MYSQL

        ' IsWinAccount is True for ComboBox1 index 0, and it is passed to Get_NewConnectionStrg in
        ' that form; IconButton5_Click passes the same comparison.
        IsWinAccount = CBool(IIf(ComboBox1.SelectedIndex = 0, True, False))

        ConnectionString = Get_NewConnectionStrg(TextBox1.Text, SyncServerTyp, ComboBox3.Text, TextBox2.Text, TextBox4.Text, TextBox3.Text, IsWinAccount)

        ' Settings are written only when the database check and the client listing both succeed.
        ' AndAlso skips the listing when the check fails. A failure leaves the INI unchanged and
        ' marks the connection as failed.
        If IsSYRINEXDataBase(ConnectionString, SyncServerTyp, False) AndAlso List_Mandanten(ComboBox2, ConnectionString, SyncServerTyp, False) Then

            Write_INI("Database", "Server", TextBox1.Text, "")
            Write_INI("Database", "Datenbank", ComboBox3.Text, "")
            Write_INI("Database", "Port", TextBox2.Text, "")
            Write_INI("Database", "Benutzername", TextBox4.Text, "")
            Write_INI("Database", "Passwort", Encrypt(TextBox3.Text), "")
            Write_INI("Database", "ServerTyp", SyncServerTyp, "")

            ' The stored value equals the ComboBox1 index: index 0 (IsWinAccount True) writes "0",
            ' index 1 writes "1". MySQL always stores "0", matching Load_DB_Form_Settings when
            ' reading back.
            If SyncServerTyp = 0 Then
                If IsWinAccount Then
                    Write_INI("Database", "Windowsanmeldung", "0", "")
                Else
                    Write_INI("Database", "Windowsanmeldung", "1", "")
                End If
            Else
                Write_INI("Database", "Windowsanmeldung", "0", "")
            End If

            ' The fields are reloaded from the file just written; for example, a non-numeric port
            ' comes back empty.
            Get_Database_Settings()
            Set_Connection_Status(True)
            MessageBox.Show(Me, "Einstellungen gespeichert", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Question)
        Else
            MessageBox.Show(Me, "Einstellungen nicht gespeichert", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Set_Connection_Status(False)
        End If

    End Sub

    ''' <summary>
    ''' Datenbanktyp: nur Microsoft-SQL-Server zeigt die Anmeldeart und die Serversuche.
    ''' </summary>
    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
        ' For MySQL, ComboBox1 is set back to index 0 before it is hidden, so a hidden Windows
        ' login cannot stay selected.
        If ComboBox4.SelectedIndex = 0 Then
            ComboBox1.Visible = True
            Label15.Visible = True
            IconButton1.Visible = True
        Else
            ComboBox1.SelectedIndex = 0
            ComboBox1.Visible = False
            Label15.Visible = False
            IconButton1.Visible = False
        End If
        ' Called directly because setting SelectedIndex to an index it already has raises no
        ' event, yet the login fields must be updated on every type change.
        ComboBox1_SelectedIndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Anmeldeart: die integrierte Windowsanmeldung braucht weder Benutzer noch Passwort.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' User and password are hidden only for SQL Server with Windows login (ComboBox4 = 0 and
        ' ComboBox1 = 1); every other combination shows them.
        Dim MitAnmeldung As Boolean = Not (ComboBox4.SelectedIndex = 0 And ComboBox1.SelectedIndex = 1)
        TextBox4.Visible = MitAnmeldung
        TextBox3.Visible = MitAnmeldung
        Label14.Visible = MitAnmeldung
        Label17.Visible = MitAnmeldung
        TestControlInput()
    End Sub

    ''' <summary>
    ''' KeyPress fires before the typed character reaches the text, so TestControlInput sees the
    ''' text as it was before this key.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        TestControlInput()
    End Sub

    Private Sub IconButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconButton1.Click
        Dim ServerName As String = ""
        Dim frmSelectDB As FrmSelectDB = New FrmSelectDB
        Dim dlgResult As System.Windows.Forms.DialogResult
        ' FrmSelectDB returns the chosen server through the ByRef ServerName. Cancel leaves
        ' everything unchanged.
        dlgResult = frmSelectDB.ShowDialog("Datenbank auswählen", ServerName, False, Me)

        If dlgResult = Windows.Forms.DialogResult.Cancel Then
            'do nothing
        Else
            ' This fixed text means the search found no server, so it is never copied into the
            ' server field.
            If ServerName = "Keinen SQL Server gefunden" Then
            Else
                If Not TextBox1.Text = ServerName Then
                    TextBox1.Text = ServerName
                    TextBox1.Select()
                    TestControlInput()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Listet die Datenbanken des eingetragenen Servers in ComboBox3 auf.
    ''' </summary>
    Private Sub IconButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconButton5.Click
        ' Builds a connection from the current, not yet saved fields. The query lists database
        ' names with sys.databases on SQL Server and SHOW DATABASES on MySQL.
        Dim ServerTyp As Integer = IIf(ComboBox4.SelectedIndex = 0, 0, 1)
        Dim ConnectionString As String = Get_NewConnectionStrg(TextBox1.Text, ServerTyp, ComboBox3.Text, TextBox2.Text, TextBox4.Text, TextBox3.Text, ComboBox1.SelectedIndex = 0)
        ' The typed database name is saved before the list is rebuilt and set again at the end,
        ' also after a failed connection.
        Dim MyText As String = ComboBox3.Text

        Using New CHourGlass(Me)
            Try
                Using MyConnection As New OdbcConnection(ConnectionString)
                    MyConnection.Open()
                    Using MyCommand As New OdbcCommand(IIf(ServerTyp = 0, "SELECT name FROM sys.databases ORDER BY name", "SHOW DATABASES"), MyConnection)
                        Using MyReader As OdbcDataReader = MyCommand.ExecuteReader()
                            ' The list is cleared only after the connection and query succeeded,
                            ' so a failed attempt keeps the previous list.
                            ComboBox3.Items.Clear()
                            While MyReader.Read()
                                ComboBox3.Items.Add(MyReader(0).ToString)
                            End While
                        End Using
                    End Using
                End Using
            Catch ex As Exception
                WriteErrorLogFile("IconButton5_Click", New StackTrace(True).GetFrame(0).GetFileName, CStr(New StackTrace(True).GetFrame(0).GetFileLineNumber), ex.Message)
                MessageBox.Show(Me, "Keine Verbindung zum Server", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using
        ComboBox3.Text = MyText

    End Sub

    Private Sub Get_Mandant(MyValue As Integer)

        Dim SelNoStg As String = ""

        ' Settings of list position MyValue live in the section "MandantSettings" plus that
        ' number; for example, position 2 reads [MandantSettings2]. Folders that no longer exist
        ' are shown as empty fields.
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

        ' A box is checked only for a stored "1"; a missing entry or any other text leaves it
        ' unchecked.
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
        ' The stored text is converted implicitly to the Integer index; a missing entry gives 0,
        ' "Original behalten".
        ComboBox5.SelectedIndex = Get_InI("MandantSettings" & MyValue, "Ablage", "0", "")

    End Sub

    ''' <summary>
    ''' The section follows the list position, not the client ID, so settings belong to whichever
    ''' client sits at that position.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        'Einstellungen Mandant anzeigen
        Get_Mandant(ComboBox2.SelectedIndex)
    End Sub

    'Mandanten Einstellungen SYRINEX
    Private Sub Save_Mandant(ByVal MyValue As Integer, ByVal ServerTyp As Integer, ByVal BeQuiet As Boolean)

        Dim Mandant As String
        Dim AlreadyUsedMandant As String
        Dim QuelleOrdner As String = TextBox6.Text
        Dim CanCopySYRINEXDatevSettings As Boolean = True
        Dim mandantVersion As String = ""
        Dim isDeleted As Boolean = False
        Dim MandantItem As MyListItem

        Try

            ' ItemData of the selected entry is the client ID stored as MandantID. With no
            ' selection MandantItem is Nothing, the next line throws, and the Catch at the end
            ' handles it.
            MandantItem = ComboBox2.SelectedItem
            Mandant = MandantItem.ItemData.ToString
            Write_INI("MandantSettings" & MyValue, "MandantID", Mandant, "")

            ' Loads the client's settings for this ID and server type before the source folder is
            ' examined.
            Write_SYRINEX_Setting_To_INI(Mandant, ServerTyp)

            ' The source folder carries its own settings. If it already has Version = PKtName and
            ' a different MandantName, another client owns it: the source is cleared in the form
            ' and the INI, a warning is shown, and nothing is written into the folder. For
            ' example, a folder used by client A is rejected when saving client B.
            If My.Computer.FileSystem.DirectoryExists(TextBox6.Text) Then

                'test, ob Mandant Pfad nicht schon für einen anderen Mandant verwendet wird
                mandantVersion = GetFolderSettings("Settings", "Version", "", QuelleOrdner)
                If mandantVersion = PKtName Then

                    AlreadyUsedMandant = GetFolderSettings("MandantSettings", "MandantName", "", QuelleOrdner)
                    If AlreadyUsedMandant <> ComboBox2.Text Then

                        CanCopySYRINEXDatevSettings = False
                        TextBox6.Text = ""
                        Write_INI("MandantSettings" & MyValue, "Source", TextBox6.Text, "")
                        MessageBox.Show(Me, "Dieses Verzeichniss wird bereits für " & AlreadyUsedMandant & " verwendet", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                    End If

                End If

                If CanCopySYRINEXDatevSettings Then

                    Using New CHourGlass(Me)

                        ' Any existing PKtName.atd in the source folder is deleted and then
                        ' rebuilt by Append_SYRINEX_Setting_To_INI below.
                        If File_Exist(AddBackslash(QuelleOrdner, "\") & PKtName & ".atd") Then
                            isDeleted = File_Delete(AddBackslash(QuelleOrdner, "\") & PKtName & ".atd")
                        Else
                            isDeleted = True
                        End If

                        ' Version is written so the ownership check above recognises this folder
                        ' the next time any client is saved.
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
                        WriteFolderSettings("MandantSettings", "Ablage", ComboBox5.SelectedIndex, QuelleOrdner)

                        ' Rebuilds the .atd file in the source folder from the client's settings;
                        ' its result overwrites isDeleted.
                        isDeleted = Append_SYRINEX_Setting_To_INI(Mandant, AddBackslash(QuelleOrdner, "\") & PKtName & ".atd")

                        ' Source reaches the program INI only here, that is, only for an existing
                        ' folder not owned by another client.
                        Write_INI("MandantSettings" & MyValue, "Source", TextBox6.Text, "")

                    End Using

                End If

            End If

            Using New CHourGlass(Me)

                ' Target is written only when the folder exists, so an invalid path keeps the
                ' previously stored entry; the remaining values are always written.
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

            ' Shown even after the source folder was rejected above, because the other values were
            ' still saved.
            MessageBox.Show(Me, "Einstellungen gespeichert", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Question)

        Catch

            ' Any exception ends the save, possibly after part of the values were written; BeQuiet
            ' suppresses the message.
            If Not BeQuiet Then
                MessageBox.Show(Me, "Ungültige Angaben, Einstellungen nicht gespeichert", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    'Einstellungen Mandant speichern
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        ' With an empty client list there is nothing to save.
        If ComboBox2.Items.Count = 0 Then Exit Sub

        If MessageBox.Show(Me, "Sollen die Einstellungen für " & ComboBox2.Text & "  gespeichert werden?", PKtName,
                                MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

            ' The ComboBox4 index is passed as the server type; it matches 0 = SQL Server and 1 =
            ' MySQL because of the item order in Load_DB_Form_Settings.
            Save_Mandant(ComboBox2.SelectedIndex, ComboBox4.SelectedIndex, False)

        End If

    End Sub

    Private Sub TextBox9_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        ' Only character codes 48 to 57, the digits 0 to 9, reach the field; any other key press
        ' is marked handled and dropped, so typing "12a" leaves "12".
        Dim ch As Integer = Asc(e.KeyChar)
        If Not ((ch >= 48) AndAlso (ch <= 57)) Then e.Handled = True
    End Sub

    Private Sub TextBox8_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        ' Same digit filter for the field behind the "Client" entry.
        Dim ch As Integer = Asc(e.KeyChar)
        If Not ((ch >= 48) AndAlso (ch <= 57)) Then e.Handled = True
    End Sub

    Private Sub IconButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconButton2.Click
        Dim di As DirectoryInfo
        Dim isDeleted As Boolean = False
        Dim myOldInputDir As String = TextBox6.Text

        FolderBrowserDialog1.Description = "Wählen Sie Ihr Verzeichnis aus, in welchem sich die PDF Daten aus Ihrem SYRINEX-Programm befinden."
        Try
            ' The dialog always opens at My Documents, not at the current source folder.
            FolderBrowserDialog1.SelectedPath = Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
            If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
                TextBox6.Text = FolderBrowserDialog1.SelectedPath

                If My.Computer.FileSystem.DirectoryExists(TextBox6.Text) Then

                    ' When a different folder was chosen, the fixed-name .atd file in the old
                    ' folder is deleted if it exists.
                    If myOldInputDir <> TextBox6.Text Then
                        If File_Exist(AddBackslash(myOldInputDir, "\") & "SYRINEX-to-DATEV.atd") Then
                            isDeleted = File_Delete(AddBackslash(myOldInputDir, "\") & "SYRINEX-to-DATEV.atd")
                        End If
                    End If

                    ' With Variante "1" the new folder is scanned at once, and its PDF files are
                    ' listed for the selected client.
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
        FolderBrowserDialog1.Description = "Wählen Sie Ihr Verzeichnis aus, in welches " & PKtName & " die Zip-Datein für den DATEV Belegtransfer gespeichert werden sollen."
        Try
            ' Only the field is filled; the target folder is saved when Button7 calls
            ' Save_Mandant.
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
        ' Same as the target folder: TextBox5 holds the folder for copies of the originals until
        ' the client is saved.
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

    '------------------------------------------------------------------ Aktionen

    Private Sub ProgressBarValue()
        ' Steps the bar by one and wraps back to Minimum instead of passing Maximum. With 0..100
        ' the value goes 99, 100, 0, so the bar cycles when there are more steps than Maximum.
        Try
            If ToolStripProgressBar1.Value + 1 > ToolStripProgressBar1.Maximum Then
                ToolStripProgressBar1.Value = ToolStripProgressBar1.Minimum
            Else
                ToolStripProgressBar1.Value += 1
            End If
        Catch ex As System.Exception
        End Try

        ' DoEvents keeps the window responsive during the long loops and lets a Stop click set
        ' CancelRunning, which the loops check.
        Application.DoEvents()
    End Sub

    Private Sub AddListviewEntry(ByVal Mandant As Integer, ByVal Filename As String)
        Try
            Dim ListItem = ListView1.Items.Add(Filename)
            ' The Tag holds the client's list position; Verarbeite_ListView reads it back to pick
            ' the client's settings section.
            ListItem.Tag = Mandant
        Catch Exp As Exception
            WriteErrorLogFile("AddListviewEntry", New StackTrace(True).GetFrame(0).GetFileName(), CStr(New StackTrace(True).GetFrame(0).GetFileLineNumber()), Exp.Message)
        End Try
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        ' One button starts and stops. A run is synchronous, and the DoEvents calls inside it let
        ' a second click reach the Else branch, which only sets CancelRunning for the loops to
        ' see.
        If Button3.Text = "Start" Then
            ' An empty MultiBelegArten makes the click do nothing at all.
            If Len(MultiBelegArten) > 0 Then
                If MessageBox.Show(Me, "Soll die Syncronisation beginnen?", PKtName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    If TestSettings() Then
                        Using New CHourGlass(Me)
                            Button3.Text = "Stop"
                            CancelRunning = False
                            StartSyncing(False)
                            Button3.Text = "Start"
                            ' Once no further records are possible, the start button stays
                            ' disabled after the run.
                            If KeineWeiterenDatensaetze() Then
                                Button3.Enabled = False
                            End If
                        End Using
                    End If
                End If
            End If
        Else
            CancelRunning = True
            Button3.Text = "Start"
        End If

    End Sub

    Private Sub StartSyncing(BeQuiet As Boolean)
        Dim Source As String = ""

        ' Returns at once if no more records are possible or a run is already in progress.
        If KeineWeiterenDatensaetze() Then Exit Sub 'Keine weitere AuftragsIds vorhanden
        If Running Then Exit Sub 'wird doch schon ausgeführt

        Button3.Text = "Stop"
        ListView1.Items.Clear()
        Dim Variante As String = Get_InI("Settings", "Variante", "0", "")
        ' SpaltenNamen is a shared field that both processing paths put into their SELECT
        ' statements, so it must be loaded first.
        SpaltenNamen = Get_All_Fields("Auftrag")

        ' Variante "0" reads the clients' records from the database. Any other value scans the
        ' source folders for PDF files and processes the list.
        If Variante = "0" Then
            ToolStripProgressBar1.Minimum = 0
            ToolStripProgressBar1.Maximum = 100
            ToolStripProgressBar1.Value = ToolStripProgressBar1.Minimum
            Verarbeite_SYRINEX_Datenbank()
        Else
            ' Every client position is visited in list order; clients without an existing source
            ' folder add nothing.
            For Mandant = 0 To ComboBox2.Items.Count - 1
                Call Button3.Select() 'Refrech
                If CancelRunning Then
                    Exit For 'Abbruch
                End If
                Source = Get_InI("MandantSettings" & Mandant, "Source", "", "")
                If Source <> "" Then
                    If My.Computer.FileSystem.DirectoryExists(Source) Then
                        Call Search_Rekursiv(Mandant, New DirectoryInfo(Source))
                    End If
                End If
            Next

            ' For the list variant the bar maximum is the number of listed files, at least 1 so
            ' that an empty list still has a valid range.
            ToolStripProgressBar1.Minimum = 0
            ToolStripProgressBar1.Maximum = 1
            If ListView1.Items.Count > 0 Then ToolStripProgressBar1.Maximum = ListView1.Items.Count
            ToolStripProgressBar1.Value = ToolStripProgressBar1.Minimum
            ' TCount takes the total returned by Verarbeite_ListView and is persisted only outside
            ' demo mode.
            TCount = Verarbeite_ListView(BeQuiet)
            If DemoMode = False Then WriteTCounter(TCount)
            If DemoMode = False Then ToolStripGesamt.Text = CStr(TCount)
        End If
        Button3.Text = "Start"
        Application.DoEvents()
    End Sub

    Private Sub Verarbeite_SYRINEX_Datenbank()
        Dim MyConnection As OdbcConnection
        Dim MyConnectionStrg As String = Get_MyConnectionStrg()
        Dim MySQLStrg As String = ""
        Dim FileName As String = ""
        Dim bSuccess As Boolean = False
        Dim i As Integer = 0
        Dim TempFolder As String = System.IO.Path.GetTempPath
        Dim UpdateStatusStrg As String = ""
        Dim MyWhereStrg As String = ""
        Dim UpdateCounter As Integer = 0
        Dim DatabaseServerTyp As Integer = 0

        ' The early returns leave Running unchanged; past this point Running is True until the end
        ' of this method.
        If KeineWeiterenDatensaetze() Then Exit Sub
        If Running = True Then Exit Sub
        ' ControlValue(False) at the start and ControlValue(True) at the end enclose the whole
        ' run.
        Running = True
        ControlValue(False)
        ToolStripUpdate.Text = 0

        ' A subfolder PKtName in the temp folder must exist or be creatable; without it no client
        ' is processed, but the counter is still written at the end.
        If My.Computer.FileSystem.DirectoryExists(AddBackslash(TempFolder, "\") & PKtName) Then
            bSuccess = True
        Else
            bSuccess = CreateFolder(AddBackslash(TempFolder, "\") & PKtName)
            If My.Computer.FileSystem.DirectoryExists(AddBackslash(TempFolder, "\") & PKtName) Then
                bSuccess = True
            End If
        End If

        If bSuccess Then
            For i = 0 To ComboBox2.Items.Count - 1
                Button3.Select()
                If CancelRunning = True Then Exit For
                Dim MandantID As String = Get_InI("MandantSettings" & i, "MandantID", "", "")
                ' The client's settings are loaded before Get_SYRINEX_InI is read, so
                ' EMAILFILENAME and Versand_MWST belong to this client.
                Write_SYRINEX_Setting_To_INI(MandantID, ComboBox4.SelectedIndex)
                Dim QuelleOrdner As String = Get_InI("MandantSettings" & i, "Source", "", "")
                If My.Computer.FileSystem.DirectoryExists(QuelleOrdner) Then
                    If KeineWeiterenDatensaetze() Then Exit For

                    Dim EMail_Filname As String = Get_SYRINEX_InI("MANDANT", "EMAILFILENAME", "")
                    ' Read as text, as in Verarbeite_SYRINEX_EinzelDatei: a value that is no number fails
                    ' at CInt below, inside the Try, and only skips this Mandant.
                    Dim Versand_MWST As String = Get_SYRINEX_InI("MANDANT", "Versand_MWST", "0")
                    Dim Ziel As String = Get_InI("MandantSettings" & i, "Target", "", "")
                    Dim UpDateStatus As Boolean = IsUpdateMode(i)
                    ' A client needs a target folder plus a file-name pattern or a numeric
                    ' Versand_MWST. For example, an empty pattern with Versand_MWST "0" still
                    ' qualifies, while an empty Target skips the client.
                    If (EMail_Filname <> "" Or IsNumeric(Versand_MWST)) And Ziel <> "" Then
                        Try
                            DatabaseServerTyp = Get_ServerTyp()

                            MyWhereStrg = Get_WhereStrg(CStr(i), MandantID, "", DatabaseServerTyp)
                            ' Newest Auftrag first; in demo mode rows are capped at DemoLimit,
                            ' with TOP on SQL Server and LIMIT 0,n on MySQL.
                            If DatabaseServerTyp = 0 Then
                                If DemoMode Then
                                    MySQLStrg = "SELECT Top " & DemoLimit & " " & SpaltenNamen & " FROM [Auftrag] WHERE(" & MyWhereStrg & ") ORDER BY [Auftrag] DESC"
                                Else
                                    MySQLStrg = "SELECT " & SpaltenNamen & " FROM [Auftrag] WHERE(" & MyWhereStrg & ") ORDER BY [Auftrag] DESC"
                                End If
                            Else
                                If DemoMode Then
                                    MySQLStrg = "SELECT " & SpaltenNamen & " FROM `Auftrag` WHERE (" & MyWhereStrg & ") ORDER BY `Auftrag` DESC LIMIT 0," & DemoLimit
                                Else
                                    MySQLStrg = "SELECT " & SpaltenNamen & " FROM `Auftrag` WHERE (" & MyWhereStrg & ") ORDER BY `Auftrag` DESC"
                                End If
                            End If

                            ' One connection per client. The inner Try lets a failed query or read
                            ' be logged while the connection is still closed afterwards.
                            MyConnection = New OdbcConnection(MyConnectionStrg)
                            MyConnection.Open()
                            ' An exception inside this block skips MyReader.Close and
                            ' MyCommand.Dispose and goes straight to the inner Catch.
                            Try
                                Dim MyCommand As OdbcCommand = New OdbcCommand(MySQLStrg, MyConnection)
                                Dim MyReader As OdbcDataReader = MyCommand.ExecuteReader()
                                While MyReader.Read()
                                    ' The expected PDF name is built from the record and looked up
                                    ' in this client's source folder.
                                    FileName = Generate_FileName(EMail_Filname, MyReader)
                                    Dim SourceFileName As String = AddBackslash(QuelleOrdner, "\") & FileName
                                    Button3.Select()
                                    If CancelRunning = True Then Exit While
                                    ' Die Ausgabe selbst (ZIP, XML, Ablage, Markierung) liegt in FrmMainMetro.
                                    UpdateStatusStrg = FrmMainMetro.Run_SYRINEX_Datensatz(i, MyReader("Auftrag").ToString, SourceFileName, CInt(Versand_MWST), Ziel, UpDateStatus)
                                    AddListviewEntry(i, FileName & " für Auftrag Nr: " & MyReader("Auftrag").ToString & " " & UpdateStatusStrg)
                                    ' Only "DATEI verarbeitet" counts toward UpdateCounter and
                                    ' TCount; any other status appears only in the list entry.
                                    If UpdateStatusStrg = "DATEI verarbeitet" Then
                                        TCount += 1
                                        UpdateCounter += 1
                                        ToolStripUpdate.Text = UpdateCounter
                                        If DemoMode = False Then
                                            ToolStripGesamt.Text = TCount
                                        End If
                                    End If
                                    ' Checked after every record, so a run can stop in the middle
                                    ' of a client as soon as no more records are possible.
                                    If KeineWeiterenDatensaetze() Then Exit While
                                    ProgressBarValue()
                                End While
                                MyReader.Close()
                                MyCommand.Dispose()
                            Catch Exp As Exception
                                WriteErrorLogFile("Verarbeite_SYRINEX_Datenbank", New StackTrace(True).GetFrame(0).GetFileName(), CStr(New StackTrace(True).GetFrame(0).GetFileLineNumber()), Exp.Message)
                            End Try
                            MyConnection.Close()
                            MyConnection.Dispose()
                        Catch Exp As Exception
                            WriteErrorLogFile("Verarbeite_SYRINEX_Datenbank", New StackTrace(True).GetFrame(0).GetFileName(), CStr(New StackTrace(True).GetFrame(0).GetFileLineNumber()), Exp.Message)
                        End Try
                    End If
                End If
            Next i
        End If
        ' The total is persisted after every run that got past the guards, also after a cancel.
        If DemoMode = False Then
            WriteTCounter(TCount)
        End If
        ControlValue(True)
        ToolStripProgressBar1.Value = ToolStripProgressBar1.Minimum
        Running = False
    End Sub

    Private Sub Search_Rekursiv(Mandant As Integer, ByVal oDir As DirectoryInfo)
        Dim MyItem As String = ""
        ' Depth-first: all files of a folder come first, then each subfolder. A cancel ends only
        ' the file loop of the folder being read, and every subfolder is still entered.
        For Each oFile As FileInfo In oDir.GetFiles
            Call Button3.Select() 'Refrech
            If CancelRunning Then
                Exit For 'Abbruch
            End If
            With oFile
                MyItem = .DirectoryName & "\" & .Name
                ' The extension check is case-insensitive through UCase. A file already listed for
                ' this client is not added again.
                Select Case UCase(Get_FileExstension(MyItem))
                    Case ".PDF" 'SYRINEX-PDF
                        If FindSearchPathListview(ListView1, MyItem, CStr(Mandant)) = False Then AddListviewEntry(Mandant, MyItem)
                End Select
                Application.DoEvents()
            End With
        Next

        For Each oSubDir As DirectoryInfo In oDir.GetDirectories
            Search_Rekursiv(Mandant, oSubDir)
        Next

    End Sub

    Private Function Verarbeite_ListView(BeQuiet As Boolean) As Long
        Dim Name As String
        Dim Mandant As String
        Dim MandantID As String
        Dim TempMandantID As String = ""
        Dim MyReturn As String
        Dim MyPfadOK As Boolean
        Dim MyCounterr As Integer = 0 'Zähler in toolstrip
        Dim Temp As String = System.IO.Path.GetTempPath 'Windows Temp Folder

        ' Both guards return the unchanged total without touching Running.
        If KeineWeiterenDatensaetze() Then Return TCount 'Keine weitere AuftragsIds vorhanden
        If Running Then Return TCount  'wird doch schon ausgeführt
        Running = True
        ControlValue(False)
        ToolStripUpdate.Text = CStr(MyCounterr)

        If My.Computer.FileSystem.DirectoryExists(AddBackslash(Temp, "\") & PKtName) Then
            MyPfadOK = True
        Else
            MyPfadOK = CreateFolder(AddBackslash(Temp, "\") & PKtName)
            If My.Computer.FileSystem.DirectoryExists(AddBackslash(Temp, "\") & PKtName) Then
                MyPfadOK = True
            End If
        End If

        If MyPfadOK Then
            Try
                ' Opening and closing a connection first makes an unreachable database jump to the
                ' Catch before any entry is processed.
                Dim MyConnection As New OdbcConnection(Get_MyConnectionStrg())
                MyConnection.Open()
                MyConnection.Close()
                MyConnection.Dispose()

                ' Über eine Kopie der Einträge, weil verarbeitete Einträge aus der Liste fallen.
                For Each itm As ListViewItem In ListView1.Items.Cast(Of ListViewItem).ToList()
                    Name = itm.Text
                    Mandant = itm.Tag
                    Call ProgressBarValue() 'Refrech ProgressBar
                    ' Entries whose file is gone or whose Tag is not numeric are skipped without
                    ' any message.
                    If File_Exist(Name) And IsNumeric(Mandant) = True Then
                        If KeineWeiterenDatensaetze() Then Continue For 'Keine weitere AuftragsIds vorhanden
                        If Check_Mandant(Mandant, BeQuiet) Then
                            MandantID = Get_InI("MandantSettings" & Mandant, "MandantID", "", "")
                            ' Client settings are reloaded only when the client ID changes, so
                            ' consecutive entries of the same client reuse the settings already
                            ' loaded.
                            If MandantID <> TempMandantID Then
                                Write_SYRINEX_Setting_To_INI(MandantID, ComboBox4.SelectedIndex)
                                TempMandantID = MandantID
                            End If
                            MyReturn = Verarbeite_SYRINEX_EinzelDatei(Mandant, Name)

                            ' A processed entry is removed from ListView1 while the loop runs on
                            ' its copy. Any other non-empty status is appended after " -- ", the
                            ' separator ListView1_DoubleClick splits on.
                            Select Case MyReturn
                                Case "DATEI verarbeitet"
                                    ListView1.Items.Remove(itm)
                                    MyCounterr = MyCounterr + 1 'Nur für Abcentzählung neben prozentbalken
                                    TCount = TCount + 1 'Gesamtzähler
                                    ToolStripUpdate.Text = CStr(MyCounterr)
                                    If DemoMode = False Then ToolStripGesamt.Text = CStr(TCount)
                                Case Else
                                    If MyReturn <> "" Then
                                        itm.Text = itm.Text & " -- " & MyReturn
                                    End If
                            End Select
                        End If
                        Call Application.DoEvents()
                    End If
                Next
            Catch ex As Exception
                WriteErrorLogFile("Verarbeite_ListView", New StackTrace(True).GetFrame(0).GetFileName, New StackTrace(True).GetFrame(0).GetFileLineNumber, ex.Message)
            End Try
        End If

        ControlValue(True)
        ToolStripProgressBar1.Value = ToolStripProgressBar1.Minimum

        Verarbeite_ListView = TCount
        Running = False
    End Function

    Private Function Verarbeite_SYRINEX_EinzelDatei(ByVal Mandant As String, ByVal FileName As String) As String

        Dim Ziel As String = ""
        Dim MyConnection As OdbcConnection
        Dim MySQLStrg As String = ""
        Dim DatabaseServerTyp As Integer = 0

        ' Returns "" when any precondition fails, the status of Run_SYRINEX_Datensatz when a
        ' record was found, and a fixed error text when none matched.
        Verarbeite_SYRINEX_EinzelDatei = ""
        Running = True
        ToolStripProgressBar1.Minimum = 0
        ToolStripProgressBar1.Maximum = DemoLimit
        ToolStripProgressBar1.Value = ToolStripProgressBar1.Minimum

        ' Mandant is the list position as text; a non-numeric value skips all work.
        If IsNumeric(Mandant) Then

            Ziel = Get_InI("MandantSettings" & Mandant, "Target", "", "")
            Dim MandantID As String = Get_InI("MandantSettings" & Mandant, "MandantID", "", "")
            Dim EMail_Filname As String = Get_SYRINEX_InI("MANDANT", "EMAILFILENAME", "")
            Dim Versand_MWST As String = Get_SYRINEX_InI("MANDANT", "Versand_MWST", "0")
            Dim UpDateStatus As Boolean = IsUpdateMode(Mandant)
            If (EMail_Filname <> "" Or IsNumeric(Versand_MWST)) And Ziel <> "" Then
                If System.IO.File.Exists(FileName) And IsNumeric(MandantID) Then
                    If My.Computer.FileSystem.DirectoryExists(Ziel) Then
                        Dim Quelle As String = System.IO.Path.GetFileNameWithoutExtension(FileName)
                        Dim AuftragArten As String = SYRINEX_Get_AutragArten(BelegArten)
                        ' The file name minus every occurrence of the AuftragArten text becomes
                        ' MyBelegArten; the comparison is case-sensitive. If AuftragArten were
                        ' "RE", the file "RE12345.pdf" would give "12345" for Get_WhereStrg.
                        Dim MyBelegArten As String = Replace(Quelle, AuftragArten, "", 1, , CompareMethod.Binary)
                        DatabaseServerTyp = Get_ServerTyp()

                        Dim MyWhereStrg As String = Get_WhereStrg(Mandant, MandantID, MyBelegArten, DatabaseServerTyp)
                        If DatabaseServerTyp = 0 Then
                            MySQLStrg = "SELECT TOP 1 " & SpaltenNamen & " FROM [Auftrag] where (" & MyWhereStrg & ") ORDER BY [Auftrag] DESC"
                        Else
                            ' Only the newest matching record is read, with TOP 1 on SQL Server
                            ' and LIMIT 0,1 on MySQL.
                            MySQLStrg = "SELECT " & SpaltenNamen & " FROM `Auftrag` where (" & MyWhereStrg & ") ORDER BY `Auftrag` DESC Limit 0,1"
                        End If

                        MyConnection = New OdbcConnection(Get_MyConnectionStrg())
                        Try
                            ' An unreachable database is logged below like any other failure.
                            MyConnection.Open()
                            Dim MyCommand As OdbcCommand = New OdbcCommand(MySQLStrg, MyConnection)
                            Dim MyReader As OdbcDataReader = MyCommand.ExecuteReader()
                            ' Without a matching record the file gets the fixed error text, which
                            ' Verarbeite_ListView appends to the list entry.
                            If MyReader.HasRows Then
                                While MyReader.Read()
                                    Button3.Select()
                                    If CancelRunning = True Then Exit While
                                    ' The result is the status text of Run_SYRINEX_Datensatz for
                                    ' this one file and record.
                                    Verarbeite_SYRINEX_EinzelDatei = FrmMainMetro.Run_SYRINEX_Datensatz(CInt(Mandant), MyReader("Auftrag").ToString, FileName, CInt(Versand_MWST), Ziel, UpDateStatus)
                                    If KeineWeiterenDatensaetze() Then Exit While
                                    ProgressBarValue()
                                End While
                            Else
                                Verarbeite_SYRINEX_EinzelDatei = "ERROR: Kein passender Datensatz zur Datei gefunden"
                            End If
                            MyReader.Close()
                            MyCommand.Dispose()
                        Catch Exp As Exception
                            WriteErrorLogFile("Verarbeite_SYRINEX_EinzelDatei", New StackTrace(True).GetFrame(0).GetFileName(), CStr(New StackTrace(True).GetFrame(0).GetFileLineNumber()), Exp.Message)
                        End Try
                        System.Windows.Forms.Application.DoEvents()
                        MyConnection.Close()
                        MyConnection.Dispose()
                    End If
                End If
            End If
        End If
        Running = False
    End Function

    Private Function XML_TestFunktion() As Integer

        Dim MyConnection As OdbcConnection
        Dim MySQLStrg As String = ""
        Dim i As Integer = 0
        Dim MandantIndex As Integer = 1
        Dim Counter As Integer = 0
        Dim DatabaseServerTyp As Integer = 0

        ListView1.Items.Clear()
        ' i is the list position used for the INI section, while MandantIndex is the client ID
        ' from ItemData used for the settings and the WHERE clause.
        i = ComboBox2.SelectedIndex
        MandantIndex = DirectCast(ComboBox2.SelectedItem, MyListItem).ItemData
        ToolStripUpdate.Text = Counter
        ToolStripProgressBar1.Minimum = 0
        ToolStripProgressBar1.Maximum = DemoLimit
        ToolStripProgressBar1.Value = ToolStripProgressBar1.Minimum

        Dim MySYRINEXDatevVariante As Integer
        ' Datev-Variante "0" writes ReceivableLedger XML; any other value writes Invoice XML.
        If Get_InI("Settings", "Datev-Variante", "0", "") = "0" Then
            MySYRINEXDatevVariante = 0
        Else
            MySYRINEXDatevVariante = 1
        End If

        Try
            MyConnection = New OdbcConnection(Get_MyConnectionStrg())
            MyConnection.Open()

            Try
                Write_SYRINEX_Setting_To_INI(CStr(MandantIndex), ComboBox4.SelectedIndex)

                Dim EMail_Filname As String = Get_SYRINEX_InI("MANDANT", "EMAILFILENAME", "")
                ' Converted to Integer here, so a non-numeric value throws into the inner Catch,
                ' which logs it, and no file is created.
                Dim Versand_MWST As Integer = CInt(Get_SYRINEX_InI("MANDANT", "Versand_MWST", "0"))
                Dim Quelle As String = Get_InI("MandantSettings" & i, "Target", "", "")
                If (EMail_Filname <> "" Or IsNumeric(Versand_MWST)) And Quelle <> "" Then
                    If My.Computer.FileSystem.DirectoryExists(Quelle) Then
                        DatabaseServerTyp = Get_ServerTyp()

                        Dim MyWhereStrg As String = Get_WhereStrg(CStr(i), Val(MandantIndex), "", DatabaseServerTyp)
                        ' At most DemoLimit records; the SQL Server branch sorts by Auftrag
                        ' ascending, and the MySQL branch sorts descending.
                        If DatabaseServerTyp = 0 Then
                            MySQLStrg = "SELECT Top " & DemoLimit & " " & SpaltenNamen & " FROM [Auftrag] WHERE (" & MyWhereStrg & ") ORDER BY Auftrag"
                        Else
                            MySQLStrg = "SELECT " & SpaltenNamen & " FROM `auftrag` WHERE (" & MyWhereStrg & ") ORDER BY Auftrag DESC Limit 0," & DemoLimit
                        End If

                        Dim MyCommand As OdbcCommand = New OdbcCommand(MySQLStrg, MyConnection)
                        Dim MyReader As OdbcDataReader = MyCommand.ExecuteReader()
                        While MyReader.Read()
                            Button8.Select()
                            If MySYRINEXDatevVariante = 0 Then
                                Create_ReceivableLedger_XML(AddBackslash(Quelle, "\") & "RE_" & MyReader("Vorgangsnummer").ToString & ".xml", MyReader("Auftrag").ToString, Versand_MWST)
                            Else
                                Create_Invoice_XML(AddBackslash(Quelle, "\") & "RE_" & MyReader("Vorgangsnummer").ToString & ".xml", MyReader("Auftrag").ToString, Versand_MWST)
                            End If
                            Counter += 1
                            ' The running counter is passed as the list entry's Tag, and
                            ' ToolStripUpdate shows the same number.
                            AddListviewEntry(Counter, MyReader("Vorgangsnummer").ToString & ".xml für Auftrag Nr: " & MyReader("Auftrag").ToString & " erstellt ")
                            ProgressBarValue()
                            ToolStripUpdate.Text = Counter
                            If CancelRunning = True Then
                                Exit While
                            End If
                        End While
                        MyReader.Close()
                        MyCommand.Dispose()
                    End If
                End If
            Catch Exp As Exception
                WriteErrorLogFile("XML_TestFunktion", New StackTrace(True).GetFrame(0).GetFileName(), CStr(New StackTrace(True).GetFrame(0).GetFileLineNumber()), Exp.Message)
            End Try
            MyConnection.Close()
            MyConnection.Dispose()

        Catch Exp As Exception
            WriteErrorLogFile("XML_TestFunktion", New StackTrace(True).GetFrame(0).GetFileName(), CStr(New StackTrace(True).GetFrame(0).GetFileLineNumber()), Exp.Message)
        End Try
        ' The bar is set to full at the end whatever the number of files created.
        ToolStripProgressBar1.Value = DemoLimit
        System.Windows.Forms.Application.DoEvents()
        Return Counter
    End Function

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Dim Counter As Integer = 0
        ' Same start/stop pattern as Button3: "Test" starts a run, and any other text only sets
        ' CancelRunning, which the XML loop checks after each file.
        If Button8.Text = "Test" Then
            If MessageBox.Show(Me, "Sollen Strukturierte Auftrags-Daten (.xml) im Zielverzeichnis erstellt werden?", PKtName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                If TestSettings() Then
                    CancelRunning = False
                    Button8.Text = "Stop"
                    System.Windows.Forms.Application.DoEvents()
                    Using New CHourGlass(Me)
                        ' SpaltenNamen must be loaded before XML_TestFunktion builds its SELECT.
                        SpaltenNamen = Get_All_Fields("Auftrag")
                        Counter = XML_TestFunktion()
                    End Using
                    Button8.Text = "Test"
                    System.Windows.Forms.Application.DoEvents()
                    MessageBox.Show(Me, CStr(Counter) & " Test XML-Dateien erzeugt", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Question)
                End If
            End If
        Else
            CancelRunning = True
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    'Timer ein- und ausschalten
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Turns the timer on when it is off and off when it is on.
        StartmyTimer(Not TimerStartet)
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Each tick adds a second, and 60 seconds make a minute. A run starts once Minuten reaches
        ' MyInterVal; with MyInterVal 5 that is after 300 ticks.
        Sekunden = Sekunden + 1
        If Not Sekunden < 60 Then
            Minuten = Minuten + 1
            Sekunden = 0
        End If
        If Not Minuten < MyInterVal Then
            TimerLabel(True)
            Minuten = 0
            Sekunden = 0
            ControlValue(False)
            Button3.Text = "Stop"
            ' The timer is stopped during the run so no tick can start a second run while DoEvents
            ' is pumping messages.
            Timer1.Stop()
            CancelRunning = False
            Call StartSyncing(True)
            ' Restarted only if TimerStartet is still True, because Button4 may have switched the
            ' timer off during the run.
            If TimerStartet Then Call StartmyTimer(True)
            ControlValue(True)
            Button3.Text = "Start"
        Else
            TimerLabel(False)
        End If
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        ' Only in the list variant: the text before "--" is the file path, which is trimmed and
        ' opened in the file manager. For example, "C:\in\a.pdf -- ERROR: …" opens C:\in\a.pdf.
        Dim lv As ListViewItem = ListView1.SelectedItems.Item(0)
        Dim sName As String
        Dim SplitString() As String
        If Not lv Is Nothing Then
            sName = lv.Text
            If Get_InI("Settings", "Variante", "0", "") = "1" Then
                SplitString = Split(sName, "--")
                sName = Trim(SplitString.GetValue(0))

                OpenExplorerWithFile(sName)
            End If
        End If
    End Sub

    '------------------------------------------------------------------ Menüs und Fenster

    Private Sub SettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsToolStripMenuItem.Click, Button5.Click

        Application.DoEvents()
        ' Wie der gesperrte Einstellungen-Reiter im Metro-Fenster: erst nach geprüfter Verbindung.
        If ToolStripStatus.Text <> "Verbindung OK" Then Exit Sub

        Try
            ' Shown modally and closed afterwards; any exception from the dialog is swallowed.
            frmSettings.ShowDialog()
            frmSettings.Close()
        Catch ex As System.Exception
        End Try

    End Sub

    Private Sub UpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateToolStripMenuItem.Click

        Application.DoEvents()

        Try
            FrmUpdate.ShowDialog()
            ' Unter Mono schließt Application.Exit im modalen Dialog alle Fenster, beendet aber die
            ' Hauptschleife nicht: End beendet das Programm, wenn das Update gestartet wurde.
            If UpdateMyVersion Then End
            FrmUpdate.Close()
        Catch ex As System.Exception
        End Try

    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click

        Application.DoEvents()

        Try
            FrmInformationen.ShowDialog()
            FrmInformationen.Close()
        Catch ex As System.Exception
        End Try

    End Sub

    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click

        Application.DoEvents()

        Try
            FrmHelp.ShowDialog()
            FrmHelp.Close()
        Catch ex As System.Exception
        End Try

    End Sub

    Private Sub SeriennummerAnfordernToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SeriennummerAnfordernToolStripMenuItem.Click

        Application.DoEvents()

        Try
            FrmSerienNummerAnfordernMetro.ShowDialog()
            FrmSerienNummerAnfordernMetro.Close()
        Catch ex As System.Exception
        End Try

    End Sub

    Private Sub SeriennummerEingebenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SeriennummerEingebenToolStripMenuItem.Click

        Application.DoEvents()

        ' vals goes in empty, and BlankValid False makes a blank OK return Cancel, so only
        ' non-blank text reaches the key check.
        Dim vals As String = ""
        Dim MyBox As New FrmInputBoxMetro

        If MyBox.ShowDialog(PKtName & " registrieren", "", vals, False, Me) = DialogResult.Cancel Then

        Else

            ' Checked with the same secretPhase as in FrmMain_Load. A valid key is stored as
            ' ProductKey in the registry, which FrmMain_Load reads on the next start.
            Dim key As New Validate()
            key.secretPhase = secretPhase
            key.Key = vals

            If key.IsValid Then

                Dim str = CreateRegistryString("ProductKey", vals)
                TrialModus = False
                Me.Text = PKtName

                MessageBox.Show(Me, "Vielen Dank für Ihren Kauf", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Question)
                ToolStripRegistercode.Text = vals

                'lock menu button 
                SeriennummerAnfordernToolStripMenuItem.Enabled = False
                SeriennummerEingebenToolStripMenuItem.Enabled = False

            Else

                ' A non-empty key that fails validation shows an error; the trial state stays
                ' unchanged.
                If Len(vals) > 0 Then
                    MessageBox.Show(Me, "Das ist kein gültiger Produktkey", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            End If

        End If

    End Sub

    Private Sub ProgrammRegistrierenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgrammRegistrierenToolStripMenuItem.Click

        Dim Registercode As String
        Dim Generator As New Generate

        Generator.secretPhase = secretPhase
        ' A new key is generated with the same secretPhase, then validated and stored exactly like
        ' an entered key.
        Registercode = Generator.doKey(30)

        Dim key As New Validate()
        key.secretPhase = secretPhase
        key.Key = Registercode

        If key.IsValid Then

            Dim str = CreateRegistryString("ProductKey", Registercode)
            TrialModus = False
            Me.Text = PKtName

            MessageBox.Show(Me, "Vielen Dank für Ihren Kauf", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Question)
            ToolStripRegistercode.Text = Registercode

            'lock menu button 
            SeriennummerAnfordernToolStripMenuItem.Enabled = False
            SeriennummerEingebenToolStripMenuItem.Enabled = False

        Else

            If Len(Registercode) > 0 Then
                MessageBox.Show(Me, "Das ist kein gültiger Produktkey", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        End If

    End Sub

    Private Sub SichernToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SichernToolStripMenuItem.Click
        Call Application.DoEvents()
        Dim INI As New INIDatei 'Klasse im Bas Modul
        Dim fDialog As String = ""
        Dim failsave As Boolean = False

        Try
            SaveFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            SaveFileDialog1.Title = "Einstellungen Sichern"
            SaveFileDialog1.Filter = PKtName & "-Sicherungsdatei|*.atd"
            ' The suggested file name is today's date in year_month_day form.
            SaveFileDialog1.FileName = Today.ToString("yyyy_MM_dd")
            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                fDialog = SaveFileDialog1.FileName
                If fDialog <> "" Then
                    ' Beide Namen als volle Pfade vergleichen (Monos Dialog schreibt "/").
                    If Path.GetFullPath(fDialog) = Path.GetFullPath(IniFileName) Then
                        MessageBox.Show(Me, "Geladene Einstellungen können nicht überschrieben werden", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        ' An existing target file is deleted first; if that fails, nothing is
                        ' written and a message is shown.
                        If File.Exists(fDialog) Then
                            failsave = File_Delete(fDialog) 'Datei löschen
                        Else
                            failsave = True
                        End If
                        If failsave Then
                            INI.Pfad = IniFileName
                            INI.BackupAnlegen(fDialog, False)
                        Else
                            MessageBox.Show(Me, "Datei kann nicht überschrieben werden", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            WriteErrorLogFile("SichernToolStripMenuItem_Click", New StackTrace(True).GetFrame(0).GetFileName, New StackTrace(True).GetFrame(0).GetFileLineNumber(), ex.Message)
        End Try
    End Sub

    Private Sub LadenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LadenToolStripMenuItem.Click
        Application.DoEvents()

        Try
            ' The dialog opens in the folder of the current settings file, with that file name
            ' preselected.
            OpenFileDialog1.InitialDirectory = ExtractFilePath(IniFileName)
            OpenFileDialog1.Title = "Gespeichtere " & PKtName & " Einstellung laden"
            OpenFileDialog1.Filter = PKtName & "-Sicherungsdatei|*.atd"
            OpenFileDialog1.FileName = ExtractFileName(IniFileName)

            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                Dim sBackUpSetting As String = OpenFileDialog1.FileName
                If sBackUpSetting <> "" Then
                    Load_InI_Setting(sBackUpSetting)
                End If
            End If
        Catch ex As Exception
            WriteErrorLogFile("LadenToolStripMenuItem_Click", New StackTrace(True).GetFrame(0).GetFileName, CStr(New StackTrace(True).GetFrame(0).GetFileLineNumber), ex.Message)
        End Try
    End Sub

    Private Sub Load_InI_Setting(ByVal NewIniFile As String)
        Dim sTest As String = ""
        Dim i As Integer = 0

        ' A file is accepted only if its FirstRun entry reads as a date; otherwise nothing is
        ' copied.
        sTest = Get_InI("Settings", "FirstRun", "", NewIniFile)
        If Not IsDate(sTest) Then
            MessageBox.Show(Me, "Sie versuchen eine ungültige " & PKtName & "-Einstellungsdatei zu laden!", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Try
                Write_INI("Settings", "FirstRun", sTest, "")
                ' Only these keys are copied; a key missing in the backup is written as an empty
                ' value.
                For Each Eintrag As String In {"InterVal", "StarteTimer", "Minimized", "Variante", "Seriennummer"}
                    Write_INI("Settings", Eintrag, Get_InI("Settings", Eintrag, "", NewIniFile), "")
                Next
                For Each Eintrag As String In {"Server", "Datenbank", "Port", "Benutzername", "Passwort", "Windowsanmeldung", "ServerTyp"}
                    Write_INI("Database", Eintrag, Get_InI("Database", Eintrag, "", NewIniFile), "")
                Next

                ' Client sections are copied from 0 upwards while MandantID is numeric. Sections 0
                ' to 2 with IDs and section 3 without one copy three clients and call
                ' Leere_MandantSettings(3).
                While IsNumeric(Get_InI("MandantSettings" & i, "MandantID", "", NewIniFile))
                    For Each Eintrag As String In {"MandantID", "Source", "Target", "Beraternummer", "Client", "Clientname", "MandantName", "CheckBox1", "CheckBox2", "CheckBox3", "CheckBox4", "CheckBox5"}
                        Write_INI("MandantSettings" & i, Eintrag, Get_InI("MandantSettings" & i, Eintrag, "", NewIniFile), "")
                    Next
                    i += 1
                End While
                ' Client sections beyond the loaded ones are emptied, so no client of the old
                ' settings is loaded after the restart.
                Leere_MandantSettings(i)

                MessageBox.Show(Me, "Einstellungen erfolgreich geladen, Programm wird beendet und muss neu gestartet werden!", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Question)

                ' UpdateMyVersion makes FrmMain_Closing skip its confirmation when
                ' Application.Exit closes this form.
                UpdateMyVersion = True
                Application.Exit()

            Catch ex As Exception
                ' A failed write leaves the settings partly copied: it is logged and shown.
                WriteErrorLogFile("Load_InI_Setting", New StackTrace(True).GetFrame(0).GetFileName, CStr(New StackTrace(True).GetFrame(0).GetFileLineNumber), ex.Message)
                MessageBox.Show(Me, ex.Message, PKtName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub

    Private Sub HellToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HellToolStripMenuItem.Click
        ' ColorModus 0 belongs to Hell and 1 to Dunkel; IconPictureBox1 is passed so the
        ' connection icon keeps its colour.
        ColorModus = 0
        SetMyFormColors(Me, "IconPictureBox1")
    End Sub

    Private Sub DunkelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DunkelToolStripMenuItem.Click
        ColorModus = 1
        SetMyFormColors(Me, "IconPictureBox1")
    End Sub

    '------------------------------------------------------------------ Infobereich und Beenden

    Private Sub FrmMain_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Me.Refresh()
    End Sub

    Private Sub FrmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Minimizing moves the window to the tray icon and out of the taskbar, and Normal reverses
        ' both; Maximized changes neither.
        If Me.WindowState = FormWindowState.Minimized Then
            NotifyIcon2.Visible = True
            Me.ShowInTaskbar = False
        ElseIf Me.WindowState = FormWindowState.Normal Then
            NotifyIcon2.Visible = False
            Me.ShowInTaskbar = True
        End If
    End Sub

    Private Sub IconButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconButton6.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' Setting Normal raises Resize, which hides the tray icon and returns the window to the
    ''' taskbar.
    ''' </summary>
    Private Sub NotifyIcon2_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon2.MouseDoubleClick
        Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub AnzeigenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnzeigenToolStripMenuItem.Click
        Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub BeendenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeendenToolStripMenuItem.Click, BeendenToolStripMenuItem1.Click, IconButton7.Click
        ' While a run is in progress, these exit entries do nothing.
        If Running Then Exit Sub
        Me.Close() 'Beenden
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
    End Sub

    Private Sub PictureBox1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.DoubleClick
    End Sub

    Private Sub FrmMain_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim i As Integer
        ' Monos Application.Exit löst Closing ein zweites Mal aus: dann nur schließen lassen, ohne
        ' erneut zu fragen oder zu beenden (wie FrmMainMetro_Closing).
        Static Beendet As Boolean
        If Beendet Then Exit Sub

        ' After a settings load or an update the closing proceeds without asking.
        If Not UpdateMyVersion Then
            If MessageBox.Show(Me, "Programm beenden?", PKtName, MessageBoxButtons.YesNo, MessageBoxIcon.Information) <> DialogResult.Yes Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' Geometry is saved only when not minimized, so the off-screen position of a minimized
        ' window never reaches the Left/Top entries that FrmMain_Load reads.
        If Me.WindowState <> FormWindowState.Minimized Then
            Write_INI(Me.Name, "Left", Me.Location.X, "")
            Write_INI(Me.Name, "Top", Me.Location.Y, "")
            Write_INI(Me.Name, "Height", Me.Height, "")
            Write_INI(Me.Name, "Width", Me.Width, "")
        End If

        NotifyIcon2.Visible = False
        Me.ShowInTaskbar = True

        Try
            ' Goes backwards because closing a form removes it from OpenForms. Index 0 is never
            ' visited, and forms named FrmMain or FrmMainMetro are left open.
            For i = Application.OpenForms.Count - 1 To 1 Step -1
                Dim frm = Application.OpenForms(i)
                If frm.Name <> "FrmMain" And frm.Name <> "FrmMainMetro" Then
                    frm.Close()
                End If
            Next
        Catch ex As Exception
        End Try

        ' Set before Application.Exit, so the second Closing call returns at once.
        Beendet = True
        Application.Exit()
    End Sub

End Class
