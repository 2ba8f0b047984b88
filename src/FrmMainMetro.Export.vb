' Each listed PDF is packed into a zip together with two XML files built from its order row in an
' ODBC database, and the source PDF is then kept, deleted, copied or moved according to per-client
' INI settings. Button3_Click and Timer1_Tick both enter through StartSyncing. StartSyncing either
' calls Verarbeite_SYRINEX_Datenbank or scans each client's Source folder with Search_Rekursiv
' into ListView1, and then Verarbeite_ListView works through the list. The form-level flags
' Running and CancelRunning, the running total TCount and the timer fields Minuten, Sekunden and
' TimerStartet are shared by all of these. The status text "DATEI verarbeitet" returned by
' Run_SYRINEX_Datensatz is the same text that Verarbeite_ListView treats as success.
Imports System.IO
Imports System.Data.Odbc
Imports MetroFramework
Partial Public Class FrmMainMetro
    Inherits MetroFramework.Forms.MetroForm

    ''' <summary>
    ''' Returns the status of the last order row handled, or "" when no row matches or an exception
    ''' was only logged. The zip name depends on FileName alone, so a second matching row in the
    ''' loop finds the zip already present, and the result becomes the "bereits erstellt" message.
    ''' </summary>
    Public Function Run_SYRINEX_Datensatz(Mandant As Integer, AuftragsID As String, FileName As String, Versand_MWST As Integer, TargetPath As String, UpdateAuftrag As Boolean) As String
        Dim TempPath As String = System.IO.Path.GetTempPath 'Windows Temp Folder
        Dim MyReturn As String = ""
        Dim VorgangsDatum As String
        Dim OK As Boolean
        Dim S1 As Boolean
        Dim S2 As Boolean
        Dim S3 As Boolean

        Dim ConnetionString As String = Get_MyConnectionStrg()
        Dim mysql As String = ""
        Dim dbTyp As Integer = 0
        ' The prefix is prepended to every temp file name, so in demo mode the document XML is
        ' written as "Demo_document.xml".
        If DemoMode Then
            FileDemoAppendText = "Demo_"
        Else
            FileDemoAppendText = ""
        End If

        Dim Datev As Integer
        ' The value "0" selects the ReceivableLedger pair of XML builders below, and any other
        ' value selects the Invoice pair.
        If Get_InI("Settings", "Datev-Variante", "0", "") = "0" Then
            Datev = 0 'Mail
        Else
            Datev = 1 'EDI
        End If

        If File_Exist(FileName) Then
            Try
                Dim MyConnection As New OdbcConnection(ConnetionString)
                MyConnection.Open()

                Try
                    dbTyp = Get_ServerTyp()
                    ' Val reduces the id to a number before it is joined into the SQL, so "12abc"
                    ' queries 12 and text without leading digits queries 0. dbTyp 0 gets bracket
                    ' quoting and every other server type gets backticks.
                    If dbTyp = 0 Then
                        mysql = "SELECT * FROM [Auftrag]  where ([Auftrag] IN (" & Val(AuftragsID) & "))"
                    Else
                        mysql = "SELECT * FROM `auftrag` where (`auftrag` IN (" & Val(AuftragsID) & "))"
                    End If
                    Dim ausgabecmd As New OdbcCommand(mysql, MyConnection)

                    Dim dr As OdbcDataReader = ausgabecmd.ExecuteReader()
                    Do While dr.Read()
                        ' For FileName "C:\In\R-100.pdf" the names are xFilename "R-100" and
                        ' xExtension ".pdf", and the archive is R-100.zip inside TargetPath.
                        Dim xFilename As String = System.IO.Path.GetFileNameWithoutExtension(FileName)
                        Dim ZipFile As String = AddBackslash(TargetPath, "\") & xFilename & ".zip"
                        Dim xExtension As String = System.IO.Path.GetExtension(FileName)

                        ' An existing zip skips all work for this row, so a file that was already
                        ' exported is never rebuilt or filed again.
                        If Not System.IO.File.Exists(ZipFile) Then
                            ' The date falls back from Vorgangsdatum to Buchdatum to the PDF's
                            ' last write time. Only its year and month survive the "yyyy-MM"
                            ' formatting that is passed to the document XML.
                            If IsDate(dr.Item("Vorgangsdatum")) Then
                                VorgangsDatum = CStr(dr.Item("Vorgangsdatum"))
                            ElseIf IsDate(dr.Item("Buchdatum")) Then
                                VorgangsDatum = CStr(dr.Item("Buchdatum"))
                            Else
                                VorgangsDatum = CStr(FileDateTime(FileName))
                            End If

                            VorgangsDatum = FormatiereDatum(VorgangsDatum, "yyyy-MM")
                            ' All three working files sit in the temp folder under fixed names
                            ' derived from FileName. They are deleted only on the branch where the
                            ' zip exists.
                            Dim InhaltFile As String = AddBackslash(TempPath, "\") & FileDemoAppendText & System.IO.Path.GetFileName(FileName) 'FileName
                            Dim XMLFiledocument As String = AddBackslash(TempPath, "\") & FileDemoAppendText & "document.xml"
                            Dim XMLFile As String = AddBackslash(TempPath, "\") & FileDemoAppendText & xFilename & ".xml"

                            ' S2 and S3 hold whether each XML builder reported success, and S1
                            ' holds whether the PDF was copied into the temp folder.
                            If Datev = 0 Then
                                S2 = Create_ReceivableLedger_XML(XMLFile, dr.Item("Auftrag").ToString, Versand_MWST)
                                S3 = Create_ReceivableLedger_Document_XML(VorgangsDatum, XMLFiledocument, xFilename, xExtension, Mandant)
                            Else
                                S2 = Create_Invoice_XML(XMLFile, dr.Item("Auftrag").ToString, Versand_MWST)
                                S3 = Create_Invoice_Dokument_XML(VorgangsDatum, XMLFiledocument, xFilename, xExtension, Mandant)
                            End If
                            S1 = MyFileCopy(FileName, InhaltFile)

                            ' Any failed step skips zipping and filing and returns the temp-files
                            ' error, leaving the source PDF untouched.
                            If S2 And S3 And S1 Then
                                Try
                                    ' Files are added with an empty archive folder, so all entries
                                    ' sit at the root of the zip. A zip error is only logged, and
                                    ' the File.Exists check after the Using block decides the
                                    ' outcome.
                                    Using zip As Ionic.Zip.ZipFile = New Ionic.Zip.ZipFile()
                                        zip.CompressionLevel = Ionic.Zlib.CompressionLevel.BestCompression
                                        If File.Exists(InhaltFile) Then zip.AddFile(InhaltFile, "")
                                        If File.Exists(XMLFiledocument) Then zip.AddFile(XMLFiledocument, "")
                                        If File.Exists(XMLFile) Then zip.AddFile(XMLFile, "")

                                        zip.Save(ZipFile)
                                    End Using
                                Catch ex As Exception
                                    ' Frame 0 of a new StackTrace is this method at the point the
                                    ' trace is taken, so the logged line is inside this handler
                                    ' rather than where ex was thrown.
                                    Dim st As New StackTrace(True)
                                    Dim sf As StackFrame = st.GetFrame(0)
                                    Dim ErrFileName As String = sf.GetFileName
                                    Dim Line As Integer = sf.GetFileLineNumber
                                    WriteErrorLogFile("Run_SYRINEX_Datensatz", ErrFileName, Line, ex.Message)
                                End Try
                                If File.Exists(ZipFile) Then
                                    ' Settings are read from the section "MandantSettings" plus
                                    ' the client number, e.g. "MandantSettings2" for client 2. A
                                    ' non-numeric Ablage makes CInt throw into the outer handler
                                    ' after the zip was already written.
                                    Dim Ablage As Integer = CInt(Get_InI("MandantSettings" & Mandant, "Ablage", "0", ""))
                                    Dim AblageOrdner As String = Get_InI("MandantSettings" & Mandant, "AblageOrdner", "", "")
                                    ' Case 0 leaves the PDF where it is, and any Ablage value
                                    ' outside 0 to 3 also falls through without touching it.
                                    Select Case Ablage
                                        Case 0

                                        Case 1 'Löschen
                                            OK = File_Delete(FileName)

                                        Case 2
                                            'Kopieren in Fremden Order
                                            If My.Computer.FileSystem.DirectoryExists(AblageOrdner) Then
                                                ' An existing file of the same name in AblageOrdner
                                                ' is never overwritten, and a missing folder skips
                                                ' the copy without any message.
                                                If Not File.Exists(AddBackslash(AblageOrdner, "\") & ExtractFileName(FileName)) Then
                                                    S1 = MyFileCopy(FileName, AddBackslash(AblageOrdner, "\") & ExtractFileName(FileName))
                                                End If
                                            End If

                                        Case 3
                                            'Verschieben in Fremden Order und Löschen
                                            ' The PDF is deleted only once it was copied into
                                            ' AblageOrdner, so a missing folder, a file of the same
                                            ' name there or a failed copy leaves it in place.
                                            S1 = False
                                            If My.Computer.FileSystem.DirectoryExists(AblageOrdner) AndAlso Not File.Exists(AddBackslash(AblageOrdner, "\") & ExtractFileName(FileName)) Then
                                                S1 = MyFileCopy(FileName, AddBackslash(AblageOrdner, "\") & ExtractFileName(FileName))
                                            End If
                                            If S1 Then OK = File_Delete(FileName)
                                    End Select
                                    ' The order is marked with Fibu_Forderung = 1 using the
                                    ' Auftrag value read from this row, again passed through Val
                                    ' so only a number reaches the SQL.
                                    If UpdateAuftrag = True Then
                                        'Feld [Fibu_Forderung] in der Auftragstabelle setzen
                                        If dbTyp = 0 Then
                                            OK = Update_SYRINEX_Datenbank("UPDATE [Auftrag] Set [Fibu_Forderung] = 1 WHERE ([Auftrag] In (" & CStr(Val(dr.Item("Auftrag"))) & "));")
                                        Else
                                            OK = Update_SYRINEX_Datenbank("UPDATE `Auftrag` Set `Fibu_Forderung` = 1 WHERE (`Auftrag` In (" & CStr(Val(dr.Item("Auftrag"))) & "));")
                                        End If
                                    End If
                                    '------------------------------------------------
                                    If File.Exists(InhaltFile) Then OK = File_Delete(InhaltFile)
                                    ' Cleanup runs after filing and the database update, so the
                                    ' temp copies remain if either of those throws.
                                    If File.Exists(XMLFiledocument) Then OK = File_Delete(XMLFiledocument)
                                    If File.Exists(XMLFile) Then OK = File_Delete(XMLFile)
                                    ' This exact text is what Verarbeite_ListView matches to
                                    ' remove the entry and count it.
                                    MyReturn = "DATEI verarbeitet"
                                Else
                                    MyReturn = "Error: ZipFile konnte nicht erstellt werden"
                                End If
                            Else
                                MyReturn = "ERROR: Temporäre Dateien können nicht erstellt werden"
                            End If
                        Else
                            MyReturn = "ERROR: ZipFile bereits erstellt"
                        End If
                    Loop
                    dr.Close()
                    ausgabecmd.Dispose()
                Catch ex As Exception
                    Dim st As New StackTrace(True)
                    Dim sf As StackFrame = st.GetFrame(0)
                    Dim xFileName As String = sf.GetFileName
                    Dim Line As Integer = sf.GetFileLineNumber
                    WriteErrorLogFile("Run_SYRINEX_Datensatz", xFileName, Line, ex.Message)
                End Try
                ' The connection is closed after the inner handler, so a failed query or row still
                ' reaches Close and Dispose. An exception from Open itself goes to the outer
                ' handler, which skips these two lines.
                MyConnection.Close()
                MyConnection.Dispose()

            Catch ex As Exception
                Dim st As New StackTrace(True)
                Dim sf As StackFrame = st.GetFrame(0)
                Dim xFileName As String = sf.GetFileName
                Dim Line As Integer = sf.GetFileLineNumber
                WriteErrorLogFile("Run_SYRINEX_Datensatz", xFileName, Line, ex.Message)
            End Try

        Else
            ' A missing input file is reported before any database access is attempted.
            MyReturn = "ERROR: passende PDF nicht gefunden"
        End If

        Return MyReturn
    End Function

    ''' <summary>
    ''' On Error GoTo turns any failure of FileCopy into False, so callers only see success or
    ''' failure and never an exception.
    ''' </summary>
    Private Function MyFileCopy(Source As String, Target As String) As Boolean
        On Error GoTo ErrorHandler
        FileCopy(Source, Target)
        MyFileCopy = True
        Exit Function
ErrorHandler:
        MyFileCopy = False
    End Function

    ''' <summary>
    ''' Both guards exit silently, before the button text changes, so a call while a run is active
    ''' or with no further records leaves the UI unchanged.
    ''' </summary>
    Private Sub StartSyncing(BeQuiet As Boolean)
        Dim Mandant As Integer = 0
        Dim Source As String = ""
        Dim MandantID As String = ""

        If KeineWeiterenDatensaetze() Then Exit Sub 'Keine weitere AuftragsIds vorhanden
        If Running Then Exit Sub 'wird doch schon ausgeführt

        Button3.Text = "Stop"
        ListView1.Items.Clear()
        Dim Variante As String = Get_InI("Settings", "Variante", "0", "")
        Dim ServerTyp As Integer = Get_ServerTyp() '0==AccessDB; 
        ' SpaltenNamen is refreshed with the Auftrag columns before either processing path starts.
        SpaltenNamen = Get_All_Fields("Auftrag")

        ' Variante "0" goes through the database-driven path with a fixed 0 to 100 progress range.
        ' Every other value collects PDFs from the client folders first.
        If Variante = "0" Then
            ToolStripProgressBar1.Minimum = 0
            ToolStripProgressBar1.Maximum = 100
            ToolStripProgressBar1.Value = ToolStripProgressBar1.Minimum
            Verarbeite_SYRINEX_Datenbank()

        Else
            ' Clients are numbered by position in ComboBox2, so the INI section for the third
            ' entry is "MandantSettings2". CancelRunning, set by the Stop button, ends the folder
            ' scan before the next client.
            For Mandant = 0 To ComboBox2.Items.Count - 1 'Mandant ist die Beziechnung der Prämilistennummer!
                Call Button3.Select() 'Refrech
                If CancelRunning Then
                    Exit For 'Abbruch
                End If
                Source = Get_InI("MandantSettings" & Mandant, "Source", "", "")
                ' An empty or non-existent Source folder skips that client without any message.
                If Source <> "" Then
                    If My.Computer.FileSystem.DirectoryExists(Source) Then
                        Dim directory = New DirectoryInfo(Source)
                        Call Search_Rekursiv(Mandant, directory)
                    End If
                End If
            Next

            ToolStripProgressBar1.Minimum = 0
            ToolStripProgressBar1.Maximum = 1
            ' The maximum stays at least 1 so the range is valid with an empty list. Five entries
            ' give a range of 0 to 5, one step per processed file.
            If ListView1.Items.Count > 0 Then ToolStripProgressBar1.Maximum = ListView1.Items.Count
            ToolStripProgressBar1.Value = ToolStripProgressBar1.Minimum
            TCount = Verarbeite_ListView(BeQuiet)
            ' In demo mode the total is neither persisted nor shown, although it still accumulates
            ' in TCount.
            If DemoMode = False Then WriteTCounter(TCount)
            If DemoMode = False Then ToolStripGesamt.Text = CStr(TCount)
        End If
        Button3.Text = "Start"
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The walk is depth-first: all files of oDir are handled first, then each subfolder
    ''' recursively. A cancel only ends the file loop of the current folder, so the remaining
    ''' folders are still walked but add nothing.
    ''' </summary>
    Private Sub Search_Rekursiv(Mandant As Integer, ByVal oDir As DirectoryInfo)
        Dim FileEndung As String = ""
        Dim MyItem As String = ""
        For Each oFile As FileInfo In oDir.GetFiles
            Call Button3.Select() 'Refrech
            If CancelRunning Then
                Exit For 'Abbruch
            End If
            With oFile
                MyItem = .DirectoryName & "\" & .Name
                FileEndung = Get_FileExstension(MyItem)
                ' UCase makes the match case-insensitive, so "a.Pdf" is listed while files with
                ' any other extension are ignored.
                Select Case UCase(FileEndung)
                    Case ".PDF" 'SYRINEX-PDF

                        ' The list lookup keeps a path from being listed twice for the same client
                        ' across repeated scans.
                        If FindSearchPathListview(ListView1, MyItem, CStr(Mandant)) = False Then AddListviewEntry(Mandant, .DirectoryName & "\" & .Name)


                End Select
                Application.DoEvents()
            End With
        Next

        For Each oSubDir As DirectoryInfo In oDir.GetDirectories
            Search_Rekursiv(Mandant, oSubDir)
        Next

    End Sub

    ''' <summary>
    ''' Returns TCount, the running total kept across runs, not just this run's count. Running is
    ''' set here and cleared at the end so StartSyncing and this method refuse to start twice.
    ''' </summary>
    Private Function Verarbeite_ListView(BeQuiet As Boolean) As Long
        Dim Name As String
        Dim Mandant As String
        Dim MandantID As String
        Dim TempMandantID As String = ""
        Dim MyReturn As String
        Dim TargetPath As String
        Dim MyPfadOK As Boolean
        Dim MyCounterr As Integer = 0 'Zähler in toolstrip
        Dim Temp As String = System.IO.Path.GetTempPath 'Windows Temp Folder

        If KeineWeiterenDatensaetze() Then Return TCount 'Keine weitere AuftragsIds vorhanden
        If Running Then Return TCount  'wird doch schon ausgeführt
        Running = True
        ControlValue(False)
        ToolStripUpdate.Text = CStr(MyCounterr)

        ' Work only starts if a subfolder named PKtName exists in the temp folder or can be
        ' created. Otherwise the list is left unprocessed but the controls are still re-enabled.
        If My.Computer.FileSystem.DirectoryExists(AddBackslash(Temp, "\") & PKtName) Then
            Temp = AddBackslash(Temp, "\") & PKtName
            MyPfadOK = True
        Else
            MyPfadOK = CreateFolder(AddBackslash(Temp, "\") & PKtName)
            If My.Computer.FileSystem.DirectoryExists(AddBackslash(Temp, "\") & PKtName) Then
                Temp = AddBackslash(Temp, "\") & PKtName
                MyPfadOK = True
            End If
        End If

        If MyPfadOK Then

            Try
                Dim ConnetionString As String = Get_MyConnectionStrg()
                Dim MyConnection As New OdbcConnection(ConnetionString)
                MyConnection.Open()

                Try
                    If ListView1.Items.Count > 0 Then

                        ' The loop walks a copy: processed items are removed from the list below,
                        ' and Mono's item enumerator would then skip the item after each one.
                        For Each itm In ListView1.Items.Cast(Of ListViewItem).ToArray()
                            Name = itm.Text
                            Mandant = itm.tag
                            Call ProgressBarValue() 'Refrech ProgressBar
                            Call Application.DoEvents()
                            ' The entry text is the PDF path and the tag holds the client number.
                            ' A missing file or non-numeric tag leaves the entry in the list
                            ' unchanged.
                            If File_Exist(Name) And IsNumeric(Mandant) = True Then
                                If KeineWeiterenDatensaetze() Then Continue For 'Keine weitere AuftragsIds vorhanden
                                If Name <> "" Then
                                    If Check_Mandant(Mandant, BeQuiet) Then
                                        MandantID = Get_InI("MandantSettings" & Mandant, "MandantID", "", "")
                                        ' Client settings are rewritten only when the client
                                        ' changes from the previous entry, so entries for clients
                                        ' A, A, B cause two writes.
                                        If MandantID <> TempMandantID Then
                                            Write_SYRINEX_Setting_To_INI(MandantID, ComboDatabaseTyp.SelectedIndex)
                                            TempMandantID = MandantID
                                        End If
                                        MyReturn = Verarbeite_SYRINEX_EinzelDatei(Mandant, Name)

                                        ' On success the entry is removed and both counters grow.
                                        ' Any other non-empty status is appended to the entry
                                        ' text, e.g. "C:\In\R-100.pdf -- ERROR: ZipFile bereits
                                        ' erstellt", and the entry stays for the user to see.
                                        Select Case MyReturn
                                            Case "DATEI verarbeitet"
                                                ListView1.Items.Remove(itm)
                                                MyCounterr = MyCounterr + 1 'Nur für Abcentzählung neben prozentbalken
                                                TCount = TCount + 1 'Gesamtzähler
                                                ToolStripUpdate.Text = CStr(MyCounterr)
                                                If DemoMode = False Then ToolStripGesamt.Text = CStr(TCount)

                                            Case Else
                                                If MyReturn <> "" Then
                                                    itm.text = itm.text & " -- " & MyReturn
                                                End If
                                        End Select
                                    End If
                                    Call Application.DoEvents()
                                End If
                            End If
                        Next
                    End If
                Catch ex As Exception
                    Dim st As New StackTrace(True)
                    Dim sf As StackFrame = st.GetFrame(0)
                    Dim FileName As String = sf.GetFileName
                    Dim Line As Integer = sf.GetFileLineNumber
                    WriteErrorLogFile("Verarbeite_ListView", FileName, Line, ex.Message)
                End Try
                MyConnection.Close()
                MyConnection.Dispose()

            Catch ex As Exception
                Dim st As New StackTrace(True)
                Dim sf As StackFrame = st.GetFrame(0)
                Dim FileName As String = sf.GetFileName
                Dim Line As Integer = sf.GetFileLineNumber
                WriteErrorLogFile("Verarbeite_ListView", FileName, Line, ex.Message)
            End Try

        End If

        ' Controls are re-enabled and the progress bar reset on every path, including after logged
        ' exceptions.
        ControlValue(True)
        ToolStripProgressBar1.Value = ToolStripProgressBar1.Minimum

        Verarbeite_ListView = TCount
        Running = False
    End Function

    ''' <summary>
    ''' Switching on resets the minute and second counters and ticks once per second with the manual
    ''' controls disabled. Switching off re-enables Button3 only while KeineWeiterenDatensaetze
    ''' reports further records.
    ''' </summary>
    Private Sub StartmyTimer(MyOn As Boolean)
        If MyOn Then
            MetroToggle3.Checked = True
            ControlValue(False)
            IconSearchDatabaseServer.Enabled = False
            Button3.Enabled = False
            Minuten = 0
            Sekunden = 0
            Timer1.Interval = 1000
            TimerLabel(False)
            Timer1.Start()
            TimerStartet = True
            Label20.Visible = True
            Label21.Visible = True
        Else
            If KeineWeiterenDatensaetze() Then
                Button3.Enabled = False
            Else
                Button3.Enabled = True
            End If
            ControlValue(True)
            MetroToggle3.Checked = False
            Label21.Text = "00:00"
            Timer1.Stop()
            TimerStartet = False
            Label20.Visible = False
            Label21.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Seconds roll over into minutes. With MyInterVal 5 the sync starts on the 300th tick, and
    ''' with MyInterVal 0 or less it starts on the first tick.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Sekunden = Sekunden + 1
        If Not Sekunden < 60 Then
            Minuten = Minuten + 1
            Sekunden = 0
        End If
        If Not Minuten < MyInterVal Then
            TimerLabel(True)
            Minuten = 0
            Sekunden = 0
            CancelRunning = False
            ControlValue(False)
            Button3.Text = "Stop"
            ' The timer is stopped during the synchronous StartSyncing so no tick can fire during
            ' the run. It is restarted only if TimerStartet is still True afterwards.
            Timer1.Stop()
            CancelRunning = False
            Call StartSyncing(True)
            If TimerStartet Then Call StartmyTimer(True)
            ControlValue(True)
            Button3.Text = "Start"
        Else
            TimerLabel(False)
        End If
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs)

    End Sub


    ''' <summary>
    ''' The button's text is its state: "Start" begins a run after the checks, and anything else
    ''' requests a cancel.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click


        If Button3.Text = "Start" Then
            ' A run needs a non-empty MultiBelegArten, a Yes on the confirmation and passing
            ' TestSettings. Failing any of these does nothing further.
            If Len(MultiBelegArten) > 0 Then
                If MetroFramework.MetroMessageBox.Show(Me, "Soll die Syncronisation beginnen?", PKtName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    If TestSettings() Then
                        Using New CHourGlass(Me)

                            Button3.Text = "Stop"
                            CancelRunning = False
                            ' The run is synchronous inside the hourglass scope. Stop clicks are
                            ' only seen because the scanning and processing loops call
                            ' Application.DoEvents.
                            StartSyncing(False)
                            Button3.Text = "Start"
                            If KeineWeiterenDatensaetze() Then
                                Button3.Enabled = False
                            End If
                        End Using

                    End If
                End If
            End If
        Else
            ' Setting CancelRunning only stops the loops at their next check, so files already
            ' being processed finish first.
            CancelRunning = True
            Button3.Text = "Start"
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
            ' The suggested backup name is today's date in yyyy_MM_dd form, with the .atd filter
            ' applied by the dialog.
            SaveFileDialog1.FileName = Today.ToString("yyyy_MM_dd")
            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                fDialog = SaveFileDialog1.FileName
                If fDialog <> "" Then
                    ' Both names are compared as full paths (Mono's dialog writes the separator as
                    ' "/"), so the loaded INI can't be chosen as the backup target.
                    If Path.GetFullPath(fDialog) = Path.GetFullPath(IniFileName) Then
                        MetroFramework.MetroMessageBox.Show(Me, "Geladene Einstellungen können nicht überschrieben werden", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        ' An existing target is deleted first. If that deletion fails, no backup
                        ' is written and the user is told.
                        If File.Exists(fDialog) Then
                            failsave = File_Delete(fDialog) 'Datei löschen
                        Else
                            failsave = True
                        End If
                        If failsave Then
                            INI.Pfad = IniFileName
                            INI.BackupAnlegen(fDialog, False)
                        Else
                            MetroFramework.MetroMessageBox.Show(Me, "Datei kann nicht überschrieben werden", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Dim st As New StackTrace(True)
            Dim sf As StackFrame = st.GetFrame(0)
            Dim filename As String = sf.GetFileName
            Dim Line As Integer = sf.GetFileLineNumber()
            WriteErrorLogFile("SichernToolStripMenuItem_Click", filename, Line, ex.Message)
        End Try
    End Sub

End Class
