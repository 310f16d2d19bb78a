''' <summary>
''' Writes four kinds of XML export file: two archive descriptors built from fixed values and the
''' MandantSettings INI section, and an invoice and a receivables ledger built from one order row,
''' its positions and its charges, read over ODBC with RunConnectionStrg. Every function first
''' removes an existing target file and writes nothing if that fails. Amounts are grouped by a rate
''' index from 0 to 2, which selects both the rate in the looked-up tax array and the slot in
''' three-element total arrays. Exceptions are caught inside, so the returned Boolean is the only
''' sign of failure, and a partly written file can remain.
''' </summary>
Module MdlXMLGenerator
    ''' <summary>
    ''' Writes the archive descriptor for an outgoing invoice data file. Returns True only after the
    ''' whole XML has been written and closed. Returns False if an existing file at FileName could
    ''' not be deleted or if any step threw. The exception is swallowed, and a partly written file
    ''' may remain.
    ''' </summary>
    Public Function Create_Invoice_Dokument_XML(ErstellDatum As String, FileName As String, TargetFileName As String, myFileExtension As String, MyValue As Integer) As Boolean
        ' Assigning the function name sets the return value without leaving, so every path that
        ' does not reach the final assignment returns False, including a failed delete or a caught
        ' exception.
        Create_Invoice_Dokument_XML = False
        Dim Blnfile_Delete As Boolean
        ' An existing file is deleted first; if that fails, nothing is written and the function
        ' returns False.
        If System.IO.File.Exists(FileName) = True Then
            Blnfile_Delete = File_Delete(FileName)
        Else
            ' A missing file counts as deleted, so the first export under a name goes straight to
            ' writing, while an existing file must first be removed successfully.
            Blnfile_Delete = True
        End If
        ' Client settings come from the INI section MandantSettings followed by MyValue, for
        ' example MandantSettings2 for MyValue 2.
        Dim myClient As String = Get_InI("MandantSettings" & MyValue, "Client", "", "")
        Dim myBeraternummer As String = Get_InI("MandantSettings" & MyValue, "Beraternummer", "", "")
        ' All three settings default to empty text, so a Mandant without these keys in its
        ' MandantSettings section gets a header that holds only the date.
        Dim myClientname As String = Get_InI("MandantSettings" & MyValue, "Clientname", "", "")
        ' Local time without an offset, in the form yyyy-MM-ddTHH:mm:ss.
        Dim TimeString As String = FormatiereZeit("yyyy-MM-dd") & "T" & FormatiereZeit("HH:mm:ss")
        ' For TargetFileName "R1001" the data file name is "R1001.xml", whatever myFileExtension
        ' holds; the extension element's datafile attribute carries exactly this string.
        Dim myDataFileName As String = TargetFileName & ".xml"
        Dim Dokumentenname As String = TargetFileName & myFileExtension
        Dim Monat As String = FormatiereDatum(ErstellDatum, "yyyy-MM")
        Dim XML_xsi As String = "http://www.w3.org/2001/XMLSchema-instance"
        ' xsi:schemaLocation takes pairs of namespace and schema file separated by whitespace, so
        ' the namespace and the file name must stay together in this single string with a space
        ' between them.
        Dim XML_schemaLocation = "http://xml.datev.de/bedi/tps/document/v05.0 document_v050.xsd"
        Dim XML_URL As String = "http://xml.datev.de/bedi/tps/document/v05.0"

        If Blnfile_Delete = True Then
            Try
                ' Encoding.UTF8 puts a byte order mark before the declaration, and
                ' WriteStartDocument(True) marks the document standalone.
                Dim xmSettings As New System.Xml.XmlTextWriter(FileName, System.Text.Encoding.UTF8)
                ' WriteStartDocument has to come before any other output; XmlTextWriter throws if
                ' the declaration is requested after content has been written.
                xmSettings.WriteStartDocument(True)
                ' Indentation only changes the whitespace between elements, two spaces per level
                ' here; element content and attribute values stay the same.
                xmSettings.Formatting = Xml.Formatting.Indented
                xmSettings.Indentation = 2
                xmSettings.WriteStartElement("archive")
                ' The default namespace is declared by a plain xmlns attribute on the root, so
                ' archive and every unprefixed element written inside it belong to the descriptor
                ' namespace when the file is read.
                xmSettings.WriteAttributeString("xmlns", XML_URL)
                ' The xsi prefix used by xsi:schemaLocation and by xsi:type further down resolves
                ' through this declaration on the root.
                xmSettings.WriteAttributeString("xmlns:xsi", XML_xsi)
                xmSettings.WriteAttributeString("xsi:schemaLocation", XML_schemaLocation)
                xmSettings.WriteAttributeString("version", "5.0")
                ' Only the invoice descriptor writes generating_system; the ledger descriptor
                ' stops after version, so the two roots differ by this attribute.
                xmSettings.WriteAttributeString("generating_system", PKtName)

                xmSettings.WriteStartElement("header")
                xmSettings.WriteStartElement("date")
                ' The date is taken at the moment of writing, not from ErstellDatum, so writing
                ' the same document twice gives two different header dates.
                xmSettings.WriteString(TimeString)
                xmSettings.WriteEndElement()

                ' The three numbers are written together or not at all; a single empty value drops
                ' all of them.
                If Not myBeraternummer = "" And Not myClient = "" And Not myClientname = "" Then
                    ' The order consultantNumber, clientNumber, clientName is the same in both
                    ' descriptor functions, and all three sit inside header after date.
                    xmSettings.WriteStartElement("consultantNumber")
                    xmSettings.WriteString(myBeraternummer)
                    xmSettings.WriteEndElement()
                    xmSettings.WriteStartElement("clientNumber")
                    xmSettings.WriteString(myClient)
                    xmSettings.WriteEndElement()
                    xmSettings.WriteStartElement("clientName")
                    xmSettings.WriteString(myClientname)
                    xmSettings.WriteEndElement()
                End If
                ' Closes header, so content opens as its sibling directly under archive.
                xmSettings.WriteEndElement()
                xmSettings.WriteStartElement("content")
                xmSettings.WriteStartElement("document")
                xmSettings.WriteStartElement("extension")
                ' The invoice descriptor has a single extension, while the ledger descriptor adds
                ' a second extension of type File that names the document itself.
                xmSettings.WriteAttributeString("xsi:type", "Invoice")
                ' datafile must match the invoice data file name, which is TargetFileName plus
                ' .xml.
                xmSettings.WriteAttributeString("datafile", myDataFileName)
                xmSettings.WriteStartElement("property")
                xmSettings.WriteAttributeString("key", "InvoiceType")
                ' Key and value are fixed for every call, so every descriptor written here marks
                ' its invoice as outgoing.
                xmSettings.WriteAttributeString("value", "Outgoing")
                xmSettings.WriteEndElement()
                ' These four calls close extension, document, content and archive in that order,
                ' leaving nothing open for WriteEndDocument.
                xmSettings.WriteEndElement()
                xmSettings.WriteEndElement()
                xmSettings.WriteEndElement()
                xmSettings.WriteEndElement()
                ' WriteEndDocument would also close any element still open, so a missing
                ' WriteEndElement above would go unnoticed here; the nesting has to be checked by
                ' hand when elements are added.
                xmSettings.WriteEndDocument()
                xmSettings.Flush()
                xmSettings.Close()
                ' True is set only after Close, so a throw anywhere above leaves the result False.
                Create_Invoice_Dokument_XML = True
            Catch ex As Exception
            End Try
        End If

    End Function
    ''' <summary>
    ''' Writes the archive descriptor for a receivables-ledger data file. Failure handling is the
    ''' same as for the invoice descriptor: False on a failed delete or any exception.
    ''' </summary>
    Public Function Create_ReceivableLedger_Document_XML(ErstellDatum As String, FileName As String, TargetFileName As String, myFileExtension As String, MyValue As Integer) As Boolean
        Dim Blnfile_Delete As Boolean
        ' As in the invoice descriptor, the result starts False and only the assignment after
        ' Close changes it.
        Create_ReceivableLedger_Document_XML = False
        If System.IO.File.Exists(FileName) = True Then
            ' File_Delete's result gates the write block; the INI reads below run either way, but
            ' their values are used only inside that block.
            Blnfile_Delete = File_Delete(FileName)
        Else
            Blnfile_Delete = True
        End If
        Dim myClient As String = Get_InI("MandantSettings" & MyValue, "Client", "", "")
        Dim myBeraternummer As String = Get_InI("MandantSettings" & MyValue, "Beraternummer", "", "")
        Dim myClientname As String = Get_InI("MandantSettings" & MyValue, "Clientname", "", "")
        Dim TimeString As String = FormatiereZeit("yyyy-MM-dd") & "T" & FormatiereZeit("HH:mm:ss")
        Dim myDataFileName As String = TargetFileName & ".xml"
        ' Dokumentenname is TargetFileName with myFileExtension appended as given, so the
        ' extension must include its dot: "R1001" and ".pdf" give "R1001.pdf".
        Dim Dokumentenname As String = TargetFileName & myFileExtension
        ' Rep1 and Rep2 are fixed folder names used for every document; Rep3 is the only
        ' repository level that depends on the input.
        Dim Rep1 As String = "Buchführung"
        Dim Rep2 As String = "Rechnungsausgang"
        Dim Rep3 As String = FormatiereDatum(ErstellDatum, "yyyy-MM")
        Dim XML_schemaLocation = "http://xml.datev.de/bedi/tps/document/v05.0 Document_v050.xsd"
        Dim XML_URL As String = "http://xml.datev.de/bedi/tps/document/v05.0"
        Dim XML_xsi As String = "http://www.w3.org/2001/XMLSchema-instance"
        If Blnfile_Delete = True Then
            Try
                Dim xmSettings As New System.Xml.XmlTextWriter(FileName, System.Text.Encoding.UTF8)
                ' The declaration, formatting and root attributes follow the same order as in the
                ' invoice descriptor, except that generating_system is left out.
                xmSettings.WriteStartDocument(True)
                xmSettings.Formatting = Xml.Formatting.Indented
                xmSettings.Indentation = 2
                xmSettings.WriteStartElement("archive")
                xmSettings.WriteAttributeString("xmlns", XML_URL)
                xmSettings.WriteAttributeString("xmlns:xsi", XML_xsi)
                xmSettings.WriteAttributeString("xsi:schemaLocation", XML_schemaLocation)
                xmSettings.WriteAttributeString("version", "5.0")

                xmSettings.WriteStartElement("header")
                xmSettings.WriteStartElement("date")
                xmSettings.WriteString(TimeString)
                xmSettings.WriteEndElement()


                If Not myBeraternummer = "" And Not myClient = "" And Not myClientname = "" Then
                    xmSettings.WriteStartElement("consultantNumber")
                    xmSettings.WriteString(myBeraternummer)
                    xmSettings.WriteEndElement()
                    xmSettings.WriteStartElement("clientNumber")
                    xmSettings.WriteString(myClient)
                    xmSettings.WriteEndElement()
                    xmSettings.WriteStartElement("clientName")
                    xmSettings.WriteString(myClientname)
                    xmSettings.WriteEndElement()
                End If
                xmSettings.WriteEndElement()
                xmSettings.WriteStartElement("content")
                xmSettings.WriteStartElement("document")
                xmSettings.WriteStartElement("extension")
                ' This descriptor points to the ledger data file, again TargetFileName plus .xml,
                ' and adds the document itself as a File extension named TargetFileName plus
                ' myFileExtension.
                xmSettings.WriteAttributeString("xsi:type", "accountsReceivableLedger")
                xmSettings.WriteAttributeString("datafile", myDataFileName)
                ' Two property elements follow, keyed 1 and 3; no property with key 2 is written.
                xmSettings.WriteStartElement("property")
                ' Property 1 carries the month of ErstellDatum as yyyy-MM, and property 3 carries
                ' a fixed label. Attribute order has no meaning in XML.
                xmSettings.WriteAttributeString("value", FormatiereDatum(ErstellDatum, "yyyy-MM"))
                xmSettings.WriteAttributeString("key", "1")
                xmSettings.WriteEndElement()
                xmSettings.WriteStartElement("property")
                xmSettings.WriteAttributeString("value", "Ausgangsrechnungen")
                xmSettings.WriteAttributeString("key", "3")
                xmSettings.WriteEndElement()
                ' Closes the accountsReceivableLedger extension, so the File extension opens as a
                ' second child of document rather than inside the first one.
                xmSettings.WriteEndElement()
                xmSettings.WriteStartElement("extension")
                xmSettings.WriteAttributeString("xsi:type", "File")
                ' The name attribute is the only content of the File extension; it takes
                ' Dokumentenname built at the top, so changing myFileExtension changes only this
                ' value and not the datafile attribute.
                xmSettings.WriteAttributeString("name", Dokumentenname)
                xmSettings.WriteEndElement()

                ' Three repository levels: two fixed folder names, then the month, using the same
                ' yyyy-MM value as property 1.
                xmSettings.WriteStartElement("repository")

                ' Each level carries an id and a name; the ids 1 to 3 follow the order in which
                ' the levels are written.
                xmSettings.WriteStartElement("level")
                xmSettings.WriteAttributeString("id", "1")
                xmSettings.WriteAttributeString("name", Rep1)
                xmSettings.WriteEndElement()
                xmSettings.WriteStartElement("level")
                xmSettings.WriteAttributeString("id", "2")
                xmSettings.WriteAttributeString("name", Rep2)
                xmSettings.WriteEndElement()
                xmSettings.WriteStartElement("level")
                xmSettings.WriteAttributeString("id", "3")
                xmSettings.WriteAttributeString("name", Rep3)
                xmSettings.WriteEndElement()
                ' Closes repository, which sits inside document after both extensions.
                xmSettings.WriteEndElement()

                ' Closes document, content and archive, in that order.
                xmSettings.WriteEndElement()
                xmSettings.WriteEndElement()
                xmSettings.WriteEndElement()
                xmSettings.WriteEndDocument()
                xmSettings.Flush()
                xmSettings.Close()
                ' Set after Close, so a throw at any step above, caught and ignored just below,
                ' leaves the result False.
                Create_ReceivableLedger_Document_XML = True
            Catch ex As Exception

            End Try
        End If
    End Function
    ''' <summary>
    ''' Writes the invoice XML for one order: the parties, one invoice_item_list per position and
    ''' per positive fee, and totals grouped by three rate indices. AuftragsID must be numeric, and
    ''' Versand_MWST picks the fee rate index from 1 to 3. Returns True only when a file was fully
    ''' written for the order row.
    ''' </summary>
    Public Function Create_Invoice_XML(FileName As String, AuftragsID As String, Versand_MWST As Integer) As Boolean
        ' Starts False; the only place that sets True is after the writer for an order row has
        ' been closed.
        Create_Invoice_XML = False
        Dim Blnfile_Delete As Boolean
        ' ServerTyp is read once and reused for the order query and the positions query, so both
        ' use the same quoting style.
        Dim ServerTyp As Integer

        Dim XML_URL As String = "http://xml.datev.de/bedi/tps/invoice/v050"
        Dim XML_xsi As String = "http://www.w3.org/2001/XMLSchema-instance"
        ' The invoice file uses its own namespace and schema, distinct from the document namespace
        ' of the two descriptors.
        Dim XML_schemaLocation As String = "http://xml.datev.de/bedi/tps/invoice/v050 Belegverwaltung_online_invoice_v050.xsd"
        ' Fixed German notice written as xml_data: the file is a copy for booking only and does
        ' not entitle anyone to deduct input tax.
        Dim xml_data As String = "Kopie nur zur Verbuchung berechtigt nicht zum Vorsteuerabzug"

        Dim aAuftragMwSt(2) As Double
        Dim aAuftragNetto(2) As Double
        ' The three total arrays are zeroed once per call and indexed 0 to 2 by rate; the row loop
        ' adds to them and never resets them.
        Dim aAuftragBrutto(2) As Double

        ' Five fee slots, 0 for Porto up to 4 for Eilzuschlag; each order row sets every slot,
        ' either to the column value or to 0.
        Dim VersandSumme(4) As Double

        'Prüfen ob XML Datei am Ziel vorhanden ist
        If System.IO.File.Exists(FileName) = True Then
            ' When File_Delete reports False, the old file stays in place and the function returns
            ' False without opening a connection.
            Blnfile_Delete = File_Delete(FileName)
        Else
            Blnfile_Delete = True
        End If
        ' Nothing is written unless any old file is gone and AuftragsID is numeric; otherwise the
        ' result stays False.
        If Blnfile_Delete = True And IsNumeric(AuftragsID) Then
            Try
                Dim MySQL As String = ""
                Dim MyWährung As String
                Dim GesEntityName As String
                Dim arrSYRINEXKundeninfo() As String
                Dim arrSYRINEXMandanteninfo() As String
                Dim arrSYRINEXZahlungsArt() As String
                ' arrTax holds rates as percentages, since every use divides the entry by 100; an
                ' entry of 19 means nineteen percent.
                Dim arrTax() As Double
                Dim myVorgangsnummer As String
                Dim CurrencyCode As String
                Dim Vorgangsdatum As String
                Dim Lieferdatum As String
                Dim arrSYRINEXArtikelVonPositionen() As String
                ' The zero-based rate index is set anew for each position from its article, and
                ' once more from Versand_MWST before the fees are written.
                Dim PositionsArtikelMwstNummer As Integer
                Dim PositionsArtikelbrutto As Double
                Dim PositionsArtikelnetto As Double
                Dim PositionsArtikelmwst As Double

                ' ServerTyp 0 quotes names with square brackets; any other value uses backticks.
                ServerTyp = Get_ServerTyp()
                ' RunConnectionStrg must already hold a working ODBC connection string; if Open
                ' throws, the outermost catch takes over and the result stays False.
                Dim Connection_RUN As New Data.Odbc.OdbcConnection(RunConnectionStrg)
                Connection_RUN.Open()
                Try
                    If ServerTyp = 0 Then
                        ' IsNumeric has already passed, and Val turns the ID into a number before
                        ' concatenation, so the SQL gets a plain number literal; "42" gives IN
                        ' (42).
                        MySQL = "SELECT * FROM [auftrag] where ([Auftrag] IN (" & Val(AuftragsID) & "))"
                    Else
                        MySQL = "SELECT * FROM `auftrag` where (`Auftrag` IN (" & Val(AuftragsID) & "))"
                    End If
                    ' The command and its reader both run on Connection_RUN, so that connection
                    ' has to stay open until DR_RUN is closed after the loop.
                    Dim Command_RUN As New Data.Odbc.OdbcCommand(MySQL, Connection_RUN)
                    ' The order reader stays open while the file is written, and its row is read
                    ' again for every position and fee.
                    Dim DR_RUN As Data.Odbc.OdbcDataReader = Command_RUN.ExecuteReader
                    ' Each row rewrites FileName from scratch. If the IN list ever matched more
                    ' than one order, only the last row's file would remain. With no matching row,
                    ' no file is written and the result stays False.
                    Do While DR_RUN.Read
                        MyWährung = DR_RUN.Item("Währung").ToString
                        GesEntityName = PKtName

                        ' Customer data is looked up by the order's Adresse1 value and read by
                        ' index when invoice_party is written.
                        arrSYRINEXKundeninfo = SYRINEX_Get_KundenInfo(DR_RUN.Item("Adresse1").ToString)
                        ' Client data is looked up by the order's Mandant value and fills the
                        ' root's generator_info and the whole supplier_party block.
                        arrSYRINEXMandanteninfo = SYRINEX_Get_MandantenInfo(DR_RUN.Item("Mandant").ToString)
                        ' Payment data is looked up by Zahlungsart; only entry 0 is used, as
                        ' payment_conditions_text, so the array must have at least that entry.
                        arrSYRINEXZahlungsArt = SYRINEX_Get_ZahlungsArt(DR_RUN.Item("Zahlungsart").ToString)

                        ' Rates are looked up for the order date, so each order uses the rates
                        ' valid on that day. The result must have at least three entries, one per
                        ' rate index.
                        arrTax = SYRINEX_Get_MwSt(FormatiereDatum(DR_RUN.Item("Vorgangsdatum").ToString, "dd.MM.yyyy"))
                        ' Vorgangsnummer is written unchanged as invoice_id, without any format
                        ' check.
                        myVorgangsnummer = DR_RUN.Item("Vorgangsnummer").ToString
                        ' Every amount element gets the currency EUR, whatever the order row holds
                        ' in its Währung column.
                        CurrencyCode = "EUR"
                        ' Reset for each row so that an invalid date on one order can't inherit
                        ' the date of an earlier row.
                        Vorgangsdatum = ""
                        ' A value that is not a date leaves the date empty, and invoice_date is
                        ' then written as an empty attribute.
                        If IsDate(DR_RUN.Item("Vorgangsdatum")) Then
                            ' Dates are rewritten as yyyy-MM-dd, the form used by every date
                            ' attribute in this file.
                            Vorgangsdatum = FormatiereDatum(CStr(DR_RUN.Item("Vorgangsdatum")), "yyyy-MM-dd")
                        End If
                        Lieferdatum = ""
                        ' The delivery date gets the same check; an invalid one stays empty here
                        ' and is replaced by the invoice date just before it is written.
                        If IsDate(DR_RUN.Item("Lieferdatum")) Then
                            Lieferdatum = FormatiereDatum(CStr(DR_RUN.Item("Lieferdatum")), "yyyy-MM-dd")
                        End If

                        Try
                            ' Using closes the writer even when a write throws; XmlTextWriter
                            ' creates FileName or overwrites it, so each order row starts from an
                            ' empty file.
                            Using xmSettings As New System.Xml.XmlTextWriter(FileName, System.Text.Encoding.UTF8)
                            xmSettings.WriteStartDocument(True)
                            xmSettings.Formatting = Xml.Formatting.Indented
                            xmSettings.Indentation = 2
                            ' invoice is the root; every element below is written without a
                            ' prefix, so all of them belong to the namespace declared on it.
                            xmSettings.WriteStartElement("invoice")
                            ' generator_info is the client's entry 0, the same value that is
                            ' written as the supplier name.
                            xmSettings.WriteAttributeString("generator_info", arrSYRINEXMandanteninfo(0))
                            xmSettings.WriteAttributeString("generating_system", PKtName)
                            xmSettings.WriteAttributeString("description", "DATEV Import invoices")
                            xmSettings.WriteAttributeString("version", "5.0")
                            ' xml_data carries the fixed notice as a root attribute, the same text
                            ' the ledger file writes on its own root.
                            xmSettings.WriteAttributeString("xml_data", xml_data)

                            ' Here xsi:schemaLocation is written before the xmlns:xsi declaration;
                            ' in XML a namespace declaration covers the whole start tag, so the
                            ' attribute order does not affect how the prefix resolves.
                            xmSettings.WriteAttributeString("xsi:schemaLocation", XML_schemaLocation)
                            xmSettings.WriteAttributeString("xmlns", XML_URL)
                            xmSettings.WriteAttributeString("xmlns:xsi", XML_xsi)

                            xmSettings.WriteStartElement("invoice_info")
                            xmSettings.WriteAttributeString("invoice_date", Vorgangsdatum)
                            ' invoice_type is the fixed text Rechnung for every order written
                            ' here.
                            xmSettings.WriteAttributeString("invoice_type", "Rechnung")
                            ' The fallback must run before delivery_date and payment_conditions
                            ' are written. due_date reuses Lieferdatum, so when the order has no
                            ' delivery date both attributes get the invoice date.
                            If Lieferdatum = "" Then Lieferdatum = Vorgangsdatum
                            xmSettings.WriteAttributeString("delivery_date", Lieferdatum)
                            ' invoice_id repeats the order's Vorgangsnummer.
                            xmSettings.WriteAttributeString("invoice_id", myVorgangsnummer)
                            ' Closes invoice_info, so accounting_info follows as its sibling under
                            ' invoice.
                            xmSettings.WriteEndElement()

                            xmSettings.WriteStartElement("accounting_info")
                            ' The invoice-level booking text is always Erlöse; each item line adds
                            ' its own accounting_info that carries the goods group.
                            xmSettings.WriteAttributeString("booking_text", "Erlöse")
                            xmSettings.WriteEndElement()

                            ' The customer is written as the invoice party, and all of its values
                            ' come from arrSYRINEXKundeninfo.
                            xmSettings.WriteStartElement("invoice_party")
                            xmSettings.WriteStartElement("address")
                            ' Only the street has "&" replaced by "und". The other values keep
                            ' their "&", which the writer escapes as &amp;.
                            xmSettings.WriteAttributeString("street", Replace(arrSYRINEXKundeninfo(6), "&", "und"))
                            ' arrSYRINEXKundeninfo needs at least 11 entries: 0 name, 1 city, 5
                            ' zip, 6 street and 10 party and account number.
                            xmSettings.WriteAttributeString("name", arrSYRINEXKundeninfo(0))
                            xmSettings.WriteAttributeString("zip", arrSYRINEXKundeninfo(5))
                            xmSettings.WriteAttributeString("city", arrSYRINEXKundeninfo(1))
                            ' party_id and bp_account_no both take entry 10, so the customer's
                            ' party id also serves as its receivables account number.
                            xmSettings.WriteAttributeString("party_id", arrSYRINEXKundeninfo(10))
                            ' Closes address, so booking_info_bp opens as its sibling inside
                            ' invoice_party.
                            xmSettings.WriteEndElement()
                            xmSettings.WriteStartElement("booking_info_bp")
                            xmSettings.WriteAttributeString("bp_account_no", arrSYRINEXKundeninfo(10))
                            xmSettings.WriteEndElement()
                            ' Closes invoice_party before the supplier block starts.
                            xmSettings.WriteEndElement()

                            ' The client from arrSYRINEXMandanteninfo is written as the supplier.
                            xmSettings.WriteStartElement("supplier_party")
                            ' Empty client values are left out as attributes rather than written
                            ' empty; only the country codes are fixed to DE.
                            ' arrSYRINEXMandanteninfo needs 11 entries, up to index 10 for
                            ' swiftcode.
                            If Not arrSYRINEXMandanteninfo(5) = "" Then xmSettings.WriteAttributeString("vat_id", arrSYRINEXMandanteninfo(5))

                            xmSettings.WriteStartElement("address")
                            ' The client array has a different layout from the customer array: 1
                            ' street, 2 zip, 3 city, 0 name and 4 phone.
                            If Not arrSYRINEXMandanteninfo(1) = "" Then xmSettings.WriteAttributeString("street", arrSYRINEXMandanteninfo(1))
                            If Not arrSYRINEXMandanteninfo(2) = "" Then xmSettings.WriteAttributeString("zip", arrSYRINEXMandanteninfo(2))
                            If Not arrSYRINEXMandanteninfo(3) = "" Then xmSettings.WriteAttributeString("city", arrSYRINEXMandanteninfo(3))
                            If Not arrSYRINEXMandanteninfo(0) = "" Then xmSettings.WriteAttributeString("name", arrSYRINEXMandanteninfo(0))
                            xmSettings.WriteAttributeString("country", "DE")
                            If Not arrSYRINEXMandanteninfo(4) = "" Then xmSettings.WriteAttributeString("phone", arrSYRINEXMandanteninfo(4))
                            xmSettings.WriteEndElement()
                            ' Bank data sits in its own account element: 8 bank account, 7 bank
                            ' code, 6 bank name, 9 IBAN and 10 SWIFT code.
                            xmSettings.WriteStartElement("account")
                            If Not arrSYRINEXMandanteninfo(8) = "" Then xmSettings.WriteAttributeString("bank_account", arrSYRINEXMandanteninfo(8))
                            xmSettings.WriteAttributeString("bank_country", "DE")
                            If Not arrSYRINEXMandanteninfo(7) = "" Then xmSettings.WriteAttributeString("bank_code", arrSYRINEXMandanteninfo(7))
                            If Not arrSYRINEXMandanteninfo(6) = "" Then xmSettings.WriteAttributeString("bank_name", arrSYRINEXMandanteninfo(6))
                            If Not arrSYRINEXMandanteninfo(9) = "" Then xmSettings.WriteAttributeString("iban", arrSYRINEXMandanteninfo(9))
                            If Not arrSYRINEXMandanteninfo(10) = "" Then xmSettings.WriteAttributeString("swiftcode", arrSYRINEXMandanteninfo(10))
                            xmSettings.WriteEndElement()
                            ' Closes supplier_party after its account child was closed on the line
                            ' before.
                            xmSettings.WriteEndElement()

                            ' payment_conditions carries the currency, the due date and the
                            ' payment text.
                            xmSettings.WriteStartElement("payment_conditions")
                            xmSettings.WriteAttributeString("currency", CurrencyCode)
                            xmSettings.WriteAttributeString("due_date", Lieferdatum)
                            ' An array without entry 0 throws here, and the catch around the
                            ' writer ends this file without setting True.
                            xmSettings.WriteAttributeString("payment_conditions_text", arrSYRINEXZahlungsArt(0))
                            xmSettings.WriteEndElement()
                            ' The positions part has its own Try whose catch only rethrows, so any
                            ' position error passes on to the catch around the writer.
                            Try
                                Dim MySQL_Positionen As String = ""
                                If ServerTyp = 0 Then
                                    ' Positions come back in Pos order, and that is the order of
                                    ' the invoice_item_list elements in the file.
                                    MySQL_Positionen = "SELECT * FROM [Positionen] where ([Auftrag] IN (" & Val(AuftragsID) & ")) ORDER BY [Pos]"
                                Else
                                    MySQL_Positionen = "SELECT * FROM `positionen` where (`Auftrag` IN (" & Val(AuftragsID) & ")) ORDER BY `Pos`"
                                End If
                                ' A second connection is needed because DR_RUN keeps its reader
                                ' open on Connection_RUN for the whole time this invoice is
                                ' written.
                                Using Connection_Positionen As New Data.Odbc.OdbcConnection(RunConnectionStrg)
                                ' Opened inside Using, so the second connection is closed even
                                ' when a position throws.
                                Connection_Positionen.Open()
                                Try
                                    ' The same numeric AuftragsID selects the positions, so they
                                    ' belong to the order being written.
                                    Dim Command_Positionen As New Data.Odbc.OdbcCommand(MySQL_Positionen, Connection_Positionen)
                                    Dim DR_Positionen As Data.Odbc.OdbcDataReader = Command_Positionen.ExecuteReader
                                    ' Each position row is handled on its own, and its amounts go
                                    ' only into the totals of its own rate index.
                                    Do While DR_Positionen.Read
                                        ' Rows without a numeric Anzahl and Preis are skipped
                                        ' entirely, including the article lookup.
                                        If IsNumeric(DR_Positionen.Item("Anzahl")) = True And IsNumeric(DR_Positionen.Item("Preis")) = True Then
                                            ' The lookup receives the raw Artikel value of the
                                            ' position; its result must hold entries 0 and 3, the
                                            ' rate number and the goods group key.
                                            arrSYRINEXArtikelVonPositionen = SYRINEX_Get_Artikel_from_Positionen(DR_Positionen.Item("Artikel"))
                                            ' The article's first field is a rate number counted
                                            ' from 1. Subtracting 1 turns it into the index for
                                            ' arrTax and the three total arrays, so the field must
                                            ' be 1, 2 or 3; for example "2" gives index 1. A value
                                            ' that does not parse, or falls outside 1 to 3, throws
                                            ' here or below, and the catches below pass it on, so
                                            ' the file is not finished and the function returns
                                            ' False. This lookup runs
                                            ' before the Art check, so the rule applies even to
                                            ' rows that Art 7 or 13 would skip.
                                            PositionsArtikelMwstNummer = CInt(CDbl(arrSYRINEXArtikelVonPositionen(0)) - 1)
                                            ' Art is compared with numbers through VB's late-bound
                                            ' comparison, so a value that the driver returns as
                                            ' the text "2" still matches Case 2.
                                            Select Case DR_Positionen.Item("Art")
                                                Case 0, 2, 10
                                                    ' One invoice_item_list per written position; it
                                                    ' holds price_line_amount and then accounting_info.
                                                    xmSettings.WriteStartElement("invoice_item_list")
                                                    ' Descriptions are cut to 40 characters; shorter or
                                                    ' empty ones pass through unchanged.
                                                    xmSettings.WriteAttributeString("description_short", Left(DR_Positionen.Item("PBezeichnung").ToString, 40))
                                                    ' quantity is Anzahl as text passed through
                                                    ' FormatiereBetrag, the same formatter that is used
                                                    ' for the amounts.
                                                    xmSettings.WriteAttributeString("quantity", FormatiereBetrag(DR_Positionen.Item("Anzahl").ToString))
                                                    ' price_line_amount holds every amount attribute of
                                                    ' the line and is closed only after the Steuer case
                                                    ' has run.
                                                    xmSettings.WriteStartElement("price_line_amount")
                                                    ' Steuer on the order row decides how Anzahl times
                                                    ' Preis is read. 1 treats it as gross including tax,
                                                    ' 2 as net with tax added, and 3 to 5 as tax-free,
                                                    ' so gross equals net. Any other value leaves
                                                    ' price_line_amount empty and adds nothing to the
                                                    ' totals. The same five cases repeat for every item
                                                    ' group and for the fees.
                                                    Select Case DR_RUN.Item("Steuer").ToString
                                                        ' Steuer is compared as text through ToString, so
                                                        ' the cases match the codes "1" to "5" exactly.
                                                        Case "1" 'Rechnung MWST inkl.
                                                            ' Gross-inclusive: gross is Anzahl times Preis, and
                                                            ' net is backed out of it. For example, 2 × 59.50 =
                                                            ' 119.00 gross at a rate of 19 gives net 100.00 and
                                                            ' tax 19.00.
                                                            PositionsArtikelbrutto = CDbl(DR_Positionen.Item("Anzahl") * DR_Positionen.Item("Preis"))
                                                            ' Net divides gross by 1 plus rate/100; at a rate of
                                                            ' 7, 10.70 gross gives 10.00 net.
                                                            PositionsArtikelnetto = PositionsArtikelbrutto / (1 + (arrTax(PositionsArtikelMwstNummer) / 100))
                                                            ' Tax is the remainder, so net plus tax equals gross
                                                            ' for every line.
                                                            PositionsArtikelmwst = PositionsArtikelbrutto - PositionsArtikelnetto
                                                            ' tax is the rate itself in percent; tax_amount on
                                                            ' the next line is the money amount.
                                                            xmSettings.WriteAttributeString("tax", FormatiereBetrag(arrTax(PositionsArtikelMwstNummer)))
                                                            xmSettings.WriteAttributeString("tax_amount", FormatiereBetrag(PositionsArtikelmwst))
                                                            xmSettings.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(PositionsArtikelbrutto))
                                                            xmSettings.WriteAttributeString("net_price_line_amount", FormatiereBetrag(PositionsArtikelnetto))
                                                            xmSettings.WriteAttributeString("currency", CurrencyCode)
                                                            ' Only the totals at this position's index change;
                                                            ' an item at index 1 leaves indices 0 and 2
                                                            ' untouched.
                                                            aAuftragBrutto(PositionsArtikelMwstNummer) += PositionsArtikelbrutto
                                                            aAuftragNetto(PositionsArtikelMwstNummer) += PositionsArtikelnetto
                                                            aAuftragMwSt(PositionsArtikelMwstNummer) += PositionsArtikelbrutto - PositionsArtikelnetto
                                                        Case "2" 'Rechnung MWST zzgl.
                                                            ' Net is the plain product here; 3 × 12.50 gives
                                                            ' 37.50.
                                                            PositionsArtikelnetto = CDbl(DR_Positionen.Item("Anzahl") * DR_Positionen.Item("Preis"))
                                                            ' Net plus tax: 2 × 50.00 = 100.00 net at a rate of
                                                            ' 19 gives gross 119.00 and tax 19.00.
                                                            PositionsArtikelbrutto = PositionsArtikelnetto * (1 + (arrTax(PositionsArtikelMwstNummer) / 100))
                                                            ' Tax is gross minus net; 100.00 net at a rate of 7
                                                            ' gives 107.00 gross and 7.00 tax.
                                                            PositionsArtikelmwst = PositionsArtikelbrutto - PositionsArtikelnetto
                                                            xmSettings.WriteAttributeString("tax", FormatiereBetrag(arrTax(PositionsArtikelMwstNummer)))
                                                            xmSettings.WriteAttributeString("tax_amount", FormatiereBetrag(PositionsArtikelmwst))
                                                            xmSettings.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(PositionsArtikelbrutto))
                                                            xmSettings.WriteAttributeString("net_price_line_amount", FormatiereBetrag(PositionsArtikelnetto))
                                                            xmSettings.WriteAttributeString("currency", CurrencyCode)
                                                            aAuftragBrutto(PositionsArtikelMwstNummer) += PositionsArtikelbrutto
                                                            aAuftragNetto(PositionsArtikelMwstNummer) += PositionsArtikelnetto
                                                            aAuftragMwSt(PositionsArtikelMwstNummer) += PositionsArtikelbrutto - PositionsArtikelnetto
                                                        ' Cases 3 to 5 write a rate of 0 but still book the
                                                        ' amount under the article's rate index, so the
                                                        ' index must be valid here as well.
                                                        Case "3" 'Innerhalb EU steuerfei
                                                            ' Steuer 3 takes the product as net and applies no
                                                            ' tax.
                                                            PositionsArtikelnetto = CDbl(DR_Positionen.Item("Anzahl") * DR_Positionen.Item("Preis"))
                                                            ' Gross equals net, so 4 × 25.00 gives 100.00 for
                                                            ' both.
                                                            PositionsArtikelbrutto = PositionsArtikelnetto
                                                            PositionsArtikelmwst = 0
                                                            ' The literal "0" passes through FormatiereBetrag,
                                                            ' so the zero rate and zero amount are formatted
                                                            ' like the other amounts.
                                                            xmSettings.WriteAttributeString("tax", FormatiereBetrag("0"))
                                                            xmSettings.WriteAttributeString("tax_amount", FormatiereBetrag("0"))

                                                            xmSettings.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(PositionsArtikelbrutto))
                                                            xmSettings.WriteAttributeString("net_price_line_amount", FormatiereBetrag(PositionsArtikelnetto))
                                                            xmSettings.WriteAttributeString("currency", CurrencyCode)
                                                            aAuftragBrutto(PositionsArtikelMwstNummer) += PositionsArtikelbrutto
                                                            aAuftragNetto(PositionsArtikelMwstNummer) += PositionsArtikelnetto
                                                            ' Adds zero tax, since gross and net are equal.
                                                            aAuftragMwSt(PositionsArtikelMwstNummer) += PositionsArtikelbrutto - PositionsArtikelnetto
                                                        ' Steuer 4 is handled exactly like Steuer 3.
                                                        Case "4"
                                                            PositionsArtikelnetto = CDbl(DR_Positionen.Item("Anzahl") * DR_Positionen.Item("Preis"))
                                                            PositionsArtikelbrutto = PositionsArtikelnetto
                                                            PositionsArtikelmwst = 0
                                                            xmSettings.WriteAttributeString("tax", FormatiereBetrag("0"))
                                                            xmSettings.WriteAttributeString("tax_amount", FormatiereBetrag("0"))
                                                            xmSettings.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(PositionsArtikelbrutto))
                                                            xmSettings.WriteAttributeString("net_price_line_amount", FormatiereBetrag(PositionsArtikelnetto))
                                                            xmSettings.WriteAttributeString("currency", CurrencyCode)
                                                            aAuftragBrutto(PositionsArtikelMwstNummer) += PositionsArtikelbrutto
                                                            aAuftragNetto(PositionsArtikelMwstNummer) += PositionsArtikelnetto
                                                            aAuftragMwSt(PositionsArtikelMwstNummer) += PositionsArtikelbrutto - PositionsArtikelnetto

                                                        ' Steuer 5 is handled exactly like Steuer 3 and 4.
                                                        Case "5"
                                                            PositionsArtikelnetto = CDbl(DR_Positionen.Item("Anzahl") * DR_Positionen.Item("Preis"))
                                                            PositionsArtikelbrutto = PositionsArtikelnetto
                                                            PositionsArtikelmwst = 0
                                                            xmSettings.WriteAttributeString("tax", FormatiereBetrag("0"))
                                                            xmSettings.WriteAttributeString("tax_amount", FormatiereBetrag("0"))
                                                            xmSettings.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(PositionsArtikelbrutto))
                                                            xmSettings.WriteAttributeString("net_price_line_amount", FormatiereBetrag(PositionsArtikelnetto))
                                                            xmSettings.WriteAttributeString("currency", CurrencyCode)
                                                            aAuftragBrutto(PositionsArtikelMwstNummer) += PositionsArtikelbrutto
                                                            aAuftragNetto(PositionsArtikelMwstNummer) += PositionsArtikelnetto
                                                            aAuftragMwSt(PositionsArtikelMwstNummer) += PositionsArtikelbrutto - PositionsArtikelnetto
                                                    End Select

                                                    ' Closes price_line_amount before accounting_info
                                                    ' opens as its sibling.
                                                    xmSettings.WriteEndElement() 'price_line_amount
                                                    ' Entry 3 of the article data is the key for the
                                                    ' goods group. An empty result is written as the
                                                    ' fixed text keine Warengruppe, so booking_text is
                                                    ' never empty.
                                                    Dim Warengruppe As String = SYRINEX_Get_Warengruppe(arrSYRINEXArtikelVonPositionen(3))
                                                    ' Each item line carries its own accounting_info,
                                                    ' separate from the invoice-level one near the top.
                                                    xmSettings.WriteStartElement("accounting_info")
                                                    ' account_no carries the article number itself.
                                                    xmSettings.WriteAttributeString("account_no", DR_Positionen.Item("Artikel").ToString)
                                                    If Not Warengruppe = "" Then
                                                        xmSettings.WriteAttributeString("booking_text", Warengruppe)
                                                    Else
                                                        xmSettings.WriteAttributeString("booking_text", "keine Warengruppe")
                                                    End If
                                                    xmSettings.WriteEndElement() 'accounting_info
                                                    ' Closes the item line; the next position opens a
                                                    ' new invoice_item_list.
                                                    xmSettings.WriteEndElement() 'invoice_item_list
                                                ' Art 6 and 11 write their line amounts exactly as
                                                ' ordinary items do, but subtract those amounts from
                                                ' the per-rate totals instead of adding them. A line
                                                ' with net 10.00 at index 0 lowers aAuftragNetto(0) by
                                                ' 10.00.
                                                Case 6, 11
                                                    ' The line's written amounts are positive whenever
                                                    ' Anzahl times Preis is positive; only the totals
                                                    ' move down.
                                                    xmSettings.WriteStartElement("invoice_item_list")
                                                    xmSettings.WriteAttributeString("description_short", Left(DR_Positionen.Item("PBezeichnung").ToString, 40))
                                                    xmSettings.WriteAttributeString("quantity", FormatiereBetrag(DR_Positionen.Item("Anzahl").ToString))
                                                    xmSettings.WriteStartElement("price_line_amount")
                                                    Select Case DR_RUN.Item("Steuer").ToString
                                                        Case "1" 'Rechnung MWST inkl.
                                                            ' For Steuer 1, 23.80 gross at a rate of 19 gives
                                                            ' 20.00 net and 3.80 tax, and all three totals of
                                                            ' that index drop by these amounts.
                                                            PositionsArtikelbrutto = CDbl(DR_Positionen.Item("Anzahl") * DR_Positionen.Item("Preis"))
                                                            PositionsArtikelnetto = PositionsArtikelbrutto / (1 + (arrTax(PositionsArtikelMwstNummer) / 100))
                                                            PositionsArtikelmwst = PositionsArtikelbrutto - PositionsArtikelnetto
                                                            xmSettings.WriteAttributeString("tax", FormatiereBetrag(arrTax(PositionsArtikelMwstNummer)))
                                                            xmSettings.WriteAttributeString("tax_amount", FormatiereBetrag(PositionsArtikelmwst))
                                                            xmSettings.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(PositionsArtikelbrutto))
                                                            xmSettings.WriteAttributeString("net_price_line_amount", FormatiereBetrag(PositionsArtikelnetto))
                                                            xmSettings.WriteAttributeString("currency", CurrencyCode)
                                                            ' Subtracts the same three values that an ordinary
                                                            ' item line would add.
                                                            aAuftragBrutto(PositionsArtikelMwstNummer) -= PositionsArtikelbrutto
                                                            aAuftragNetto(PositionsArtikelMwstNummer) -= PositionsArtikelnetto
                                                            aAuftragMwSt(PositionsArtikelMwstNummer) -= PositionsArtikelbrutto - PositionsArtikelnetto
                                                        Case "2" 'Rechnung MWST zzgl.
                                                            ' For Steuer 2, a product of 20.00 net at a rate of
                                                            ' 19 gives 23.80 gross, which is subtracted in the
                                                            ' same way.
                                                            PositionsArtikelnetto = CDbl(DR_Positionen.Item("Anzahl") * DR_Positionen.Item("Preis"))
                                                            PositionsArtikelbrutto = PositionsArtikelnetto * (1 + (arrTax(PositionsArtikelMwstNummer) / 100))
                                                            PositionsArtikelmwst = PositionsArtikelbrutto - PositionsArtikelnetto
                                                            xmSettings.WriteAttributeString("tax", FormatiereBetrag(arrTax(PositionsArtikelMwstNummer)))
                                                            xmSettings.WriteAttributeString("tax_amount", FormatiereBetrag(PositionsArtikelmwst))
                                                            xmSettings.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(PositionsArtikelbrutto))
                                                            xmSettings.WriteAttributeString("net_price_line_amount", FormatiereBetrag(PositionsArtikelnetto))
                                                            xmSettings.WriteAttributeString("currency", CurrencyCode)
                                                            aAuftragBrutto(PositionsArtikelMwstNummer) -= PositionsArtikelbrutto
                                                            aAuftragNetto(PositionsArtikelMwstNummer) -= PositionsArtikelnetto
                                                            aAuftragMwSt(PositionsArtikelMwstNummer) -= PositionsArtikelbrutto - PositionsArtikelnetto
                                                        Case "3" 'Innerhalb EU steuerfei
                                                            ' Tax-free: 5 × 2.00 gives 10.00, which lowers the
                                                            ' net and gross totals by 10.00 and the tax total by
                                                            ' 0.
                                                            PositionsArtikelnetto = CDbl(DR_Positionen.Item("Anzahl") * DR_Positionen.Item("Preis"))
                                                            PositionsArtikelbrutto = PositionsArtikelnetto
                                                            PositionsArtikelmwst = 0
                                                            xmSettings.WriteAttributeString("tax", FormatiereBetrag("0"))
                                                            xmSettings.WriteAttributeString("tax_amount", FormatiereBetrag("0"))

                                                            xmSettings.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(PositionsArtikelbrutto))
                                                            xmSettings.WriteAttributeString("net_price_line_amount", FormatiereBetrag(PositionsArtikelnetto))
                                                            xmSettings.WriteAttributeString("currency", CurrencyCode)
                                                            aAuftragBrutto(PositionsArtikelMwstNummer) -= PositionsArtikelbrutto
                                                            aAuftragNetto(PositionsArtikelMwstNummer) -= PositionsArtikelnetto
                                                            aAuftragMwSt(PositionsArtikelMwstNummer) -= PositionsArtikelbrutto - PositionsArtikelnetto
                                                        ' Steuer 4 mirrors Steuer 3 in this branch as well.
                                                        Case "4"
                                                            PositionsArtikelnetto = CDbl(DR_Positionen.Item("Anzahl") * DR_Positionen.Item("Preis"))
                                                            PositionsArtikelbrutto = PositionsArtikelnetto
                                                            PositionsArtikelmwst = 0
                                                            xmSettings.WriteAttributeString("tax", FormatiereBetrag("0"))
                                                            xmSettings.WriteAttributeString("tax_amount", FormatiereBetrag("0"))
                                                            xmSettings.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(PositionsArtikelbrutto))
                                                            xmSettings.WriteAttributeString("net_price_line_amount", FormatiereBetrag(PositionsArtikelnetto))
                                                            xmSettings.WriteAttributeString("currency", CurrencyCode)
                                                            aAuftragBrutto(PositionsArtikelMwstNummer) -= PositionsArtikelbrutto
                                                            aAuftragNetto(PositionsArtikelMwstNummer) -= PositionsArtikelnetto
                                                            aAuftragMwSt(PositionsArtikelMwstNummer) -= PositionsArtikelbrutto - PositionsArtikelnetto

                                                        ' Steuer 5 mirrors Steuer 3 here too.
                                                        Case "5"
                                                            PositionsArtikelnetto = CDbl(DR_Positionen.Item("Anzahl") * DR_Positionen.Item("Preis"))
                                                            PositionsArtikelbrutto = PositionsArtikelnetto
                                                            PositionsArtikelmwst = 0
                                                            xmSettings.WriteAttributeString("tax", FormatiereBetrag("0"))
                                                            xmSettings.WriteAttributeString("tax_amount", FormatiereBetrag("0"))
                                                            xmSettings.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(PositionsArtikelbrutto))
                                                            xmSettings.WriteAttributeString("net_price_line_amount", FormatiereBetrag(PositionsArtikelnetto))
                                                            xmSettings.WriteAttributeString("currency", CurrencyCode)
                                                            aAuftragBrutto(PositionsArtikelMwstNummer) -= PositionsArtikelbrutto
                                                            aAuftragNetto(PositionsArtikelMwstNummer) -= PositionsArtikelnetto
                                                            aAuftragMwSt(PositionsArtikelMwstNummer) -= PositionsArtikelbrutto - PositionsArtikelnetto
                                                    End Select

                                                    ' Closes price_line_amount of the subtracting line.
                                                    xmSettings.WriteEndElement() 'price_line_amount
                                                    Dim Warengruppe As String = SYRINEX_Get_Warengruppe(arrSYRINEXArtikelVonPositionen(3))
                                                    xmSettings.WriteStartElement("accounting_info")
                                                    ' account_no is the article number, as for ordinary
                                                    ' items.
                                                    xmSettings.WriteAttributeString("account_no", DR_Positionen.Item("Artikel").ToString)
                                                    If Not Warengruppe = "" Then
                                                        xmSettings.WriteAttributeString("booking_text", Warengruppe)
                                                    Else
                                                        xmSettings.WriteAttributeString("booking_text", "keine Warengruppe")
                                                    End If
                                                    xmSettings.WriteEndElement() 'accounting_info
                                                    ' Closes the subtracting line.
                                                    xmSettings.WriteEndElement() 'invoice_item_list
                                                ' Art 7 and 13 write no element and leave all totals
                                                ' unchanged.
                                                Case 7, 13
                                                ' Every other Art value is treated like 0, 2 and 10:
                                                ' the line is written and its amounts are added to
                                                ' the totals.
                                                Case Else
                                                    ' This branch repeats the Art 0, 2 and 10 branch
                                                    ' line for line, so a change to one has to be made
                                                    ' in the other as well.
                                                    xmSettings.WriteStartElement("invoice_item_list")
                                                    xmSettings.WriteAttributeString("description_short", Left(DR_Positionen.Item("PBezeichnung").ToString, 40))
                                                    xmSettings.WriteAttributeString("quantity", FormatiereBetrag(DR_Positionen.Item("Anzahl").ToString))
                                                    xmSettings.WriteStartElement("price_line_amount")
                                                    Select Case DR_RUN.Item("Steuer").ToString
                                                        Case "1" 'Rechnung MWST inkl.
                                                            ' For Steuer 1, a product of 53.50 at a rate of 7
                                                            ' gives 50.00 net and 3.50 tax.
                                                            PositionsArtikelbrutto = CDbl(DR_Positionen.Item("Anzahl") * DR_Positionen.Item("Preis"))
                                                            PositionsArtikelnetto = PositionsArtikelbrutto / (1 + (arrTax(PositionsArtikelMwstNummer) / 100))
                                                            PositionsArtikelmwst = PositionsArtikelbrutto - PositionsArtikelnetto
                                                            xmSettings.WriteAttributeString("tax", FormatiereBetrag(arrTax(PositionsArtikelMwstNummer)))
                                                            xmSettings.WriteAttributeString("tax_amount", FormatiereBetrag(PositionsArtikelmwst))
                                                            xmSettings.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(PositionsArtikelbrutto))
                                                            xmSettings.WriteAttributeString("net_price_line_amount", FormatiereBetrag(PositionsArtikelnetto))
                                                            xmSettings.WriteAttributeString("currency", CurrencyCode)
                                                            aAuftragBrutto(PositionsArtikelMwstNummer) += PositionsArtikelbrutto
                                                            aAuftragNetto(PositionsArtikelMwstNummer) += PositionsArtikelnetto
                                                            aAuftragMwSt(PositionsArtikelMwstNummer) += PositionsArtikelbrutto - PositionsArtikelnetto
                                                        Case "2" 'Rechnung MWST zzgl.
                                                            ' For Steuer 2, 50.00 net at a rate of 7 gives 53.50
                                                            ' gross.
                                                            PositionsArtikelnetto = CDbl(DR_Positionen.Item("Anzahl") * DR_Positionen.Item("Preis"))
                                                            PositionsArtikelbrutto = PositionsArtikelnetto * (1 + (arrTax(PositionsArtikelMwstNummer) / 100))
                                                            PositionsArtikelmwst = PositionsArtikelbrutto - PositionsArtikelnetto
                                                            xmSettings.WriteAttributeString("tax", FormatiereBetrag(arrTax(PositionsArtikelMwstNummer)))
                                                            xmSettings.WriteAttributeString("tax_amount", FormatiereBetrag(PositionsArtikelmwst))
                                                            xmSettings.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(PositionsArtikelbrutto))
                                                            xmSettings.WriteAttributeString("net_price_line_amount", FormatiereBetrag(PositionsArtikelnetto))
                                                            xmSettings.WriteAttributeString("currency", CurrencyCode)
                                                            aAuftragBrutto(PositionsArtikelMwstNummer) += PositionsArtikelbrutto
                                                            aAuftragNetto(PositionsArtikelMwstNummer) += PositionsArtikelnetto
                                                            aAuftragMwSt(PositionsArtikelMwstNummer) += PositionsArtikelbrutto - PositionsArtikelnetto
                                                        Case "3" 'Innerhalb EU steuerfei
                                                            ' Tax-free: the product is written as both net and
                                                            ' gross.
                                                            PositionsArtikelnetto = CDbl(DR_Positionen.Item("Anzahl") * DR_Positionen.Item("Preis"))
                                                            PositionsArtikelbrutto = PositionsArtikelnetto
                                                            PositionsArtikelmwst = 0
                                                            xmSettings.WriteAttributeString("tax", FormatiereBetrag("0"))
                                                            xmSettings.WriteAttributeString("tax_amount", FormatiereBetrag("0"))

                                                            xmSettings.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(PositionsArtikelbrutto))
                                                            xmSettings.WriteAttributeString("net_price_line_amount", FormatiereBetrag(PositionsArtikelnetto))
                                                            xmSettings.WriteAttributeString("currency", CurrencyCode)
                                                            aAuftragBrutto(PositionsArtikelMwstNummer) += PositionsArtikelbrutto
                                                            aAuftragNetto(PositionsArtikelMwstNummer) += PositionsArtikelnetto
                                                            aAuftragMwSt(PositionsArtikelMwstNummer) += PositionsArtikelbrutto - PositionsArtikelnetto
                                                        Case "4"
                                                            PositionsArtikelnetto = CDbl(DR_Positionen.Item("Anzahl") * DR_Positionen.Item("Preis"))
                                                            PositionsArtikelbrutto = PositionsArtikelnetto
                                                            PositionsArtikelmwst = 0
                                                            xmSettings.WriteAttributeString("tax", FormatiereBetrag("0"))
                                                            xmSettings.WriteAttributeString("tax_amount", FormatiereBetrag("0"))
                                                            xmSettings.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(PositionsArtikelbrutto))
                                                            xmSettings.WriteAttributeString("net_price_line_amount", FormatiereBetrag(PositionsArtikelnetto))
                                                            xmSettings.WriteAttributeString("currency", CurrencyCode)
                                                            aAuftragBrutto(PositionsArtikelMwstNummer) += PositionsArtikelbrutto
                                                            aAuftragNetto(PositionsArtikelMwstNummer) += PositionsArtikelnetto
                                                            aAuftragMwSt(PositionsArtikelMwstNummer) += PositionsArtikelbrutto - PositionsArtikelnetto

                                                        Case "5"
                                                            PositionsArtikelnetto = CDbl(DR_Positionen.Item("Anzahl") * DR_Positionen.Item("Preis"))
                                                            PositionsArtikelbrutto = PositionsArtikelnetto
                                                            PositionsArtikelmwst = 0
                                                            xmSettings.WriteAttributeString("tax", FormatiereBetrag("0"))
                                                            xmSettings.WriteAttributeString("tax_amount", FormatiereBetrag("0"))
                                                            xmSettings.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(PositionsArtikelbrutto))
                                                            xmSettings.WriteAttributeString("net_price_line_amount", FormatiereBetrag(PositionsArtikelnetto))
                                                            xmSettings.WriteAttributeString("currency", CurrencyCode)
                                                            aAuftragBrutto(PositionsArtikelMwstNummer) += PositionsArtikelbrutto
                                                            aAuftragNetto(PositionsArtikelMwstNummer) += PositionsArtikelnetto
                                                            aAuftragMwSt(PositionsArtikelMwstNummer) += PositionsArtikelbrutto - PositionsArtikelnetto
                                                    End Select


                                                    ' Closes price_line_amount of this line.
                                                    xmSettings.WriteEndElement() 'price_line_amount
                                                    ' An exception from this lookup takes the same path
                                                    ' as a bad rate index: the file is left unfinished
                                                    ' and no True is set for it.
                                                    Dim Warengruppe As String = SYRINEX_Get_Warengruppe(arrSYRINEXArtikelVonPositionen(3))
                                                    xmSettings.WriteStartElement("accounting_info")
                                                    xmSettings.WriteAttributeString("account_no", DR_Positionen.Item("Artikel").ToString)
                                                    If Not Warengruppe = "" Then
                                                        xmSettings.WriteAttributeString("booking_text", Warengruppe)
                                                    Else
                                                        xmSettings.WriteAttributeString("booking_text", "keine Warengruppe")
                                                    End If
                                                    xmSettings.WriteEndElement() 'accounting_info
                                                    ' Closes the item line.
                                                    xmSettings.WriteEndElement() 'invoice_item_list
                                            End Select
                                        End If
                                    Loop
                                    ' Reader and command are released before the connection is
                                    ' closed. If an exception occurs, they are left to the end of
                                    ' the Using below.
                                    DR_Positionen.Close()
                                    Command_Positionen.Dispose()
                                Catch ex As Exception
                                    ' Throw without an argument rethrows the same exception with
                                    ' its stack trace; the Using still closes the connection on
                                    ' the way out.
                                    Throw
                                End Try
                                ' On the normal path the connection is closed and disposed here,
                                ' and End Using disposes it again, which has no further effect.
                                Connection_Positionen.Close()
                                Connection_Positionen.Dispose()
                                End Using
                            Catch ex As Exception
                                ' Rethrown once more, so a position error skips the fees and
                                ' totals and lands in the catch around the writer.
                                Throw
                            End Try
                            ' Fees take their rate index from the caller, not from an article:
                            ' Versand_MWST 1 maps to index 0. If the value is outside 1 to 3, any
                            ' positive fee under Steuer 1 to 5 throws on the array access. The
                            ' catch then skips the rest of the file and the function returns
                            ' False.
                            PositionsArtikelMwstNummer = Versand_MWST - 1

                            ' Charges that are empty or not numeric count as 0 and are then
                            ' dropped by the positive check below.
                            If IsNumeric(DR_RUN.Item("Porto")) Then VersandSumme(0) = CDbl(DR_RUN.Item("Porto")) Else VersandSumme(0) = 0
                            ' Each of the five charge columns must exist on the order row; asking
                            ' a reader for a missing column throws.
                            If IsNumeric(DR_RUN.Item("Verpackung")) Then VersandSumme(1) = CDbl(DR_RUN.Item("Verpackung")) Else VersandSumme(1) = 0
                            If IsNumeric(DR_RUN.Item("Versicherung")) Then VersandSumme(2) = CDbl(DR_RUN.Item("Versicherung")) Else VersandSumme(2) = 0
                            If IsNumeric(DR_RUN.Item("Mindermengenzuschlag")) Then VersandSumme(3) = CDbl(DR_RUN.Item("Mindermengenzuschlag")) Else VersandSumme(3) = 0
                            If IsNumeric(DR_RUN.Item("Eilzuschlag")) Then VersandSumme(4) = CDbl(DR_RUN.Item("Eilzuschlag")) Else VersandSumme(4) = 0
                            ' Fee lines follow all position lines, always in the order Porto,
                            ' Verpackung, Versicherung, Mindermengenzuschlag, Eilzuschlag.
                            For I As Integer = 0 To 4
                                ' Only positive fees produce a line. Zero and negative values are
                                ' left out of both the file and the totals.
                                If VersandSumme(I) > 0 Then
                                    xmSettings.WriteStartElement("invoice_item_list")
                                    ' The index picks the description; the same chain further down
                                    ' picks account_no and booking_text.
                                    If I = 0 Then
                                        xmSettings.WriteAttributeString("description_short", "Porto")
                                    ElseIf I = 1 Then
                                        xmSettings.WriteAttributeString("description_short", "Verpackung")
                                    ElseIf I = 2 Then
                                        xmSettings.WriteAttributeString("description_short", "Versicherung")
                                    ElseIf I = 3 Then
                                        xmSettings.WriteAttributeString("description_short", "Mindermengenzuschlag")
                                    ElseIf I = 4 Then
                                        xmSettings.WriteAttributeString("description_short", "Eilzuschlag")
                                    End If
                                    ' A fee is always one unit, and its whole amount goes into the
                                    ' line amount.
                                    xmSettings.WriteAttributeString("quantity", "1.00")
                                    xmSettings.WriteStartElement("price_line_amount")
                                    ' Fees follow the order's Steuer code just as positions do, so
                                    ' under Steuer 1 a fee amount is read as gross.
                                    Select Case DR_RUN.Item("Steuer").ToString
                                        Case "1" 'Rechnung MWST inkl.
                                            ' Under Steuer 1, a Porto of 5.95 at a rate of 19
                                            ' gives 5.00 net and 0.95 tax.
                                            PositionsArtikelbrutto = VersandSumme(I)
                                            PositionsArtikelnetto = PositionsArtikelbrutto / (1 + (arrTax(PositionsArtikelMwstNummer) / 100))
                                            PositionsArtikelmwst = PositionsArtikelbrutto - PositionsArtikelnetto
                                            xmSettings.WriteAttributeString("tax", FormatiereBetrag(arrTax(PositionsArtikelMwstNummer)))
                                            xmSettings.WriteAttributeString("tax_amount", FormatiereBetrag(PositionsArtikelmwst))
                                            xmSettings.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(PositionsArtikelbrutto))
                                            xmSettings.WriteAttributeString("net_price_line_amount", FormatiereBetrag(PositionsArtikelnetto))
                                            xmSettings.WriteAttributeString("currency", CurrencyCode)
                                            aAuftragBrutto(PositionsArtikelMwstNummer) += PositionsArtikelbrutto
                                            aAuftragNetto(PositionsArtikelMwstNummer) += PositionsArtikelnetto
                                            aAuftragMwSt(PositionsArtikelMwstNummer) += PositionsArtikelbrutto - PositionsArtikelnetto
                                        Case "2" 'Rechnung MWST zzgl.
                                            ' Under Steuer 2, a fee of 5.00 net at a rate of 19
                                            ' gives 5.95 gross.
                                            PositionsArtikelnetto = VersandSumme(I)
                                            PositionsArtikelbrutto = PositionsArtikelnetto * (1 + (arrTax(PositionsArtikelMwstNummer) / 100))
                                            PositionsArtikelmwst = PositionsArtikelbrutto - PositionsArtikelnetto
                                            xmSettings.WriteAttributeString("tax", FormatiereBetrag(arrTax(PositionsArtikelMwstNummer)))
                                            xmSettings.WriteAttributeString("tax_amount", FormatiereBetrag(PositionsArtikelmwst))
                                            xmSettings.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(PositionsArtikelbrutto))
                                            xmSettings.WriteAttributeString("net_price_line_amount", FormatiereBetrag(PositionsArtikelnetto))
                                            xmSettings.WriteAttributeString("currency", CurrencyCode)
                                            aAuftragBrutto(PositionsArtikelMwstNummer) += PositionsArtikelbrutto
                                            aAuftragNetto(PositionsArtikelMwstNummer) += PositionsArtikelnetto
                                            aAuftragMwSt(PositionsArtikelMwstNummer) += PositionsArtikelbrutto - PositionsArtikelnetto
                                        Case "3" 'Innerhalb EU steuerfei
                                            ' Tax-free fees are booked at face value as both net
                                            ' and gross.
                                            PositionsArtikelnetto = VersandSumme(I)
                                            PositionsArtikelbrutto = PositionsArtikelnetto
                                            PositionsArtikelmwst = 0
                                            xmSettings.WriteAttributeString("tax", FormatiereBetrag("0"))
                                            xmSettings.WriteAttributeString("tax_amount", FormatiereBetrag("0"))

                                            xmSettings.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(PositionsArtikelbrutto))
                                            xmSettings.WriteAttributeString("net_price_line_amount", FormatiereBetrag(PositionsArtikelnetto))
                                            xmSettings.WriteAttributeString("currency", CurrencyCode)
                                            ' Even at rate 0 the fee is booked under the index
                                            ' from Versand_MWST, so Versand_MWST 3 adds it to
                                            ' aAuftragNetto(2).
                                            aAuftragBrutto(PositionsArtikelMwstNummer) += PositionsArtikelbrutto
                                            aAuftragNetto(PositionsArtikelMwstNummer) += PositionsArtikelnetto
                                            aAuftragMwSt(PositionsArtikelMwstNummer) += PositionsArtikelbrutto - PositionsArtikelnetto
                                        Case "4"
                                            PositionsArtikelnetto = VersandSumme(I)
                                            PositionsArtikelbrutto = PositionsArtikelnetto
                                            PositionsArtikelmwst = 0
                                            xmSettings.WriteAttributeString("tax", FormatiereBetrag("0"))
                                            xmSettings.WriteAttributeString("tax_amount", FormatiereBetrag("0"))
                                            xmSettings.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(PositionsArtikelbrutto))
                                            xmSettings.WriteAttributeString("net_price_line_amount", FormatiereBetrag(PositionsArtikelnetto))
                                            xmSettings.WriteAttributeString("currency", CurrencyCode)
                                            aAuftragBrutto(PositionsArtikelMwstNummer) += PositionsArtikelbrutto
                                            aAuftragNetto(PositionsArtikelMwstNummer) += PositionsArtikelnetto
                                            aAuftragMwSt(PositionsArtikelMwstNummer) += PositionsArtikelbrutto - PositionsArtikelnetto

                                        Case "5"
                                            PositionsArtikelnetto = VersandSumme(I)
                                            PositionsArtikelbrutto = PositionsArtikelnetto
                                            PositionsArtikelmwst = 0
                                            xmSettings.WriteAttributeString("tax", FormatiereBetrag("0"))
                                            xmSettings.WriteAttributeString("tax_amount", FormatiereBetrag("0"))
                                            xmSettings.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(PositionsArtikelbrutto))
                                            xmSettings.WriteAttributeString("net_price_line_amount", FormatiereBetrag(PositionsArtikelnetto))
                                            xmSettings.WriteAttributeString("currency", CurrencyCode)
                                            aAuftragBrutto(PositionsArtikelMwstNummer) += PositionsArtikelbrutto
                                            aAuftragNetto(PositionsArtikelMwstNummer) += PositionsArtikelnetto
                                            aAuftragMwSt(PositionsArtikelMwstNummer) += PositionsArtikelbrutto - PositionsArtikelnetto
                                    End Select


                                    ' Closes price_line_amount of the fee line.
                                    xmSettings.WriteEndElement() 'price_line_amount

                                    xmSettings.WriteStartElement("accounting_info")
                                    ' Fees have no account number, so account_no carries the fee
                                    ' name, the same as booking_text.
                                    If I = 0 Then
                                        xmSettings.WriteAttributeString("account_no", "Porto")
                                        xmSettings.WriteAttributeString("booking_text", "Porto")
                                    ElseIf I = 1 Then
                                        xmSettings.WriteAttributeString("account_no", "Verpackung")
                                        xmSettings.WriteAttributeString("booking_text", "Verpackung")
                                    ElseIf I = 2 Then
                                        xmSettings.WriteAttributeString("account_no", "Versicherung")
                                        xmSettings.WriteAttributeString("booking_text", "Versicherung")
                                    ElseIf I = 3 Then
                                        xmSettings.WriteAttributeString("account_no", "Mindermengenzuschlag")
                                        xmSettings.WriteAttributeString("booking_text", "Mindermengenzuschlag")
                                    ElseIf I = 4 Then
                                        xmSettings.WriteAttributeString("account_no", "Eilzuschlag")
                                        xmSettings.WriteAttributeString("booking_text", "Eilzuschlag")
                                    End If
                                    ' Closes the fee's accounting_info.
                                    xmSettings.WriteEndElement() 'accounting_info


                                    ' Closes the fee line before the next charge is checked.
                                    xmSettings.WriteEndElement() 'invoice_item_list
                                End If
                            Next


                            ' The totals add up the unformatted doubles. If FormatiereBetrag
                            ' rounds to two places, a total can differ from the sum of the printed
                            ' lines. Three lines of 10.00 gross at a rate of 19 each have net
                            ' 8.4034, printed as 8.40, yet net_total_amount prints 25.21, not
                            ' 25.20.
                            xmSettings.WriteStartElement("total_amount")
                            ' Sums all three indices, including reductions from Art 6 and 11;
                            ' index totals of 100.00, 50.00 and 0 give 150.00.
                            xmSettings.WriteAttributeString("total_gross_amount_excluding_third-party_collection", FormatiereBetrag(aAuftragBrutto(0) + aAuftragBrutto(1) + aAuftragBrutto(2)))
                            ' The net total is summed the same way from aAuftragNetto.
                            xmSettings.WriteAttributeString("net_total_amount", FormatiereBetrag(aAuftragNetto(0) + aAuftragNetto(1) + aAuftragNetto(2)))
                            xmSettings.WriteAttributeString("currency", CurrencyCode)

                            ' Writes one tax_line per rate index with a positive net total,
                            ' highest index first. If credits from Art 6 or 11 cancel or exceed an
                            ' index's items, that index gets no line, although its value still
                            ' counts in the totals above.
                            For I As Integer = 2 To 0 Step -1
                                If aAuftragNetto(I) > 0 Then
                                    xmSettings.WriteStartElement("tax_line")
                                    ' Each tax_line's tax is the rate of its index from arrTax,
                                    ' the same rate that its lines used.
                                    xmSettings.WriteAttributeString("tax", FormatiereBetrag(arrTax(I)))
                                    xmSettings.WriteAttributeString("net_price_line_amount", FormatiereBetrag(aAuftragNetto(I)))
                                    xmSettings.WriteAttributeString("gross_price_line_amount", FormatiereBetrag(aAuftragBrutto(I)))
                                    ' Net plus tax equals gross for every index, because each line
                                    ' added gross minus net as its tax.
                                    xmSettings.WriteAttributeString("tax_amount", FormatiereBetrag(aAuftragMwSt(I)))
                                    xmSettings.WriteAttributeString("currency", CurrencyCode)
                                    xmSettings.WriteEndElement() 'tax_line
                                End If
                            Next
                            ' This closes total_amount only. The invoice root is left to
                            ' WriteEndDocument, which closes every element still open.
                            xmSettings.WriteEndElement()

                            xmSettings.WriteEndDocument()
                            xmSettings.Flush()
                            xmSettings.Close()
                            ' True is set inside the row loop, so a later row that fails does not
                            ' turn it back to False.
                            Create_Invoice_XML = True
                            End Using
                        Catch ex As Exception
                        End Try
                    Loop
                    ' Reached when the loop ends normally; an error while writing one row's file
                    ' is caught inside the loop and does not stop it.
                    DR_RUN.Close()
                    Command_RUN.Dispose()
                Catch ex As Exception
                End Try
                ' Runs even after a query error, because the catch just above swallows it.
                Connection_RUN.Close()
                Connection_RUN.Dispose()
            Catch ex As Exception
            End Try
            ' Lets the Windows Forms message loop run after each export, whether or not it
            ' succeeded.
            Application.DoEvents()
        End If
    End Function
    ''' <summary>
    ''' Writes the receivables-ledger XML for one order: one accountsReceivableLedger entry per rate
    ''' index whose gross sum is positive, all inside a consolidate element carrying the gross
    ''' total. Returns True only when the file was fully written.
    ''' </summary>
    Public Function Create_ReceivableLedger_XML(FileName As String, AuftragsID As String, Versand_MWST As Integer) As Boolean
        ' Starts False; only the assignment after Close inside the row loop sets True.
        Create_ReceivableLedger_XML = False
        Dim Blnfile_Delete As Boolean

        Dim XML_URL As String = "http://xml.datev.de/bedi/tps/ledger/v050"
        Dim XML_xsi As String = "http://www.w3.org/2001/XMLSchema-instance"
        ' Ledger namespace and schema, distinct from those of the invoice and the descriptors.
        Dim XML_schemaLocation As String = "http://xml.datev.de/bedi/tps/ledger/v050 Belegverwaltung_online_ledger_import_v050.xsd"
        Dim GesEntityName As String
        ' The same fixed notice as in the invoice, written on the LedgerImport root.
        Dim xml_data As String = "Kopie nur zur Verbuchung berechtigt nicht zum Vorsteuerabzug"
        Dim aAuftragNetto(2) As Double
        ' Whichever of the two arrays the Steuer case does not replace keeps these three slots and
        ' is filled index by index.
        Dim aAuftragBrutto(2) As Double

        ' aVersandkosten holds the five fees in the order Porto, Verpackung, Versicherung,
        ' Mindermengenzuschlag, Eilzuschlag. The other six arrays hold those fees split by rate
        ' index, net and gross.
        Dim aVersandkosten(4) As Double
        ' Pair 0 is filled for Versand_MWST 1, pair 1 for 2 and pair 2 for 3.
        Dim aVersandNetto0(4) As Double
        Dim aVersandBrutto0(4) As Double
        Dim aVersandNetto1(4) As Double
        Dim aVersandBrutto1(4) As Double
        Dim aVersandNetto2(4) As Double
        Dim aVersandBrutto2(4) As Double
        ' arrInfos is the customer data, read by index for partyId, vatId, customerName and
        ' customerCity.
        Dim arrInfos() As String
        Dim Generator_Info As String
        Dim WährungAuftrag As String
        ' Rates in percent per index, looked up for the order date.
        Dim arrTax() As Double
        ' GesSumme holds the formatted gross total that becomes consolidatedAmount.
        Dim GesSumme As String

        If System.IO.File.Exists(FileName) = True Then
            ' A failed delete stops here: nothing is queried and the result stays False.
            Blnfile_Delete = File_Delete(FileName)
        Else
            Blnfile_Delete = True
        End If
        ' A non-numeric AuftragsID also returns False without touching the database.
        If Blnfile_Delete = True And IsNumeric(AuftragsID) Then
            Try
                ' One counter serves the fee loops, the folding loop and the entry loop.
                Dim I As Integer
                Dim MySQL As String = ""
                ' Uses the shared RunConnectionStrg, which must be set before the call; if Open
                ' throws, the outer catch leaves the result False.
                Dim Connection_RUN As New Data.Odbc.OdbcConnection(RunConnectionStrg)
                Connection_RUN.Open()
                Try
                    ' Get_ServerTyp reads the INI on each call; the quoting rule is the same as in
                    ' the invoice function.
                    If Get_ServerTyp() = 0 Then
                        MySQL = "SELECT * FROM [auftrag] where ([Auftrag] IN (" & Val(AuftragsID) & "))"
                    Else
                        MySQL = "SELECT * FROM `auftrag` where (`Auftrag` IN (" & Val(AuftragsID) & "))"
                    End If
                    Dim Command_RUN As New Data.Odbc.OdbcCommand(MySQL, Connection_RUN)
                    Dim DR_RUN As Data.Odbc.OdbcDataReader = Command_RUN.ExecuteReader
                    ' Each matching row rewrites FileName; with no matching row, no file is
                    ' written and the result stays False.
                    Do While DR_RUN.Read
                        WährungAuftrag = DR_RUN.Item("Währung").ToString
                        ' The client name is looked up from the order's Mandant value.
                        Generator_Info = SYRINEX_Get_MandantName(DR_RUN.Item("Mandant").ToString)
                        ' generator_info is the client name, or PKtName when the client has none.
                        If Not Generator_Info = "" Then GesEntityName = Generator_Info Else GesEntityName = PKtName
                        ' Customer data is looked up by Adresse1, as in the invoice.
                        arrInfos = SYRINEX_Get_KundenInfo(DR_RUN.Item("Adresse1").ToString)

                        ' Indexes 0 to 2 of this array are read, so it needs at least three
                        ' entries.
                        arrTax = SYRINEX_Get_MwSt(FormatiereDatum(DR_RUN.Item("Vorgangsdatum").ToString, "dd.MM.yyyy"))
                        ' A fee that is not numeric keeps its previous value, which is zero for
                        ' the first order row.
                        If IsNumeric(DR_RUN.Item("Porto")) Then aVersandkosten(0) = CDbl(DR_RUN.Item("Porto"))
                        If IsNumeric(DR_RUN.Item("Verpackung")) Then aVersandkosten(1) = CDbl(DR_RUN.Item("Verpackung"))
                        If IsNumeric(DR_RUN.Item("Versicherung")) Then aVersandkosten(2) = CDbl(DR_RUN.Item("Versicherung"))
                        If IsNumeric(DR_RUN.Item("Mindermengenzuschlag")) Then aVersandkosten(3) = CDbl(DR_RUN.Item("Mindermengenzuschlag"))
                        If IsNumeric(DR_RUN.Item("Eilzuschlag")) Then aVersandkosten(4) = CDbl(DR_RUN.Item("Eilzuschlag"))
                        ' Buchtext names the tax treatment for bookingText; each Steuer case sets
                        ' its own text.
                        Dim Buchtext As String = ""
                        ' Steuer decides how the position sums are read, using the same codes as
                        ' the invoice: 1 gross, 2 net plus tax, 3 to 5 tax-free. Any other value
                        ' leaves every sum at zero, so only the consolidate element is written,
                        ' with an amount of zero.
                        Select Case DR_RUN.Item("Steuer").ToString
                            Case "1" 'Rechnung MWST inkl.
                                ' SYRINEX_Get_Positionen_from_Auftrag must return at least three
                                ' per-rate sums, which are read as gross here. For example, 119.00
                                ' at a rate of 19 gives net 100.00.
                                aAuftragBrutto = SYRINEX_Get_Positionen_from_Auftrag(AuftragsID)
                                'Berechne Netto aus Brutto
                                aAuftragNetto(0) = aAuftragBrutto(0) / (1 + (arrTax(0) / 100))
                                aAuftragNetto(1) = aAuftragBrutto(1) / (1 + (arrTax(1) / 100))
                                aAuftragNetto(2) = aAuftragBrutto(2) / (1 + (arrTax(2) / 100))
                                'Berechne Netto aus Versandkosten
                                For I = 0 To 4
                                    ' Versand_MWST picks which array pair receives the fees. Any
                                    ' value other than 1 to 3 leaves the fees out of the ledger
                                    ' completely.
                                    Select Case Versand_MWST
                                        Case 1
                                            ' Under Steuer 1 fees are gross; a Verpackung of 11.90
                                            ' at a rate of 19 gives net 10.00 in
                                            ' aVersandNetto0(1).
                                            aVersandBrutto0(I) = aVersandkosten(I)
                                            aVersandNetto0(I) = aVersandkosten(I) / (1 + (arrTax(0) / 100))
                                        Case 2
                                            ' Versand_MWST 2 sends the fees to pair 1, using
                                            ' arrTax(1).
                                            aVersandBrutto1(I) = aVersandkosten(I)
                                            aVersandNetto1(I) = aVersandkosten(I) / (1 + (arrTax(1) / 100))
                                        Case 3
                                            ' Versand_MWST 3 sends them to pair 2, using
                                            ' arrTax(2).
                                            aVersandBrutto2(I) = aVersandkosten(I)
                                            aVersandNetto2(I) = aVersandkosten(I) / (1 + (arrTax(2) / 100))
                                    End Select
                                Next
                                ' Booking text for amounts that include tax.
                                Buchtext = "incl. MwSt"
                            Case "2" 'Rechnung MWST zzgl.
                                ' Steuer 2 reads the sums as net and adds the tax: 100.00 at a
                                ' rate of 19 gives gross 119.00.
                                aAuftragNetto = SYRINEX_Get_Positionen_from_Auftrag(AuftragsID)
                                'Berechne Brutto aus Netto
                                aAuftragBrutto(0) = aAuftragNetto(0) * (1 + (arrTax(0) / 100))
                                aAuftragBrutto(1) = aAuftragNetto(1) * (1 + (arrTax(1) / 100))
                                aAuftragBrutto(2) = aAuftragNetto(2) * (1 + (arrTax(2) / 100))
                                'Berechne Brutto aus Versankosten
                                For I = 0 To 4
                                    Select Case Versand_MWST
                                        Case 1
                                            aVersandNetto0(I) = aVersandkosten(I)
                                            ' Under Steuer 2 fees are net; 10.00 at a rate of 19
                                            ' gives 11.90 gross.
                                            aVersandBrutto0(I) = aVersandkosten(I) * (1 + (arrTax(0) / 100))
                                        Case 2
                                            aVersandNetto1(I) = aVersandkosten(I)
                                            aVersandBrutto1(I) = aVersandkosten(I) * (1 + (arrTax(1) / 100))
                                        Case 3
                                            aVersandNetto2(I) = aVersandkosten(I)
                                            aVersandBrutto2(I) = aVersandkosten(I) * (1 + (arrTax(2) / 100))
                                    End Select
                                Next
                                Buchtext = "zuzügl. MwSt"
                            Case "3" 'Innerhalb EU steuerfei
                                ' In the tax-free cases net is copied to gross, and the fees go
                                ' unchanged into both arrays of their pair.
                                aAuftragNetto = SYRINEX_Get_Positionen_from_Auftrag(AuftragsID)
                                'Berechne Brutto aus Netto
                                aAuftragBrutto(0) = aAuftragNetto(0)
                                aAuftragBrutto(1) = aAuftragNetto(1)
                                aAuftragBrutto(2) = aAuftragNetto(2)
                                'Berechne Brutto aus Versankosten
                                For I = 0 To 4
                                    Select Case Versand_MWST
                                        Case 1
                                            aVersandNetto0(I) = aVersandkosten(I)
                                            aVersandBrutto0(I) = aVersandkosten(I)
                                        Case 2
                                            aVersandNetto1(I) = aVersandkosten(I)
                                            aVersandBrutto1(I) = aVersandkosten(I)
                                        Case 3
                                            aVersandNetto2(I) = aVersandkosten(I)
                                            aVersandBrutto2(I) = aVersandkosten(I)
                                    End Select
                                Next
                                ' The three tax-free cases differ only in this booking text.
                                Buchtext = "innerhalb EU-Steuerfrei"
                            Case "4"
                                ' Steuer 4 repeats case 3 with another booking text.
                                aAuftragNetto = SYRINEX_Get_Positionen_from_Auftrag(AuftragsID)
                                'Berechne Brutto aus Netto
                                aAuftragBrutto(0) = aAuftragNetto(0)
                                aAuftragBrutto(1) = aAuftragNetto(1)
                                aAuftragBrutto(2) = aAuftragNetto(2)
                                'Berechne Brutto aus Versankosten
                                For I = 0 To 4
                                    Select Case Versand_MWST
                                        Case 1
                                            aVersandNetto0(I) = aVersandkosten(I)
                                            aVersandBrutto0(I) = aVersandkosten(I)
                                        Case 2
                                            aVersandNetto1(I) = aVersandkosten(I)
                                            aVersandBrutto1(I) = aVersandkosten(I)
                                        Case 3
                                            aVersandNetto2(I) = aVersandkosten(I)
                                            aVersandBrutto2(I) = aVersandkosten(I)
                                    End Select
                                Next
                                Buchtext = "außerhalb EU-Steuerfrei"
                            Case "5"
                                ' Steuer 5 repeats case 3 as well.
                                aAuftragNetto = SYRINEX_Get_Positionen_from_Auftrag(AuftragsID)
                                'Berechne Brutto aus Netto
                                aAuftragBrutto(0) = aAuftragNetto(0)
                                aAuftragBrutto(1) = aAuftragNetto(1)
                                aAuftragBrutto(2) = aAuftragNetto(2)
                                'Berechne Brutto aus Versankosten
                                For I = 0 To 4
                                    Select Case Versand_MWST
                                        Case 1
                                            aVersandNetto0(I) = aVersandkosten(I)
                                            aVersandBrutto0(I) = aVersandkosten(I)
                                        Case 2
                                            aVersandNetto1(I) = aVersandkosten(I)
                                            aVersandBrutto1(I) = aVersandkosten(I)
                                        Case 3
                                            aVersandNetto2(I) = aVersandkosten(I)
                                            aVersandBrutto2(I) = aVersandkosten(I)
                                    End Select
                                Next
                                Buchtext = "ohne MwSt (Umkehr der Steuerschuld)"
                        End Select
                        ' Folds the fees into the per-rate sums. Only the pair chosen by
                        ' Versand_MWST is non-zero. For example, gross positions of 119.00 at
                        ' index 0 plus a Porto of 5.95 gross under Versand_MWST 1 give aAuftragBrutto(0)
                        ' = 124.95.
                        For I = 0 To 4
                            aAuftragNetto(0) = aAuftragNetto(0) + aVersandNetto0(I)
                            aAuftragNetto(1) = aAuftragNetto(1) + aVersandNetto1(I)
                            aAuftragNetto(2) = aAuftragNetto(2) + aVersandNetto2(I)
                            aAuftragBrutto(0) = aAuftragBrutto(0) + aVersandBrutto0(I)
                            aAuftragBrutto(1) = aAuftragBrutto(1) + aVersandBrutto1(I)
                            aAuftragBrutto(2) = aAuftragBrutto(2) + aVersandBrutto2(I)
                        Next
                        ' The consolidated amount is the gross total over all three indices, which
                        ' equals the sum of the entry amounts written below.
                        GesSumme = FormatiereBetrag(aAuftragBrutto(0) + aAuftragBrutto(1) + aAuftragBrutto(2))
                        Dim AuftragsDatum = ""
                        ' AuftragsDatum stays empty when the order date is not a date, and
                        ' consolidatedDate is then written empty.
                        If IsDate(DR_RUN.Item("Vorgangsdatum")) = True Then AuftragsDatum = FormatiereDatum(DR_RUN.Item("Vorgangsdatum"), "yyyy-MM-dd")
                        ' Vorgangsnummer serves both as consolidatedInvoiceId and, further down,
                        ' as the invoiceId of every entry.
                        Dim consolidatedInvoiceId = DR_RUN.Item("Vorgangsnummer").ToString
                        Dim Buchdatum As String
                        If IsDate(DR_RUN.Item("Vorgangsdatum")) = True Then Buchdatum = FormatiereDatum(DR_RUN.Item("Vorgangsdatum"), "yyyy-MM-dd")
                        ' The consolidated currency is fixed to EUR.
                        Dim consolidatedCurrencyCode = "EUR"

                        Dim DeliveryDate As String = ""
                        ' The delivery date falls back to the order date.
                        If IsDate(DR_RUN.Item("Lieferdatum")) Then
                            ' Reformatted to yyyy-MM-dd like every date in the ledger.
                            DeliveryDate = FormatiereDatum(DR_RUN.Item("Lieferdatum"), "yyyy-MM-dd")
                        Else
                            ' The fallback formats Vorgangsdatum without checking it; the IsDate
                            ' test further down then decides whether deliveryDate is written.
                            DeliveryDate = FormatiereDatum(DR_RUN.Item("Vorgangsdatum"), "yyyy-MM-dd")
                        End If

                        Dim customerDueDate As String = ""
                        ' The due date is the third discount date when one is set; otherwise it is
                        ' the order date.
                        If IsDate(DR_RUN.Item("SkontoDatum3")) Then
                            ' Only SkontoDatum3 feeds the due date; SkontoDatum1 and SkontoDatum2
                            ' play no part in it.
                            customerDueDate = FormatiereDatum(DR_RUN.Item("SkontoDatum3"), "yyyy-MM-dd")
                        Else
                            customerDueDate = FormatiereDatum(DR_RUN.Item("Vorgangsdatum"), "yyyy-MM-dd")
                        End If

                        Dim invoiceId = DR_RUN.Item("Vorgangsnummer").ToString
                        Dim CurrencyCode = "EUR"
                        ' The ledger reads customer entries 0 name, 1 city, 2 VAT id and 3 party
                        ' id, so that array needs at least four entries.
                        Dim GesPartnerNummer As String = arrInfos(3)
                        Dim InvoiceDatum As String = ""
                        ' InvoiceDatum is the date of every entry and stays empty when
                        ' Vorgangsdatum is not a date.
                        If IsDate(DR_RUN.Item("Vorgangsdatum")) = True Then InvoiceDatum = FormatiereDatum(DR_RUN.Item("Vorgangsdatum"), "yyyy-MM-dd")
                        If IsDate(DR_RUN.Item("Buchdatum")) And DR_RUN.Item("Offen") = 0 Then Buchdatum = FormatiereDatum(DR_RUN.Item("Buchdatum").ToString, "yyyy-MM-dd")
                        Dim KontoNummer As String = ""
                        ' GesBuchtext becomes the information text of each entry.
                        Dim GesBuchtext = "Ausgangsrechnung"
                        Try
                            ' A new writer for each order row creates FileName afresh, replacing
                            ' whatever an earlier row wrote.
                            Dim xmSettings As New System.Xml.XmlTextWriter(FileName, System.Text.Encoding.UTF8)
                            xmSettings.WriteStartDocument(True)
                            xmSettings.Formatting = Xml.Formatting.Indented
                            xmSettings.Indentation = 2

                            ' LedgerImport is the root, and consolidate is its only child.
                            xmSettings.WriteStartElement("LedgerImport")
                            xmSettings.WriteAttributeString("xmlns", XML_URL)
                            xmSettings.WriteAttributeString("xmlns:xsi", XML_xsi)
                            xmSettings.WriteAttributeString("xsi:schemaLocation", XML_schemaLocation)
                            xmSettings.WriteAttributeString("version", "5.0")
                            ' generator_info is the client name, or PKtName, as chosen above.
                            xmSettings.WriteAttributeString("generator_info", GesEntityName)
                            xmSettings.WriteAttributeString("generating_system", PKtName)
                            xmSettings.WriteAttributeString("xml_data", xml_data)
                            ' consolidate groups all entries of this invoice under one id, one
                            ' date and one gross amount.
                            xmSettings.WriteStartElement("consolidate")
                            ' consolidatedAmount is GesSumme, the formatted gross total with the
                            ' fees included.
                            xmSettings.WriteAttributeString("consolidatedAmount", GesSumme)
                            xmSettings.WriteAttributeString("consolidatedDate", AuftragsDatum)
                            xmSettings.WriteAttributeString("consolidatedInvoiceId", consolidatedInvoiceId)
                            xmSettings.WriteAttributeString("consolidatedCurrencyCode", consolidatedCurrencyCode)
                            ' Writes one accountsReceivableLedger entry per rate index with a
                            ' positive gross sum. The amount is that gross sum and the tax is the
                            ' rate of that index. For example, 124.95 at index 0 and 50.00 at
                            ' index 2 give two entries and a consolidated amount of 174.95.
                            For I = 0 To 2
                                ' Entries are written in index order 0 to 2, whereas the invoice's
                                ' tax lines run from 2 down to 0.
                                If aAuftragBrutto(I) > 0 Then
                                    Dim tmp_Summe As String = FormatiereBetrag(aAuftragBrutto(I))
                                    Dim Tax As String = FormatiereBetrag(arrTax(I))
                                    Dim Skonto1 As Boolean = False : Dim Skonto2 As Boolean = False
                                    If IsDate(DR_RUN.Item("SkontoDatum1").ToString) And IsNumeric(DR_RUN.Item("Skonto1")) And IsNumeric(DR_RUN.Item("Tage1")) Then Skonto1 = True
                                    If IsDate(DR_RUN.Item("SkontoDatum2").ToString) And IsNumeric(DR_RUN.Item("Skonto2")) And IsNumeric(DR_RUN.Item("Tage2")) Then Skonto2 = True


                                    ' With the indicator at 0, the base attribute and the discount
                                    ' block guarded by it are skipped for every entry.
                                    Dim DebitOrCreditIndicator As Integer = 0
                                    xmSettings.WriteStartElement("accountsReceivableLedger")
                                    If Not DebitOrCreditIndicator = 0 Then xmSettings.WriteAttributeString("base", "base1")

                                    ' date carries InvoiceDatum, and amount carries the formatted
                                    ' gross sum of this index.
                                    xmSettings.WriteStartElement("date")
                                    xmSettings.WriteString(InvoiceDatum)
                                    xmSettings.WriteEndElement()
                                    xmSettings.WriteStartElement("amount")
                                    xmSettings.WriteString(tmp_Summe)
                                    xmSettings.WriteEndElement()

                                    If IsNumeric(KontoNummer) Then
                                        xmSettings.WriteStartElement("accountNo")
                                        xmSettings.WriteString(KontoNummer)
                                        xmSettings.WriteEndElement()
                                    End If
                                    ' tax holds this index's rate from arrTax, not an amount.
                                    xmSettings.WriteStartElement("tax")
                                    xmSettings.WriteString(Tax)

                                    xmSettings.WriteEndElement()
                                    ' GesBuchtext is set to Ausgangsrechnung above, so information
                                    ' receives that text for every entry.
                                    If Not GesBuchtext = "" Then
                                        xmSettings.WriteStartElement("information")
                                        xmSettings.WriteString(GesBuchtext)
                                        xmSettings.WriteEndElement()
                                    Else
                                        xmSettings.WriteStartElement("information")
                                        xmSettings.WriteString("Ausgangsrechnung")
                                        xmSettings.WriteEndElement()
                                    End If
                                    xmSettings.WriteStartElement("currencyCode")
                                    xmSettings.WriteString(CurrencyCode)
                                    xmSettings.WriteEndElement()

                                    If Not DebitOrCreditIndicator = 0 Then
                                        If IsDate(DR_RUN.Item("SkontoDatum1").ToString) And IsNumeric(DR_RUN.Item("Skonto1")) And IsNumeric(DR_RUN.Item("Tage1")) Then
                                            xmSettings.WriteStartElement("discountPercentage")
                                            xmSettings.WriteString(FormatiereBetrag(DR_RUN.Item("Skonto1").ToString))
                                            xmSettings.WriteEndElement()
                                            xmSettings.WriteStartElement("discountPaymentDate")
                                            xmSettings.WriteString(FormatiereDatum(DR_RUN.Item("SkontoDatum1").ToString, "yyyy-MM-dd"))
                                            xmSettings.WriteEndElement()
                                        End If
                                        If IsDate(DR_RUN.Item("SkontoDatum2").ToString) And IsNumeric(DR_RUN.Item("Skonto2")) And IsNumeric(DR_RUN.Item("Tage2")) Then
                                            xmSettings.WriteStartElement("discountAmount2")
                                            xmSettings.WriteString(FormatiereBetrag(DR_RUN.Item("Skonto2").ToString))
                                            xmSettings.WriteEndElement()
                                            xmSettings.WriteStartElement("discountPercentage2")
                                            xmSettings.WriteString(FormatiereBetrag(DR_RUN.Item("Skonto2").ToString))
                                            xmSettings.WriteEndElement()
                                            xmSettings.WriteStartElement("discountPaymentDate2")
                                            xmSettings.WriteString(FormatiereDatum(DR_RUN.Item("SkontoDatum2").ToString, "yyyy-MM-dd"))
                                            xmSettings.WriteEndElement()
                                        End If
                                    End If

                                    ' invoiceId repeats the order's Vorgangsnummer in each entry.
                                    xmSettings.WriteStartElement("invoiceId")
                                    xmSettings.WriteString(invoiceId)
                                    xmSettings.WriteEndElement()
                                    ' bookingText is the Steuer text; when Steuer matched no case,
                                    ' the invoice id takes its place.
                                    If Not Buchtext = "" Then
                                        xmSettings.WriteStartElement("bookingText")
                                        xmSettings.WriteString(Buchtext)
                                        xmSettings.WriteEndElement()
                                    Else
                                        xmSettings.WriteStartElement("bookingText")
                                        xmSettings.WriteString(invoiceId)
                                        xmSettings.WriteEndElement()
                                    End If
                                    ' Optional customer fields are omitted when empty rather than
                                    ' written as empty elements.
                                    If Not GesPartnerNummer = "" Then
                                        xmSettings.WriteStartElement("partyId")
                                        xmSettings.WriteString(GesPartnerNummer)
                                        xmSettings.WriteEndElement()
                                    End If

                                    If Not arrInfos(2) = "" Then
                                        xmSettings.WriteStartElement("vatId")
                                        xmSettings.WriteString(arrInfos(2))
                                        xmSettings.WriteEndElement()
                                    End If


                                    ' dueDate and deliveryDate are written only when the formatted
                                    ' text parses as a date, so an order without a valid date
                                    ' leaves them out.
                                    If IsDate(customerDueDate) Then
                                        xmSettings.WriteStartElement("dueDate")
                                        xmSettings.WriteString(customerDueDate)
                                        xmSettings.WriteEndElement()
                                    End If

                                    If IsDate(DeliveryDate) Then
                                        xmSettings.WriteStartElement("deliveryDate")
                                        xmSettings.WriteString(DeliveryDate)
                                        xmSettings.WriteEndElement()
                                    End If
                                    If Not arrInfos(0) = "" Then
                                        xmSettings.WriteStartElement("customerName")
                                        xmSettings.WriteString(arrInfos(0))
                                        xmSettings.WriteEndElement()
                                    End If
                                    If Not arrInfos(1) = "" Then
                                        xmSettings.WriteStartElement("customerCity")
                                        xmSettings.WriteString(arrInfos(1))
                                        xmSettings.WriteEndElement()
                                    End If
                                    ' Closes this accountsReceivableLedger entry.
                                    xmSettings.WriteEndElement()
                                End If
                            Next
                            ' Closes consolidate first and then LedgerImport.
                            xmSettings.WriteEndElement()
                            xmSettings.WriteEndElement()
                            xmSettings.WriteEndDocument()
                            xmSettings.Flush()
                            xmSettings.Close()
                            ' True is set per row, so, as in the invoice, a later failing row
                            ' leaves it True.
                            Create_ReceivableLedger_XML = True
                        Catch ex As Exception
                        End Try
                    Loop
                    ' Reached after the loop; a write error in one row is swallowed above and does
                    ' not stop the loop.
                    DR_RUN.Close()
                    Command_RUN.Dispose()
                Catch ex As Exception
                End Try
                ' Runs even after a query error, since the catch above swallows it.
                Connection_RUN.Close()
                Connection_RUN.Dispose()
            Catch ex As Exception
            End Try
            ' Runs whenever the checks at the top passed, after success and failure alike.
            Application.DoEvents()
        End If

    End Function
End Module
