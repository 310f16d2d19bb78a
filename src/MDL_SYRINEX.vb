' Reads master data (articles, VAT rates, order types, payment types, Mandant and customer rows,
' currencies) over ODBC from either SQL Server or MySQL, and turns it into arrays, strings, WHERE
' clauses, file names and combo-box entries. Each lookup picks the SQL dialect from Get_ServerTyp
' (brackets versus backticks) and opens its own connection from RunConnectionStrg. Most
' single-value lookups keep the last matching row, and most catch and discard errors so that
' callers get defaults instead. SYRINEX_Get_Positionen_from_Auftrag calls
' SYRINEX_Get_Artikel_from_Positionen for each position, and Generate_FileName calls
' SYRINEX_Get_AuftragArten. The INI writers take their text from SYRINEX_Get_SYRINEX_Settings, and
' the two connection tests rely on the connection-string builders and IstSYRINEXDatenbank.
Imports System.Data.Odbc
Imports System.IO
Imports System.Text

Module MDL_SYRINEX


    ''' <summary>
    ''' Builds a PDF file name from a template by filling two placeholders from the current row of
    ''' DZ, so DZ must already be positioned on a row. Art is turned into its description by
    ''' SYRINEX_Get_AuftragArten, so a non-numeric Art, a missing row or a failed query fills that
    ''' placeholder with "". Example: Vorlage
    ''' "{Tbl_AuftragArt.Bezeichnung}_{TBL_Auftrag.Vorgangsnummer}", description "Rechnung" and
    ''' Vorgangsnummer 1001 give "Rechnung_1001.pdf".
    ''' </summary>
    Public Function Generate_FileName(Vorlage As String, DZ As OdbcDataReader) As String

        Dim myAuftragArt = SYRINEX_Get_AuftragArten(DZ("Art"))

        Dim DateiName = Replace(Vorlage, "{Tbl_AuftragArt.Bezeichnung}", myAuftragArt)
        ' ".pdf" is appended after the second replacement, so a template that already ends in
        ' ".pdf" produces "….pdf.pdf".
        DateiName = Replace(DateiName, "{TBL_Auftrag.Vorgangsnummer}", DZ("Vorgangsnummer")) & ".pdf"

        Return DateiName
    End Function

    ''' <summary>
    ''' Returns five trimmed strings from the article row in slots 0 to 4: Artikelnummer,
    ''' Bezeichnung, Umsatzsteuer, Währung, Warengruppe. The slot order differs from
    ''' SYRINEX_Get_Artikel_from_Positionen, which puts Umsatzsteuer first, so callers must not mix
    ''' the two arrays.
    ''' </summary>
    Public Function SYRINEX_Get_Artikel(ByVal ArtikelID As String) As Array
        Dim Artikel(4) As String

        ' ODBC Verbindungsstring
        Dim MyConnection As OdbcConnection


        ' IsNumeric restricts ArtikelID to a numeric string before it is placed in the IN list.
        ' Otherwise all five slots stay Nothing.
        If IsNumeric(ArtikelID) Then
            Try
                ' The outer Try covers opening the connection and the inner Try covers the query.
                ' A failed query therefore still reaches Close and Dispose, while a failed Open
                ' skips them and returns the empty array. The lookups below follow the same
                ' pattern.
                MyConnection = New OdbcConnection(RunConnectionStrg)
                MyConnection.Open()
                Try

                    Dim strSelect As String
                    ' Get_ServerTyp 0 selects SQL Server syntax with bracketed names. Any other
                    ' value selects MySQL syntax with backticks and lower-case table names.
                    If Get_ServerTyp() = 0 Then
                        strSelect = "SELECT * FROM [Artikel] WHERE ([Artikel] IN (" & ArtikelID & "))"
                    Else
                        strSelect = "SELECT * FROM `artikel` where (`Artikel` IN (" & ArtikelID & "))"
                    End If

                    Dim selectCommand As New OdbcCommand(strSelect, MyConnection)

                    Dim myReader As OdbcDataReader = selectCommand.ExecuteReader

                    ' When several rows match, the last one wins. A failed read leaves the slots
                    ' set so far and Nothing for the rest.
                    While myReader.Read()
                        Artikel(0) = Trim(myReader("Artikelnummer").ToString)
                        Artikel(1) = Trim(myReader("Bezeichnung").ToString)
                        Artikel(2) = Trim(myReader("Umsatzsteuer").ToString)
                        Artikel(3) = Trim(myReader("Währung").ToString)
                        Artikel(4) = Trim(myReader("Warengruppe").ToString)
                    End While

                    myReader.Close()
                    selectCommand.Dispose()

                Catch ex As Exception
                End Try

                MyConnection.Close()
                MyConnection.Dispose()

            Catch ex As Exception
            End Try
        End If
        Return Artikel

    End Function

    ''' <summary>
    ''' Builds a WHERE clause without the WHERE keyword. It always starts with the Mandant filter,
    ''' the Art filter from BelegArten and a Vorgangsnummer condition: one exact number when
    ''' TargetFileName is given, otherwise any non-empty number. Up to four more flag conditions are
    ''' appended only when Settings/Variante is "0". Each of those is switched on by a value of 1
    ''' under "MandantSettings" &amp; Mandant. The dialect comes from the ServerTyp argument, not
    ''' from Get_ServerTyp.
    ''' </summary>
    Public Function Get_WhereStrg(Mandant As String, MandantID As String, TargetFileName As String, Optional ServerTyp As Integer = 0) As String
        Dim WhereStrg As String
        If ServerTyp = 0 Then 'SQL-Server
            If TargetFileName <> "" Then
                ' TargetFileName passes through SQLExpr and single quotes, so it is compared as a
                ' string literal. MandantID and BelegArten are inserted unchanged into the IN
                ' lists, so they must already be valid comma-separated values.
                WhereStrg = "[Mandant] IN (" & MandantID & ") AND [Art] IN (" & BelegArten & ") AND [Vorgangsnummer] IN ('" & SQLExpr(TargetFileName) & "')"
            Else
                WhereStrg = "[Mandant] IN (" & MandantID & ") AND [Art] IN (" & BelegArten & ") AND [Vorgangsnummer] <> ''"
            End If

            ' Example: MandantID "1", no TargetFileName, Variante "0", CheckBox1 = 1 and CheckBox3
            ' = 1 give "[Mandant] IN (1) AND [Art] IN (<BelegArten>) AND [Vorgangsnummer] <> ''
            ' AND [Gedruckt] IN (1) AND [Storniert] = 'false'".
            If Get_InI("Settings", "Variante", "0", "") = "0" Then 'Variante 0

                If Get_InI("MandantSettings" & Mandant, "CheckBox1", "0", "") = 1 Then  'Gedruckt
                    If WhereStrg = "" Then
                        WhereStrg = "[Gedruckt] IN (1)"
                    Else
                        WhereStrg = WhereStrg & " AND [Gedruckt] IN (1)"
                    End If
                End If

                If Get_InI("MandantSettings" & Mandant, "CheckBox2", "0", "") = 1 Then  'Abgeschlossen
                    If WhereStrg = "" Then
                        WhereStrg = "[Abgeschlossen] IN (1)"
                    Else
                        WhereStrg = WhereStrg & " AND [Abgeschlossen] IN (1)"
                    End If
                End If

                If Get_InI("MandantSettings" & Mandant, "CheckBox3", "0", "") = 1 Then  'Storniert
                    If WhereStrg = "" Then
                        WhereStrg = "[Storniert] = 'false'"
                    Else
                        WhereStrg = WhereStrg & " AND [Storniert] = 'false'"
                    End If
                End If

                If Get_InI("MandantSettings" & Mandant, "CheckBox4", "0", "") = 1 Then  'Fibu_Forderung
                    If WhereStrg = "" Then
                        WhereStrg = "[Fibu_Forderung] IN (0)"
                    Else
                        WhereStrg = WhereStrg & " AND [Fibu_Forderung] IN (0)"
                    End If
                End If
            End If
        Else 'MySQL
            ' The MySQL branch repeats the SQL Server branch condition for condition, and only the
            ' identifier quoting differs. A new filter therefore has to be added to both branches.
            If TargetFileName <> "" Then
                WhereStrg = "`Mandant` IN (" & MandantID & ") AND `Art` IN (" & BelegArten & ") AND `Vorgangsnummer` IN ('" & SQLExpr(TargetFileName) & "')"
            Else
                WhereStrg = "`Mandant` IN (" & MandantID & ") AND `Art` IN (" & BelegArten & ") AND `Vorgangsnummer` <> ''"
            End If
            If Get_InI("Settings", "Variante", "0", "") = "0" Then 'Variante 0
                If Get_InI("MandantSettings" & Mandant, "CheckBox1", "0", "") = 1 Then  'Gedruckt
                    If WhereStrg = "" Then
                        WhereStrg = "`Gedruckt` IN (1)"
                    Else
                        WhereStrg = WhereStrg & " AND `Gedruckt` IN (1)"
                    End If
                End If

                If Get_InI("MandantSettings" & Mandant, "CheckBox2", "0", "") = 1 Then  'Abgeschlossen
                    If WhereStrg = "" Then
                        WhereStrg = "`Abgeschlossen` IN (1)"
                    Else
                        WhereStrg = WhereStrg & " AND `Abgeschlossen` IN (1)"
                    End If
                End If

                If Get_InI("MandantSettings" & Mandant, "CheckBox3", "0", "") = 1 Then  'Storniert
                    If WhereStrg = "" Then
                        WhereStrg = "`Storniert` = 'false'"
                    Else
                        WhereStrg = WhereStrg & " AND `Storniert` = 'false'"
                    End If
                End If

                If Get_InI("MandantSettings" & Mandant, "CheckBox4", "0", "") = 1 Then  'Fibu_Forderung
                    If WhereStrg = "" Then
                        WhereStrg = "`Fibu_Forderung` IN (0)"
                    Else
                        WhereStrg = WhereStrg & " AND `Fibu_Forderung` IN (0)"
                    End If
                End If
            End If
        End If

        Return WhereStrg
    End Function

    ''' <summary>
    ''' Returns three VAT rates valid on myDatum, one per MWST row in ascending MwSt_Satz order. A
    ''' myDatum that is not a date yields the fixed rates 19, 7 and 0 without opening a connection.
    ''' A failed connection or query leaves 0 in every slot not yet filled.
    ''' </summary>
    Public Function SYRINEX_Get_MwSt(ByVal myDatum As String) As Array
        Dim arrMwSt(2) As Double
        Dim z As Integer = 0

        ' ODBC Verbindungsstring
        Dim MyConnection As OdbcConnection


        If Not IsDate(myDatum) Then
            arrMwSt(0) = 19
            arrMwSt(1) = 7
            arrMwSt(2) = 0
        Else
            Try
                MyConnection = New OdbcConnection(RunConnectionStrg)
                MyConnection.Open()
                Try

                    Dim strSelect As String
                    If Get_ServerTyp() = 0 Then
                        ' TOP 3 and LIMIT 0,3 cap the result at three rows, which keeps z within
                        ' the bounds 0 to 2 of arrMwSt.
                        strSelect = "SELECT Top 3 * from [MWST] ORDER BY [MwSt_Satz]"
                    Else
                        strSelect = "SELECT * FROM `mwst` ORDER BY `MwSt_Satz` Limit 0,3"
                    End If

                    Dim selectCommand As New OdbcCommand(strSelect, MyConnection)
                    Dim myReader As OdbcDataReader = selectCommand.ExecuteReader

                    While myReader.Read()
                        ' Both boundary dates go through FormatiereDatum and later CDate. A value
                        ' that does not convert ends the loop through the inner Catch, and the
                        ' slots after it stay 0.
                        Dim myDatum1 As String = FormatiereDatum(myReader("Datum").ToString, "dd.MM.yyyy")
                        Dim myDatum2 As String = FormatiereDatum(myReader("NEU_Datum").ToString, "dd.MM.yyyy")

                        ' Each row starts from its MwSt column. From Datum up to but excluding
                        ' NEU_Datum, NMwSt applies; from NEU_Datum on, NEU_MWST applies. Example
                        ' with MwSt 19, NMwSt 16 and NEU_MWST 19: a myDatum between the two dates
                        ' gives 16, a later one gives 19, and an earlier one keeps 19 from MwSt.
                        arrMwSt(z) = myReader("MwSt")

                        ' VB's And evaluates both sides, so all three dates are converted on every
                        ' row even when the first comparison already fails.
                        If CDate(myDatum) >= CDate(myDatum1) And CDate(myDatum) < CDate(myDatum2) Then
                            arrMwSt(z) = myReader("NMwSt")
                        ElseIf CDate(myDatum) >= CDate(myDatum2) Then
                            arrMwSt(z) = myReader("NEU_MWST")
                        End If
                        z = z + 1

                    End While

                    myReader.Close()
                    selectCommand.Dispose()

                Catch ex As Exception
                End Try

                MyConnection.Close()
                MyConnection.Dispose()

            Catch ex As Exception
            End Try
        End If
        Return arrMwSt
    End Function

    ''' <summary>
    ''' Returns four values for one article: Umsatzsteuer and Währung in slots 0 and 1, each only if
    ''' numeric and otherwise Nothing, then Artikelnummer and Warengruppe.
    ''' SYRINEX_Get_Positionen_from_Auftrag reads slot 0 as the tax key 1, 2 or 3 that picks its
    ''' sum.
    ''' </summary>
    Public Function SYRINEX_Get_Artikel_from_Positionen(ByVal ArtikelID As String) As Array

        Dim myReturn(3) As String
        ' ODBC Verbindungsstring
        Dim MyConnection As OdbcConnection


        If IsNumeric(ArtikelID) Then
            Dim strSelect As String

            If Get_ServerTyp() = 0 Then
                ' Val converts the numeric string to a number before it is concatenated, so the IN
                ' list gets a plain number. For example, " 42 " becomes 42.
                strSelect = "SELECT * FROM [Artikel]  where ([Artikel] IN (" & Val(ArtikelID) & "))"
            Else
                strSelect = "SELECT * FROM `artikel` where (`Artikel` IN (" & Val(ArtikelID) & "))"
            End If

            Try

                MyConnection = New OdbcConnection(RunConnectionStrg)
                MyConnection.Open()
                Try

                    Dim selectCommand As New OdbcCommand(strSelect, MyConnection)

                    Dim myReader As OdbcDataReader = selectCommand.ExecuteReader

                    While myReader.Read()
                        ' Slots 0 and 1 are written only for numeric values. With several matching
                        ' rows, a later row holding a non-numeric value keeps the earlier row's
                        ' number rather than clearing it.
                        If IsNumeric(myReader("Umsatzsteuer")) Then myReturn(0) = myReader("Umsatzsteuer")
                        If IsNumeric(myReader("Währung")) Then myReturn(1) = myReader("Währung")
                        myReturn(2) = myReader("Artikelnummer")
                        myReturn(3) = myReader("Warengruppe")
                    End While

                    myReader.Close()
                    selectCommand.Dispose()

                Catch ex As Exception
                End Try

                MyConnection.Close()
                MyConnection.Dispose()

            Catch ex As Exception
            End Try
        End If

        Return myReturn
    End Function

    ''' <summary>
    ''' Returns the Bezeichnung of an order type. With several matching rows the last one read wins,
    ''' and no matching row leaves "".
    ''' </summary>
    Public Function SYRINEX_Get_AuftragArten(Art As String) As String
        ' ODBC Verbindungsstring
        Dim MyConnection As OdbcConnection

        Dim strSelect As String
        Dim Bezeichnung As String = ""

        ' The query is built first but only runs for a numeric Art. Otherwise "" is
        ' returned.
        If Get_ServerTyp() = 0 Then
            strSelect = "SELECT * FROM [Auftrag_Art] WHERE ([Art] IN (" & Art & "))"
        Else
            strSelect = "SELECT * FROM `auftrag_art` WHERE (`Art` IN (" & Art & "))"
        End If

        If IsNumeric(Art) Then
            Try
                MyConnection = New OdbcConnection(RunConnectionStrg)
                MyConnection.Open()

                Try

                    Dim selectCommand As New OdbcCommand(strSelect, MyConnection)

                    Dim myReader As OdbcDataReader = selectCommand.ExecuteReader
                    If myReader.HasRows Then
                        While myReader.Read()
                            Bezeichnung = myReader("Bezeichnung")
                        End While
                    End If

                    myReader.Close()
                    selectCommand.Dispose()

                Catch ex As Exception
                End Try

                MyConnection.Close()
                MyConnection.Dispose()

            Catch ex As Exception
            End Try
        End If

        Return Bezeichnung
    End Function

    ''' <summary>
    ''' Returns six trimmed strings for a payment type: the Art text, then Skonto1, Tage1, Skonto2,
    ''' Tage2 and Tage3. A non-numeric ID, no matching row or a failure leaves the slots as Nothing.
    ''' </summary>
    Public Function SYRINEX_Get_ZahlungsArt(ByVal ZahlungsID As String) As Array

        Dim MyInfo(5) As String

        ' ODBC Verbindungsstring
        Dim MyConnection As OdbcConnection


        If IsNumeric(ZahlungsID) Then
            Dim strSelect As String
            If Get_ServerTyp() = 0 Then
                strSelect = "SELECT * FROM [Zahlart] WHERE ([Zahlungsart] IN (" & ZahlungsID & "))"
            Else
                strSelect = "SELECT * FROM `zahlart` where (`Zahlungsart` IN (" & ZahlungsID & "))"
            End If

            Try
                MyConnection = New OdbcConnection(RunConnectionStrg)
                MyConnection.Open()
                Try

                    Dim selectCommand As New OdbcCommand(strSelect, MyConnection)

                    Dim myReader As OdbcDataReader = selectCommand.ExecuteReader

                    While myReader.Read()
                        MyInfo(0) = Trim(myReader("Art").ToString)
                        ' The replacement runs after trimming, so "A & B" becomes "A   B" with
                        ' three spaces. A leading or trailing "&" becomes a space that is not
                        ' trimmed again.
                        MyInfo(0) = Replace(MyInfo(0), "&", " ")
                        MyInfo(1) = Trim(myReader("Skonto1").ToString)
                        MyInfo(2) = Trim(myReader("Tage1").ToString)
                        MyInfo(3) = Trim(myReader("Skonto2").ToString)
                        MyInfo(4) = Trim(myReader("Tage2").ToString)
                        MyInfo(5) = Trim(myReader("Tage3").ToString)
                    End While

                    myReader.Close()
                    selectCommand.Dispose()

                Catch ex As Exception
                End Try

                MyConnection.Close()
                MyConnection.Dispose()

            Catch ex As Exception
            End Try
        End If
        Return MyInfo
    End Function
    ''' <summary>
    ''' Returns 16 strings for a Mandant row: display name, street, postcode, town, phone and tax
    ''' number in slots 0 to 5. Slots 6 to 10 and 11 to 15 hold bank name, bank code, account
    ''' number, IBAN and BIC for the first and second bank.
    ''' </summary>
    Public Function SYRINEX_Get_MandantenInfo(ByVal MandantID As String) As Array
        Dim MyInfo(15) As String
        ' ODBC Verbindungsstring
        Dim MyConnection As OdbcConnection

        If IsNumeric(MandantID) Then
            Dim strSelect As String
            If Get_ServerTyp() = 0 Then
                strSelect = "SELECT * FROM [Mandant] WHERE ([Mandant] IN (" & MandantID & "))"
            Else
                strSelect = "SELECT * FROM `mandant` where (`Mandant` IN (" & MandantID & "))"
            End If

            Try
                MyConnection = New OdbcConnection(RunConnectionStrg)
                MyConnection.Open()
                Try

                    Dim selectCommand As New OdbcCommand(strSelect, MyConnection)

                    Dim myReader As OdbcDataReader = selectCommand.ExecuteReader
                    While myReader.Read()
                        ' The display name is Firma1, or "Name Vorname" when Firma1 is empty. It
                        ' is cut to 50 characters and trimmed before each "&" becomes "und", so it
                        ' can grow past 50: a 50-character name with two "&" ends at 54
                        ' characters. Empty Name and Vorname give " ", which trims to "".
                        If myReader("Firma1").ToString = "" Then
                            MyInfo(0) = Trim(Left(myReader("Name").ToString & " " & myReader("Vorname").ToString, 50))
                        Else
                            MyInfo(0) = Trim(Left(myReader("Firma1").ToString, 50))
                        End If
                        MyInfo(0) = Replace(MyInfo(0), "&", "und")
                        ' Strasse also gets "&" replaced by "und", but unlike the neighbouring
                        ' fields it is neither trimmed nor shortened.
                        MyInfo(1) = myReader("Strasse").ToString
                        MyInfo(1) = Replace(MyInfo(1), "&", "und")

                        MyInfo(2) = Trim(myReader("Plz").ToString)
                        ' Ort is cut to 30 characters before trimming.
                        MyInfo(3) = Trim(Left(myReader("Ort").ToString, 30))
                        MyInfo(4) = Trim(myReader("Telefon").ToString)
                        MyInfo(5) = Trim(myReader("Steuernummer").ToString)
                        MyInfo(6) = Trim(myReader("Bank1").ToString)
                        MyInfo(7) = Trim(myReader("Bankleitzahl1").ToString)
                        MyInfo(8) = Trim(myReader("Kontonummer1").ToString)
                        MyInfo(9) = Trim(myReader("IBAN1").ToString)
                        MyInfo(10) = Trim(myReader("BIC1").ToString)
                        MyInfo(11) = Trim(myReader("Bank2").ToString)
                        MyInfo(12) = Trim(myReader("Bankleitzahl2").ToString)
                        MyInfo(13) = Trim(myReader("Kontonummer2").ToString)
                        MyInfo(14) = Trim(myReader("IBAN2").ToString)
                        MyInfo(15) = Trim(myReader("BIC2").ToString)

                    End While

                    myReader.Close()
                    selectCommand.Dispose()

                Catch ex As Exception
                End Try

                MyConnection.Close()
                MyConnection.Dispose()

            Catch ex As Exception
            End Try
        End If

        Return MyInfo

    End Function

    ''' <summary>
    ''' Returns 11 strings for an address row. Slot 0 is built like the Mandant display name, with
    ''' the same 50-character cut before "&amp;" becomes "und". Slots 4 and 8 both hold
    ''' Zahlungskondition, and slot 10 holds Nummer as text.
    ''' </summary>
    Public Function SYRINEX_Get_KundenInfo(ByVal AdressenID As String) As Array
        Dim MyInfo(10) As String

        ' ODBC Verbindungsstring
        Dim MyConnection As OdbcConnection

        If IsNumeric(AdressenID) Then
            Dim strSelect As String

            If Get_ServerTyp() = 0 Then
                strSelect = "SELECT * FROM [Adressen] WHERE ([Adresse] IN (" & AdressenID & "))"
            Else
                strSelect = "SELECT * FROM `adressen` where (`Adresse` IN (" & AdressenID & "))"
            End If

            Try
                MyConnection = New OdbcConnection(RunConnectionStrg)
                MyConnection.Open()
                Try

                    Dim selectCommand As New OdbcCommand(strSelect, MyConnection)

                    Dim myReader As OdbcDataReader = selectCommand.ExecuteReader
                    While myReader.Read()
                        If myReader("Firma1").ToString = "" Then
                            MyInfo(0) = Trim(Left(myReader("Name").ToString & " " & myReader("Vorname").ToString, 50))
                        Else
                            MyInfo(0) = Trim(Left(myReader("Firma1").ToString, 50))
                        End If
                        MyInfo(0) = Replace(MyInfo(0), "&", "und")

                        MyInfo(1) = Trim(myReader("Ort").ToString)
                        MyInfo(2) = Trim(myReader("Steuernummer").ToString)
                        ' The account in slot 3 falls back in this order: FibuKontonummer if
                        ' non-empty, else Fibusammelkonto if non-empty, else the address Nummer. A
                        ' DBNull column gives "" through ToString and so counts as empty here.
                        If myReader("FibuKontonummer").ToString <> "" Then
                            MyInfo(3) = myReader("FibuKontonummer").ToString
                        Else
                            If myReader("Fibusammelkonto").ToString <> "" Then
                                MyInfo(3) = myReader("Fibusammelkonto").ToString
                            Else
                                MyInfo(3) = myReader("Nummer")
                            End If
                        End If
                        MyInfo(4) = myReader("Zahlungskondition").ToString
                        MyInfo(5) = myReader("PLZ").ToString
                        MyInfo(6) = myReader("Strasse").ToString
                        MyInfo(7) = myReader("Steuer").ToString
                        MyInfo(8) = myReader("Zahlungskondition").ToString 'Zahlart Bezeichnung
                        MyInfo(9) = myReader("Waehrung").ToString
                        MyInfo(10) = myReader("Nummer").ToString


                    End While

                    myReader.Close()
                    selectCommand.Dispose()

                Catch ex As Exception
                End Try

                MyConnection.Close()
                MyConnection.Dispose()

            Catch ex As Exception
            End Try
        End If

        Return MyInfo

    End Function
    ''' <summary>
    ''' Returns only Firma1 of the Mandant row, without the Name and Vorname fallback of
    ''' SYRINEX_Get_MandantenInfo, so a Mandant without Firma1 yields "".
    ''' </summary>
    Public Function SYRINEX_Get_MandantName(ByVal MandantID As String) As String
        Dim MandantName As String = ""

        ' ODBC Verbindungsstring
        Dim MyConnection As OdbcConnection

        If IsNumeric(MandantID) Then
            Dim strSelect As String

            If Get_ServerTyp() = 0 Then
                strSelect = "SELECT * FROM [MANDANT] WHERE ([Mandant] IN (" & MandantID & "))"
            Else
                strSelect = "SELECT * FROM `mandant` where (`Mandant` IN (" & MandantID & "))"
            End If

            Try
                MyConnection = New OdbcConnection(RunConnectionStrg)
                MyConnection.Open()
                Try

                    Dim selectCommand As New OdbcCommand(strSelect, MyConnection)

                    Dim myReader As OdbcDataReader = selectCommand.ExecuteReader
                    While myReader.Read()
                        MandantName = myReader("Firma1").ToString
                    End While

                    myReader.Close()
                    selectCommand.Dispose()

                Catch ex As Exception
                End Try

                MyConnection.Close()
                MyConnection.Dispose()

            Catch ex As Exception
            End Try
        End If

        Return MandantName
    End Function

    ''' <summary>
    ''' Returns the product group description cut to 60 characters and trimmed. A non-numeric ID, no
    ''' matching row or any failure gives "".
    ''' </summary>
    Public Function SYRINEX_Get_Warengruppe(ByVal WarengruppeID As String) As String
        Dim WarengruppeName As String = ""

        ' ODBC Verbindungsstring
        Dim MyConnection As OdbcConnection


        If IsNumeric(WarengruppeID) Then

            Try
                MyConnection = New OdbcConnection(RunConnectionStrg)
                MyConnection.Open()
                Try
                    Dim strSelect As String
                    If Get_ServerTyp() = 0 Then
                        strSelect = "SELECT * FROM [Warengruppe] WHERE ([Warengruppe] IN (" & WarengruppeID & "))"
                    Else
                        strSelect = "SELECT * FROM `warengruppe` where (`Warengruppe` IN (" & WarengruppeID & "))"
                    End If

                    Dim selectCommand As New OdbcCommand(strSelect, MyConnection)

                    Dim myReader As OdbcDataReader = selectCommand.ExecuteReader
                    While myReader.Read()
                        WarengruppeName = Trim(Left(myReader("Bezeichnung").ToString, 60))
                    End While

                    myReader.Close()
                    selectCommand.Dispose()

                Catch ex As Exception
                End Try

                MyConnection.Close()
                MyConnection.Dispose()

            Catch ex As Exception
            End Try
        End If

        Return WarengruppeName
    End Function

    ''' <summary>
    ''' The result is myValue in yyyy-MM-dd form: a value that parses as a date is reformatted, any
    ''' other value becomes today's date, and an exception yields "".
    ''' </summary>
    Public Function SYRINEX_FormatiereDatum(ByVal myValue As String, ByVal myFormat As String) As String

        myFormat = "yyyy-MM-dd"

        Try
            myFormat = myFormat.ToUpper

            If Not IsDate(myValue) Then
                myValue = Date.Today.ToString("yyyy-MM-dd")
            Else
                myValue = CDate(myValue).ToString("yyyy-MM-dd")
            End If

            ' Splitting on "-" relies on the yyyy-MM-dd text produced just above, so myArray holds
            ' year, month and day in slots 0 to 2.
            Dim myArray() As String = Split(myValue, "-")

            Dim myYear As String = myArray(0)
            Dim myMonth As String = myArray(1)
            Dim myDay As String = myArray(2)

            SYRINEX_FormatiereDatum = Replace(myFormat, "MM", myMonth)
            SYRINEX_FormatiereDatum = Replace(SYRINEX_FormatiereDatum, "DD", myDay)
            SYRINEX_FormatiereDatum = Replace(SYRINEX_FormatiereDatum, "YYYY", myYear)
            SYRINEX_FormatiereDatum = myValue
        Catch ex As Exception
            SYRINEX_FormatiereDatum = ""
        End Try

    End Function

    ''' <summary>
    ''' Sums Anzahl × Preis over the positions of one order into three buckets chosen by the
    ''' article's Umsatzsteuer key: key 1 goes to slot 0, key 2 to slot 1, key 3 to slot 2.
    ''' Positions with a non-numeric Artikel, Anzahl or Preis add nothing, and so do articles with
    ''' any other key. A failure part way returns the sums collected so far.
    ''' </summary>
    Public Function SYRINEX_Get_Positionen_from_Auftrag(ByVal AuftragsID As String) As Array
        Dim arrSummen(2) As Double
        Dim arrArtikelInfo() As String

        ' ODBC Verbindungsstring
        Dim MyConnection As OdbcConnection


        If IsNumeric(AuftragsID) Then
            Dim strSelect As String
            If Get_ServerTyp() = 0 Then
                strSelect = "SELECT * FROM [Positionen] where ([Auftrag] IN (" & Val(AuftragsID) & "))"
            Else
                strSelect = "SELECT * FROM `positionen` where (`Auftrag` IN (" & Val(AuftragsID) & "))"
            End If

            Try
                MyConnection = New OdbcConnection(RunConnectionStrg)
                MyConnection.Open()

                Try

                    Dim selectCommand As New OdbcCommand(strSelect, MyConnection)

                    Dim myReader As OdbcDataReader = selectCommand.ExecuteReader

                    While myReader.Read()
                        If IsNumeric(myReader("Artikel")) Then
                            ' Each position with a numeric Artikel calls
                            ' SYRINEX_Get_Artikel_from_Positionen, which opens its own connection
                            ' while this reader is still open. An order with n such positions
                            ' therefore opens n additional connections.
                            arrArtikelInfo = SYRINEX_Get_Artikel_from_Positionen(myReader("Artikel"))

                            If IsNumeric(myReader("Anzahl")) And IsNumeric(myReader("Preis")) Then
                                ' Art decides the sign. 0, 2 and 10 add Anzahl*Preis, 6 and 11
                                ' subtract it, 7 and 13 are skipped, and every other Art adds.
                                ' Example: key-1 lines of 2×10 (Art 0) and 1×5 (Art 6) leave
                                ' arrSummen(0) = 15.
                                Select Case myReader("Art")
                                    Case 0, 2, 10
                                        ' arrArtikelInfo(0) is Nothing when the article's
                                        ' Umsatzsteuer was not numeric or the lookup failed. It
                                        ' then matches none of 1, 2 or 3, and the position adds
                                        ' nothing.
                                        Select Case arrArtikelInfo(0)
                                            Case 1
                                                arrSummen(0) = arrSummen(0) + myReader("Anzahl") * myReader("Preis")
                                            Case 2
                                                arrSummen(1) = arrSummen(1) + myReader("Anzahl") * myReader("Preis")
                                            Case 3
                                                arrSummen(2) = arrSummen(2) + myReader("Anzahl") * myReader("Preis")
                                        End Select

                                    Case 6, 11 'Negative Positionen
                                        Select Case arrArtikelInfo(0)
                                            Case 1
                                                arrSummen(0) = arrSummen(0) - (myReader("Anzahl") * myReader("Preis"))
                                            Case 2
                                                arrSummen(1) = arrSummen(1) - (myReader("Anzahl") * myReader("Preis"))
                                            Case 3
                                                arrSummen(2) = arrSummen(2) - (myReader("Anzahl") * myReader("Preis"))
                                        End Select

                                    Case 7, 13 'Nur Info

                                    Case Else
                                        Select Case arrArtikelInfo(0)
                                            Case 1
                                                arrSummen(0) = arrSummen(0) + (myReader("Anzahl") * myReader("Preis"))
                                            Case 2
                                                arrSummen(1) = arrSummen(1) + (myReader("Anzahl") * myReader("Preis"))
                                            Case 3
                                                arrSummen(2) = arrSummen(2) + (myReader("Anzahl") * myReader("Preis"))
                                        End Select
                                End Select
                            End If
                        End If
                    End While

                    myReader.Close()
                    selectCommand.Dispose()

                Catch ex As Exception
                End Try

                MyConnection.Close()
                MyConnection.Dispose()

            Catch ex As Exception
            End Try

        End If

        Return arrSummen
    End Function

    ''' <summary>
    ''' Returns the Bezeichnung of the geld row whose Zaehler equals Wert. DefaultValue comes back
    ''' when Wert is not numeric, no row matches or the query fails.
    ''' </summary>
    Public Function SYRINEX_Get_CurrencyCode(ByVal Wert As String, DefaultValue As String) As String

        'check Default

        Dim CurrCode As String = DefaultValue

        ' ODBC Verbindungsstring
        Dim MyConnection As OdbcConnection


        If IsNumeric(Wert) Then
            Dim strSelect As String
            If Get_ServerTyp() = 0 Then
                strSelect = "SELECT * FROM [geld] WHERE ([Zaehler] IN (" & Wert & "))"
            Else
                strSelect = "SELECT * FROM `geld` where (`Zaehler` IN (" & Wert & "))"
            End If

            Try
                MyConnection = New OdbcConnection(RunConnectionStrg)
                MyConnection.Open()
                Try

                    Dim selectCommand As New OdbcCommand(strSelect, MyConnection)

                    Dim myReader As OdbcDataReader = selectCommand.ExecuteReader
                    If myReader.HasRows Then
                        While myReader.Read()
                            CurrCode = myReader("Bezeichnung").ToString
                        End While
                    End If

                    myReader.Close()
                    selectCommand.Dispose()

                Catch ex As Exception
                End Try

                MyConnection.Close()
                MyConnection.Dispose()

            Catch ex As Exception
            End Try
        End If

        Return CurrCode
    End Function

    ''' <summary>
    ''' Appends the Mandant's settings text from SYRINEX_Get_SYRINEX_Settings to IniFileName,
    ''' encoded as Windows-1252. It returns True only after a non-empty text was written. An empty
    ''' text, a non-numeric Mandant or a write error returns False.
    ''' </summary>
    Public Function Append_SYRINEX_Setting_To_INI(Mandant As String, IniFileName As String) As Boolean
        Dim Success As Boolean = False

        Dim ANSI1252 As Encoding = Encoding.GetEncoding(1252)
        If IsNumeric(Mandant) Then
            Dim myINIString As String = SYRINEX_Get_SYRINEX_Settings(Mandant)
            If myINIString <> "" Then
                Try
                    ' The True argument opens the file in append mode, so existing content is kept
                    ' and a missing file is created.
                    Dim writer As New StreamWriter(IniFileName, True, ANSI1252)
                    writer.Write(myINIString)
                    writer.Close()

                    Return True
                Catch ex As Exception

                End Try
            End If
        End If
        Return Success
    End Function

    ''' <summary>
    ''' Returns the Zusatz2 column of the Mandant row, which the two INI writers use as file
    ''' content. It gives "" when Mandant is not numeric, no row matches or the query fails; with
    ''' several rows the last one wins.
    ''' </summary>
    Public Function SYRINEX_Get_SYRINEX_Settings(Mandant As String) As String
        ' ODBC Verbindungsstring
        Dim MyConnection As OdbcConnection

        Dim strSelect As String
        Dim Einstellungen As String = ""

        If IsNumeric(Mandant) Then

            If Get_ServerTyp() = 0 Then
                strSelect = "SELECT * FROM [MANDANT] WHERE ([Mandant] IN (" & Mandant & "))"
            Else
                strSelect = "SELECT * FROM `mandant` WHERE (`Mandant` IN (" & Mandant & "))"
            End If

            Try
                MyConnection = New OdbcConnection(RunConnectionStrg)
                MyConnection.Open()

                Try

                    Dim selectCommand As New OdbcCommand(strSelect, MyConnection)

                    Dim myReader As OdbcDataReader = selectCommand.ExecuteReader
                    If myReader.HasRows Then
                        While myReader.Read()
                            Einstellungen = myReader("Zusatz2")
                        End While
                    End If

                    myReader.Close()
                    selectCommand.Dispose()

                Catch ex As Exception
                End Try

                MyConnection.Close()
                MyConnection.Dispose()

            Catch ex As Exception
            End Try
        End If

        Return Einstellungen
    End Function

    ''' <summary>
    ''' Replaces IniFileSYRINEX with the Mandant's settings text. Unlike
    ''' Append_SYRINEX_Setting_To_INI, it also writes an empty text, leaving an empty file and
    ''' returning True.
    ''' </summary>
    Public Function Write_SYRINEX_Setting_To_INI(Mandant As String, Optional ServerTyp As Integer = 0) As Boolean
        Dim SuccessDelete As Boolean
        Dim Success As Boolean = False

        Dim ANSI1252 As Encoding = Encoding.GetEncoding(1252)

        If IsNumeric(Mandant) Then
            Dim myINIString As String = SYRINEX_Get_SYRINEX_Settings(Mandant)
            ' The old file is deleted first because the writer below opens in append mode, and
            ' without the delete the new text would follow the old one. If File_Delete reports
            ' failure, nothing is written and the result is False.
            If File_Exist(IniFileSYRINEX) = True Then
                SuccessDelete = File_Delete(IniFileSYRINEX)
            Else
                SuccessDelete = True
            End If

            If SuccessDelete Then
                Try
                    Dim writer As New StreamWriter(IniFileSYRINEX, True, ANSI1252)
                    writer.Write(myINIString)
                    writer.Close()
                    Success = True
                Catch ex As Exception

                End Try
            End If

        End If
        Return Success
    End Function

    ''' <summary>
    ''' Adds one MyListItem per Mandant row to cmb, with Firma1 as text and the Mandant number as
    ''' value, and returns how many were added. It does not clear cmb; List_Mandanten clears it
    ''' before calling. Rows with a null Mandant are skipped and not counted. An error part way
    ''' keeps the items already added and returns their count.
    ''' </summary>
    Public Function SYRINEX_Get_Mandaten(cmb As ComboBox) As Integer

        Dim z As Integer = 0
        ' ODBC Verbindungsstring
        Dim MyConnection As OdbcConnection


        Try
            Dim strSelect As String

            ' Once Test_SYRINEXConnection has set SyncServerTyp, it decides the SQL dialect.
            ' Get_ServerTyp is only the fallback while it is below zero.
            If SyncServerTyp >= 0 Then
                If SyncServerTyp = 0 Then
                    strSelect = "SELECT * FROM [MANDANT] ORDER BY [Mandant]"
                Else
                    strSelect = "select * from `mandant` ORDER BY `mandant`"
                End If

            Else
                If Get_ServerTyp() = 0 Then
                    strSelect = "SELECT * FROM [MANDANT] ORDER BY [Mandant]"
                Else
                    strSelect = "select * from `mandant` ORDER BY `mandant`"
                End If
            End If

            MyConnection = New OdbcConnection(RunConnectionStrg)
            MyConnection.Open()
            Try

                Dim selectCommand As New OdbcCommand(strSelect, MyConnection)

                Dim myReader As OdbcDataReader = selectCommand.ExecuteReader
                If myReader.HasRows Then
                    While myReader.Read()
                        If Not IsDBNull(myReader("Mandant")) Then
                            ' CInt throws for a Mandant text that is not an integer, which ends
                            ' the loop through the inner Catch.
                            cmb.Items.Add(New MyListItem((myReader("Firma1").ToString), CInt(myReader("Mandant").ToString)))
                            z = z + 1
                        End If
                    End While
                End If

                myReader.Close()
                selectCommand.Dispose()

            Catch ex As Exception
            End Try

            MyConnection.Close()
            MyConnection.Dispose()

        Catch ex As Exception
        End Try

        Return z
    End Function

    ''' <summary>
    ''' Refills cmb from scratch and selects the first entry. It returns True only when at least one
    ''' Mandant was added; otherwise the list stays empty and SelectedIndex is not set.
    ''' </summary>
    Public Function List_Mandanten(cmb As ComboBox) As Boolean
        Dim success As Boolean = False
        Try
            cmb.Items.Clear()
            Dim z As Integer = SYRINEX_Get_Mandaten(cmb)
            If z > 0 Then
                success = True
                cmb.SelectedIndex = 0
            End If
        Catch ex As Exception

        End Try

        Return success
    End Function


    ''' <summary>
    ''' Checks the import database configured in the ImportDB INI section. It first turns the status
    ''' icon red, builds a SQL Server ODBC string, opens it and runs a query on the configured
    ''' table. Only if ExecuteReader succeeds does it turn the icon green and return the connection
    ''' string; otherwise it returns "". An empty Tabelle skips the test and leaves the icon red.
    ''' </summary>
    Public Function Test_ImportConnection() As String
        Dim myReturn As String = ""

        ' The INI value "0" selects Uid/Pwd login, and any other value selects Trusted_Connection.
        Dim myDirekt As Boolean = IIf(Get_InI("ImportDB", "Windowsanmeldung", "1", "") = "0", True, False)
        Dim myServer As String = Get_InI("ImportDB", "Server", "", "")
        Dim myDatenbank As String = Get_InI("ImportDB", "Datenbank", "", "")
        Dim myPort As String = Get_InI("ImportDB", "Port", "", "")
        Dim myBenutzername As String = Get_InI("ImportDB", "Benutzername", "", "")
        Dim myPasswort As String = Get_InI("ImportDB", "Passwort", "", "")
        Dim myTabelle As String = Get_InI("ImportDB", "Tabelle", "", "")

        FrmHauptform.IconPictureBox2.ForeColor = Color.Red

        ' The stored password is passed to MdlVerschluesseln.Decrypt only when it is non-empty.
        If myPasswort <> "" Then myPasswort = MdlVerschluesseln.Decrypt(myPasswort)
        If myTabelle <> "" Then
            Dim myTestCon As String = Get_MSSQLConnectionStrg(myServer, myDatenbank, myPort, myBenutzername, myPasswort, myDirekt)
            If myTestCon <> "" Then
                Try
                    ' The table name is wrapped in brackets with every "]" doubled, so it stays
                    ' one quoted identifier. For example, Tabelle "a]b" becomes [a]]b].
                    Dim myStrgSelect As String = "Select Top 1 * from [" & Replace(myTabelle, "]", "]]") & "]"
                    Dim TestConnection As New OdbcConnection(myTestCon)
                    TestConnection.Open()

                    Try
                        Dim MyCommand As New OdbcCommand(myStrgSelect, TestConnection)
                        Dim myReader As OdbcDataReader = MyCommand.ExecuteReader
                        FrmHauptform.IconPictureBox2.ForeColor = Color.Green
                        myReturn = myTestCon
                        myReader.Close()
                        MyCommand.Dispose()
                    Catch ex As Exception
                    End Try
                    TestConnection.Close()
                    TestConnection.Dispose()
                Catch ex As Exception
                End Try
            End If
        End If
        Return myReturn
    End Function

    ''' <summary>
    ''' Reads the Database INI section, builds a SQL Server or MySQL connection string, and accepts
    ''' it only if IstSYRINEXDatenbank returns True for it. On success it copies the settings,
    ''' including the decrypted password, into the Sync* variables, turns the connected icon green
    ''' and returns the string. Otherwise the icon turns red and "" is returned.
    ''' </summary>
    Public Function Test_SYRINEXConnection() As String
        Dim myReturn As String = ""

        Dim myServerTyp As Integer = CInt(Get_InI("Database", "ServerTyp", "0", ""))
        Dim myDatenbank As String = Get_InI("Database", "Datenbank", "", "")
        Dim myPasswort As String = Get_InI("Database", "Passwort", "", "")
        If Len(myPasswort) > 0 Then myPasswort = MdlVerschluesseln.Decrypt(myPasswort)

        Dim myPort As String = Get_InI("Database", "Port", "", "")
        Dim myBenutzername As String = Get_InI("Database", "Benutzername", "", "")
        Dim myServer As String = Get_InI("Database", "Server", "", "")
        ' Windowsanmeldung "0" converts to False, so myDirektVonMySQL becomes True and the string
        ' uses Uid and Pwd. "1", the default, gives Trusted_Connection on SQL Server; this is the
        ' same mapping as Test_ImportConnection.
        Dim myDirektVonMySQL As Boolean = IIf(CBool(Get_InI("Database", "Windowsanmeldung", "1", "")), False, True)

        Dim myTestCon As String = Get_SYRINEXConnectionStrg(myServerTyp, myServer, myDatenbank, myPort, myBenutzername, myPasswort, myDirektVonMySQL)

        If Len(myTestCon) > 0 Then

            If IstSYRINEXDatenbank(myTestCon, myServerTyp) Then
                SyncDatabase = myDatenbank
                SyncDatabasePasswort = myPasswort
                SyncDatabasePort = myPort
                SyncDatabaseUser = myBenutzername
                SyncServer = myServer
                SyncServerTyp = myServerTyp
                SyncServerDirect = myDirektVonMySQL
                FrmHauptform.IconPictureBoxConnected.ForeColor = Color.Green
                myReturn = myTestCon
            Else
                FrmHauptform.IconPictureBoxConnected.ForeColor = Color.Red
            End If
        Else
            FrmHauptform.IconPictureBoxConnected.ForeColor = Color.Red
        End If
        Return myReturn

    End Function

    ''' <summary>
    ''' Builds an ODBC string for the {SQL Server} driver. A numeric port is joined to the server
    ''' with a comma, so "srv" and "1433" give Server=srv,1433. The Database key is left out when
    ''' myDatabase is empty. myDirekt True adds Uid and Pwd, while False adds Trusted_Connection=Yes
    ''' and ignores the credentials.
    ''' </summary>
    Public Function Get_MSSQLConnectionStrg(ByVal myServer As String, ByVal myDatabase As String, ByVal myPort As String, ByVal myUsername As String, ByVal myPasswort As String, ByVal myDirekt As Boolean) As String
        Dim myReturn As String

        If IsNumeric(myPort) Then myServer = myServer & "," & myPort


        If myDatabase <> "" Then
            If myDirekt Then
                myReturn = "Driver={SQL Server};Server=" & myServer & ";Database=" & myDatabase & ";Uid=" & myUsername & ";Pwd=" & myPasswort & ";"
            Else
                myReturn = "Driver={SQL Server};Server=" & myServer & ";Database=" & myDatabase & ";Trusted_Connection=Yes;"
            End If
        Else
            If myDirekt Then
                myReturn = "Driver={SQL Server};Server=" & myServer & ";Uid=" & myUsername & ";Pwd=" & myPasswort & ";"
            Else
                myReturn = "Driver={SQL Server};Server=" & myServer & ";Trusted_Connection=Yes;"
            End If
        End If
        Return myReturn
    End Function

    ''' <summary>
    ''' For myServerTyp 0 this gives the same strings as Get_MSSQLConnectionStrg. Any other type
    ''' produces a MySQL ODBC 3.51 string that carries UID and Password whatever myDirekt is. That
    ''' string is built only when server, database, user and password are all non-empty; otherwise
    ''' "" is returned.
    ''' </summary>
    Public Function Get_SYRINEXConnectionStrg(ByVal myServerTyp As Integer, ByVal myServer As String, ByVal myDatabase As String, ByVal myPort As String, ByVal myUsername As String, ByVal myPasswort As String, ByVal myDirekt As Boolean) As String
        Dim myReturn As String = ""
        If myServerTyp = 0 Then 'SQL Server

            If IsNumeric(myPort) Then myServer = myServer & "," & myPort

            If myDatabase <> "" Then

                If myDirekt Then
                    myReturn = "Driver={SQL Server};Server=" & myServer & ";Database=" & myDatabase & ";Uid=" & myUsername & ";Pwd=" & myPasswort & ";"
                Else
                    myReturn = "Driver={SQL Server};Server=" & myServer & ";Database=" & myDatabase & ";Trusted_Connection=Yes;"
                End If

            Else
                If myDirekt Then
                    myReturn = "Driver={SQL Server};Server=" & myServer & ";Uid=" & myUsername & ";Pwd=" & myPasswort & ";"
                Else
                    myReturn = "Driver={SQL Server};Server=" & myServer & ";Trusted_Connection=Yes;"
                End If
            End If

        Else
            If myServer <> "" And myDatabase <> "" And myUsername <> "" And myPasswort <> "" Then
                ' A numeric port adds a PORT key; otherwise no PORT key is written.
                If IsNumeric(myPort) Then
                    myReturn = "Driver={MySQL ODBC 3.51 Driver};" &
                        "Server=" & myServer &
                        ";Database=" & myDatabase &
                        ";UID=" & myUsername &
                        ";Password=" & myPasswort & ";PORT=" & myPort &
                        ";Option=3"
                Else
                    myReturn = "Driver={MySQL ODBC 3.51 Driver};" &
                        "Server=" & myServer &
                        ";Database=" & myDatabase &
                        ";UID=" & myUsername &
                        ";Password=" & myPasswort & ";Option=3;"
                End If

            End If
        End If
        Return myReturn
    End Function
    ''' <summary>
    ''' Decides whether the connection string reaches a database whose Mandant table holds rows. The
    ''' same query runs twice, each run that returns rows raises z by one, and only z = 2 gives
    ''' True. An empty string, a failed Open, a missing table or an empty table all give False.
    ''' </summary>
    Public Function IstSYRINEXDatenbank(ByVal myTestConStrg As String, ByVal ServerTyp As Integer) As Boolean
        Dim Success As Boolean = False
        Dim z As Integer = 0
        If myTestConStrg <> "" Then
            Try
                Dim myStrgSelect As String
                Dim MyTestCon As New OdbcConnection(myTestConStrg)
                MyTestCon.Open()

                Try
                    If ServerTyp = 0 Then
                        myStrgSelect = "select * from [Mandant]"
                    Else
                        myStrgSelect = "select * from `mandant`"
                    End If
                    Dim MyCommand As New OdbcCommand(myStrgSelect, MyTestCon)
                    Dim myReader As OdbcDataReader = MyCommand.ExecuteReader
                    If myReader.HasRows Then
                        z = z + 1
                    End If
                    myReader.Close()
                    MyCommand.Dispose()

                    Dim MyCommand1 As New OdbcCommand(myStrgSelect, MyTestCon)
                    Dim myReader1 As OdbcDataReader = MyCommand1.ExecuteReader
                    If myReader1.HasRows Then
                        z = z + 1
                    End If
                    myReader1.Close()
                    MyCommand1.Dispose()
                Catch ex As Exception

                End Try

                MyTestCon.Close()
                MyTestCon.Dispose()

                If z > 1 Then Success = True
            Catch ex As Exception

            End Try
        End If
        Return Success
    End Function

End Module
