''' <summary>The settings forms, opened from the menu as a user opens them.</summary>
Public Class SettingsTests

    <Fact>
    Public Sub SyrinexDatenbank_TestAndSave_ConnectsMySql_AndAWrongPasswordStaysRed()
        Ui.Run(Sub()
                   Syrinex.Leeren()
                   Dim Haupt = Syrinex.Hauptform()
                   Haupt.BtnEinstellungen.PerformClick()
                   ' The settings button opens the database form as the main window's current
                   ' child. It shows the stored ServerTyp and the decrypted password.
                   Dim Form = CType(Haupt.CurrentChildForm, FrmSYRINEXDatenbank)
                   Assert.Equal(1, Form.ComboBoxServerTyp.SelectedIndex)
                   Assert.Equal("syrinex", Form.TextBoxPasswort.Text)

                   Form.TextBoxPasswort.Text = "falsch"
                   ' Button1 tests the typed connection and reports the failure.
                   Form.Button1.PerformClick()
                   Assert.Equal({"Die Verbindung zur SYRINEX Datenbank konnte nicht hergestellt werden."}, Ui.Meldungen)
                   ' Home tests the connection again; after the failed try it shows red and keeps
                   ' the Start button disabled.
                   Syrinex.Home(Haupt)
                   Assert.Equal(Color.Red, Haupt.IconPictureBoxConnected.ForeColor)
                   Assert.False(Haupt.Button1.Enabled)

                   Haupt.BtnEinstellungen.PerformClick()
                   ' Opening the form again gives a new instance, so it is fetched again.
                   Form = CType(Haupt.CurrentChildForm, FrmSYRINEXDatenbank)
                   Form.TextBoxPasswort.Text = "syrinex"
                   Form.Button1.PerformClick()
                   Assert.Equal("Die Verbindung zur SYRINEX Datenbank wurde hergestellt.", Ui.Meldungen.Last())
                   ' A successful test saves the password encrypted, along with the server type.
                   Assert.Equal("syrinex", Decrypt(Get_InI("Database", "Passwort", "", "")))
                   Assert.Equal("1", Get_InI("Database", "ServerTyp", "", ""))
                   Syrinex.Home(Haupt)
                   Assert.Equal(Color.Green, Haupt.IconPictureBoxConnected.ForeColor)
                   ' With the connection green, both start buttons are enabled.
                   Assert.True(Haupt.Button1.Enabled And Haupt.ButtonTimerDatev.Enabled)
               End Sub)
    End Sub

    ''' <summary>
    ''' A second save keeps the Mandant's own folder; another Mandant is refused that folder, and a
    ''' save with no Mandant selected says so.
    ''' </summary>
    <Fact>
    Public Sub AFStoDatev_SavesTheMandant_AndListsEveryFault()
        Ui.Run(Sub()
                   Syrinex.Leeren()
                   ' A second Mandant gives ComboBox2 a second entry, which is needed for the
                   ' folder clash below.
                   Ui.Sql("INSERT INTO Mandant (Mandant, Firma1) VALUES (2, 'Zweite GmbH')")
                   Dim Ordner = Syrinex.Mandant()
                   ' With Target cleared, the form reads the missing target folder from TextBox7.
                   Write_INI("MandantSettings0", "Target", "", "")
                   Dim Haupt = Syrinex.Hauptform()
                   Haupt.BtnAFStoDATEV.PerformClick()
                   Dim Form = CType(Haupt.CurrentChildForm, FrmAFStoDatev)
                   Assert.Equal("Muster GmbH", Form.ComboBox2.Text)
                   Form.TextBox6.Text = Path.Combine(Ordner, "Quelle")
                   Form.TextBox7.Text = Path.Combine(Ordner, "fehlt")
                   Form.TextBox9.Text = "12a"
                   ' The missing target folder and the non-numeric number are listed after the
                   ' save, and the settings are still written, as the next asserts show.
                   Form.Button7.PerformClick()

                   Assert.Equal({"Sollen die Einstellungen für Muster GmbH  gespeichert werden?", "Einstellungen gespeichert",
                                 "folgende Fehler müssen korrigiert werden:" & vbCrLf & "Ziel Verzeichnis wurde nicht gefunden" & vbCrLf & "Beraternummer ist fehlerhaft"}, Ui.Meldungen)
                   Assert.Equal("12a", Get_InI("MandantSettings0", "Beraternummer", "", ""))
                   ' The save also writes a PKtName .atd file into the source folder. It holds the
                   ' Mandant's name and the Zusatz2 settings.
                   Dim Atd = Path.Combine(Ordner, "Quelle", PKtName & ".atd")
                   Assert.Equal("Muster GmbH", Get_InI("MandantSettings", "MandantName", "", Atd))
                   Assert.Equal(Syrinex.Vorlage, Get_InI("MANDANT", "EMAILFILENAME", "", Atd))

                   Form.TextBox7.Text = Path.Combine(Ordner, "Ziel")
                   Form.TextBox9.Text = "12345"
                   Ui.Meldungen.Clear()
                   Form.Button7.PerformClick()
                   ' With valid values, only the question and the confirmation appear.
                   Assert.Equal({"Sollen die Einstellungen für Muster GmbH  gespeichert werden?", "Einstellungen gespeichert"}, Ui.Meldungen)
                   Assert.Equal(Path.Combine(Ordner, "Quelle"), Get_InI("MandantSettings0", "Source", "", ""))

                   Form.ComboBox2.SelectedIndex = 1
                   Form.TextBox6.Text = Path.Combine(Ordner, "Quelle")
                   Ui.Meldungen.Clear()
                   Form.Button7.PerformClick()
                   ' A source folder already saved for Mandant 1 is refused for Mandant 2. Message
                   ' 0 is the save question.
                   Assert.Equal("Dieses Verzeichniss wird bereits für Muster GmbH verwendet", Ui.Meldungen(1))
                   ' Nothing is stored for the refused Mandant, and the .atd file keeps the first
                   ' Mandant's name.
                   Assert.Equal("", Get_InI("MandantSettings1", "Source", "", ""))
                   Assert.Equal("Muster GmbH", Get_InI("MandantSettings", "MandantName", "", Atd))

                   ' With no Mandant selected, the save is refused.
                   Form.ComboBox2.SelectedIndex = -1
                   Ui.Meldungen.Clear()
                   Form.Button7.PerformClick()
                   Assert.Equal("Ungültige Angaben, Einstellungen nicht gespeichert", Ui.Meldungen(1))
               End Sub)
    End Sub

    <Fact>
    Public Sub Einstellungen_SavesTheRunSettings_AndTheMainFormUsesThem()
        Ui.Run(Sub()
                   Syrinex.Leeren()
                   Dim Haupt = Syrinex.Hauptform()
                   Haupt.BtnSettings.PerformClick()
                   ' The settings button opens FrmSharepoint, whose Button1 saves the run
                   ' settings.
                   Dim Form = CType(Haupt.CurrentChildForm, FrmSharepoint)
                   Form.ComboBoxVariante.SelectedIndex = 1
                   Form.ComboBoxDatevVariante.SelectedIndex = 1
                   Form.TextBoxBelegart.Text = "4,5"
                   Form.TextBoxInterval.Text = "7"
                   Form.Button1.PerformClick()
                   Assert.Equal({"1", "1", "4,5", "7"}, {Get_InI("Settings", "Variante", "", ""), Get_InI("Settings", "Datev-Variante", "", ""), Get_InI("Settings", "Belegart", "", ""), Get_InI("FrmHauptform", "CheckInterval", "", "")})
                   ' Saving also updates the in-memory document types and the main window's
                   ' interval, with no restart.
                   Assert.Equal("4,5", BelegArten)
                   Assert.Equal(7, Haupt.MyInterVal)
                   ' The shared main window gets its normal interval back.
                   Haupt.MyInterVal = 15
               End Sub)
    End Sub

    <Fact>
    Public Sub SyrinexImport_ListsDatabasesAndTables_FillsAndStoresTheMapping()
        Ui.Run(Sub()
                   Syrinex.Leeren()
                   ImportTests.ImportTabelle()
                   Dim Haupt = Syrinex.Hauptform()
                   Haupt.BtnImporttoSYRINEX.PerformClick()
                   Dim Form = CType(Haupt.CurrentChildForm, FrmSYRINEXImport)
                   ' Load tested the stored connection and selected the stored table and mapping.
                   Assert.Equal("importauftrag", Form.ComboBoxTabellen.Text)
                   Assert.Equal(Color.Green, Form.IconPictureBox1.IconColor)
                   ' Each list offers only columns of a fitting type: the two DECIMAL columns, the
                   ' two BIT columns, the single VARCHAR column.
                   Assert.Equal({"Menge", "Preis"}, Form.ComboBoxArtikel4.Items.Cast(Of String))
                   Assert.Equal({"Offen", "Erledigt"}, Form.ComboBoxFilter1.Items.Cast(Of String))
                   Assert.Equal({"Bezeichnung"}, Form.ComboBoxArtikel3.Items.Cast(Of String))
                   Assert.Equal("Art", Form.ComboBoxAuftrag2.Text)

                   Form.IconButton1.PerformClick()
                   ' Searching for servers gives only a message that the search is unavailable.
                   Assert.StartsWith("Die Suche nach SQL Servern ist nicht verfügbar", Ui.Meldungen.Single())
                   Form.TextBoxDatabase.Text = ""
                   ' IconButton2 connects and fills the empty database name with the import
                   ' database.
                   Form.IconButton2.PerformClick()
                   Assert.Equal("syrinex_import", Form.TextBoxDatabase.Text)

                   ' Button1 stores the import connection, with the password encrypted.
                   Form.Button1.PerformClick()
                   Assert.Equal("syrinex_import", Get_InI("ImportDB", "Datenbank", "", ""))
                   Assert.Equal("syrinex", Decrypt(Get_InI("ImportDB", "Passwort", "", "")))
                   Form.ComboBoxTabellen.SelectedIndex = Form.ComboBoxTabellen.FindStringExact("importauftrag")
                   Form.ComboBoxUpdate1.SelectedIndex = Form.ComboBoxUpdate1.FindStringExact("Erledigt")
                   ' Button2 stores the mapping, including the update column just chosen.
                   Form.Button2.PerformClick()
                   Assert.Equal("Zuweisung gespeichert", Ui.Meldungen.Last())
                   Assert.Equal("Erledigt", Get_InI("ImportFields", "ComboBoxUpdate1", "", ""))

                   Form.TextBoxUserName.Text = ""
                   ' IconButton2 checks for a user name and then for a password before it
                   ' connects.
                   Form.IconButton2.PerformClick()
                   Assert.Equal("Bitte Username angeben", Ui.Meldungen.Last())
                   Form.TextBoxUserName.Text = "syrinex"
                   Form.TextBoxPasswort.Text = ""
                   Form.IconButton2.PerformClick()
                   Assert.Equal("Bitte Paswort angeben", Ui.Meldungen.Last())
               End Sub)
    End Sub

    <Fact>
    Public Sub Licence_RefusesAMadeUpKey_AndStoresNothing()
        Ui.Run(Sub()
                   Dim Haupt = Syrinex.Hauptform()
                   ' Without a stored key the program runs in trial mode, and the main window
                   ' shows its trial icon.
                   Assert.True(TrialModus)
                   Assert.Equal(FontAwesome.Sharp.IconChar.Uniregistry, Haupt.IconPictureBox1.IconChar)
                   Using Dialog As New FrmSerienNummerAnfordern
                       Dialog.Show()
                       Dialog.TextBoxKey.Text = "ABCDE-FGHIJ-KLMNO-PQRST"
                       ' The invented key is refused, nothing reaches the registry, and trial mode
                       ' stays on.
                       Dialog.Button1.PerformClick()
                   End Using
                   Assert.Equal({"Der Produktschlüssel ist ungültig."}, Ui.Meldungen)
                   Assert.Equal("", ReadRegistryValue("ProductKey"))
                   Assert.True(TrialModus)
               End Sub)
    End Sub

    ''' <summary>
    ''' Closing asks first; the window's place is stored for the next start. CloseAllForms closes
    ''' every other window.
    ''' </summary>
    <Fact>
    Public Sub Closing_AsksAndStoresThePosition()
        Ui.Run(Sub()
                   Dim Haupt = Syrinex.Hauptform()
                   Dim Fenster As New Form
                   Fenster.Show()
                   ' CloseAllForms disposes the other open window and keeps the main window.
                   Haupt.CloseAllForms()
                   Assert.True(Fenster.IsDisposed)
                   ' Answering No to the quit question keeps the window open.
                   Ui.Antwort = DialogResult.No
                   Haupt.Close()
                   Assert.Equal({"Programm beenden?"}, Ui.Meldungen)
                   Assert.True(Haupt.Visible)
                   ' Size and position are stored even though the close was cancelled.
                   Assert.Equal(CStr(Haupt.Width), Get_InI("FrmHauptform", "Width", "", ""))
                   Assert.Equal(CStr(Haupt.Location.X), Get_InI("FrmHauptform", "Left", "", ""))
               End Sub)
    End Sub

End Class
