' Shared data helpers read order, client, article, tax and payment rows over ODBC and return them
' as strings, string arrays or UI list entries, and also build PDF file names, placeholder lists
' and SQL filter fragments. Every query method picks one of two SQL dialects: server type 0 uses
' square-bracket names and TOP, and any other value uses backtick names and LIMIT, which is
' MySQL-style syntax. Each call opens its own OdbcConnection from Get_MyConnectionStrg or a string
' the caller passes, and closes it before returning. Failures are written through
' WriteErrorLogFile instead of being thrown, so callers get the default value (empty text, Nothing
' slots or zeros) and must treat that as "not found". Client-specific switches come from INI
' sections named "MandantSettings" followed by the client number, read through Get_InI.
Imports System.Data.SqlClient
Imports MetroFramework
Imports System.Text
Imports System.IO
Imports System.Data.Odbc
Imports MetroFramework.Controls

Module mdlafs
    ''' <summary>
    ''' Fills two tokens of the template Vorlage from the late-bound record DZ and appends ".pdf".
    ''' DZ!Art and DZ!Vorgangsnummer are dictionary-style lookups by member name, so DZ must expose
    ''' those two names. Example: if the Art lookup gives "X" and Vorgangsnummer is 1001, then
    ''' "{Tbl_AuftragArt.Bezeichnung}_{TBL_Auftrag.Vorgangsnummer}" becomes "X_1001.pdf".
    ''' </summary>
    Public Function Generate_FileName(ByVal Vorlage As String, DZ As Object) As String
        Dim MyValue = ""
        ' The lookup runs even when the template has no such token, which costs one database round
        ' trip per call. It yields "" when Art is not numeric or no row matches, and the token is
        ' then removed without a replacement.
        Dim MyArt = SYRINEX_Get_AutragArten(DZ!Art)
        Dim MyPostfix = ""
        MyValue = Vorlage

        ' Replace compares in binary mode by default, so each token must match its casing exactly:
        ' "Tbl_" here and "TBL_" below. Every occurrence of a token is replaced, not just the
        ' first.
        MyValue = Replace(MyValue, "{Tbl_AuftragArt.Bezeichnung}", MyArt)
        MyValue = Replace(MyValue, "{TBL_Auftrag.Vorgangsnummer}", DZ!Vorgangsnummer)

        ' The extension is appended unconditionally, so a template that already ends in ".pdf"
        ' produces a name ending in ".pdf.pdf".
        MyValue = MyValue & ".pdf"

        Return MyValue
    End Function
    ''' <summary>
    ''' Returns the input text in slot 0, followed by every "{...}" placeholder in the order it
    ''' appears, braces included. Trace for "RE-{A}-{B}" (length 10): P1=4 and P2=6 give "{A}", and
    ''' the remaining text becomes the last 4 characters, "-{B}". Then P1=2 and P2=4 give "{B}", and
    ''' the remaining text is "". The result is {"RE-{A}-{B}", "{A}", "{B}"}.
    ''' </summary>
    Public Function SYRINEX_Generate_DokumentenNummer(ByVal myText As String) As Array
        Dim MyValue = myText
        Dim MyArray() As String
        Dim MyCount As Integer = 0

        ' Slot 0 keeps the whole text so the caller can substitute the found placeholders back
        ' into it. Text without braces returns an array of length 1.
        ReDim Preserve MyArray(MyCount)
        MyArray(MyCount) = MyValue
        MyCount = MyCount + 1

        ' Both braces must still occur in the remaining text. A trailing "{" with no "}" after the
        ' last closing brace ends the loop, and that tail is ignored.
        Do While InStr(MyValue, "{") > 0 And InStr(MyValue, "}") > 0
            Dim P1 As Integer = InStr(MyValue, "{")
            Dim P2 As Integer = InStr(MyValue, "}")

            ReDim Preserve MyArray(MyCount)
            ' Mid takes P2-P1+1 characters from the first "{", so both braces are part of each
            ' stored entry.
            MyArray(MyCount) = Mid(MyValue, P1, P2 - P1 + 1)
            MyCount = MyCount + 1

            ' Drops everything up to and including the closing brace, so each pass searches again
            ' from the start of the shorter text.
            MyValue = Right(MyValue, Len(MyValue) - P2)
        Loop

        Return MyArray
    End Function
    ''' <summary>
    ''' Builds a WHERE-clause body without the WHERE keyword. It always restricts to client
    ''' MandantID and to the document kinds in the module-level MultiBelegArten, and then adds
    ''' optional filters. Example for server type 0, MandantID "1", MultiBelegArten "3,4" and no
    ''' target: "[Mandant] IN (1) AND [Art] IN (3,4) AND [Vorgangsnummer] &lt;&gt; ''". If CheckBox1
    ''' is set for that client, " AND [Gedruckt] IN (1)" is appended as well.
    ''' </summary>
    Public Function Get_WhereStrg(ByVal Mandant As String, ByVal MandantID As String, ByVal TargetFileName As String, Optional ByVal ServerTyp As Integer = 0) As String
        Dim strSQL As String = ""
        ' The two branches produce the same clauses and differ only in identifier quoting. A
        ' filter added to one branch has to be added to the other, or the dialects will return
        ' different rows.
        If ServerTyp = 0 Then
            If TargetFileName <> "" Then
                ' A non-empty TargetFileName narrows the result to that single Vorgangsnummer. It
                ' passes through SQLExpr before being placed in single quotes. MandantID and
                ' MultiBelegArten are pasted inside IN (...) unquoted, so they must already be
                ' comma-separated literal lists.
                strSQL = "[Mandant] IN (" & MandantID & ")" & " AND [Art] IN (" & MultiBelegArten & ")" & " AND [Vorgangsnummer] IN ('" & SQLExpr(TargetFileName) & "')"
            Else
                ' Without a target, rows whose Vorgangsnummer is an empty string are excluded.
                strSQL = "[Mandant] IN (" & MandantID & ")" & " AND [Art] IN (" & MultiBelegArten & ")" & " AND [Vorgangsnummer] <> ''"
            End If

            ' The four checkbox filters apply only while the Variante key in the Settings section
            ' reads "0". With any other value, just the client, kind and number clauses remain.
            If Get_InI("Settings", "Variante", "0", "") = "0" Then
                ' Each CheckBoxN in the client's own section adds one AND clause. They are
                ' appended in the order 1 to 4, so the clause order in the result is fixed.
                If Get_InI("MandantSettings" & Mandant, "CheckBox1", "0", "") = 1 Then
                    If strSQL = "" Then
                        strSQL = "[Gedruckt] IN (1)"
                    Else
                        strSQL = strSQL & " AND [Gedruckt] IN (1)"
                    End If
                End If
                If Get_InI("MandantSettings" & Mandant, "CheckBox2", "0", "") = 1 Then
                    If strSQL = "" Then
                        strSQL = "[Abgeschlossen] IN (1)"
                    Else
                        strSQL = strSQL & " AND [Abgeschlossen] IN (1)"
                    End If
                End If
                If Get_InI("MandantSettings" & Mandant, "CheckBox3", "0", "") = 1 Then
                    If strSQL = "" Then
                        ' Storniert is compared with the text 'false', unlike the numeric IN (1)
                        ' and IN (0) tests of the other flags.
                        strSQL = "[Storniert] = 'false'"
                    Else
                        strSQL = strSQL & " AND [Storniert] = 'false'"
                    End If
                End If

                If Get_InI("MandantSettings" & Mandant, "CheckBox4", "0", "") = 1 Then
                    If strSQL = "" Then
                        strSQL = "[Fibu_Forderung] IN (0)"
                    Else
                        strSQL = strSQL & " AND [Fibu_Forderung] IN (0)"
                    End If
                End If
            End If
            Return strSQL
        Else
            If TargetFileName <> "" Then
                ' Backtick variant of the clause built above, with SQLExpr applied to the target
                ' the same way.
                strSQL = "`Mandant` IN (" & MandantID & ")" & " AND `Art` IN (" & MultiBelegArten & ")" & " AND `Vorgangsnummer` IN ('" & SQLExpr(TargetFileName) & "')"
            Else
                strSQL = "`Mandant` IN (" & MandantID & ")" & " AND `Art` IN (" & MultiBelegArten & ")" & " AND `Vorgangsnummer` <> ''"
            End If

            ' Same Variante gate and checkbox order as the bracket branch, so both dialects filter
            ' alike.
            If Get_InI("Settings", "Variante", "0", "") = "0" Then
                If Get_InI("MandantSettings" & Mandant, "CheckBox1", "0", "") = 1 Then
                    If strSQL = "" Then
                        strSQL = "`Gedruckt` IN (1)"
                    Else
                        strSQL = strSQL & " AND `Gedruckt` IN (1)"
                    End If
                End If
                If Get_InI("MandantSettings" & Mandant, "CheckBox2", "0", "") = 1 Then
                    If strSQL = "" Then
                        strSQL = "`Abgeschlossen` IN (1)"
                    Else
                        strSQL = strSQL & " AND `Abgeschlossen` IN (1)"
                    End If
                End If
                If Get_InI("MandantSettings" & Mandant, "CheckBox3", "0", "") = 1 Then
                    If strSQL = "" Then
                        strSQL = "`Storniert` = 'false'"
                    Else
                        strSQL = strSQL & " AND `Storniert` = 'false'"
                    End If
                End If

                If Get_InI("MandantSettings" & Mandant, "CheckBox4", "0", "") = 1 Then
                    If strSQL = "" Then
                        strSQL = "`Fibu_Forderung` IN (0)"
                    Else
                        strSQL = strSQL & " AND `Fibu_Forderung` IN (0)"
                    End If
                End If
            End If
            Return strSQL
        End If
    End Function
    ''' <summary>
    ''' Appends the client's Zusatz2 text, read through SYRINEX_Get_SYRINEX_Settings, to the end of
    ''' IniFileName. It returns True only when there was non-empty text and the write finished.
    ''' Empty text leaves the file untouched and returns False.
    ''' </summary>
    Public Function Append_SYRINEX_Setting_To_INI(ByVal Mandant As String, ByVal IniFileName As String) As Boolean
        Dim Back As Boolean = False
        Dim MyEncoder1 As Encoding = System.Text.Encoding.GetEncoding(1252)

        ' A non-numeric Mandant returns False without touching the database or the file.
        If IsNumeric(Mandant) Then
            Dim MyStrg As String = SYRINEX_Get_SYRINEX_Settings(Mandant)

            If MyStrg <> "" Then
                Try
                    ' With append set to True, the writer creates a missing file or adds to the
                    ' end of an existing one. Text is encoded with Windows code page 1252, so both
                    ' writers in this module produce the same byte layout.
                    Dim objWriter1 As New System.IO.StreamWriter(IniFileName, True, MyEncoder1)
                    objWriter1.Write(MyStrg)
                    objWriter1.Close()
                    Back = True
                Catch ex As Exception
                    ' StackTrace(True) frame 0 is this method at the point the trace is built. The
                    ' logged line is therefore that of the Catch block, not of the failing
                    ' statement. File name and line number are available only when debug symbols
                    ' are present.
                    Dim myStack As New Diagnostics.StackTrace(True)
                    Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                    Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("Append_SYRINEX_Setting_To_INI", sfFileName, sfLineNumber, ex.Message)
                End Try
            End If
        End If

        Return Back
    End Function
    ''' <summary>
    ''' Tests whether a connection string reaches a database that has rows in both the Mandant and
    ''' the Auftrag table. TabCount goes up once per table that returns at least one row, and True
    ''' needs both. Example: an empty Auftrag table leaves TabCount at 1, so the result is False.
    ''' </summary>
    Public Function IsSYRINEXDataBase(ByVal myTestConStrg As String, ByVal ServerTyp As Integer, Optional StartCheck As Boolean = False) As Boolean
        Dim Back As Boolean = False
        Dim TabCount As Integer = 0
        Dim strSql As String = ""
        Dim strSql1 As String = ""

        ' An empty connection string returns False without opening anything.
        If myTestConStrg <> "" Then
            Try
                Dim Connect_Target As New Odbc.OdbcConnection(myTestConStrg)

                Connect_Target.Open()
                Try
                    ' Only one Auftrag row is requested (TOP 1 or LIMIT 0,1), because only HasRows
                    ' is inspected. The Mandant query reads the whole table for the same check.
                    If ServerTyp = 0 Then
                        strSql = "select * from [Mandant]"
                        strSql1 = "select Top 1 * from [Auftrag]"
                    Else
                        strSql = "select * from `mandant`"
                        strSql1 = "select * from `auftrag` limit 0,1"
                    End If

                    Dim objCmd1 As New Odbc.OdbcCommand(strSql, Connect_Target)
                    ' If this first query throws, for example because the table is missing, the
                    ' second query never runs and TabCount stays 0.
                    Dim TargetDataReader1 As Odbc.OdbcDataReader = objCmd1.ExecuteReader()
                    If TargetDataReader1.HasRows Then
                        TabCount = TabCount + 1
                    End If
                    TargetDataReader1.Close()
                    objCmd1.Dispose()

                    Dim objCmd2 As New Odbc.OdbcCommand(strSql1, Connect_Target)
                    Dim TargetDataReader2 As Odbc.OdbcDataReader = objCmd2.ExecuteReader()
                    If TargetDataReader2.HasRows Then
                        TabCount = TabCount + 1
                    End If
                    TargetDataReader2.Close()
                    objCmd2.Dispose()
                Catch ex As Exception
                    ' StartCheck set to True keeps a failing probe out of the error log. The
                    ' method still returns False.
                    If StartCheck = False Then
                        Dim myStack As New Diagnostics.StackTrace(True)
                        Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                        Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                        WriteErrorLogFile("IsSYRINEXDataBase", sfFileName, sfLineNumber, ex.Message)
                    End If
                End Try
                ' The inner Catch swallows query errors, so the connection is closed here whether
                ' or not the queries succeeded.
                Connect_Target.Close()
                Connect_Target.Dispose()

                ' Greater than 1 means both readers reported rows.
                If TabCount > 1 Then
                    Back = True
                End If
            Catch ex As Exception
                ' Reached when the connection string is rejected or Open fails. TabCount is still
                ' 0 here, so the method returns False.
                If StartCheck = False Then
                    Dim myStack As New Diagnostics.StackTrace(True)
                    Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                    Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("IsSYRINEXDataBase", sfFileName, sfLineNumber, ex.Message)
                End If
            End Try
        End If
        Return Back
    End Function
    ''' <summary>
    ''' Validates the client's INI section and collects every problem instead of stopping at the
    ''' first one. It returns True only when the Source and Target directories exist, Beraternummer
    ''' and Client are numeric, and Clientname is not empty.
    ''' </summary>
    Public Function Check_Mandant(ByVal Mandant As String, ByVal BeQuiet As Boolean) As Boolean
        Dim MyDir As String
        Dim MyError As String = ""

        MyDir = Get_InI("MandantSettings" & Mandant, "Source", "", "")
        ' Each failed check appends a new line and its message, so the text after the colon lists
        ' one problem per line.
        If My.Computer.FileSystem.DirectoryExists(MyDir) = False Then MyError = MyError & vbNewLine & "Quell Verzeichnis wurde nicht gefunden"

        MyDir = Get_InI("MandantSettings" & Mandant, "Target", "", "")
        If My.Computer.FileSystem.DirectoryExists(MyDir) = False Then MyError = MyError & vbNewLine & "Ziel Verzeichnis wurde nicht gefunden"

        MyDir = Get_InI("MandantSettings" & Mandant, "Beraternummer", "", "")
        ' IsNumeric("") is False, so a missing key counts as an error, just like a non-numeric
        ' value does.
        If IsNumeric(MyDir) = False Then MyError = MyError & vbNewLine & "Beraternummer ist fehlerhaft"

        MyDir = Get_InI("MandantSettings" & Mandant, "Client", "", "")
        If IsNumeric(MyDir) = False Then MyError = MyError & vbNewLine & "Client ist fehlerhaft"

        MyDir = Get_InI("MandantSettings" & Mandant, "Clientname", "", "")
        If MyDir = "" Then MyError = MyError & vbNewLine & "Clientname ist fehlerhaft"

        ' Example: a missing target directory and a non-numeric Client give a message with two
        ' lines after the heading, and the method returns False.
        If MyError <> "" Then
            Dim MyMsg = "folgende Fehler müssen korrigiert werden:" & MyError
            ' BeQuiet only suppresses the dialog, which uses PKtName as its caption. The return
            ' value is the same either way.
            If BeQuiet = False Then MsgBox(MyMsg, vbCritical, PKtName)
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Adds one entry per client row to a MetroComboBox and returns how many entries were added.
    ''' Existing items are kept, so a caller that reloads the list has to clear it first. The
    ''' optional connection string and server type let the list come from a database other than the
    ''' configured one.
    ''' </summary>
    Public Function SYRINEX_Get_MandatenMetro(ByVal cmb As MetroComboBox, Optional ByVal myTestConStrg As String = "", Optional ByVal SyncServerTyp As Integer = -1, Optional ByVal StartCheck As Boolean = False) As Integer
        Dim Back As Integer = 0
        Dim Connect_Target As OdbcConnection
        Dim mySQLConst As String = ""
        Dim strSql As String = ""

        ' A non-empty myTestConStrg takes precedence over the configured connection string.
        If myTestConStrg <> "" Then
            mySQLConst = myTestConStrg
        Else
            mySQLConst = Get_MyConnectionStrg()
        End If

        Try
            ' A SyncServerTyp of 0 or more picks the dialect directly. The default of -1 falls
            ' back to Get_ServerTyp, so a caller probing another database can keep the dialect in
            ' line with that connection.
            If SyncServerTyp >= 0 Then
                If SyncServerTyp = 0 Then
                    strSql = "SELECT * FROM [MANDANT] ORDER BY [Mandant]"
                Else
                    strSql = "select * from `mandant` ORDER BY `mandant`"
                End If

            Else
                If Get_ServerTyp() = 0 Then
                    strSql = "SELECT * FROM [MANDANT] ORDER BY [Mandant]"
                Else
                    strSql = "select * from `mandant` ORDER BY `mandant`"
                End If
            End If

            Connect_Target = New OdbcConnection(mySQLConst)
            Connect_Target.Open()
            Try
                Dim objCmd As New OdbcCommand(strSql, Connect_Target)
                Dim TargetDataReader As OdbcDataReader = objCmd.ExecuteReader()
                If TargetDataReader.HasRows Then
                    While TargetDataReader.Read()
                        ' Rows with a NULL Mandant are skipped and not counted. Each entry is
                        ' built from Firma1 and Mandant, both converted to text.
                        If Not (IsDBNull(TargetDataReader("Mandant"))) Then
                            cmb.Items.Add(New MyListItem(TargetDataReader("Firma1").ToString, TargetDataReader("Mandant").ToString))

                            Back = Back + 1
                        End If
                    End While
                End If
                TargetDataReader.Close()
                objCmd.Dispose()
            Catch ex As Exception
                ' As in IsSYRINEXDataBase, StartCheck silences the log. Entries added before the
                ' failure stay in the list.
                If StartCheck = False Then
                    Dim myStack As New Diagnostics.StackTrace(True)
                    Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                    Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("SYRINEX_Get_MandatenMetro", sfFileName, sfLineNumber, ex.Message)
                End If
            End Try
            Connect_Target.Close()
            Connect_Target.Dispose()
        Catch ex As Exception
            If StartCheck = False Then
                Dim myStack As New Diagnostics.StackTrace(True)
                Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("SYRINEX_Get_MandatenMetro", sfFileName, sfLineNumber, ex.Message)
            End If
        End Try
        ' Returns 0 when the connection fails or the table has no rows with a Mandant value.
        Return Back
    End Function
    ''' <summary>
    ''' Same as SYRINEX_Get_MandatenMetro for a plain ComboBox; keep both in step.
    ''' </summary>
    Public Function SYRINEX_Get_Mandaten(ByVal cmb As ComboBox, Optional ByVal myTestConStrg As String = "", Optional ByVal SyncServerTyp As Integer = -1, Optional ByVal StartCheck As Boolean = False) As Integer
        Dim Back As Integer = 0
        Dim Connect_Target As OdbcConnection
        Dim mySQLConst As String = ""
        Dim strSql As String = ""

        If myTestConStrg <> "" Then
            mySQLConst = myTestConStrg
        Else
            mySQLConst = Get_MyConnectionStrg()
        End If

        Try
            If SyncServerTyp >= 0 Then
                If SyncServerTyp = 0 Then
                    strSql = "SELECT * FROM [MANDANT] ORDER BY [Mandant]"
                Else
                    strSql = "select * from `mandant` ORDER BY `mandant`"
                End If

            Else
                If Get_ServerTyp() = 0 Then
                    strSql = "SELECT * FROM [MANDANT] ORDER BY [Mandant]"
                Else
                    strSql = "select * from `mandant` ORDER BY `mandant`"
                End If
            End If

            Connect_Target = New OdbcConnection(mySQLConst)
            Connect_Target.Open()
            Try
                Dim objCmd As New OdbcCommand(strSql, Connect_Target)
                Dim TargetDataReader As OdbcDataReader = objCmd.ExecuteReader()
                If TargetDataReader.HasRows Then
                    While TargetDataReader.Read()
                        ' Same NULL skip and counting as the Metro variant, so both controls show
                        ' the same entries for the same data.
                        If Not (IsDBNull(TargetDataReader("Mandant"))) Then
                            cmb.Items.Add(New MyListItem(TargetDataReader("Firma1").ToString, TargetDataReader("Mandant").ToString))

                            Back = Back + 1
                        End If
                    End While
                End If
                TargetDataReader.Close()
                objCmd.Dispose()
            Catch ex As Exception
                If StartCheck = False Then
                    Dim myStack As New Diagnostics.StackTrace(True)
                    Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                    Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("SYRINEX_Get_Mandaten", sfFileName, sfLineNumber, ex.Message)
                End If
            End Try
            Connect_Target.Close()
            Connect_Target.Dispose()
        Catch ex As Exception
            If StartCheck = False Then
                Dim myStack As New Diagnostics.StackTrace(True)
                Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("SYRINEX_Get_Mandaten", sfFileName, sfLineNumber, ex.Message)
            End If
        End Try
        Return Back
    End Function
    ''' <summary>
    ''' Replaces the content of IniFileSYRINEX with the client's Zusatz2 text. If the old file
    ''' cannot be deleted, nothing is written and False comes back.
    ''' </summary>
    Public Function Write_SYRINEX_Setting_To_INI(ByVal Mandant As String, Optional ByVal ServerTyp As Integer = 0) As Boolean
        Dim Back As Boolean = False
        Dim MyEncoder1 As Encoding = System.Text.Encoding.GetEncoding(1252)
        Dim MyStrg As String = ""
        Dim isDeleted As Boolean = False

        ' A non-numeric Mandant returns False, and the file is neither deleted nor written.
        If IsNumeric(Mandant) Then
            ' The settings are read before the delete. A failed or empty lookup gives "", and the
            ' file is then still replaced with empty content while the method returns True.
            MyStrg = SYRINEX_Get_SYRINEX_Settings(Mandant)
            ' A file that does not exist counts as deleted, so the write goes ahead and creates
            ' it.
            If File_Exist(IniFileSYRINEX) Then
                isDeleted = File_Delete(IniFileSYRINEX)
            Else
                isDeleted = True
            End If

            If isDeleted = True Then
                Try
                    ' The file has just been removed, so opening it in append mode starts an empty
                    ' file. A write failure is caught without logging and leaves the result False.
                    Dim objWriter1 As New System.IO.StreamWriter(IniFileSYRINEX, True, MyEncoder1)
                    objWriter1.Write(MyStrg)
                    objWriter1.Close()
                    Back = True
                Catch ex As Exception

                End Try
            Else
            End If
        End If

        Return Back
    End Function
    ''' <summary>
    ''' Returns the Bezeichnung of order kind Art, or "" when the value is not numeric, no
    ''' row matches or the query fails. With several matching rows the last one read wins.
    ''' </summary>
    Public Function SYRINEX_Get_AutragArten(ByVal Art As String) As String
        Dim Connect_Target As OdbcConnection
        Dim conStrg As String = Get_MyConnectionStrg()
        Dim strSql As String = ""
        Dim Back As String = ""

        ' The query text is built before the numeric check so that both error handlers can log it.
        If Get_ServerTyp() = 0 Then
            strSql = "SELECT * FROM [Auftrag_Art] WHERE ([Art] IN (" & Art & "))"
        Else
            strSql = "SELECT * FROM `auftrag_art` WHERE (`Art` IN (" & Art & "))"
        End If

        ' The numeric check gates the query, so text that is not a number never gets placed inside
        ' IN (...).
        If IsNumeric(Art) Then
            Try
                Connect_Target = New OdbcConnection(conStrg)
                Connect_Target.Open()
                Try
                    Dim objCmd As New OdbcCommand(strSql, Connect_Target)
                    Dim TargetDataReader As OdbcDataReader = objCmd.ExecuteReader()

                    If TargetDataReader.HasRows Then
                        While TargetDataReader.Read()
                            Back = TargetDataReader("Bezeichnung")
                        End While
                    End If
                    TargetDataReader.Close()
                    objCmd.Dispose()
                Catch ex As Exception
                    Dim myStack As New Diagnostics.StackTrace(True)
                    Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                    Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                    ' The third argument is the query text instead of a line number, so this log
                    ' entry shows the SQL that failed.
                    WriteErrorLogFile("SYRINEX_Get_AutragArten", sfFileName, strSql, ex.Message)
                End Try
                Connect_Target.Close()
                Connect_Target.Dispose()
            Catch ex As Exception
                Dim myStack As New Diagnostics.StackTrace(True)
                Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("SYRINEX_Get_AutragArten", sfFileName, strSql, ex.Message)
            End Try
        End If

        Return Back
    End Function
    ''' <summary>
    ''' Reloads the combo box with all Auftrag_Art rows in Sort order and selects the entry whose
    ''' Art equals DefaultValue. If no entry matches, index 0 is selected.
    ''' </summary>
    Public Sub SYRINEX_Get_BelegArten(ByVal cmb As ComboBox, ByVal DefaultValue As Integer)
        Dim Connect_Target As OdbcConnection
        Dim conStrg As String = Get_MyConnectionStrg()
        Dim strSql As String = ""
        Dim MyText As String = "", Back As Boolean
        Dim MyCount As Integer = 0
        Dim MySelect As Integer = 0

        If Get_ServerTyp() = 0 Then
            strSql = "SELECT * FROM [Auftrag_Art] ORDER BY [Sort]"
        Else
            strSql = "SELECT * FROM `auftrag_art` ORDER BY `sort`"
        End If

        ' Clearing first keeps MyCount in line with the combo box indexes, which the selection
        ' below depends on.
        cmb.Items.Clear()
        Try
            Connect_Target = New OdbcConnection(conStrg)
            Connect_Target.Open()
            Try
                Dim objCmd As New OdbcCommand(strSql, Connect_Target)
                Dim TargetDataReader As OdbcDataReader = objCmd.ExecuteReader()

                If TargetDataReader.HasRows Then
                    While TargetDataReader.Read()
                        ' Column lookup by name falls back to a case-insensitive match, so "art"
                        ' finds the Art column.
                        If Not (IsDBNull(TargetDataReader("art"))) Then
                            ' Art is passed as the raw column value rather than as text, unlike
                            ' Bezeichnung.
                            cmb.Items.Add(New MyListItem(TargetDataReader("Bezeichnung").ToString, TargetDataReader("Art")))

                            ' The Val comparison is numeric. Example: rows with Art 5, 2 and 9 in
                            ' sort order and DefaultValue 2 select index 1. If several rows match,
                            ' the last one wins.
                            If Val(TargetDataReader("Art")) = Val(DefaultValue) Then
                                MySelect = MyCount
                            End If
                            MyCount = MyCount + 1
                        End If
                    End While

                    ' If setting the index throws, the first entry is selected instead.
                    Try
                        If cmb.Items.Count > 0 Then
                            cmb.SelectedIndex = MySelect
                        End If
                    Catch ex As Exception
                        If cmb.Items.Count > 0 Then
                            cmb.SelectedIndex = 0
                        End If
                    End Try
                End If
                TargetDataReader.Close()
                objCmd.Dispose()
            Catch ex As Exception
                Dim myStack As New Diagnostics.StackTrace(True)
                Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("SYRINEX_Get_BelegArten", sfFileName, sfLineNumber, ex.Message)
            End Try
            Connect_Target.Close()
            Connect_Target.Dispose()
        Catch ex As Exception
            Dim myStack As New Diagnostics.StackTrace(True)
            Dim sfFileName As String = myStack.GetFrame(0).GetFileName
            Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
            WriteErrorLogFile("SYRINEX_Get_BelegArten", sfFileName, sfLineNumber, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the list view with every Auftrag_Art row and checks the rows whose Art appears in
    ''' the module-level MultiBelegArten list.
    ''' </summary>
    Public Sub SYRINEX_Get_BelegArten_Listview(ByVal LV1 As ListViewExtended, ByVal DefaultValue As Integer)
        Dim Connect_Target As OdbcConnection
        Dim conStrg As String = Get_MyConnectionStrg()
        Dim strSql As String = ""
        Dim MyText As String = "", Back As Boolean
        Dim MyCount As Integer = 0
        Dim MySelect As Integer = 0

        If Get_ServerTyp() = 0 Then
            strSql = "SELECT * FROM [Auftrag_Art] ORDER BY [Sort]"
        Else
            strSql = "SELECT * FROM `auftrag_art` ORDER BY `sort`"
        End If

        ' The list is cleared first, so the checking loop below only sees the rows loaded now.
        LV1.Items.Clear()
        Try
            Connect_Target = New OdbcConnection(conStrg)
            Connect_Target.Open()
            Try
                Dim objCmd As New OdbcCommand(strSql, Connect_Target)
                Dim TargetDataReader As OdbcDataReader = objCmd.ExecuteReader()

                If TargetDataReader.HasRows Then
                    While TargetDataReader.Read()
                        If Not (IsDBNull(TargetDataReader("art"))) Then
                            ' For the standard ListView item collection, this three-argument Add
                            ' takes key, text and image index. "A-" plus Art therefore becomes the
                            ' item's key and its first column stays empty. The next two columns
                            ' hold Art and Bezeichnung, and Tag holds Art as text for matching.
                            Dim lvt As ListViewItem = LV1.Items.Add("A-" & TargetDataReader("Art"), "", -1)

                            lvt.Tag = TargetDataReader("Art").ToString
                            lvt.SubItems.Add(TargetDataReader("Art").ToString)
                            lvt.SubItems.Add(TargetDataReader("Bezeichnung").ToString)
                        End If
                    End While

                    Try
                        ' Checking happens only when rows were loaded and MultiBelegArten is not
                        ' empty. An empty list leaves every row unchecked.
                        If LV1.Items.Count > 0 And Len(MultiBelegArten) > 0 Then
                            If InStr(MultiBelegArten, ",") > 0 Then
                                ' Example: "1, 3" splits into "1" and " 3". Both sides are trimmed
                                ' before comparing, so the rows tagged "1" and "3" get checked.
                                Dim myBelegArten() As String = Split(MultiBelegArten, ",", , CompareMethod.Binary)

                                ' Every row is compared with every list entry. A row is only ever
                                ' set to checked, never unchecked.
                                For MyCount = 0 To LV1.Items.Count - 1
                                    For s = 0 To UBound(myBelegArten)
                                        If Trim(LV1.Items.Item(MyCount).Tag) = Trim(myBelegArten(s)) Then
                                            LV1.Items(MyCount).Checked = True
                                        End If
                                    Next
                                Next
                            Else
                                ' A single value without a comma is compared directly with each
                                ' Tag.
                                For MyCount = 0 To LV1.Items.Count - 1
                                    If Trim(LV1.Items.Item(MyCount).Tag) = Trim(MultiBelegArten) Then
                                        LV1.Items(MyCount).Checked = True
                                    End If
                                Next
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End If
                TargetDataReader.Close()
                objCmd.Dispose()
            Catch ex As Exception
                Dim myStack As New Diagnostics.StackTrace(True)
                Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("SYRINEX_Get_BelegArten_Listview", sfFileName, sfLineNumber, ex.Message)
            End Try
            Connect_Target.Close()
            Connect_Target.Dispose()
        Catch ex As Exception
            Dim myStack As New Diagnostics.StackTrace(True)
            Dim sfFileName As String = myStack.GetFrame(0).GetFileName
            Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
            WriteErrorLogFile("SYRINEX_Get_BelegArten_Listview", sfFileName, sfLineNumber, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same load and check logic as SYRINEX_Get_BelegArten_Listview, with a string DefaultValue.
    ''' Changes to one should be made in both.
    ''' </summary>
    Public Sub Metro_Get_BelegArten_Listview(ByVal LV1 As ListViewExtended, ByVal DefaultValue As String)
        Dim Connect_Target As OdbcConnection
        Dim conStrg As String = Get_MyConnectionStrg()
        Dim strSql As String = ""
        Dim MyText As String = "", Back As Boolean
        Dim MyCount As Integer = 0
        Dim MySelect As Integer = 0

        If Get_ServerTyp() = 0 Then
            strSql = "SELECT * FROM [Auftrag_Art] ORDER BY [Sort]"
        Else
            strSql = "SELECT * FROM `auftrag_art` ORDER BY `sort`"
        End If

        LV1.Items.Clear()
        Try
            Connect_Target = New OdbcConnection(conStrg)
            Connect_Target.Open()
            Try
                Dim objCmd As New OdbcCommand(strSql, Connect_Target)
                Dim TargetDataReader As OdbcDataReader = objCmd.ExecuteReader()

                If TargetDataReader.HasRows Then
                    While TargetDataReader.Read()
                        If Not (IsDBNull(TargetDataReader("art"))) Then
                            Dim lvt As ListViewItem = LV1.Items.Add("A-" & TargetDataReader("Art"), "", -1)

                            lvt.Tag = TargetDataReader("Art").ToString
                            lvt.SubItems.Add(TargetDataReader("Art").ToString)
                            lvt.SubItems.Add(TargetDataReader("Bezeichnung").ToString)
                        End If
                    End While

                    Try
                        If LV1.Items.Count > 0 And Len(MultiBelegArten) > 0 Then
                            If InStr(MultiBelegArten, ",") > 0 Then
                                Dim myBelegArten() As String = Split(MultiBelegArten, ",", , CompareMethod.Binary)

                                For MyCount = 0 To LV1.Items.Count - 1
                                    For s = 0 To UBound(myBelegArten)
                                        If Trim(LV1.Items.Item(MyCount).Tag) = Trim(myBelegArten(s)) Then
                                            LV1.Items(MyCount).Checked = True
                                        End If
                                    Next
                                Next
                            Else
                                For MyCount = 0 To LV1.Items.Count - 1
                                    If Trim(LV1.Items.Item(MyCount).Tag) = Trim(MultiBelegArten) Then
                                        LV1.Items(MyCount).Checked = True
                                    End If
                                Next
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End If
                TargetDataReader.Close()
                objCmd.Dispose()
            Catch ex As Exception
                Dim myStack As New Diagnostics.StackTrace(True)
                Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("Metro_Get_BelegArten_Listview", sfFileName, sfLineNumber, ex.Message)
            End Try
            Connect_Target.Close()
            Connect_Target.Dispose()
        Catch ex As Exception
            Dim myStack As New Diagnostics.StackTrace(True)
            Dim sfFileName As String = myStack.GetFrame(0).GetFileName
            Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
            WriteErrorLogFile("Metro_Get_BelegArten_Listview", sfFileName, sfLineNumber, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Metro counterpart of SYRINEX_Get_BelegArten, with a string DefaultValue. Val("") is 0, so an
    ''' empty default selects the last row whose Art is 0, or index 0 if there is none.
    ''' </summary>
    Public Sub Metro_Get_BelegArten(ByVal cmb As MetroComboBox, ByVal DefaultValue As String)
        Dim Connect_Target As OdbcConnection
        Dim conStrg As String = Get_MyConnectionStrg()
        Dim strSql As String = ""
        Dim MyText As String = "", Back As Boolean
        Dim MyCount As Integer = 0
        Dim MySelect As Integer = 0

        If Get_ServerTyp() = 0 Then
            strSql = "SELECT * FROM [Auftrag_Art] ORDER BY [Sort]"
        Else
            strSql = "SELECT * FROM `auftrag_art` ORDER BY `sort`"
        End If

        ' The list is cleared so that MyCount matches the combo box index used for the selection.
        cmb.Items.Clear()
        Try
            Connect_Target = New OdbcConnection(conStrg)
            Connect_Target.Open()
            Try
                Dim objCmd As New OdbcCommand(strSql, Connect_Target)
                Dim TargetDataReader As OdbcDataReader = objCmd.ExecuteReader()

                If TargetDataReader.HasRows Then
                    While TargetDataReader.Read()
                        If Not (IsDBNull(TargetDataReader("art"))) Then
                            cmb.Items.Add(New MyListItem(TargetDataReader("Bezeichnung").ToString, TargetDataReader("Art")))

                            ' Numeric match between the row's Art and the default. A later match
                            ' overrides an earlier one.
                            If Val(TargetDataReader("Art")) = Val(DefaultValue) Then
                                MySelect = MyCount
                            End If
                            MyCount = MyCount + 1
                        End If
                    End While

                    Try
                        If cmb.Items.Count > 0 Then
                            cmb.SelectedIndex = MySelect
                        End If
                    Catch ex As Exception
                        If cmb.Items.Count > 0 Then
                            cmb.SelectedIndex = 0
                        End If
                    End Try
                End If
                TargetDataReader.Close()
                objCmd.Dispose()
            Catch ex As Exception
                Dim myStack As New Diagnostics.StackTrace(True)
                Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("Metro_Get_BelegArten", sfFileName, sfLineNumber, ex.Message)
            End Try
            Connect_Target.Close()
            Connect_Target.Dispose()
        Catch ex As Exception
            Dim myStack As New Diagnostics.StackTrace(True)
            Dim sfFileName As String = myStack.GetFrame(0).GetFileName
            Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
            WriteErrorLogFile("Metro_Get_BelegArten", sfFileName, sfLineNumber, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the Zusatz2 text of client Mandant, and this text is what both INI writers store. It
    ''' returns "" for a non-numeric Mandant, when no row matches, or when the query fails.
    ''' </summary>
    Public Function SYRINEX_Get_SYRINEX_Settings(ByVal Mandant As String) As String
        Dim Connect_Target As OdbcConnection
        Dim conStrg As String = Get_MyConnectionStrg()
        Dim strSql As String = ""
        Dim strValue As String = ""
        Dim Back As Boolean

        If IsNumeric(Mandant) Then
            If Get_ServerTyp() = 0 Then
                strSql = "SELECT * FROM [MANDANT] WHERE ([Mandant] IN (" & Mandant & "))"
            Else
                strSql = "SELECT * FROM `mandant` WHERE (`Mandant` IN (" & Mandant & "))"
            End If

            Try
                Connect_Target = New OdbcConnection(conStrg)
                Connect_Target.Open()
                Try
                    Dim objCmd As New OdbcCommand(strSql, Connect_Target)
                    Dim TargetDataReader As OdbcDataReader = objCmd.ExecuteReader()

                    If TargetDataReader.HasRows Then
                        While TargetDataReader.Read()
                            ' With several rows, the last one read wins. A NULL Zusatz2 cannot be
                            ' converted to String, so that case goes to the Catch and ends up
                            ' logged with "" returned.
                            strValue = TargetDataReader("Zusatz2")
                        End While
                    End If
                    TargetDataReader.Close()
                    objCmd.Dispose()
                Catch ex As Exception
                    Dim myStack As New Diagnostics.StackTrace(True)
                    Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                    Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("SYRINEX_Get_SYRINEX_Settings", sfFileName, sfLineNumber, ex.Message)
                End Try
                Connect_Target.Close()
                Connect_Target.Dispose()
            Catch ex As Exception
                Dim myStack As New Diagnostics.StackTrace(True)
                Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("SYRINEX_Get_SYRINEX_Settings", sfFileName, sfLineNumber, ex.Message)
            End Try
        End If

        Return strValue
    End Function
    ''' <summary>
    ''' Looks up the geld row whose Zaehler equals Wert and returns its Bezeichnung. DefaultValue
    ''' comes back unchanged when Wert is not numeric, when no row matches, or when the connection
    ''' fails.
    ''' </summary>
    Public Function SYRINEX_Get_CurrencyCode(ByVal Wert As String, ByVal DefaultValue As String) As String
        Dim Back As String = DefaultValue
        If IsNumeric(Wert) Then
            Dim Connect_Target As OdbcConnection
            Dim conStrg As String = Get_MyConnectionStrg()
            Dim strSql As String = ""
            If Get_ServerTyp() = 0 Then
                strSql = "SELECT * FROM [geld] WHERE ([Zaehler] IN (" & Wert & "))"
            Else
                strSql = "SELECT * FROM `geld` where (`Zaehler` IN (" & Wert & "))"
            End If
            Try
                Connect_Target = New OdbcConnection(conStrg)
                Connect_Target.Open()
                Try
                    Dim objCmd As New OdbcCommand(strSql, Connect_Target)
                    Dim TargetDataReader As OdbcDataReader = objCmd.ExecuteReader()

                    If TargetDataReader.HasRows Then
                        While TargetDataReader.Read()
                            ' ToString turns a NULL Bezeichnung into "", so a matching row with no
                            ' text replaces the default with an empty string.
                            Back = TargetDataReader("Bezeichnung").ToString
                        End While
                    End If
                    TargetDataReader.Close()
                    objCmd.Dispose()
                Catch ex As Exception
                    Dim myStack As New Diagnostics.StackTrace(True)
                    Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                    Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("SYRINEX_Get_CurrencyCode", sfFileName, sfLineNumber, ex.Message)
                End Try
                Connect_Target.Close()
                Connect_Target.Dispose()
            Catch ex As Exception
                Dim myStack As New Diagnostics.StackTrace(True)
                Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("SYRINEX_Get_CurrencyCode", sfFileName, sfLineNumber, ex.Message)
            End Try
        End If
        Return Back
    End Function
    ''' <summary>
    ''' Returns Firma1 of client MandantID as text, or "" when the id is not numeric, no row matches
    ''' or the query fails.
    ''' </summary>
    Public Function SYRINEX_Get_MandantName(ByVal MandantID As String) As String
        Dim Back As String = ""
        If IsNumeric(MandantID) Then
            Dim Connect_Target As OdbcConnection
            Dim conStrg As String = Get_MyConnectionStrg()
            Dim strSql As String = ""
            If Get_ServerTyp() = 0 Then
                strSql = "SELECT * FROM [MANDANT] WHERE ([Mandant] IN (" & MandantID & "))"
            Else
                strSql = "SELECT * FROM `mandant` where (`Mandant` IN (" & MandantID & "))"
            End If
            Try
                Connect_Target = New OdbcConnection(conStrg)
                Connect_Target.Open()
                Try
                    Dim objCmd As New OdbcCommand(strSql, Connect_Target)
                    Dim TargetDataReader As OdbcDataReader = objCmd.ExecuteReader()

                    While TargetDataReader.Read()
                        Back = TargetDataReader("Firma1").ToString
                    End While
                    TargetDataReader.Close()
                    objCmd.Dispose()
                Catch ex As Exception
                    Dim myStack As New Diagnostics.StackTrace(True)
                    Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                    Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("SYRINEX_Get_MandantName", sfFileName, sfLineNumber, ex.Message)
                End Try
                Connect_Target.Close()
                Connect_Target.Dispose()
            Catch ex As Exception
                Dim myStack As New Diagnostics.StackTrace(True)
                Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("SYRINEX_Get_MandantName", sfFileName, sfLineNumber, ex.Message)
            End Try
        End If
        Return Back
    End Function
    ''' <summary>
    ''' Returns six text slots for a Zahlart row: 0 Art, 1 Skonto1, 2 Tage1, 3 Skonto2, 4 Tage2 and
    ''' 5 Tage3. The slots stay Nothing when the id is not numeric or no row is read.
    ''' </summary>
    Public Function SYRINEX_Get_ZahlungsArt(ByVal ZahlungsID As String) As Array
        Dim Back(5) As String

        If IsNumeric(ZahlungsID) Then
            Dim Connect_Target As OdbcConnection
            Dim conStrg As String = Get_MyConnectionStrg()
            Dim strSql As String = ""
            If Get_ServerTyp() = 0 Then
                strSql = "SELECT * FROM [Zahlart] WHERE ([Zahlungsart] IN (" & ZahlungsID & "))"
            Else
                strSql = "SELECT * FROM `zahlart` where (`Zahlungsart` IN (" & ZahlungsID & "))"
            End If
            Try
                Connect_Target = New OdbcConnection(conStrg)
                Connect_Target.Open()
                Try
                    Dim objCmd As New OdbcCommand(strSql, Connect_Target)
                    Dim TargetDataReader As OdbcDataReader = objCmd.ExecuteReader()

                    While TargetDataReader.Read()
                        ' The trim happens before "&" is replaced. Example: "Bar & Scheck" becomes
                        ' "Bar   Scheck" with three spaces, and spaces produced at either end are
                        ' not trimmed again.
                        Back(0) = Trim(TargetDataReader("Art").ToString)


                        Back(0) = Replace(Back(0), "&", " ")

                        Back(1) = Trim(TargetDataReader("Skonto1").ToString)
                        Back(2) = Trim(TargetDataReader("Tage1").ToString)
                        Back(3) = Trim(TargetDataReader("Skonto2").ToString)
                        Back(4) = Trim(TargetDataReader("Tage2").ToString)
                        Back(5) = Trim(TargetDataReader("Tage3").ToString)
                    End While
                    TargetDataReader.Close()
                    objCmd.Dispose()
                Catch ex As Exception
                    Dim myStack As New Diagnostics.StackTrace(True)
                    Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                    Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("SYRINEX_Get_ZahlungsArt", sfFileName, sfLineNumber, ex.Message)
                End Try
                Connect_Target.Close()
                Connect_Target.Dispose()
            Catch ex As Exception
                Dim myStack As New Diagnostics.StackTrace(True)
                Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("SYRINEX_Get_ZahlungsArt", sfFileName, sfLineNumber, ex.Message)
            End Try
        End If
        Return Back
    End Function
    ''' <summary>
    ''' Returns sixteen text slots for a client: 0 name, 1 Strasse, 2 Plz, 3 Ort, 4 Telefon and 5
    ''' Steuernummer. Slots 6 to 10 hold Bank1, Bankleitzahl1, Kontonummer1, IBAN1 and BIC1, and
    ''' slots 11 to 15 the same five fields of the second bank. All slots stay Nothing when nothing
    ''' is read.
    ''' </summary>
    Public Function SYRINEX_Get_MandantenInfo(ByVal MandantID As String) As Array
        Dim Back(15) As String

        If IsNumeric(MandantID) Then
            Dim Connect_Target As OdbcConnection
            Dim conStrg As String = Get_MyConnectionStrg()
            Dim strSql As String = ""
            If Get_ServerTyp() = 0 Then
                strSql = "SELECT * FROM [Mandant] WHERE ([Mandant] IN (" & MandantID & "))"
            Else
                strSql = "SELECT * FROM `mandant` where (`Mandant` IN (" & MandantID & "))"
            End If
            Try
                Connect_Target = New OdbcConnection(conStrg)
                Connect_Target.Open()
                Try
                    Dim objCmd As New OdbcCommand(strSql, Connect_Target)
                    Dim TargetDataReader As OdbcDataReader = objCmd.ExecuteReader()

                    While TargetDataReader.Read()
                        ' With an empty Firma1, the name is Name plus a space plus Vorname, cut to
                        ' 50 characters and trimmed. If all three fields are empty, the lone space
                        ' trims to "".
                        If TargetDataReader("Firma1").ToString = "" Then
                            Back(0) = Trim(Left(TargetDataReader("Name").ToString & " " & TargetDataReader("Vorname").ToString, 50))
                        Else
                            Back(0) = Trim(Left(TargetDataReader("Firma1").ToString, 50))
                        End If

                        ' "&" becomes "und" with no spaces added, and this happens after the cut
                        ' to 50. Example: "A&B" becomes "AundB", and a 50-character name
                        ' containing one "&" grows to 52 characters.
                        Back(0) = Replace(Back(0), "&", "und")

                        Back(1) = TargetDataReader("Strasse").ToString
                        ' Strasse gets the same "&" replacement but is neither trimmed nor
                        ' shortened.
                        Back(1) = Replace(Back(1), "&", "und")
                        Back(2) = Trim(TargetDataReader("Plz").ToString)
                        ' Ort is cut to 30 characters before trimming.
                        Back(3) = Trim(Left(TargetDataReader("Ort").ToString, 30))
                        Back(4) = Trim(TargetDataReader("Telefon").ToString)

                        Back(5) = Trim(TargetDataReader("Steuernummer").ToString)

                        Back(6) = Trim(TargetDataReader("Bank1").ToString)
                        Back(7) = Trim(TargetDataReader("Bankleitzahl1").ToString)
                        Back(8) = Trim(TargetDataReader("Kontonummer1").ToString)
                        Back(9) = Trim(TargetDataReader("IBAN1").ToString)
                        Back(10) = Trim(TargetDataReader("BIC1").ToString)

                        Back(11) = Trim(TargetDataReader("Bank2").ToString)
                        Back(12) = Trim(TargetDataReader("Bankleitzahl2").ToString)
                        Back(13) = Trim(TargetDataReader("Kontonummer2").ToString)
                        Back(14) = Trim(TargetDataReader("IBAN2").ToString)
                        Back(15) = Trim(TargetDataReader("BIC2").ToString)
                    End While
                    TargetDataReader.Close()
                    objCmd.Dispose()
                Catch ex As Exception
                    Dim myStack As New Diagnostics.StackTrace(True)
                    Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                    Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("SYRINEX_Get_MandantenInfo", sfFileName, sfLineNumber, ex.Message)
                End Try
                Connect_Target.Close()
                Connect_Target.Dispose()
            Catch ex As Exception
                Dim myStack As New Diagnostics.StackTrace(True)
                Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("SYRINEX_Get_MandantenInfo", sfFileName, sfLineNumber, ex.Message)
            End Try
        End If
        Return Back
    End Function
    ''' <summary>
    ''' Returns eleven text slots for an Adressen row: 0 name, 1 Ort, 2 Steuernummer, 3 account, 4
    ''' Zahlungskondition, 5 PLZ, 6 Strasse, 7 Steuer, 8 Zahlungskondition again, 9 Waehrung and 10
    ''' Nummer.
    ''' </summary>
    Public Function SYRINEX_Get_KundenInfo(ByVal AdressenID As String) As Array
        Dim Back(10) As String

        If IsNumeric(AdressenID) Then
            Dim Connect_Target As OdbcConnection
            Dim conStrg As String = Get_MyConnectionStrg()
            Dim strSql As String = ""
            If Get_ServerTyp() = 0 Then
                strSql = "SELECT * FROM [Adressen] WHERE ([Adresse] IN (" & AdressenID & "))"
            Else
                strSql = "SELECT * FROM `adressen` where (`Adresse` IN (" & AdressenID & "))"
            End If
            Try
                Connect_Target = New OdbcConnection(conStrg)
                Connect_Target.Open()
                Try
                    Dim objCmd As New OdbcCommand(strSql, Connect_Target)
                    Dim TargetDataReader As OdbcDataReader = objCmd.ExecuteReader()

                    While TargetDataReader.Read()
                        ' Same name rule as the client info: Firma1, or Name and Vorname, cut to
                        ' 50 with "&" changed to "und" afterwards.
                        If TargetDataReader("Firma1").ToString = "" Then
                            Back(0) = Trim(Left(TargetDataReader("Name").ToString & " " & TargetDataReader("Vorname").ToString, 50))
                        Else
                            Back(0) = Trim(Left(TargetDataReader("Firma1").ToString, 50))
                        End If

                        Back(0) = Replace(Back(0), "&", "und")

                        Back(1) = Trim(TargetDataReader("Ort").ToString)
                        Back(2) = Trim(TargetDataReader("Steuernummer").ToString)

                        ' The account falls back in order: FibuKontonummer if non-empty, otherwise
                        ' Fibusammelkonto, otherwise Nummer. Example: empty FibuKontonummer and
                        ' Fibusammelkonto "1400" give "1400".
                        If TargetDataReader("FibuKontonummer").ToString <> "" Then
                            Back(3) = TargetDataReader("FibuKontonummer").ToString
                        ElseIf TargetDataReader("Fibusammelkonto").ToString <> "" Then
                            Back(3) = TargetDataReader("Fibusammelkonto").ToString
                        Else
                            Back(3) = TargetDataReader("Nummer")
                        End If

                        ' Slots 4 and 8 both carry Zahlungskondition, so a caller can read it from
                        ' either index.
                        Back(4) = TargetDataReader("Zahlungskondition").ToString

                        Back(5) = TargetDataReader("PLZ").ToString
                        Back(6) = TargetDataReader("Strasse").ToString
                        Back(7) = TargetDataReader("Steuer").ToString
                        Back(8) = TargetDataReader("Zahlungskondition").ToString
                        Back(9) = TargetDataReader("Waehrung").ToString
                        Back(10) = TargetDataReader("Nummer").ToString
                    End While
                    TargetDataReader.Close()
                    objCmd.Dispose()
                Catch ex As Exception
                    Dim myStack As New Diagnostics.StackTrace(True)
                    Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                    Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("SYRINEX_Get_KundenInfo", sfFileName, sfLineNumber, ex.Message)
                End Try
                Connect_Target.Close()
                Connect_Target.Dispose()
            Catch ex As Exception
                Dim myStack As New Diagnostics.StackTrace(True)
                Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("SYRINEX_Get_KundenInfo", sfFileName, sfLineNumber, ex.Message)
            End Try
        End If
        Return Back
    End Function
    ''' <summary>
    ''' Returns the Bezeichnung of the Warengruppe row with the given id, cut to 60 characters and
    ''' trimmed. It returns "" when the id is not numeric, no row matches or the query fails.
    ''' </summary>
    Public Function SYRINEX_Get_Warengruppe(ByVal WarengruppeID As String) As String
        Dim Back As String = ""
        If IsNumeric(WarengruppeID) Then
            Dim Connect_Target As OdbcConnection
            Dim conStrg As String = Get_MyConnectionStrg()
            Dim strSql As String = ""
            Try
                Connect_Target = New OdbcConnection(conStrg)
                Connect_Target.Open()
                Try
                    If Get_ServerTyp() = 0 Then
                        strSql = "SELECT * FROM [Warengruppe] WHERE ([Warengruppe] IN (" & WarengruppeID & "))"
                    Else
                        strSql = "SELECT * FROM `warengruppe` where (`Warengruppe` IN (" & WarengruppeID & "))"
                    End If

                    Dim objCmd As New OdbcCommand(strSql, Connect_Target)
                    Dim TargetDataReader As OdbcDataReader = objCmd.ExecuteReader()

                    ' With several matching rows, the last one read is kept.
                    While TargetDataReader.Read()
                        Back = Trim(Left(TargetDataReader("Bezeichnung").ToString, 60))
                    End While
                    TargetDataReader.Close()
                    objCmd.Dispose()
                Catch ex As Exception
                    Dim myStack As New Diagnostics.StackTrace(True)
                    Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                    Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("SYRINEX_Get_Warengruppe", sfFileName, sfLineNumber, ex.Message)
                End Try
                Connect_Target.Close()
                Connect_Target.Dispose()
            Catch ex As Exception
                Dim myStack As New Diagnostics.StackTrace(True)
                Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("SYRINEX_Get_Warengruppe", sfFileName, sfLineNumber, ex.Message)
            End Try
        End If
        Return Back
    End Function
    ''' <summary>
    ''' Five slots in order: Artikelnummer, Bezeichnung, Umsatzsteuer, Währung, Warengruppe. They
    ''' are held as text and stay Nothing when no row is read.
    ''' </summary>
    Public Function SYRINEX_Get_Artikel(ByVal ArtikelID As String) As Array
        Dim Back(4) As String
        Dim MyCount As Integer = 0

        If IsNumeric(ArtikelID) Then
            Dim Connect_Target As OdbcConnection
            Dim conStrg As String = Get_MyConnectionStrg()
            Dim strSql As String = ""
            Try
                Connect_Target = New OdbcConnection(conStrg)
                Connect_Target.Open()
                Try
                    If Get_ServerTyp() = 0 Then
                        ' The numeric check above keeps this IN list to a single number.
                        strSql = "SELECT * FROM [Artikel] WHERE ([Artikel] IN (" & ArtikelID & "))"
                    Else
                        strSql = "SELECT * FROM `artikel` where (`Artikel` IN (" & ArtikelID & "))"
                    End If

                    Dim objCmd As New OdbcCommand(strSql, Connect_Target)
                    Dim TargetDataReader As OdbcDataReader = objCmd.ExecuteReader()

                    ' With several rows, the last one read fills all five slots. The column name
                    ' "Währung" has to match the database spelling, umlaut included.
                    While TargetDataReader.Read()
                        Back(0) = Trim(TargetDataReader("Artikelnummer").ToString)
                        Back(1) = Trim(TargetDataReader("Bezeichnung").ToString)
                        Back(2) = Trim(TargetDataReader("Umsatzsteuer").ToString)
                        Back(3) = Trim(TargetDataReader("Währung").ToString)
                        Back(4) = Trim(TargetDataReader("Warengruppe").ToString)
                    End While
                    TargetDataReader.Close()
                    objCmd.Dispose()
                Catch ex As Exception
                    Dim myStack As New Diagnostics.StackTrace(True)
                    Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                    Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("SYRINEX_Get_Artikel", sfFileName, sfLineNumber, ex.Message)
                End Try
                Connect_Target.Close()
                Connect_Target.Dispose()
            Catch ex As Exception
                Dim myStack As New Diagnostics.StackTrace(True)
                Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("SYRINEX_Get_Artikel", sfFileName, sfLineNumber, ex.Message)
            End Try
        End If
        Return Back
    End Function
    ''' <summary>
    ''' Returns three Double rates read from the first three MWST rows in MwSt_Satz order, chosen
    ''' according to the date myDatum. A value that is not a date returns the fixed values 19, 7 and
    ''' 0 without touching the database.
    ''' </summary>
    Public Function SYRINEX_Get_MwSt(ByVal myDatum As String) As Array
        Dim Back(2) As Double
        Dim MyCount As Integer = 0

        If IsDate(myDatum) = False Then
            Back(0) = 19
            Back(1) = 7
            Back(2) = 0
        Else
            Dim Connect_Target As OdbcConnection
            Dim conStrg As String = Get_MyConnectionStrg()
            Dim strSql As String = ""
            Try
                Connect_Target = New OdbcConnection(conStrg)
                Connect_Target.Open()
                Try
                    If Get_ServerTyp() = 0 Then
                        ' TOP 3 and LIMIT 0,3 cap the rows at three, which keeps MyCount within
                        ' the three slots of Back.
                        strSql = "SELECT Top 3 * from [MWST] ORDER BY [MwSt_Satz]"
                    Else
                        strSql = "SELECT * FROM `mwst` ORDER BY `MwSt_Satz` Limit 0,3"
                    End If

                    Dim objCmd As New OdbcCommand(strSql, Connect_Target)
                    Dim TargetDataReader As OdbcDataReader = objCmd.ExecuteReader()

                    While TargetDataReader.Read()
                        ' Both stored dates are normalised to day.month.year text through
                        ' FormatiereDatum before CDate parses them.
                        Dim MyAltDatum As String = FormatiereDatum(TargetDataReader("Datum").ToString, "dd.MM.yyyy")
                        Dim MyNewDatum As String = FormatiereDatum(TargetDataReader("NEU_Datum").ToString, "dd.MM.yyyy")
                        ' Each slot starts with MwSt, the value that stays in effect for dates
                        ' before Datum.
                        Back(MyCount) = TargetDataReader("MwSt")

                        ' A date from Datum up to, but not including, NEU_Datum selects NMwSt, and
                        ' a date on or after NEU_Datum selects NEU_MWST. With fewer than three
                        ' rows, the remaining slots stay 0. A stored date that does not parse ends
                        ' the loop in the Catch, and the slots filled so far are kept.
                        If CDate(myDatum) >= CDate(MyAltDatum) And CDate(myDatum) < CDate(MyNewDatum) Then
                            Back(MyCount) = TargetDataReader("NMwSt")
                        ElseIf CDate(myDatum) >= CDate(MyNewDatum) Then
                            Back(MyCount) = TargetDataReader("NEU_MWST")
                        End If

                        MyCount = MyCount + 1
                    End While
                    TargetDataReader.Close()
                    objCmd.Dispose()
                Catch ex As Exception
                    Dim myStack As New Diagnostics.StackTrace(True)
                    Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                    Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("SYRINEX_Get_MwSt", sfFileName, sfLineNumber, ex.Message)
                End Try
                Connect_Target.Close()
                Connect_Target.Dispose()
            Catch ex As Exception
                Dim myStack As New Diagnostics.StackTrace(True)
                Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("SYRINEX_Get_MwSt", sfFileName, sfLineNumber, ex.Message)
            End Try
        End If
        Return Back
    End Function
    ''' <summary>
    ''' Four slots: 0 Umsatzsteuer key, 1 Währung, 2 Artikelnummer, 3 Warengruppe.
    ''' SYRINEX_Get_Postionen_from_Auftrag reads slot 0 as the tax key.
    ''' </summary>
    Public Function SYRINEX_Get_Artikel_from_Positionen(ByVal ArtikelID As String) As Array
        Dim Back(3) As String

        If IsNumeric(ArtikelID) Then
            Dim Connect_Target As OdbcConnection
            Dim conStrg As String = Get_MyConnectionStrg()
            Dim strSql As String = ""
            If Get_ServerTyp() = 0 Then
                ' Val normalises the id before it goes into the query. Example: " 0042 " passes
                ' IsNumeric and becomes 42.
                strSql = "SELECT * FROM [Artikel]  where ([Artikel] IN (" & Val(ArtikelID) & "))"
            Else
                strSql = "SELECT * FROM `artikel` where (`Artikel` IN (" & Val(ArtikelID) & "))"
            End If
            Try
                Connect_Target = New OdbcConnection(conStrg)
                Connect_Target.Open()
                Try
                    Dim objCmd As New OdbcCommand(strSql, Connect_Target)
                    Dim TargetDataReader As OdbcDataReader = objCmd.ExecuteReader()

                    While TargetDataReader.Read()
                        ' Umsatzsteuer and Währung are copied only when numeric. Otherwise slots 0
                        ' and 1 stay Nothing, and SYRINEX_Get_Postionen_from_Auftrag then adds
                        ' nothing for that position.
                        If IsNumeric(TargetDataReader("Umsatzsteuer")) Then
                            Back(0) = TargetDataReader("Umsatzsteuer")
                        End If
                        If IsNumeric(TargetDataReader("Währung")) Then
                            Back(1) = TargetDataReader("Währung")
                        End If
                        ' These two columns are copied without ToString, so a NULL value here
                        ' raises the conversion error that the Catch logs.
                        Back(2) = TargetDataReader("Artikelnummer")
                        Back(3) = TargetDataReader("Warengruppe")
                    End While
                    TargetDataReader.Close()
                    objCmd.Dispose()
                Catch ex As Exception
                    Dim myStack As New Diagnostics.StackTrace(True)
                    Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                    Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("SYRINEX_Get_Artikel_from_Positionen", sfFileName, sfLineNumber, ex.Message)
                End Try
                Connect_Target.Close()
                Connect_Target.Dispose()
            Catch ex As Exception
                Dim myStack As New Diagnostics.StackTrace(True)
                Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("SYRINEX_Get_Artikel_from_Positionen", sfFileName, sfLineNumber, ex.Message)
            End Try
        End If
        Return Back
    End Function
    ''' <summary>
    ''' Sums Anzahl times Preis of an order's positions into three totals by the article's tax key:
    ''' slot 0 for key "1", slot 1 for "2" and slot 2 for "3". Positions with any other key, with no
    ''' article, or with non-numeric quantity or price are left out, and every slot starts at 0.
    ''' </summary>
    Public Function SYRINEX_Get_Postionen_from_Auftrag(ByVal AuftragsID As String) As Array
        Dim Back(2) As Double
        Dim MyValue() As String, MyAmount As Double

        If IsNumeric(AuftragsID) Then
            Dim Connect_Target As OdbcConnection
            Dim conStrg As String = Get_MyConnectionStrg()
            Dim strSql As String = ""
            If Get_ServerTyp() = 0 Then
                strSql = "SELECT * FROM [Positionen] where ([Auftrag] IN (" & Val(AuftragsID) & "))"
            Else
                strSql = "SELECT * FROM `positionen` where (`Auftrag` IN (" & Val(AuftragsID) & "))"
            End If
            Try
                Connect_Target = New OdbcConnection(conStrg)
                Connect_Target.Open()
                Try
                    Dim objCmd As New OdbcCommand(strSql, Connect_Target)
                    Dim TargetDataReader As OdbcDataReader = objCmd.ExecuteReader()

                    While TargetDataReader.Read()
                        ' Only positions whose Artikel value is numeric are looked up and summed.
                        If IsNumeric(TargetDataReader("Artikel")) Then

                            ' Each position triggers its own article query on a separate
                            ' connection while this reader is still open. The cost therefore grows
                            ' with the number of positions.
                            MyValue = SYRINEX_Get_Artikel_from_Positionen(TargetDataReader("Artikel"))

                            If IsNumeric(TargetDataReader("Anzahl")) And IsNumeric(TargetDataReader("Preis")) Then
                                MyAmount = 0
                                ' The position's Art decides the sign. Art 0, 2 and 10 add, 6 and
                                ' 11 subtract, 7 and 13 are ignored, and any other Art adds.
                                ' Example: Art 0 with key "1" and 2 × 10, plus Art 6 with key "1"
                                ' and 1 × 5, leaves slot 0 at 15.
                                Select Case TargetDataReader("Art")
                                    Case 0, 2, 10
                                        ' The key is the article's Umsatzsteuer value stored as
                                        ' text, so a numeric 1 in the database matches "1".
                                        Select Case MyValue(0)
                                            Case "1"
                                                Back(0) = Back(0) + (TargetDataReader("Anzahl") * TargetDataReader("Preis"))
                                            Case "2"
                                                Back(1) = Back(1) + (TargetDataReader("Anzahl") * TargetDataReader("Preis"))
                                            Case "3"
                                                Back(2) = Back(2) + (TargetDataReader("Anzahl") * TargetDataReader("Preis"))
                                        End Select
                                    Case 6, 11
                                        Select Case MyValue(0)
                                            Case "1"
                                                Back(0) = Back(0) - (TargetDataReader("Anzahl") * TargetDataReader("Preis"))
                                            Case "2"
                                                Back(1) = Back(1) - (TargetDataReader("Anzahl") * TargetDataReader("Preis"))
                                            Case "3"
                                                Back(2) = Back(2) - (TargetDataReader("Anzahl") * TargetDataReader("Preis"))
                                        End Select
                                    Case 7, 13
                                    Case Else
                                        Select Case MyValue(0)
                                            Case "1"
                                                Back(0) = Back(0) + (TargetDataReader("Anzahl") * TargetDataReader("Preis"))
                                            Case "2"
                                                Back(1) = Back(1) + (TargetDataReader("Anzahl") * TargetDataReader("Preis"))
                                            Case "3"
                                                Back(2) = Back(2) + (TargetDataReader("Anzahl") * TargetDataReader("Preis"))
                                        End Select
                                End Select
                                MyAmount = (TargetDataReader("Anzahl") * TargetDataReader("Preis"))
                            End If
                        End If
                    End While
                    TargetDataReader.Close()
                    objCmd.Dispose()
                Catch ex As Exception
                    Dim myStack As New Diagnostics.StackTrace(True)
                    Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                    Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("SYRINEX_Get_Postionen_from_Auftrag", sfFileName, sfLineNumber, ex.Message)
                End Try
                Connect_Target.Close()
                Connect_Target.Dispose()
            Catch ex As Exception
                Dim myStack As New Diagnostics.StackTrace(True)
                Dim sfFileName As String = myStack.GetFrame(0).GetFileName
                Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("SYRINEX_Get_Postionen_from_Auftrag", sfFileName, sfLineNumber, ex.Message)
            End Try
        End If
        Return Back
    End Function
    ''' <summary>
    ''' Returns myValue as yyyy-MM-dd text, using today's date when myValue is not a date. Example:
    ''' a value that parses to day 5, month 3 comes back with "-03-05" at the end after the year.
    ''' </summary>
    Public Function SYRINEX_FormatiereDatum(ByVal myValue As String, ByVal myFormat As String) As String
        ' The format argument is overwritten right away, so whatever format the caller passes has
        ' no effect on the result.
        myFormat = "yyyy-MM-dd"

        Dim MyResult As String
        Dim myMonat As String = ""
        Dim myTag As String = ""
        Dim myJahr As String = ""

        Try
            myFormat = myFormat.ToUpper
            ' IsDate and CDate parse with the current culture, so the same text can give different
            ' dates on machines with different settings.
            If IsDate(myValue) = False Then
                myValue = Date.Today.ToString("yyyy-MM-dd")
            Else
                myValue = CDate(myValue).ToString("yyyy-MM-dd")
            End If

            Dim MyDateArray() As String
            Dim Back As Boolean = True
            ' Splitting the ISO text on "-" yields year, month and day in that order.
            MyDateArray = Split(myValue, "-", , CompareMethod.Binary)
            myJahr = MyDateArray(0)
            myMonat = MyDateArray(1)
            myTag = MyDateArray(2)

            ' Monat vertauschen
            MyResult = Replace(myFormat, "MM", myMonat)
            ' Tag vertauschen
            MyResult = Replace(MyResult, "DD", myJahr)
            ' Jahr vertauschen
            MyResult = Replace(MyResult, "YYYY", myTag)
            ' The returned value is the ISO text from above.
            MyResult = myValue
        Catch ex As Exception
            Dim myStack As New Diagnostics.StackTrace(True)
            Dim sfFileName As String = myStack.GetFrame(0).GetFileName
            Dim sfLineNumber As Integer = myStack.GetFrame(0).GetFileLineNumber
            WriteErrorLogFile("SYRINEX_FormatiereDatum", sfFileName, sfLineNumber, ex.Message)
            ' Any error is logged, and "" is returned instead of a date.
            MyResult = ""
        End Try
        Return MyResult
    End Function
End Module
