' Holds shared globals and helper routines for a Windows Forms program. Settings are read and
' written through INIDatei objects aimed at IniFileName, IniFileSYRINEX or a per-folder .atd file,
' and string, date, amount and file helpers sit around them. CommandLineParameter fills the switch
' globals from the process arguments. Get_InI and Write_INI fall back to IniFileName whenever no
' path is passed, so it must be set before Get_ServerTyp, IsUpdateMode, Teste_Mandant or
' Leere_MandantSettings run, just as PKtName must be set before any path is built from it. Most
' helpers catch their own errors and return an empty string or False, or write an entry through
' WriteErrorLogFile.
Imports System.IO
Imports Microsoft.SqlServer.Management.Smo
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports MetroFramework
Imports System.Net.NetworkInformation
Imports MetroFramework.Controls
Imports System.Security.Permissions
Imports System.Threading
Imports System.Net
Imports Microsoft.Win32
Imports System.Management


Module MdlMain
    'Globale Konstanten
    Public RemotePath As String = "ftp://updates.example/"
    Public RemoteURLPath As String = "https://www.updates.example/vbnet/"
    Public UseUpdateSystem As Boolean = True
    Public ProgrammPreis As String = "299,00 Euro"
    ''' <summary>
    ''' Upper bound for TCount in trial mode: once TCount reaches this value,
    ''' KeineWeiterenDatensaetze reports that no more records may be processed.
    ''' </summary>
    Public TrialMax As Integer = 50
    ''' <summary>
    ''' Default value; a "/limit=" command-line argument overrides it in CommandLineParameter.
    ''' </summary>
    Public DemoLimit As Integer = 20
    Public MinInterVal As Integer = 10
    Public UpdateField As String = "Fibu_Forderung"
    Public FileDemoAppendText As String = "demo_"
    Public LVScroll As Integer = 30
    Public LVPic As Integer = 20

    'Globale Variablen
    Public FirstRun As Boolean
    Public Running As Boolean
    Public RunningSQLStrg As String
    Public RunningServerTyp As Integer
    Public MetroDesign As Boolean
    Public SpaltenNamen As String
    Public UpdateMyVersion As Boolean
    Public IniFileName As String
    Public IniFileSYRINEX As String
    Public IniFileUpdate As String
    Public LogFileName As String
    Public UpdateLogFileName As String
    Public FTPUserName As String
    Public FTPPasswort As String
    Public FTPURLPath As String
    Public CommandLine As String
    ''' <summary>
    ''' Counter compared against TrialMax; WriteTCounter persists a value in encrypted form.
    ''' </summary>
    Public TCount As Long
    ''' <summary>
    ''' Base name for the program's folders under Documents and CommonProgramFiles, and for the .atd
    ''' folder-settings file.
    ''' </summary>
    Public PKtName As String
    Public SyncServerTyp As Integer
    Public SyncServer As String
    Public SyncDatabase As String
    Public SyncDatabasePort As String
    Public SyncDatabaseUser As String
    Public SyncDatabasePasswort As String
    Public HDDSerial As String
    Public TrialModus As Boolean
    Public secretPhase As String

    'Kommandozeilen-Parameter
    Public StartMinimized As Boolean
    Public StartTimerOnStart As Boolean
    ''' <summary>
    ''' Set by the "/testmode" switch; while True, IsUpdateMode returns False for every client.
    ''' </summary>
    Public DemoMode As Boolean
    Public MasterMind As Boolean
    Public AdminMode As Boolean
    Public BelegArten As String
    Public MultiBelegArten As String
    Public MyInterVal As Integer

    ''' <summary>
    ''' Starts Explorer in folder view rooted at the given path; a Nothing path becomes an empty
    ''' root argument instead of throwing.
    ''' </summary>
    Public Sub OpenExplorerWithFile(ByVal path As String)
        Dim pi As New ProcessStartInfo()
        pi.Arguments = "/e,/root," & If(path, "")
        pi.FileName = "explorer.exe"
        Process.Start(pi)
    End Sub

    Public Function Get_ServerTyp() As Integer
        ' A missing entry gives 0, but a non-numeric entry makes CInt throw, and nothing here
        ' catches that.
        Return CInt(Get_InI("Database", "ServerTyp", "0"))
    End Function

    Public Function SearchForFile(ByVal DateiName As String,
                                  Optional ByVal OldFileName As String = "") As String
        Dim MyValue As String = ""
        ' Seven slots, indices 0 to 6, searched in this order, so earlier folders win when the
        ' file exists in several of them.
        Dim MyPath(6) As String

        Try
            MyPath(0) = AddBackslash(System.Windows.Forms.Application.StartupPath, "\")
            ' Entries 1 to 4 end without a backslash; the loop adds one before appending the file
            ' name.
            MyPath(1) = AddBackslash(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "\") & PKtName
            MyPath(2) = AddBackslash(Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles), "\") & PKtName
            MyPath(3) = AddBackslash(System.Windows.Forms.Application.StartupPath, "\") & "data"
            MyPath(4) = AddBackslash(System.Windows.Forms.Application.StartupPath, "\") & "log"
            MyPath(5) = AddBackslash(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "\")
            MyPath(6) = AddBackslash(Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData), "\")

            ' In each folder, a file with the old name is first renamed to DateiName, then the
            ' first folder holding DateiName ends the search. With an empty OldFileName the tested
            ' path is the folder itself, and File.Exists returns False for a directory, so nothing
            ' is renamed.
            For I = 0 To 6
                ' If DateiName already exists in that folder, File.Move throws and the outer Catch
                ' ends the whole search with an empty result.
                If File.Exists(AddBackslash(MyPath(I), "\") & OldFileName) Then File.Move(AddBackslash(MyPath(I), "\") & OldFileName, AddBackslash(MyPath(I), "\") & DateiName)
                If File_Exist(AddBackslash(MyPath(I), "\") & DateiName) Then
                    MyValue = AddBackslash(MyPath(I), "\") & DateiName
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try

        ' Full path of the first match, or an empty string when no folder holds the file or an
        ' exception stopped the search.
        Return MyValue
    End Function

    Public Sub WriteErrorLogFile(ByVal Fehlermeldung As String,
                                 Optional ByVal ErrorFileStrg As String = "",
                                 Optional ByVal ErrorLineNumber As String = "",
                                 Optional ByVal Meldung As String = "")
        ' Only the file name part of the source path is logged.
        ErrorFileStrg = ExtractFileName(ErrorFileStrg)

        Try
            ' Using closes the file after a failed write too, so later entries can still be written.
            Using sw As New StreamWriter(LogFileName, True)

                ' Each part is written only when it is non-empty. The function name appears only
                ' together with a line number, and the blank line at the end separates entries in
                ' the appended log.
                If ErrorFileStrg <> "" Then
                    sw.WriteLine(Now.ToString & " Modul: " & ErrorFileStrg)
                End If
                If ErrorLineNumber <> "" Then
                    sw.WriteLine("Funktion: " & Fehlermeldung & " In Zeile: " & ErrorLineNumber)
                End If
                If Meldung <> "" Then
                    sw.WriteLine(Meldung)
                End If
                sw.WriteLine("")
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Appends one line per call to UpdateLogFileName; write errors are ignored.
    ''' </summary>
    Public Sub WriteUpdateLogFile(ByVal SqlStrg As String)
        Try
            Using sw As New StreamWriter(UpdateLogFileName, True)
                sw.WriteLine(SqlStrg)
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Public Sub WriteTCounter(ByVal TCount As Long)
        Dim EntschlCode As String = Nothing
        Dim EntschlReg As String = Nothing

        ' The parameter hides the global TCount, so the global is not changed here. The encrypted
        ' text goes both to Settings/ImportValue in the INI file and to CreateRegistryString under
        ' "ImportCode".
        EntschlCode = Encrypt(CStr(TCount))
        Write_INI("Settings", "ImportValue", EntschlCode)
        EntschlReg = CreateRegistryString("ImportCode", EntschlCode)
    End Sub

    Public Sub CommandLineParameter()
        ' Element 0 is the program path itself, so the loop starts at 1.
        Dim args() As String = Environment.GetCommandLineArgs.ToArray
        Dim MyText() As String
        Dim ShowHelp As Boolean

        If args.Count > 1 Then
            For I = 1 To args.Count - 1
                ' Switches are compared in lower case, so "/TIMER" and "/timer" behave alike.
                ' Unknown arguments are skipped.
                If LCase(args(I)) = "/timer" Then
                    StartTimerOnStart = True
                ElseIf LCase(args(I)) = "/min" Then
                    StartMinimized = True
                ElseIf LCase(args(I)) = "/adminmode" Then
                    AdminMode = True
                ElseIf LCase(args(I)) = "/testmode" Then
                    DemoMode = True
                ElseIf LCase(args(I)) = "/mastermind" Then
                    MasterMind = True
                ElseIf LCase(args(I)) = "/?" Then
                    ShowHelp = True
                ElseIf InStr(LCase(args(I)), "/limit=") > 0 Then
                    MyText = Split(LCase(args(I)), "=")
                    ' "/LIMIT=5" splits into two parts and sets DemoLimit to 5. A value with a
                    ' second "=" gives three parts and is ignored, as is a value that is no number.
                    If UBound(MyText) = 1 AndAlso IsNumeric(MyText(1)) Then
                        DemoLimit = CInt(MyText(1))
                    End If
                End If
            Next
        End If
    End Sub

    Public Function TestInternetConnection() As Boolean
        ' True means the ping was answered; a timeout or an exception gives False.
        Try
            Using mySenden As New Ping
                ' The target comes from Settings/PingAdresse in the INI file, with a built-in
                ' fallback address when the entry is missing.
                Return mySenden.Send(Get_InI("Settings", "PingAdresse", "1.1.1.1")).Status = IPStatus.Success
            End Using
        Catch ex As Exception
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Tries Documents\PKtName, then CommonProgramFiles\PKtName, then the "data" folder under the
    ''' startup path. It returns the first one that exists or can be created, without a trailing
    ''' backslash, or an empty string when all three fail.
    ''' </summary>
    Public Function CreateApplicationIniPath() As String
        Dim MyIniPath As String = ""
        Dim AppWinPath As String = AddBackslash(Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments), "\") & PKtName
        Dim CompWinPath As String = AddBackslash(Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles), "\") & PKtName
        Dim AppStartPath As String = AddBackslash(System.Windows.Forms.Application.StartupPath, "\") & "data"

        If My.Computer.FileSystem.DirectoryExists(AppWinPath) Then
            MyIniPath = AppWinPath
        Else
            'Verzeichnis existiert noch nicht
            Dim MyBool As Boolean = CreateFolder(AppWinPath)

            If MyBool Then
                MyIniPath = AppWinPath
            Else
                'Verzeichnis in CommonProgramFiles
                If My.Computer.FileSystem.DirectoryExists(CompWinPath) Then
                    MyIniPath = CompWinPath
                Else
                    'Verzeichnis existiert noch nicht
                    MyBool = CreateFolder(CompWinPath)
                    If MyBool Then
                        MyIniPath = CompWinPath
                    Else
                        'Verzeichnis data
                        If My.Computer.FileSystem.DirectoryExists(AppStartPath) Then
                            MyIniPath = AppStartPath
                        Else
                            'Verzeichnis existiert noch nicht
                            MyBool = CreateFolder(AppStartPath)
                            If MyBool Then
                                MyIniPath = AppStartPath
                            Else
                            End If
                        End If
                    End If
                End If
            End If
        End If

        Return MyIniPath
    End Function

    Public Sub CenterControl(ByVal TheForm As Form, ByVal cControl As Control)
        ' Centers only horizontally and keeps Y. Form.Width includes the border, and CInt rounds
        ' halves to even: a 500-wide form and a 101-wide control give 199.5, which becomes 200.
        cControl.Location = New Point(CInt((TheForm.Width - cControl.Width) / 2), cControl.Location.Y)
    End Sub

    Public Function IsExecutedInIDE() As Boolean
        Return Debugger.IsAttached
    End Function

    Public Function IsUpdateMode(ByVal Mandant As String) As Boolean
        Dim MyBool As Boolean

        ' The client number is appended to the section name, so Mandant "3" reads
        ' MandantSettings3. Update mode needs CheckBox5 = "1" and DemoMode off.
        If Get_InI("MandantSettings" & Mandant, "CheckBox5", "0") = "1" Then
            If DemoMode Then
                MyBool = False
            Else
                MyBool = True
            End If
        Else
            MyBool = False
        End If

        Return MyBool

    End Function

    Public Function Get_ComputerName() As String
        Get_ComputerName = System.Net.Dns.GetHostName()
    End Function

    Public Function FormatiereZeit(ByVal myFormat As String) As String
        Return DateTime.Now.ToString(myFormat)
    End Function

    Public Function RemoveSonderzeichen(ByVal myValue As String,
                                        ByVal mySearch As String,
                                        ByVal myReplaceStrg As String,
                                        Optional ByVal myDelimiter As String = "") As String
        Try
            RemoveSonderzeichen = myValue

            ' With a delimiter, mySearch is a list whose pieces are replaced one after another:
            ' mySearch "ä;ö", delimiter ";" and an empty replacement remove both characters.
            If Len(myDelimiter) > 0 Then
                Dim myStrg() As String
                myStrg = Split(mySearch, myDelimiter)
                For I = 0 To UBound(myStrg)
                    RemoveSonderzeichen = Replace(RemoveSonderzeichen, myStrg(I), myReplaceStrg)
                Next
            Else
                RemoveSonderzeichen = Replace(RemoveSonderzeichen, mySearch, myReplaceStrg)
            End If
        Catch ex As Exception
            ' Frame 0 is this method itself. File name and line number are filled only when debug
            ' symbols are present; otherwise they come back as Nothing and 0.
            Dim MyFileStrg = New StackTrace(True).GetFrame(0).GetFileName
            Dim MyLineNumber = New StackTrace(True).GetFrame(0).GetFileLineNumber
            WriteErrorLogFile("RemoveSonderzeichen", MyFileStrg, CStr(MyLineNumber), ex.Message)
            RemoveSonderzeichen = ""
        End Try
    End Function

    Private Sub Read_ControlValue(ByVal TheForm As Form, Optional ByVal Section As String = "Settings")
        ' Walks only the form's direct child controls, so controls inside panels or group boxes
        ' are not read. Each control's Name is the INI key, and a checkbox is checked only for the
        ' value "1".
        For Each cControl As System.Windows.Forms.Control In TheForm.Controls
            If TypeOf (cControl) Is TextBox Then
                CType(cControl, TextBox).Text = Get_InI(Section, cControl.Name, "")
            ElseIf TypeOf (cControl) Is CheckBox Then
                CType(cControl, CheckBox).Checked = IIf(Get_InI(Section, cControl.Name, "0") = "1", True, False)
            End If
        Next
    End Sub

    Private Sub Write_ControlValue(ByVal TheForm As Form, Optional ByVal Section As String = "Settings")
        ' Mirror of Read_ControlValue: same top-level controls and keys, with checkboxes stored as
        ' "1" or "0" so the two stay compatible.
        For Each cControl As System.Windows.Forms.Control In TheForm.Controls
            If TypeOf (cControl) Is TextBox Then
                Write_INI(Section, cControl.Name, CType(cControl, TextBox).Text)
            ElseIf TypeOf (cControl) Is CheckBox Then
                If CType(cControl, CheckBox).Checked = True Then
                    Write_INI(Section, cControl.Name, "1")
                Else
                    Write_INI(Section, cControl.Name, "0")
                End If
            End If
        Next
    End Sub

    Public Function FormatiereDatum(ByVal myValue As String,
                                    Optional ByVal myFormat As String = "DD.MM.YYYY") As String
        Dim myTag As String = ""
        Dim myMonat As String = ""
        Dim myJahr As String = ""

        Try
            ' Upper-casing lets "dd.mm.yyyy" work, but any other letters in the format come out in
            ' upper case too.
            myFormat = myFormat.ToUpper
            ' Input that is not a date falls back to today's date rather than failing.
            If Not IsDate(myValue) Then
                myValue = Date.Today.ToString("yyyy-MM-dd")
            Else
                ' Normalizing to year-month-day gives a fixed three-part layout for the Split
                ' below, whatever the culture's own date format is.
                myValue = CDate(myValue).ToString("yyyy-MM-dd")
            End If

            Dim Strtemp() As String

            Strtemp = Split(myValue, "-")

            myTag = Strtemp(2)
            myMonat = Strtemp(1)
            myJahr = Strtemp(0)

            ' The substituted parts are digits only, so no replacement can create a new
            ' placeholder for a later Replace.
            FormatiereDatum = Replace(myFormat, "MM", myMonat)
            FormatiereDatum = Replace(FormatiereDatum, "DD", myTag)
            FormatiereDatum = Replace(FormatiereDatum, "YYYY", myJahr)

        Catch ex As Exception
            Dim MyFileStrg = New StackTrace(True).GetFrame(0).GetFileName
            Dim MyLineNumber = New StackTrace(True).GetFrame(0).GetFileLineNumber
            WriteErrorLogFile("FormatiereDatum", MyFileStrg, CStr(MyLineNumber), ex.Message)
            FormatiereDatum = ""
        End Try
    End Function

    Public Function FormatiereBetrag(ByVal myValue As String) As String
        Dim myFormat As String

        If IsNumeric(myValue) Then
            Dim myBetrag As Double = CDbl(myValue)
            ' "0.00" uses the current culture's decimal separator, so a German culture gives
            ' "12,50" for 12.5, and the Replace turns it into "12.50". Non-numeric input returns
            ' "0.00".
            myFormat = myBetrag.ToString("0.00")
            Return Replace(myFormat, ",", ".")
        Else
            Return "0.00"
        End If
    End Function

    Public Function LeftStrg(sText As String, nLen As Integer) As String
        ' nLen is clamped to the string length. A negative nLen or a Nothing string still throws.
        If nLen > sText.Length Then nLen = sText.Length
        Return sText.Substring(0, nLen)
    End Function

    Public Function RightStrg(sText As String, nLen As Integer) As String
        If nLen > sText.Length Then nLen = sText.Length
        Return sText.Substring(sText.Length - nLen)
    End Function

    Public Function ValidateEmail(ByVal MyValue As String) As String

        If IsNothing(MyValue) Then
            Return ""
        End If

        ' Construct the pattern with element repetition.
        If Regex.Match(MyValue, "^[a-zA-Z][\w\.-]*[a-zA-Z0-9]@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$").Success Then
            Return MyValue
        Else
            Return ""
        End If
    End Function

    Public Function GetDriveSerialNumber(ByVal drive As String) As String

        ' Only the root is kept: "C:\data\x.txt" gives "C:\", and the backslash is then removed
        ' below, which leaves "C:", the form Win32_LogicalDisk uses in Name.
        Dim serialNumber As String = Path.GetPathRoot(drive)
        GetDriveSerialNumber = ""

        Try
            serialNumber = Replace(serialNumber, "\", String.Empty)
            ' Escapes a quote so it cannot end the quoted WQL literal early.
            serialNumber = Replace(serialNumber, "'", "\'")

            Using searcher As New ManagementObjectSearcher("SELECT VolumeSerialNumber FROM Win32_LogicalDisk Where Name = '" & serialNumber & "'")
                Using Disklist As ManagementObjectCollection = searcher.Get()
                    For Each dsk As ManagementObject In Disklist
                        ' The first matching disk's serial is returned. No match, or any WMI
                        ' error, leaves the empty string set above.
                        GetDriveSerialNumber = CStr(dsk("VolumeSerialNumber"))
                        Exit For
                    Next
                End Using
            End Using

        Catch ex As Exception
        End Try

    End Function

    Private Sub SetRadiobox(ByVal MyControl As RadioButton, ByVal myValue As Boolean)
        MyControl.Checked = myValue
    End Sub

    ''' <summary>
    ''' Returns True when the folder already exists or was created, and False only when creation
    ''' throws.
    ''' </summary>
    Public Function CreateFolder(ByVal MyValue As String) As Boolean
        If Not Directory.Exists(MyValue) Then
            Try
                Directory.CreateDirectory(MyValue)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End If
        Return True
    End Function

    Public Function MyRight(ByVal sText As String, ByVal nLen As Integer) As String
        If nLen > sText.Length Then nLen = sText.Length
        Return sText.Substring(sText.Length - nLen)
    End Function

    Public Function MyLeft(ByVal sText As String, ByVal nLen As Integer) As String
        If nLen > sText.Length Then nLen = sText.Length
        Return sText.Substring(0, nLen)
    End Function

    ''' <summary>
    ''' Same result as LeftStrg and MyLeft. Unqualified calls inside this module resolve to this
    ''' function instead of the Visual Basic runtime's Left.
    ''' </summary>
    Public Function Left(ByVal sText As String, ByVal nLen As Integer) As String
        If nLen > sText.Length Then nLen = sText.Length
        Return sText.Substring(0, nLen)
    End Function

    Public Function Right(ByVal sText As String, ByVal nLen As Integer) As String
        If nLen > sText.Length Then nLen = sText.Length
        Return sText.Substring(sText.Length - nLen)
    End Function

    Public Function Get_FileExstension(ByVal PfadZurDatei As String) As String
        Dim fi As FileInfo = New FileInfo(PfadZurDatei)
        ' Extension includes the leading dot, for example ".ini", and is empty when the name has
        ' none.
        Get_FileExstension = fi.Extension
    End Function

    Public Function AddBackslash(ByVal Path As String,
                                 Optional ByVal ch As String = "\") As String
        ' Adds ch only when it is missing, so calling it twice does not double the separator. A
        ' Nothing Path throws.
        If Not Path.EndsWith(ch) Then
            Return Path & ch
        Else
            Return Path
        End If
    End Function

    Public Function File_Copy(ByVal Quelle As String,
                              ByVal Ziel As String) As Boolean
        Try
            ' Overwrites an existing target. Any exception gives False.
            File.Copy(Quelle, Ziel, True)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function ExtractFileName(ByVal sFile As String) As String
        ' Text after the last backslash. Without a backslash InStrRev returns 0 and the whole
        ' string comes back.
        Return Mid(sFile, InStrRev(sFile, "\") + 1)
    End Function

    Public Function ExtractFilePath(ByVal sFile As String) As String
        ' Text up to and including the last backslash, or an empty string when there is none.
        Return Mid(sFile, 1, InStrRev(sFile, "\"))
    End Function

    Public Function KeineWeiterenDatensaetze() As Boolean
        '30.08.2023 - Reprogrammierung aufgrun eines Fehlers bei den Installationszahlen
        If IsExecutedInIDE() Then Return False
        ' The limit applies only in trial mode and never while a debugger is attached.
        If Not TrialModus Then Return False

        ' True means the limit is reached: with TrialMax 50, TCount 50 gives True and 49 gives
        ' False.
        If Not TCount < TrialMax Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function Teste_Mandant(ByVal myValue As Integer) As Boolean
        Dim MyBool As Boolean = False
        Dim MySource As String = Get_InI("MandantSettings" & myValue, "Source", "")
        Dim MyTarget As String = Get_InI("MandantSettings" & myValue, "Target", "")
        Dim MyBeraternummer As String = Get_InI("MandantSettings" & myValue, "Beraternummer", "")
        Dim MyClient As String = Get_InI("MandantSettings" & myValue, "Client", "")
        Dim MyClientname As String = Get_InI("MandantSettings" & myValue, "Clientname", "")

        ' A client counts as usable only when both folders exist, the two number entries are
        ' numeric and the client name is set. "And" evaluates every part, and source and target
        ' must then differ as strings.
        If My.Computer.FileSystem.DirectoryExists(MySource) And
           My.Computer.FileSystem.DirectoryExists(MyTarget) And
           IsNumeric(MyBeraternummer) And
           IsNumeric(MyClient) And
           MyClientname <> "" Then
            If MySource <> MyTarget Then MyBool = True
        End If

        Return MyBool
    End Function

    Public Function File_Exist(ByVal Dateiname As String) As Boolean
        If File.Exists(Dateiname) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function Create_File_Datum() As String
        Try
            ' "/" in a custom format is replaced by the culture's date separator, so both "." and
            ' "/" are turned into "_" to get year_month_day whatever the culture.
            Create_File_Datum = Replace(Replace(Now.ToString("yyyy/MM/dd"), ".", "_"), "/", "_")
        Catch ex As Exception
            Create_File_Datum = ""
        End Try
    End Function

    Public Function File_Delete(ByVal DateiName As String) As Boolean
        ' Returns True when the file was deleted or did not exist, and False only when the delete
        ' throws.
        If File.Exists(DateiName) Then
            Try
                My.Computer.FileSystem.DeleteFile(DateiName)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End If
        Return True
    End Function

    Public Function Get_SYRINEX_InI(ByVal lpAppName As String,
                                ByVal lpKeyName As String,
                                ByVal LPDefault As String) As String
        Dim DateiInhalt As INIDatei = New INIDatei()
        DateiInhalt.Pfad = IniFileSYRINEX
        ' Same lookup as Get_InI, but against IniFileSYRINEX.
        Return DateiInhalt.WertLesen(lpAppName, lpKeyName, LPDefault, 1024)
    End Function

    Public Function Get_InI(ByVal lpAppName As String,
                            ByVal lpKeyName As String,
                            Optional ByVal LPDefault As String = "",
                            Optional ByVal NewIniPath As String = "") As String
        Dim DateiInhalt As INIDatei = New INIDatei()
        ' An explicit path overrides IniFileName for this one read only.
        If NewIniPath <> "" Then
            DateiInhalt.Pfad = NewIniPath
        Else
            DateiInhalt.Pfad = IniFileName
        End If
        Return DateiInhalt.WertLesen(lpAppName, lpKeyName, LPDefault, 1024)
    End Function

    Public Sub Write_INI(ByVal Abschnitt As String,
                         ByVal Eintrag As String,
                         ByVal Wert As String,
                         Optional ByVal NewIniPath As String = "")
        Dim DateiInhalt As INIDatei = New INIDatei()

        ' An explicit path overrides IniFileName for this one write only.
        If NewIniPath <> "" Then
            DateiInhalt.Pfad = NewIniPath
        Else
            DateiInhalt.Pfad = IniFileName
        End If

        DateiInhalt.WertSchreiben(Abschnitt, Eintrag, Wert)
    End Sub

    ''' <summary>
    ''' Empties the client sections of the main settings from MandantSettings & Ab on, as long as
    ''' they hold a numeric MandantID.
    ''' </summary>
    Public Sub Leere_MandantSettings(ByVal Ab As Integer)
        ' The trailing empty path makes Get_InI and Write_INI use IniFileName. Clearing MandantID
        ' makes a section fail this test afterwards, and the loop stops at the first gap: with Ab
        ' = 3, and sections 3 and 4 numeric but 5 not, sections 3 and 4 are cleared.
        While IsNumeric(Get_InI("MandantSettings" & Ab, "MandantID", "", ""))
            For Each Eintrag As String In {"MandantID", "Source", "Target", "Beraternummer", "Client", "Clientname", "MandantName", "CheckBox1", "CheckBox2", "CheckBox3", "CheckBox4", "CheckBox5"}
                Write_INI("MandantSettings" & Ab, Eintrag, "", "")
            Next
            Ab += 1
        End While
    End Sub

    Public Function AppendText(ByVal VorhandenerText As String,
                               ByVal Hinzufügen As String,
                               ByVal MyOperator As String,
                               Optional ByVal NoEmpty As Boolean = False) As String

        ' With NoEmpty a blank addition is dropped: "a", "" and "," give "a". Without it they give
        ' "a,". A blank existing text returns the addition alone in both modes.
        If NoEmpty Then
            If Len(Trim(Hinzufügen)) = 0 Then
                Return VorhandenerText
            Else
                If Len(Trim(VorhandenerText)) = 0 Then
                    Return Hinzufügen
                Else
                    Return VorhandenerText & MyOperator & Hinzufügen
                End If
            End If
        Else
            If Len(Trim(VorhandenerText)) = 0 Then
                Return Hinzufügen
            Else
                Return VorhandenerText & MyOperator & Hinzufügen
            End If
        End If
    End Function

    Public Function DelSpecChar(ByVal strSource As String) As String
        Dim i As Long, strResult As String
        strResult = ""
        ' loop through string
        For i = 1 To Len(strSource)
            ' check for valid
            Select Case Asc(Mid(strSource, CInt(i), 1))
                Case 48 To 57
                    strResult = strResult & Mid(strSource, CInt(i), 1)
                Case 65 To 90
                    strResult = strResult & Mid(strSource, CInt(i), 1)
                Case 97 To 122
                    strResult = strResult & Mid(strSource, CInt(i), 1)
            End Select
        Next

        ' return result
        DelSpecChar = strResult
    End Function

    Public Function ReplaceTabellenName(ByVal Tabelle As String) As String
        ' Table names are reduced to letters and digits through DelSpecChar.
        Return DelSpecChar(Tabelle)
    End Function

    Public Function MyFile_Copy(ByVal Source As String,
                                ByVal Target As String) As Boolean
        Try

            Dim CHUNKSIZE As Integer = 30720

            ' A Visual Basic array bound is the last index, so the buffer holds CHUNKSIZE + 1
            ' bytes. Reads ask for only CHUNKSIZE.
            Dim RawData(CHUNKSIZE) As Byte
            Dim numBytesRead As Integer

            ' Open existing file for read
            Using samplefile As New FileStream(Source, FileMode.Open, FileAccess.Read, FileShare.Read)

                ' Create temp file for write
                Using tempfile As New FileStream(Target, FileMode.Create, FileAccess.Write)

                    ' Loop until we're at the end of the sample file.
                    Do While (samplefile.Position < samplefile.Length)
                        ' Read from sample file and write to temp file.
                        numBytesRead = samplefile.Read(RawData, 0, CHUNKSIZE)
                        ' Only the bytes actually read are written, so the last, shorter chunk
                        ' does not copy stale buffer content.
                        tempfile.Write(RawData, 0, numBytesRead)
                    Loop

                    ' Close files, also when a read or write fails.
                End Using
            End Using
            Return True
        Catch ex As Exception
            ' After the message box the function ends without Return, so the caller gets the
            ' Boolean default False.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Function

    Public Function GetFolderSettings(ByVal lpAppName As String,
                                      ByVal lpKeyName As String,
                                      ByVal LPDefault As String,
                                      ByVal FolderPath As String) As String
        Dim DateiInhalt As INIDatei = New INIDatei()
        ' Folder settings live in PKtName plus ".atd" inside the given folder and are read like
        ' any INI file.
        DateiInhalt.Pfad = AddBackslash(FolderPath, "\") & PKtName & ".atd"

        Return DateiInhalt.WertLesen(lpAppName, lpKeyName, LPDefault, 1024)
    End Function

    Public Sub WriteFolderSettings(ByVal Abschnitt As String,
                                   ByVal Eintrag As String,
                                   ByVal Wert As String,
                                   ByVal FolderPath As String)
        Dim DateiInhalt As INIDatei = New INIDatei()
        Dim MyIni As String = AddBackslash(FolderPath, "\") & PKtName & ".atd"
        DateiInhalt.Pfad = MyIni

        DateiInhalt.WertSchreiben(Abschnitt, Eintrag, Wert)

        ' After the write the file is marked Hidden and System. "Or" keeps the attributes it
        ' already had.
        If File_Exist(MyIni) Then
            Dim info As New IO.FileInfo(MyIni)
            ' Add the Hidden and System attributes
            info.Attributes = info.Attributes Or IO.FileAttributes.Hidden Or IO.FileAttributes.System
        End If

    End Sub
End Module
