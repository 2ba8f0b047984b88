' Starts the application: it reads command-line switches into shared flags, records version and
' date values in the registry, moves the settings files to their .atd names and points the shared
' file-name fields at them, then loads display settings and shows a splash screen. Before any main
' window opens, it compares an encrypted counter kept in the registry with the copy kept in the
' settings file and, outside the IDE, ends the program when they differ. It may then run an
' automatic update and exit if one was applied. Finally it runs the settings form or a main form,
' depending on the first-run flag and the Metro design setting.
Imports System.IO
Imports System.Reflection

Public Module MainModul

    ''' <summary>
    ''' Updater instance, used only by Main to check for and apply an update before any main form
    ''' runs.
    ''' </summary>
    Private MyAutoUpdate As AutoUpdate = New AutoUpdate

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment on its UI thread, for example for dialogs
    ''' and the clipboard.
    ''' </summary>
    <STAThread>
    Public Sub Main(ByVal commandLineArgs As String())
        Dim i As Integer
        Dim DisableUpdate As Boolean
        Dim ShowSettings As Boolean
        Dim LastVersion As String = ""
        Dim WriteReg As String = ""
        Dim FistDate As Date = Date.Now

        PKtName = "SYRINEX-to-DATEV"
        ' The serial of drive C: feeds secretPhase, so that value differs from machine to machine.
        HDDSerial = GetDriveSerialNumber("c:")

        secretPhase = "SYRINEX-" & HDDSerial

        ' Switches are matched case-insensitively through LCase, unknown arguments are ignored,
        ' and a repeated switch just sets its flag again.
        If commandLineArgs.Count > 0 Then
            For i = 0 To commandLineArgs.Count - 1
                If LCase(commandLineArgs(i)) = "/disableupdate" Then
                    DisableUpdate = True

                ElseIf LCase(commandLineArgs(i)) = "/timer" Then
                    StartTimerOnStart = True

                ElseIf LCase(commandLineArgs(i)) = "/min" Then
                    StartMinimized = True

                ElseIf LCase(commandLineArgs(i)) = "/adminmode" Then
                    AdminMode = True

                ElseIf LCase(commandLineArgs(i)) = "/testmode" Then
                    DemoMode = True

                ElseIf LCase(commandLineArgs(i)) = "/mastermind" Then
                    MasterMind = True

                ElseIf LCase(commandLineArgs(i)) = "/?" Then
                    ShowSettings = True

                ElseIf InStr(1, LCase(commandLineArgs(i)), "/limit=") > 0 Then
                    Dim Submission() As String
                    Submission = Microsoft.VisualBasic.Split(LCase(commandLineArgs(i)), "=")
                    ' A value that is no number is ignored, as in CommandLineParameter.
                    If UBound(Submission) = 1 AndAlso IsNumeric(Submission(1)) Then
                        DemoLimit = Submission(1)
                    End If
                End If
            Next i
        End If

        ' "/?" runs only the start-settings form and skips every registry, settings and counter
        ' step below.
        If ShowSettings Then
            Application.Run(FrmStartSettings)
        Else
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)
            Dim vAssembly As Assembly = Assembly.GetExecutingAssembly()
            Dim vAssemblyName As AssemblyName = vAssembly.GetName()
            Dim vVersionString As String = vAssemblyName.Version.ToString()

            ' Hier Registry prüfen und eintragen
            LastVersion = ReadRegistryValue("Version")
            ' The version entry is written when it is missing or differs from the running
            ' assembly's version; otherwise it is left as it is.
            If LastVersion = "" Then
                WriteReg = CreateRegistryString("Version", vVersionString)
            Else
                If LastVersion <> vVersionString Then
                    WriteReg = CreateRegistryString("Version", vVersionString)
                End If
            End If

            ' "First" and "SearchValue" are written only on the first start, both from the same
            ' start time, the second one encrypted; "Last" is rewritten on every start.
            LastVersion = ReadRegistryValue("First")
            If LastVersion = "" Then
                WriteReg = CreateRegistryString("First", FistDate.ToString)
            End If

            LastVersion = ReadRegistryValue("SearchValue")
            If LastVersion = "" Then
                WriteReg = CreateRegistryString("SearchValue", Encrypt(FistDate.ToString))
            End If

            WriteReg = CreateRegistryString("Last", Now.ToString)

            Dim MyPath As String

            ' Falls back to the program folder when no settings path is returned.
            MyPath = CreateApplicationIniPath()
            If MyPath = "" Then
                MyPath = Application.StartupPath
            End If

            ' Renames a legacy .ini file to .atd once. If both files exist, File.Move throws
            ' because the target already exists.
            If File.Exists(AddBackslash(MyPath) & "system.ini") = True Then
                File.Move(AddBackslash(MyPath) & "system.ini", AddBackslash(MyPath) & "system.atd")
            End If
            IniFileName = AddBackslash(MyPath) & "system.atd"

            If File.Exists(AddBackslash(MyPath) & "myafs.ini") = True Then
                File.Move(AddBackslash(MyPath) & "myafs.ini", AddBackslash(MyPath) & "myafs.atd")
            End If
            IniFileSYRINEX = AddBackslash(MyPath) & "myafs.atd"

            LogFileName = AddBackslash(MyPath) & "error.txt"
            UpdateLogFileName = AddBackslash(MyPath) & "update.txt"

            ' A limit given on the command line is only the default; a value stored in the
            ' settings file wins.
            DemoLimit = Get_InI("Settings", "DemoLimit", CStr(DemoLimit))

            'Erstellen des Zeitraums zur Aktivierung der Aktivierungsphase
            If Get_InI("Settings", "FirstRun") = "" Then
                ' An empty FirstRun entry marks a first start: default settings are written once,
                ' and FirstRun later routes the classic design to the settings form.
                Write_INI("Settings", "FirstRun", FormatiereDatum(Now.ToString))
                Write_INI("Settings", "Variante", "0")
                Write_INI("Settings", "Minimized", "0")
                Write_INI("Settings", "StarteTimer", "0")
                Write_INI("Settings", "MetroDesign", "1")
                Write_INI("Settings", "Datev-Variante", "0")

                FirstRun = True

            End If

            ' A missing entry counts as "1", so the Metro design is on unless it is explicitly set
            ' otherwise.
            If Get_InI("Settings", "MetroDesign", "1") = "1" Then
                MetroDesign = True
            End If

            MetroColor = Get_InI("Settings", "MetroDesignColor", "2")

            If MetroDesign Then
                frmSplashScreenMetro.Show()
            Else
                FrmSplashScreen.Show()
            End If

            ' Pumps messages so the splash screen can paint before the blocking work below: 6
            ' passes in the IDE, 11 otherwise.
            If IsExecutedInIDE() Then
                For i = 0 To 5
                    Application.DoEvents()
                Next i
            Else
                For i = 0 To 10
                    Application.DoEvents()
                Next i
            End If

            Dim HexCode As String
            ' The registry counter is seeded with the encrypted text of "0" when it is absent, and
            ' the settings file gets its own seed the same way.
            HexCode = ReadRegistryValue("ImportCode")
            If HexCode = "" Then
                HexCode = Encrypt("0")
                HexCode = CreateRegistryString("ImportCode", HexCode)
            End If

            Dim HexCode2 As String
            If Get_InI("Settings", "ImportValue") = "" Then
                HexCode2 = Encrypt("0")
                Write_INI("Settings", "ImportValue", HexCode2)
            Else
                HexCode2 = Get_InI("Settings", "ImportValue")
            End If

            If IsExecutedInIDE() = False Then
                ' The two encrypted strings must match exactly. On any difference a critical
                ' message is shown and End stops the process at once, without closing forms. Val
                ' gives 0 for text that is not numeric.
                If HexCode <> HexCode2 Then

                    HexCode = Decrypt(HexCode)

                    TCount = Val(HexCode)
                    MsgBox("Es ist ein technischer Fehler aufgetreten, Programm wird beendet", MsgBoxStyle.Critical, PKtName)
                    End
                End If
                TCount = Val(Decrypt(HexCode))
            Else
                ' In the IDE the comparison is skipped and DemoLimit is forced to 100.
                HexCode = Decrypt(HexCode)
                TCount = Val(HexCode)
                DemoLimit = 100
            End If

            Dim UpdateFile As String

            ' An update runs only when it is not disabled, an update file is found, user name,
            ' password and URL are all non-empty, the program runs outside the IDE,
            ' UseUpdateSystem is set and the connection test passes. Only a True result closes the
            ' splash screen and exits.
            If Not DisableUpdate Then
                UpdateFile = SearchForFile("update.atd", "update.ini")
                If File_Exist(UpdateFile) = True Then
                    FTPUserName = Get_InI("Update", "Username", , UpdateFile)
                    FTPPasswort = Get_InI("Update", "Passwort", , UpdateFile)
                    FTPURLPath = Get_InI("Update", "URL", , UpdateFile)

                    If IsExecutedInIDE() = False Then
                        If FTPUserName <> "" And FTPPasswort <> "" And FTPURLPath <> "" Then
                            If UseUpdateSystem Then
                                If TestInternetConnection() Then
                                    If MyAutoUpdate.AutoUpdate(CommandLine, FTPURLPath, False) Then

                                        UpdateMyVersion = True
                                        If MetroDesign Then frmSplashScreenMetro.Close() Else FrmSplashScreen.Close()
                                        Application.Exit()
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' With the Metro design, both branches run FrmMainMetro, so FirstRun only chooses
            ' between frmSettings and FrmMain for the classic design. Application.Run returns when
            ' that form closes, which ends Main.
            If FirstRun Then
                If MetroDesign Then
                    Application.Run(FrmMainMetro)
                Else
                    Application.Run(frmSettings)
                End If
            Else
                If MetroDesign Then
                    Application.Run(FrmMainMetro)
                Else
                    Application.Run(FrmMain)
                End If
            End If
        End If

    End Sub

End Module
