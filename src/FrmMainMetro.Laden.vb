' Prepares the main form for use. It checks the registry product key with SKGL to choose trial or
' licensed mode, fixes the polling interval and builds the list views and combo boxes. It then
' reads the database settings from the INI file, tests the connection and the Mandant list, and
' picks the opening tab from the results. Set_Connection_Status and the Check_Mandant result set
' _hasPassedDBTest and _hasPassedMandantTest, which the Selecting handler later reads to lock
' tabs. Get_Database_Settings fills the database text boxes and shared Sync* fields and returns an
' ODBC connection string. Window position, the timer and the visible or hidden start are settled
' last.
Imports MetroFramework
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports MetroFramework.Controls
Imports FontAwesome.Sharp
Imports SKGL
Partial Public Class FrmMainMetro
    Inherits MetroFramework.Forms.MetroForm

    Private Sub Label18_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' ComboDatabaseTyp index 0 is SQL Server and 1 is MariaDB/MySQL. An INI ServerTyp of "0"
    ''' selects 0 and any other value selects 1. For the logon type, only "1" selects integrated
    ''' Windows logon (index 1).
    ''' </summary>
    Private Sub Load_DB_Form_Settings()

        ComboDatabaseTyp.Items.Add("Microsoft-SQL-Server")
        ComboDatabaseTyp.Items.Add("MariaDB / MYSQL-Datenbank")

        ComboLogonType.Items.Add("Benutzername / Passwort")
        ComboLogonType.Items.Add("integrierte Windowsanmeldung")

        ComboDatabaseTyp.SelectedIndex = IIf(Get_InI("Database", "ServerTyp", "0", "") = "0", 0, 1)

        If ComboDatabaseTyp.SelectedIndex = 0 Then
            ComboLogonType.SelectedIndex = IIf(Get_InI("Database", "Windowsanmeldung", "0", "") = "1", 1, 0)
        Else
            ComboLogonType.SelectedIndex = IIf(Get_InI("Database", "Windowsanmeldung", "0", "") = "1", 1, 0)
        End If

    End Sub

    ''' <summary>
    ''' The four entries are fixed and their order gives the index of the chosen handling of the
    ''' original file.
    ''' </summary>
    Private Sub Load_Mandant_Form_Settings()
        ComboBox5.Items.Add("Original behalten")
        ComboBox5.Items.Add("Original löschen")
        ComboBox5.Items.Add("Original behalten und in Ablage kopieren")
        ComboBox5.Items.Add("Original löschen und in Ablage kopieren")
    End Sub

    ''' <summary>
    ''' Each combo is cleared before it is filled, so calling this again does not duplicate entries.
    ''' The Load handler calls it only after a passed database test.
    ''' </summary>
    Private Sub Load_Extra_Form_Settings()

        With MetroComboBox5
            .Items.Clear()
            .Items.Add("Windows Standart")
            .Items.Add("Metro Design")
        End With

        With MetroComboBox6
            .Items.Clear()
            .Items.Add("Silver")
            .Items.Add("Blue")
            .Items.Add("Green")
            .Items.Add("Lime")
            .Items.Add("Teal")
            .Items.Add("Orange")
            .Items.Add("Brown")
            .Items.Add("Pink")
            .Items.Add("Margenta")
            .Items.Add("Purple")
            .Items.Add("Red")
            .Items.Add("Yellow")
        End With

        ' The flag is raised only around this assignment, so code that checks NoColorChange can
        ' tell a load-time selection from a user choice. MetroColor must lie between 0 and 11 to
        ' match the twelve entries, or the assignment throws.
        NoColorChange = True
        MetroComboBox6.SelectedIndex = MetroColor
        NoColorChange = False

        ' The default "1" means a missing key selects the Metro design.
        If Get_InI("Settings", "MetroDesign", "1", "") = "1" Then
            MetroComboBox5.SelectedIndex = 1
        Else
            MetroComboBox5.SelectedIndex = 0
        End If

        Metro_Get_BelegArten(MetroComboBox2, BelegArten)

        With ListViewExtended1

            Dim ListWidth As Integer
            ' The ID column gets zero width and Bezeichnung takes all the remaining room. For
            ' example, with Width 400 and LVScroll plus LVPic equal to 40, ListWidth is 360, so
            ' column 2 becomes 360 wide. Indexes 1 and 2 rely on the three columns created in the
            ' Load handler.
            If .Columns.Count > 0 Then
                ListWidth = .Width - (LVScroll + LVPic)
                .Columns(0).Width = LVPic
                .Columns(1).Width = ListWidth * 0.00
                .Columns(2).Width = ListWidth * 1
            End If

            .Refresh()
        End With

        Metro_Get_BelegArten_Listview(ListViewExtended1, MultiBelegArten)


        MetroComboBox1.Items.Clear()
        MetroComboBox1.Items.Add("LedgerImport")
        MetroComboBox1.Items.Add("Invoice")
        ' A missing key or "0" selects LedgerImport, and any other value selects Invoice.
        If Get_InI("Settings", "Datev-Variante", "0", "") = "0" Then
            MetroComboBox1.SelectedIndex = 0
        Else
            MetroComboBox1.SelectedIndex = 1
        End If


        MetroComboBox3.Items.Clear()
        MetroComboBox3.Items.Add("Datenbank durchsuchen")
        MetroComboBox3.Items.Add("Quell Verzeichnisse durchsuchen")
        ' Only "1" selects searching the source directories. Anything else selects searching the
        ' database.
        If Get_InI("Settings", "Variante", "0", "") = "1" Then
            MetroComboBox3.SelectedIndex = 1
        Else
            MetroComboBox3.SelectedIndex = 0
        End If

        MetroComboBox4.Items.Clear()
        ' The list holds MinInterVal to 60, so item index is x minus MinInterVal. For example,
        ' with MinInterVal 5 and a stored 10, index 5 ("10") is selected. A stored value outside
        ' that range leaves nothing selected, and a non-numeric value makes CInt throw.
        Dim myStart As Integer = CInt(Get_InI("Settings", "InterVal", MinInterVal, ""))
        For x = MinInterVal To 60
            MetroComboBox4.Items.Add(CStr(x))
            If x = myStart Then
                MetroComboBox4.SelectedIndex = x - (MinInterVal)
            End If

        Next x

        ' In trial mode both toggles are forced off and locked, whatever the INI says. The INI
        ' values themselves are left unchanged.
        If TrialModus Then
            MetroToggle1.Checked = False
            MetroToggle2.Checked = False
            MetroToggle1.Enabled = False
            MetroToggle2.Enabled = False
        Else
            MetroToggle1.Checked = IIf(Get_InI("Settings", "Minimized", "0", "") = "1", True, False)
            MetroToggle2.Checked = IIf(Get_InI("Settings", "StarteTimer", "0", "") = "1", True, False)
            MetroToggle1.Enabled = True
            MetroToggle2.Enabled = True
        End If

    End Sub


    ''' <summary>
    ''' While Running is set, every tab change is refused. Otherwise pages are locked by their
    ''' caption text. Without a passed database test, three pages are blocked; with it but without a
    ''' passed Mandant test, only Aktionen is blocked. Renaming a tab page's Text silently removes
    ''' its lock.
    ''' </summary>
    Private Sub MetroTabControl1_Selecting(sender As Object, e As TabControlCancelEventArgs) Handles MetroTabControl1.Selecting
        If Running Then
            e.Cancel = True
        Else
            If Not _hasPassedDBTest Then
                If MetroTabControl1.TabPages(MetroTabControl1.SelectedIndex).Text = "Mandant-Einstellung" Then
                    e.Cancel = True
                ElseIf MetroTabControl1.TabPages(MetroTabControl1.SelectedIndex).Text = "Einstellungen" Then
                    e.Cancel = True
                ElseIf MetroTabControl1.TabPages(MetroTabControl1.SelectedIndex).Text = "Aktionen" Then
                    e.Cancel = True
                End If
            Else
                If Not _hasPassedMandantTest Then
                    If MetroTabControl1.TabPages(MetroTabControl1.SelectedIndex).Text = "Aktionen" Then
                        e.Cancel = True
                    End If
                End If
            End If
        End If

    End Sub


    Private Sub FrmMainMetro_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim KeyFromReg As String = ""
        Dim result As Boolean = False
        Dim hasError As Boolean = False
        Dim SyncServer As String = ""
        Dim Left_Str As String = ""
        Dim Top_Str As String = ""
        Dim Height_Str As String = ""
        Dim width_Str As String = ""
        Dim isVollversion As Boolean = False
        Dim FormatVorgabe As String = ""
        Dim Suff_Vorlage As String = ""
        Dim Dbok As Boolean = False

        ' The form stays hidden while loading. The end of this handler decides whether it is
        ' shown, depending on mode and settings.
        Me.Hide()

        Dim TabSize As Integer
        Using wait As New CHourGlass(Me)

            KeyFromReg = CStr(ReadRegistryValue("ProductKey"))

            ' A valid key clears TrialModus, shows the key and disables both serial-number menu
            ' items. Any other key, including an empty registry value, leaves the form in trial
            ' mode.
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

            ' Inside the IDE the interval values are fixed. Outside it, a missing INI key is
            ' written with MinInterVal, and a stored value below MinInterVal is raised and written
            ' back. For example, with MinInterVal 5 and a stored 3, MyInterVal becomes 5.
            If IsExecutedInIDE() Then
                MinInterVal = 2
                MyInterVal = 1
            Else
                If Get_InI("Settings", "InterVal", "", "") = "" Then
                    Write_INI("Settings", "InterVal", MinInterVal, "")
                End If
                MyInterVal = CInt(Get_InI("Settings", "InterVal", MinInterVal, ""))
                If MyInterVal < MinInterVal Then
                    MyInterVal = MinInterVal
                    Write_INI("Settings", "InterVal", MinInterVal, "")
                End If
            End If

            With ListViewExtended1
                .View = View.Details
                .FullRowSelect = True
                .Scrollable = True
                .CheckBoxes = True
                .BorderStyle = BorderStyle.None
                .HeaderStyle = ColumnHeaderStyle.Nonclickable
                ' The ID column gets 20% and Bezeichnung 80% of the space left after the picture
                ' column and scrollbar. For example, TabSize 360 gives 72 and 288.
                ' Load_Extra_Form_Settings later shrinks ID to zero.
                TabSize = .Width - (LVScroll + LVPic)
                .Clear()
                With .Columns
                    .Clear()
                    .Add("", LVPic, HorizontalAlignment.Right)
                    .Add("ID", CInt((TabSize * 0.2)), HorizontalAlignment.Left)
                    .Add("Bezeichnung", CInt((TabSize * 0.8)), HorizontalAlignment.Left)
                End With
                .Refresh()
            End With

            ' This must run before the database test below, because IsSYRINEXDataBase is passed
            ' ComboDatabaseTyp.SelectedIndex, which is set here.
            Load_DB_Form_Settings()
            Load_Mandant_Form_Settings()
            Load_ToolTipps()

            If KeineWeiterenDatensaetze() Then
                Button3.Enabled = False
            Else
                Button3.Enabled = True
            End If

            ToolStripGesamt.Text = TCount
            ToolStripUpdate.Text = 0
            ' Both values must be set before Load_Extra_Form_Settings, which passes them to the
            ' list-filling helpers.
            BelegArten = Get_InI("Settings", "Belegart", "4", "")
            MultiBelegArten = Get_InI("Settings", "MultiBelegArten", "4", "")

            ' Settings, then IsSYRINEXDataBase, then List_Mandanten: result is True only when at least
            ' one Mandant was listed. Set_Connection_Status sets _hasPassedDBTest and must run
            ' before it is read below. TabPage4 opens when both tests pass, TabPage2 when only the
            ' database test passes, TabPage1 otherwise.
            If Not FirstRun Then
                ' The local SyncServer shadows the shared field of the same name. The local holds
                ' the returned connection string, while the field keeps the server name that
                ' Get_Database_Settings stored.
                SyncServer = Get_Database_Settings()

                If SyncServer <> "" Then
                    If IsSYRINEXDataBase(SyncServer, ComboDatabaseTyp.SelectedIndex, True) = True Then
                        Dbok = List_Mandanten(ComboBox2, SyncServer)
                        If Dbok Then result = True
                    End If
                End If

                Set_Connection_Status(result)
                If _hasPassedDBTest Then
                    ' List_Mandanten selected index 0 when it found entries, and a passed database
                    ' test implies it did. So Check_Mandant receives the first Mandant here.
                    Dbok = Check_Mandant(ComboBox2.SelectedIndex, True)
                    If Dbok Then
                        _hasPassedMandantTest = True
                        MetroTabControl1.SelectedTab = TabPage4
                    Else
                        MetroTabControl1.SelectedTab = TabPage2
                    End If
                Else
                    MetroTabControl1.SelectedTab = TabPage1
                End If
            Else
                MetroTabControl1.SelectedTab = TabPage1
                _hasPassedDBTest = False
                _hasPassedMandantTest = False
            End If

            If FirstRun Then

                ' On first run the database fields are prefilled from registry values. "MySQL"
                ' selects the MariaDB type with localhost and the stored password. An empty value
                ' selects SQL Server Express on this computer with Windows logon, and any other
                ' value leaves the fields as they are.
                Dim Server As String = CStr(SYRINEXRegistryValue("SERVERTYP"))
                Dim MySqlPasswort As String = CStr(SYRINEXRegistryValue("MYSQL"))

                If Server = "MySQL" Then
                    ComboDatabaseTyp.SelectedIndex = 1
                    TextBoxDatabaseServer.Text = "localhost"
                    TextBoxDatabaseName.Text = "syrinex_wawi_db"
                    TextBoxDatabaseBenutzerName.Text = "root"
                    TextBoxDatabasePasswort.Text = MySqlPasswort
                ElseIf Server = "" Then
                    ComboDatabaseTyp.SelectedIndex = 0
                    SyncServer = Get_ComputerName()
                    SyncServer = SyncServer.ToUpper() & "\SQLEXPRESS"
                    TextBoxDatabaseServer.Text = SyncServer
                    TextBoxDatabaseName.Text = "syrinex_wawi_db"
                    ComboLogonType.SelectedIndex = 1
                End If
                isVollversion = False
            Else
                ' Full mode (isVollversion) requires both tests. It is never set on first run, so
                ' the timer and minimized start below stay off then.
                If _hasPassedDBTest Then Load_Extra_Form_Settings()
                If _hasPassedDBTest And _hasPassedMandantTest Then
                    isVollversion = True
                Else
                    isVollversion = False
                End If
            End If


            UpdateToolStripMenuItem.Visible = True
            ' Outside the IDE the INI-loading item is hidden. In trial mode the registration item
            ' is also hidden unless MasterMind is set.
            If Not IsExecutedInIDE() Then
                IniDateiLadenToolStripMenuItem.Visible = False

                If TrialModus Then
                    If Not MasterMind Then ProgrammRegistrierenToolStripMenuItem.Visible = False
                End If
            End If

            Left_Str = Get_InI(Me.Name, "Left", "", "")
            Top_Str = Get_InI(Me.Name, "Top", "", "")
            Height_Str = Get_InI(Me.Name, "Height", "", "")
            width_Str = Get_InI(Me.Name, "Width", "", "")

            ' The form is centered when Left or Top is missing, non-numeric or negative. Or does
            ' not short-circuit, but CInt is reached only after both pass IsNumeric. Size is
            ' restored only when both Height and Width are numeric.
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

            SetMyMetroFormColors(Me, MetroColor, "IconConnectionStatus,IconButtonMinimize,IconButtonClose")
        End Using

        ' Errors from closing the splash screen are swallowed so loading continues when it is
        ' already closed or disposed.
        Try
            frmSplashScreenMetro.Close()
            frmSplashScreenMetro.Dispose()
        Catch ex As Exception
        End Try

        Dim ResetFile As Boolean = True

        ' The single column fills the list width minus 18 pixels.
        ListView1.Columns.Clear()
        ListView1.Columns.Add("Datei", ListView1.Width - 18, HorizontalAlignment.Left)
        ListView1.View = View.Details
        ListView1.FullRowSelect = True
        ListView1.Scrollable = True
        ListView1.Items.Clear()

        ' Demo mode always shows the form normally with toggle 3 locked. Otherwise only licensed
        ' full mode enables toggle 3, may start the timer, and may keep the form hidden without a
        ' taskbar button. Every other case shows the form normally.
        If DemoMode Then
            Me.MetroToggle3.Enabled = False
            Me.ShowInTaskbar = True
            Me.WindowState = FormWindowState.Normal
            Me.Show()
        Else
            If isVollversion And Not TrialModus Then
                Me.MetroToggle3.Enabled = True

                If Get_InI("Settings", "StarteTimer", "0", "") = "1" Or StartTimerOnStart Then Call StartmyTimer(True)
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
                Me.MetroToggle3.Enabled = False
                Me.ShowInTaskbar = True
                Me.WindowState = FormWindowState.Normal
                Me.Show()
            End If
        End If
        ' Pending window messages from Show or Hide are processed before TopMost is cleared.
        Application.DoEvents()
        Me.TopMost = False

    End Sub

    ''' <summary>
    ''' Clears cmb, fills it through the Mandant helper and returns True only when it added at least
    ''' one entry, selecting the first. Any exception makes it return False. The error is logged
    ''' only when StartCheck is False. Frame 0 of the new StackTrace is this method, so the logged
    ''' file and line point inside List_Mandanten.
    ''' </summary>
    Private Function List_Mandanten(cmb As MetroFramework.Controls.MetroComboBox, Optional ByVal myTestConStrg As String = "", Optional ByVal SyncServerTyp As Integer = -1, Optional ByVal StartCheck As Boolean = False) As Boolean

        Dim result As Boolean = False
        Dim Count As Integer = 0

        Try
            cmb.Items.Clear()

            Count = SYRINEX_Get_MandatenMetro(cmb, myTestConStrg, SyncServerTyp, StartCheck)
            If Count > 0 Then
                result = True
                cmb.SelectedIndex = 0
            End If

        Catch ex As Exception
            If Not StartCheck Then
                Dim currentStFr As New StackTrace(True)
                Dim currentSF As System.Diagnostics.StackFrame = currentStFr.GetFrame(0)
                Dim fName As String = currentSF.GetFileName
                Dim currentLine As Integer = currentStFr.GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("List_Mandanten", fName, CStr(currentLine), ex.Message)
            End If
        End Try

        Return result

    End Function


    ''' <summary>
    ''' The label text is the single source for the colors and for _hasPassedDBTest. Changing the
    ''' "Verbindung OK" string in one place but not the others would break the flag. On success with
    ''' the MariaDB type, the server search icon is hidden. The SQL Server branch changes nothing.
    ''' </summary>
    Public Sub Set_Connection_Status(ByVal isConnected As Boolean)

        LabelConnectionStatus.Visible = False

        If isConnected Then
            If ComboDatabaseTyp.SelectedIndex = 0 Then
            Else
                IconSearchDatabaseServer.Visible = False
            End If
            LabelConnectionStatus.Text = "Verbindung OK"
            ToolTip1.SetToolTip(IconConnectionStatus, "Verbindung OK")
        Else
            LabelConnectionStatus.Text = "Verbindung nicht OK"
            Me.ToolTip1.SetToolTip(Me.IconConnectionStatus, "Verbindung nicht OK")
        End If

        If LabelConnectionStatus.Text = "Verbindung OK" Then
            LabelConnectionStatus.ForeColor = Color.Green
            Me.IconConnectionStatus.IconColor = Color.Green
        Else
            LabelConnectionStatus.ForeColor = Color.Red
            Me.IconConnectionStatus.IconColor = Color.Red
        End If

        If LabelConnectionStatus.Text = "Verbindung OK" Then
            _hasPassedDBTest = True
        Else
            _hasPassedDBTest = False
        End If

    End Sub

    ''' <summary>
    ''' DoNotChange stays raised while the text boxes are filled, so code that checks it can ignore
    ''' these updates. The default server is COMPUTERNAME\SQLEXPRESS for type 0 and localhost
    ''' otherwise. The values are stored in the shared Sync* fields, with the password passed
    ''' through Decrypt.
    ''' </summary>
    Public Function Get_Database_Settings() As String

        Dim tmpFilterString As String = ""

        DoNotChange = True

        If Get_ServerTyp() = 0 Then
            SyncServerTyp = 0
        Else
            SyncServerTyp = 1
        End If

        If SyncServerTyp = 0 Then

            tmpFilterString = Get_ComputerName()
            tmpFilterString = tmpFilterString.ToUpper() & "\SQLEXPRESS"

        Else
            tmpFilterString = "localhost"
        End If

        SyncServer = Get_InI("Database", "Server", tmpFilterString, "")
        SyncDatabase = Get_InI("Database", "Datenbank", "SYRINEX_WAWI_DB", "")
        SyncDatabasePort = Get_InI("Database", "Port", "", "")
        SyncDatabaseUser = Get_InI("Database", "Benutzername", "", "")
        SyncDatabasePasswort = Decrypt(Get_InI("Database", "Passwort", "", ""))

        TextBoxDatabaseServer.Text = SyncServer

        ' A non-numeric port is cleared both in the field and in the text box, so later checks see
        ' an empty port.
        If IsNumeric(SyncDatabasePort) Then
            TextBoxDatabasePort.Text = SyncDatabasePort
        Else
            SyncDatabasePort = ""
            TextBoxDatabasePort.Text = ""
        End If

        TextBoxDatabasePasswort.Text = SyncDatabasePasswort
        TextBoxDatabaseBenutzerName.Text = SyncDatabaseUser
        TextBoxDatabaseName.Text = SyncDatabase

        ' For SQL Server the port is appended to the shared SyncServer field with a comma. For
        ' example, HOST\SQLEXPRESS and 1433 become "HOST\SQLEXPRESS,1433". One of four strings is
        ' then chosen by whether a database name is set and by the Windowsanmeldung flag.
        If SyncServerTyp = 0 Then

            If IsNumeric(SyncDatabasePort) Then
                SyncServer = SyncServer & "," & SyncDatabasePort
            End If

            If SyncDatabase <> "" Then
                If Get_InI("Database", "Windowsanmeldung", "0", "") = "0" Then
                    tmpFilterString = "Driver={SQL Server};Server=" & SyncServer & ";Database=" & SyncDatabase & ";Uid=" & SyncDatabaseUser & ";Pwd=" & SyncDatabasePasswort & ";"
                Else
                    tmpFilterString = "Driver={SQL Server};Server=" & SyncServer & ";Database=" & SyncDatabase & ";Trusted_Connection=Yes;"
                End If
            Else
                If Get_InI("Database", "Windowsanmeldung", "0", "") = "0" Then
                    tmpFilterString = "Driver={SQL Server};Server=" & SyncServer & ";Uid=" & SyncDatabaseUser & ";Pwd=" & SyncDatabasePasswort & ";"
                Else
                    tmpFilterString = "Driver={SQL Server};Server=" & SyncServer & ";Trusted_Connection=Yes;"
                End If

            End If
        Else
            ' MySQL needs all four values non-empty. If any is empty, no connection string is
            ' built, and the value returned is the default server name still held in
            ' tmpFilterString.
            If SyncServer <> "" And SyncDatabase <> "" And SyncDatabaseUser <> "" And SyncDatabasePasswort <> "" Then
                If IsNumeric(SyncDatabasePort) Then
                    tmpFilterString = "Driver={MySQL ODBC 3.51 Driver};Server=" & SyncServer & ";Database=" & SyncDatabase & ";UID=" & SyncDatabaseUser & ";Password=" & SyncDatabasePasswort & ";PORT=" & SyncDatabasePort & ";Option=3"
                Else
                    tmpFilterString = "Driver={MySQL ODBC 3.51 Driver};Server=" & SyncServer & ";Database=" & SyncDatabase & ";UID=" & SyncDatabaseUser & ";Password=" & SyncDatabasePasswort & ";Option=3;"
                End If

            End If
        End If


        Get_Database_Settings = tmpFilterString

        DoNotChange = False
    End Function


End Class
