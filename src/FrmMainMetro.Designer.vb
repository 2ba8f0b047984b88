Partial Class FrmMainMetro
    Inherits MetroFramework.Forms.MetroForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMainMetro))
        Me.MetroTabControl1 = New MetroFramework.Controls.MetroTabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.MetroButton3 = New MetroFramework.Controls.MetroButton()
        Me.TextBoxDatabaseName = New MetroFramework.Controls.MetroTextBox()
        Me.LabelConnectionStatus = New MetroFramework.Controls.MetroLabel()
        Me.ButtonSaveDatabaseSettings = New MetroFramework.Controls.MetroButton()
        Me.IconConnectionStatus = New FontAwesome.Sharp.IconPictureBox()
        Me.IconSearchDatabaseServer = New FontAwesome.Sharp.IconButton()
        Me.TextBoxDatabasePasswort = New MetroFramework.Controls.MetroTextBox()
        Me.LabelDatabasePasswort = New MetroFramework.Controls.MetroLabel()
        Me.TextBoxDatabaseBenutzerName = New MetroFramework.Controls.MetroTextBox()
        Me.LabelDatabaseBenutzerName = New MetroFramework.Controls.MetroLabel()
        Me.ComboLogonType = New MetroFramework.Controls.MetroComboBox()
        Me.LabelDatabaseName = New MetroFramework.Controls.MetroLabel()
        Me.TextBoxDatabasePort = New MetroFramework.Controls.MetroTextBox()
        Me.LabelDatabasePort = New MetroFramework.Controls.MetroLabel()
        Me.TextBoxDatabaseServer = New MetroFramework.Controls.MetroTextBox()
        Me.LabelDatabaseServer = New MetroFramework.Controls.MetroLabel()
        Me.ComboDatabaseTyp = New MetroFramework.Controls.MetroComboBox()
        Me.LabelDatabaseTyp = New MetroFramework.Controls.MetroLabel()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.MetroButton4 = New MetroFramework.Controls.MetroButton()
        Me.MetroButton1 = New MetroFramework.Controls.MetroButton()
        Me.IconButton8 = New FontAwesome.Sharp.IconButton()
        Me.CheckBox5 = New MetroFramework.Controls.MetroCheckBox()
        Me.CheckBox3 = New MetroFramework.Controls.MetroCheckBox()
        Me.CheckBox2 = New MetroFramework.Controls.MetroCheckBox()
        Me.CheckBox4 = New MetroFramework.Controls.MetroCheckBox()
        Me.CheckBox1 = New MetroFramework.Controls.MetroCheckBox()
        Me.TextBox5 = New MetroFramework.Controls.MetroTextBox()
        Me.TextBox7 = New MetroFramework.Controls.MetroTextBox()
        Me.TextBox6 = New MetroFramework.Controls.MetroTextBox()
        Me.TextBox10 = New MetroFramework.Controls.MetroTextBox()
        Me.TextBox8 = New MetroFramework.Controls.MetroTextBox()
        Me.TextBox9 = New MetroFramework.Controls.MetroTextBox()
        Me.ComboBox5 = New MetroFramework.Controls.MetroComboBox()
        Me.Label22 = New MetroFramework.Controls.MetroLabel()
        Me.Label19 = New MetroFramework.Controls.MetroLabel()
        Me.Label16 = New MetroFramework.Controls.MetroLabel()
        Me.Label9 = New MetroFramework.Controls.MetroLabel()
        Me.Label7 = New MetroFramework.Controls.MetroLabel()
        Me.Label6 = New MetroFramework.Controls.MetroLabel()
        Me.Label4 = New MetroFramework.Controls.MetroLabel()
        Me.Label5 = New MetroFramework.Controls.MetroLabel()
        Me.Label3 = New MetroFramework.Controls.MetroLabel()
        Me.ComboBox2 = New MetroFramework.Controls.MetroComboBox()
        Me.Label2 = New MetroFramework.Controls.MetroLabel()
        Me.Label1 = New MetroFramework.Controls.MetroLabel()
        Me.IconButton2 = New FontAwesome.Sharp.IconButton()
        Me.IconButton3 = New FontAwesome.Sharp.IconButton()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ListViewExtended1 = New BrineBex.ListViewExtended()
        Me.MetroComboBox6 = New MetroFramework.Controls.MetroComboBox()
        Me.MetroLabel10 = New MetroFramework.Controls.MetroLabel()
        Me.MetroComboBox5 = New MetroFramework.Controls.MetroComboBox()
        Me.MetroLabel8 = New MetroFramework.Controls.MetroLabel()
        Me.MetroButton2 = New MetroFramework.Controls.MetroButton()
        Me.MetroComboBox4 = New MetroFramework.Controls.MetroComboBox()
        Me.MetroLabel6 = New MetroFramework.Controls.MetroLabel()
        Me.MetroComboBox3 = New MetroFramework.Controls.MetroComboBox()
        Me.MetroLabel5 = New MetroFramework.Controls.MetroLabel()
        Me.MetroComboBox2 = New MetroFramework.Controls.MetroComboBox()
        Me.MetroLabel4 = New MetroFramework.Controls.MetroLabel()
        Me.MetroComboBox1 = New MetroFramework.Controls.MetroComboBox()
        Me.MetroLabel3 = New MetroFramework.Controls.MetroLabel()
        Me.MetroToggle2 = New MetroFramework.Controls.MetroToggle()
        Me.MetroLabel2 = New MetroFramework.Controls.MetroLabel()
        Me.MetroToggle1 = New MetroFramework.Controls.MetroToggle()
        Me.MetroLabel1 = New MetroFramework.Controls.MetroLabel()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.MetroLabel11 = New MetroFramework.Controls.MetroLabel()
        Me.MetroToggle3 = New MetroFramework.Controls.MetroToggle()
        Me.ListView1 = New MetroFramework.Controls.MetroListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.Label21 = New MetroFramework.Controls.MetroLabel()
        Me.Label20 = New MetroFramework.Controls.MetroLabel()
        Me.Button8 = New MetroFramework.Controls.MetroButton()
        Me.Button3 = New MetroFramework.Controls.MetroButton()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeendenToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.DateiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeriennummerAnfordernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeriennummerEingebenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IniDateiLadenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SichernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LadenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgrammRegistrierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MetroLabel7 = New MetroFramework.Controls.MetroLabel()
        Me.ToolStripGesamt = New MetroFramework.Controls.MetroLabel()
        Me.MetroLabel9 = New MetroFramework.Controls.MetroLabel()
        Me.ToolStripUpdate = New MetroFramework.Controls.MetroLabel()
        Me.ToolStripRegistercode = New MetroFramework.Controls.MetroLabel()
        Me.IconButtonMinimize = New FontAwesome.Sharp.IconButton()
        Me.IconButtonClose = New FontAwesome.Sharp.IconButton()
        Me.ToolStripProgressBar1 = New MetroFramework.Controls.MetroProgressBar()
        Me.NotifyIcon2 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.MetroTabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.IconConnectionStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MetroTabControl1
        '
        resources.ApplyResources(Me.MetroTabControl1, "MetroTabControl1")
        Me.MetroTabControl1.Controls.Add(Me.TabPage1)
        Me.MetroTabControl1.Controls.Add(Me.TabPage2)
        Me.MetroTabControl1.Controls.Add(Me.TabPage3)
        Me.MetroTabControl1.Controls.Add(Me.TabPage4)
        Me.MetroTabControl1.Name = "MetroTabControl1"
        Me.MetroTabControl1.SelectedIndex = 2
        Me.MetroTabControl1.Style = MetroFramework.MetroColorStyle.Orange
        Me.MetroTabControl1.TabStop = False
        Me.MetroTabControl1.UseSelectable = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.MetroButton3)
        Me.GroupBox1.Controls.Add(Me.TextBoxDatabaseName)
        Me.GroupBox1.Controls.Add(Me.LabelConnectionStatus)
        Me.GroupBox1.Controls.Add(Me.ButtonSaveDatabaseSettings)
        Me.GroupBox1.Controls.Add(Me.IconConnectionStatus)
        Me.GroupBox1.Controls.Add(Me.IconSearchDatabaseServer)
        Me.GroupBox1.Controls.Add(Me.TextBoxDatabasePasswort)
        Me.GroupBox1.Controls.Add(Me.LabelDatabasePasswort)
        Me.GroupBox1.Controls.Add(Me.TextBoxDatabaseBenutzerName)
        Me.GroupBox1.Controls.Add(Me.LabelDatabaseBenutzerName)
        Me.GroupBox1.Controls.Add(Me.ComboLogonType)
        Me.GroupBox1.Controls.Add(Me.LabelDatabaseName)
        Me.GroupBox1.Controls.Add(Me.TextBoxDatabasePort)
        Me.GroupBox1.Controls.Add(Me.LabelDatabasePort)
        Me.GroupBox1.Controls.Add(Me.TextBoxDatabaseServer)
        Me.GroupBox1.Controls.Add(Me.LabelDatabaseServer)
        Me.GroupBox1.Controls.Add(Me.ComboDatabaseTyp)
        Me.GroupBox1.Controls.Add(Me.LabelDatabaseTyp)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'MetroButton3
        '
        resources.ApplyResources(Me.MetroButton3, "MetroButton3")
        Me.MetroButton3.Name = "MetroButton3"
        Me.MetroButton3.UseSelectable = True
        '
        'TextBoxDatabaseName
        '
        resources.ApplyResources(Me.TextBoxDatabaseName, "TextBoxDatabaseName")
        '
        '
        '
        Me.TextBoxDatabaseName.CustomButton.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        Me.TextBoxDatabaseName.CustomButton.ImeMode = CType(resources.GetObject("resource.ImeMode"), System.Windows.Forms.ImeMode)
        Me.TextBoxDatabaseName.CustomButton.Location = CType(resources.GetObject("resource.Location"), System.Drawing.Point)
        Me.TextBoxDatabaseName.CustomButton.Name = ""
        Me.TextBoxDatabaseName.CustomButton.Size = CType(resources.GetObject("resource.Size"), System.Drawing.Size)
        Me.TextBoxDatabaseName.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.TextBoxDatabaseName.CustomButton.TabIndex = CType(resources.GetObject("resource.TabIndex"), Integer)
        Me.TextBoxDatabaseName.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.TextBoxDatabaseName.CustomButton.UseSelectable = True
        Me.TextBoxDatabaseName.CustomButton.Visible = CType(resources.GetObject("resource.Visible"), Boolean)
        Me.TextBoxDatabaseName.Lines = New String(-1) {}
        Me.TextBoxDatabaseName.MaxLength = 32767
        Me.TextBoxDatabaseName.Name = "TextBoxDatabaseName"
        Me.TextBoxDatabaseName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxDatabaseName.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.TextBoxDatabaseName.SelectedText = ""
        Me.TextBoxDatabaseName.SelectionLength = 0
        Me.TextBoxDatabaseName.SelectionStart = 0
        Me.TextBoxDatabaseName.ShortcutsEnabled = True
        Me.TextBoxDatabaseName.Style = MetroFramework.MetroColorStyle.Lime
        Me.TextBoxDatabaseName.UseSelectable = True
        Me.TextBoxDatabaseName.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.TextBoxDatabaseName.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'LabelConnectionStatus
        '
        resources.ApplyResources(Me.LabelConnectionStatus, "LabelConnectionStatus")
        Me.LabelConnectionStatus.Name = "LabelConnectionStatus"
        '
        'ButtonSaveDatabaseSettings
        '
        resources.ApplyResources(Me.ButtonSaveDatabaseSettings, "ButtonSaveDatabaseSettings")
        Me.ButtonSaveDatabaseSettings.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonSaveDatabaseSettings.Name = "ButtonSaveDatabaseSettings"
        Me.ButtonSaveDatabaseSettings.Style = MetroFramework.MetroColorStyle.Lime
        Me.ButtonSaveDatabaseSettings.TabStop = False
        Me.ButtonSaveDatabaseSettings.UseSelectable = True
        '
        'IconConnectionStatus
        '
        resources.ApplyResources(Me.IconConnectionStatus, "IconConnectionStatus")
        Me.IconConnectionStatus.BackColor = System.Drawing.Color.Transparent
        Me.IconConnectionStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IconConnectionStatus.IconChar = FontAwesome.Sharp.IconChar.Link
        Me.IconConnectionStatus.IconColor = System.Drawing.SystemColors.ControlText
        Me.IconConnectionStatus.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconConnectionStatus.IconSize = 21
        Me.IconConnectionStatus.Name = "IconConnectionStatus"
        Me.IconConnectionStatus.TabStop = False
        '
        'IconSearchDatabaseServer
        '
        Me.IconSearchDatabaseServer.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.IconSearchDatabaseServer, "IconSearchDatabaseServer")
        Me.IconSearchDatabaseServer.IconChar = FontAwesome.Sharp.IconChar.Server
        Me.IconSearchDatabaseServer.IconColor = System.Drawing.Color.DimGray
        Me.IconSearchDatabaseServer.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconSearchDatabaseServer.IconSize = 20
        Me.IconSearchDatabaseServer.Name = "IconSearchDatabaseServer"
        Me.IconSearchDatabaseServer.TabStop = False
        Me.IconSearchDatabaseServer.UseVisualStyleBackColor = True
        '
        'TextBoxDatabasePasswort
        '
        resources.ApplyResources(Me.TextBoxDatabasePasswort, "TextBoxDatabasePasswort")
        '
        '
        '
        Me.TextBoxDatabasePasswort.CustomButton.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
        Me.TextBoxDatabasePasswort.CustomButton.ImeMode = CType(resources.GetObject("resource.ImeMode1"), System.Windows.Forms.ImeMode)
        Me.TextBoxDatabasePasswort.CustomButton.Location = CType(resources.GetObject("resource.Location1"), System.Drawing.Point)
        Me.TextBoxDatabasePasswort.CustomButton.Name = ""
        Me.TextBoxDatabasePasswort.CustomButton.Size = CType(resources.GetObject("resource.Size1"), System.Drawing.Size)
        Me.TextBoxDatabasePasswort.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.TextBoxDatabasePasswort.CustomButton.TabIndex = CType(resources.GetObject("resource.TabIndex1"), Integer)
        Me.TextBoxDatabasePasswort.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.TextBoxDatabasePasswort.CustomButton.UseSelectable = True
        Me.TextBoxDatabasePasswort.CustomButton.Visible = CType(resources.GetObject("resource.Visible1"), Boolean)
        Me.TextBoxDatabasePasswort.Lines = New String(-1) {}
        Me.TextBoxDatabasePasswort.MaxLength = 32767
        Me.TextBoxDatabasePasswort.Name = "TextBoxDatabasePasswort"
        Me.TextBoxDatabasePasswort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxDatabasePasswort.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.TextBoxDatabasePasswort.SelectedText = ""
        Me.TextBoxDatabasePasswort.SelectionLength = 0
        Me.TextBoxDatabasePasswort.SelectionStart = 0
        Me.TextBoxDatabasePasswort.ShortcutsEnabled = True
        Me.TextBoxDatabasePasswort.Style = MetroFramework.MetroColorStyle.Lime
        Me.TextBoxDatabasePasswort.UseSelectable = True
        Me.TextBoxDatabasePasswort.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.TextBoxDatabasePasswort.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'LabelDatabasePasswort
        '
        resources.ApplyResources(Me.LabelDatabasePasswort, "LabelDatabasePasswort")
        Me.LabelDatabasePasswort.Name = "LabelDatabasePasswort"
        '
        'TextBoxDatabaseBenutzerName
        '
        resources.ApplyResources(Me.TextBoxDatabaseBenutzerName, "TextBoxDatabaseBenutzerName")
        '
        '
        '
        Me.TextBoxDatabaseBenutzerName.CustomButton.Image = CType(resources.GetObject("resource.Image2"), System.Drawing.Image)
        Me.TextBoxDatabaseBenutzerName.CustomButton.ImeMode = CType(resources.GetObject("resource.ImeMode2"), System.Windows.Forms.ImeMode)
        Me.TextBoxDatabaseBenutzerName.CustomButton.Location = CType(resources.GetObject("resource.Location2"), System.Drawing.Point)
        Me.TextBoxDatabaseBenutzerName.CustomButton.Name = ""
        Me.TextBoxDatabaseBenutzerName.CustomButton.Size = CType(resources.GetObject("resource.Size2"), System.Drawing.Size)
        Me.TextBoxDatabaseBenutzerName.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.TextBoxDatabaseBenutzerName.CustomButton.TabIndex = CType(resources.GetObject("resource.TabIndex2"), Integer)
        Me.TextBoxDatabaseBenutzerName.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.TextBoxDatabaseBenutzerName.CustomButton.UseSelectable = True
        Me.TextBoxDatabaseBenutzerName.CustomButton.Visible = CType(resources.GetObject("resource.Visible2"), Boolean)
        Me.TextBoxDatabaseBenutzerName.Lines = New String(-1) {}
        Me.TextBoxDatabaseBenutzerName.MaxLength = 32767
        Me.TextBoxDatabaseBenutzerName.Name = "TextBoxDatabaseBenutzerName"
        Me.TextBoxDatabaseBenutzerName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxDatabaseBenutzerName.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.TextBoxDatabaseBenutzerName.SelectedText = ""
        Me.TextBoxDatabaseBenutzerName.SelectionLength = 0
        Me.TextBoxDatabaseBenutzerName.SelectionStart = 0
        Me.TextBoxDatabaseBenutzerName.ShortcutsEnabled = True
        Me.TextBoxDatabaseBenutzerName.Style = MetroFramework.MetroColorStyle.Lime
        Me.TextBoxDatabaseBenutzerName.UseSelectable = True
        Me.TextBoxDatabaseBenutzerName.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.TextBoxDatabaseBenutzerName.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'LabelDatabaseBenutzerName
        '
        resources.ApplyResources(Me.LabelDatabaseBenutzerName, "LabelDatabaseBenutzerName")
        Me.LabelDatabaseBenutzerName.Name = "LabelDatabaseBenutzerName"
        '
        'ComboLogonType
        '
        resources.ApplyResources(Me.ComboLogonType, "ComboLogonType")
        Me.ComboLogonType.FormattingEnabled = True
        Me.ComboLogonType.Name = "ComboLogonType"
        Me.ComboLogonType.Style = MetroFramework.MetroColorStyle.Lime
        Me.ComboLogonType.UseSelectable = True
        '
        'LabelDatabaseName
        '
        resources.ApplyResources(Me.LabelDatabaseName, "LabelDatabaseName")
        Me.LabelDatabaseName.Name = "LabelDatabaseName"
        '
        'TextBoxDatabasePort
        '
        resources.ApplyResources(Me.TextBoxDatabasePort, "TextBoxDatabasePort")
        '
        '
        '
        Me.TextBoxDatabasePort.CustomButton.Image = CType(resources.GetObject("resource.Image3"), System.Drawing.Image)
        Me.TextBoxDatabasePort.CustomButton.ImeMode = CType(resources.GetObject("resource.ImeMode3"), System.Windows.Forms.ImeMode)
        Me.TextBoxDatabasePort.CustomButton.Location = CType(resources.GetObject("resource.Location3"), System.Drawing.Point)
        Me.TextBoxDatabasePort.CustomButton.Name = ""
        Me.TextBoxDatabasePort.CustomButton.Size = CType(resources.GetObject("resource.Size3"), System.Drawing.Size)
        Me.TextBoxDatabasePort.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.TextBoxDatabasePort.CustomButton.TabIndex = CType(resources.GetObject("resource.TabIndex3"), Integer)
        Me.TextBoxDatabasePort.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.TextBoxDatabasePort.CustomButton.UseSelectable = True
        Me.TextBoxDatabasePort.CustomButton.Visible = CType(resources.GetObject("resource.Visible3"), Boolean)
        Me.TextBoxDatabasePort.Lines = New String(-1) {}
        Me.TextBoxDatabasePort.MaxLength = 32767
        Me.TextBoxDatabasePort.Name = "TextBoxDatabasePort"
        Me.TextBoxDatabasePort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxDatabasePort.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.TextBoxDatabasePort.SelectedText = ""
        Me.TextBoxDatabasePort.SelectionLength = 0
        Me.TextBoxDatabasePort.SelectionStart = 0
        Me.TextBoxDatabasePort.ShortcutsEnabled = True
        Me.TextBoxDatabasePort.Style = MetroFramework.MetroColorStyle.Lime
        Me.TextBoxDatabasePort.UseSelectable = True
        Me.TextBoxDatabasePort.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.TextBoxDatabasePort.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'LabelDatabasePort
        '
        resources.ApplyResources(Me.LabelDatabasePort, "LabelDatabasePort")
        Me.LabelDatabasePort.Name = "LabelDatabasePort"
        '
        'TextBoxDatabaseServer
        '
        resources.ApplyResources(Me.TextBoxDatabaseServer, "TextBoxDatabaseServer")
        '
        '
        '
        Me.TextBoxDatabaseServer.CustomButton.Image = CType(resources.GetObject("resource.Image4"), System.Drawing.Image)
        Me.TextBoxDatabaseServer.CustomButton.ImeMode = CType(resources.GetObject("resource.ImeMode4"), System.Windows.Forms.ImeMode)
        Me.TextBoxDatabaseServer.CustomButton.Location = CType(resources.GetObject("resource.Location4"), System.Drawing.Point)
        Me.TextBoxDatabaseServer.CustomButton.Name = ""
        Me.TextBoxDatabaseServer.CustomButton.Size = CType(resources.GetObject("resource.Size4"), System.Drawing.Size)
        Me.TextBoxDatabaseServer.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.TextBoxDatabaseServer.CustomButton.TabIndex = CType(resources.GetObject("resource.TabIndex4"), Integer)
        Me.TextBoxDatabaseServer.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.TextBoxDatabaseServer.CustomButton.UseSelectable = True
        Me.TextBoxDatabaseServer.CustomButton.Visible = CType(resources.GetObject("resource.Visible4"), Boolean)
        Me.TextBoxDatabaseServer.Lines = New String(-1) {}
        Me.TextBoxDatabaseServer.MaxLength = 32767
        Me.TextBoxDatabaseServer.Name = "TextBoxDatabaseServer"
        Me.TextBoxDatabaseServer.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxDatabaseServer.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.TextBoxDatabaseServer.SelectedText = ""
        Me.TextBoxDatabaseServer.SelectionLength = 0
        Me.TextBoxDatabaseServer.SelectionStart = 0
        Me.TextBoxDatabaseServer.ShortcutsEnabled = True
        Me.TextBoxDatabaseServer.Style = MetroFramework.MetroColorStyle.Lime
        Me.TextBoxDatabaseServer.UseSelectable = True
        Me.TextBoxDatabaseServer.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.TextBoxDatabaseServer.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'LabelDatabaseServer
        '
        resources.ApplyResources(Me.LabelDatabaseServer, "LabelDatabaseServer")
        Me.LabelDatabaseServer.Name = "LabelDatabaseServer"
        '
        'ComboDatabaseTyp
        '
        resources.ApplyResources(Me.ComboDatabaseTyp, "ComboDatabaseTyp")
        Me.ComboDatabaseTyp.FormattingEnabled = True
        Me.ComboDatabaseTyp.Name = "ComboDatabaseTyp"
        Me.ComboDatabaseTyp.Style = MetroFramework.MetroColorStyle.Lime
        Me.ComboDatabaseTyp.UseSelectable = True
        '
        'LabelDatabaseTyp
        '
        resources.ApplyResources(Me.LabelDatabaseTyp, "LabelDatabaseTyp")
        Me.LabelDatabaseTyp.Name = "LabelDatabaseTyp"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.MetroButton4)
        Me.GroupBox2.Controls.Add(Me.MetroButton1)
        Me.GroupBox2.Controls.Add(Me.IconButton8)
        Me.GroupBox2.Controls.Add(Me.CheckBox5)
        Me.GroupBox2.Controls.Add(Me.CheckBox3)
        Me.GroupBox2.Controls.Add(Me.CheckBox2)
        Me.GroupBox2.Controls.Add(Me.CheckBox4)
        Me.GroupBox2.Controls.Add(Me.CheckBox1)
        Me.GroupBox2.Controls.Add(Me.TextBox5)
        Me.GroupBox2.Controls.Add(Me.TextBox7)
        Me.GroupBox2.Controls.Add(Me.TextBox6)
        Me.GroupBox2.Controls.Add(Me.TextBox10)
        Me.GroupBox2.Controls.Add(Me.TextBox8)
        Me.GroupBox2.Controls.Add(Me.TextBox9)
        Me.GroupBox2.Controls.Add(Me.ComboBox5)
        Me.GroupBox2.Controls.Add(Me.Label22)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.ComboBox2)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.IconButton2)
        Me.GroupBox2.Controls.Add(Me.IconButton3)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'MetroButton4
        '
        resources.ApplyResources(Me.MetroButton4, "MetroButton4")
        Me.MetroButton4.Name = "MetroButton4"
        Me.MetroButton4.UseSelectable = True
        '
        'MetroButton1
        '
        resources.ApplyResources(Me.MetroButton1, "MetroButton1")
        Me.MetroButton1.Name = "MetroButton1"
        Me.MetroButton1.Style = MetroFramework.MetroColorStyle.Lime
        Me.MetroButton1.TabStop = False
        Me.MetroButton1.UseSelectable = True
        '
        'IconButton8
        '
        Me.IconButton8.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.IconButton8, "IconButton8")
        Me.IconButton8.IconChar = FontAwesome.Sharp.IconChar.FolderPlus
        Me.IconButton8.IconColor = System.Drawing.Color.YellowGreen
        Me.IconButton8.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconButton8.IconSize = 20
        Me.IconButton8.Name = "IconButton8"
        Me.IconButton8.TabStop = False
        Me.IconButton8.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        resources.ApplyResources(Me.CheckBox5, "CheckBox5")
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Style = MetroFramework.MetroColorStyle.Lime
        Me.CheckBox5.UseSelectable = True
        '
        'CheckBox3
        '
        resources.ApplyResources(Me.CheckBox3, "CheckBox3")
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Style = MetroFramework.MetroColorStyle.Lime
        Me.CheckBox3.UseSelectable = True
        '
        'CheckBox2
        '
        resources.ApplyResources(Me.CheckBox2, "CheckBox2")
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Style = MetroFramework.MetroColorStyle.Lime
        Me.CheckBox2.UseSelectable = True
        '
        'CheckBox4
        '
        resources.ApplyResources(Me.CheckBox4, "CheckBox4")
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Style = MetroFramework.MetroColorStyle.Lime
        Me.CheckBox4.UseSelectable = True
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Style = MetroFramework.MetroColorStyle.Lime
        Me.CheckBox1.UseSelectable = True
        '
        'TextBox5
        '
        resources.ApplyResources(Me.TextBox5, "TextBox5")
        '
        '
        '
        Me.TextBox5.CustomButton.Image = CType(resources.GetObject("resource.Image5"), System.Drawing.Image)
        Me.TextBox5.CustomButton.ImeMode = CType(resources.GetObject("resource.ImeMode5"), System.Windows.Forms.ImeMode)
        Me.TextBox5.CustomButton.Location = CType(resources.GetObject("resource.Location5"), System.Drawing.Point)
        Me.TextBox5.CustomButton.Name = ""
        Me.TextBox5.CustomButton.Size = CType(resources.GetObject("resource.Size5"), System.Drawing.Size)
        Me.TextBox5.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.TextBox5.CustomButton.TabIndex = CType(resources.GetObject("resource.TabIndex5"), Integer)
        Me.TextBox5.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.TextBox5.CustomButton.UseSelectable = True
        Me.TextBox5.CustomButton.Visible = CType(resources.GetObject("resource.Visible5"), Boolean)
        Me.TextBox5.Lines = New String(-1) {}
        Me.TextBox5.MaxLength = 32767
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBox5.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.TextBox5.SelectedText = ""
        Me.TextBox5.SelectionLength = 0
        Me.TextBox5.SelectionStart = 0
        Me.TextBox5.ShortcutsEnabled = True
        Me.TextBox5.Style = MetroFramework.MetroColorStyle.Lime
        Me.TextBox5.TabStop = False
        Me.TextBox5.UseSelectable = True
        Me.TextBox5.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.TextBox5.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'TextBox7
        '
        resources.ApplyResources(Me.TextBox7, "TextBox7")
        '
        '
        '
        Me.TextBox7.CustomButton.Image = CType(resources.GetObject("resource.Image6"), System.Drawing.Image)
        Me.TextBox7.CustomButton.ImeMode = CType(resources.GetObject("resource.ImeMode6"), System.Windows.Forms.ImeMode)
        Me.TextBox7.CustomButton.Location = CType(resources.GetObject("resource.Location6"), System.Drawing.Point)
        Me.TextBox7.CustomButton.Name = ""
        Me.TextBox7.CustomButton.Size = CType(resources.GetObject("resource.Size6"), System.Drawing.Size)
        Me.TextBox7.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.TextBox7.CustomButton.TabIndex = CType(resources.GetObject("resource.TabIndex6"), Integer)
        Me.TextBox7.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.TextBox7.CustomButton.UseSelectable = True
        Me.TextBox7.CustomButton.Visible = CType(resources.GetObject("resource.Visible6"), Boolean)
        Me.TextBox7.Lines = New String(-1) {}
        Me.TextBox7.MaxLength = 32767
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBox7.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.TextBox7.SelectedText = ""
        Me.TextBox7.SelectionLength = 0
        Me.TextBox7.SelectionStart = 0
        Me.TextBox7.ShortcutsEnabled = True
        Me.TextBox7.Style = MetroFramework.MetroColorStyle.Lime
        Me.TextBox7.TabStop = False
        Me.TextBox7.UseSelectable = True
        Me.TextBox7.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.TextBox7.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'TextBox6
        '
        resources.ApplyResources(Me.TextBox6, "TextBox6")
        '
        '
        '
        Me.TextBox6.CustomButton.Image = CType(resources.GetObject("resource.Image7"), System.Drawing.Image)
        Me.TextBox6.CustomButton.ImeMode = CType(resources.GetObject("resource.ImeMode7"), System.Windows.Forms.ImeMode)
        Me.TextBox6.CustomButton.Location = CType(resources.GetObject("resource.Location7"), System.Drawing.Point)
        Me.TextBox6.CustomButton.Name = ""
        Me.TextBox6.CustomButton.Size = CType(resources.GetObject("resource.Size7"), System.Drawing.Size)
        Me.TextBox6.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.TextBox6.CustomButton.TabIndex = CType(resources.GetObject("resource.TabIndex7"), Integer)
        Me.TextBox6.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.TextBox6.CustomButton.UseSelectable = True
        Me.TextBox6.CustomButton.Visible = CType(resources.GetObject("resource.Visible7"), Boolean)
        Me.TextBox6.Lines = New String(-1) {}
        Me.TextBox6.MaxLength = 32767
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBox6.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.TextBox6.SelectedText = ""
        Me.TextBox6.SelectionLength = 0
        Me.TextBox6.SelectionStart = 0
        Me.TextBox6.ShortcutsEnabled = True
        Me.TextBox6.Style = MetroFramework.MetroColorStyle.Lime
        Me.TextBox6.TabStop = False
        Me.TextBox6.UseSelectable = True
        Me.TextBox6.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.TextBox6.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'TextBox10
        '
        resources.ApplyResources(Me.TextBox10, "TextBox10")
        '
        '
        '
        Me.TextBox10.CustomButton.Image = CType(resources.GetObject("resource.Image8"), System.Drawing.Image)
        Me.TextBox10.CustomButton.ImeMode = CType(resources.GetObject("resource.ImeMode8"), System.Windows.Forms.ImeMode)
        Me.TextBox10.CustomButton.Location = CType(resources.GetObject("resource.Location8"), System.Drawing.Point)
        Me.TextBox10.CustomButton.Name = ""
        Me.TextBox10.CustomButton.Size = CType(resources.GetObject("resource.Size8"), System.Drawing.Size)
        Me.TextBox10.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.TextBox10.CustomButton.TabIndex = CType(resources.GetObject("resource.TabIndex8"), Integer)
        Me.TextBox10.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.TextBox10.CustomButton.UseSelectable = True
        Me.TextBox10.CustomButton.Visible = CType(resources.GetObject("resource.Visible8"), Boolean)
        Me.TextBox10.Lines = New String(-1) {}
        Me.TextBox10.MaxLength = 32767
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBox10.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.TextBox10.SelectedText = ""
        Me.TextBox10.SelectionLength = 0
        Me.TextBox10.SelectionStart = 0
        Me.TextBox10.ShortcutsEnabled = True
        Me.TextBox10.Style = MetroFramework.MetroColorStyle.Lime
        Me.TextBox10.UseSelectable = True
        Me.TextBox10.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.TextBox10.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'TextBox8
        '
        resources.ApplyResources(Me.TextBox8, "TextBox8")
        '
        '
        '
        Me.TextBox8.CustomButton.Image = CType(resources.GetObject("resource.Image9"), System.Drawing.Image)
        Me.TextBox8.CustomButton.ImeMode = CType(resources.GetObject("resource.ImeMode9"), System.Windows.Forms.ImeMode)
        Me.TextBox8.CustomButton.Location = CType(resources.GetObject("resource.Location9"), System.Drawing.Point)
        Me.TextBox8.CustomButton.Name = ""
        Me.TextBox8.CustomButton.Size = CType(resources.GetObject("resource.Size9"), System.Drawing.Size)
        Me.TextBox8.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.TextBox8.CustomButton.TabIndex = CType(resources.GetObject("resource.TabIndex9"), Integer)
        Me.TextBox8.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.TextBox8.CustomButton.UseSelectable = True
        Me.TextBox8.CustomButton.Visible = CType(resources.GetObject("resource.Visible9"), Boolean)
        Me.TextBox8.Lines = New String(-1) {}
        Me.TextBox8.MaxLength = 32767
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBox8.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.TextBox8.SelectedText = ""
        Me.TextBox8.SelectionLength = 0
        Me.TextBox8.SelectionStart = 0
        Me.TextBox8.ShortcutsEnabled = True
        Me.TextBox8.Style = MetroFramework.MetroColorStyle.Lime
        Me.TextBox8.UseSelectable = True
        Me.TextBox8.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.TextBox8.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'TextBox9
        '
        '
        '
        '
        Me.TextBox9.CustomButton.Image = CType(resources.GetObject("resource.Image10"), System.Drawing.Image)
        Me.TextBox9.CustomButton.ImeMode = CType(resources.GetObject("resource.ImeMode10"), System.Windows.Forms.ImeMode)
        Me.TextBox9.CustomButton.Location = CType(resources.GetObject("resource.Location10"), System.Drawing.Point)
        Me.TextBox9.CustomButton.Name = ""
        Me.TextBox9.CustomButton.Size = CType(resources.GetObject("resource.Size10"), System.Drawing.Size)
        Me.TextBox9.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.TextBox9.CustomButton.TabIndex = CType(resources.GetObject("resource.TabIndex10"), Integer)
        Me.TextBox9.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.TextBox9.CustomButton.UseSelectable = True
        Me.TextBox9.CustomButton.Visible = CType(resources.GetObject("resource.Visible10"), Boolean)
        Me.TextBox9.Lines = New String(-1) {}
        resources.ApplyResources(Me.TextBox9, "TextBox9")
        Me.TextBox9.MaxLength = 32767
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBox9.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.TextBox9.SelectedText = ""
        Me.TextBox9.SelectionLength = 0
        Me.TextBox9.SelectionStart = 0
        Me.TextBox9.ShortcutsEnabled = True
        Me.TextBox9.Style = MetroFramework.MetroColorStyle.Lime
        Me.TextBox9.UseSelectable = True
        Me.TextBox9.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.TextBox9.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'ComboBox5
        '
        resources.ApplyResources(Me.ComboBox5, "ComboBox5")
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Style = MetroFramework.MetroColorStyle.Lime
        Me.ComboBox5.UseSelectable = True
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.FontSize = MetroFramework.MetroLabelSize.Small
        Me.Label16.Name = "Label16"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'ComboBox2
        '
        resources.ApplyResources(Me.ComboBox2, "ComboBox2")
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Style = MetroFramework.MetroColorStyle.Lime
        Me.ComboBox2.UseSelectable = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'IconButton2
        '
        Me.IconButton2.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.IconButton2, "IconButton2")
        Me.IconButton2.IconChar = FontAwesome.Sharp.IconChar.FolderPlus
        Me.IconButton2.IconColor = System.Drawing.Color.YellowGreen
        Me.IconButton2.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconButton2.IconSize = 20
        Me.IconButton2.Name = "IconButton2"
        Me.IconButton2.TabStop = False
        Me.IconButton2.UseVisualStyleBackColor = True
        '
        'IconButton3
        '
        Me.IconButton3.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.IconButton3, "IconButton3")
        Me.IconButton3.IconChar = FontAwesome.Sharp.IconChar.FolderPlus
        Me.IconButton3.IconColor = System.Drawing.Color.YellowGreen
        Me.IconButton3.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconButton3.IconSize = 20
        Me.IconButton3.Name = "IconButton3"
        Me.IconButton3.TabStop = False
        Me.IconButton3.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox3)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        '
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Controls.Add(Me.ListViewExtended1)
        Me.GroupBox3.Controls.Add(Me.MetroComboBox6)
        Me.GroupBox3.Controls.Add(Me.MetroLabel10)
        Me.GroupBox3.Controls.Add(Me.MetroComboBox5)
        Me.GroupBox3.Controls.Add(Me.MetroLabel8)
        Me.GroupBox3.Controls.Add(Me.MetroButton2)
        Me.GroupBox3.Controls.Add(Me.MetroComboBox4)
        Me.GroupBox3.Controls.Add(Me.MetroLabel6)
        Me.GroupBox3.Controls.Add(Me.MetroComboBox3)
        Me.GroupBox3.Controls.Add(Me.MetroLabel5)
        Me.GroupBox3.Controls.Add(Me.MetroComboBox2)
        Me.GroupBox3.Controls.Add(Me.MetroLabel4)
        Me.GroupBox3.Controls.Add(Me.MetroComboBox1)
        Me.GroupBox3.Controls.Add(Me.MetroLabel3)
        Me.GroupBox3.Controls.Add(Me.MetroToggle2)
        Me.GroupBox3.Controls.Add(Me.MetroLabel2)
        Me.GroupBox3.Controls.Add(Me.MetroToggle1)
        Me.GroupBox3.Controls.Add(Me.MetroLabel1)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'ListViewExtended1
        '
        Me.ListViewExtended1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ListViewExtended1.HideSelection = False
        resources.ApplyResources(Me.ListViewExtended1, "ListViewExtended1")
        Me.ListViewExtended1.Name = "ListViewExtended1"
        Me.ListViewExtended1.UseCompatibleStateImageBehavior = False
        '
        'MetroComboBox6
        '
        resources.ApplyResources(Me.MetroComboBox6, "MetroComboBox6")
        Me.MetroComboBox6.FormattingEnabled = True
        Me.MetroComboBox6.Name = "MetroComboBox6"
        Me.MetroComboBox6.Style = MetroFramework.MetroColorStyle.Lime
        Me.MetroComboBox6.TabStop = False
        Me.MetroComboBox6.UseSelectable = True
        '
        'MetroLabel10
        '
        resources.ApplyResources(Me.MetroLabel10, "MetroLabel10")
        Me.MetroLabel10.Name = "MetroLabel10"
        '
        'MetroComboBox5
        '
        resources.ApplyResources(Me.MetroComboBox5, "MetroComboBox5")
        Me.MetroComboBox5.FormattingEnabled = True
        Me.MetroComboBox5.Name = "MetroComboBox5"
        Me.MetroComboBox5.Style = MetroFramework.MetroColorStyle.Lime
        Me.MetroComboBox5.TabStop = False
        Me.MetroComboBox5.UseSelectable = True
        '
        'MetroLabel8
        '
        resources.ApplyResources(Me.MetroLabel8, "MetroLabel8")
        Me.MetroLabel8.Name = "MetroLabel8"
        '
        'MetroButton2
        '
        resources.ApplyResources(Me.MetroButton2, "MetroButton2")
        Me.MetroButton2.Name = "MetroButton2"
        Me.MetroButton2.Style = MetroFramework.MetroColorStyle.Lime
        Me.MetroButton2.TabStop = False
        Me.MetroButton2.UseSelectable = True
        '
        'MetroComboBox4
        '
        resources.ApplyResources(Me.MetroComboBox4, "MetroComboBox4")
        Me.MetroComboBox4.FormattingEnabled = True
        Me.MetroComboBox4.Name = "MetroComboBox4"
        Me.MetroComboBox4.Style = MetroFramework.MetroColorStyle.Lime
        Me.MetroComboBox4.TabStop = False
        Me.MetroComboBox4.UseSelectable = True
        '
        'MetroLabel6
        '
        resources.ApplyResources(Me.MetroLabel6, "MetroLabel6")
        Me.MetroLabel6.Name = "MetroLabel6"
        '
        'MetroComboBox3
        '
        resources.ApplyResources(Me.MetroComboBox3, "MetroComboBox3")
        Me.MetroComboBox3.FormattingEnabled = True
        Me.MetroComboBox3.Name = "MetroComboBox3"
        Me.MetroComboBox3.Style = MetroFramework.MetroColorStyle.Lime
        Me.MetroComboBox3.TabStop = False
        Me.MetroComboBox3.UseSelectable = True
        '
        'MetroLabel5
        '
        resources.ApplyResources(Me.MetroLabel5, "MetroLabel5")
        Me.MetroLabel5.Name = "MetroLabel5"
        '
        'MetroComboBox2
        '
        resources.ApplyResources(Me.MetroComboBox2, "MetroComboBox2")
        Me.MetroComboBox2.FormattingEnabled = True
        Me.MetroComboBox2.Name = "MetroComboBox2"
        Me.MetroComboBox2.Style = MetroFramework.MetroColorStyle.Lime
        Me.MetroComboBox2.TabStop = False
        Me.MetroComboBox2.UseSelectable = True
        '
        'MetroLabel4
        '
        resources.ApplyResources(Me.MetroLabel4, "MetroLabel4")
        Me.MetroLabel4.Name = "MetroLabel4"
        '
        'MetroComboBox1
        '
        resources.ApplyResources(Me.MetroComboBox1, "MetroComboBox1")
        Me.MetroComboBox1.FormattingEnabled = True
        Me.MetroComboBox1.Name = "MetroComboBox1"
        Me.MetroComboBox1.Style = MetroFramework.MetroColorStyle.Lime
        Me.MetroComboBox1.TabStop = False
        Me.MetroComboBox1.UseSelectable = True
        '
        'MetroLabel3
        '
        resources.ApplyResources(Me.MetroLabel3, "MetroLabel3")
        Me.MetroLabel3.Name = "MetroLabel3"
        '
        'MetroToggle2
        '
        resources.ApplyResources(Me.MetroToggle2, "MetroToggle2")
        Me.MetroToggle2.Name = "MetroToggle2"
        Me.MetroToggle2.Style = MetroFramework.MetroColorStyle.Lime
        Me.MetroToggle2.UseSelectable = True
        '
        'MetroLabel2
        '
        resources.ApplyResources(Me.MetroLabel2, "MetroLabel2")
        Me.MetroLabel2.Name = "MetroLabel2"
        '
        'MetroToggle1
        '
        resources.ApplyResources(Me.MetroToggle1, "MetroToggle1")
        Me.MetroToggle1.Name = "MetroToggle1"
        Me.MetroToggle1.Style = MetroFramework.MetroColorStyle.Lime
        Me.MetroToggle1.UseSelectable = True
        '
        'MetroLabel1
        '
        resources.ApplyResources(Me.MetroLabel1, "MetroLabel1")
        Me.MetroLabel1.Name = "MetroLabel1"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox4)
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Name = "TabPage4"
        '
        'GroupBox4
        '
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Controls.Add(Me.MetroLabel11)
        Me.GroupBox4.Controls.Add(Me.MetroToggle3)
        Me.GroupBox4.Controls.Add(Me.ListView1)
        Me.GroupBox4.Controls.Add(Me.Label21)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.Button8)
        Me.GroupBox4.Controls.Add(Me.Button3)
        Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'MetroLabel11
        '
        resources.ApplyResources(Me.MetroLabel11, "MetroLabel11")
        Me.MetroLabel11.Name = "MetroLabel11"
        '
        'MetroToggle3
        '
        resources.ApplyResources(Me.MetroToggle3, "MetroToggle3")
        Me.MetroToggle3.Name = "MetroToggle3"
        Me.MetroToggle3.UseSelectable = True
        '
        'ListView1
        '
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.AutoArrange = False
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView1.HideSelection = False
        Me.ListView1.Items.AddRange(New System.Windows.Forms.ListViewItem() {CType(resources.GetObject("ListView1.Items"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("ListView1.Items1"), System.Windows.Forms.ListViewItem)})
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.OwnerDraw = True
        Me.ListView1.Style = MetroFramework.MetroColorStyle.Green
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.UseSelectable = True
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'Button8
        '
        resources.ApplyResources(Me.Button8, "Button8")
        Me.Button8.BackColor = System.Drawing.SystemColors.Control
        Me.Button8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button8.Name = "Button8"
        Me.Button8.Style = MetroFramework.MetroColorStyle.Lime
        Me.Button8.TabStop = False
        Me.Button8.UseCustomBackColor = True
        Me.Button8.UseCustomForeColor = True
        Me.Button8.UseSelectable = True
        '
        'Button3
        '
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        Me.Button3.TabStop = False
        Me.Button3.UseSelectable = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AnzeigenToolStripMenuItem, Me.BeendenToolStripMenuItem1})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        'AnzeigenToolStripMenuItem
        '
        Me.AnzeigenToolStripMenuItem.Name = "AnzeigenToolStripMenuItem"
        resources.ApplyResources(Me.AnzeigenToolStripMenuItem, "AnzeigenToolStripMenuItem")
        '
        'BeendenToolStripMenuItem1
        '
        Me.BeendenToolStripMenuItem1.Name = "BeendenToolStripMenuItem1"
        resources.ApplyResources(Me.BeendenToolStripMenuItem1, "BeendenToolStripMenuItem1")
        '
        'MenuStrip1
        '
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateiToolStripMenuItem, Me.ToolStripMenuItem1, Me.ToolStripMenuItem2})
        Me.MenuStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'DateiToolStripMenuItem
        '
        Me.DateiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SeriennummerAnfordernToolStripMenuItem, Me.SeriennummerEingebenToolStripMenuItem, Me.IniDateiLadenToolStripMenuItem, Me.UpdateToolStripMenuItem, Me.ProgrammRegistrierenToolStripMenuItem})
        Me.DateiToolStripMenuItem.Name = "DateiToolStripMenuItem"
        resources.ApplyResources(Me.DateiToolStripMenuItem, "DateiToolStripMenuItem")
        '
        'SeriennummerAnfordernToolStripMenuItem
        '
        Me.SeriennummerAnfordernToolStripMenuItem.Name = "SeriennummerAnfordernToolStripMenuItem"
        resources.ApplyResources(Me.SeriennummerAnfordernToolStripMenuItem, "SeriennummerAnfordernToolStripMenuItem")
        '
        'SeriennummerEingebenToolStripMenuItem
        '
        Me.SeriennummerEingebenToolStripMenuItem.Name = "SeriennummerEingebenToolStripMenuItem"
        resources.ApplyResources(Me.SeriennummerEingebenToolStripMenuItem, "SeriennummerEingebenToolStripMenuItem")
        '
        'IniDateiLadenToolStripMenuItem
        '
        Me.IniDateiLadenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SichernToolStripMenuItem, Me.LadenToolStripMenuItem})
        Me.IniDateiLadenToolStripMenuItem.Name = "IniDateiLadenToolStripMenuItem"
        resources.ApplyResources(Me.IniDateiLadenToolStripMenuItem, "IniDateiLadenToolStripMenuItem")
        '
        'SichernToolStripMenuItem
        '
        Me.SichernToolStripMenuItem.Name = "SichernToolStripMenuItem"
        resources.ApplyResources(Me.SichernToolStripMenuItem, "SichernToolStripMenuItem")
        '
        'LadenToolStripMenuItem
        '
        Me.LadenToolStripMenuItem.Name = "LadenToolStripMenuItem"
        resources.ApplyResources(Me.LadenToolStripMenuItem, "LadenToolStripMenuItem")
        '
        'UpdateToolStripMenuItem
        '
        Me.UpdateToolStripMenuItem.Name = "UpdateToolStripMenuItem"
        resources.ApplyResources(Me.UpdateToolStripMenuItem, "UpdateToolStripMenuItem")
        '
        'ProgrammRegistrierenToolStripMenuItem
        '
        Me.ProgrammRegistrierenToolStripMenuItem.Name = "ProgrammRegistrierenToolStripMenuItem"
        resources.ApplyResources(Me.ProgrammRegistrierenToolStripMenuItem, "ProgrammRegistrierenToolStripMenuItem")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'MetroLabel7
        '
        resources.ApplyResources(Me.MetroLabel7, "MetroLabel7")
        Me.MetroLabel7.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel7.Name = "MetroLabel7"
        '
        'ToolStripGesamt
        '
        resources.ApplyResources(Me.ToolStripGesamt, "ToolStripGesamt")
        Me.ToolStripGesamt.FontSize = MetroFramework.MetroLabelSize.Small
        Me.ToolStripGesamt.Name = "ToolStripGesamt"
        '
        'MetroLabel9
        '
        resources.ApplyResources(Me.MetroLabel9, "MetroLabel9")
        Me.MetroLabel9.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel9.Name = "MetroLabel9"
        '
        'ToolStripUpdate
        '
        resources.ApplyResources(Me.ToolStripUpdate, "ToolStripUpdate")
        Me.ToolStripUpdate.FontSize = MetroFramework.MetroLabelSize.Small
        Me.ToolStripUpdate.Name = "ToolStripUpdate"
        '
        'ToolStripRegistercode
        '
        resources.ApplyResources(Me.ToolStripRegistercode, "ToolStripRegistercode")
        Me.ToolStripRegistercode.FontSize = MetroFramework.MetroLabelSize.Small
        Me.ToolStripRegistercode.Name = "ToolStripRegistercode"
        '
        'IconButtonMinimize
        '
        resources.ApplyResources(Me.IconButtonMinimize, "IconButtonMinimize")
        Me.IconButtonMinimize.FlatAppearance.BorderSize = 0
        Me.IconButtonMinimize.IconChar = FontAwesome.Sharp.IconChar.WindowMinimize
        Me.IconButtonMinimize.IconColor = System.Drawing.Color.DimGray
        Me.IconButtonMinimize.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconButtonMinimize.IconSize = 20
        Me.IconButtonMinimize.Name = "IconButtonMinimize"
        Me.IconButtonMinimize.UseVisualStyleBackColor = True
        '
        'IconButtonClose
        '
        resources.ApplyResources(Me.IconButtonClose, "IconButtonClose")
        Me.IconButtonClose.FlatAppearance.BorderSize = 0
        Me.IconButtonClose.IconChar = FontAwesome.Sharp.IconChar.WindowClose
        Me.IconButtonClose.IconColor = System.Drawing.Color.DimGray
        Me.IconButtonClose.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconButtonClose.IconSize = 20
        Me.IconButtonClose.Name = "IconButtonClose"
        Me.IconButtonClose.UseVisualStyleBackColor = True
        '
        'ToolStripProgressBar1
        '
        resources.ApplyResources(Me.ToolStripProgressBar1, "ToolStripProgressBar1")
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        '
        'NotifyIcon2
        '
        Me.NotifyIcon2.ContextMenuStrip = Me.ContextMenuStrip1
        resources.ApplyResources(Me.NotifyIcon2, "NotifyIcon2")
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'SaveFileDialog1
        '
        '
        'FrmMainMetro
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.ToolStripProgressBar1)
        Me.Controls.Add(Me.ToolStripRegistercode)
        Me.Controls.Add(Me.ToolStripUpdate)
        Me.Controls.Add(Me.MetroLabel9)
        Me.Controls.Add(Me.ToolStripGesamt)
        Me.Controls.Add(Me.MetroLabel7)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.IconButtonMinimize)
        Me.Controls.Add(Me.IconButtonClose)
        Me.Controls.Add(Me.MetroTabControl1)
        Me.DisplayHeader = False
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "FrmMainMetro"
        Me.ShadowType = MetroFramework.Forms.MetroFormShadowType.SystemShadow
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Style = MetroFramework.MetroColorStyle.Yellow
        Me.Theme = MetroFramework.MetroThemeStyle.Default
        Me.TopMost = True
        Me.MetroTabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.IconConnectionStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
