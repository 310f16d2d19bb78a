''' <summary>
''' Holds program-wide state as public module fields that any code in the project reads and writes
''' without an instance. These include settings flags, the Firma_ and Email_ values, the Nutzer
''' permission record, per-document settings and the MwSt arrays. Apart from the constants and the
''' fixed-size arrays, every field starts at its type default (False, 0, Nothing) until something
''' assigns it. The structures declared further down are the element types of several of these
''' fields. KeyCheck, together with the MyKeyTyp values, decides whether a single typed character is
''' allowed for a given kind of input.
''' </summary>
Module MdlDefinitionen
    Public ThreadingRunning As Boolean, MainThreadRunning As Boolean
    Public LVWidth As Integer
    Public Const reff As Integer = -1
    Public Const RegKeyTitel = "Software\Intellivision1" ' Registry reference to software
    Public Const BKDefin As String = "*" ' Textboxfelddefinition (Default)
    Public Const Used_Days As Integer = 28
    Public AccessPasswort As String
    Public AktWert As Long, AllKDNr As Long, AllLFNr As Long, ANZFakt As Double, Artikel_to_Kunde As Boolean, ATM As Boolean
    Public BarcodeType As Long, BestelllimitWarner As Boolean, BruttoNetto As Boolean, buf As String
    Public CheckAblageSystem As Boolean, CheckGebTage As Boolean, CheckJGTage As Boolean, ClassicStyle As Boolean, CleanActivitäten As Boolean, ClientHeight As Double, ClientWidth As Double, CreateNewArtikel As Boolean, CRet As String
    Public DatabaseNumber As String, DatevArt As String, DatevInstalled As Boolean, DaysLoaded As Integer, DBCompress As Integer, DesktopVersion As Boolean, DocPath As String, DocPathAlt As String, Dokuneo As Boolean, DokuneoInfoFile As Boolean, DokuneoVorlage As String, DokuneoVorlageCustomer As String, DokuneoVorlageProject As String, DontUseEmailEmpfang As Boolean, DontUseEmailVersand As Boolean
    ''' <summary>
    ''' Arrays declared with empty parentheses, such as EmailKonten here and LastTabelFields,
    ''' NewTermin, SheatB and TabFLD below, are Nothing until a ReDim sizes them. Reading their
    ''' Length or an element before that throws a NullReferenceException.
    ''' </summary>
    Public EmailKonten() As DefEMailKonten, Email_AbrufArt As Integer, Email_AbsenderAdresse As String, Email_AbsenderEmail As String, Email_Pop3Passwort As String, Email_Pop3Port As String, Email_Pop3Server As String, Email_Pop3Username As String, Email_SmtpPort As String, Email_SMTPServer As String, EWJ As Boolean, Expired As Boolean, EXTEND As Boolean
    Public FastSearch As Boolean, FIFA As Boolean, Firma_Amtsgericht As String, Firma_Bank As String, Firma_Bank2 As String, Firma_BankKtoNr As String, Firma_BankKtoNr2 As String, Firma_BLZ As String, Firma_BLZ2 As String, Firma_Email As String, Firma_EUIdent_Nr As String, Firma_Fax As String, Firma_Geschäftsführer As String, Firma_HRG_Nummer As String, Firma_Internet As String, Firma_MasterPasswort As String, Firma_Name As String, Firma_Ort As String, Firma_OrtBank As String, Firma_OrtBank2 As String, Firma_PLZ As String, Firma_Steuernummer As String, Firma_Straße As String, Firma_Telefon As String, FirstRun As String, FlatCtls As Boolean, FlatStyle As Boolean
    ''' <summary>
    ''' In VB the number in an array declaration is the upper bound, so Gebühr(3) has four elements
    ''' with indices 0 to 3, and MFrist(3) further down has four as well.
    ''' </summary>
    Public GAnzeige As Boolean, Gebühr(3) As Double, GebTage As Integer, GeplanteAufgaben As Boolean
    Public InAktion As Boolean, IniFileNameUser As String, InputBoxStr As String, InternetCheck As Boolean
    Public JGTage As Integer
    Public Kopien As Integer, KopierTyp As Integer, K_Gewandelte_Daten() As Gewandelte_Daten
    Public LastStruktSearch As Long, LastTabelFields() As DefTabelFields, LastTabelName As String, LastWindowState As Integer, LL_ExporterName As String, LL_FileFilter As String, LL_FileName As String, LL_FilePath As String, LVHeight As Integer, L_Gewandelte_Daten() As Gewandelte_Daten
    Public MainFolders() As String, MasterAccount As Boolean, MasterIniFileName As String, MasterWerbung As String, MaxiMum As Long, MFrist(3) As Integer, MinZeitDiff As Long, MultiWandeln As Boolean, MyDBConnection As String, myFont As DefFont, MySearchID As String, MYVER As String
    Public NavigationsbarEnable As Boolean, NewPathMode As Boolean, NewSearchMode As Boolean, NewTaskbarEnable As Boolean, NewTermin() As DefTermin, NoUserSecurity As Boolean
    ''' <summary>
    ''' Nutzer is a structure without array fields, so assigning it to a local copies every
    ''' permission. Changing that copy leaves the global record unchanged, and changes must be
    ''' written back to Nutzer itself.
    ''' </summary>
    Public Nutzer As DefBenutzer, OldestYear As Long
    Public PDF_OwnerPassword As String, PDFPath_Customer As String, PDFPath_Products As String, PDFPath_Project As String, PDFPath_Supplier As String, PDF_UserPassword As String, Provisionssystem As Boolean, ProgPath As String, ProjectEnabled As Boolean, PRE As DefProv
    Public Quickfind As Boolean
    Public Revisionen As Boolean, RevisionsSicher As Boolean
    ''' <summary>
    ''' SRVonDatum and SRBisDatum hold Date.MinValue until assigned.
    ''' </summary>
    Public SaveDBFiles As Boolean, SaveMSGNachrichten As Boolean, SAVE_USER_PASSWORT As Boolean, SecoundLine As Boolean, Seite As Integer, SerienNumber As String, SheatB() As DefBelege, SheatK() As DefBelege, SheatL() As DefBelege, ShortDate As Boolean, ShowInfobox As Boolean, SichernWarner As Boolean, SicherPath As String, SicherZeit As Integer, SQL_Server_Connect As Boolean, SRBisDatum As Date, SRVonDatum As Date, StandartFont As String, StandartFontBold As Boolean, StandartFontItalic As Boolean, StandartFontSize As Integer, StandartZahlfrist As Integer, SVorwahlenExist As Boolean
    Public TabFLD() As DefFelder, TabstribStyle As Integer, TabVAR() As DefFelder, TaskbarEnable As Boolean, TelefonOutFormat As String, TerminWarner As Boolean, Testmode As Boolean, TicketSystem As Boolean, Titel As String, TmpEmailPath As String, ToolTipps As Boolean, TrialVers As Boolean
    Public UseIniPathForDocuments As Boolean, UseOutlookCalendar As Boolean, UseProjectSystem As Boolean, UserDocumentPath As String, UserSecurity As Boolean, UserTelefonDialer As Boolean, USER_PDF_PASSWD As Boolean, UseSerialNumbers As Boolean, UseStandartFont As Boolean, USE_EXTERNAL_PDF As Boolean, USE_PDF_SCHUTZ As Boolean
    Public VBasic As Boolean, VermietSystem As Boolean
    Public WindowsUserNamen As String, WriteUserHistory As Boolean
    Public Zeichenlänge As Integer

    ''' <summary>
    ''' MwSt(2) and MwStSonder(2) each have three Double entries, indices 0 to 2, all 0 until set.
    ''' </summary>
    Public MwSt(2) As Double, MwStSonder(2) As Double
    ''' <summary>
    ''' Returns True when KeyChar may be typed. It picks the character set for EingabeTyp, adds
    ''' carriage return and backspace, and searches the set for KeyChar with InStr. For example,
    ''' KeyCheck("5", 4) searches "-0123456789," plus the two control characters, finds "5" and
    ''' returns True, while KeyCheck(".", 4) returns False. Because the search is a substring
    ''' search, a longer KeyChar also passes when it appears as a contiguous run in the set.
    ''' </summary>
    Public Function KeyCheck(ByVal KeyChar As String, ByVal EingabeTyp As Integer) As Boolean
        Dim ErrorOut As Boolean = False
        Dim CheckKeys As String

        ' The case numbers are the values defined in MyKeyTyp, so a caller can pass
        ' MyKeyTyp.TextDecimal instead of 4 and reach the same case.
        Select Case EingabeTyp
            Case 0
                CheckKeys = "-0123456789"

            Case 1 ' NurText
                CheckKeys = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyzß"

            Case 2
                CheckKeys = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyzß0123456789-"

            Case 3
                CheckKeys = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyzß0123456789 :.;,!&%/()=*+-_<>"

            Case 4
                CheckKeys = "-0123456789,"

            Case 5
                CheckKeys = "-0123456789."

            Case 6
                ' This set leaves out the zero, so "0" is rejected here while the digits 1 to 9
                ' pass.
                CheckKeys = "123456789"

            Case 7
                CheckKeys = "+0123456789()"

            Case 8
                CheckKeys = "0123456789,."

            Case 9
                CheckKeys = "0123456789"

            Case 10
                ' Only lowercase letters are listed here, next to the digits, "@" and ".", so
                ' uppercase letters are rejected for this type.
                CheckKeys = "0123456789abcdefghijklmnopqrstuvwxyzß@."

            Case Else
                ' For any EingabeTyp outside 0 to 10 the set starts empty, so after the next step
                ' only carriage return and backspace are accepted.
                CheckKeys = ""
        End Select

        ' Appending the two control characters to every set lets Enter and Backspace pass for each
        ' EingabeTyp, including unknown ones.
        CheckKeys = CheckKeys & Chr(13) & Chr(8)
        If CheckKeys <> "" Then
            ' InStr returns the 1-based position of KeyChar, or 0 when it is absent, and any
            ' nonzero position converts to True in this test.
            If InStr(CheckKeys, KeyChar) Then
                ErrorOut = True
            End If
        Else
            ErrorOut = True
        End If

        Return ErrorOut
    End Function
