Imports System.Data.Odbc
Imports System.IO
Imports MetroFramework
Partial Public Class FrmMainMetro
    Inherits MetroFramework.Forms.MetroForm

    ''' <summary>
    ''' Runs a test export for the selected Mandant. It reads at most DemoLimit orders matching
    ''' Get_WhereStrg from the Auftrag table over ODBC and writes one XML file per order into the
    ''' slot's Target folder. It returns how many rows were handled. Every failure is logged through
    ''' WriteErrorLogFile and ends the run with the count reached so far.
    ''' </summary>
    Private Function XML_TestFunktion() As Integer

        Dim MyConnection As OdbcConnection
        Dim MyConnectionStrg As String = Get_MyConnectionStrg()
        Dim MySQLStrg As String = ""
        Dim MyFormatedDate As String = FormatiereDatum(Now.ToString, "yyyy-MM")
        Dim i As Integer = 0
        Dim MandantIndex As Integer = 1
        Dim Counter As Integer = 0
        Dim UpdateCounterTotal As Integer = 0
        Dim RechNummer As String = ""
        Dim FileSuccess As Boolean
        Dim DatabaseServerTyp As Integer = 0

        ListView1.Items.Clear()
        ' i is the slot index used in INI section names, while MandantIndex is the Mandant ID from
        ' the item's ItemData. The two can differ; for example, slot 0 may hold Mandant ID 7.
        i = ComboBox2.SelectedIndex
        MandantIndex = DirectCast(ComboBox2.SelectedItem, MyListItem).ItemData
        ToolStripUpdate.Text = UpdateCounterTotal
        ToolStripProgressBar1.Minimum = 0
        ' The bar's range matches the row cap of the query, so one step per row fills it on a full
        ' result.
        ToolStripProgressBar1.Maximum = DemoLimit
        ToolStripProgressBar1.Value = ToolStripProgressBar1.Minimum

        Dim MySYRINEXDatevVariante As Integer
        ' Only the exact text "0" selects variant 0 (receivable ledger XML); any other stored
        ' value selects variant 1 (invoice XML).
        If Get_InI("Settings", "Datev-Variante", "0", "") = "0" Then
            MySYRINEXDatevVariante = 0
        Else
            MySYRINEXDatevVariante = 1
        End If

        Try
            MyConnection = New OdbcConnection(MyConnectionStrg)
            MyConnection.Open()

            Try
                ' The Mandant's SYRINEX settings are written before the MANDANT values below are
                ' read.
                Write_SYRINEX_Setting_To_INI(CStr(MandantIndex), ComboDatabaseTyp.SelectedIndex)

                Dim EMail_Filname As String = Get_SYRINEX_InI("MANDANT", "EMAILFILENAME", "")
                ' CInt throws for non-numeric text, and the Catch around this block logs it and
                ' skips the export. As an Integer, Versand_MWST always passes IsNumeric below, so
                ' that condition turns on Quelle being non-empty.
                Dim Versand_MWST As Integer = CInt(Get_SYRINEX_InI("MANDANT", "Versand_MWST", "0"))
                ' Quelle is read from the slot's Target key, and the XML files are written there.
                Dim Quelle As String = Get_InI("MandantSettings" & i, "Target", "", "")
                Dim UpDateStatus As Boolean = IsUpdateMode(i)
                If (EMail_Filname <> "" Or IsNumeric(Versand_MWST)) And Quelle <> "" Then
                    If My.Computer.FileSystem.DirectoryExists(Quelle) Then
                        Try
                            DatabaseServerTyp = Get_ServerTyp()

                            Dim MyWhereStrg As String = Get_WhereStrg(CStr(i), Val(MandantIndex), "", DatabaseServerTyp)
                            ' Server type 0 takes the first DemoLimit rows in ascending Auftrag
                            ' order; the other type takes DemoLimit rows in descending order via
                            ' LIMIT 0,n. SpaltenNamen must already hold the column list, which
                            ' Button8_Click loads before calling.
                            If DatabaseServerTyp = 0 Then
                                MySQLStrg = "SELECT Top " & DemoLimit & " " & SpaltenNamen & " FROM [Auftrag] WHERE (" & MyWhereStrg & ") ORDER BY Auftrag"
                            Else
                                MySQLStrg = "SELECT " & SpaltenNamen & " FROM `auftrag` WHERE (" & MyWhereStrg & ") ORDER BY Auftrag DESC Limit 0," & DemoLimit
                            End If

                            Try
                                Dim MyCommand As OdbcCommand = New OdbcCommand(MySQLStrg, MyConnection)
                                Dim MyReader As OdbcDataReader
                                MyReader = MyCommand.ExecuteReader()
                                ' Always call Read before accessing data.
                                While MyReader.Read()
                                    Button8.Select()
                                    RechNummer = FormatiereDatum(MyReader("SkontoDatum3").ToString, "MM.yyyy")
                                    If MySYRINEXDatevVariante = 0 Then
                                        ' Each file is named RE_ plus the row's Vorgangsnummer;
                                        ' for example, Vorgangsnummer 4711 gives RE_4711.xml in
                                        ' the target folder.
                                        FileSuccess = Create_ReceivableLedger_XML(AddBackslash(Quelle, "\") & "RE_" & MyReader("Vorgangsnummer").ToString & ".xml", MyReader("Auftrag").ToString, Versand_MWST)
                                    Else
                                        FileSuccess = Create_Invoice_XML(AddBackslash(Quelle, "\") & "RE_" & MyReader("Vorgangsnummer").ToString & ".xml", MyReader("Auftrag").ToString, Versand_MWST)
                                    End If
                                    ' Counter, the list entry and the update count advance for
                                    ' every row read, whatever FileSuccess holds.
                                    Counter += 1
                                    AddListviewEntry(Counter, MyReader("Vorgangsnummer").ToString & ".xml für Auftrag Nr: " & MyReader("Auftrag").ToString & " erstellt ")
                                    ProgressBarValue()
                                    UpdateCounterTotal += 1
                                    ToolStripUpdate.Text = UpdateCounterTotal
                                    ' A click on Button8 while this loop runs sets CancelRunning.
                                    ' The DoEvents inside ProgressBarValue lets that click
                                    ' through, and the loop stops after the current row.
                                    If CancelRunning = True Then
                                        Exit While
                                    End If
                                End While
                                ' always call Close when done reading.
                                MyReader.Close()
                                MyCommand.Dispose()
                            Catch Exp As Exception
                                ' StackTrace(True).GetFrame(0) is the frame of this method, so the
                                ' logged position is where the trace object is built, not where
                                ' the exception arose. Without debug symbols the file name is
                                ' Nothing and the position is 0. The same pattern recurs in the
                                ' Catch blocks below.
                                Dim FileName As String = New StackTrace(True).GetFrame(0).GetFileName()
                                Dim LineNumber As Integer = New StackTrace(True).GetFrame(0).GetFileLineNumber()
                                WriteErrorLogFile("XML_TestFunktion", FileName, CStr(LineNumber), Exp.Message)
                            End Try

                        Catch Exp As Exception
                            Dim FileName As String = New StackTrace(True).GetFrame(0).GetFileName()
                            Dim LineNumber As Integer = New StackTrace(True).GetFrame(0).GetFileLineNumber()
                            WriteErrorLogFile("XML_TestFunktion", FileName, CStr(LineNumber), Exp.Message)
                        End Try
                    End If
                End If
            Catch Exp As Exception
                Dim FileName As String = New StackTrace(True).GetFrame(0).GetFileName()
                Dim LineNumber As Integer = New StackTrace(True).GetFrame(0).GetFileLineNumber()
                WriteErrorLogFile("XML_TestFunktion", FileName, CStr(LineNumber), Exp.Message)
            End Try
            ' Reached after the inner Catch blocks, so the connection is closed after query
            ' errors. An exception from Open goes straight to the outer Catch.
            MyConnection.Close()
            MyConnection.Dispose()

        Catch Exp As Exception
            Dim FileName As String = New StackTrace(True).GetFrame(0).GetFileName()
            Dim LineNumber As Integer = New StackTrace(True).GetFrame(0).GetFileLineNumber()
            WriteErrorLogFile("XML_TestFunktion", FileName, CStr(LineNumber), Exp.Message)
        End Try
        ' The bar is shown full at the end, however many rows were written.
        ToolStripProgressBar1.Value = DemoLimit
        System.Windows.Forms.Application.DoEvents()
        Return Counter
    End Function

    ''' <summary>
    ''' Adds a list entry with the given text and stores the number in Tag; callers pass a running
    ''' counter or a slot index. Errors are logged, not raised.
    ''' </summary>
    Private Sub AddListviewEntry(ByVal Mandant As Integer, ByVal Filename As String)
        Try
            With ListView1
                Dim ListItem = .Items.Add(Filename)
                ListItem.Tag = Mandant
            End With

        Catch Exp As Exception
            Dim ErrFileName As String = New StackTrace(True).GetFrame(0).GetFileName()
            Dim LineNumber As Integer = New StackTrace(True).GetFrame(0).GetFileLineNumber()
            WriteErrorLogFile("AddListviewEntry", ErrFileName, CStr(LineNumber), Exp.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Button8 either starts a test export or asks it to stop. While the export runs, its text is
    ''' "Stop", and a click then only sets CancelRunning.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim Counter As Integer = 0
        If Button8.Text = "Test" Then
            Dim Result As DialogResult = MetroMessageBox.Show(Me, "Sollen Strukturierte Auftrags-Daten (.xml) im Zielverzeichnis erstellt werden?", PKtName, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If Result = DialogResult.Yes Then
                ' TestSettings must confirm a listed Mandant and a reachable SYRINEX database
                ' before any file is written.
                If TestSettings() Then
                    CancelRunning = False
                    Button8.Text = "Stop"
                    ' DoEvents repaints the button with "Stop" before the long export occupies the
                    ' UI thread.
                    System.Windows.Forms.Application.DoEvents()
                    Using New CHourGlass(Me)
                        ' The column list must be loaded before XML_TestFunktion builds its SELECT
                        ' from it.
                        SpaltenNamen = Get_All_Fields("Auftrag")
                        Counter = XML_TestFunktion()
                    End Using
                    Button8.Text = "Test"
                    System.Windows.Forms.Application.DoEvents()
                    Result = MetroMessageBox.Show(Me, CStr(Counter) & " Test XML-Dateien erzeugt", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Question)
                End If
            End If
        Else
            CancelRunning = True
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    Private Sub ControlValue(ByVal MyOn As Boolean)
        Button8.Enabled = MyOn
    End Sub


    ''' <summary>
    ''' Shows the time left as mm:ss by subtracting the elapsed Minuten and Sekunden from
    ''' MyInterVal. Example: MyInterVal 5, Minuten 2 and Sekunden 0 give "03:00"; with Sekunden 15
    ''' the result is 5-2-1 = 2 and 60-15 = 45, so "02:45". RightStrg keeps the last two characters
    ''' of the zero-padded text, so 3 becomes "003" and then "03".
    ''' </summary>
    Private Sub TimerLabel(ByVal Clean As Boolean)
        Dim MyMinuten As String = "00"
        Dim MySekunden As String = "00"

        If Clean Then
            Label21.Text = MyMinuten & ":" & MySekunden
        Else
            If Sekunden = 0 Then
                MyMinuten = RightStrg("00" & CStr((MyInterVal - Minuten)), 2)
                MySekunden = "00"
                Label21.Text = MyMinuten & ":" & MySekunden
            Else
                ' A remainder of zero or less shows "00" minutes instead of a negative number.
                If MyInterVal - Minuten - 1 <= 0 Then
                    MyMinuten = RightStrg("00" & CStr(0), 2)
                Else
                    MyMinuten = RightStrg("00" & CStr((MyInterVal - Minuten - 1)), 2)
                End If
                MySekunden = RightStrg("00" & CStr((60 - Sekunden)), 2)
                Label21.Text = MyMinuten & ":" & MySekunden
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs a non-empty SQL statement through ExeCuteQuery and adds it to the update log only after
    ''' it succeeds. An empty string returns False without touching the database.
    ''' </summary>
    Private Function Update_SYRINEX_Datenbank(ByVal SQLStrg As String) As Boolean
        Dim bSuccess As Boolean = False

        If SQLStrg <> "" Then
            bSuccess = ExeCuteQuery(SQLStrg)
            If bSuccess Then
                WriteUpdateLogFile(SQLStrg)
            End If
        End If

        Return bSuccess
    End Function

    ''' <summary>
    ''' Processes every Mandant slot in ComboBox2 in turn. For each slot whose Source folder exists,
    ''' it selects the matching orders, derives each order's file name, and hands the file to
    ''' Run_SYRINEX_Datensatz together with the slot's Target folder. Running guards against
    ''' overlapping runs and blocks closing the form. TCount adds up processed files across runs and
    ''' is saved through WriteTCounter outside demo mode.
    ''' </summary>
    Private Sub Verarbeite_SYRINEX_Datenbank()
        Dim MyConnection As OdbcConnection
        Dim MyConnectionStrg As String = Get_MyConnectionStrg()
        Dim MySQLStrg As String = ""
        Dim FileName As String = ""
        Dim bSuccess As Boolean = False
        Dim FileSuccess As Boolean = False
        Dim i As Integer = 0
        Dim TempFolder As String = System.IO.Path.GetTempPath
        Dim ZipFilename As String = ""
        Dim KundenGruppe As Boolean = False
        Dim UpdateStatusStrg As String = ""
        Dim SelektFelder As String = ""
        Dim MyWhereStrg As String = ""
        Dim Quelle As String = ""
        Dim UpdateCounter As Integer = 0
        Dim UpdateCounterTotal As Integer = 0
        Dim DatabaseServerTyp As Integer = 0

        ' Both guards return before Running is set, so a refused call changes nothing.
        If KeineWeiterenDatensaetze() Then Exit Sub
        If Running = True Then Exit Sub
        Running = True
        ControlValue(False)
        ToolStripUpdate.Text = 0

        ' A PKtName subfolder of the system temp path is used, or created if missing. The slots
        ' are processed only when bSuccess ends up True, but the closing steps at the end run
        ' either way.
        If My.Computer.FileSystem.DirectoryExists(AddBackslash(TempFolder, "\") & PKtName) Then
            TempFolder = AddBackslash(TempFolder, "\") & PKtName
            bSuccess = True
        Else
            bSuccess = CreateFolder(AddBackslash(TempFolder, "\") & PKtName)
            If My.Computer.FileSystem.DirectoryExists(AddBackslash(TempFolder, "\") & PKtName) Then
                TempFolder = AddBackslash(TempFolder, "\") & PKtName
                bSuccess = True
            End If
        End If

        If bSuccess Then
            ' Slots run from 0 to Items.Count - 1, matching the "MandantSettings" & i sections
            ' that Save_Mandant writes under the combo index.
            For i = 0 To ComboBox2.Items.Count - 1
                Button3.Select()
                If CancelRunning = True Then Exit For
                Quelle = Get_InI("MandantSettings" & i, "Source", "", "")
                Dim MandantID As String = Get_InI("MandantSettings" & i, "MandantID", "", "")
                ' Runs for each slot before that slot's MANDANT values are read with
                ' Get_SYRINEX_InI.
                Write_SYRINEX_Setting_To_INI(MandantID, ComboDatabaseTyp.SelectedIndex)
                If My.Computer.FileSystem.DirectoryExists(Quelle) Then
                    If KeineWeiterenDatensaetze() Then Exit For

                    Dim EMail_Filname As String = Get_SYRINEX_InI("MANDANT", "EMAILFILENAME", "")
                    ' Read as text, as in Verarbeite_SYRINEX_EinzelDatei: a value that is no number fails
                    ' at CInt below, inside the Try, and only skips this Mandant.
                    Dim Versand_MWST As String = Get_SYRINEX_InI("MANDANT", "Versand_MWST", "0")
                    Dim QuelleOrdner As String = Get_InI("MandantSettings" & i, "Source", "", "")
                    Dim Ziel As String = Get_InI("MandantSettings" & i, "Target", "", "")
                    Dim UpDateStatus As Boolean = IsUpdateMode(i)
                    ' Processing needs either a file name pattern or a numeric Versand_MWST, plus
                    ' a Target path; the Source folder was already checked above.
                    If (EMail_Filname <> "" Or IsNumeric(Versand_MWST)) And Ziel <> "" Then
                        Try
                            DatabaseServerTyp = Get_ServerTyp()

                            MyWhereStrg = Get_WhereStrg(CStr(i), MandantID, "", DatabaseServerTyp)
                            ' Demo mode caps the rows at DemoLimit, through TOP for MSSQL and
                            ' LIMIT for the other type. Every variant returns the highest Auftrag
                            ' numbers first.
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

                            ' A new connection is opened for each slot and closed after its rows.
                            ' If Open throws, the outer Catch logs it and the loop moves on to the
                            ' next slot.
                            MyConnection = New OdbcConnection(MyConnectionStrg)
                            MyConnection.Open()
                            Try
                                Dim MyCommand As OdbcCommand = New OdbcCommand(MySQLStrg, MyConnection)
                                Dim MyReader As OdbcDataReader
                                MyReader = MyCommand.ExecuteReader()
                                While MyReader.Read()
                                    ' The file name comes from the EMail_Filname pattern and the
                                    ' current row, and the file is looked for in the slot's Source
                                    ' folder.
                                    FileName = Generate_FileName(EMail_Filname, MyReader)
                                    Dim SourceFileName As String = AddBackslash(QuelleOrdner, "\") & FileName
                                    Button3.Select()
                                    UpdateStatusStrg = ""
                                    ' The check runs before each row is processed, so a stop
                                    ' request lets at most the row in progress finish.
                                    If CancelRunning = True Then Exit While
                                    UpdateStatusStrg = Run_SYRINEX_Datensatz(i, MyReader("Auftrag").ToString, SourceFileName, CInt(Versand_MWST), Ziel, UpDateStatus)
                                    AddListviewEntry(i, FileName & " für Auftrag Nr: " & MyReader("Auftrag").ToString & " " & UpdateStatusStrg)
                                    ' Only the exact status "DATEI verarbeitet" counts as
                                    ' processed; any other status is listed but not counted.
                                    ' ToolStripGesamt shows the running TCount only outside demo
                                    ' mode.
                                    If UpdateStatusStrg = "DATEI verarbeitet" Then
                                        TCount += 1
                                        UpdateCounter += 1
                                        ToolStripUpdate.Text = UpdateCounter
                                        If DemoMode = False Then
                                            ToolStripGesamt.Text = TCount
                                        End If
                                    End If
                                    ' KeineWeiterenDatensaetze is checked after every row and
                                    ' before each slot, so the run stops as soon as it returns
                                    ' True.
                                    If KeineWeiterenDatensaetze() Then Exit While
                                    ProgressBarValue()
                                End While
                                ' always call Close when done reading.
                                MyReader.Close()
                                MyCommand.Dispose()
                            Catch Exp As Exception
                                Dim _FileName As String = New StackTrace(True).GetFrame(0).GetFileName()
                                Dim LineNumber As Integer = New StackTrace(True).GetFrame(0).GetFileLineNumber()
                                WriteErrorLogFile("Verarbeite_SYRINEX_Datenbank", _FileName, CStr(LineNumber), Exp.Message)
                            End Try
                            MyConnection.Close()
                            MyConnection.Dispose()
                        Catch Exp As Exception
                            Dim _FileName As String = New StackTrace(True).GetFrame(0).GetFileName()
                            Dim LineNumber As Integer = New StackTrace(True).GetFrame(0).GetFileLineNumber()
                            WriteErrorLogFile("Verarbeite_SYRINEX_Datenbank", _FileName, CStr(LineNumber), Exp.Message)
                        End Try
                    End If
                End If
            Next i
        End If
        ' These closing steps also run after Exit For or a cancel: they save TCount outside demo
        ' mode, re-enable Button8, reset the bar, and clear Running so the next run can start.
        If DemoMode = False Then
            WriteTCounter(TCount)
        End If
        ControlValue(True)
        ToolStripProgressBar1.Value = ToolStripProgressBar1.Minimum
        Running = False
    End Sub

    ''' <summary>
    ''' Processes one file, where Mandant is the slot index as text and FileName the full path. The
    ''' base file name, with the AuftragArten text removed, narrows the query to the newest matching
    ''' order, which is passed to Run_SYRINEX_Datensatz. It returns that status, an error text when
    ''' no row matches, or an empty string when a check fails before the query.
    ''' </summary>
    Private Function Verarbeite_SYRINEX_EinzelDatei(ByVal Mandant As String, ByVal FileName As String) As String

        Dim bSuccess As Boolean = False
        Dim i As Integer = 0
        Dim TempFolder As String = System.IO.Path.GetTempPath
        Dim ZipFilename As String = ""
        Dim Quelle As String = ""
        Dim Ziel As String = ""
        Dim MyConnection As OdbcConnection
        Dim MyConnectionStrg As String = Get_MyConnectionStrg()
        Dim MySQLStrg As String = ""
        Dim MyWhereStrg As String = ""
        Dim MyMandant As String = ""
        Dim DatabaseServerTyp As Integer = 0

        Verarbeite_SYRINEX_EinzelDatei = ""
        ' Running is set here without the guard used in Verarbeite_SYRINEX_Datenbank, and it is
        ' cleared again on the way out.
        Running = True
        ToolStripProgressBar1.Minimum = 0
        ToolStripProgressBar1.Maximum = DemoLimit
        ToolStripProgressBar1.Value = ToolStripProgressBar1.Minimum

        ' A non-numeric Mandant returns the empty string without any lookup.
        If IsNumeric(Mandant) Then

            Ziel = Get_InI("MandantSettings" & Mandant, "Target", "", "")
            Dim MandantID As String = Get_InI("MandantSettings" & Mandant, "MandantID", "", "")
            Dim EMail_Filname As String = Get_SYRINEX_InI("MANDANT", "EMAILFILENAME", "")
            Dim Versand_MWST As String = Get_SYRINEX_InI("MANDANT", "Versand_MWST", "0")
            Dim UpDateStatus As Boolean = IsUpdateMode(Mandant)
            If (EMail_Filname <> "" Or IsNumeric(Versand_MWST)) And Ziel <> "" Then
                ' The file must exist and the slot's MandantID must be numeric before any query
                ' runs.
                If System.IO.File.Exists(FileName) And IsNumeric(MandantID) And Ziel <> "" Then
                    If My.Computer.FileSystem.DirectoryExists(Ziel) Then
                        Quelle = System.IO.Path.GetFileNameWithoutExtension(FileName)
                        Dim Extension As String = System.IO.Path.GetExtension(FileName)
                        Dim AuftragArten As String = SYRINEX_Get_AutragArten(BelegArten)
                        ' Binary comparison makes the removal case-sensitive, and every occurrence
                        ' is removed. Example: with AuftragArten "RE", the base name "RE1234"
                        ' leaves "1234", which Get_WhereStrg receives as MyBelegArten.
                        Dim MyBelegArten As String = Replace(Quelle, AuftragArten, "", 1, , CompareMethod.Binary)
                        DatabaseServerTyp = Get_ServerTyp()

                        MyWhereStrg = Get_WhereStrg(Mandant, MandantID, MyBelegArten, DatabaseServerTyp)
                        ' Only one row is fetched, the one with the highest Auftrag number, so the
                        ' loop below runs at most once.
                        If DatabaseServerTyp = 0 Then
                            MySQLStrg = "SELECT TOP 1 " & SpaltenNamen & " FROM [Auftrag] where (" & MyWhereStrg & ") ORDER BY [Auftrag] DESC"
                        Else
                            MySQLStrg = "SELECT " & SpaltenNamen & " FROM `Auftrag` where (" & MyWhereStrg & ") ORDER BY `Auftrag` DESC Limit 0,1"
                        End If

                        MyConnection = New OdbcConnection(MyConnectionStrg)
                        Try
                            ' An unreachable database is logged below like any other failure.
                            MyConnection.Open()
                            Try
                                Dim MyCommand As OdbcCommand = New OdbcCommand(MySQLStrg, MyConnection)
                                Dim MyReader As OdbcDataReader
                                MyReader = MyCommand.ExecuteReader()
                                ' With no matching row the result becomes an error text. A cancel
                                ' before the first row leaves the result empty.
                                If MyReader.HasRows Then
                                    While MyReader.Read()
                                        Button3.Select()
                                        If CancelRunning = True Then Exit While
                                        ' A non-numeric Versand_MWST throws at CInt; the inner
                                        ' Catch logs it and the result stays empty.
                                        Verarbeite_SYRINEX_EinzelDatei = Run_SYRINEX_Datensatz(CInt(Mandant), MyReader("Auftrag").ToString, FileName, CInt(Versand_MWST), Ziel, UpDateStatus)
                                        If KeineWeiterenDatensaetze() Then Exit While
                                        ProgressBarValue()
                                    End While
                                Else
                                    Verarbeite_SYRINEX_EinzelDatei = "ERROR: Kein passender Datensatz zur Datei gefunden"
                                End If
                                ' always call Close when done reading.
                                MyReader.Close()
                                MyCommand.Dispose()
                            Catch Exp As Exception
                                Dim _FileName As String = New StackTrace(True).GetFrame(0).GetFileName()
                                Dim LineNumber As Integer = New StackTrace(True).GetFrame(0).GetFileLineNumber()
                                WriteErrorLogFile("Verarbeite_SYRINEX_EinzelDatei", _FileName, CStr(LineNumber), Exp.Message)
                            End Try
                            System.Windows.Forms.Application.DoEvents()
                        Catch Exp As Exception
                            Dim _FileName As String = New StackTrace(True).GetFrame(0).GetFileName()
                            Dim LineNumber As Integer = New StackTrace(True).GetFrame(0).GetFileLineNumber()
                            WriteErrorLogFile("Verarbeite_SYRINEX_EinzelDatei", _FileName, CStr(LineNumber), Exp.Message)
                        End Try
                        ' Close runs after both Try blocks, so the connection is released even
                        ' when Open or the query failed.
                        MyConnection.Close()
                        MyConnection.Dispose()
                    End If
                End If
            End If
        End If
        Running = False
    End Function

End Class
