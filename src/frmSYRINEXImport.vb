' Configures the ODBC connection to an import database, saves those settings to the INI file, and
' lets the user assign columns of a chosen table to the import roles shown as combo boxes.
' TestImportDB builds a connection string from the text boxes, fills ComboBoxTabellen from
' INFORMATION_SCHEMA.TABLES and turns the status icon green or red. Selecting a table clears the
' role lists, refills them by column data type in Get_Import_Fields, and then restores the saved
' choices with Load_Import_Fields. Save_Fields writes those choices back under the ImportFields
' section. Picking a different server or database clears the role lists and turns the icon red
' until the next successful test.
Imports System.Data.Odbc

Public Class FrmSYRINEXImport

    ''' <summary>
    ''' Settings are written only after TestImportDB succeeds. The argument is read before
    ''' TestImportDB clears and refills ComboBoxTabellen. If the typed table is not found, the first
    ''' table gets selected, and that name is what is stored under Tabelle.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        If TestImportDB(ComboBoxTabellen.Text) = True Then

            ' Index 0 is "Benutzername / Passwort", so True means a user/password login. The INI
            ' stores the inverse: Windowsanmeldung "0" for user/password and "1" for integrated
            ' login.
            Dim UseBenutzerPasswort As Boolean = IIf(ComboBox1.SelectedIndex = 0, True, False)

            Write_INI("ImportDB", "Server", TextBoxServer.Text, "")
            Write_INI("ImportDB", "Datenbank", TextBoxDatabase.Text, "")
            Write_INI("ImportDB", "Port", TextBoxPort.Text, "")
            Write_INI("ImportDB", "Benutzername", TextBoxUserName.Text, "")
            ' The password is stored only in encrypted form; the Load handler passes it through
            ' Decrypt when it is not empty.
            Write_INI("ImportDB", "Passwort", Encrypt(TextBoxPasswort.Text), "")

            If UseBenutzerPasswort = True Then
                Write_INI("ImportDB", "Windowsanmeldung", "0", "")
            Else
                Write_INI("ImportDB", "Windowsanmeldung", "1", "")
            End If

            Write_INI("ImportDB", "Tabelle", ComboBoxTabellen.Text, "")

            ' Reloads the column lists for the table now selected in ComboBoxTabellen, using the
            ' connection fields on the form.
            Get_Import_Fields(ComboBoxTabellen.Text)

        End If

    End Sub


    Private Sub FrmSYRINEXImport_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        IconButton1.IconColor = MyRGBColors.Blue
        IconButton2.IconColor = MyRGBColors.Blue

        IconPictureBox1.IconColor = Color.Red
        ComboBox1.Items.Add("Benutzername / Passwort")
        ComboBox1.Items.Add("integrierte Windowsanmeldung")

        ComboBoxUpdateUpdate1.Items.Add("Nein")
        ComboBoxUpdateUpdate1.Items.Add("Ja")
        ' The Nein/Ja combos get fixed items here, and Clear_Import_Fields never clears them.
        ' ComboBoxUpdateUpdate1 defaults to "Ja", and both filter-update combos default to "Nein".
        ComboBoxUpdateUpdate1.SelectedIndex = 1

        ComboBoxFilterUpdate1.Items.Add("Nein")
        ComboBoxFilterUpdate1.Items.Add("Ja")
        ComboBoxFilterUpdate1.SelectedIndex = 0

        ComboBoxFilterUpdate2.Items.Add("Nein")
        ComboBoxFilterUpdate2.Items.Add("Ja")
        ComboBoxFilterUpdate2.SelectedIndex = 0

        Dim aPasswort As String
        Dim sTabelle = ""
        Dim FoundTable As Boolean

        ' Because of the Using block, the object is disposed on every exit path, including the
        ' Exit Sub calls inside.
        Using New CHourGlass(Me)

            ' A missing key defaults to "1", so a fresh installation starts with integrated
            ' Windows login selected.
            If Get_InI("ImportDB", "Windowsanmeldung", "1", "") = "1" Then
                ComboBox1.SelectedIndex = 1
            Else
                ComboBox1.SelectedIndex = 0
            End If

            TextBoxServer.Text = Get_InI("ImportDB", "Server", "", "")

            ' An empty Server key means no saved import settings. In that case only a default
            ' server name is proposed, and no connection test runs.
            If TextBoxServer.Text <> "" Then
                TextBoxDatabase.Text = Get_InI("ImportDB", "Datenbank", "", "")
                TextBoxPort.Text = Get_InI("ImportDB", "Port", "", "")
                TextBoxUserName.Text = Get_InI("ImportDB", "Benutzername", "", "")

                aPasswort = Get_InI("ImportDB", "Passwort", "", "")
                If aPasswort <> "" Then
                    TextBoxPasswort.Text = Decrypt(aPasswort)
                End If

                sTabelle = Get_InI("ImportDB", "Tabelle", "", "")

                ' With integrated login the saved table is tested at once. With user/password the
                ' test runs only when both fields are filled, so no connection is tried without
                ' credentials.
                If ComboBox1.SelectedIndex = 1 Then
                    If TestImportDB(sTabelle) = True Then
                        FoundTable = True
                        Exit Sub
                    End If

                Else

                    If TextBoxUserName.Text <> "" And TextBoxPasswort.Text <> "" Then

                        If TestImportDB(sTabelle) = True Then
                            FoundTable = True
                            Exit Sub
                        End If

                    End If

                End If

            Else
                Dim sComputerName As String = Get_ComputerName()
                ' Example: a computer name "pc01" becomes "PC01\SQLEXPRESS".
                sComputerName = sComputerName.ToUpper & "\SQLEXPRESS"
                TextBoxServer.Text = sComputerName
            End If

        End Using

    End Sub

    ''' <summary>
    ''' Each value is stored under a key equal to the combo box's name. Load_Import_Fields reads the
    ''' same keys, so renaming a key in one method requires the same change in the other.
    ''' </summary>
    Private Sub Save_Fields()

        Write_INI("ImportFields", "ComboBoxAuftrag1", ComboBoxAuftrag1.Text, "")
        Write_INI("ImportFields", "ComboBoxAuftrag2", ComboBoxAuftrag2.Text, "")
        Write_INI("ImportFields", "ComboBoxVerbindung", ComboBoxVerbindung.Text, "")
        Write_INI("ImportFields", "ComboBoxArtikel1", ComboBoxArtikel1.Text, "")
        Write_INI("ImportFields", "ComboBoxArtikel2", ComboBoxArtikel2.Text, "")
        Write_INI("ImportFields", "ComboBoxArtikel3", ComboBoxArtikel3.Text, "")
        Write_INI("ImportFields", "ComboBoxArtikel4", ComboBoxArtikel4.Text, "")
        Write_INI("ImportFields", "ComboBoxArtikel5", ComboBoxArtikel5.Text, "")
        Write_INI("ImportFields", "ComboBoxFilter1", ComboBoxFilter1.Text, "")
        Write_INI("ImportFields", "ComboBoxFilter2", ComboBoxFilter2.Text, "")
        Write_INI("ImportFields", "ComboBoxUpdate1", ComboBoxUpdate1.Text, "")
        Write_INI("ImportFields", "ComboBoxFilterUpdate1", ComboBoxFilterUpdate1.Text, "")
        Write_INI("ImportFields", "ComboBoxFilterUpdate2", ComboBoxFilterUpdate2.Text, "")
        Write_INI("ImportFields", "ComboBoxUpdateUpdate1", ComboBoxUpdateUpdate1.Text, "")

    End Sub

    ''' <summary>
    ''' Each saved value is handed to FindSearchComboBoxAndSelect for its combo box, with "" when
    ''' the key is missing. The lists must already be filled, which is why the table selection
    ''' handler calls Get_Import_Fields first.
    ''' </summary>
    Private Sub Load_Import_Fields()
        FindSearchComboBoxAndSelect(ComboBoxAuftrag1, Get_InI("ImportFields", "ComboBoxAuftrag1", "", ""), False)
        FindSearchComboBoxAndSelect(ComboBoxAuftrag2, Get_InI("ImportFields", "ComboBoxAuftrag2", "", ""), False)
        FindSearchComboBoxAndSelect(ComboBoxVerbindung, Get_InI("ImportFields", "ComboBoxVerbindung", "", ""), False)
        FindSearchComboBoxAndSelect(ComboBoxArtikel1, Get_InI("ImportFields", "ComboBoxArtikel1", "", ""), False)
        FindSearchComboBoxAndSelect(ComboBoxArtikel2, Get_InI("ImportFields", "ComboBoxArtikel2", "", ""), False)
        FindSearchComboBoxAndSelect(ComboBoxArtikel3, Get_InI("ImportFields", "ComboBoxArtikel3", "", ""), False)
        FindSearchComboBoxAndSelect(ComboBoxArtikel4, Get_InI("ImportFields", "ComboBoxArtikel4", "", ""), False)
        FindSearchComboBoxAndSelect(ComboBoxArtikel5, Get_InI("ImportFields", "ComboBoxArtikel5", "", ""), False)
        FindSearchComboBoxAndSelect(ComboBoxFilter1, Get_InI("ImportFields", "ComboBoxFilter1", "", ""), False)
        FindSearchComboBoxAndSelect(ComboBoxFilter2, Get_InI("ImportFields", "ComboBoxFilter2", "", ""), False)
        FindSearchComboBoxAndSelect(ComboBoxUpdate1, Get_InI("ImportFields", "ComboBoxUpdate1", "", ""), False)
        FindSearchComboBoxAndSelect(ComboBoxFilterUpdate1, Get_InI("ImportFields", "ComboBoxFilterUpdate1", "", ""), False)
        FindSearchComboBoxAndSelect(ComboBoxFilterUpdate2, Get_InI("ImportFields", "ComboBoxFilterUpdate2", "", ""), False)
        FindSearchComboBoxAndSelect(ComboBoxUpdateUpdate1, Get_InI("ImportFields", "ComboBoxUpdateUpdate1", "", ""), False)
    End Sub

    ''' <summary>
    ''' Only the column-derived lists are cleared; the three Nein/Ja combos keep their fixed items.
    ''' </summary>
    Private Sub Clear_Import_Fields()
        ComboBoxAuftrag1.Items.Clear()
        ComboBoxAuftrag2.Items.Clear()
        ComboBoxVerbindung.Items.Clear()
        ComboBoxArtikel1.Items.Clear()
        ComboBoxArtikel2.Items.Clear()
        ComboBoxArtikel3.Items.Clear()
        ComboBoxArtikel4.Items.Clear()
        ComboBoxArtikel5.Items.Clear()
        ComboBoxFilter1.Items.Clear()
        ComboBoxFilter2.Items.Clear()
        ComboBoxUpdate1.Items.Clear()
    End Sub

    Public Sub Get_Import_Fields(ByVal TabellenName As String)

        Dim UseBenutzerPasswort As Boolean = IIf(ComboBox1.SelectedIndex = 0, True, False)
        ' The connection string comes from the current text boxes, not from the INI file, so
        ' unsaved edits are used.
        Dim connstring As String = Get_MSSQLConnectionStrg(TextBoxServer.Text, TextBoxDatabase.Text, TextBoxPort.Text, TextBoxUserName.Text, TextBoxPasswort.Text, UseBenutzerPasswort)
        Dim sSQL = ""

        ' With an empty connection string the lists are left unchanged. Errors below are shown,
        ' and the lists stay empty or partly filled.
        If connstring <> "" Then

            ' Clearing before the refill keeps repeated calls from adding duplicate column names.
            Clear_Import_Fields()

            Try
                Dim VConnODBC As OdbcConnection = New OdbcConnection(connstring)
                VConnODBC.Open()

                Try
                    ' ODBC parameters are positional, so the "?" is bound to the first added
                    ' parameter whatever its name. Rows are filtered only by TABLE_NAME, not by
                    ' schema.
                    sSQL = "SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = ?"
                    Dim VCMD As New OdbcCommand(sSQL, VConnODBC)
                    VCMD.Parameters.AddWithValue("TABLE_NAME", TabellenName)
                    Dim VDR As OdbcDataReader = VCMD.ExecuteReader

                    If VDR.HasRows = True Then
                        While VDR.Read = True

                            ' Ordinal 3 is COLUMN_NAME and ordinal 7 is DATA_TYPE in
                            ' INFORMATION_SCHEMA.COLUMNS. Matches are exact: a decimal column
                            ' lands only in Artikel4 and Artikel5, while bigint, nvarchar or
                            ' datetime columns land in no list.
                            If VDR(7).ToString() = "int" Then ComboBoxAuftrag1.Items.Add(VDR(3).ToString())
                            If VDR(7).ToString() = "int" Then ComboBoxAuftrag2.Items.Add(VDR(3).ToString())
                            If VDR(7).ToString() = "int" Then ComboBoxVerbindung.Items.Add(VDR(3).ToString())

                            If VDR(7).ToString() = "int" Then ComboBoxArtikel1.Items.Add(VDR(3).ToString())
                            If VDR(7).ToString() = "int" Then ComboBoxArtikel2.Items.Add(VDR(3).ToString())

                            If VDR(7).ToString() = "varchar" Or VDR(7).ToString() = "text" Then ComboBoxArtikel3.Items.Add(VDR(3).ToString())

                            If VDR(7).ToString() = "numeric" Or VDR(7).ToString() = "decimal" Or VDR(7).ToString() = "float" Then ComboBoxArtikel4.Items.Add(VDR(3).ToString())
                            If VDR(7).ToString() = "numeric" Or VDR(7).ToString() = "decimal" Or VDR(7).ToString() = "float" Then ComboBoxArtikel5.Items.Add(VDR(3).ToString())

                            If VDR(7).ToString() = "bit" Then ComboBoxFilter1.Items.Add(VDR(3).ToString())
                            If VDR(7).ToString() = "bit" Then ComboBoxFilter2.Items.Add(VDR(3).ToString())

                            If VDR(7).ToString() = "bit" Then ComboBoxUpdate1.Items.Add(VDR(3).ToString())

                        End While
                    End If

                    ' The reader is closed before the connection, and the connection is closed
                    ' even after an inner query error.
                    VDR.Close()
                    VCMD.Dispose()

                Catch ex As Exception
                    ' A query failure is reported here. Execution then continues to close the
                    ' connection, leaving the lists partly filled.
                    MessageBox.Show(ex.Message, PKtName)
                End Try

                VConnODBC.Close()
                VConnODBC.Dispose()

            Catch ex As Exception
                ' This handler catches failures to open the connection.
                MessageBox.Show(ex.Message, PKtName)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Lets the user pick a server through FrmSelectDB; the choice is read back from sRetDB.
    ''' </summary>
    Private Sub IconButton1_Click(sender As Object, e As EventArgs) Handles IconButton1.Click

        Dim sRetDB As String = ""
        Dim DlgSDB As New FrmSelectDB
        Dim Result As DialogResult = DlgSDB.ShowDialog("Datenbank auswählen", sRetDB, False)
        If Result = DialogResult.OK Then
            ' Only an actual change invalidates the connection state. Choosing the same server
            ' leaves the icon and the lists untouched.
            If TextBoxServer.Text <> sRetDB Then
                TextBoxServer.Text = sRetDB
                TextBoxServer.Select()
                IconPictureBox1.IconColor = Color.Red

                Clear_Import_Fields()

            End If
        End If

    End Sub

    Private Sub IconButton2_Click(sender As Object, e As EventArgs) Handles IconButton2.Click

        If TextBoxServer.Text <> "" Then

            ' For a user/password login both credentials are required before the database list can
            ' be queried. A missing user name is reported before a missing password.
            If ComboBox1.SelectedIndex = 0 And (TextBoxUserName.Text = "" Or TextBoxPasswort.Text = "") Then
                If TextBoxUserName.Text = "" Then
                    MessageBox.Show("Bitte Username angeben", PKtName, MessageBoxButtons.OK)
                    TextBoxUserName.Select()
                    Exit Sub
                Else
                    MessageBox.Show("Bitte Paswort angeben", PKtName, MessageBoxButtons.OK)
                    TextBoxPasswort.Select()
                    Exit Sub
                End If
            End If

            Dim sRetDB = ""
            Dim DlgSDB As New FrmSelectDatabase
            ' The database dialog receives the current server, port, credentials and login mode;
            ' the chosen name is read back from sRetDB.
            Dim Result As DialogResult = DlgSDB.ShowDialog(sRetDB, TextBoxServer.Text, TextBoxPort.Text, TextBoxUserName.Text, TextBoxPasswort.Text, IIf(ComboBox1.SelectedIndex = 0, True, False))
            If Result = DialogResult.OK Then
                If TextBoxDatabase.Text <> sRetDB Then
                    TextBoxDatabase.Text = sRetDB
                    TextBoxDatabase.Select()
                    IconPictureBox1.IconColor = Color.Red
                    Clear_Import_Fields()
                    Exit Sub
                End If
            End If
        Else
            MessageBox.Show("Bitte Datenbank Server angeben", PKtName, MessageBoxButtons.OK)
            TextBoxServer.Select()
        End If

    End Sub

    ''' <summary>
    ''' Returns True once the connection opens and the table query completes. When a Tabelle is
    ''' given, the result is True even if the list is empty or the name is absent. Without one, the
    ''' result is True only when at least one table exists. Example: Tabelle "X" with tables "A" and
    ''' "B" selects "A" and returns True.
    ''' </summary>
    Private Function TestImportDB(ByVal Optional Tabelle As String = "") As Boolean

        Dim UseBenutzerPasswort As Boolean = IIf(ComboBox1.SelectedIndex = 0, True, False)
        Dim connstring As String = Get_MSSQLConnectionStrg(TextBoxServer.Text, TextBoxDatabase.Text, TextBoxPort.Text, TextBoxUserName.Text, TextBoxPasswort.Text, UseBenutzerPasswort)
        Dim retval = False
        Dim bTabelle = False

        ' The list is cleared before connecting, so a failed test leaves it empty. Clearing and
        ' selecting here also fire ComboBoxTabellen_SelectedIndexChanged.
        ComboBoxTabellen.Items.Clear()

        ' An empty connection string marks the test as failed without any connection attempt.
        If connstring = "" Then
            IconPictureBox1.IconColor = Color.Red
            Exit Function
        End If

        Try

            Dim VConnODBC As OdbcConnection = New OdbcConnection(connstring)
            VConnODBC.Open()

            Try

                ' INFORMATION_SCHEMA.TABLES also lists views, so views appear as selectable
                ' tables.
                Dim VCMD As New OdbcCommand("SELECT Table_Name FROM Information_Schema.Tables ORDER BY Table_Name", VConnODBC)
                Dim VDR As OdbcDataReader = VCMD.ExecuteReader
                If VDR.HasRows = True Then
                    While VDR.Read = True
                        ComboBoxTabellen.Items.Add(VDR(0).ToString())
                    End While
                End If

                VDR.Close()
                VCMD.Dispose()

                If Tabelle <> "" Then
                    For i As Integer = 0 To ComboBoxTabellen.Items.Count - 1
                        If ComboBoxTabellen.Items(i).ToString() = Tabelle Then
                            ComboBoxTabellen.SelectedIndex = i
                            bTabelle = True
                            Exit For
                        End If
                    Next
                    If bTabelle = False And ComboBoxTabellen.Items.Count > 0 Then
                        ComboBoxTabellen.SelectedIndex = 0
                    End If
                    IconPictureBox1.IconColor = Color.Green
                    retval = True

                Else

                    If ComboBoxTabellen.Items.Count > 0 Then
                        ComboBoxTabellen.SelectedIndex = 0
                        IconPictureBox1.IconColor = Color.Green
                        retval = True
                    End If

                End If

                VConnODBC.Close()

            Catch ex As Exception
                ' A query failure closes the connection and returns False, but leaves the icon
                ' colour unchanged.
                VConnODBC.Close()
            End Try

        Catch ex As Exception
            ' Failing to open the connection turns the icon red and returns False.
            IconPictureBox1.IconColor = Color.Red
        End Try

        Return retval

    End Function

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Stores the current role assignments under ImportFields; the connection settings are
        ' saved only by Button1.
        Save_Fields()
        MessageBox.Show("Zuweisung gespeichert", PKtName)
    End Sub


    Private Sub ComboBoxTabellen_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxTabellen.SelectedIndexChanged

        ' The lists are cleared first so that a selection reset to -1 leaves no stale columns from
        ' the previous table.
        Clear_Import_Fields()

        ' The text is empty after the list is cleared, which skips a useless query. Otherwise the
        ' columns are loaded before the saved choices are restored.
        If ComboBoxTabellen.Text <> "" Then
            Get_Import_Fields(ComboBoxTabellen.Text)
            Load_Import_Fields()
        End If

    End Sub
End Class
