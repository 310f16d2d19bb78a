''' <summary>
''' Test data in the SYRINEX stand-in database and the settings a user makes for it.
''' </summary>
Friend Module Syrinex
    ''' <summary>
    ''' Each {Table.Column} placeholder is filled from the order, so order type 4 "Rechnung" with
    ''' number "R 77" gives "Rechnung_R 77.pdf". Leeren also puts this template into Mandant 1's
    ''' Zusatz2, from where the tests expect it in the INI and in the .atd file.
    ''' </summary>
    Public Const Vorlage As String = "{Tbl_AuftragArt.Bezeichnung}_{TBL_Auftrag.Vorgangsnummer}"

    ''' <summary>Empties the stand-in and stores the connection as FrmSYRINEXDatenbank does.</summary>
    Public Sub Leeren(Optional ServerTyp As Integer = 1)
        ' Rows are deleted but the tables stay, so each test starts from the same data.
        For Each Tabelle In {"Mandant", "Adressen", "Auftrag", "Positionen", "Artikel", "Zahlart", "MWST", "Auftrag_Art", "Warengruppe", "geld"}
            Ui.Sql("DELETE FROM " & Tabelle)
        Next
        ' ServerTyp defaults to 1, for backtick quoting; ImportTests also runs with 0.
        Write_INI("Database", "ServerTyp", ServerTyp, "")
        Write_INI("Database", "Server", "127.0.0.1", "")
        Write_INI("Database", "Port", "3306", "")
        Write_INI("Database", "Datenbank", "syrinex", "")
        Write_INI("Database", "Benutzername", "syrinex", "")
        Write_INI("Database", "Passwort", Encrypt("syrinex"), "")
        Write_INI("Database", "Windowsanmeldung", "0", "")
        ' Zusatz2 holds INI text whose MANDANT section is copied into the program's settings.
        Ui.Sql("INSERT INTO Mandant (Mandant, Firma1, Strasse, Plz, Ort, Zusatz2) VALUES (1, 'Muster GmbH', 'Hauptstr. 1', '10115', 'Berlin', '[MANDANT]" & vbCrLf & "EMAILFILENAME=" & Vorlage & vbCrLf & "Versand_MWST=1" & vbCrLf & "')")
        Ui.Sql("INSERT INTO Auftrag_Art VALUES (4, 'Rechnung')")
        Ui.Sql("INSERT INTO MWST VALUES (1, 19, '2020-07-01', 16, '2021-01-01', 19), (2, 7, '2020-07-01', 5, '2021-01-01', 7), (3, 0, '2020-01-01', 0, '2021-01-01', 0)")
        Ui.Sql("INSERT INTO Artikel VALUES (1, '1001', 'Schraube', 1, 1, 1), (2, '1002', 'Buch', 2, 1, 1)")
        Ui.Sql("INSERT INTO Warengruppe VALUES (1, 'Waren')")
        Ui.Sql("INSERT INTO Adressen (Adresse, Nummer, Firma1, Strasse, PLZ, Ort, Zahlungskondition) VALUES (1, 10000, 'Kunde AG', 'Weg 2', '20095', 'Hamburg', '14 Tage')")
        Ui.Sql("INSERT INTO Zahlart (Zahlungsart, Art) VALUES (1, 'Rechnung')")
    End Sub

    ''' <summary>An order of Art 4 with two positions (2 × 50.00 at rate 1, 1 × 10.00 at rate 2).</summary>
    Public Function Auftrag(Vorgangsnummer As String, Optional Steuer As Integer = 2, Optional Porto As Double = 0, Optional Felder As String = "") As Integer
        ' Porto is written with the invariant culture, so it keeps a decimal point in any locale.
        ' Felder only adds column names to the list.
        Ui.Sql("INSERT INTO Auftrag (Mandant, Art, Adresse1, Vorgangsnummer, Vorgangsdatum, Steuer, Zahlungsart, Porto, Gedruckt, Abgeschlossen" & Felder & ") VALUES (1, 4, 1, '" & Vorgangsnummer & "', '2024-03-15', " & Steuer & ", 1, " & Porto.ToString(Globalization.CultureInfo.InvariantCulture) & ", 1, 1)")
        ' The highest order number is taken as the number of the row just inserted.
        Dim Nummer As Integer = CInt(Ui.Wert("SELECT MAX(Auftrag) FROM Auftrag"))
        Ui.Sql("INSERT INTO Positionen (Auftrag, Artikel, Art, Pos, PBezeichnung, Anzahl, Preis) VALUES (" & Nummer & ", 1, 0, 1, 'Schraube', 2, 50), (" & Nummer & ", 2, 0, 2, 'Buch', 1, 10)")
        Return Nummer
    End Function

    ''' <summary>Mandant 0's folders and settings, as FrmAFStoDatev saves them; returns the folder.</summary>
    Public Function Mandant(Optional Ablage As MyWorkedFileStates = MyWorkedFileStates.NoFunktion, Optional Fibu As Boolean = False) As String
        ' A GUID folder for each call keeps the Quelle, Ziel and Ablage folders of different tests
        ' apart.
        Dim Ordner As String = Path.Combine(Ui.Einstellungen, "m" & Guid.NewGuid().ToString("N"))
        For Each Teil In {"Quelle", "Ziel", "Ablage"}
            Directory.CreateDirectory(Path.Combine(Ordner, Teil))
        Next
        ' CheckBox1 to CheckBox4 are always on, and CheckBox5 follows Fibu. Get_WhereStrg turns
        ' these into its printed, closed, cancelled and Fibu clauses.
        Dim Werte As New Dictionary(Of String, String) From {
            {"MandantID", "1"}, {"Source", Path.Combine(Ordner, "Quelle")}, {"Target", Path.Combine(Ordner, "Ziel")},
            {"AblageOrdner", Path.Combine(Ordner, "Ablage")}, {"Ablage", CInt(Ablage).ToString()},
            {"Beraternummer", "12345"}, {"Client", "678"}, {"Clientname", "Muster"},
            {"CheckBox1", "1"}, {"CheckBox2", "1"}, {"CheckBox3", "1"}, {"CheckBox4", "1"}, {"CheckBox5", If(Fibu, "1", "0")}}
        For Each Paar In Werte
            Write_INI("MandantSettings0", Paar.Key, Paar.Value, "")
        Next
        Write_INI("Settings", "Variante", "0", "")
        Write_INI("Settings", "Belegart", "4", "")
        Write_INI("Settings", "Datev-Variante", "0", "")
        ' The in-memory document types are set as well, since saving the settings updates them
        ' too.
        BelegArten = "4"
        Return Ordner
    End Function

    Public Sub Pdf(Ordner As String, Name As String)
        ' The file only needs to start with a PDF header to be found in Quelle.
        File.WriteAllText(Path.Combine(Ordner, "Quelle", Name), "%PDF-1.4 Test")
    End Sub

    ''' <summary>The main window as the program shows it, connected to the stand-in.</summary>
    Public Function Hauptform() As FrmHauptform
        ' This is the project's default instance, so every test gets the same window, and values
        ' like MyInterVal carry over between tests.
        Dim Haupt = Global.JalroVo.My.MyProject.Forms.FrmHauptform
        If Not Haupt.Visible Then Haupt.Show()
        Haupt.ListView1.Items.Clear()
        Home(Haupt)
        Return Haupt
    End Function

    ''' <summary>Clicks Home, which re-tests both connections.</summary>
    Public Sub Home(Haupt As FrmHauptform)
        ' The Home handler is private, so it is called through reflection with the same sender and
        ' arguments as a click.
        Haupt.GetType().GetMethod("ImgHome_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Haupt, {Haupt.ImgHome, EventArgs.Empty})
    End Sub

    ''' <summary>The Start button, answered Yes; returns the lines of ListView1.</summary>
    Public Function DatevLauf() As List(Of String)
        Dim Haupt = Hauptform()
        ' Button1 starts the run, and the lines the run writes to ListView1 are returned as text.
        Haupt.Button1.PerformClick()
        Return Haupt.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToList()
    End Function
End Module
