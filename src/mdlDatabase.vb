Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Data.Sql
Imports System.Security.Cryptography

Public Module mdlDatabase

    Public DataBaseSetting_In_Ordnung As Boolean

    ''' <summary>
    ''' Returns a select list of all columns of TabellenName with date columns formatted as text, or
    ''' "*" when no columns are found.
    ''' </summary>
    Public Function Get_All_Fields(ByVal TabellenName As String) As String

        ' Ermittelt alle Felder aus der Tabelle und bereitet sie als Select para auf ->> Select als String
        '-> Name als String

        Dim MyConnectionStrg As String = Get_MyConnectionStrg()
        Dim AbfrageQuery As String = ""
        Dim MyServerTyp As Integer = 0
        Dim myStrg As String = ""
        Dim MyType As String = ""
        Dim MyConnection As System.Data.Odbc.OdbcConnection

        Try

            MyConnection = New OdbcConnection(MyConnectionStrg)
            MyConnection.Open()

            Try

                MyServerTyp = Get_ServerTyp()
                If MyServerTyp = 0 Then
                    ' MSSQL
                    AbfrageQuery = "SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = ?"
                Else
                    ' LIKE '%' matches every non-null column name. MySQL lists the tables of all
                    ' databases here, so only the connected one (DATABASE()) is read, as the MSSQL
                    ' query reads only its own database.
                    AbfrageQuery = "SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE column_name LIKE '%'  AND TABLE_NAME = ? AND TABLE_SCHEMA = DATABASE()"
                End If


                Dim FelderName As String = ""

                Dim AbfrageCmd As New OdbcCommand(AbfrageQuery, MyConnection)
                ' ODBC binds parameters by position to each "?", so the name "@TableName" is
                ' ignored. A second placeholder would need its value added in the same order.
                AbfrageCmd.Parameters.AddWithValue("@TableName", TabellenName)
                Dim AbfrageReader As OdbcDataReader = AbfrageCmd.ExecuteReader()

                If AbfrageReader.HasRows Then

                    While AbfrageReader.Read()

                        ' INFORMATION_SCHEMA.COLUMNS lists its columns in the standard order.
                        ' Ordinal 3 is COLUMN_NAME and ordinal 7 is DATA_TYPE, so "SELECT *" here
                        ' depends on that order for both servers.
                        FelderName = AbfrageReader(3).ToString ' Position 3 ist der Feldname
                        If MyServerTyp = 0 Then
                            'MSSQL
                            ' Select-Befehl aus Feldern erzeugen
                            If myStrg = "" Then
                                'Erstes Feld
                                If AbfrageReader(7) = "datetime" Then
                                    ' The alias repeats the column name, so the formatted date
                                    ' keeps its original heading. Example: columns Id (int) and
                                    ' Created (datetime) give "[Id],
                                    ' Format([Created],'dd-MM-yyyy') as [Created]".
                                    myStrg = myStrg & "Format([" & FelderName & "],'dd-MM-yyyy') as [" & FelderName & "]"
                                Else
                                    myStrg = myStrg & "[" & FelderName & "]"
                                End If
                            Else
                                If AbfrageReader(7) = "datetime" Then
                                    myStrg = myStrg & ", Format([" & FelderName & "],'dd-MM-yyyy') as [" & FelderName & "]"
                                Else
                                    myStrg = myStrg & ", [" & FelderName & "]"
                                End If
                            End If

                        Else
                            'MySQL
                            If myStrg = "" Then
                                'Erstes Feld
                                If AbfrageReader(7) = "date" Then
                                    ' On MySQL only the type "date" is reformatted, while on MSSQL
                                    ' only "datetime" is. Both give day-month-four-digit-year with
                                    ' dashes.
                                    myStrg = myStrg & "DATE_FORMAT(`" & FelderName & "`,'%d-%m-%Y') as " & FelderName
                                Else
                                    myStrg = myStrg & "`" & FelderName & "`"
                                End If
                            Else
                                If AbfrageReader(7) = "date" Then
                                    myStrg = myStrg & ", DATE_FORMAT(`" & FelderName & "`,'%d-%m-%Y') as " & FelderName
                                Else
                                    myStrg = myStrg & ", `" & FelderName & "`"
                                End If
                            End If
                        End If
                    End While
                Else
                    'Keine Datensätze vorhanden.
                End If
                AbfrageReader.Close()
                AbfrageCmd.Dispose()

            Catch ex As Exception

            End Try

            MyConnection.Close()
            MyConnection.Dispose()

        Catch ex As Exception

        End Try

        ' Every failure above is swallowed, and an unknown table yields no rows. In both cases the
        ' caller gets "*" and selects all columns without date formatting.
        If myStrg = "" Then
            Get_All_Fields = "*"
        Else
            Get_All_Fields = myStrg
        End If

    End Function

    ''' <summary>
    ''' Builds a SqlClient string without an ODBC driver. An empty server returns "". myDirekt True
    ''' uses the given login and False uses Windows authentication. Without a database, the login's
    ''' default database applies.
    ''' </summary>
    Public Function SqlCommandConnectionStrg(ByVal myServer As String, ByVal myDatabase As String, ByVal myPort As String, ByVal myUsername As String, ByVal myPasswort As String, ByVal myDirekt As Boolean) As String

        ' 2018-08-18
        ' MSSQL
        Dim MyConnectionStrg As String = ""

        If myServer = "" Then
            MyConnectionStrg = ""
        Else

            ' Port anhängen, wenn angegeben
            If myPort <> "" Then
                myServer = myServer & "," & myPort
            End If
            If myDatabase <> "" Then
                If myDirekt Then
                    MyConnectionStrg = "Server=" & myServer & ";Database=" & myDatabase & ";User Id=" & myUsername & ";Password=" & myPasswort & ";"
                Else
                    MyConnectionStrg = "Server=" & myServer & ";Database=" & myDatabase & ";Integrated Security=SSPI;"
                End If
            Else
                If myDirekt Then
                    MyConnectionStrg = "Server=" & myServer & ";User Id=" & myUsername & ";Password=" & myPasswort & ";"
                Else
                    MyConnectionStrg = "Server=" & myServer & ";Integrated Security=SSPI;"
                End If

            End If
        End If

        Return MyConnectionStrg

    End Function

    ''' <summary>
    ''' Builds an ODBC string. No return type is declared, so the result is Object. For MySQL, if
    ''' server, database, user or password is empty, nothing is assigned and Nothing is returned.
    ''' </summary>
    Public Function Get_NewConnectionStrg(ByVal myServer As String, ByVal myServerTyp As Integer, ByVal myDatabase As String, ByVal myPort As String, ByVal myUsername As String, ByVal myPasswort As String, ByVal myDirekt As Boolean)

        ' 2019-04-10
            'myServerTyp 0 ist MSSQL
            'myServerTyp 1 ist MySQL

            If myServerTyp = 0 Then
                'MSSQL

                'Prüfe ob Port eine Zahl ist 
                If IsNumeric(myPort) Then
                    ' Unlike SqlCommandConnectionStrg, a non-numeric port is dropped silently
                    ' here.
                    myServer = myServer & "," & myPort
                End If

                If Not myDatabase = "" Then
                    If myDirekt Then
                    ' Direkt MIT Anmeldung
                    Get_NewConnectionStrg = "Driver={SQL Server};Server=" & myServer & ";Database=" & myDatabase & ";Uid=" & myUsername & ";Pwd=" & myPasswort & ";"
                    Else
                    ' Direkt mit Windows Authentifezierung
                    Get_NewConnectionStrg = "Driver={SQL Server};Server=" & myServer & ";Database=" & myDatabase & ";Trusted_Connection=Yes;"
                    End If
                Else
                    If myDirekt Then
                    ' Direkt MIT Anmeldung
                    Get_NewConnectionStrg = "Driver={SQL Server};Server=" & myServer & ";Uid=" & myUsername & ";Pwd=" & myPasswort & ";"
                    Else
                    ' Direkt mit Windows Authentifezierung
                    Get_NewConnectionStrg = "Driver={SQL Server};Server=" & myServer & ";Trusted_Connection=Yes;"
                    End If
                        End If
            Else
                'MySQL
                If Not myServer = "" And Not myDatabase = "" And Not myUsername = "" And Not myPasswort = "" Then
                    If IsNumeric(myPort) Then
                        'MySQL über Port - Wer unsicher ist also username und passwort leer lassen, exe muss ohnehin angepasst werden
                        Get_NewConnectionStrg = "Driver={MySQL ODBC 3.51 Driver};Server=" & myServer & ";Database=" & myDatabase & ";UID=" & myUsername & ";Password=" & myPasswort & ";PORT=" & myPort & ";Option=3"
                    Else
                        'MySQL ohne Port  - Wer unsicher ist also username und passwort leer lassen, exe muss ohnehin angepasst werden
                        Get_NewConnectionStrg = "Driver={MySQL ODBC 3.51 Driver};Server=" & myServer & ";Database=" & myDatabase & ";UID=" & myUsername & ";Password=" & myPasswort & ";Option=3;"
                End If
            End If
        End If

    End Function


    Public Function Get_MyConnectionStrg() As String

        ' 2020-09-08
        ' Basierend auf Get_InI() Benötigter Strings wird ermittelt. Wenn Strings nicht verfügbar, dann Standard Connection String

        Dim MyServer As String
        Dim MyConnectionStrg As String

        ' The cached string is reused only while Running is set. Otherwise every call rereads the
        ' INI and rebuilds the string.
        If Running Then
            ' VB compares Nothing equal to "". An incomplete MySQL setup, which caches Nothing, is
            ' therefore rebuilt on the next call.
            If RunningSQLStrg <> "" Then
                'SQL Strg läuft bereits in der Anwendung
                Get_MyConnectionStrg = RunningSQLStrg
                Exit Function
            End If
        End If

        'RunningSQL ist leer -> 
        If Get_ServerTyp() = 0 Then
            'MSSQL
            SyncServerTyp = 0
        Else
            'MySQL 
            SyncServerTyp = 1
        End If


        If SyncServerTyp = 0 Then
            'MSSQL
            MyServer = Get_ComputerName()
            ' Default when the INI names no server is the local SQL Express instance, e.g.
            ' computer "pc01" gives "PC01\SQLEXPRESS".
            MyServer = MyServer.ToUpper & "\SQLEXPRESS"
        Else
            'MySQL
            MyServer = "localhost"
        End If

        'Default Code
        ' Variablen ermitteln. Zwischenspeichern.
        SyncServer = Get_InI("Database", "Server", MyServer, "")
        SyncDatabase = Get_InI("Database", "Datenbank", "SYRINEX_WAWI_DB", "")

        SyncDatabasePort = Get_InI("Database", "Port", "", "")

        SyncDatabaseUser = Get_InI("Database", "Benutzername", "", "")
        SyncDatabasePasswort = Get_InI("Database", "Passwort", "", "")

        ' Passwort entschlüsseln
        SyncDatabasePasswort = Decrypt(SyncDatabasePasswort)

        If SyncServerTyp = 0 Then
            'MSSQL
            If SyncDatabasePort <> "" Then
                ' The port is appended in the "host,port" form SQL Server drivers accept. Any
                ' non-empty value is appended, numeric or not.
                SyncServer = SyncServer & "," & SyncDatabasePort
            End If

            If Not SyncDatabase = "" Then
                ' "0", which is also the default when the key is missing, means SQL Server login
                ' with user and password. Any other value uses Windows authentication.
                If Get_InI("Database", "Windowsanmeldung", "0", "") = "0" Then
                    ' Direkt MIT Anmeldung
                    MyConnectionStrg = "Driver={SQL Server};Server=" & SyncServer & ";Database=" & SyncDatabase & ";Uid=" & SyncDatabaseUser & ";Pwd=" & SyncDatabasePasswort & ";"
                Else
                    ' Direkt mit Windows Authentifezierung
                    MyConnectionStrg = "Driver={SQL Server};Server=" & SyncServer & ";Database=" & SyncDatabase & ";Trusted_Connection=Yes;"
                End If
            Else
                If Get_InI("Database", "Windowsanmeldung", "0", "") = "0" Then
                    ' Direkt MIT Anmeldung
                    MyConnectionStrg = "Driver={SQL Server};Server=" & SyncServer & ";Uid=" & SyncDatabaseUser & ";Pwd=" & SyncDatabasePasswort & ";"
                Else
                    ' Direkt mit Windows Authentifezierung
                    MyConnectionStrg = "Driver={SQL Server};Server=" & SyncServer & ";Trusted_Connection=Yes;"
                End If
            End If
        Else
            'MySQL
            If Not SyncServer = "" And Not SyncDatabase = "" And Not SyncDatabaseUser = "" And Not SyncDatabasePasswort = "" Then

                If IsNumeric(SyncDatabasePort) Then
                    'MySQL über Port - Wer unsicher ist also username und passwort leer lassen, exe muss ohnehin angepasst werden
                    MyConnectionStrg = "Driver={MySQL ODBC 3.51 Driver};Server=" & SyncServer & ";Database=" & SyncDatabase & ";UID=" & SyncDatabaseUser & ";Password=" & SyncDatabasePasswort & ";PORT=" & SyncDatabasePort & ";Option=3"
                Else
                    'MySQL ohne Port  - Wer unsicher ist also username und passwort leer lassen, exe muss ohnehin angepasst werden
                    MyConnectionStrg = "Driver={MySQL ODBC 3.51 Driver};Server=" & SyncServer & ";Database=" & SyncDatabase & ";UID=" & SyncDatabaseUser & ";Password=" & SyncDatabasePasswort & ";Option=3;"
                End If
            End If
        End If

        ' Connection String zurückgeben.
        Get_MyConnectionStrg = MyConnectionStrg

        ' Connection String zwischenspeichern.
        RunningSQLStrg = MyConnectionStrg
        ' String and server type are cached together, so RunningServerTyp always belongs to
        ' RunningSQLStrg.
        RunningServerTyp = SyncServerTyp


    End Function

    ''' <summary>
    ''' Runs SQLStrg on a new connection built by Get_MyConnectionStrg. Returns False when that
    ''' connection cannot be opened or the statement fails. The outer handler is reached only if
    ''' building the string throws.
    ''' </summary>
    Public Function ExeCuteQuery(SQLStrg As String) As Boolean

        ' Führt einen Query ODBC aus. Wenn ohnehin kein valider Verbindungsstring vorhanden, dann wird dieser auch überprüft
        ' wenn kein SQLStrg übergeben wird oder die eigene Verbindungstring invalide, dann wird die Setting Datei geöffnet

        Dim MyConnectionStrg As String
        Dim MyTest As System.Data.Odbc.OdbcConnection

        Dim MyCommand As System.Data.Odbc.OdbcCommand

        Try

            MyConnectionStrg = Get_MyConnectionStrg()

            Try

                MyTest = New OdbcConnection(MyConnectionStrg)
                MyTest.Open()

                Try
                    MyCommand = New OdbcCommand(SQLStrg, MyTest)
                    MyCommand.ExecuteReader()
                    MyCommand.Dispose()
                    ExeCuteQuery = True

                Catch ex As Exception

                End Try

                MyTest.Close()
                MyTest.Dispose()

                ' True means the statement ran. A failing command is swallowed above and leaves
                ' the result False.

            Catch ex As Exception

            End Try

        Catch ex As Exception
            ' ODBC
            If InStr(SQLStrg, "ALTER TABLE") > Nothing Then
                'Feld nicht gefunden.
            End If
            ' InStr returns 0 when the text is absent, and Nothing converts to 0, so "> Nothing"
            ' means the text occurs.
            If InStr(SQLStrg, "Delete") > Nothing Then
                'Feldname nicht gefunden.
            End If
            ' Frame 0 is this method. File name and line come from debug symbols and are Nothing
            ' and 0 without them.
            Dim FileName As String = New StackTrace(True).GetFrame(0).GetFileName()
            Dim LineNumber As Integer = New StackTrace(True).GetFrame(0).GetFileLineNumber()
            WriteErrorLogFile("ExeCuteQuery_ODBC " & SQLStrg, FileName, LineNumber, ex.Message)
        End Try

    End Function

    Public Function TestOdbcConnection(ConnectionStrg As String) As Boolean
        '08-08-2018
        If ConnectionStrg = "" Then
            ' An empty string is rejected without trying to connect.
            TestOdbcConnection = False
        Else
            Try
                Dim objConn As New OdbcConnection(ConnectionStrg)
                objConn.Open()
                objConn.Close()
                TestOdbcConnection = True
            Catch ex As Exception
                TestOdbcConnection = False
            End Try
        End If

    End Function

    Public Function SQLExpr(ByVal sExpr As String) As String

        ' Ersetzt Anführungszeichen in SQL Strings
        ' 15.03.2016
        Dim fnd As Integer
        Dim i As Integer

        fnd = -1
        ' The loop ends when InStr returns 0, which converts to False. An empty string comes back
        ' unchanged.
        Do
            ' fnd starts at -1, so the first search begins at position 1. After a quote is
            ' doubled, the search resumes at fnd + 2, past the inserted copy, so each quote is
            ' doubled exactly once. Example: "O'Brien" becomes "O''Brien".
            fnd = InStr(fnd + 2, sExpr, "'")
            If fnd > 0 Then
                sExpr = Left(sExpr, fnd) _
                & Chr(39) _
                & Mid(sExpr, fnd + 1)
            End If
        Loop While fnd

        Return sExpr
    End Function


    Public Function DbRowExist(ByVal SQL As String) As Boolean

        ' Überprüft die Existenz eines Datensatzes
        ' Vorher unbedingt auf existenz des Feldes prüfen, da sonst fehler!
        ' 17.03.2016

        Dim MyConnectionStrg As String = Get_MyConnectionStrg()

        Dim Tabellename As String = ""
        Dim AbfrageCmd As OdbcCommand
        Dim ExistReader As OdbcDataReader

        Dim MyTest As System.Data.Odbc.OdbcConnection

        Try

            MyTest = New OdbcConnection(MyConnectionStrg)
            MyTest.Open()

            Try

                AbfrageCmd = New OdbcCommand(SQL, MyTest)
                ExistReader = AbfrageCmd.ExecuteReader()

                ' SQL runs exactly as passed, so callers must build and escape it. No rows or any
                ' error leaves the result False.
                If ExistReader.HasRows Then
                    DbRowExist = True
                End If

                ExistReader.Close()
                AbfrageCmd.Dispose()

            Catch ex As Exception
                DbRowExist = False
            End Try

            MyTest.Close()
            MyTest.Dispose()

        Catch ex As Exception
            DbRowExist = False
        End Try

    End Function

    Public Function DbFieldExists(FieldName As String, ByVal TableName As String) As Boolean

        ' ODBC
        ' 17.03.2016
        ' Prüft ob ein Feld in einer Tabelle vorhanden ist

        Dim MyConnectionStrg As String = Get_MyConnectionStrg()

        Dim MyTest As System.Data.Odbc.OdbcConnection

        Try

            MyTest = New OdbcConnection(MyConnectionStrg)
            MyTest.Open()

            Try

                Dim CommandStrg As String
                'MSSQL
                If Get_ServerTyp() = 0 Then
                    ' Closing delimiters inside a name are doubled, e.g. "a]b" becomes "[a]]b]",
                    ' so the name stays within one quoted identifier.
                    CommandStrg = "SELECT [" & FieldName.Replace("]", "]]") & "] FROM [" & TableName.Replace("]", "]]") & "]"
                Else
                    'MYSQL
                    CommandStrg = "SELECT `" & FieldName.Replace("`", "``") & "` FROM `" & TableName.Replace("`", "``") & "`"
                End If

                Dim Cmd As New OdbcCommand(CommandStrg, MyTest)
                Dim Reader As OdbcDataReader = Cmd.ExecuteReader()
                Reader.Close()
                Cmd.Dispose()

                ' Existence is inferred from the SELECT succeeding. A missing table, missing
                ' permission or failed connection also gives False.
                DbFieldExists = True

            Catch ex As Exception
                DbFieldExists = False
            End Try

            MyTest.Close()
            MyTest.Dispose()

        Catch ex As Exception
            DbFieldExists = False
        End Try

    End Function

    Public Function DbTableExists(ByVal TableName As String) As Boolean

        ' Überprüft die Existenz einer Tabelle
        ' 22.03.2016

        Dim MyConnectionStrg As String = Get_MyConnectionStrg()

        Dim MyTest As System.Data.Odbc.OdbcConnection

        Try

            MyTest = New OdbcConnection(MyConnectionStrg)
            MyTest.Open()

            Try
                Dim selectStrg As String
                'MSSQL
                If Get_ServerTyp() = 0 Then
                    selectStrg = "SELECT * FROM [" & TableName.Replace("]", "]]") & "]"
                Else
                    'MYSQL
                    selectStrg = "SELECT * FROM `" & TableName.Replace("`", "``") & "`"
                End If
                Dim Cmd As New OdbcCommand(selectStrg, MyTest)
                Dim Reader As OdbcDataReader = Cmd.ExecuteReader()
                Reader.Close()
                Cmd.Dispose()

                ' Same inference as DbFieldExists: any error, not only a missing table, gives
                ' False.
                DbTableExists = True

            Catch ex As Exception
                DbTableExists = False
            End Try

            MyTest.Close()
            MyTest.Dispose()

        Catch ex As Exception
            DbTableExists = False
        End Try

    End Function

End Module
