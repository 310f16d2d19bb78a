' Windows Forms dialog for editing numbered settings sections, "MandantSettings" plus the
' ComboBox2 index, for the entries listed in ComboBox2. Selecting an entry loads its section from
' the program INI into the text boxes, check boxes and ComboBox5. The save button writes the
' controls back to that section and then validates the stored values. When the source folder
' exists, saving also writes a hidden, system-flagged copy of the settings as PKtName & ".atd"
' inside that folder. Each save rewrites that folder file whole. It also records the entry name,
' so one folder stays tied to one entry name.
Imports System.IO
Public Class FrmAFStoDatev

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click

        ' With an empty list there is no section index to save to, so the handler returns before
        ' any prompt.
        If ComboBox2.Items.Count = 0 Then Exit Sub
        If MessageBox.Show(Me, "Sollen die Einstellungen für " & ComboBox2.Text & "  gespeichert werden?", PKtName, MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes Then
            Save_Mandant(ComboBox2.SelectedIndex, SyncServerTyp, False)
            ' Validation runs even when the save failed or was blocked, so it checks whatever the
            ' INI now holds. The Integer index is passed to a String parameter and converted
            ' implicitly, so index 2 reads section "MandantSettings2".
            Call Check_Mandant(ComboBox2.SelectedIndex, False)
        End If
    End Sub
    ''' <summary>
    ''' Every check runs, and each failure adds one line to RVal, so the user sees all problems at
    ''' once. For example, a missing source folder plus Client "abc" gives two lines. The result is
    ''' True only when RVal stays empty, and BeQuiet suppresses only the message box, not the
    ''' result.
    ''' </summary>
    Public Function Check_Mandant(ByVal MyValue As String, ByVal BeQuiet As Boolean) As Boolean

        Dim RVal As String = ""
        Dim Attribute As String = ""
        Dim MyMsg As String
        Dim Result As Boolean

        Attribute = Get_InI("MandantSettings" & MyValue, "Source", "", "")
        If Not My.Computer.FileSystem.DirectoryExists(Attribute) Then RVal = RVal & vbCrLf & "Quell Verzeichnis wurde nicht gefunden"

        Attribute = Get_InI("MandantSettings" & MyValue, "Target", "", "")
        If Not My.Computer.FileSystem.DirectoryExists(Attribute) Then RVal = RVal & vbCrLf & "Ziel Verzeichnis wurde nicht gefunden"

        Attribute = Get_InI("MandantSettings" & MyValue, "Beraternummer", "", "")
        ' IsNumeric follows VB conversion rules and is not a digits-only test, so values such as
        ' decimals with the current culture's separator also pass.
        If Not IsNumeric(Attribute) Then RVal = RVal & vbCrLf & "Beraternummer ist fehlerhaft"

        Attribute = Get_InI("MandantSettings" & MyValue, "Client", "", "")
        If Not IsNumeric(Attribute) Then RVal = RVal & vbCrLf & "Client ist fehlerhaft"

        Attribute = Get_InI("MandantSettings" & MyValue, "Clientname", "", "")
        If Attribute = "" Then RVal = RVal & vbCrLf & "Clientname ist fehlerhaft"

        If RVal <> "" Then
            MyMsg = "folgende Fehler müssen korrigiert werden:" & RVal
            If Not BeQuiet = True Then
                MsgBox(MyMsg, vbOKOnly + MsgBoxStyle.Critical, PKtName)
            End If
            Result = False
        Else
            Result = True
        End If

        Return Result
    End Function

    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        ' Loads the section matching the new index. The INI sections are keyed by list position,
        ' not by entry name, so reordering ComboBox2 changes which section an entry reads.
        Get_Mandant(ComboBox2.SelectedIndex)
    End Sub

    Private Sub FrmAFStoDatev_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The position of each option is what gets stored as "Ablage" and restored by index in
        ' Get_Mandant. Inserting or reordering items changes the meaning of values already saved.
        ComboBox5.Items.Add("Original behalten")
        ComboBox5.Items.Add("Original löschen")
        ComboBox5.Items.Add("Original behalten und in Ablage kopieren")
        ComboBox5.Items.Add("Original löschen und in Ablage kopieren")
        ComboBox5.SelectedIndex = 0

        IconButton1.IconColor = MyRGBColors.Green
        IconButton2.IconColor = MyRGBColors.Green
        IconButton3.IconColor = MyRGBColors.Green

        List_Mandanten(ComboBox2)
        Load_ToolTipps()
    End Sub
    ''' <summary>
    ''' Reads one key from the PKtName &amp; ".atd" file inside FolderPath, not from the program
    ''' INI. Save_Mandant uses it to see which entry last claimed a source folder.
    ''' </summary>
    Public Function GetFolderSettings(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal LPDefault As String, ByVal FolderPath As String) As String
        Dim Result As String
        Dim DataObj As New INIDatei

        DataObj.Pfad = AddBackslash(FolderPath, "\") & PKtName & ".atd"

        Result = DataObj.WertLesen(lpAppName, lpKeyName, LPDefault, 1024)

        Return Result
    End Function
    ''' <summary>
    ''' A folder path is shown only if the directory still exists, otherwise its box is cleared. A
    ''' moved folder therefore appears empty, and saving then leaves the stored Source unchanged.
    ''' </summary>
    Private Sub Get_Mandant(ByVal MyValue As Integer)
        Dim Attribute As String = ""
        Attribute = Get_InI("MandantSettings" & MyValue, "Source", "", "")
        If My.Computer.FileSystem.DirectoryExists(Attribute) Then
            TextBox6.Text = Attribute
        Else
            TextBox6.Text = ""
        End If

        Attribute = Get_InI("MandantSettings" & MyValue, "Target", "", "")
        If My.Computer.FileSystem.DirectoryExists(Attribute) Then
            TextBox7.Text = Attribute
        Else
            TextBox7.Text = ""
        End If

        TextBox8.Text = Get_InI("MandantSettings" & MyValue, "Client", "", "")
        TextBox9.Text = Get_InI("MandantSettings" & MyValue, "Beraternummer", "", "")
        TextBox10.Text = Get_InI("MandantSettings" & MyValue, "Clientname", "", "")

        ' Only the exact string "1" checks a box. A missing key falls back to "0", and any other
        ' text leaves it unchecked.
        CheckBox1.Checked = IIf(Get_InI("MandantSettings" & MyValue, "CheckBox1", "0", "") = "1", True, False)
        CheckBox2.Checked = IIf(Get_InI("MandantSettings" & MyValue, "CheckBox2", "0", "") = "1", True, False)
        CheckBox3.Checked = IIf(Get_InI("MandantSettings" & MyValue, "CheckBox3", "0", "") = "1", True, False)
        CheckBox4.Checked = IIf(Get_InI("MandantSettings" & MyValue, "CheckBox4", "0", "") = "1", True, False)
        CheckBox5.Checked = IIf(Get_InI("MandantSettings" & MyValue, "CheckBox5", "0", "") = "1", True, False)

        Attribute = Get_InI("MandantSettings" & MyValue, "AblageOrdner", "", "")
        If My.Computer.FileSystem.DirectoryExists(Attribute) Then
            TextBox5.Text = Attribute
        Else
            TextBox5.Text = ""
        End If

        ' The stored string is converted implicitly to an Integer index. It must be "0" to "3" to
        ' match the four ComboBox5 items, and "0" is used when the key is missing.
        ComboBox5.SelectedIndex = Get_InI("MandantSettings" & MyValue, "Ablage", "0", "")
    End Sub

    Private Sub IconButton1_Click(sender As Object, e As EventArgs) Handles IconButton1.Click
        ' in Ablage kopieren
        FolderBrowserDialog1.Description = "Wählen Sie das Verzeichnis aus, in welches " & PKtName & " die Originale kopieren soll."

        Try
            ' The dialog always starts at My Documents rather than at the current path. Any
            ' exception from the dialog is swallowed, leaving TextBox5 unchanged.
            FolderBrowserDialog1.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                TextBox5.Text = FolderBrowserDialog1.SelectedPath
                TextBox5.Select()
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Picking a different existing source folder immediately deletes the settings file from the
    ''' previous folder, before anything is saved. This releases that folder for other entries even
    ''' if the user never presses save.
    ''' </summary>
    Private Sub IconButton2_Click(sender As Object, e As EventArgs) Handles IconButton2.Click

        ' Quell Verzeichnis der PDF Daten
        Dim AlterQuellPfad As String = TextBox6.Text

        FolderBrowserDialog1.Description = "Wählen Sie Ihr Verzeichnis aus, in welchem sich die PDF Daten aus Ihrem SYRINEX-Programm befinden."
        Try
            FolderBrowserDialog1.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                TextBox6.Text = FolderBrowserDialog1.SelectedPath
                If My.Computer.FileSystem.DirectoryExists(TextBox6.Text) Then
                    If AlterQuellPfad <> TextBox6.Text Then
                        ' The name deleted here is a fixed literal, while Save_Mandant and
                        ' WriteFolderSettings build the name from PKtName. Only a file matching
                        ' that literal is removed.
                        If File_Exist(AddBackslash(AlterQuellPfad, "\") & "SYRINEX-to-DATEV.atd") Then
                            File_Delete(AddBackslash(AlterQuellPfad, "\") & "SYRINEX-to-DATEV.atd")
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub IconButton3_Click(sender As Object, e As EventArgs) Handles IconButton3.Click

        ' Ziel Verzeichnis der PDF Daten
        FolderBrowserDialog1.Description = "Wählen Sie Ihr Verzeichnis aus, in welches " & PKtName & " die Zip-Datein für den DATEV Belegtransfer gespeichert werden sollen."
        Try
            FolderBrowserDialog1.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                TextBox7.Text = FolderBrowserDialog1.SelectedPath
                TextBox7.Select()
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub Label11_Click(sender As Object, e As EventArgs)
    End Sub
    Private Sub Load_ToolTipps()

        ToolTip1.SetToolTip(IconButton1, "Suche nach Microsoft SQL Server Datenbanken")
        ToolTip1.SetToolTip(IconButton2, "Quellverzeichnis auswählen")
        ToolTip1.SetToolTip(IconButton3, "Zielverzeichnis auswählen")
        ToolTip1.SetToolTip(Button7, "Speichern Sie Ihre Einstellungen")

    End Sub
    ''' <summary>
    ''' Steps run in order, and an exception stops the rest. MandantID and the SYRINEX settings go
    ''' to the INI first. Next comes the folder file, if the source directory exists. The remaining
    ''' fields are written last. INI writes made before an exception stay in place.
    ''' </summary>
    Private Sub Save_Mandant(ByVal MyValue As Integer, ByVal ServerTyp As Integer, ByVal BeQuiet As Boolean)
        Dim ExportSettingsPath As String = TextBox6.Text
        Dim MandantenNeu As Boolean = True

        Try
            Dim testName As String
            ' With no entry selected, MandantItem is Nothing and the next line throws, which ends in
            ' the error message below.
            Dim MandantItem As MyListItem = ComboBox2.SelectedItem

            ' Both writes happen before the ownership check, so they persist even when the folder
            ' turns out to belong to another entry.
            Write_INI("MandantSettings" & MyValue, "MandantID", MandantItem.ItemData.ToString, "")
            Write_SYRINEX_Setting_To_INI(MandantItem.ItemData.ToString, ServerTyp)

            If My.Computer.FileSystem.DirectoryExists(TextBox6.Text) Then

                ' If the folder file carries this program's version and its stored name is another
                ' entry's, the source is blanked in the INI and the folder is not rewritten.
                If GetFolderSettings("Settings", "Version", "", ExportSettingsPath) = PKtName Then
                    testName = GetFolderSettings("MandantSettings", "MandantName", "", ExportSettingsPath)
                    ' The comparison is by displayed name, not by index or ID. Saving "A" into a
                    ' folder whose file says "A" rewrites it, while saving "B" there is blocked.
                    ' Two entries with the same name could share a folder.
                    If testName <> ComboBox2.Text Then
                        MandantenNeu = False
                        TextBox6.Text = ""
                        Write_INI("MandantSettings" & MyValue, "Source", TextBox6.Text, "")
                        MessageBox.Show(Me, "Dieses Verzeichniss wird bereits für " & testName & " verwendet", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If

                If MandantenNeu Then
                    Using HourGlass As New CHourGlass(Me)
                        ' Deleting first means the rewritten file holds only the keys below plus
                        ' what Append_SYRINEX_Setting_To_INI adds, with no stale keys left from an
                        ' earlier entry.
                        If File_Exist(AddBackslash(ExportSettingsPath, "\") & PKtName & ".atd") = True Then
                            File_Delete(AddBackslash(ExportSettingsPath, "\") & PKtName & ".atd")
                        End If

                        WriteFolderSettings("Settings", "Version", PKtName, ExportSettingsPath)
                        WriteFolderSettings("MandantSettings", "Mandant", MyValue, ExportSettingsPath)
                        WriteFolderSettings("MandantSettings", "MandantName", ComboBox2.Text, ExportSettingsPath)
                        WriteFolderSettings("MandantSettings", "MandantID", MandantItem.ItemData.ToString, ExportSettingsPath)
                        WriteFolderSettings("MandantSettings", "Source", TextBox6.Text, ExportSettingsPath)
                        WriteFolderSettings("MandantSettings", "Target", TextBox7.Text, ExportSettingsPath)
                        WriteFolderSettings("MandantSettings", "Beraternummer", TextBox9.Text, ExportSettingsPath)
                        WriteFolderSettings("MandantSettings", "Client", TextBox8.Text, ExportSettingsPath)
                        WriteFolderSettings("MandantSettings", "Clientname", TextBox10.Text, ExportSettingsPath)
                        WriteFolderSettings("MandantSettings", "CheckBox1", IIf(CheckBox1.Checked, "1", "0"), ExportSettingsPath)
                        WriteFolderSettings("MandantSettings", "CheckBox2", IIf(CheckBox2.Checked, "1", "0"), ExportSettingsPath)
                        WriteFolderSettings("MandantSettings", "CheckBox3", IIf(CheckBox3.Checked, "1", "0"), ExportSettingsPath)
                        WriteFolderSettings("MandantSettings", "CheckBox4", IIf(CheckBox4.Checked, "1", "0"), ExportSettingsPath)
                        WriteFolderSettings("MandantSettings", "CheckBox5", IIf(CheckBox5.Checked, "1", "0"), ExportSettingsPath)
                        WriteFolderSettings("MandantSettings", "AblageOrdner", TextBox5.Text, ExportSettingsPath)
                        WriteFolderSettings("MandantSettings", "Ablage", ComboBox5.SelectedIndex, ExportSettingsPath)

                        ' Runs after the keys above, so the appended settings land after the
                        ' "Settings" and "MandantSettings" sections in the same file.
                        Append_SYRINEX_Setting_To_INI(MandantItem.ItemData.ToString, AddBackslash(ExportSettingsPath, "\") & PKtName & ".atd")

                        ' Source reaches the INI only when the directory exists and the folder
                        ' check passed. Otherwise the previously stored Source stays, or it was
                        ' blanked just above.
                        Write_INI("MandantSettings" & MyValue, "Source", TextBox6.Text, "")
                    End Using
                End If
            End If

            Using HourGlass As New CHourGlass(Me)
                ' Target is stored only when it exists, so an invalid target keeps the old value.
                ' The other fields are written unconditionally, even if empty.
                If My.Computer.FileSystem.DirectoryExists(TextBox7.Text) Then
                    Write_INI("MandantSettings" & MyValue, "Target", TextBox7.Text, "")
                End If

                Write_INI("MandantSettings" & MyValue, "Beraternummer", TextBox9.Text, "")
                Write_INI("MandantSettings" & MyValue, "Client", TextBox8.Text, "")
                Write_INI("MandantSettings" & MyValue, "Clientname", TextBox10.Text, "")
                Write_INI("MandantSettings" & MyValue, "MandantName", ComboBox2.Text, "")

                Write_INI("MandantSettings" & MyValue, "CheckBox1", IIf(CheckBox1.Checked, "1", "0"), "")
                Write_INI("MandantSettings" & MyValue, "CheckBox2", IIf(CheckBox2.Checked, "1", "0"), "")
                Write_INI("MandantSettings" & MyValue, "CheckBox3", IIf(CheckBox3.Checked, "1", "0"), "")
                Write_INI("MandantSettings" & MyValue, "CheckBox4", IIf(CheckBox4.Checked, "1", "0"), "")
                Write_INI("MandantSettings" & MyValue, "CheckBox5", IIf(CheckBox5.Checked, "1", "0"), "")

                Write_INI("MandantSettings" & MyValue, "AblageOrdner", TextBox5.Text, "")
                Write_INI("MandantSettings" & MyValue, "Ablage", ComboBox5.SelectedIndex, "")
            End Using

            ' This message appears whether or not BeQuiet is set and even after the folder
            ' conflict message, because it only marks that no exception occurred.
            MessageBox.Show(Me, "Einstellungen gespeichert", PKtName)
        Catch
            ' Any exception ends up here, including the missing selection noted above and failures
            ' inside the INI or file helpers.
            If Not BeQuiet Then MessageBox.Show(Me, "Ungültige Angaben, Einstellungen nicht gespeichert", PKtName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Each call writes one key into FolderPath's PKtName &amp; ".atd" file. It then ORs Hidden and
    ''' System into the file's existing attributes, so other attributes are kept and repeated calls
    ''' change nothing further.
    ''' </summary>
    Public Sub WriteFolderSettings(ByVal Abschnitt As String, ByVal Eintrag As String, ByVal Wert As String, ByVal FolderPath As String)
        Dim DataObj As New INIDatei
        Dim FilePath As String = AddBackslash(FolderPath, "\") & PKtName & ".atd"

        DataObj.Pfad = FilePath
        DataObj.WertSchreiben(Abschnitt, Eintrag, Wert)

        If File_Exist(FilePath) Then
            Dim fi = New System.IO.FileInfo(FilePath)
            fi.Attributes = fi.Attributes Or (IO.FileAttributes.Hidden Or IO.FileAttributes.System)
        End If

    End Sub

End Class
