''' <summary>
''' Tests the import run, which reads open rows from a second database and turns them into orders
''' with positions in the main database. ImportTabelle must run before the main form's Button2 is
''' clicked: it rebuilds the import table and writes the INI sections for the import connection and
''' the column mapping, and the import reads these. Each test empties the main database first, then
''' works through the shared main window: it clicks the button and checks ListView2, the Auftrag and
''' Positionen rows, and the marks written back to the import table. The window is shared, so the
''' timer test sets MyInterVal back to 15 at its end.
''' </summary>
Public Class ImportTests
    ''' <summary>
    ''' Used only by the asserts, to read the import table directly and check which rows the import
    ''' marked.
    ''' </summary>
    Private Const ImportOdbc As String = "Driver={SQL Server};Server=127.0.0.1,3306;Database=syrinex_import;Uid=syrinex;Pwd=syrinex;"

    ''' <summary>An import table with two rows for key 7, one for key 8 and one filtered out.</summary>
    Friend Shared Sub ImportTabelle()
        ' Creating only if missing and then deleting every row means each call starts from the
        ' same four rows, even when earlier tests left the table behind.
        Ui.Sql("CREATE TABLE IF NOT EXISTS importauftrag (ID INT AUTO_INCREMENT PRIMARY KEY, Schluessel INT, Art INT, Adresse INT, Artikel INT, ArtikelArt INT, Bezeichnung VARCHAR(300), Menge DECIMAL(10,2), Preis DECIMAL(10,2), Offen BIT, Erledigt BIT)", ImportOdbc)
        Ui.Sql("DELETE FROM importauftrag", ImportOdbc)
        ' Key 7 has two rows and becomes one order with two positions; key 8 becomes one order
        ' with one position; key 9 has Offen = 0, so the Offen filter keeps it out.
        Ui.Sql("INSERT INTO importauftrag (Schluessel, Art, Adresse, Artikel, ArtikelArt, Bezeichnung, Menge, Preis, Offen, Erledigt) VALUES " &
               "(7, 4, 1, 1, 0, 'Schraube', 2, 12.5, 1, 0), (7, 4, 1, 2, 0, 'Buch', 1, 10, 1, 0), (8, 4, 1, 1, 0, 'Schraube', 3, 1, 1, 0), (9, 4, 1, 1, 0, 'alt', 1, 1, 0, 0)", ImportOdbc)
        ' The ImportDB section holds the import connection as the import form stores it. The
        ' password goes through Encrypt, and later tests read it back with Decrypt.
        Write_INI("ImportDB", "Server", "127.0.0.1", "")
        Write_INI("ImportDB", "Port", "3306", "")
        Write_INI("ImportDB", "Datenbank", "syrinex_import", "")
        Write_INI("ImportDB", "Benutzername", "syrinex", "")
        Write_INI("ImportDB", "Passwort", Encrypt("syrinex"), "")
        Write_INI("ImportDB", "Windowsanmeldung", "0", "")
        Write_INI("ImportDB", "Tabelle", "importauftrag", "")
        ' Each pair is a mapping combo box and the column it names. ComboBoxFilter1 = Offen with
        ' "Ja" imports only rows where Offen is true, and the empty ComboBoxFilter2 adds no second
        ' filter. ComboBoxUpdate1 = Offen with "Nein" clears Offen on each imported row, so a
        ' second run finds nothing.
        For Each Paar In {({"ComboBoxVerbindung", "Schluessel"}), ({"ComboBoxAuftrag1", "Adresse"}), ({"ComboBoxAuftrag2", "Art"}),
                          ({"ComboBoxArtikel1", "Artikel"}), ({"ComboBoxArtikel2", "ArtikelArt"}), ({"ComboBoxArtikel3", "Bezeichnung"}),
                          ({"ComboBoxArtikel4", "Menge"}), ({"ComboBoxArtikel5", "Preis"}), ({"ComboBoxFilter1", "Offen"}),
                          ({"ComboBoxFilterUpdate1", "Ja"}), ({"ComboBoxFilter2", ""}), ({"ComboBoxUpdate1", "Offen"}), ({"ComboBoxUpdateUpdate1", "Nein"})}
            Write_INI("ImportFields", Paar(0), Paar(1), "")
        Next
    End Sub

    ''' <summary>
    ''' Leeren writes ServerTyp into the Database section. ImportSelect_WithNoneOneOrTwoFilters
    ''' shows that 0 quotes names in brackets and 1 in backticks, so both quoting styles are run.
    ''' </summary>
    <Theory>
    <InlineData(1)>
    <InlineData(0)>
    Public Sub Start_CreatesOneOrderPerKey_AndMarksTheRows(ServerTyp As Integer)
        Ui.Run(Sub()
                   Syrinex.Leeren(ServerTyp)
                   ImportTabelle()
                   Dim Haupt = Syrinex.Hauptform()
                   Haupt.ListView2.Items.Clear()
                   ' Counts the server sessions of the test user. Equal counts before and after
                   ' the click show that the import closes every connection it opens.
                   Dim Verbindungen = Function() CLng(Ui.Wert("SELECT COUNT(*) FROM information_schema.PROCESSLIST WHERE USER = 'syrinex'"))
                   Dim Vorher = Verbindungen()
                   Haupt.Button2.PerformClick()
                   Assert.Empty(Ui.Meldungen)
                   Assert.Equal(Vorher, Verbindungen())

                   ' Each ListView2 line carries the new order number in its Tag, and its text
                   ' reads "ID: n erstellt".
                   Dim Auftraege = Haupt.ListView2.Items.Cast(Of ListViewItem).Select(Function(i) CInt(i.Tag)).ToList()
                   Assert.Equal(Auftraege.Select(Function(n) "ID: " & n & " erstellt"), Haupt.ListView2.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                   ' Two orders, one for key 7 and one for key 8; the filtered key-9 row adds
                   ' none.
                   Assert.Equal(2, Auftraege.Count)
                   Assert.Equal("1|4|1", Ui.Wert("SELECT CONCAT(Mandant, '|', Art, '|', Adresse1) FROM Auftrag WHERE Auftrag = " & Auftraege(0)))
                   ' Positions are numbered from 1 in the order of the import rows, with Menge and
                   ' Preis as quantity and price: 2 × 12.5 and 1 × 10.
                   Assert.Equal("1:2.000x12.5000,2:1.000x10.0000", Ui.Wert("SELECT GROUP_CONCAT(Pos, ':', Anzahl, 'x', Preis ORDER BY Pos) FROM Positionen WHERE Auftrag = " & Auftraege(0)))
                   ' The update rule has cleared Offen on all three imported rows. The key-9 row
                   ' was already 0.
                   Assert.Equal(0L, CLng(Ui.Wert("SELECT COUNT(*) FROM importauftrag WHERE Offen = 1", ImportOdbc)))
                   Assert.Equal(Color.Green, Haupt.IconPictureBox2.ForeColor)

                   ' A second run finds no open rows, so it lists nothing and the order count
                   ' stays at 2.
                   Haupt.ListView2.Items.Clear()
                   Haupt.Button2.PerformClick()
                   Assert.Empty(Haupt.ListView2.Items)
                   Assert.Equal(2L, CLng(Ui.Wert("SELECT COUNT(*) FROM Auftrag")))
               End Sub)
    End Sub

    ''' <summary>A row without a numeric key creates no order, a row without a price no position.</summary>
    <Fact>
    Public Sub NonNumericKeyOrPrice_CreatesNothing()
        Ui.Run(Sub()
                   Syrinex.Leeren()
                   ImportTabelle()
                   ' With key 8 set to NULL, only key 7 can make an order.
                   Ui.Sql("UPDATE importauftrag SET Schluessel = NULL WHERE Schluessel = 8", ImportOdbc)
                   ' The Buch row loses its price, so the key-7 order keeps only the Schraube
                   ' position.
                   Ui.Sql("UPDATE importauftrag SET Preis = NULL WHERE Bezeichnung = 'Buch'", ImportOdbc)
                   Dim Haupt = Syrinex.Hauptform()
                   Haupt.ListView2.Items.Clear()
                   Haupt.Button2.PerformClick()
                   ' Single fails unless exactly one order was created.
                   Dim Nummer = CInt(Haupt.ListView2.Items.Cast(Of ListViewItem).Single().Tag)
                   Assert.Equal(1L, CLng(Ui.Wert("SELECT COUNT(*) FROM Positionen WHERE Auftrag = " & Nummer)))
                   ' The row without a key made no order, so it is not marked and stays open.
                   Assert.Equal(1L, CLng(Ui.Wert("SELECT COUNT(*) FROM importauftrag WHERE Offen = 1 AND Schluessel IS NULL", ImportOdbc)))
               End Sub)
    End Sub

    <Fact>
    Public Sub AFailingItemInsert_IsReported()
        Ui.Run(Sub()
                   Syrinex.Leeren()
                   ImportTabelle()
                   ' A 300-character description makes the position insert fail. The message must
                   ' name the PBezeichnung column, which shows that the database error text
                   ' reaches the user.
                   Ui.Sql("UPDATE importauftrag SET Bezeichnung = REPEAT('x', 300) WHERE Bezeichnung = 'Buch'", ImportOdbc)
                   Syrinex.Hauptform().Button2.PerformClick()
                   Assert.Contains(Ui.Meldungen, Function(m) m.Contains("PBezeichnung"))
               End Sub)
    End Sub

    <Fact>
    Public Sub UpdateQuelle_WritesJaAsTrueAndAnythingElseAsFalse()
        Ui.Run(Sub()
                   ImportTabelle()
                   Syrinex.Hauptform()
                   ' Update_Quelle writes through RunImportConnectionStrg, so the connection
                   ' string must be set first.
                   RunImportConnectionStrg = Test_ImportConnection()
                   ' "Ja" writes true and any other text writes false. A non-numeric key like "x"
                   ' makes the call return False.
                   Assert.True(Update_Quelle("importauftrag", "Schluessel", "7", "Erledigt", "Ja"))
                   Assert.True(Update_Quelle("importauftrag", "Schluessel", "8", "Erledigt", "nein"))
                   Assert.False(Update_Quelle("importauftrag", "Schluessel", "x", "Erledigt", "Ja"))
                   ' "+ 0" turns the BIT column into a number. Both key-7 rows read 1, key 8 reads
                   ' 0, and the untouched key-9 row stays 0.
                   Assert.Equal("7:1,7:1,8:0,9:0", Ui.Wert("SELECT GROUP_CONCAT(Schluessel, ':', Erledigt + 0 ORDER BY ID) FROM importauftrag", ImportOdbc))
               End Sub)
    End Sub

    <Fact>
    Public Sub Timer_RunsTheImportAndCountsDownAgainUntilStopped()
        Ui.Run(Sub()
                   Syrinex.Leeren()
                   ImportTabelle()
                   Dim Haupt = Syrinex.Hauptform()
                   ' An interval of 0 ends the countdown at once, so the 2.5 second wait is enough
                   ' for a tick to run the import.
                   Haupt.MyInterVal = 0
                   Haupt.ButtonTimerImport.PerformClick()
                   Wait(2500)
                   Assert.Equal(2L, CLng(Ui.Wert("SELECT COUNT(*) FROM Auftrag")))
                   Assert.Equal("Stoppe Timer", Haupt.ButtonTimerImport.Text)
                   ' After the run the timer is on again, and the button offers to stop it.
                   Assert.True(Haupt.TimerImport.Enabled)
                   Haupt.ButtonTimerImport.PerformClick()
                   Assert.Equal("Starte Timer", Haupt.ButtonTimerImport.Text)
                   Assert.False(Haupt.TimerImport.Enabled)
                   ' The main window is shared between tests, so the normal interval is put back.
                   Haupt.MyInterVal = 15
               End Sub)
    End Sub

End Class
