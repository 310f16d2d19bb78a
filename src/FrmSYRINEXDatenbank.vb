''' <summary>
''' The SYRINEX database connection that Test_SYRINEXConnection reads from INI section Database.
''' </summary>
Public Class FrmSYRINEXDatenbank

    Private Sub FrmSYRINEXDatenbank_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The index is the stored ServerTyp: 0 SQL Server, 1 MySQL.
        ComboBoxServerTyp.Items.Add("Microsoft SQL Server")
        ComboBoxServerTyp.Items.Add("MySQL")
        ' A missing key reads as "0" and selects SQL Server; any other stored text, such as "2",
        ' selects MySQL.
        ComboBoxServerTyp.SelectedIndex = IIf(Get_InI("Database", "ServerTyp", "0", "") = "0", 0, 1)

        ' As in FrmSYRINEXImport: index 0 stores Windowsanmeldung "0", index 1 stores "1".
        ComboBox1.Items.Add("Benutzername / Passwort")
        ComboBox1.Items.Add("integrierte Windowsanmeldung")
        ' A missing key reads as "1", so integrated Windows sign-in is preselected; any other
        ' stored text selects user name and password.
        ComboBox1.SelectedIndex = IIf(Get_InI("Database", "Windowsanmeldung", "1", "") = "1", 1, 0)

        TextBoxServer.Text = Get_InI("Database", "Server", "", "")
        TextBoxPort.Text = Get_InI("Database", "Port", "", "")
        TextBoxDatabase.Text = Get_InI("Database", "Datenbank", "", "")
        TextBoxUserName.Text = Get_InI("Database", "Benutzername", "", "")
        ' The stored password passes through Decrypt for display and through Encrypt again when
        ' the settings are saved.
        TextBoxPasswort.Text = Decrypt(Get_InI("Database", "Passwort", "", ""))
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The list index is stored as text, so the item order set in the Load handler defines
        ' which code means which server.
        Write_INI("Database", "ServerTyp", ComboBoxServerTyp.SelectedIndex, "")
        Write_INI("Database", "Server", TextBoxServer.Text, "")
        Write_INI("Database", "Port", TextBoxPort.Text, "")
        Write_INI("Database", "Datenbank", TextBoxDatabase.Text, "")
        Write_INI("Database", "Benutzername", TextBoxUserName.Text, "")
        Write_INI("Database", "Passwort", Encrypt(TextBoxPasswort.Text), "")
        Write_INI("Database", "Windowsanmeldung", ComboBox1.SelectedIndex, "")

        Using New CHourGlass(Me)
            ' The test runs after every key is written, so it uses the values just entered; a
            ' failed test leaves the module-wide RunConnectionStrg empty.
            RunConnectionStrg = Test_SYRINEXConnection()
        End Using
        If RunConnectionStrg <> "" Then
            MessageBox.Show("Die Verbindung zur SYRINEX Datenbank wurde hergestellt.", PKtName)
        Else
            MessageBox.Show("Die Verbindung zur SYRINEX Datenbank konnte nicht hergestellt werden.", PKtName)
        End If
    End Sub

End Class
