Imports System.Data.Odbc

''' <summary>The rules the jobs rest on.</summary>
Public Class RulesTests

    <Fact>
    Public Sub IniFiles_FollowWindowsRules()
        ' The settings folder is created inside Ui.Run, while the INI reads and writes below run
        ' outside it.
        Ui.Run(Sub() Directory.CreateDirectory(Ui.Einstellungen))
        Dim Datei As New INIDatei With {.Pfad = Path.Combine(Ui.Einstellungen, "regeln.ini")}
        ' The file has a leading comment, a key with spaces around "=", a blank line and two
        ' sections.
        File.WriteAllText(Datei.Pfad, "; Kommentar" & vbCrLf & "[Erster]" & vbCrLf & "Wert=1" & vbCrLf & "Anderer = 2" & vbCrLf & vbCrLf & "[Zweiter]" & vbCrLf & "Wert=3" & vbCrLf)
        ' Section and key match in any casing, and the spaces around "=" are trimmed, so the value
        ' is "2".
        Assert.Equal("2", Datei.WertLesen("ERSTER", "anderer", "x", 1024))
        ' A missing key and a missing section both give the default.
        Assert.Equal("x", Datei.WertLesen("Erster", "fehlt", "x", 1024))
        Assert.Equal("x", Datei.WertLesen("Dritter", "Wert", "x", 1024))
        ' An existing key named in other casing is replaced in place and takes the new casing. A
        ' new key is added at the end of its section, before the blank line, and a new section is
        ' added at the end of the file.
        Datei.WertSchreiben("erster", "WERT", "Größe")
        Datei.WertSchreiben("Erster", "Neu", "4")
        Datei.WertSchreiben("Dritter", "Wert", "5")
        Assert.Equal({"; Kommentar", "[Erster]", "WERT=Größe", "Anderer = 2", "Neu=4", "", "[Zweiter]", "Wert=3", "[Dritter]", "Wert=5"},
                     File.ReadAllLines(Datei.Pfad, Text.Encoding.GetEncoding(1252)))
        ' "ö" is stored as the single byte 0xF6, so the file is written in code page 1252 and not
        ' in UTF-8.
        Assert.Contains(CByte(&HF6), File.ReadAllBytes(Datei.Pfad))
        ' The first write creates a file that does not exist yet.
        Dim Neu As New INIDatei With {.Pfad = Path.Combine(Ui.Einstellungen, "neu.ini")}
        Neu.WertSchreiben("A", "B", "C")
        Assert.Equal("C", Neu.WertLesen("a", "b", "", 1024))
    End Sub

    <Fact>
    Public Sub SyrinexSettings_ComeFromZusatz2()
        Ui.Run(Sub()
                   Syrinex.Leeren()
                   Syrinex.Hauptform()
                   ' The stale EMAILFILENAME must be replaced by the value from Mandant 1's
                   ' Zusatz2 text, which Leeren inserted. The reads also match keys in any casing.
                   File.WriteAllText(IniFileSYRINEX, "[MANDANT]" & vbCrLf & "EMAILFILENAME=alt" & vbCrLf)
                   Assert.True(Write_SYRINEX_Setting_To_INI("1"))
                   Assert.Equal(Syrinex.Vorlage, Get_SYRINEX_InI("Mandant", "EmailFileName", ""))
                   Assert.Equal("1", Get_SYRINEX_InI("MANDANT", "Versand_MWST", "0"))
               End Sub)
    End Sub

    <Fact>
    Public Sub WhereStrg_FiltersOnlyInVariante0()
        Ui.Run(Sub()
                   Syrinex.Mandant()
                   BelegArten = "4,5"
                   ' Variante 0 with ServerTyp 0 uses bracket quoting. An empty number gives "<>
                   ' ''", and CheckBox1 to CheckBox4, all set to 1 by Mandant(), add the printed,
                   ' closed, cancelled and Fibu clauses.
                   Assert.Equal("[Mandant] IN (1) AND [Art] IN (4,5) AND [Vorgangsnummer] <> '' AND [Gedruckt] IN (1) AND [Abgeschlossen] IN (1) AND [Storniert] = 'false' AND [Fibu_Forderung] IN (0)",
                                Get_WhereStrg("0", "1", "", 0))
                   ' With CheckBox2 off, the Abgeschlossen clause is dropped.
                   Write_INI("MandantSettings0", "CheckBox2", "0", "")
                   ' A given number becomes an IN list with its apostrophe doubled, and a last
                   ' argument of 1 switches to backticks.
                   Assert.Equal("`Mandant` IN (1) AND `Art` IN (4,5) AND `Vorgangsnummer` IN ('O''Neil') AND `Gedruckt` IN (1) AND `Storniert` = 'false' AND `Fibu_Forderung` IN (0)",
                                Get_WhereStrg("0", "1", "O'Neil", 1))
                   Write_INI("Settings", "Variante", "1", "")
                   ' Variante 1 keeps only the Mandant, Art and number clauses.
                   Assert.Equal("[Mandant] IN (1) AND [Art] IN (4,5) AND [Vorgangsnummer] IN ('R1')", Get_WhereStrg("0", "1", "R1", 0))
                   ' BelegArten is shared state, so it is put back to Mandant()'s value.
                   BelegArten = "4"
               End Sub)
    End Sub

    <Fact>
    Public Sub FileName_FromTheTemplate()
        Ui.Run(Sub()
                   Syrinex.Leeren()
                   Syrinex.Hauptform()
                   Syrinex.Auftrag("R 77")
                   Using Con As New OdbcConnection(RunConnectionStrg)
                       Con.Open()
                       Using Cmd As New OdbcCommand("SELECT * FROM auftrag", Con), Leser = Cmd.ExecuteReader()
                           Leser.Read()
                           ' Each {Table.Column} placeholder is filled from the order's data and
                           ' ".pdf" is appended, so order type 4 and number "R 77" give
                           ' "Rechnung_R 77.pdf".
                           Assert.Equal("Rechnung_R 77.pdf", Generate_FileName(Syrinex.Vorlage, Leser))
                           Assert.Equal("Beleg-R 77.pdf", Generate_FileName("Beleg-{TBL_Auftrag.Vorgangsnummer}", Leser))
                       End Using
                   End Using
               End Sub)
    End Sub

    ''' <summary>Date columns are formatted wherever they stand; another database's table is left out.</summary>
    <Fact>
    Public Sub AllFields_FormatEveryDateColumn_OfTheOwnDatabase()
        Ui.Run(Sub()
                   Syrinex.Leeren()
                   Syrinex.Hauptform()
                   Ui.Sql("CREATE TABLE IF NOT EXISTS termine (Tag DATE, Nummer INT, Bis DATE)")
                   ' A table of the same name in the import database has another column. Felder
                   ' must not contain that column.
                   Ui.Sql("CREATE TABLE IF NOT EXISTS termine (Fremd INT)", Replace(Ui.SyrinexOdbc, "Database=syrinex;", "Database=syrinex_import;"))
                   Dim Felder = Get_All_Fields("termine")
                   ' DATE columns are wrapped in DATE_FORMAT with dd-mm-yyyy and keep their name
                   ' as alias; other columns are only quoted.
                   Assert.Equal("DATE_FORMAT(`Tag`,'%d-%m-%Y') as Tag, `Nummer`, DATE_FORMAT(`Bis`,'%d-%m-%Y') as Bis", Felder)
                   ' Running the list shows that the generated text is valid SQL.
                   Ui.Sql("SELECT " & Felder & " FROM termine")
               End Sub)
    End Sub

    <Fact>
    Public Sub FileTimes_DifferInMinutes()
        Ui.Run(Sub()
                   Dim Erste = Path.Combine(Ui.Einstellungen, "erste.txt"), Zweite = Path.Combine(Ui.Einstellungen, "zweite.txt")
                   File.WriteAllText(Erste, "")
                   File.WriteAllText(Zweite, "")
                   File.SetLastWriteTime(Erste, New Date(2024, 3, 15, 10, 0, 0))
                   File.SetLastWriteTime(Zweite, New Date(2024, 3, 15, 10, 30, 0))
                   ' The files lie 30 minutes apart; with the newer file given first, the result
                   ' is a positive 30.
                   Assert.Equal(30L, ZeitDiffDateien(Zweite, Erste))
               End Sub)
    End Sub

    ''' <summary>A property of the control's own type is set; a name in other casing is passed over.</summary>
    <Fact>
    Public Sub ControlProperties_OfTheControlsOwnType()
        Ui.Run(Sub()
                   Using Fenster As New Form, Feld As New TextBox
                       Fenster.Controls.Add(Feld)
                       ' The new TextBox only gives the type, and every control of that type in
                       ' the form gets the property.
                       SetControlsPropVal(Fenster, New TextBox, "ReadOnly", True)
                       Assert.True(Feld.ReadOnly)
                       ' "readonly" does not match "ReadOnly" in casing, so nothing changes.
                       SetAllControlsPropVal(Fenster, "readonly", False)
                       Assert.True(Feld.ReadOnly)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub ImportSelect_WithNoneOneOrTwoFilters()
        Ui.Run(Sub()
                   Write_INI("Database", "ServerTyp", "0", "")
                   Write_INI("ImportFields", "ComboBoxFilter1", "", "")
                   Write_INI("ImportFields", "ComboBoxFilter2", "", "")
                   ' With neither filter set there is no query at all, only an empty string.
                   Assert.Equal("", Generate_Select_Import_String("T", "ID"))
                   Write_INI("ImportFields", "ComboBoxFilter2", "Offen", "")
                   Write_INI("ImportFields", "ComboBoxFilterUpdate2", "Ja", "")
                   ' "Ja" becomes 'True'; a single filter gives one clause.
                   Assert.Equal("Select Distinct [ID] from [T] WHERE (([Offen] = 'True'))", Generate_Select_Import_String("T", "ID"))
                   Write_INI("ImportFields", "ComboBoxFilter1", "Erledigt", "")
                   Write_INI("ImportFields", "ComboBoxFilterUpdate1", "Nein", "")
                   ' Filter1 comes before Filter2 and the two are joined with AND; "Nein" becomes
                   ' 'False'.
                   Assert.Equal("Select Distinct [ID] from [T] WHERE (([Erledigt] = 'False') AND ([Offen] = 'True'))", Generate_Select_Import_String("T", "ID"))
                   Write_INI("Database", "ServerTyp", "1", "")
                   ' ServerTyp 1 switches all quoting to backticks.
                   Assert.Equal("Select Distinct `ID` from `T` WHERE ((`Erledigt` = 'False') AND (`Offen` = 'True'))", Generate_Select_Import_String("T", "ID"))
               End Sub)
    End Sub

End Class
