Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Verschlüsselung der gespeicherten Werte (Passwörter, Zähler, Datumswerte). Encrypt liefert für
''' denselben Text immer denselben Hex-Text, damit Registry und Ini-Datei verglichen werden können.
''' </summary>
Public Module MdlCrypt

    ''' <summary>
    ''' Computed once, when the module is first used: PBKDF2 with 1000 iterations yields 48 bytes,
    ''' which NeuerAlgorithmus splits into a 32-byte AES key and a 16-byte IV. The fixed IV is what
    ''' makes Encrypt repeatable.
    ''' </summary>
    Private ReadOnly Schluessel As Byte() = New Rfc2898DeriveBytes("BrineBex-Datev-Export", Encoding.ASCII.GetBytes("SyrDatev"), 1000).GetBytes(48)

    Private Function NeuerAlgorithmus() As Aes
        Dim Algorithmus As Aes = Aes.Create()
        Algorithmus.Key = Schluessel.Take(32).ToArray()
        Algorithmus.IV = Schluessel.Skip(32).Take(16).ToArray()
        Return Algorithmus
    End Function

    ''' <summary>
    ''' With the Aes defaults (CBC, PKCS7 padding), the output fills whole 16-byte blocks, so each
    ''' result is a multiple of 32 hex digits: 5 bytes give 32 digits and 16 bytes give 64. Nothing
    ''' is encrypted like an empty text.
    ''' </summary>
    Public Function Encrypt(ByVal Klartext As String) As String
        Using Algorithmus As Aes = NeuerAlgorithmus()
            Dim Daten As Byte() = Encoding.UTF8.GetBytes(If(Klartext, ""))
            Dim Ergebnis As Byte() = Algorithmus.CreateEncryptor().TransformFinalBlock(Daten, 0, Daten.Length)
            Return BitConverter.ToString(Ergebnis).Replace("-", "")
        End Using
    End Function

    ''' <summary>Liefert "" für einen leeren oder fremden Text.</summary>
    Public Function Decrypt(ByVal HexText As String) As String
        Try
            ' Rejects anything that is not a whole number of 32-digit blocks; bad hex digits or
            ' wrong padding throw and end in the Catch below.
            If String.IsNullOrEmpty(HexText) OrElse HexText.Length Mod 32 <> 0 Then Return ""
            Dim Daten(HexText.Length \ 2 - 1) As Byte
            For i As Integer = 0 To Daten.Length - 1
                Daten(i) = Convert.ToByte(HexText.Substring(i * 2, 2), 16)
            Next
            Using Algorithmus As Aes = NeuerAlgorithmus()
                Return Encoding.UTF8.GetString(Algorithmus.CreateDecryptor().TransformFinalBlock(Daten, 0, Daten.Length))
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

End Module
