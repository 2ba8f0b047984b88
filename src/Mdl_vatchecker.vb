' Checks a VAT identification number and reports the outcome through the module's public UID_
' fields as well as the return value. UeberpruefeUID resets those fields, strips spaces and
' rejects inputs shorter than 8 characters; without External it stops there and reports the number
' as valid. With External it sends a SOAP checkVat request to the EU VIES web service and, on a
' valid reply, parses the name, address and request date.
Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports System.Text
Imports System.Data.SqlClient
Imports BrineBex.MdlMain
Imports MetroFramework

Public Module Mdl_vatchecker
    Public UID_Valid As Boolean = False

    Public UID_Number As String = ""
    Public UID_NumberWhithoutCC As String = ""
    Public UID_CountryCode As String = ""
    Public UID_Name As String = ""
    Public UID_Address As String = ""
    Public UID_requestDate As String = ""
    Public UID_Error As String = ""
    Public Function UeberpruefeUID(CompleteVAT As String, Optional External As Boolean = False) As Boolean

        UID_Valid = False
        UID_Number = ""
        UID_NumberWhithoutCC = ""
        UID_CountryCode = ""
        UID_Name = ""
        UID_Address = ""
        UID_requestDate = ""
        UID_Error = ""

        ' Spaces are removed before the length test, e.g. "ATU 1234 5678" becomes "ATU12345678"
        ' with length 11, which passes the minimum of 8.
        CompleteVAT = CompleteVAT.Replace(" ", "")

        If CompleteVAT.Length < 8 Then
            UID_Error = "UID-Nummer ist zu kurz"
            UID_Valid = False
            ' Exits with the function's default result of False; UID_Error holds the reason.
            Exit Function
        End If

        If External = False Then
            UID_Valid = True
            UeberpruefeUID = True
            Exit Function
        End If


        UID_Number = CompleteVAT
        ' The first two characters become the country code and the rest the number: "ATU12345678"
        ' gives "AT" and "U12345678".
        UID_CountryCode = Left(CompleteVAT, 2)
        UID_NumberWhithoutCC = Right(CompleteVAT, CompleteVAT.Length - 2)
        Dim myclient As New Net.WebClient   'asmx  
        myclient.Encoding = Encoding.UTF8

        Dim xmlinRPC As String = ""
        xmlinRPC = "<soapenv:Envelope xmlns:soapenv=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:urn=""urn:ec.europa.eu:taxud:vies:services:checkVat:types"">"
        xmlinRPC &= "<soapenv:Header/>"
        xmlinRPC &= "<soapenv:Body>"
        xmlinRPC &= "<urn:checkVat>"
        xmlinRPC &= "<urn:countryCode>" & UID_CountryCode & "</urn:countryCode>"
        xmlinRPC &= "<urn:vatNumber>" & UID_NumberWhithoutCC & "</urn:vatNumber>"
        xmlinRPC &= "</urn:checkVat>"
        xmlinRPC &= "</soapenv:Body>"
        xmlinRPC &= "</soapenv:Envelope>"

        Dim ret As String = ""

        Try
            ret = myclient.UploadString("http://ec.europa.eu/taxation_customs/vies/services/checkVatService", xmlinRPC)
            myclient.Dispose()
        Catch ex As Exception
            myclient.Dispose()
            ' A connection or HTTP failure returns False with this message; the client is disposed
            ' on both the success and failure paths.
            UID_Error = "Fehler beim Verbindungsaufbau zu ec.europa.eu"
            Exit Function
        End Try

        ' Validity rests on a plain text match in the reply; an invalid number returns False with
        ' UID_Error left empty.
        If ret.Contains("<valid>true</valid>") Then
            UID_Valid = True
            UeberpruefeUID = True
            ' loading name
            Dim settings As New XmlReaderSettings()
            ' Each field is read with a new XmlReader over the same reply string, because a reader
            ' only moves forward.
            Dim reader As XmlReader
            ' objects for reading XML
            Using scanner As New StringReader(ret)
                reader = XmlReader.Create(scanner, settings)
                reader.ReadToDescendant("name")
                UID_Name = reader.ReadElementContentAsString()
            End Using                                   'Firmen Namen auswerten
            Using scanner As New StringReader(ret)
                reader = XmlReader.Create(scanner, settings)
                reader.ReadToDescendant("address")
                UID_Address = reader.ReadElementContentAsString()
            End Using
            Using scanner As New StringReader(ret)
                reader = XmlReader.Create(scanner, settings)
                reader.ReadToDescendant("requestDate")
                UID_requestDate = reader.ReadElementContentAsString()
            End Using
        Else
            UID_Valid = False
        End If


    End Function
End Module
