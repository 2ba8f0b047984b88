' Writes four kinds of XML export files: two small document descriptors, an itemised invoice and a
' receivable-ledger import. The two descriptor functions write fixed structures filled from INI
' settings and the file names they are given. The two data functions read one order row and its
' positions over ODBC, sum net, gross and tax into three rate slots, and write totals from those
' slots. Each function first deletes any existing target file, builds the whole file with one
' XmlTextWriter, and returns True only after that writer closed without an exception; caught
' exceptions are logged through WriteErrorLogFile.
Imports System.Data.Odbc
Imports System.Data.SqlClient

''' <summary>
''' The module declares no fields, so nothing carries over from one call to the next. Each function
''' reads its settings, dates and database rows itself and keeps all running sums in local arrays.
''' </summary>
Module MdlXMLGernator
    ''' <summary>
    ''' Writes a descriptor file whose single document has an Invoice extension; its datafile
    ''' attribute names TargetFileName plus .xml. ErstellDatum goes only through FormatiereDatum,
    ''' MyValue picks the INI section, and the result is False when the old file could not be
    ''' deleted or writing failed.
    ''' </summary>
    Public Function Create_Invoice_Dokument_XML(ByVal ErstellDatum As String, ByVal FileName As String, ByVal TargetFileName As String, ByVal myFileExtension As String,
                                                ByVal MyValue As Integer) As Boolean
        Dim result As Boolean = False
        Dim ret As Boolean

        ' An existing file at FileName must be removed first; when File_Delete reports failure,
        ' ret stays False and the whole write is skipped, so the function returns False without
        ' touching the file.
        If System.IO.File.Exists(FileName) = True Then
            ret = File_Delete(FileName)
        Else
            ret = True
        End If

        ' The INI section name is "MandantSettings" with MyValue appended, so MyValue 2 reads
        ' section MandantSettings2. A missing key falls back to the empty-string default, and that
        ' empty value later suppresses the consultant and client elements in the header.
        Dim DatevClient As String = Get_InI("MandantSettings" & MyValue, "Client", "", "")
        Dim DatevBeraterNummer As String = Get_InI("MandantSettings" & MyValue, "Beraternummer", "", "")
        Dim DatevClientName As String = Get_InI("MandantSettings" & MyValue, "Clientname", "", "")

        ' Date and time are formatted separately and joined with a literal T, giving the
        ' yyyy-MM-ddTHH:mm:ss form written into the header's date element.
        Dim HeaderDateTime As String = FormatiereZeit("yyyy-MM-dd") & "T" & FormatiereZeit("HH:mm:ss")
        ' datafile names the companion XML by appending .xml to TargetFileName, so a
        ' TargetFileName of R100 yields R100.xml. The caller must give the base name without an
        ' extension.
        Dim FileNameDocument As String = TargetFileName & ".xml"
        Dim FileNameOriginal As String = TargetFileName & myFileExtension

        Dim Directory1 As String = "Buchführung"
        Dim Directory2 As String = "Rechnungsausgang"
        Dim Directory3 As String = FormatiereDatum(ErstellDatum, "yyyy-MM")
        Dim XMLSchemaInstance As String = "http://www.w3.org/2001/XMLSchema-instance"
        Dim XMLSchemaLoc As String = "http://xml.datev.de/bedi/tps/document/v05.0 document_v050.xsd"
        Dim XmlNamespaceString As String = "http://xml.datev.de/bedi/tps/document/v05.0"
        Dim GeneratingSystem As String = PKtName

        Dim DatevXMLVersion As String = "5.0"

        ' Only a successful delete, or the absence of an old file, lets the writer run; otherwise
        ' result keeps its initial False.
        If ret Then

            Try
                ' XmlTextWriter opened on a path creates the file or truncates an existing one,
                ' and writes UTF-8 text.
                Dim writer = New System.Xml.XmlTextWriter(FileName, System.Text.Encoding.UTF8)
                ' Passing True makes the XML declaration carry standalone="yes". Indentation only
                ' affects layout and is set before the first element, so every element below is
                ' indented by two spaces.
                writer.WriteStartDocument(True)
                writer.Formatting = System.Xml.Formatting.Indented
                writer.Indentation = 2

                ' Schreiben des Root Element.
                writer.WriteStartElement("archive")
                ' The root carries the target namespace, the schema-instance namespace, the schema
                ' location, the version 5.0 and the generating system; all are written as plain
                ' attributes on the archive element.
                writer.WriteAttributeString("xmlns", XmlNamespaceString)
                writer.WriteAttributeString("xmlns:xsi", XMLSchemaInstance)
                writer.WriteAttributeString("xsi:schemaLocation", XMLSchemaLoc)
                writer.WriteAttributeString("version", DatevXMLVersion)
                ' GeneratingSystem comes from PKtName as read when the function started.
                writer.WriteAttributeString("generating_system", GeneratingSystem)

                writer.WriteStartElement("header")
                writer.WriteStartElement("date")
                writer.WriteString(HeaderDateTime)
                writer.WriteEndElement()    'End date

                ' The three identification elements are written together or not at all: if any one
                ' of the three INI values is empty, the header holds only the date. VB's And
                ' evaluates all three comparisons, which is harmless here because they are plain
                ' string tests.
                If DatevBeraterNummer <> "" And DatevClient <> "" And DatevClientName <> "" Then
                    writer.WriteStartElement("consultantNumber")
                    writer.WriteString(DatevBeraterNummer)
                    writer.WriteEndElement()    'End consultantNumber

                    writer.WriteStartElement("clientNumber")
                    writer.WriteString(DatevClient)
                    writer.WriteEndElement()    'End clientNumber

                    writer.WriteStartElement("clientName")
                    writer.WriteString(DatevClientName)
                    writer.WriteEndElement()    'End clientName

                End If

                writer.WriteEndElement()    'End header

                writer.WriteStartElement("content")
                writer.WriteStartElement("document")

                ' The document's only extension is of type Invoice, points at the companion XML
                ' through datafile, and adds one property that marks the invoice as outgoing.
                writer.WriteStartElement("extension")
                writer.WriteAttributeString("xsi:type", "Invoice")
                writer.WriteAttributeString("datafile", FileNameDocument)
                writer.WriteStartElement("property")
                writer.WriteAttributeString("key", "InvoiceType")
                writer.WriteAttributeString("value", "Outgoing")
                writer.WriteEndElement()    'End property
                writer.WriteEndElement()    'End extension

                writer.WriteEndElement()    'End document
                writer.WriteEndElement()    'End content

                writer.WriteEndElement()    'End archive
                writer.WriteEndDocument()   'End document

                ' Flush and Close must both run before result is set, so an I/O error while
                ' writing the buffered tail leaves result False and is logged below.
                writer.Flush()
                writer.Close()

                result = True
            Catch ex As Exception
                ' Frame 0 of a new StackTrace is this method itself, so the logged file name and
                ' line point into this module; without debug symbols GetFileName returns Nothing
                ' and the line number is 0.
                Dim CallingFileName As String = New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileName()
                Dim CallingFileLinenumber As Integer = New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileLineNumber()
                WriteErrorLogFile("Create_Invoice_Dokument_XML", CallingFileName, CallingFileLinenumber, ex.Message)
            End Try
        End If

        ' True only when the old file was removed or absent and the new file was completely
        ' written and closed.
        Return result
    End Function

    ''' <summary>
    ''' Writes a descriptor for a receivable-ledger upload: one document with an
    ''' accountsReceivableLedger extension pointing at TargetFileName plus .xml, a File extension
    ''' naming TargetFileName plus myFileExtension, and a three-level repository path.
    ''' Preconditions, INI lookup and result rules are the same as in Create_Invoice_Dokument_XML.
    ''' </summary>
    Public Function Create_ReceivableLedger_Document_XML(ByVal ErstellDatum As String, ByVal FileName As String, ByVal TargetFileName As String, ByVal myFileExtension As String,
                                                         ByVal MyValue As Integer) As Boolean
        Dim result As Boolean = False
        Dim ret As Boolean

        ' Same delete-first rule as the invoice descriptor: a failed File_Delete leaves ret False
        ' and nothing is written.
        If System.IO.File.Exists(FileName) = True Then
            ret = File_Delete(FileName)
        Else
            ret = True
        End If

        ' Settings come from section MandantSettings followed by MyValue; empty values drop the
        ' consultant and client elements from the header.
        Dim DatevClient As String = Get_InI("MandantSettings" & MyValue, "Client", "", "")
        Dim DatevBeraterNummer As String = Get_InI("MandantSettings" & MyValue, "Beraternummer", "", "")
        Dim DatevClientName As String = Get_InI("MandantSettings" & MyValue, "Clientname", "", "")

        Dim HeaderDateTime As String = FormatiereZeit("yyyy-MM-dd") & "T" & FormatiereZeit("HH:mm:ss")
        Dim FileNameDocument As String = TargetFileName & ".xml"
        Dim FileNameOriginal As String = TargetFileName & myFileExtension

        Dim Directory1 As String = "Buchführung"
        Dim Directory2 As String = "Rechnungsausgang"
        ' The third repository level is the year and month of ErstellDatum in yyyy-MM form, so
        ' documents are grouped by month under the two fixed levels.
        Dim Directory3 As String = FormatiereDatum(ErstellDatum, "yyyy-MM")
        Dim XmlNamespaceString As String = "http://xml.datev.de/bedi/tps/document/v05.0"
        Dim XMLSchemaInstance As String = "http://www.w3.org/2001/XMLSchema-instance"
        Dim XMLSchemaLoc As String = "http://xml.datev.de/bedi/tps/document/v05.0 Document_v050.xsd"
        Dim GeneratingSystem As String = PKtName

        Dim DatevXMLVersion As String = "5.0"

        If ret Then

            Try
                Dim writer = New System.Xml.XmlTextWriter(FileName, System.Text.Encoding.UTF8)
                writer.WriteStartDocument(True)
                writer.Formatting = System.Xml.Formatting.Indented
                writer.Indentation = 2

                ' Schreiben des Root Element.
                writer.WriteStartElement("archive")
                ' Unlike the invoice descriptor, this root carries namespace, schema location and
                ' version but no generating_system attribute.
                writer.WriteAttributeString("xmlns", XmlNamespaceString)
                writer.WriteAttributeString("xmlns:xsi", XMLSchemaInstance)
                writer.WriteAttributeString("xsi:schemaLocation", XMLSchemaLoc)
                writer.WriteAttributeString("version", DatevXMLVersion)

                writer.WriteStartElement("header")
                writer.WriteStartElement("date")
                writer.WriteString(HeaderDateTime)
                writer.WriteEndElement()    'End date

                ' As in the invoice descriptor, consultant number, client number and client name
                ' appear only when all three INI values are non-empty.
                If DatevBeraterNummer <> "" And DatevClient <> "" And DatevClientName <> "" Then
                    writer.WriteStartElement("consultantNumber")
                    writer.WriteString(DatevBeraterNummer)
                    writer.WriteEndElement()    'End consultantNumber

                    writer.WriteStartElement("clientNumber")
                    writer.WriteString(DatevClient)
                    writer.WriteEndElement()    'End clientNumber

                    writer.WriteStartElement("clientName")
                    writer.WriteString(DatevClientName)
                    writer.WriteEndElement()    'End clientName

                End If

                writer.WriteEndElement()    'End header

                writer.WriteStartElement("content")
                writer.WriteStartElement("document")

                writer.WriteStartElement("extension")
                ' This extension's type is accountsReceivableLedger and its datafile is the .xml
                ' name built from TargetFileName, so the descriptor and the ledger XML must be
                ' stored under matching names.
                writer.WriteAttributeString("xsi:type", "accountsReceivableLedger")
                writer.WriteAttributeString("datafile", FileNameDocument)
                writer.WriteStartElement("property")
                ' Property key 1 carries the same yyyy-MM month as the third repository level,
                ' computed again from ErstellDatum.
                writer.WriteAttributeString("value", FormatiereDatum(ErstellDatum, "yyyy-MM"))
                writer.WriteAttributeString("key", "1")
                writer.WriteEndElement()    'End property
                writer.WriteStartElement("property")
                ' Property key 3 carries a fixed German label for outgoing invoices; the value
                ' attribute is written before the key, which does not change the parsed element.
                writer.WriteAttributeString("value", "Ausgangsrechnungen")
                writer.WriteAttributeString("key", "3")
                writer.WriteEndElement()    'End property
                writer.WriteEndElement()    'End extension

                writer.WriteStartElement("extension")
                ' A second extension of type File names the original document, TargetFileName plus
                ' myFileExtension, beside the ledger XML.
                writer.WriteAttributeString("xsi:type", "File")
                writer.WriteAttributeString("name", FileNameOriginal)
                writer.WriteEndElement()    'End extension

                ' The repository lists three levels with ids 1 to 3: two fixed folder names and
                ' the month folder from ErstellDatum. Their order in the file matches their ids.
                writer.WriteStartElement("repository")
                writer.WriteStartElement("level")
                writer.WriteAttributeString("id", "1")
                writer.WriteAttributeString("name", Directory1)
                writer.WriteEndElement()    'End level
                writer.WriteStartElement("level")
                writer.WriteAttributeString("id", "2")
                writer.WriteAttributeString("name", Directory2)
                writer.WriteEndElement()    'End level
                writer.WriteStartElement("level")
                writer.WriteAttributeString("id", "3")
                writer.WriteAttributeString("name", Directory3)
                writer.WriteEndElement()    'End level
                writer.WriteEndElement()    'End repository

                writer.WriteEndElement()    'End document
                writer.WriteEndElement()    'End content

                writer.WriteEndElement()    'End archive
                writer.WriteEndDocument()   'End document

                writer.Flush()
                writer.Close()

                ' result turns True only after Flush and Close returned without an exception.
                result = True
            Catch ex As Exception
                ' Frame 0 is this method, so the log entry points at this function's own source
                ' line when symbols are present.
                Dim CallingFileName As String = New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileName()
                Dim CallingFileLinenumber As Integer = New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileLineNumber()
                WriteErrorLogFile("Create_ReceivableLedger_Document_XML", CallingFileName, CallingFileLinenumber, ex.Message)
            End Try
        End If

        Return result
    End Function

    ''' <summary>
    ''' Builds the itemised invoice XML for the order whose number is AuftragsID. It reads the order
    ''' row, writes header, parties and payment terms, then one invoice_item_list per position and
    ''' per non-zero surcharge, and finally total_amount with one tax_line per positive rate slot.
    ''' Versand_MWST chooses the rate slot, 1 to 3, that all surcharges are booked into.
    ''' </summary>
    Public Function Create_Invoice_XML(ByVal FileName As String, ByVal AuftragsID As String, ByVal Versand_MWST As Integer) As Boolean
        Dim result As Boolean = False
        Dim ret As Boolean
        Dim ServerTyp As Integer

        Dim XmlNamespaceString As String = "http://xml.datev.de/bedi/tps/invoice/v050"
        Dim XMLSchemaInstance As String = "http://www.w3.org/2001/XMLSchema-instance"
        Dim XMLSchemaLoc As String = "http://xml.datev.de/bedi/tps/invoice/v050 Belegverwaltung_online_invoice_v050.xsd"
        Dim DatevClient As String
        Dim GeneratingSystem As String = PKtName
        Dim XmlData As String = "Kopie nur zur Verbuchung berechtigt nicht zum Vorsteuerabzug"
        Dim TempWert As Double
        Dim Steuer_Betrag As Double
        Dim DatevMandantName As String
        Dim MwSt_Datum As String

        ' The three slot arrays, indices 0 to 2, collect gross, net and tax per VAT rate. A
        ' position's slot is its article's rate number minus one, and every amount added to a slot
        ' is later summed into total_amount and listed in a tax_line.
        Dim Steuer_Netto() As Double = New Double(2) {}
        Dim Steuer_Brutto() As Double = New Double(2) {}
        Dim Steuer_Tax() As Double = New Double(2) {}

        Dim Versand_Steuer_Netto() As Double = New Double(4) {}
        Dim Versand_Steuer_Brutto() As Double = New Double(4) {}
        Dim Umlagen_Steuer_Netto() As Double = New Double(4) {}
        Dim Umlagen_Steuer_Brutto() As Double = New Double(4) {}

        ' Versand_Netto holds the five surcharge amounts in a fixed order: Porto, Verpackung,
        ' Versicherung, Mindermengenzuschlag and Eilzuschlag. The same index order drives the
        ' descriptions and account texts written for them further down.
        Dim Versand_Netto() As Double = New Double(4) {}
        Dim Versand_Brutto() As Double = New Double(4) {}
        Dim Umlagen_Netto() As Double = New Double(4) {}
        Dim Umlagen_Brutto() As Double = New Double(4) {}

        ' The old file is deleted first; a failed delete leaves ret False and the function returns
        ' False without querying the database.
        If System.IO.File.Exists(FileName) = True Then
            ret = File_Delete(FileName)
        Else
            ret = True
        End If

        ' A non-numeric AuftragsID skips all work and returns False, so the queries below only
        ' ever see an ID that passed IsNumeric.
        If ret = True And IsNumeric(AuftragsID) Then
            Try
                Dim No As Integer

                Dim Artikel_Info_Array() As String
                Dim Mandant_Info_Array() As String
                Dim Kunde_Info_Array() As String
                Dim comment_Info_Array() As String
                Dim ZahlungsArt_Info_Array() As String
                Dim SYRINEXDatum As String
                Dim SteuerArray() As Double
                Dim Artikel_Netto_DB As Double
                Dim Artikeln_Steuer_Netto As Double
                Dim Artikeln_Steuer_Brutto As Double
                Dim Artikeln_Steuer_Betrag As Double
                Dim Warengruppe As String
                Dim Steuer_Satz_Auswahl As Integer
                Dim Brutto_Disabled As Boolean
                Dim Summe_Position_Netto_active As Boolean
                Dim Gesamt_Netto_Betrag_Aktuell As Double
                Dim Gesamt_Steuer_Betrag_Aktuell As Double
                Dim Gesamt_Brutto_Betrag_Aktuell As Double

                Dim InvoiceID As String
                Dim RechNr As String
                Dim FaellDatum As String
                Dim InvoiceAmount As Double
                Dim KundenID As String
                Dim TaxAmount As Double = 0.0
                Dim PaymentCode As String
                Dim SteuerNr As String
                Dim Steuer_Satz As Double
                Dim CurrencyCode As String
                Dim DescripShort As String
                Dim DateTermin As String
                Dim MWStKonto As Integer
                Dim DelivDat As String
                Dim VorgangsDat As String
                Dim Adr2 As String
                Dim Adr3 As String
                Dim Adr4 As String

                Dim Connect_String As String
                Dim strSql As String
                Dim RecordSet As String

                Dim Value As Double
                Dim kurs As Double
                Dim Rabatt As String
                Dim Trade_Verf As String
                Dim Strich_Art As Integer
                Dim Versand_Steuer As Double
                Dim Versand_Count As Integer

                ' The connection string comes from Get_MyConnectionStrg and the server flavour
                ' from Get_ServerTyp; both decide how the two queries below are written.
                Connect_String = Get_MyConnectionStrg()
                strSql = ""

                ' ServerTyp 0 selects bracket quoting for table and column names, any other value
                ' selects backtick quoting; the queries are otherwise identical.
                ServerTyp = Get_ServerTyp()
                Dim Cn As OdbcConnection = New OdbcConnection(Connect_String)
                Cn.Open()
                Try
                    If ServerTyp = 0 Then
                        ' Val turns the checked ID into a number, so the IN list holds exactly one
                        ' numeric value, for example 1234 from the text "1234".
                        strSql = "SELECT * FROM [auftrag] where ([Auftrag] IN (" & Val(AuftragsID) & "))"
                    Else
                        strSql = "SELECT * FROM `auftrag` where (`Auftrag` IN (" & Val(AuftragsID) & "))"
                    End If
                    Dim cmd As OdbcCommand = New OdbcCommand(strSql, Cn)
                    Dim dr As OdbcDataReader = cmd.ExecuteReader
                    ' Each order row found starts a fresh writer on the same FileName, so with
                    ' more than one matching row the file ends up holding the last row's invoice.
                    ' With no row at all, nothing is written and result stays False.
                    Do While dr.Read()
                        CurrencyCode = dr("Währung").ToString

                        DatevMandantName = PKtName
                        ' The customer, client and payment-type lookups return string arrays
                        ' indexed by position; the writes below depend on those fixed positions,
                        ' such as customer index 0 for the name and client index 5 for the VAT id.
                        Kunde_Info_Array = SYRINEX_Get_KundenInfo(dr("Adresse1").ToString)
                        Mandant_Info_Array = SYRINEX_Get_MandantenInfo(dr("Mandant").ToString)
                        ZahlungsArt_Info_Array = SYRINEX_Get_ZahlungsArt(dr("Zahlungsart").ToString)

                        ' The VAT rates are looked up for the order date in dd.MM.yyyy form, so an
                        ' order keeps the rates valid on its own date. SteuerArray is indexed with
                        ' the same slot numbers as the three sum arrays.
                        SYRINEXDatum = FormatiereDatum(dr("Vorgangsdatum").ToString, "dd.MM.yyyy")
                        SteuerArray = SYRINEX_Get_MwSt(SYRINEXDatum)

                        Rabatt = ""

                        RechNr = dr("Vorgangsnummer").ToString
                        InvoiceID = ""
                        ' The currency written is always EUR; the Währung value read at the top of
                        ' this row is replaced here before any amount is written.
                        CurrencyCode = "EUR"

                        VorgangsDat = ""
                        ' A missing or non-date Vorgangsdatum leaves VorgangsDat empty, and
                        ' invoice_date is then written as an empty attribute.
                        If IsDate(dr("Vorgangsdatum")) Then
                            VorgangsDat = FormatiereDatum(dr("Vorgangsdatum"), "yyyy-MM-dd")
                        End If
                        DelivDat = ""
                        If IsDate(dr("Lieferdatum")) Then
                            DelivDat = FormatiereDatum(dr("Lieferdatum"), "yyyy-MM-dd")
                        End If

                        ' Declared before the Try, so the catch below can close it after an error.
                        Dim writer As System.Xml.XmlTextWriter = Nothing
                        ' Set when a position fails; the incomplete invoice is then no success.
                        Dim Positionen_Fehler As Boolean = False
                        Try
                            ' The writer is created inside this row's Try, so an exception while
                            ' writing any part of the invoice reaches the catch that closes it and
                            ' logs the error.
                            writer = New System.Xml.XmlTextWriter(FileName, System.Text.Encoding.UTF8)
                            writer.WriteStartDocument(True)
                            writer.Formatting = System.Xml.Formatting.Indented
                            writer.Indentation = 2

                            ' Schreiben des Root Element.

                            writer.WriteStartElement("invoice")
                            ' generator_info takes the client name from index 0 of the client info
                            ' array without an empty check, whereas the supplier address below
                            ' skips empty client fields.
                            writer.WriteAttributeString("generator_info", Mandant_Info_Array(0))
                            writer.WriteAttributeString("generating_system", PKtName)
                            writer.WriteAttributeString("description", "DATEV Import invoices")

                            writer.WriteAttributeString("version", "5.0")
                            writer.WriteAttributeString("xml_data", XmlData)
                            writer.WriteAttributeString("xsi:schemaLocation", XMLSchemaLoc)
                            writer.WriteAttributeString("xmlns", XmlNamespaceString)
                            writer.WriteAttributeString("xmlns:xsi", XMLSchemaInstance)

                            writer.WriteStartElement("invoice_info")
                            writer.WriteAttributeString("invoice_date", VorgangsDat)
                            writer.WriteAttributeString("invoice_type", "Rechnung")
                            ' When no delivery date is set, the invoice date stands in, and the
                            ' same value is later used as the payment due date.
                            If DelivDat = "" Then
                                DelivDat = VorgangsDat
                            End If
                            writer.WriteAttributeString("delivery_date", DelivDat)
                            writer.WriteAttributeString("invoice_id", RechNr)
                            writer.WriteEndElement()    'End invoice_info

                            writer.WriteStartElement("accounting_info")
                            ' The invoice-level accounting_info carries only a fixed booking text
                            ' for revenue; per-position accounting data follows inside each item.
                            writer.WriteAttributeString("booking_text", "Erlöse")
                            writer.WriteEndElement()    'End accounting_info

                            ' The customer's address is written in the order street, name, zip,
                            ' city, party id, taken from customer array indices 6, 0, 5, 1 and 10.
                            writer.WriteStartElement("invoice_party")
                            writer.WriteStartElement("address")
                            ' Only the street has & replaced by "und". Other fields keep it, and
                            ' the writer escapes it as &amp;.
                            writer.WriteAttributeString("street", Replace(Kunde_Info_Array(6), "&", "und"))
                            writer.WriteAttributeString("name", Kunde_Info_Array(0))
                            writer.WriteAttributeString("zip", Kunde_Info_Array(5))
                            writer.WriteAttributeString("city", Kunde_Info_Array(1))
                            writer.WriteAttributeString("party_id", Kunde_Info_Array(10))
                            writer.WriteEndElement()    'End address "<invoice_party>" 
                            writer.WriteStartElement("booking_info_bp")
                            ' The business-partner account number reuses customer index 10, the
                            ' same value written as party_id above.
                            writer.WriteAttributeString("bp_account_no", Kunde_Info_Array(10))
                            writer.WriteEndElement()    'End booking_info_bp "<invoice_party>"
                            writer.WriteEndElement()    'End write invoice_party

                            ' Supplier data comes from the client array: each optional field is
                            ' written only when non-empty, while country and bank_country are
                            ' always DE. The indices used are 0 name, 1 street, 2 zip, 3 city, 4
                            ' phone, 5 VAT id, 6 bank name, 7 bank code, 8 account, 9 IBAN and 10
                            ' SWIFT code.
                            writer.WriteStartElement("supplier_party")
                            If Mandant_Info_Array(5) <> "" Then
                                writer.WriteAttributeString("vat_id", Mandant_Info_Array(5))
                            End If
                            writer.WriteStartElement("address")
                            If Mandant_Info_Array(1) <> "" Then writer.WriteAttributeString("street", Mandant_Info_Array(1))
                            If Mandant_Info_Array(2) <> "" Then writer.WriteAttributeString("zip", Mandant_Info_Array(2))
                            If Mandant_Info_Array(3) <> "" Then writer.WriteAttributeString("city", Mandant_Info_Array(3))
                            If Mandant_Info_Array(0) <> "" Then writer.WriteAttributeString("name", Mandant_Info_Array(0))
                            writer.WriteAttributeString("country", "DE")
                            If Mandant_Info_Array(4) <> "" Then writer.WriteAttributeString("phone", Mandant_Info_Array(4))
                            writer.WriteEndElement()    'End address "<supplier_party>"
                            writer.WriteStartElement("account")
                            If Mandant_Info_Array(8) <> "" Then writer.WriteAttributeString("bank_account", Mandant_Info_Array(8))
                            writer.WriteAttributeString("bank_country", "DE")
                            If Mandant_Info_Array(7) <> "" Then writer.WriteAttributeString("bank_code", Mandant_Info_Array(7))
                            If Mandant_Info_Array(6) <> "" Then writer.WriteAttributeString("bank_name", Mandant_Info_Array(6))
                            If Mandant_Info_Array(9) <> "" Then writer.WriteAttributeString("iban", Mandant_Info_Array(9))
                            If Mandant_Info_Array(10) <> "" Then writer.WriteAttributeString("swiftcode", Mandant_Info_Array(10))
                            writer.WriteEndElement()    'End account "<supplier_party>"
                            writer.WriteEndElement()    'End write supplier_party

                            ' due_date takes DelivDat after its fallback, so it equals the
                            ' delivery date or, without one, the invoice date.
                            writer.WriteStartElement("payment_conditions")
                            writer.WriteAttributeString("currency", CurrencyCode)
                            writer.WriteAttributeString("due_date", DelivDat)
                            writer.WriteAttributeString("payment_conditions_text", ZahlungsArt_Info_Array(0))
                            writer.WriteEndElement()    'End write payment_conditions


                            Try
                                Dim Cn_pos As OdbcConnection
                                Dim strSql_pos As String = ""
                                ' Positions are read in Pos order, so the items appear in the file
                                ' in the same order as on the order; the quoting follows the same
                                ' ServerTyp rule as the order query.
                                If ServerTyp = 0 Then
                                    strSql_pos = "SELECT * FROM [Positionen] where ([Auftrag] IN (" & Val(AuftragsID) & ")) ORDER BY [Pos]"
                                Else
                                    strSql_pos = "SELECT * FROM `positionen` where (`Auftrag` IN (" & Val(AuftragsID) & ")) ORDER BY `Pos`"
                                End If

                                ' The order reader dr is still open on Cn at this point, so
                                ' positions are read through a second connection opened and closed
                                ' for this row.
                                Cn_pos = New OdbcConnection(Connect_String)
                                Cn_pos.Open()
                                Try
                                    Dim cmd_pos As OdbcCommand = New OdbcCommand(strSql_pos, Cn_pos)
                                    Dim dr_pos As OdbcDataReader = cmd_pos.ExecuteReader
                                    ' Each position row produces at most one invoice_item_list and
                                    ' changes one rate slot; rows are handled strictly in read
                                    ' order.
                                    Do While dr_pos.Read()
                                        ' Rows whose Anzahl or Preis is not numeric, such as text
                                        ' lines, are skipped without an item and without touching
                                        ' the slot sums.
                                        If IsNumeric(dr_pos("Anzahl")) = True And IsNumeric(dr_pos("Preis")) = True Then
                                            Artikel_Info_Array = SYRINEX_Get_Artikel_from_Positionen(dr_pos("Artikel"))

                                            ' The article's rate number minus one gives the slot,
                                            ' so rate number 1 uses slot 0. A value outside 1 to 3
                                            ' makes the slot indexing below throw, which the catch
                                            ' records as a position failure.
                                            No = Artikel_Info_Array(0) - 1

                                            ' The position's Art decides the sign of its
                                            ' contribution: Art 0, 2, 10 and any unlisted Art add
                                            ' to the slots, Art 6 and 11 subtract, and Art 7 and
                                            ' 13 are skipped entirely.
                                            Select Case dr_pos("Art")
                                                Case 0,
                                                     2,
                                                     10
                                                    'Positionsartikel
                                                    writer.WriteStartElement("invoice_item_list")
                                                    ' description_short keeps at most the first 40
                                                    ' characters of PBezeichnung; shorter texts pass
                                                    ' unchanged.
                                                    writer.WriteAttributeString("description_short", Left(dr_pos("PBezeichnung").ToString, 40))
                                                    writer.WriteAttributeString("quantity", FormatiereBetrag(dr_pos("Anzahl").ToString))
                                                    writer.WriteStartElement("price_line_amount")
                                                    ' The order's Steuer mode decides how the line price
                                                    ' is read: 1 means the price includes VAT, 2 means
                                                    ' VAT is added on top, and 3 to 5 write the line
                                                    ' without tax. Any other value writes an empty
                                                    ' price_line_amount and leaves the slots unchanged.
                                                    Select Case dr("Steuer").ToString
                                                        Case "1"
                                                            ' Mode 1 treats quantity times price as gross and
                                                            ' divides out the rate. Example: 2 × 59.50 = 119.00
                                                            ' at a rate of 19 gives net 119.00 / 1.19 = 100.00
                                                            ' and tax 19.00.
                                                            Artikeln_Steuer_Brutto = dr_pos("Anzahl") * dr_pos("Preis")
                                                            Artikeln_Steuer_Netto = Artikeln_Steuer_Brutto / (1 + (SteuerArray(No) / 100))
                                                            Artikeln_Steuer_Betrag = Artikeln_Steuer_Brutto - Artikeln_Steuer_Netto

                                                            writer.WriteAttributeString("tax", FormatiereBetrag(SteuerArray(No)))
                                                            writer.WriteAttributeString("tax_amount", FormatiereBetrag(Artikeln_Steuer_Betrag))
                                                            writer.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Brutto))
                                                            writer.WriteAttributeString("net_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Netto))
                                                            writer.WriteAttributeString("currency", CurrencyCode)
                                                            'Felder für ganz unten
                                                            Steuer_Brutto(No) += Artikeln_Steuer_Brutto
                                                            Steuer_Netto(No) += Artikeln_Steuer_Netto
                                                            Steuer_Tax(No) += (Artikeln_Steuer_Brutto - Artikeln_Steuer_Netto)

                                                        Case "2"
                                                            ' Mode 2 treats quantity times price as net and
                                                            ' multiplies the rate in. Example: 4 × 25.00 =
                                                            ' 100.00 at a rate of 19 gives gross 119.00 and tax
                                                            ' 19.00.
                                                            Artikeln_Steuer_Netto = dr_pos("Anzahl") * dr_pos("Preis")
                                                            Artikeln_Steuer_Brutto = Artikeln_Steuer_Netto * (1 + (SteuerArray(No) / 100))
                                                            Artikeln_Steuer_Betrag = Artikeln_Steuer_Brutto - Artikeln_Steuer_Netto

                                                            writer.WriteAttributeString("tax", FormatiereBetrag(SteuerArray(No)))
                                                            writer.WriteAttributeString("tax_amount", FormatiereBetrag(Artikeln_Steuer_Betrag))
                                                            writer.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Brutto))
                                                            writer.WriteAttributeString("net_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Netto))
                                                            writer.WriteAttributeString("currency", CurrencyCode)
                                                            'Felder für ganz unten
                                                            Steuer_Brutto(No) += Artikeln_Steuer_Brutto
                                                            Steuer_Netto(No) += Artikeln_Steuer_Netto
                                                            Steuer_Tax(No) += (Artikeln_Steuer_Brutto - Artikeln_Steuer_Netto)

                                                        Case "3"
                                                            ' Modes 3, 4 and 5 write the rate and tax amount as
                                                            ' 0 and set gross equal to net, so the slot receives
                                                            ' no tax; the tax_line logic later recognises this
                                                            ' by gross equalling net.
                                                            Artikeln_Steuer_Netto = dr_pos("Anzahl") * dr_pos("Preis")
                                                            Artikeln_Steuer_Brutto = Artikeln_Steuer_Netto
                                                            Artikeln_Steuer_Betrag = 0.0

                                                            writer.WriteAttributeString("tax", FormatiereBetrag("0"))
                                                            writer.WriteAttributeString("tax_amount", FormatiereBetrag("0"))
                                                            writer.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Brutto))
                                                            writer.WriteAttributeString("net_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Netto))
                                                            writer.WriteAttributeString("currency", CurrencyCode)
                                                            'Felder für ganz unten
                                                            Steuer_Brutto(No) += Artikeln_Steuer_Brutto
                                                            Steuer_Netto(No) += Artikeln_Steuer_Netto
                                                            Steuer_Tax(No) += (Artikeln_Steuer_Brutto - Artikeln_Steuer_Netto)

                                                        Case "4"
                                                            Artikeln_Steuer_Netto = dr_pos("Anzahl") * dr_pos("Preis")
                                                            Artikeln_Steuer_Brutto = Artikeln_Steuer_Netto
                                                            Artikeln_Steuer_Betrag = 0.0

                                                            writer.WriteAttributeString("tax", FormatiereBetrag("0"))
                                                            writer.WriteAttributeString("tax_amount", FormatiereBetrag("0"))
                                                            writer.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Brutto))
                                                            writer.WriteAttributeString("net_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Netto))
                                                            writer.WriteAttributeString("currency", CurrencyCode)
                                                            'Felder für ganz unten
                                                            Steuer_Brutto(No) += Artikeln_Steuer_Brutto
                                                            Steuer_Netto(No) += Artikeln_Steuer_Netto
                                                            Steuer_Tax(No) += (Artikeln_Steuer_Brutto - Artikeln_Steuer_Netto)

                                                        Case "5"
                                                            Artikeln_Steuer_Netto = dr_pos("Anzahl") * dr_pos("Preis")
                                                            Artikeln_Steuer_Brutto = Artikeln_Steuer_Netto
                                                            Artikeln_Steuer_Betrag = 0.0

                                                            writer.WriteAttributeString("tax", FormatiereBetrag("0"))
                                                            writer.WriteAttributeString("tax_amount", FormatiereBetrag("0"))
                                                            writer.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Brutto))
                                                            writer.WriteAttributeString("net_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Netto))
                                                            writer.WriteAttributeString("currency", CurrencyCode)
                                                            'Felder für ganz unten
                                                            Steuer_Brutto(No) += Artikeln_Steuer_Brutto
                                                            Steuer_Netto(No) += Artikeln_Steuer_Netto
                                                            Steuer_Tax(No) += (Artikeln_Steuer_Brutto - Artikeln_Steuer_Netto)
                                                    End Select
                                                    writer.WriteEndElement()    'End price_line_amount
                                                    ' The goods group is looked up from article index 3;
                                                    ' an empty result is replaced by a fixed text so
                                                    ' booking_text is never empty.
                                                    Warengruppe = SYRINEX_Get_Warengruppe(Artikel_Info_Array(3))

                                                    writer.WriteStartElement("accounting_info")
                                                    ' account_no carries the position's Artikel value as
                                                    ' text rather than a ledger account number.
                                                    writer.WriteAttributeString("account_no", dr_pos("Artikel").ToString)
                                                    If Warengruppe <> "" Then
                                                        writer.WriteAttributeString("booking_text", Warengruppe)
                                                    Else
                                                        writer.WriteAttributeString("booking_text", "keine Warengruppe")
                                                    End If
                                                    writer.WriteEndElement()    'End accounting_info
                                                    writer.WriteEndElement()    'End invoice_item_list

                                                ' Art 6 and 11 write the same item element as other
                                                ' positions, with positive amounts, but subtract
                                                ' those amounts from the slot sums below, so they
                                                ' lower total_amount and the tax lines.
                                                Case 6,
                                                     11
                                                    'Warenartikel
                                                    writer.WriteStartElement("invoice_item_list")
                                                    writer.WriteAttributeString("description_short", Left(dr_pos("PBezeichnung").ToString, 40))
                                                    writer.WriteAttributeString("quantity", FormatiereBetrag(dr_pos("Anzahl").ToString))
                                                    writer.WriteStartElement("price_line_amount")
                                                    Select Case dr("Steuer").ToString
                                                        Case "1"
                                                            Artikeln_Steuer_Brutto = dr_pos("Anzahl") * dr_pos("Preis")
                                                            Artikeln_Steuer_Netto = Artikeln_Steuer_Brutto / (1 + (SteuerArray(No) / 100))
                                                            Artikeln_Steuer_Betrag = Artikeln_Steuer_Brutto - Artikeln_Steuer_Netto

                                                            writer.WriteAttributeString("tax", FormatiereBetrag(SteuerArray(No)))
                                                            writer.WriteAttributeString("tax_amount", FormatiereBetrag(Artikeln_Steuer_Betrag))
                                                            writer.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Brutto))
                                                            writer.WriteAttributeString("net_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Netto))
                                                            writer.WriteAttributeString("currency", CurrencyCode)
                                                            'Felder für ganz unten
                                                            Steuer_Brutto(No) -= Artikeln_Steuer_Brutto
                                                            Steuer_Netto(No) -= Artikeln_Steuer_Netto
                                                            Steuer_Tax(No) -= (Artikeln_Steuer_Brutto - Artikeln_Steuer_Netto)

                                                        Case "2"
                                                            Artikeln_Steuer_Netto = dr_pos("Anzahl") * dr_pos("Preis")
                                                            Artikeln_Steuer_Brutto = Artikeln_Steuer_Netto * (1 + (SteuerArray(No) / 100))
                                                            Artikeln_Steuer_Betrag = Artikeln_Steuer_Brutto - Artikeln_Steuer_Netto

                                                            writer.WriteAttributeString("tax", FormatiereBetrag(SteuerArray(No)))
                                                            writer.WriteAttributeString("tax_amount", FormatiereBetrag(Artikeln_Steuer_Betrag))
                                                            writer.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Brutto))
                                                            writer.WriteAttributeString("net_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Netto))
                                                            writer.WriteAttributeString("currency", CurrencyCode)
                                                            'Felder für ganz unten
                                                            Steuer_Brutto(No) -= Artikeln_Steuer_Brutto
                                                            Steuer_Netto(No) -= Artikeln_Steuer_Netto
                                                            Steuer_Tax(No) -= (Artikeln_Steuer_Brutto - Artikeln_Steuer_Netto)

                                                        Case "3"
                                                            Artikeln_Steuer_Netto = dr_pos("Anzahl") * dr_pos("Preis")
                                                            Artikeln_Steuer_Brutto = Artikeln_Steuer_Netto
                                                            Artikeln_Steuer_Betrag = 0.0

                                                            writer.WriteAttributeString("tax", FormatiereBetrag("0"))
                                                            writer.WriteAttributeString("tax_amount", FormatiereBetrag("0"))
                                                            writer.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Brutto))
                                                            writer.WriteAttributeString("net_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Netto))
                                                            writer.WriteAttributeString("currency", CurrencyCode)
                                                            'Felder für ganz unten
                                                            Steuer_Brutto(No) -= Artikeln_Steuer_Brutto
                                                            Steuer_Netto(No) -= Artikeln_Steuer_Netto
                                                            Steuer_Tax(No) -= (Artikeln_Steuer_Brutto - Artikeln_Steuer_Netto)

                                                        Case "4"
                                                            Artikeln_Steuer_Netto = dr_pos("Anzahl") * dr_pos("Preis")
                                                            Artikeln_Steuer_Brutto = Artikeln_Steuer_Netto
                                                            Artikeln_Steuer_Betrag = 0.0

                                                            writer.WriteAttributeString("tax", FormatiereBetrag("0"))
                                                            writer.WriteAttributeString("tax_amount", FormatiereBetrag("0"))
                                                            writer.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Brutto))
                                                            writer.WriteAttributeString("net_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Netto))
                                                            writer.WriteAttributeString("currency", CurrencyCode)
                                                            'Felder für ganz unten
                                                            Steuer_Brutto(No) -= Artikeln_Steuer_Brutto
                                                            Steuer_Netto(No) -= Artikeln_Steuer_Netto
                                                            Steuer_Tax(No) -= (Artikeln_Steuer_Brutto - Artikeln_Steuer_Netto)

                                                        Case "5"
                                                            Artikeln_Steuer_Netto = dr_pos("Anzahl") * dr_pos("Preis")
                                                            Artikeln_Steuer_Brutto = Artikeln_Steuer_Netto
                                                            Artikeln_Steuer_Betrag = 0.0

                                                            writer.WriteAttributeString("tax", FormatiereBetrag("0"))
                                                            writer.WriteAttributeString("tax_amount", FormatiereBetrag("0"))
                                                            writer.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Brutto))
                                                            writer.WriteAttributeString("net_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Netto))
                                                            writer.WriteAttributeString("currency", CurrencyCode)
                                                            'Felder für ganz unten
                                                            Steuer_Brutto(No) -= Artikeln_Steuer_Brutto
                                                            Steuer_Netto(No) -= Artikeln_Steuer_Netto
                                                            Steuer_Tax(No) -= (Artikeln_Steuer_Brutto - Artikeln_Steuer_Netto)
                                                    End Select
                                                    writer.WriteEndElement()    'End price_line_amount
                                                    Warengruppe = SYRINEX_Get_Warengruppe(Artikel_Info_Array(3))

                                                    writer.WriteStartElement("accounting_info")
                                                    writer.WriteAttributeString("account_no", dr_pos("Artikel").ToString)
                                                    If Warengruppe <> "" Then
                                                        writer.WriteAttributeString("booking_text", Warengruppe)
                                                    Else
                                                        writer.WriteAttributeString("booking_text", "keine Warengruppe")
                                                    End If
                                                    writer.WriteEndElement()    'End accounting_info
                                                    writer.WriteEndElement()    'End invoice_item_list

                                                ' Art 7 and 13 produce no element and leave every
                                                ' sum unchanged.
                                                Case 7,
                                                     13
                                                    'überspringen

                                                Case Else
                                                    ' Any Art not listed above is handled exactly like
                                                    ' Art 0, 2 and 10: it is written and added to its
                                                    ' slot.
                                                    writer.WriteStartElement("invoice_item_list")
                                                    writer.WriteAttributeString("description_short", Left(dr_pos("PBezeichnung").ToString, 40))
                                                    writer.WriteAttributeString("quantity", FormatiereBetrag(dr_pos("Anzahl").ToString))
                                                    writer.WriteStartElement("price_line_amount")
                                                    Select Case dr("Steuer").ToString
                                                        Case "1"
                                                            Artikeln_Steuer_Brutto = dr_pos("Anzahl") * dr_pos("Preis")
                                                            Artikeln_Steuer_Netto = Artikeln_Steuer_Brutto / (1 + (SteuerArray(No) / 100))
                                                            Artikeln_Steuer_Betrag = Artikeln_Steuer_Brutto - Artikeln_Steuer_Netto

                                                            writer.WriteAttributeString("tax", FormatiereBetrag(SteuerArray(No)))
                                                            writer.WriteAttributeString("tax_amount", FormatiereBetrag(Artikeln_Steuer_Betrag))
                                                            writer.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Brutto))
                                                            writer.WriteAttributeString("net_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Netto))
                                                            writer.WriteAttributeString("currency", CurrencyCode)
                                                            'Felder für ganz unten
                                                            Steuer_Brutto(No) += Artikeln_Steuer_Brutto
                                                            Steuer_Netto(No) += Artikeln_Steuer_Netto
                                                            Steuer_Tax(No) += (Artikeln_Steuer_Brutto - Artikeln_Steuer_Netto)

                                                        Case "2"
                                                            Artikeln_Steuer_Netto = dr_pos("Anzahl") * dr_pos("Preis")
                                                            Artikeln_Steuer_Brutto = Artikeln_Steuer_Netto * (1 + (SteuerArray(No) / 100))
                                                            Artikeln_Steuer_Betrag = Artikeln_Steuer_Brutto - Artikeln_Steuer_Netto

                                                            writer.WriteAttributeString("tax", FormatiereBetrag(SteuerArray(No)))
                                                            writer.WriteAttributeString("tax_amount", FormatiereBetrag(Artikeln_Steuer_Betrag))
                                                            writer.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Brutto))
                                                            writer.WriteAttributeString("net_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Netto))
                                                            writer.WriteAttributeString("currency", CurrencyCode)
                                                            'Felder für ganz unten
                                                            Steuer_Brutto(No) += Artikeln_Steuer_Brutto
                                                            Steuer_Netto(No) += Artikeln_Steuer_Netto
                                                            Steuer_Tax(No) += (Artikeln_Steuer_Brutto - Artikeln_Steuer_Netto)

                                                        Case "3"
                                                            Artikeln_Steuer_Netto = dr_pos("Anzahl") * dr_pos("Preis")
                                                            Artikeln_Steuer_Brutto = Artikeln_Steuer_Netto
                                                            Artikeln_Steuer_Betrag = 0.0

                                                            writer.WriteAttributeString("tax", FormatiereBetrag("0"))
                                                            writer.WriteAttributeString("tax_amount", FormatiereBetrag("0"))
                                                            writer.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Brutto))
                                                            writer.WriteAttributeString("net_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Netto))
                                                            writer.WriteAttributeString("currency", CurrencyCode)
                                                            'Felder für ganz unten
                                                            Steuer_Brutto(No) += Artikeln_Steuer_Brutto
                                                            Steuer_Netto(No) += Artikeln_Steuer_Netto
                                                            Steuer_Tax(No) += (Artikeln_Steuer_Brutto - Artikeln_Steuer_Netto)

                                                        Case "4"
                                                            Artikeln_Steuer_Netto = dr_pos("Anzahl") * dr_pos("Preis")
                                                            Artikeln_Steuer_Brutto = Artikeln_Steuer_Netto
                                                            Artikeln_Steuer_Betrag = 0.0

                                                            writer.WriteAttributeString("tax", FormatiereBetrag("0"))
                                                            writer.WriteAttributeString("tax_amount", FormatiereBetrag("0"))
                                                            writer.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Brutto))
                                                            writer.WriteAttributeString("net_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Netto))
                                                            writer.WriteAttributeString("currency", CurrencyCode)
                                                            'Felder für ganz unten
                                                            Steuer_Brutto(No) += Artikeln_Steuer_Brutto
                                                            Steuer_Netto(No) += Artikeln_Steuer_Netto
                                                            Steuer_Tax(No) += (Artikeln_Steuer_Brutto - Artikeln_Steuer_Netto)

                                                        Case "5"
                                                            Artikeln_Steuer_Netto = dr_pos("Anzahl") * dr_pos("Preis")
                                                            Artikeln_Steuer_Brutto = Artikeln_Steuer_Netto
                                                            Artikeln_Steuer_Betrag = 0.0

                                                            writer.WriteAttributeString("tax", FormatiereBetrag("0"))
                                                            writer.WriteAttributeString("tax_amount", FormatiereBetrag("0"))
                                                            writer.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Brutto))
                                                            writer.WriteAttributeString("net_price_line_amount", FormatiereBetrag(Artikeln_Steuer_Netto))
                                                            writer.WriteAttributeString("currency", CurrencyCode)
                                                            'Felder für ganz unten
                                                            Steuer_Brutto(No) += Artikeln_Steuer_Brutto
                                                            Steuer_Netto(No) += Artikeln_Steuer_Netto
                                                            Steuer_Tax(No) += (Artikeln_Steuer_Brutto - Artikeln_Steuer_Netto)
                                                    End Select
                                                    writer.WriteEndElement()    'End price_line_amount
                                                    Warengruppe = SYRINEX_Get_Warengruppe(Artikel_Info_Array(3))

                                                    writer.WriteStartElement("accounting_info")
                                                    writer.WriteAttributeString("account_no", dr_pos("Artikel").ToString)
                                                    If Warengruppe <> "" Then
                                                        writer.WriteAttributeString("booking_text", Warengruppe)
                                                    Else
                                                        writer.WriteAttributeString("booking_text", "keine Warengruppe")
                                                    End If
                                                    writer.WriteEndElement()    'End accounting_info
                                                    writer.WriteEndElement()    'End invoice_item_list

                                            End Select

                                        End If

                                    Loop

                                    ' Reader and command are released only when the loop finished;
                                    ' after an exception the catch below runs instead and the
                                    ' connection is closed after it.
                                    dr_pos.Close()
                                    cmd_pos.Dispose()

                                Catch ex As Exception
                                    ' A failure in the position query or in any position row lands
                                    ' here and is logged. The remaining positions are not written,
                                    ' but the surcharges and totals after this block are still
                                    ' emitted. The file is then completed, but result stays False,
                                    ' because only some of the items were written.
                                    Positionen_Fehler = True
                                    Dim CallingFileName As String = New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileName()
                                    Dim CallingFileLinenumber As Integer = New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileLineNumber()
                                    WriteErrorLogFile("Create_Invoice_XML", CallingFileName, CallingFileLinenumber, ex.Message)
                                End Try
                                ' The position connection is closed after the inner Try in both
                                ' the success and the failure case, before surcharges are written.
                                Cn_pos.Close()
                                Cn_pos.Dispose()

                            Catch ex As Exception
                                ' This outer catch covers failures before the position query ran,
                                ' such as opening the second connection; it too marks the invoice
                                ' as incomplete so result stays False.
                                Positionen_Fehler = True
                                Dim CallingFileName As String = New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileName()
                                Dim CallingFileLinenumber As Integer = New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileLineNumber()
                                WriteErrorLogFile("Create_Invoice_XML", CallingFileName, CallingFileLinenumber, ex.Message)
                            End Try


                            'Porto, Verpackung, Versicherung
                            No = Versand_MWST - 1

                            ' No now holds Versand_MWST minus one, so all five surcharges land in
                            ' that one slot. Non-numeric surcharge columns count as 0.00 and
                            ' therefore produce no item below.
                            If IsNumeric(dr("Porto")) Then
                                Versand_Netto(0) = dr("Porto")
                            Else
                                Versand_Netto(0) = 0.0
                            End If
                            If IsNumeric(dr("Verpackung")) Then
                                Versand_Netto(1) = dr("Verpackung")
                            Else
                                Versand_Netto(1) = 0.0
                            End If
                            If IsNumeric(dr("Versicherung")) Then
                                Versand_Netto(2) = dr("Versicherung")
                            Else
                                Versand_Netto(2) = 0.0
                            End If
                            If IsNumeric(dr("Mindermengenzuschlag")) Then
                                Versand_Netto(3) = dr("Mindermengenzuschlag")
                            Else
                                Versand_Netto(3) = 0.0
                            End If
                            If IsNumeric(dr("Eilzuschlag")) Then
                                Versand_Netto(4) = dr("Eilzuschlag")
                            Else
                                Versand_Netto(4) = 0.0
                            End If

                            ' Only surcharges above 0.00 produce an item; zero or negative values
                            ' are left out and do not change the slot sums.
                            For Versand_Count = 0 To 4
                                If Versand_Netto(Versand_Count) > 0.0 Then
                                    writer.WriteStartElement("invoice_item_list")

                                    If Versand_Count = 0 Then
                                        writer.WriteAttributeString("description_short", "Porto")
                                    ElseIf Versand_Count = 1 Then
                                        writer.WriteAttributeString("description_short", "Verpackung")
                                    ElseIf Versand_Count = 2 Then
                                        writer.WriteAttributeString("description_short", "Versicherung")
                                    ElseIf Versand_Count = 3 Then
                                        writer.WriteAttributeString("description_short", "Mindermengenzuschlag")
                                    ElseIf Versand_Count = 4 Then
                                        writer.WriteAttributeString("description_short", "Eilzuschlag")
                                    End If
                                    ' Surcharges are always written with the fixed quantity text
                                    ' 1.00, independent of how FormatiereBetrag would format a
                                    ' number.
                                    writer.WriteAttributeString("quantity", "1.00")
                                    'Price_line_amount für Versand, Verpackung und Versicherungen
                                    Steuer_Satz_Auswahl = dr("Steuer").ToString
                                    ' The Steuer column text is converted to an integer when
                                    ' assigned to Steuer_Satz_Auswahl; a non-numeric value throws
                                    ' here and the row's catch closes the unfinished file.
                                    ' Versand_MWST outside 1 to 3 throws as soon as a slot is
                                    ' indexed, with the same outcome.
                                    writer.WriteStartElement("price_line_amount")
                                    Select Case Steuer_Satz_Auswahl
                                        Case 1
                                            'Brutto im Preis
                                            Versand_Brutto(Versand_Count) = Versand_Netto(Versand_Count)
                                            ' In mode 1 the stored surcharge is gross and
                                            ' Versand_Netto is overwritten with its net. Example:
                                            ' Porto 11.90 at a rate of 19 gives net 10.00 and tax
                                            ' 1.90.
                                            Versand_Netto(Versand_Count) = Versand_Brutto(Versand_Count) / (1 + (SteuerArray(No) / 100))
                                            Versand_Steuer_Netto(Versand_Count) = Versand_Brutto(Versand_Count) - Versand_Netto(Versand_Count)

                                            writer.WriteAttributeString("tax", FormatiereBetrag(SteuerArray(No)))
                                            writer.WriteAttributeString("tax_amount", FormatiereBetrag(Versand_Steuer_Netto(Versand_Count)))
                                            writer.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(Versand_Brutto(Versand_Count)))
                                            writer.WriteAttributeString("net_price_line_amount", FormatiereBetrag(Versand_Netto(Versand_Count)))
                                            writer.WriteAttributeString("currency", CurrencyCode)
                                            'Felder für ganz unten
                                            Steuer_Brutto(No) += Versand_Brutto(Versand_Count)
                                            Steuer_Netto(No) += Versand_Netto(Versand_Count)
                                            Steuer_Tax(No) += (Versand_Brutto(Versand_Count) - Versand_Netto(Versand_Count))

                                        Case 2
                                            'Netto im Preis, zzgl. MwSt
                                            Versand_Brutto(Versand_Count) = Versand_Netto(Versand_Count) * (1 + (SteuerArray(No) / 100))
                                            ' In mode 2 the stored amount stays net and the tax is
                                            ' gross minus net, so 10.00 at a rate of 19 gives
                                            ' gross 11.90 and tax 1.90.
                                            Versand_Steuer_Netto(Versand_Count) = Versand_Brutto(Versand_Count) - Versand_Netto(Versand_Count)

                                            writer.WriteAttributeString("tax", FormatiereBetrag(SteuerArray(No)))
                                            writer.WriteAttributeString("tax_amount", FormatiereBetrag(Versand_Steuer_Netto(Versand_Count)))
                                            writer.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(Versand_Brutto(Versand_Count)))
                                            writer.WriteAttributeString("net_price_line_amount", FormatiereBetrag(Versand_Netto(Versand_Count)))
                                            writer.WriteAttributeString("currency", CurrencyCode)
                                            'Felder für ganz unten
                                            Steuer_Brutto(No) += Versand_Brutto(Versand_Count)
                                            Steuer_Netto(No) += Versand_Netto(Versand_Count)
                                            Steuer_Tax(No) += (Versand_Brutto(Versand_Count) - Versand_Netto(Versand_Count))

                                        Case 3
                                            'Netto im Preis, Inland Steuerfrei
                                            Versand_Brutto(Versand_Count) = Versand_Netto(Versand_Count)
                                            ' In modes 3 to 5 gross equals net and the tax amount
                                            ' is 0, matching the tax-free handling of positions in
                                            ' the same modes.
                                            Versand_Steuer_Netto(Versand_Count) = 0.0

                                            writer.WriteAttributeString("tax", FormatiereBetrag("0"))
                                            writer.WriteAttributeString("tax_amount", FormatiereBetrag("0"))
                                            writer.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(Versand_Brutto(Versand_Count)))
                                            writer.WriteAttributeString("net_price_line_amount", FormatiereBetrag(Versand_Netto(Versand_Count)))
                                            writer.WriteAttributeString("currency", CurrencyCode)
                                            'Felder für ganz unten
                                            Steuer_Brutto(No) += Versand_Brutto(Versand_Count)
                                            Steuer_Netto(No) += Versand_Netto(Versand_Count)
                                            Steuer_Tax(No) += (Versand_Brutto(Versand_Count) - Versand_Netto(Versand_Count))

                                        Case 4
                                            'Netto im Preis, Außer EU Steuerfrei
                                            Versand_Brutto(Versand_Count) = Versand_Netto(Versand_Count)
                                            Versand_Steuer_Netto(Versand_Count) = 0.0

                                            writer.WriteAttributeString("tax", FormatiereBetrag("0"))
                                            writer.WriteAttributeString("tax_amount", FormatiereBetrag("0"))
                                            writer.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(Versand_Brutto(Versand_Count)))
                                            writer.WriteAttributeString("net_price_line_amount", FormatiereBetrag(Versand_Netto(Versand_Count)))
                                            writer.WriteAttributeString("currency", CurrencyCode)
                                            'Felder für ganz unten
                                            Steuer_Brutto(No) += Versand_Brutto(Versand_Count)
                                            Steuer_Netto(No) += Versand_Netto(Versand_Count)
                                            Steuer_Tax(No) += (Versand_Brutto(Versand_Count) - Versand_Netto(Versand_Count))

                                        Case 5
                                            'Netto im Preis, Steuerschuld geht auf Empfänger über
                                            Versand_Brutto(Versand_Count) = Versand_Netto(Versand_Count)
                                            Versand_Steuer_Netto(Versand_Count) = 0.0

                                            writer.WriteAttributeString("tax", FormatiereBetrag("0"))
                                            writer.WriteAttributeString("tax_amount", FormatiereBetrag("0"))
                                            writer.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(Versand_Brutto(Versand_Count)))
                                            writer.WriteAttributeString("net_price_line_amount", FormatiereBetrag(Versand_Netto(Versand_Count)))
                                            writer.WriteAttributeString("currency", CurrencyCode)
                                            'Felder für ganz unten
                                            Steuer_Brutto(No) += Versand_Brutto(Versand_Count)
                                            Steuer_Netto(No) += Versand_Netto(Versand_Count)
                                            Steuer_Tax(No) += (Versand_Brutto(Versand_Count) - Versand_Netto(Versand_Count))

                                    End Select

                                    writer.WriteEndElement()    'End price_line_amount

                                    writer.WriteStartElement("accounting_info")
                                    ' The surcharge name is used both as account_no and as
                                    ' booking_text, in the same index order as the descriptions
                                    ' above.
                                    If Versand_Count = 0 Then
                                        writer.WriteAttributeString("account_no", "Porto")
                                        writer.WriteAttributeString("booking_text", "Porto")
                                    ElseIf Versand_Count = 1 Then
                                        writer.WriteAttributeString("account_no", "Verpackung")
                                        writer.WriteAttributeString("booking_text", "Verpackung")
                                    ElseIf Versand_Count = 2 Then
                                        writer.WriteAttributeString("account_no", "Versicherung")
                                        writer.WriteAttributeString("booking_text", "Versicherung")
                                    ElseIf Versand_Count = 3 Then
                                        writer.WriteAttributeString("account_no", "Mindermengenzuschlag")
                                        writer.WriteAttributeString("booking_text", "Mindermengenzuschlag")
                                    ElseIf Versand_Count = 4 Then
                                        writer.WriteAttributeString("account_no", "Eilzuschlag")
                                        writer.WriteAttributeString("booking_text", "Eilzuschlag")
                                    End If

                                    writer.WriteEndElement()    'End accounting_info

                                    writer.WriteEndElement()    'End invoice_item_list
                                End If
                            Next

                            ' Both totals add the three slots, so they already include surcharges
                            ' and the subtraction made by Art 6 and 11 positions. Example: slot 0
                            ' net 100.00 and slot 1 net 50.00 give net_total_amount 150.00.
                            writer.WriteStartElement("total_amount")
                            writer.WriteAttributeString("total_gross_amount_excluding_third-party_collection", FormatiereBetrag(Steuer_Brutto(0) + Steuer_Brutto(1) + Steuer_Brutto(2)))
                            writer.WriteAttributeString("net_total_amount", FormatiereBetrag(Steuer_Netto(0) + Steuer_Netto(1) + Steuer_Netto(2)))
                            writer.WriteAttributeString("currency", CurrencyCode)

                            ' Tax lines are written from slot 2 down to slot 0, and only for slots
                            ' whose net is positive. A slot that Art 6 or 11 rows drove to zero or
                            ' below gets no tax line. Where gross equals net (tax modes 3 to 5) no
                            ' tax was applied, and the line states the rate 0.
                            For i = 2 To 0 Step -1
                                If Steuer_Netto(i) > 0.0 Then
                                    writer.WriteStartElement("tax_line")
                                    writer.WriteAttributeString("tax", FormatiereBetrag(If(Steuer_Brutto(i) = Steuer_Netto(i), 0, SteuerArray(i))))
                                    writer.WriteAttributeString("net_price_line_amount", FormatiereBetrag(Steuer_Netto(i)))
                                    writer.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(Steuer_Brutto(i)))
                                    writer.WriteAttributeString("tax_amount", FormatiereBetrag(Steuer_Tax(i)))
                                    writer.WriteAttributeString("currency", CurrencyCode)
                                    writer.WriteEndElement()    'End tax_line
                                End If

                            Next

                            writer.WriteEndElement()    'End total_amount
                            writer.WriteEndElement()    'End invoice

                            writer.WriteEndDocument()   'End document

                            ' The file is complete only after Close; result still depends on the
                            ' position flag set earlier.
                            writer.Flush()
                            writer.Close()

                            ' result becomes True only after the writer closed without an
                            ' exception, and only when every position was written.
                            If Not Positionen_Fehler Then result = True
                        Catch ex As Exception
                            ' The writer is closed on error so the file handle is released; the
                            ' file then holds the XML written up to the failure, and result
                            ' remains False for this row.
                            If writer IsNot Nothing Then writer.Close()
                            Dim CallingFileName As String = New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileName()
                            Dim CallingFileLinenumber As Integer = New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileLineNumber()
                            WriteErrorLogFile("Create_Invoice_XML", CallingFileName, CallingFileLinenumber, ex.Message)
                        End Try

                    Loop

                    ' Reached only when the row loop ended normally; an exception inside the loop
                    ' skips straight to the catch below.
                    dr.Close()
                    cmd.Dispose()
                Catch ex As Exception
                    Dim CallingFileName As String = New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileName()
                    Dim CallingFileLinenumber As Integer = New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileLineNumber()
                    WriteErrorLogFile("Create_Invoice_XML", CallingFileName, CallingFileLinenumber, ex.Message)
                End Try

                ' Cn is closed after the order reader's Try in both outcomes, so the connection
                ' does not stay open after a logged error.
                Cn.Close()
                Cn.Dispose()
            Catch ex As Exception
                Dim CallingFileName As String = New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileName()
                Dim CallingFileLinenumber As Integer = New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileLineNumber()
                WriteErrorLogFile("Create_Invoice_XML", CallingFileName, CallingFileLinenumber, ex.Message)
            End Try

            ' DoEvents lets the Windows Forms message loop process pending input after the
            ' database and file work, whatever the result was.
            Application.DoEvents()
        End If

        ' True when at least one order row produced a file that closed without error and with
        ' every position written.
        Return result
    End Function

    ''' <summary>
    ''' Builds the receivable-ledger import XML for the order AuftragsID. Position totals per rate
    ''' slot come from SYRINEX_Get_Postionen_from_Auftrag, surcharges are added into the slot chosen
    ''' by Versand_MWST, and one accountsReceivableLedger entry with the slot's gross amount is
    ''' written for each slot that ends above zero.
    ''' </summary>
    Public Function Create_ReceivableLedger_XML(ByVal FileName As String, ByVal AuftragsID As String, ByVal Versand_MWST As Integer) As Boolean
        Dim result As Boolean = False
        Dim ret As Boolean

        Dim XmlNamespaceString As String = "http://xml.datev.de/bedi/tps/ledger/v050"
        Dim XMLSchemaInstance As String = "http://www.w3.org/2001/XMLSchema-instance"
        Dim XMLSchemaLoc As String = "http://xml.datev.de/bedi/tps/ledger/v050 Belegverwaltung_online_ledger_import_v050.xsd"
        Dim DatevClient As String
        Dim GeneratingSystem As String = PKtName
        Dim XmlData As String = "Kopie nur zur Verbuchung berechtigt nicht zum Vorsteuerabzug"
        Dim Mandant_Info_Array() As String
        Dim Kunde_Info_Array() As String
        Dim DatevMandantName As String
        Dim Netto_Betrag_active As Double
        Dim Brutto_Betrag_active As Double
        Dim SYRINEXDatum As String
        Dim SteuerArray() As Double
        ' Net and gross per rate slot, indices 0 to 2; depending on the Steuer mode one of the two
        ' arrays is replaced by the array returned from the position lookup and the other is
        ' computed from it.
        Dim Artikeln_Steuer_Netto() As Double = New Double(2) {}
        Dim Artikeln_Steuer_Brutto() As Double = New Double(2) {}

        ' The five surcharges in the order Porto, Verpackung, Versicherung, Mindermengenzuschlag
        ' and Eilzuschlag; values start at 0.0 and are set only from numeric columns.
        Dim Extra_Zuschlag_Netto() As Double = New Double(4) {}

        ' Each pair of five-element arrays belongs to one slot: Versand to slot 0, Umlagen to slot
        ' 1, Extrakosten to slot 2. Only the pair matching Versand_MWST is filled, the others stay
        ' zero.
        Dim Versand_Steuer_Netto() As Double = New Double(4) {}
        Dim Versand_Steuer_Brutto() As Double = New Double(4) {}
        Dim Umlagen_Steuer_Netto() As Double = New Double(4) {}
        Dim Umlagen_Steuer_Brutto() As Double = New Double(4) {}
        Dim Extrakosten_Steuer_Netto() As Double = New Double(4) {}
        Dim Extrakosten_Steuer_Brutto() As Double = New Double(4) {}

        Dim Artikeln_Steuer As Double
        Dim Umlagen_Steuer As Double
        Dim Menge_total As Double
        Dim Betrag_total As Double

        Dim MdlDatevBeraterNummer As String
        Dim MdlDatevMandantenNummer As String
        Dim MdlDatevVersion As String

        Dim Steuer_Basis_Satz As String
        Dim HeaderText As String

        Dim Connect_String As String
        Dim strSql As String
        Dim RecordSet As String
        Dim recZustand As String
        Dim Posname_Array() As String
        Dim Dauer_String As String
        Dim Pause_String As String
        Dim Value As Double
        Dim kurs As Double
        Dim Trade_Verf As String
        Dim Strich_Art As Integer
        Dim Umlage_Steuer As Double
        Dim Versand_Steuer As Double
        Dim ServerTyp As Integer
        Dim Use_Skonto_Default As Boolean = False


        If System.IO.File.Exists(FileName) = True Then
            ret = File_Delete(FileName)
        Else
            ret = True
        End If

        ' As in the invoice export, a failed delete or a non-numeric AuftragsID returns False
        ' without any database access.
        If ret = True And IsNumeric(AuftragsID) Then
            Try
                Dim No As Integer
                Dim AuftrName As String

                Dim Anrede As String
                Dim Vorname As String
                Dim Nachname As String
                Dim Brutto As Double
                Dim Netto As Double
                Dim Steuer_Betrag As Double
                Dim UserField As String
                Dim RechNr As String
                Dim DocuDate As String
                Dim FaellDatum As String
                Dim InvoiceAmount As Double
                Dim KundenID As String
                Dim TaxAmount As Double
                Dim SteuerNr As String
                Dim Steuer_Satz As Double
                Dim CurrencyCode As String
                Dim DateTermin As String
                Dim MWStKonto As String
                Dim BuchDat As String
                Dim ReferenceID As String
                Dim DelivDat As String
                Dim BruttoAmount As String
                Dim Steuer_String As String

                Connect_String = Get_MyConnectionStrg()
                strSql = ""

                ServerTyp = Get_ServerTyp()
                Dim Cn As OdbcConnection = New OdbcConnection(Connect_String)
                Cn.Open()
                Try
                    If ServerTyp = 0 Then
                        strSql = "SELECT * FROM [auftrag] where ([Auftrag] IN (" & Val(AuftragsID) & "))"
                    Else
                        strSql = "SELECT * FROM `auftrag` where (`Auftrag` IN (" & Val(AuftragsID) & "))"
                    End If
                    Dim cmd As OdbcCommand = New OdbcCommand(strSql, Cn)
                    Dim dr As OdbcDataReader = cmd.ExecuteReader
                    ' Each matching order row rewrites FileName completely, so the file ends with
                    ' the last row's ledger import; no row leaves result False.
                    Do While dr.Read()
                        CurrencyCode = dr("Währung").ToString
                        ' The client name serves as generator_info; when the lookup returns empty,
                        ' PKtName is used instead.
                        DatevMandantName = SYRINEX_Get_MandantName(dr("Mandant").ToString)
                        If DatevMandantName = "" Then
                            DatevMandantName = PKtName
                        End If

                        Kunde_Info_Array = SYRINEX_Get_KundenInfo(dr("Adresse1").ToString)

                        SYRINEXDatum = FormatiereDatum(dr("Vorgangsdatum").ToString, "dd.MM.yyyy")
                        ' Rates are taken for the order date, indexed with the same slot numbers
                        ' used for the position totals below.
                        SteuerArray = SYRINEX_Get_MwSt(SYRINEXDatum)
                        'Portokosten rein rechnen
                        If IsNumeric(dr("Porto")) Then
                            ' A non-numeric surcharge column leaves the slot at its previous value
                            ' instead of resetting it to 0.0.
                            Extra_Zuschlag_Netto(0) = dr("Porto")
                        End If
                        If IsNumeric(dr("Verpackung")) Then
                            Extra_Zuschlag_Netto(1) = dr("Verpackung")
                        End If
                        If IsNumeric(dr("Versicherung")) Then
                            Extra_Zuschlag_Netto(2) = dr("Versicherung")
                        End If
                        If IsNumeric(dr("Mindermengenzuschlag")) Then
                            Extra_Zuschlag_Netto(3) = dr("Mindermengenzuschlag")
                        End If
                        If IsNumeric(dr("Eilzuschlag")) Then
                            Extra_Zuschlag_Netto(4) = dr("Eilzuschlag")
                        End If

                        Dim BookingText As String = ""

                        ' The Steuer mode sets the booking text and decides whether the position
                        ' totals are gross (mode 1) or net (modes 2 to 5). Any other value sets no
                        ' arrays and leaves BookingText empty, which later makes the invoice
                        ' number the booking text.
                        Select Case dr("Steuer").ToString
                            Case "1"
                                BookingText = "incl. MwSt"

                                ' In mode 1 the lookup result is gross per slot and each net is
                                ' derived with that slot's rate. Example: slot 0 gross 119.00 at a
                                ' rate of 19 gives net 100.00.
                                Artikeln_Steuer_Brutto = SYRINEX_Get_Postionen_from_Auftrag(AuftragsID)
                                Artikeln_Steuer_Netto(0) = Artikeln_Steuer_Brutto(0) / (1 + (SteuerArray(0) / 100))
                                Artikeln_Steuer_Netto(1) = Artikeln_Steuer_Brutto(1) / (1 + (SteuerArray(1) / 100))
                                Artikeln_Steuer_Netto(2) = Artikeln_Steuer_Brutto(2) / (1 + (SteuerArray(2) / 100))

                                No = 0
                                ' Versand_MWST picks which surcharge pair is filled and which rate
                                ' is divided out: 1 uses slot 0's rate, 2 slot 1's, 3 slot 2's.
                                ' Any other value fills no pair, so the surcharges are left out of
                                ' every total.
                                For Temp_No = 0 To 4
                                    Select Case Versand_MWST
                                        Case 1
                                            Versand_Steuer_Brutto(Temp_No) = Extra_Zuschlag_Netto(Temp_No)
                                            Versand_Steuer_Netto(Temp_No) = Extra_Zuschlag_Netto(Temp_No) / (1 + (SteuerArray(0) / 100))
                                        Case 2
                                            Umlagen_Steuer_Brutto(Temp_No) = Extra_Zuschlag_Netto(Temp_No)
                                            Umlagen_Steuer_Netto(Temp_No) = Extra_Zuschlag_Netto(Temp_No) / (1 + (SteuerArray(1) / 100))
                                        Case 3
                                            Extrakosten_Steuer_Brutto(Temp_No) = Extra_Zuschlag_Netto(Temp_No)
                                            Extrakosten_Steuer_Netto(Temp_No) = Extra_Zuschlag_Netto(Temp_No) / (1 + (SteuerArray(2) / 100))
                                    End Select
                                Next

                            Case "2"
                                BookingText = "zuzügl. MwSt"

                                ' In mode 2 the lookup result is net per slot and gross is derived
                                ' by multiplying in each slot's rate, so net 100.00 at 19 becomes
                                ' gross 119.00.
                                Artikeln_Steuer_Netto = SYRINEX_Get_Postionen_from_Auftrag(AuftragsID)
                                Artikeln_Steuer_Brutto(0) = Artikeln_Steuer_Netto(0) * (1 + (SteuerArray(0) / 100))
                                Artikeln_Steuer_Brutto(1) = Artikeln_Steuer_Netto(1) * (1 + (SteuerArray(1) / 100))
                                Artikeln_Steuer_Brutto(2) = Artikeln_Steuer_Netto(2) * (1 + (SteuerArray(2) / 100))

                                No = 0
                                For Temp_No = 0 To 4
                                    Select Case Versand_MWST
                                        Case 1
                                            Versand_Steuer_Netto(Temp_No) = Extra_Zuschlag_Netto(Temp_No)
                                            Versand_Steuer_Brutto(Temp_No) = Extra_Zuschlag_Netto(Temp_No) * (1 + (SteuerArray(0) / 100))
                                        Case 2
                                            Umlagen_Steuer_Netto(Temp_No) = Extra_Zuschlag_Netto(Temp_No)
                                            Umlagen_Steuer_Brutto(Temp_No) = Extra_Zuschlag_Netto(Temp_No) * (1 + (SteuerArray(1) / 100))
                                        Case 3
                                            Extrakosten_Steuer_Netto(Temp_No) = Extra_Zuschlag_Netto(Temp_No)
                                            Extrakosten_Steuer_Brutto(Temp_No) = Extra_Zuschlag_Netto(Temp_No) * (1 + (SteuerArray(2) / 100))
                                    End Select
                                Next

                            Case "3"
                                BookingText = "innerhalb EU-Steuerfrei"

                                ' Modes 3, 4 and 5 set gross equal to net for positions and
                                ' surcharges alike; this equality is what later writes the tax as
                                ' 0.
                                Artikeln_Steuer_Netto = SYRINEX_Get_Postionen_from_Auftrag(AuftragsID)
                                Artikeln_Steuer_Brutto(0) = Artikeln_Steuer_Netto(0)
                                Artikeln_Steuer_Brutto(1) = Artikeln_Steuer_Netto(1)
                                Artikeln_Steuer_Brutto(2) = Artikeln_Steuer_Netto(2)

                                No = 0
                                For Temp_No = 0 To 4
                                    Select Case Versand_MWST
                                        Case 1
                                            Versand_Steuer_Netto(Temp_No) = Extra_Zuschlag_Netto(Temp_No)
                                            Versand_Steuer_Brutto(Temp_No) = Extra_Zuschlag_Netto(Temp_No)
                                        Case 2
                                            Umlagen_Steuer_Netto(Temp_No) = Extra_Zuschlag_Netto(Temp_No)
                                            Umlagen_Steuer_Brutto(Temp_No) = Extra_Zuschlag_Netto(Temp_No)
                                        Case 3
                                            Extrakosten_Steuer_Netto(Temp_No) = Extra_Zuschlag_Netto(Temp_No)
                                            Extrakosten_Steuer_Brutto(Temp_No) = Extra_Zuschlag_Netto(Temp_No)
                                    End Select
                                Next

                            Case "4"
                                BookingText = "außerhalb EU-Steuerfrei"

                                Artikeln_Steuer_Netto = SYRINEX_Get_Postionen_from_Auftrag(AuftragsID)
                                Artikeln_Steuer_Brutto(0) = Artikeln_Steuer_Netto(0)
                                Artikeln_Steuer_Brutto(1) = Artikeln_Steuer_Netto(1)
                                Artikeln_Steuer_Brutto(2) = Artikeln_Steuer_Netto(2)

                                No = 0
                                For Temp_No = 0 To 4
                                    Select Case Versand_MWST
                                        Case 1
                                            Versand_Steuer_Netto(Temp_No) = Extra_Zuschlag_Netto(Temp_No)
                                            Versand_Steuer_Brutto(Temp_No) = Extra_Zuschlag_Netto(Temp_No)
                                        Case 2
                                            Umlagen_Steuer_Netto(Temp_No) = Extra_Zuschlag_Netto(Temp_No)
                                            Umlagen_Steuer_Brutto(Temp_No) = Extra_Zuschlag_Netto(Temp_No)
                                        Case 3
                                            Extrakosten_Steuer_Netto(Temp_No) = Extra_Zuschlag_Netto(Temp_No)
                                            Extrakosten_Steuer_Brutto(Temp_No) = Extra_Zuschlag_Netto(Temp_No)
                                    End Select
                                Next

                            Case "5"
                                BookingText = "ohne MwSt (Umkehr der Steuerschuld)"

                                Artikeln_Steuer_Netto = SYRINEX_Get_Postionen_from_Auftrag(AuftragsID)
                                Artikeln_Steuer_Brutto(0) = Artikeln_Steuer_Netto(0)
                                Artikeln_Steuer_Brutto(1) = Artikeln_Steuer_Netto(1)
                                Artikeln_Steuer_Brutto(2) = Artikeln_Steuer_Netto(2)

                                No = 0
                                For Temp_No = 0 To 4
                                    Select Case Versand_MWST
                                        Case 1
                                            Versand_Steuer_Netto(Temp_No) = Extra_Zuschlag_Netto(Temp_No)
                                            Versand_Steuer_Brutto(Temp_No) = Extra_Zuschlag_Netto(Temp_No)
                                        Case 2
                                            Umlagen_Steuer_Netto(Temp_No) = Extra_Zuschlag_Netto(Temp_No)
                                            Umlagen_Steuer_Brutto(Temp_No) = Extra_Zuschlag_Netto(Temp_No)
                                        Case 3
                                            Extrakosten_Steuer_Netto(Temp_No) = Extra_Zuschlag_Netto(Temp_No)
                                            Extrakosten_Steuer_Brutto(Temp_No) = Extra_Zuschlag_Netto(Temp_No)
                                    End Select
                                Next

                        End Select

                        ' All five surcharges of each pair are added into their slot. Because only
                        ' one pair holds values, they end up together in the slot chosen by
                        ' Versand_MWST.
                        For Temp_No = 0 To 4
                            Artikeln_Steuer_Netto(0) = Artikeln_Steuer_Netto(0) + Versand_Steuer_Netto(Temp_No)
                            Artikeln_Steuer_Netto(1) = Artikeln_Steuer_Netto(1) + Umlagen_Steuer_Netto(Temp_No)
                            Artikeln_Steuer_Netto(2) = Artikeln_Steuer_Netto(2) + Extrakosten_Steuer_Netto(Temp_No)
                            Artikeln_Steuer_Brutto(0) = Artikeln_Steuer_Brutto(0) + Versand_Steuer_Brutto(Temp_No)
                            Artikeln_Steuer_Brutto(1) = Artikeln_Steuer_Brutto(1) + Umlagen_Steuer_Brutto(Temp_No)
                            Artikeln_Steuer_Brutto(2) = Artikeln_Steuer_Brutto(2) + Extrakosten_Steuer_Brutto(Temp_No)
                        Next

                        ' Example in mode 2 with a rate of 19: slot 0 positions net 100.00 plus
                        ' Porto 5.00 with Versand_MWST 1 gives slot 0 net 105.00 and gross 124.95,
                        ' and Brutto_Betrag_active becomes 124.95.
                        Netto_Betrag_active = Artikeln_Steuer_Netto(0) + Artikeln_Steuer_Netto(1) + Artikeln_Steuer_Netto(2)
                        Brutto_Betrag_active = Artikeln_Steuer_Brutto(0) + Artikeln_Steuer_Brutto(1) + Artikeln_Steuer_Brutto(2)

                        DocuDate = ""
                        If IsDate(dr("Vorgangsdatum")) Then
                            DocuDate = FormatiereDatum(dr("Vorgangsdatum"), "yyyy-MM-dd")
                        End If
                        ' The order's Vorgangsnummer serves as consolidatedInvoiceId here and as
                        ' invoiceId in every entry.
                        ReferenceID = dr("Vorgangsnummer").ToString
                        ' The written currency is always EUR; the Währung value read at the top of
                        ' the row is replaced.
                        CurrencyCode = "EUR"

                        DelivDat = ""
                        ' Without a valid Lieferdatum the delivery date falls back to the order
                        ' date.
                        If IsDate(dr("Lieferdatum")) Then
                            DelivDat = FormatiereDatum(dr("Lieferdatum"), "yyyy-MM-dd")
                        Else
                            DelivDat = FormatiereDatum(dr("Vorgangsdatum"), "yyyy-MM-dd")
                        End If
                        FaellDatum = ""
                        ' The due date comes from SkontoDatum3 when it is a date, otherwise from
                        ' the order date.
                        If IsDate(dr("SkontoDatum3")) Then
                            FaellDatum = FormatiereDatum(dr("SkontoDatum3"), "yyyy-MM-dd")
                        Else
                            FaellDatum = FormatiereDatum(dr("Vorgangsdatum"), "yyyy-MM-dd")
                        End If

                        RechNr = dr("Vorgangsnummer").ToString
                        ' The party id comes from customer index 3; an empty value drops the
                        ' partyId element from every entry.
                        KundenID = Kunde_Info_Array(3)

                        DateTermin = ""
                        ' Each entry's date is the order date in yyyy-MM-dd form, or empty when
                        ' Vorgangsdatum is not a date.
                        If IsDate(dr("Vorgangsdatum")) Then
                            DateTermin = FormatiereDatum(dr("Vorgangsdatum"), "yyyy-MM-dd")
                        End If
                        BuchDat = ""
                        If IsDate(dr("Buchdatum")) And dr("Offen") = 0 Then
                            BuchDat = FormatiereDatum(dr("Buchdatum").ToString, "yyyy-MM-dd")
                        End If
                        MWStKonto = ""
                        HeaderText = "Ausgangsrechnung"

                        ' Declared before the Try, so the catch below can close it after an error.
                        Dim writer As System.Xml.XmlTextWriter = Nothing
                        Try
                            ' Creating the writer truncates any file at FileName; the Try around
                            ' it makes a write error close the writer and log instead of leaving
                            ' the handle open.
                            writer = New System.Xml.XmlTextWriter(FileName, System.Text.Encoding.UTF8)
                            writer.WriteStartDocument(True)
                            writer.Formatting = System.Xml.Formatting.Indented
                            writer.Indentation = 2

                            ' Schreiben des Root Element.

                            writer.WriteStartElement("LedgerImport")
                            ' The root carries the ledger namespace, schema location, version 5.0
                            ' and the client name chosen above as generator_info.
                            writer.WriteAttributeString("xmlns", XmlNamespaceString)
                            writer.WriteAttributeString("xmlns:xsi", XMLSchemaInstance)
                            writer.WriteAttributeString("xsi:schemaLocation", XMLSchemaLoc)
                            writer.WriteAttributeString("version", "5.0")
                            writer.WriteAttributeString("generator_info", DatevMandantName)
                            writer.WriteAttributeString("generating_system", GeneratingSystem)
                            writer.WriteAttributeString("xml_data", XmlData)

                            ' consolidate wraps all entries of this invoice; its amount is the
                            ' gross total over all three slots.
                            writer.WriteStartElement("consolidate")
                            ' consolidatedAmount is the same gross total that the entries below
                            ' add up to, since each entry carries one slot's gross and slots at
                            ' zero or below are left out only when they hold nothing.
                            writer.WriteAttributeString("consolidatedAmount", MdlMain.FormatiereBetrag(Brutto_Betrag_active))
                            writer.WriteAttributeString("consolidatedDate", DocuDate)
                            writer.WriteAttributeString("consolidatedInvoiceId", ReferenceID)
                            writer.WriteAttributeString("consolidatedCurrencyCode", CurrencyCode)
                            ' One entry per rate slot, from slot 0 to 2; No is reused here as the
                            ' loop index, replacing its earlier value.
                            For No = 0 To 2
                                ' A slot at 0.00 or below produces no entry, so an invoice with a
                                ' single rate yields a single entry.
                                If Artikeln_Steuer_Brutto(No) > 0.0 Then
                                    ' BruttoAmount holds the slot's gross. Each ledger entry's
                                    ' amount is therefore the gross for that rate.
                                    BruttoAmount = MdlMain.FormatiereBetrag(Artikeln_Steuer_Brutto(No))
                                    ' Where gross equals net (tax modes 3 to 5) no tax was applied,
                                    ' and the entry states the rate 0.
                                    Steuer_String = MdlMain.FormatiereBetrag(If(Artikeln_Steuer_Brutto(No) = Artikeln_Steuer_Netto(No), 0, SteuerArray(No)))
                                    Use_Skonto_Default = False

                                    If IsDate(dr("SkontoDatum1").ToString) And IsNumeric(dr("Skonto1")) = True _
                            And IsNumeric(dr("Tage1")) = True Then
                                        Use_Skonto_Default = True
                                    End If
                                    If IsDate(dr("SkontoDatum2").ToString) And IsNumeric(dr("Skonto2")) = True _
                            And IsNumeric(dr("Tage2")) = True Then
                                        Use_Skonto_Default = True
                                    End If
                                    'Tested, I don't need the skontos - and the best is: When there are no SkWKto values Datev will take the default values.
                                    Use_Skonto_Default = False

                                    ' The base attribute and the discount elements further down
                                    ' appear only while Use_Skonto_Default is True at this point.
                                    writer.WriteStartElement("accountsReceivableLedger")
                                    If Use_Skonto_Default Then
                                        writer.WriteAttributeString("base", "base1")
                                    End If
                                    ' Every entry of one invoice carries the same date, invoice
                                    ' number, booking text and customer data; only amount and tax
                                    ' differ per slot.
                                    writer.WriteStartElement("date")
                                    writer.WriteString(DateTermin)
                                    writer.WriteEndElement()    'End date

                                    writer.WriteStartElement("amount")
                                    writer.WriteString(BruttoAmount)
                                    writer.WriteEndElement()    'End amount

                                    If IsNumeric(MWStKonto) Then
                                        writer.WriteStartElement("accountNo")
                                        writer.WriteString(MWStKonto)
                                        writer.WriteEndElement()    'End accountNo
                                    End If

                                    ' The tax element holds the rate, not the tax amount; the
                                    ' amount element above already carries the gross.
                                    writer.WriteStartElement("tax")
                                    writer.WriteString(Steuer_String)
                                    writer.WriteEndElement()    'End tax

                                    If HeaderText <> "" Then
                                        writer.WriteStartElement("information")
                                        writer.WriteString(HeaderText)
                                        writer.WriteEndElement()    'End information
                                    Else
                                        writer.WriteStartElement("information")
                                        writer.WriteString("Ausgangsrechnung")
                                        writer.WriteEndElement()    'End information
                                    End If

                                    writer.WriteStartElement("currencyCode")
                                    writer.WriteString(CurrencyCode)
                                    writer.WriteEndElement()    'End currencyCode

                                    If Use_Skonto_Default Then
                                        If IsDate(dr("SkontoDatum1").ToString) And IsNumeric(dr("Skonto1")) = True _
                                And IsNumeric(dr("Tage1")) = True Then
                                            writer.WriteStartElement("discountPercentage")
                                            writer.WriteString(MdlMain.FormatiereBetrag(dr("Skonto1").ToString))
                                            writer.WriteEndElement()    'End discountPercentage
                                            writer.WriteStartElement("discountPaymentDate")
                                            writer.WriteString(MdlMain.FormatiereDatum(dr("SkontoDatum1").ToString, "yyyy-MM-dd"))
                                            writer.WriteEndElement()    'End discountPaymentDate
                                        End If

                                        If IsDate(dr("SkontoDatum2").ToString) And IsNumeric(dr("Skonto2")) = True _
                            And IsNumeric(dr("Tage2")) = True Then
                                            writer.WriteStartElement("discountAmount2")
                                            writer.WriteString(MdlMain.FormatiereBetrag(dr("Skonto2").ToString))
                                            writer.WriteEndElement()    'End discountAmount2
                                            writer.WriteStartElement("discountPercentage2")
                                            writer.WriteString(MdlMain.FormatiereBetrag(dr("Skonto2").ToString))
                                            writer.WriteEndElement()    'End discountPercentage2
                                            writer.WriteStartElement("discountPaymentDate2")
                                            writer.WriteString(MdlMain.FormatiereDatum(dr("SkontoDatum2").ToString, "yyyy-MM-dd"))
                                            writer.WriteEndElement()    'End discountPaymentDate2
                                        End If
                                    End If

                                    ' invoiceId is the order's Vorgangsnummer, identical to
                                    ' consolidatedInvoiceId.
                                    writer.WriteStartElement("invoiceId")
                                    writer.WriteString(RechNr)
                                    writer.WriteEndElement()    'End invoiceId

                                    ' An empty BookingText, which only happens for Steuer values
                                    ' outside 1 to 5, falls back to the invoice number.
                                    If BookingText <> "" Then
                                        writer.WriteStartElement("bookingText")
                                        writer.WriteString(BookingText)
                                        writer.WriteEndElement()    'End bookingText
                                    Else
                                        writer.WriteStartElement("bookingText")
                                        writer.WriteString(RechNr)
                                        writer.WriteEndElement()    'End bookingText
                                    End If


                                    If KundenID <> "" Then
                                        writer.WriteStartElement("partyId")
                                        writer.WriteString(KundenID)
                                        writer.WriteEndElement()    'End partyId
                                    End If

                                    ' Customer index 2 supplies the VAT id; an empty value drops
                                    ' the element.
                                    If Kunde_Info_Array(2) <> "" Then
                                        writer.WriteStartElement("vatId")
                                        writer.WriteString(Kunde_Info_Array(2))
                                        writer.WriteEndElement()    'End vatId
                                    End If

                                    ' dueDate and deliveryDate are written only when the formatted
                                    ' string still parses as a date, so an empty value drops the
                                    ' element.
                                    If IsDate(FaellDatum) Then
                                        writer.WriteStartElement("dueDate")
                                        writer.WriteString(FaellDatum)
                                        writer.WriteEndElement()    'End dueDate
                                    End If

                                    If IsDate(DelivDat) Then
                                        writer.WriteStartElement("deliveryDate")
                                        writer.WriteString(DelivDat)
                                        writer.WriteEndElement()    'End deliveryDate
                                    End If

                                    ' Customer index 0 supplies the name and index 1 the city,
                                    ' each written only when non-empty.
                                    If Kunde_Info_Array(0) <> "" Then
                                        writer.WriteStartElement("customerName")
                                        writer.WriteString(Kunde_Info_Array(0))
                                        writer.WriteEndElement()    'End customerName
                                    End If

                                    If Kunde_Info_Array(1) <> "" Then
                                        writer.WriteStartElement("customerCity")
                                        writer.WriteString(Kunde_Info_Array(1))
                                        writer.WriteEndElement()    'End customerCity
                                    End If

                                    writer.WriteEndElement()    'End accountsReceivableLedger
                                End If
                            Next

                            ' consolidate is closed even when no slot produced an entry, giving an
                            ' empty consolidate with the total amount.
                            writer.WriteEndElement()    'End consolidate

                            writer.WriteEndElement()    'End LedgerImport

                            writer.WriteEndDocument()   'End document

                            writer.Flush()
                            writer.Close()

                            ' result turns True only after this row's file was flushed and closed.
                            result = True

                        Catch ex As Exception
                            ' Closing on error releases the file handle; the file keeps whatever
                            ' was written before the failure.
                            If writer IsNot Nothing Then writer.Close()
                            Dim CallingFileName As String = New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileName()
                            Dim CallingFileLinenumber As Integer = New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileLineNumber()
                            WriteErrorLogFile("Create_ReceivableLedger_XML", CallingFileName, CallingFileLinenumber, ex.Message)
                        End Try

                    Loop
                    ' Reached only after the row loop ended normally; an exception in the loop
                    ' goes straight to the catch below.
                    dr.Close()
                    cmd.Dispose()
                Catch ex As Exception
                    Dim CallingFileName As String = New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileName()
                    Dim CallingFileLinenumber As Integer = New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileLineNumber()
                    WriteErrorLogFile("Create_ReceivableLedger_XML", CallingFileName, CallingFileLinenumber, ex.Message)
                End Try
                ' Cn is closed in both outcomes of the reader's Try.
                Cn.Close()
                Cn.Dispose()
            Catch ex As Exception
                Dim CallingFileName As String = New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileName()
                Dim CallingFileLinenumber As Integer = New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileLineNumber()
                WriteErrorLogFile("Create_ReceivableLedger_XML", CallingFileName, CallingFileLinenumber, ex.Message)
            End Try

            ' DoEvents lets pending Windows Forms messages run before the result is returned.
            Application.DoEvents()
        End If

        ' True when at least one order row produced a ledger file that closed without an
        ' exception.
        Return result
    End Function



End Module
