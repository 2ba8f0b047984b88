''' <summary>
''' Reads and writes string settings in the Windows registry: a per-user key built from PKtName
''' under HKCU for the application's own values, and a fixed read-only HKLM path for a SQL server
''' setting. Every function swallows exceptions and returns an empty string on failure, so callers
''' cannot tell a missing value from an empty one.
''' </summary>
Public Module MdlRegistry
    Public Function CreateRegistryString(myKey As String, myvalue As String) As String       'Erstellt einen Registry-Eintrag in HKCU\Software\Microsoft\<Produkt>\1.0

        Dim ReadERGString As String = ""

        Try
            ' The key is opened writable first and created if absent; the value is then written
            ' and read back, so the result is what the registry now holds, or empty on any error.
            Dim mykey0 = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE" & "\\" & "Microsoft" & "\\" & PKtName & "\\" & "1.0", True)

            If mykey0 Is Nothing Then
                mykey0 = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE" & "\\" & "Microsoft" & "\\" & PKtName & "\\" & "1.0")
            End If
            If Not mykey0 Is Nothing Then
                mykey0.SetValue(myKey, myvalue)
                ReadERGString = mykey0.GetValue(myKey)
                mykey0.Close()
            End If
        Catch ex As Exception

        End Try

        Return ReadERGString

    End Function

    Public Function SYRINEXRegistryValue(ByVal myKey) As Object

        Dim ReadERGString As String = ""

        'HKEY_LOCAL_MACHINE
        Try
            Dim mykey0 As Microsoft.Win32.RegistryKey
            Dim MyREGWay As String = "SOFTWARE\WOW6432Node\Syrinex-Software\SQL_SERVER"
            ' Opened read-only; a missing key or value yields the empty default.
            mykey0 = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(MyREGWay, False)
            If Not mykey0 Is Nothing Then
                ReadERGString = mykey0.GetValue(myKey, "")
                mykey0.Close()
            End If
        Catch ex As Exception
        End Try

        Return ReadERGString

    End Function
    Public Function ReadRegistryValue(ByVal myKey As String) As Object
        Dim ReadERGString As String = ""
        'HKEY_CURRENT_USER
        Try
            Dim mykey0 As Microsoft.Win32.RegistryKey
            Dim MyREGWay As String = "Software" & "\\" & "Microsoft" & "\\" & PKtName & "\\" & "1.0"
            mykey0 = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(MyREGWay, False)

            If Not mykey0 Is Nothing Then
                ReadERGString = mykey0.GetValue(myKey, "")
                mykey0.Close()
            End If
        Catch ex As Exception
        End Try

        Return ReadERGString

    End Function

End Module