#Region "Tabellenaufbau"
    Public Structure Datensatz
        Dim Kennung As Integer
        Dim Text As String
    End Structure
    Public Structure Verbundenes_Dokument
        Dim BelegId_Verbundenes_Dokument As Long
        Dim Beleg_Art_Verbundenes_Dokument As Long
        Dim Beleg_Nr_Verbundenes_Dokument As String
        Dim Beleg_Bezeichnung_Verbundenes_Dokument As String
    End Structure
    ''' <summary>
    ''' Element type of the global LastTabelFields array: a name paired with an Integer type code.
    ''' </summary>
    Structure DefTabelFields
        Dim Bez As String
        Dim Typ As Integer
    End Structure
    ''' <summary>
    ''' Element type of the global NewTermin array, pairing a text with a Date.
    ''' </summary>
    Structure DefTermin
        Dim Text As String
        Dim Zeit As Date
    End Structure
    ''' <summary>
    ''' Named values for the EingabeTyp argument of KeyCheck. Each value selects the Case with the
    ''' same number there; for example, TextDecimal = 4 allows minus, the digits and the comma. The
    ''' values are Shared fields, not constants.
    ''' </summary>
    Public Structure MyKeyTyp
        Public Shared NurZahlen As Integer = 0
        Public Shared NurText As Integer = 1
        Public Shared TextUndZahlen As Integer = 2
        Public Shared TextZahlenSonderzeichen As Integer = 3
        Public Shared TextDecimal As Integer = 4
        Public Shared TextDatum As Integer = 5
        Public Shared TextNine As Integer = 6
        Public Shared TextTelefon As Integer = 7
        Public Shared NummernKommaPunkt As Integer = 8
        Public Shared OnlyNumbers As Integer = 9
        Public Shared TextEmail As Integer = 10
    End Structure
#End Region
#Region "Benutzerdaten"
    ''' <summary>
    ''' Type of the global Nutzer: one Boolean per permission, plus the account's identity and mail
    ''' fields. Fields declared with Dim inside a structure are Public, so any code can set them.
    ''' </summary>
    Structure DefBenutzer
        Dim Artikelverwaltung As Boolean
        Dim Auswertungen As Boolean
        Dim Berichte As Boolean
        Dim Bestellungen As Boolean
        Dim Change_Beleg As Boolean
        Dim Change_Items As Boolean
        Dim DeleteAktivität As Boolean
        Dim Delete_Artikel As Boolean
        Dim Delete_Items As Boolean
        Dim Delete_Kunde As Boolean
        Dim Delete_Lieferant As Boolean
        Dim Email As Boolean
        Dim EmailAbsender As String
        Dim EmailAdresse As String
        Dim ID As Long
        Dim Kassenbuch As Boolean
        Dim Kennung As String
        Dim Kennwort As String
        Dim Kundenverwaltung As Boolean
        Dim Lagerbuchen As Boolean
        Dim Lieferantenverwaltung As Boolean
        Dim Master As Boolean
        Dim Name As String
        Dim NoSave As Boolean
        Dim Payment As Boolean
        Dim Projektverwaltung As Boolean
        Dim Provision As Boolean
        Dim Rechnungen As Boolean
        Dim Save_Artikel As Boolean
        Dim Save_Kunde As Boolean
        Dim Save_Lieferant As Boolean 'Lieferanten speichern
        Dim Systemeinstellungen As Boolean
        Dim Terminplaner As Boolean
    End Structure
    Structure DefPartnerDaten
        Dim AlterUmsatz As Double
        Dim Brutto As Boolean
        Dim ID As Long
        Dim Name As String
        Dim Neuer As Boolean
        Dim Position As String
        Dim Punkte As Double
        Dim Stufe As Integer
    End Structure

#End Region
#Region "Firmenbezeichnung"
    ''' <summary>
    ''' Element type of the global SheatB, SheatK and SheatL arrays, one settings record per
    ''' element.
    ''' </summary>
    Structure DefBelege
        Dim Aktiv As Integer
        Dim Aktivität As Boolean
        Dim Allgemeine As Boolean
        Dim Aufgabe As Boolean
        Dim Belegfrei As Boolean
        Dim BelegTitel As String
        Dim Beleg_Erledigen As Boolean
        Dim BruttoAusgabe As Boolean
        Dim EmailEmpfängerAdresse As String
        Dim EmailEmpfängerName As String
        Dim EP_NachkommaStellen As Integer
        Dim Formularname As String
        Dim GP_NachkommaStellen As Integer
        Dim ID As Long
        Dim InsKonto As Boolean
        Dim InsLager As Boolean
        Dim In_Offene_Posten As Boolean
        Dim KopieTo As String
        Dim Kurztitel As String
        Dim Lagerbuchen As Boolean
        Dim Lieferdatum_mitnehmen As Boolean
        Dim Nachkomma As Integer
        Dim NoLagerCheck As Boolean
        Dim NullMengen As Boolean
        Dim OutlookPreview As Boolean
        Dim Paketdienst As Boolean
        Dim PDF_Path As String
        Dim Provision As Boolean
        Dim Schlusstext As String
        Dim SchlussTextArt As Integer
        Dim Tausender As Boolean
        Dim TicketSystem As Boolean
        Dim Type_Absender As Integer 'Absenderkonto
        Dim Type_Email As Integer
        Dim VermietSystem As Boolean
        Dim Versand As Boolean
        Dim ZahlungsZielText As String
        Dim StandartEmailText As String
    End Structure
    ''' <summary>
    ''' Declared Private, so this structure can be used only by code inside this module.
    ''' </summary>
    Private Structure DefBelegPos
        Dim Artikelnummer As Long
        Dim ArtNr As Long
        Dim EK As Double
        Dim EKT As Double
        Dim GewichtMerker As Double
        Dim PosType As String
        Dim VK As Double
        Dim VKT As Double
    End Structure
    Structure DefBelegkopf
        Dim AKiVErledigt As Boolean
        Dim Arbeitszeit As Double
        Dim Ausgeliefert As Boolean
        Dim BelegArt As Integer
        Dim BelegNr As Long
        Dim Bezahlt As Boolean
        Dim Brutto As Double
        Dim Einbehalt As Double
        Dim EK As Double
        Dim Entfernung As String
        Dim Erledigt As Boolean
        Dim EUFaktor As Double
        Dim Gewicht As Double
        Dim Gewinn As Double
        Dim KBGesamt As Double
        Dim KundenNr As Long
        Dim LagerGebucht As Boolean
        Dim LBGesamt As Double
        ''' <summary>
        ''' MwSt is an array inside a value type. Copying a DefBelegkopf copies only the array
        ''' reference, so both copies share and change the same MwSt entries, and the array is
        ''' Nothing until ReDim.
        ''' </summary>
        Dim MwSt() As Double
        Dim MwSt16 As Double
        Dim MwSt7 As Double
        Dim Netto As Double
        Dim Netto_0 As Double
        Dim Netto_16 As Double
        Dim Netto_7 As Double
        Dim Prozente As Double
        Dim Punkte As Double
        Dim Rabattsatz As Double
        Dim Teilzahlung As Double
        Dim Vermietung_Beendet As Boolean
        Dim Vermietung_Gestartet As Boolean
        Dim Versandkosten As Double
        Dim Versandkosten_MwSt As Double
        Dim Versandkosten_Netto As Double
        Dim VorgangsNummer As String
        Dim Gesperrt As Boolean ' eProject
    End Structure
    ''' <summary>
    ''' Element type of the global TabFLD and TabVAR arrays.
    ''' </summary>
    Structure DefFelder
        Dim Name As String
        Dim PName As String
        Dim Typ As String
    End Structure
    ''' <summary>
    ''' Type of the global myFont.
    ''' </summary>
    Structure DefFont
        Dim Bold As Boolean
        Dim Italic As Boolean
        Dim Name As String
        Dim Size As Double
        Dim StrikeThru As Boolean
        Dim Underline As Boolean
    End Structure
    ''' <summary>
    ''' Type of the global PRE.
    ''' </summary>
    Structure DefProv
        Dim Andere As Boolean
        Dim Art As Integer
        Dim Brutto As Boolean
        Dim EinzelModus As Boolean ' Einzelmodus Provision
        Dim Struktur As Boolean
    End Structure
    ''' <summary>
    ''' Element type of the global EmailKonten array. Port and SmtpPort are Strings, like the global
    ''' Email_Pop3Port and Email_SmtpPort, and need converting wherever a number is required.
    ''' </summary>
    Public Structure DefEMailKonten
        Dim AbsenderAdresse As String
        Dim AntwortAdresse As String
        Dim Authentifizierung As Integer
        Dim Benutzername As String
        Dim Firma As String
        Dim Kennwort As String
        Dim KontoName As String
        Dim KontoPrüfen As Boolean
        Dim MailsVomServerLöschen As Boolean
        Dim Pop3Server As String
        Dim PopvorSmtp As Boolean
        Dim Port As String
        Dim ReadHeaders As Boolean
        Dim SmtpLogin As Boolean
        Dim SmtpPort As String
        Dim SmtpServer As String
        Dim SMTP_password As String
        Dim SMTP_username As String
    End Structure
#End Region
    ''' <summary>
    ''' Element type of the global K_Gewandelte_Daten and L_Gewandelte_Daten arrays.
    ''' </summary>
    Structure Gewandelte_Daten
        Dim Belegnummer As String
        Dim Titel As String
        Dim Ziel_Id As Long
    End Structure
End Module
