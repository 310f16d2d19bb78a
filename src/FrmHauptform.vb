' Main window of a borderless WinForms tool that connects, over ODBC, the Auftrag table of a
' database with per-client folders. It embeds child forms in a panel, tracks the state of two
' connections, and runs two countdown timers that trigger work. The export path runs StartSyncing.
' StartSyncing either walks the Auftrag rows (Verarbeite_SYRINEX_Datenbank) or scans the source
' folders into ListView1 and then works through that list (Verarbeite_ListView). Both routes end
' in Run_SYRINEX_Datensatz, which builds XML files, zips them with the source file and can mark
' the order. Shared module flags such as Running, CancelRunning and TCount coordinate these
' passes, and the loops call Application.DoEvents so that a Stop click can set CancelRunning
' during a run.
Imports System.ComponentModel
Imports System.Data.Odbc
Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports SKGL
Imports System.IO
Imports Ionic.Zip
Imports FontAwesome.Sharp
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Security


Public Class FrmHauptform
    ''' <summary>
    ''' The menu button that is currently highlighted. DisableButton restores its look before
    ''' ActivateButton replaces it. Reset only changes its look and never sets it back to Nothing.
    ''' </summary>
    Private currentBtn As IconButton
    ''' <summary>
    ''' The child form shown inside PanelDesktop. OpenChildForm, the home handler and the logo
    ''' handler close it before anything else is shown there.
    ''' </summary>
    Public CurrentChildForm As Form
    ''' <summary>
    ''' Elapsed minutes and seconds since the export countdown started. TimerDatev_Tick counts them
    ''' up, and TimerDatevLabel turns them into the time left against MyInterVal.
    ''' </summary>
    Public DatevMinuten As Integer
    Public DatevSekunden As Integer
    ''' <summary>
    ''' Stays True while the export timer is switched on, so the tick handler restarts the countdown
    ''' after each timed sync.
    ''' </summary>
    Public DatevTimerStartet As Boolean
    ''' <summary>
    ''' The same elapsed counters for the import side, driven by TimerImport_Tick and shown by
    ''' TimerImportLabel.
    ''' </summary>
    Public ImportMinuten As Integer
    Public ImportSekunden As Integer
    Public ImportTimerStartet As Boolean
    ''' <summary>
    ''' A thin colored bar at the left edge of the active menu button. It is created in code, so the
    ''' constructor adds it to PanelMenu itself.
    ''' </summary>
    Public LeftBorderBtn As Panel
    Public MyAutoUpdate As New AutoUpdate
    ''' <summary>
    ''' Minutes between timed runs, read from the CheckInterval key with a default of 15. Both
    ''' countdowns share this value.
    ''' </summary>
    Public MyInterVal As Integer
    ''' <summary>
    ''' ReleaseCapture and SendMessage have empty bodies because the DllImport attribute sends each
    ''' call into user32. PanelTitleBar_MouseDown uses both of them.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="ReleaseCapture")>
    Private Shared Sub ReleaseCapture()

    End Sub
    <DllImport("user32.dll", EntryPoint:="SendMessage")>
    Public Shared Sub SendMessage(ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal iParam As Integer)

    End Sub
    ''' <summary>
    ''' Stop request checked by every long loop here. Button1_Click clears it before a manual run
    ''' and sets it on Stop. The loops see the change only after DoEvents has let the click through.
    ''' </summary>
    Public CancelRunning As Boolean
    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' A 7 by 50 pixel bar. ActivateButton changes only its Y position, so it always stays at X
        ' = 0 of PanelMenu.
        LeftBorderBtn = New Panel()
        LeftBorderBtn.Size = New Size(7, 50)

        PanelMenu.Controls.Add(LeftBorderBtn)
        ' An empty caption and no control box, together with the border removal in Load, leave
        ' only the custom title bar with its own close and minimize buttons.
        Me.Text = String.Empty
        Me.ControlBox = False
        Me.DoubleBuffered = True
        ' Limits a maximized window to the working area of the primary screen, so the borderless
        ' form does not spread over the taskbar.
        Me.MaximizedBounds = Screen.PrimaryScreen.WorkingArea

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    ''' <summary>
    ''' Highlights the clicked menu button in the given color. The previous button is reset first.
    ''' Then the new button is recolored, its text is centered with the icon on the right, the side
    ''' bar moves to its Y position, and the header icon copies its icon. Nothing happens for
    ''' Nothing. A sender that is not an IconButton makes CType throw.
    ''' </summary>
    Public Sub ActivateButton(senderBtn As Object, customColor As Color)
        If (senderBtn IsNot Nothing) Then
            DisableButton()

            currentBtn = CType(senderBtn, IconButton)
            currentBtn.BackColor = MyRGBColors.DarkBlue
            currentBtn.ForeColor = customColor
            currentBtn.IconColor = customColor
            currentBtn.TextAlign = ContentAlignment.MiddleCenter
            currentBtn.ImageAlign = ContentAlignment.MiddleRight
            currentBtn.TextImageRelation = TextImageRelation.TextBeforeImage
            currentBtn.IconSize = 24

            LeftBorderBtn.BackColor = customColor
            LeftBorderBtn.Location = New Point(0, currentBtn.Location.Y)
            LeftBorderBtn.Visible = True
            LeftBorderBtn.BringToFront()

            IconCurrentForm.IconSize = 24
            IconCurrentForm.IconChar = currentBtn.IconChar
            IconCurrentForm.IconColor = customColor
            ' Processes pending messages so the new colors paint before the caller opens the child
            ' form.
            Application.DoEvents()
        End If

    End Sub

    ''' <summary>
    ''' Adds one row whose Text is a path or a message and whose Tag is the client index.
    ''' Verarbeite_ListView reads both back, so the Tag must be the same index used in the
    ''' "MandantSettings" section names.
    ''' </summary>
    Private Sub AddListviewEntry(Mandant As Integer, Filename As String)
        Try
            ListView1.Items.Add(Filename).Tag = Mandant

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The page opens only when RunConnectionStrg is non-empty. An empty value means no database is
    ''' configured or the last connection test failed.
    ''' </summary>
    Private Sub BtnAFStoDATEV_Click(sender As Object, e As EventArgs) Handles BtnAFStoDATEV.Click
        If Not RunConnectionStrg = "" Then
            ActivateButton(sender, MyRGBColors.Green)
            Application.DoEvents()
            OpenChildForm(FrmAFStoDatev)
        Else
            MessageBox.Show("Stellen Sie zunächst die Verbindung zur SYRINEX Datenbank her.", PKtName)
        End If
    End Sub

    ''' <summary>
    ''' Opens without checking RunConnectionStrg, unlike the other menu buttons, so this page can be
    ''' reached while no connection exists.
    ''' </summary>
    Private Sub BtnEinstellungen_Click(sender As Object, e As EventArgs) Handles BtnEinstellungen.Click
        ActivateButton(sender, MyRGBColors.Teal)
        Application.DoEvents()
        OpenChildForm(FrmSYRINEXDatenbank)
    End Sub

    Private Sub BtnImporttoSYRINEX_Click(sender As Object, e As EventArgs) Handles BtnImporttoSYRINEX.Click
        If Not RunConnectionStrg = "" Then
            ActivateButton(sender, MyRGBColors.Blue)
            Application.DoEvents()
            OpenChildForm(FrmSYRINEXImport)
        Else
            MessageBox.Show("Stellen Sie zunächst die Verbindung zur SYRINEX Datenbank her.", PKtName)
        End If
    End Sub


    ''' <summary>
    ''' Start/Stop toggle based on the button text. A Stop click can arrive while StartSyncing is
    ''' still running because its loops call Application.DoEvents. That click only sets
    ''' CancelRunning, and the running loops notice it at their next check.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If Button1.Text = "Start" Then
            If MessageBox.Show(Me, "Soll die Syncronisation beginnen?", PKtName, MessageBoxButtons.YesNo) = DialogResult.Yes Then
                Using New CHourGlass(Me)
                    Button1.Text = "Stop"
                    Application.DoEvents()
                    CancelRunning = False
                    Me.StartSyncing(False)
                    Button1.Text = "Start"
                    Application.DoEvents()
                    ' Once KeineWeiterenDatensaetze returns True the manual button stays disabled
                    ' until the home button re-tests the connection.
                    If KeineWeiterenDatensaetze() Then
                        Button1.Enabled = False
                    End If
                End Using
            End If
        Else
            CancelRunning = True
            Button1.Text = "Start"
        End If
    End Sub

    ''' <summary>
    ''' The button text doubles as the timer state: "Starte Timer" means the timer is off, and any
    ''' other text means it is on.
    ''' </summary>
    Private Sub ButtonTimerDatev_Click(sender As Object, e As EventArgs) Handles ButtonTimerDatev.Click
        If ButtonTimerDatev.Text = "Starte Timer" Then
            StartDatevTimer(True)
        Else
            StartDatevTimer(False)
        End If
    End Sub

    Private Sub ButtonTimerImport_Click(sender As Object, e As EventArgs) Handles ButtonTimerImport.Click
        If ButtonTimerImport.Text = "Starte Timer" Then
            StartImportTimer(True)
        Else
            StartImportTimer(False)
        End If
    End Sub


    ''' <summary>
    ''' Validates one client's settings from the section "MandantSettings" plus MyValue, and
    ''' collects every failure before reporting. Source and Target must be existing folders,
    ''' Beraternummer and Client must be numeric, and Clientname must not be empty. Example: a
    ''' missing target folder plus Client "A1" give a message with two lines and the result False.
    ''' BeQuiet suppresses the box but the result is the same.
    ''' </summary>
    Public Function Check_Mandant(MyValue As String, BeQuiet As Boolean) As Boolean
        Dim Errorstrg As String = ""
        Dim ts As String
        ts = Get_InI("MandantSettings" & MyValue, "Source", "", "")
        If Not My.Computer.FileSystem.DirectoryExists(ts) Then
            Errorstrg = Errorstrg & vbCrLf & "Quell Verzeichnis wurde nicht gefunden"
        End If
        ts = Get_InI("MandantSettings" & MyValue, "Target", "", "")
        If Not My.Computer.FileSystem.DirectoryExists(ts) Then
            Errorstrg = Errorstrg & vbCrLf & "Ziel Verzeichnis wurde nicht gefunden"
        End If
        ts = Get_InI("MandantSettings" & MyValue, "Beraternummer", "", "")
        If Not IsNumeric(ts) Then
            Errorstrg = Errorstrg & vbCrLf & "Beraternummer ist fehlerhaft"
        End If
        ts = Get_InI("MandantSettings" & MyValue, "Client", "", "")
        If Not IsNumeric(ts) Then
            Errorstrg = Errorstrg & vbCrLf & "Client ist fehlerhaft"
        End If
        ts = Get_InI("MandantSettings" & MyValue, "Clientname", "", "")
        If ts = "" Then
            Errorstrg = Errorstrg & vbCrLf & "Clientname ist fehlerhaft"
        End If
        If Errorstrg <> "" Then
            Dim myText = "folgende Fehler müssen korrigiert werden:" & Errorstrg
            If Not BeQuiet Then
                MsgBox(myText, MsgBoxStyle.Critical, PKtName)
            End If

            Return False
        Else

            Return True
        End If
    End Function

    Public Sub CloseAllForms()

        ' ToList takes a snapshot because closing a form removes it from Application.OpenForms.
        ' The main form is recognized by its Name. An error while closing one form does not stop
        ' the others from closing.
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If frm.Name <> "FrmHauptform" Then
                Try
                    frm?.Close()
                Catch ex As Exception

                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the current button to the resting look of the menu. Before any button was activated
    ''' it does nothing.
    ''' </summary>
    Private Sub DisableButton()
        If (currentBtn IsNot Nothing) Then
            currentBtn.BackColor = MyRGBColors.DarkBlue
            currentBtn.ForeColor = System.Drawing.Color.Gainsboro
            currentBtn.IconColor = System.Drawing.Color.Gainsboro
            currentBtn.TextAlign = ContentAlignment.MiddleLeft
            currentBtn.ImageAlign = ContentAlignment.MiddleLeft
            currentBtn.TextImageRelation = TextImageRelation.ImageBeforeText
        End If
    End Sub


    ''' <summary>
    ''' True means the statement ran. An exception from the connection or the statement itself is
    ''' caught inside and gives False. Update_SYRINEX_Datenbank logs the statement based on this
    ''' result.
    ''' </summary>
    Private Function ExecuteQuery(SQLStrg As String) As Boolean
        Dim rVal As Boolean = False
        Try
            Dim MyDBCon As OdbcConnection
            Dim MyDBCom As OdbcCommand
            Dim MyDBReader As OdbcDataReader
            Try
                MyDBCon = New OdbcConnection(RunConnectionStrg)
                MyDBCon.Open()
                Try
                    MyDBCom = New OdbcCommand(SQLStrg, MyDBCon)
                    ' rVal becomes True as soon as ExecuteReader returns. When the connection
                    ' opened, it is closed afterwards whether or not the statement raised.
                    MyDBReader = MyDBCom.ExecuteReader()
                    MyDBCom.Dispose()
                    rVal = True

                Catch ex As Exception
                End Try
                MyDBCon.Close()
                MyDBCon.Dispose()
            Catch ex As Exception

            End Try

        Catch ex As Exception
        End Try
        Return rVal
    End Function


    ''' <summary>
    ''' Shows OpenFileDialog1 and returns the chosen path, or "" when the dialog is cancelled or an
    ''' error occurs. An empty DateiFilter falls back to PDF, office and image types. An empty
    ''' SearchPath falls back to the user's Documents folder.
    ''' </summary>
    Public Function File_Select(myTitle As String, Optional SearchPath As String = "", Optional DateiFilter As String = "") As String
        Application.DoEvents()
        Dim rVal = ""
        Dim myFilter As String = "Dateien (*pdf;*xls;*xlsx;*xlsm;*doc;*docx;*jpg;*jpeg;*png)|*.pdf;*.xls;*.xlsx;*.xlsm;*.doc;*.docx;*.jpg;*.jpeg;*.png"
        If Len(DateiFilter) > 0 Then myFilter = DateiFilter
        Dim mySearchPath As String
        If Len(SearchPath) > 0 Then
            mySearchPath = SearchPath
        Else
            mySearchPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        End If
        Try
            OpenFileDialog1.InitialDirectory = mySearchPath
            OpenFileDialog1.Title = myTitle
            OpenFileDialog1.Filter = myFilter
            ' Clears the previous choice so that it is not preselected in the dialog.
            OpenFileDialog1.FileName = ""
            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                rVal = OpenFileDialog1.FileName
            End If

        Catch ex As Exception
            Dim st = New StackTrace(ex, True)
            ' The last frame of the exception's trace is the method that caught it, this one. It
            ' supplies the file, method and line for the message or the log entry.
            Dim sf = st.GetFrame(st.FrameCount - 1)
            Dim err_line As Integer = sf.GetFileLineNumber()
            Dim err_method As String = sf.GetMethod.Name
            Dim err_File = sf.GetFileName
            ' Inside the IDE the details go to a message box; otherwise they go to the error log.
            If IsExecutedInIDE() Then
                MessageBox.Show("Fehler in " & ExtractFileName(err_File) & vbCrLf & "Methode: " & err_method & vbCrLf & "Zeile " & err_line & vbCrLf & "Meldung:" & ex.Message, PKtName, MessageBoxButtons.OK)
            Else
                WriteErrorLogFile(err_method, ExtractFileName(err_File), err_line, ex.Message)
            End If
        End Try
        Return rVal
    End Function

    ''' <summary>
    ''' True when some item's first two subitems equal Mandant and NewPath. The text comparison is
    ''' exact, so differences in case or slashes count as different. Any exception, for example from
    ''' an item with fewer subitems, gives False.
    ''' </summary>
    Private Function FindSearchPathListview(SearchListView As ListView, NewPath As String, Mandant As String) As Boolean
        Try
            For Each myitem In SearchListView.Items
                If NewPath = myitem.Subitems(1).Text And Mandant = myitem.Subitems(0).Text Then
                    Return True
                End If
            Next
            Return False

        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Case-insensitive match on Form.Name among the open forms. The loop stops at the first match.
    ''' </summary>
    Public Function FormIsLoaded(sName As String) As Boolean
        Dim rval As Boolean = False
        For Each frm As Form In Application.OpenForms
            If frm.Name.ToLower = sName.ToLower Then
                rval = True
                Exit For
            End If
        Next
        Return rval
    End Function

    ''' <summary>
    ''' Blocks closing while any background flag is set. Unless an update is being installed, it
    ''' saves the window position, asks for confirmation and closes the other forms first. Answering
    ''' No cancels the close.
    ''' </summary>
    Private Sub FrmHauptform_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        Dim i As Integer
        If Running Or ThreadingRunning Or MainThreadRunning Then
            MessageBox.Show("Ein Hintergrundtask läuft noch, Program kann nicht beendet werden.", PKtName, MessageBoxButtons.OK)
            e.Cancel = True
            Exit Sub
        End If


        If Not UpdateMyVersion Then
            ' A minimized window's coordinates are not its normal place, so nothing is saved in
            ' that state. Load also centers the window when the stored values are negative.
            If Not (Me.WindowState = FormWindowState.Minimized) Then
                'Position und Größe des Hauptfensters speichern
                Write_INI(Me.Name, "Left", Me.Location.X, "")
                Write_INI(Me.Name, "Top", Me.Location.Y, "")
                Write_INI(Me.Name, "Height", Me.Height, "")
                Write_INI(Me.Name, "Width", Me.Width, "")

            End If

            If MessageBox.Show(Me, "Programm beenden?", PKtName, MessageBoxButtons.YesNo) = DialogResult.Yes Then
                Try

                    ' Walks backwards because each Close removes a form from OpenForms and shifts
                    ' the later indexes. Index 0 is never visited.
                    For i = Application.OpenForms.Count - 1 To 1 Step -1
                        Dim frmCrnt As Form = Application.OpenForms.Item(i)
                        If frmCrnt.Name <> "FrmHauptform" Then

                            frmCrnt.Close()

                        End If
                    Next i

                Catch ex As Exception

                End Try
                ' Closing the main form ends Application.Run; Application.Exit here would raise
                ' this Closing again and ask once more.
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub FrmHauptform_DragOver(sender As Object, e As DragEventArgs) Handles Me.DragOver

    End Sub

    ''' <summary>
    ''' Startup sequence: restore the position, check the license key, and possibly hand over to the
    ''' updater and quit. Then show the trial countdown on the splash screen, test both connections
    ''' to enable the matching buttons, and optionally start the timers. Finally set up the two list
    ''' views, show the form and close the splash screen.
    ''' </summary>
    Private Sub FrmHauptform_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strEx As String
        Dim Xpos As String
        Dim Ypos As String
        Dim SW As IO.StreamWriter
        Dim CorrX As Integer = 0
        Dim CorrY As Integer = 0

        Xpos = Get_InI(Me.Name, "Left", "", "")
        Ypos = Get_InI(Me.Name, "Top", "", "")

        Dim MinuteStrg As String = "00"
        Dim SekundenStrg As String = "00"
        Dim AFSDBConnection As String
        Dim ImportDBConnection As String

        Dim Vorweg As Integer = 0

        ' The form stays hidden during these steps and is shown at the end, after StartMinimized
        ' has been applied.
        Me.Hide()

        IconCurrentForm.IconSize = 24
        IconPictureBoxConnected.IconSize = 24
        IconPictureBox2.IconSize = 24
        ' disabling the form border
        FormBorderStyle = Windows.Forms.FormBorderStyle.None

        ' Missing, non-numeric or negative values center the form. Example: Left "120" and Top
        ' "80" place the window at (120, 80).
        If Not IsNumeric(Xpos) Or Not IsNumeric(Ypos) Then
            'Formposition Zentriert
            StartPosition = Windows.Forms.FormStartPosition.CenterScreen
        Else
            If CInt(Xpos) < 0 Or CInt(Ypos) < 0 Then

                'Position und Größe des Hauptfensters setzen
                StartPosition = Windows.Forms.FormStartPosition.CenterScreen
            Else
                StartPosition = Windows.Forms.FormStartPosition.Manual
                Me.Location = New Point(CInt(Xpos), CInt(Ypos))
            End If
        End If
        ' The SKGL Validate object checks the registry key against MdlMain.secretPhase. An invalid
        ' or missing key sets trial mode and the unregistered icon that IconPictureBox1_Click
        ' reacts to.
        Dim Regstrg As String = ReadRegistryValue("ProductKey")

        Dim keyValidator = New Validate With {
                .secretPhase = MdlMain.secretPhase,
                .Key = Regstrg
        }
        If keyValidator.IsValid Then
            TrialModus = False
            IconPictureBox1.IconChar = FontAwesome.Sharp.IconChar.Registered
        Else
            IconPictureBox1.IconChar = FontAwesome.Sharp.IconChar.Uniregistry
            TrialModus = True
        End If


        Dim VersionParts() As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString().Split("."c)
        Label1.Text = "Version: " & VersionParts(0) & "." & VersionParts(1) & "." & VersionParts(2)

        'Soll nach Update gesucht werden??
        Dim UpdateIniFile As String = SearchForFile("update.ini", "")
        ' The update check runs only outside the IDE, and only when update.ini gives all three
        ' values, UseUpdateSystem is set and an Internet connection exists. When
        ' MyAutoUpdate.Update returns True, UpdateMyVersion makes the Closing handler skip saving
        ' and confirmation, and Load exits before the rest of startup.
        If Not IsExecutedInIDE() Then
            If File_Exist(UpdateIniFile) Then
                FTPUserName = Get_InI("Update", "Username", "", UpdateIniFile)
                FTPPasswort = Get_InI("Update", "Passwort", "", UpdateIniFile)
                FTPURLPath = Get_InI("Update", "URL", "", UpdateIniFile)
                If FTPUserName <> "" And FTPPasswort <> "" And FTPURLPath <> "" Then
                    If UseUpdateSystem Then
                        If TestInternetConnection() Then
                            If (MyAutoUpdate.Update(CommandLine, FTPURLPath)) Then
                                UpdateMyVersion = True
                                'System updaten

                                Application.Exit()
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If
        End If


        If TrialModus Then
            If Vorweg > TrialMax Then
                Vorweg = TrialMax
            End If
            If Not IsExecutedInIDE() Then
                ' The days since the date stored under "First" drive the countdown. A missing or
                ' invalid value counts from today, which gives 0.
                Dim EndDat As String = ReadRegistryValue("First")
                If Not IsDate(EndDat) Then
                    EndDat = Now.Date
                End If
                Dim AnfangsDatum As Date = CDate(EndDat)

                FrmSplashScreen.Label1.Visible = False
                FrmSplashScreen.ProgressBar.Visible = False
                FrmSplashScreen.Label7.Visible = True
                Vorweg = DateDiff(DateInterval.Day, AnfangsDatum, Now.Date)

                ' Counts down on the splash label from the day count to 0, calling Wait(600) for
                ' each step. Example: a start date three days back gives Vorweg 3 and shows 3, 2,
                ' 1, 0 over four waits. A date in the future gives a negative count and no steps.
                For z As Integer = 0 To Vorweg
                    If Vorweg - z >= 0 Then
                        FrmSplashScreen.LabelCount.Text = Vorweg - z
                        FrmSplashScreen.LabelCount.Visible = True
                        FrmSplashScreen.Label7.Visible = True
                    End If

                    Wait(600)

                Next
            End If


        End If

        ' Hides the counter labels when the countdown ended at zero, as on the first day.
        If FrmSplashScreen.LabelCount.Text = "0" Then
            FrmSplashScreen.LabelCount.Visible = False
            FrmSplashScreen.Label7.Visible = False
        End If

        ' Val reads the leading number, so a non-numeric value gives 0. A MyInterVal of 0 or less
        ' makes each countdown fire on its first tick.
        MyInterVal = CInt(Val(Get_InI(Me.Name, "CheckInterval", "15", "")))

        ' The hover color is set only on direct children of PanelMenu whose type is exactly
        ' IconButton.
        For Each myControl As Control In PanelMenu.Controls
            If myControl.GetType Is GetType(IconButton) Then
                CType(myControl, IconButton).FlatAppearance.MouseOverBackColor = MdlColor.MyRGBColors.Q7Gray
            End If
        Next
        ToolTip1.SetToolTip(Me.IconPictureBoxConnected, "SYRINEX Connect")
        ToolTip1.SetToolTip(Me.IconPictureBox2, "Import-Connect")
        BelegArten = Get_InI("Settings", "Belegart", "4", "")
        ' The connection is tested only when a database name is configured. Otherwise the export
        ' controls stay disabled.
        If Get_InI("Database", "Datenbank", "", "") <> "" Then
            RunConnectionStrg = Test_SYRINEXConnection()
        Else
            RunConnectionStrg = ""
        End If
        If RunConnectionStrg <> "" Then
            ButtonTimerDatev.Enabled = True
            Button1.Enabled = True
        Else
            ButtonTimerDatev.Enabled = False
            Button1.Enabled = False
        End If

        If Get_InI("ImportDB", "Server", "", "") <> "" Then
            RunImportConnectionStrg = Test_ImportConnection()
        Else
            RunImportConnectionStrg = ""
        End If
        If RunImportConnectionStrg <> "" Then
            ButtonTimerImport.Enabled = True
            Button2.Enabled = True
        Else
            ButtonTimerImport.Enabled = False
            Button2.Enabled = False
        End If
        ' /timer starts the countdown of each side whose connection works.
        If StartTimerOnStart Then
            If ButtonTimerDatev.Enabled Then StartDatevTimer(True)
            If ButtonTimerImport.Enabled Then StartImportTimer(True)
        End If

        ' These lines run after any timer start above, so the labels read 00:00 until the first
        ' tick redraws them.
        MinuteStrg = "00"
        SekundenStrg = "00"
        LabelDatev.Text = MinuteStrg & ":" & SekundenStrg
        MinuteStrg = "00"
        SekundenStrg = "00"
        LabelImport.Text = MinuteStrg & ":" & SekundenStrg
        ComboBox2.Visible = False

        ' Dateiliste löschen

        ListView1.View = View.Details
        ListView1.FullRowSelect = True
        ListView1.Scrollable = True
        ListView1.Clear()
        Dim columns As ListView.ColumnHeaderCollection = ListView1.Columns
        columns.Clear()
        ' A single column that fills the width minus LVScroll. The Resize handler keeps it that
        ' way.
        columns.Add("Datei").Width = ListView1.Width - LVScroll


        ListView2.View = View.Details
        ListView2.FullRowSelect = True
        ListView2.Scrollable = True
        ListView2.Clear()
        Dim columns2 As ListView.ColumnHeaderCollection = ListView2.Columns
        columns2.Clear()
        columns2.Add("Information").Width = ListView2.Width - LVScroll

        ' StartMinimized is applied before Show, so the form first appears in that state.
        If StartMinimized Then Me.WindowState = FormWindowState.Minimized
        Me.Show()


        ' The splash screen is closed and disposed only at this point. Any error here is ignored.
        Try
            FrmSplashScreen.Close()
            FrmSplashScreen.Dispose()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' The border is removed while the form is minimized and made sizable otherwise. The single
    ''' column of each list view follows the new width.
    ''' </summary>
    Private Sub FrmHauptform_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Listview-Spaltenbreite an Fenstergröße anpassen
        If Me.WindowState = FormWindowState.Minimized Then
            Me.FormBorderStyle = FormBorderStyle.None
        Else
            Me.FormBorderStyle = FormBorderStyle.Sizable
        End If

        If Not (Me.WindowState = FormWindowState.Minimized) Then
            With ListView1
                If .Columns.Count > 0 Then
                    .Columns.Item(0).Width = .Width - MdlMain.LVScroll
                End If
            End With
            With ListView2
                If .Columns.Count > 0 Then
                    .Columns.Item(0).Width = .Width - MdlMain.LVScroll
                End If
            End With
        End If
    End Sub

    Private Sub IconButtonClose_Click(sender As Object, e As EventArgs) Handles IconButtonClose.Click
        Me.Close()
    End Sub

    Private Sub IconButtonMinimize_Click(sender As Object, e As EventArgs) Handles IconButtonMinimize.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub IconPictureBox1_Click(sender As Object, e As EventArgs) Handles IconPictureBox1.Click
        ' A serial number can be requested only in trial mode, which is recognized by both the
        ' flag and the unregistered icon set in Load.
        If IconPictureBox1.IconChar = FontAwesome.Sharp.IconChar.Uniregistry And TrialModus Then
            FrmSerienNummerAnfordern.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Closes the child form and re-tests both connections, so returning home re-enables the
    ''' buttons after the settings were fixed. Unlike Load, it tests without first checking the INI
    ''' for a configured database or server.
    ''' </summary>
    Private Sub ImgHome_Click(sender As Object, e As EventArgs) Handles ImgHome.Click
        If CurrentChildForm IsNot Nothing Then
            CurrentChildForm.Close()
        End If
        RunConnectionStrg = Test_SYRINEXConnection()
        If RunConnectionStrg <> "" Then
            ButtonTimerDatev.Enabled = True
            Button1.Enabled = True
        Else
            ButtonTimerDatev.Enabled = False
            Button1.Enabled = False
        End If
        RunImportConnectionStrg = Test_ImportConnection()
        If RunImportConnectionStrg <> "" Then
            ButtonTimerImport.Enabled = True
            Button2.Enabled = True
        Else
            ButtonTimerImport.Enabled = False
            Button2.Enabled = False
        End If

        Reset()
    End Sub

    ''' <summary>
    ''' Wraps VB's FileCopy so that a failed copy returns False instead of throwing.
    ''' </summary>
    Private Function MyFileCopy(Source As String, Target As String) As Boolean
        Try
            FileCopy(Source, Target)
            Return True
        Catch ex As Exception

        End Try
        Return False
    End Function
    ''' <summary>
    ''' Embeds a form in PanelDesktop: the form stops being top-level, loses its border and fills
    ''' the panel. The previous child is closed first. PanelDesktop.Tag and CurrentChildForm both
    ''' point to the new form, and the header takes its Text.
    ''' </summary>
    Public Sub OpenChildForm(childForm As Form)
        If CurrentChildForm IsNot Nothing Then
            CurrentChildForm.Close()
        End If
        CurrentChildForm = childForm
        childForm.TopLevel = False
        childForm.FormBorderStyle = FormBorderStyle.None
        childForm.Dock = DockStyle.Fill
        Me.PanelDesktop.Controls.Add(childForm)
        Me.PanelDesktop.Tag = childForm
        childForm.BringToFront()
        childForm.Show()
        lblFormTitle.Text = childForm.Text
    End Sub

    Private Sub PanelDesktop_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelDesktop.Paint

    End Sub

    Private Sub PanelLogo_Click(sender As Object, e As EventArgs) Handles PanelLogo.Click
        If CurrentChildForm IsNot Nothing Then
            CurrentChildForm.Close()
        End If
        Reset()
    End Sub

    ''' <summary>
    ''' Releases the mouse capture the panel took on MouseDown, then sends the message to the form's
    ''' own handle rather than to the panel.
    ''' </summary>
    Private Sub PanelTitleBar_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelTitleBar.MouseDown
        ReleaseCapture()
        SendMessage(Me.Handle, &H112, &HF012, 0)
    End Sub

    ''' <summary>
    ''' Returns the header to the home state without closing anything, so callers close the child
    ''' form first.
    ''' </summary>
    Private Sub Reset()
        DisableButton()
        LeftBorderBtn.Visible = False
        IconCurrentForm.IconChar = FontAwesome.Sharp.IconChar.Home
        IconCurrentForm.IconColor = Color.Gainsboro
        lblFormTitle.Text = "Home"
    End Sub
    ''' <summary>
    ''' Exports one order with its file. It reads the Auftrag row, writes a data XML and a document
    ''' XML to the temp folder, and copies the file next to them. It zips all three into TargetPath
    ''' under the file's base name, then handles the source as the client's Ablage setting says.
    ''' Callers test the returned text for exactly "DATEI verarbeitet". A database error is
    ''' swallowed and leaves the last value, which is "" when the error comes before the first row.
    ''' </summary>
    Public Function Run_SYRINEX_Datensatz(Mandant As Integer, AuftragsID As String, FileName As String, Versand_MWST As Integer, TargetPath As String, UpdateAuftrag As Boolean) As String
        Dim TempPath As String
        Dim MyRetVal As String = ""
        Dim ErstellDatum As String
        Dim TempPDFFileName As String
        Dim TargetFileName As String
        Dim TempXMLDateiName As String
        Dim TempDocumentXMLDatei As String
        Dim TempOriginalPDFFileName As String
        Dim SQLFilter As String = ""
        Dim ServerTyp As Integer = 0
        Dim ZipResult As Boolean
        Dim DokumentXmlErstellt As Boolean
        Dim DatenXmlErstellt As Boolean
        Dim PdfKopiert As Boolean


        TempPath = System.IO.Path.GetTempPath

        ' DemoMode prefixes the temporary names with "Demo_". FileDemoAppendText is module state
        ' that each call sets here.
        If DemoMode Then
            FileDemoAppendText = "Demo_"
        Else
            FileDemoAppendText = ""
        End If
        Dim MyBelegArt As Integer
        ' The default Datev-Variante "0" selects the receivable-ledger pair of XML builders; any
        ' other value selects the invoice pair.
        If Get_InI("Settings", "Datev-Variante", "0", "") = "0" Then
            MyBelegArt = 0
        Else
            MyBelegArt = 1
        End If

        If File_Exist(FileName) Then
            Try
                Dim MyDBCon As OdbcConnection
                Dim MyDBCom As OdbcCommand
                Dim MyDBReader As OdbcDataReader
                MyDBCon = New OdbcConnection(RunConnectionStrg)
                MyDBCon.Open()
                Try

                    ServerTyp = Get_ServerTyp()
                    ' ServerTyp 0 quotes names with square brackets, and any other value uses
                    ' backticks. Val turns the ID into a number, so "00123" becomes 123 and
                    ' non-numeric text becomes 0.
                    If ServerTyp = 0 Then
                        SQLFilter = "SELECT * FROM [Auftrag]  where (" &
                            "[Auftrag] IN (" & Val(AuftragsID) & "))"
                    Else
                        SQLFilter = "SELECT * FROM `auftrag` where (" &
                            "`auftrag` IN (" & Val(AuftragsID) & "))"
                    End If
                    MyDBCom = New OdbcCommand(SQLFilter, MyDBCon)
                    MyDBReader = MyDBCom.ExecuteReader()
                    While MyDBReader.Read()
                        Dim NowFileName As String
                        Dim NowFileExtension As String
                        NowFileName = System.IO.Path.GetFileNameWithoutExtension(FileName)
                        ' Example: FileName "C:\In\R-100.pdf" and TargetPath "D:\Out" give
                        ' "D:\Out\R-100.zip". If a zip with that name already exists, the order
                        ' ends with an error text and the file is not overwritten.
                        TargetFileName = AddBackslash(TargetPath, "\") & NowFileName & ".zip"
                        NowFileExtension = System.IO.Path.GetExtension(FileName)

                        If Not System.IO.File.Exists(TargetFileName) Then
                            ' The archive month comes from Vorgangsdatum, else from Buchdatum,
                            ' else from the file's timestamp, and is formatted as yyyy-MM.
                            If IsDate(MyDBReader("Vorgangsdatum")) Then
                                ErstellDatum = MyDBReader("Vorgangsdatum")
                            Else
                                If IsDate(MyDBReader("Buchdatum")) Then
                                    ErstellDatum = MyDBReader("Buchdatum")
                                Else
                                    ErstellDatum = FileDateTime(FileName)
                                End If
                            End If
                            ErstellDatum = FormatiereDatum(ErstellDatum, "yyyy-MM")

                            ' The document XML always has the fixed name document.xml, plus any
                            ' demo prefix. The data XML and the file copy keep the source file's
                            ' base name.
                            TempPDFFileName = AddBackslash(TempPath, "\") & FileDemoAppendText & System.IO.Path.GetFileName(FileName)
                            TempDocumentXMLDatei = AddBackslash(TempPath, "\") & FileDemoAppendText & "document.xml"
                            TempXMLDateiName = AddBackslash(TempPath, "\") & FileDemoAppendText & NowFileName & ".xml"

                            If MyBelegArt = 0 Then
                                DatenXmlErstellt = MdlXMLGenerator.Create_ReceivableLedger_XML(TempXMLDateiName, MyDBReader("Auftrag").ToString, Versand_MWST)
                                DokumentXmlErstellt = MdlXMLGenerator.Create_ReceivableLedger_Document_XML(ErstellDatum, TempDocumentXMLDatei, NowFileName, NowFileExtension, Mandant)
                            Else
                                DatenXmlErstellt = MdlXMLGenerator.Create_Invoice_XML(TempXMLDateiName, MyDBReader("Auftrag").ToString, Versand_MWST)
                                DokumentXmlErstellt = MdlXMLGenerator.Create_Invoice_Dokument_XML(ErstellDatum, TempDocumentXMLDatei, NowFileName, NowFileExtension, Mandant)

                            End If
                            PdfKopiert = MyFileCopy(FileName, TempPDFFileName)

                            ' The zip is attempted only when both XML builders and the copy report
                            ' success. Each file is added only if it exists, at the root of the
                            ' archive.
                            If DatenXmlErstellt And DokumentXmlErstellt And PdfKopiert Then
                                Try

                                    Using DatevZip As New ZipFile()

                                        DatevZip.CompressionLevel = Ionic.Zlib.CompressionLevel.BestCompression
                                        If System.IO.File.Exists(TempPDFFileName) Then DatevZip.AddFile(TempPDFFileName, "")
                                        If System.IO.File.Exists(TempDocumentXMLDatei) Then DatevZip.AddFile(TempDocumentXMLDatei, "")
                                        If System.IO.File.Exists(TempXMLDateiName) Then DatevZip.AddFile(TempXMLDateiName, "")
                                        DatevZip.Save(TargetFileName)
                                    End Using


                                Catch ex As Exception
                                    Dim err_File As String = New StackTrace(True).GetFrame(0).GetFileName
                                    Dim err_Line As Integer = New StackTrace(True).GetFrame(0).GetFileLineNumber
                                    WriteErrorLogFile("Run_SYRINEX_Datensatz", err_File, err_Line, ex.Message)
                                End Try
                                ' Success is judged by whether the zip exists afterwards, so a
                                ' save error logged above leads to the zip error text.
                                If System.IO.File.Exists(TargetFileName) Then


                                    ' Ablage decides what happens to the source after export:
                                    ' delete it, copy it into AblageOrdner when that folder exists
                                    ' and has no file of that name, or move it. Any other value
                                    ' leaves the file where it is.
                                    Dim Ablage As Integer = CInt(Get_InI("MandantSettings" & Mandant, "Ablage", "0", ""))
                                    Dim AblagePfad As String = Get_InI("MandantSettings" & Mandant, "AblageOrdner", "", "")
                                    Select Case Ablage

                                        Case MyWorkedFileStates.DeleteAfterWork
                                            File_Delete(FileName)
                                        Case MyWorkedFileStates.CopyAfterWork
                                            If My.Computer.FileSystem.DirectoryExists(AblagePfad) Then
                                                If Not System.IO.File.Exists(AddBackslash(AblagePfad, "\") & ExtractFileName(FileName)) Then
                                                    PdfKopiert = MyFileCopy(FileName, AddBackslash(AblagePfad, "\") & ExtractFileName(FileName))
                                                End If
                                            End If
                                        ' Move copies only when the archive has no file of that
                                        ' name, and deletes the source once the archive holds it.
                                        Case MyWorkedFileStates.MoveAfterWork
                                            If Not System.IO.File.Exists(AddBackslash(AblagePfad, "\") & ExtractFileName(FileName)) Then
                                                PdfKopiert = MyFileCopy(FileName, AddBackslash(AblagePfad, "\") & ExtractFileName(FileName))
                                            End If
                                            If System.IO.File.Exists(AddBackslash(AblagePfad, "\") & ExtractFileName(FileName)) Then File_Delete(FileName)
                                        Case MyWorkedFileStates.NoFunktion

                                    End Select
                                    ' With UpdateAuftrag set, Fibu_Forderung becomes 1 for this
                                    ' order, using the quoting style chosen by ServerTyp.
                                    If UpdateAuftrag Then
                                        If ServerTyp = 0 Then
                                            Update_SYRINEX_Datenbank("UPDATE [Auftrag] Set [Fibu_Forderung] = 1 WHERE (" &
                                                               "[Auftrag] In (" & MyDBReader("Auftrag") & "));")
                                        Else
                                            Update_SYRINEX_Datenbank("UPDATE `Auftrag` Set `Fibu_Forderung` = 1 WHERE (" &
                                                               "`Auftrag` In (" & MyDBReader("Auftrag") & "));")
                                        End If

                                    End If
                                    ' The temporary files are removed only on this success path.
                                    If System.IO.File.Exists(TempPDFFileName) Then File_Delete(TempPDFFileName)
                                    If System.IO.File.Exists(TempDocumentXMLDatei) Then File_Delete(TempDocumentXMLDatei)
                                    If System.IO.File.Exists(TempXMLDateiName) Then File_Delete(TempXMLDateiName)
                                    MyRetVal = "DATEI verarbeitet"
                                Else

                                    MyRetVal = "Error: ZipFile konnte nicht erstellt werden"
                                End If
                            Else
                                MyRetVal = "ERROR: Temporäre Dateien können nicht erstellt werden"
                            End If

                        Else
                            MyRetVal = "ERROR: ZipFile bereits erstellt"
                        End If

                    End While
                    MyDBReader.Close()
                    MyDBCom.Dispose()
                Catch ex As Exception
                End Try
                MyDBCon.Close()
                MyDBCon.Dispose()
            Catch ex As Exception
            End Try
        Else
            MyRetVal = "ERROR: passende PDF nicht gefunden"
        End If
        Return MyRetVal

    End Function
    ''' <summary>
    ''' Adds every .pdf file below oDir to ListView1 for this client, and matches the extension in
    ''' any case. The files of a folder are handled before its subfolders, which are searched
    ''' depth-first. Entries that FindSearchPathListview reports as present are not added again.
    ''' </summary>
    Private Sub Search_Rekursiv(Mandant As Integer, ByVal oDir As System.IO.DirectoryInfo)

        Dim oNewDir As System.IO.DirectoryInfo
        Dim strg As String = ""
        For Each oFile As System.IO.FileInfo In oDir.GetFiles
            ' Focusing Button1 and calling DoEvents for each file keeps the form responsive, so a
            ' Stop click can set CancelRunning between files.
            Button1.Select()
            If CancelRunning Then Exit For
            With oFile
                strg = .DirectoryName & "\" & .Name
                Dim Extension As String = UCase(Get_FileExtension(strg))
                If Extension = ".PDF" Then
                    If Not FindSearchPathListview(ListView1, strg, Mandant) Then
                        AddListviewEntry(Mandant, .DirectoryName & "\" & .Name)
                    End If
                End If
                Application.DoEvents()
            End With
        Next

        For Each oNewDir In oDir.GetDirectories
            Search_Rekursiv(Mandant, oNewDir)
        Next
    End Sub

    ''' <summary>
    ''' Starting resets the elapsed counters, shows the full interval at once and enables a
    ''' one-second tick. Stopping only disables the tick and shows 00:00. The counters stay as they
    ''' were until the next start.
    ''' </summary>
    Private Sub StartDatevTimer(myOn As Boolean)
        DatevTimerStartet = myOn
        If myOn Then
            ButtonTimerDatev.Text = "Stoppe Timer"
            DatevMinuten = 0
            DatevSekunden = 0
            TimerDatev.Interval = 1000
            TimerDatevLabel(False)
            TimerDatev.Enabled = True
        Else
            ButtonTimerDatev.Text = "Starte Timer"
            LabelDatev.Text = "00:00"
            TimerDatev.Enabled = False
        End If
    End Sub

    Private Sub StartImportTimer(myOn As Boolean)
        ImportTimerStartet = myOn
        If myOn Then
            ButtonTimerImport.Text = "Stoppe Timer"
            ImportMinuten = 0
            ImportSekunden = 0
            TimerImport.Interval = 1000
            TimerImportLabel(False)
            TimerImport.Enabled = True
        Else
            ButtonTimerImport.Text = "Starte Timer"
            LabelImport.Text = "00:00"
            TimerImport.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Runs one export pass unless there is no connection, KeineWeiterenDatensaetze returns True,
    ''' or a pass is already Running. Variante "0" works straight from the Auftrag table. Any other
    ''' value first scans each client's Source folder into ListView1 and then processes that list.
    ''' The item count of ComboBox2 decides how many "MandantSettings" sections are visited.
    ''' </summary>
    Private Sub StartSyncing(BeQuiet As Boolean)
        Dim I As Integer = 0
        Dim SearchPath As String = ""
        Dim Variante As String
        If RunConnectionStrg = "" Then
            Exit Sub
        End If
        If KeineWeiterenDatensaetze() Then
            Exit Sub
        End If
        If Running Then
            Exit Sub
        End If
        Button1.Text = "Stop"

        ListView1.Items.Clear()

        Variante = Get_InI("Settings", "Variante", "0", "")

        ComboBox2.Items.Clear()
        List_Mandanten(ComboBox2)

        ' SpaltenNamen is module state that the SELECT statements of both Verarbeite functions
        ' reuse.
        SpaltenNamen = Get_All_Fields("Auftrag")


        If Variante = "0" Then
            'Es geht nur um das aktuellen Mandanten
            Verarbeite_SYRINEX_Datenbank()
        Else

            ' Pfade eintragen, dann das Verzeichnis nach DATEV-Dateien durchsuchen
            For I = 0 To ComboBox2.Items.Count - 1
                Button1.Select()
                If CancelRunning Then
                    Exit For
                End If


                SearchPath = Get_InI("MandantSettings" & I, "Source", "", "")
                If SearchPath <> "" Then
                    If My.Computer.FileSystem.DirectoryExists(SearchPath) Then

                        Dim oDir As New IO.DirectoryInfo(SearchPath)
                        Call Search_Rekursiv(I, oDir)
                    End If
                End If

            Next
            ' TCount is replaced by the returned total, which Verarbeite_ListView keeps
            ' cumulative. The total is persisted unless the program is in demo mode.
            TCount = Verarbeite_ListView(BeQuiet)
            If Not DemoMode Then
                WriteTCounter(TCount)
            End If
        End If
        Button1.Text = "Start"
    End Sub
    ''' <summary>
    ''' Shows the time left as mm:ss from the elapsed counters. Each value is prefixed with "00" and
    ''' cut to two characters by RightStrg. With MyInterVal 15, 0 minutes 0 seconds shows 15:00.
    ''' After one tick, 15 − 0 − 1 = 14 minutes and 60 − 1 = 59 seconds give 14:59. After 14 minutes
    ''' 30 seconds the label shows 00:30.
    ''' </summary>
    Private Sub TimerDatevLabel(Clean As Boolean)
        Dim MinuteStrg As String = "00"
        Dim SekundenStrg As String = "00"

        If Clean Then
            LabelDatev.Text = MinuteStrg & ":" & SekundenStrg
        Else
            If DatevSekunden = 0 Then
                MinuteStrg = RightStrg("00" & (MyInterVal - DatevMinuten), 2)
                SekundenStrg = "00"
                LabelDatev.Text = MinuteStrg & ":" & SekundenStrg
            Else
                If MyInterVal - DatevMinuten - 1 <= 0 Then
                    MinuteStrg = RightStrg("00" & 0, 2)
                Else
                    MinuteStrg = RightStrg("00" & (MyInterVal - DatevMinuten - 1), 2)

                End If

                SekundenStrg = RightStrg("00" & (60 - DatevSekunden), 2)
                LabelDatev.Text = MinuteStrg & ":" & SekundenStrg
            End If

        End If

    End Sub

    ''' <summary>
    ''' Each tick adds one second and carries into the minutes at 60. When the minutes reach
    ''' MyInterVal, which takes 900 ticks for 15, the timer is disabled before the sync. This way no
    ''' tick handler runs again during the DoEvents calls inside StartSyncing.
    ''' </summary>
    Private Sub TimerDatev_Tick(sender As Object, e As EventArgs) Handles TimerDatev.Tick
        DatevSekunden += 1
        If DatevSekunden >= 60 Then
            DatevMinuten += 1
            DatevSekunden = 0
        End If
        If DatevMinuten >= MyInterVal Then
            TimerDatev.Enabled = False
            TimerDatevLabel(True)
            Me.StartSyncing(True)
            DatevMinuten = 0
            DatevSekunden = 0
            ' The countdown restarts while the timer is switched on (DatevTimerStartet), until
            ' "Stoppe Timer".
            If DatevTimerStartet Then
                StartDatevTimer(True)
            End If
        Else
            Me.TimerDatevLabel(False)
        End If
    End Sub

    ''' <summary>
    ''' The same countdown display as TimerDatevLabel, for the import counters.
    ''' </summary>
    Private Sub TimerImportLabel(Clean As Boolean)
        Dim MinuteStrg As String = "00"
        Dim SekundenStrg As String = "00"

        If Clean Then
            LabelImport.Text = MinuteStrg & ":" & SekundenStrg
        Else
            If ImportSekunden = 0 Then
                MinuteStrg = RightStrg("00" & (MyInterVal - ImportMinuten), 2)
                SekundenStrg = "00"
                LabelImport.Text = MinuteStrg & ":" & SekundenStrg
            Else
                If MyInterVal - ImportMinuten - 1 <= 0 Then
                    MinuteStrg = RightStrg("00" & 0, 2)
                Else
                    MinuteStrg = RightStrg("00" & (MyInterVal - ImportMinuten - 1), 2)

                End If

                SekundenStrg = RightStrg("00" & (60 - ImportSekunden), 2)
                LabelImport.Text = MinuteStrg & ":" & SekundenStrg
            End If

        End If

    End Sub

    ''' <summary>
    ''' Mirrors TimerDatev_Tick, but its action is Import_To_AFSDB on ListView2 with the flag False,
    ''' whereas Button2 passes True.
    ''' </summary>
    Private Sub TimerImport_Tick(sender As Object, e As EventArgs) Handles TimerImport.Tick
        ImportSekunden += 1
        If ImportSekunden >= 60 Then
            ImportMinuten += 1
            ImportSekunden = 0
        End If
        If ImportMinuten >= MyInterVal Then
            TimerImport.Enabled = False
            TimerImportLabel(True)
            Import_To_AFSDB(ListView2, False)
            ImportMinuten = 0
            ImportSekunden = 0
            If ImportTimerStartet Then
                StartImportTimer(True)
            End If
        Else
            Me.TimerImportLabel(False)
        End If
    End Sub

    ''' <summary>
    ''' An empty SQLStrg returns False without opening a connection.
    ''' </summary>
    Private Function Update_SYRINEX_Datenbank(SQLStrg As String) As Boolean
        Dim MyRVal As Boolean = False

        If SQLStrg <> "" Then

            MyRVal = ExecuteQuery(SQLStrg)

            If MyRVal Then
                WriteUpdateLogFile(SQLStrg)
            End If
        End If
        Return MyRVal
    End Function

    ''' <summary>
    ''' Database-driven export. For each client index it builds a SELECT over Auftrag from
    ''' Get_WhereStrg and derives the expected file name of each row with Generate_FileName. It then
    ''' hands each row to Run_SYRINEX_Datensatz with that client's Source and Target folders. The
    ''' results are added to ListView1 as text rows, and each success raises TCount. Running blocks
    ''' re-entry and is cleared at the end.
    ''' </summary>
    Private Sub Verarbeite_SYRINEX_Datenbank()

        Dim MyDBCon As OdbcConnection
        Dim MyDBCom As OdbcCommand
        Dim MyDBReader As OdbcDataReader
        Dim SQLFilter As String = ""
        Dim Dir_OK As Boolean = False


        Dim listindex As Integer = 0
        Dim TempPath As String = System.IO.Path.GetTempPath
        Dim MyRetVal As String = ""
        Dim MydirUnterverzeichnis As String = ""
        Dim MyMandantId As String = ""
        Dim ServerTyp As Integer = 0
        Dim Archiv_Success As Integer = 0
        Dim Archiv_Total As Integer = 0
        If KeineWeiterenDatensaetze() Then
            Exit Sub
        End If

        If Running Then Exit Sub
        Running = True
        ' Makes sure a subfolder named PKtName exists in the temp folder. If it cannot be created,
        ' the whole pass is skipped but Running is still reset.
        If My.Computer.FileSystem.DirectoryExists(AddBackslash(TempPath, "\") & PKtName) Then
            TempPath = AddBackslash(TempPath, "\") & PKtName
            Dir_OK = True
        Else
            Dir_OK = CreateFolder(AddBackslash(TempPath, "\") & PKtName)
            If My.Computer.FileSystem.DirectoryExists(AddBackslash(TempPath, "\") & PKtName) Then
                TempPath = AddBackslash(TempPath, "\") & PKtName
                Dir_OK = True
            End If
        End If
        If Dir_OK Then
            ListView1.Items.Clear()

            For listindex = 0 To ComboBox2.Items.Count - 1
                Button1.Select()
                If CancelRunning Then Exit For
                MydirUnterverzeichnis = ""
                Dim SearchPath = Get_InI("MandantSettings" & listindex, "Source", "", "")
                MyMandantId = Get_InI("MandantSettings" & listindex, "MandantID", "", "")

                ' Called for every client before the MANDANT values are read below with
                ' Get_SYRINEX_InI.
                Write_SYRINEX_Setting_To_INI(MyMandantId, SyncServerTyp)
                If (My.Computer.FileSystem.DirectoryExists(SearchPath)) Then
                    If KeineWeiterenDatensaetze() Then Exit For
                    Dim MyEmailFileName As String = Get_SYRINEX_InI("MANDANT", "EMAILFILENAME", "")
                    ' CInt throws on a non-numeric Versand_MWST. The outer loop has no Catch
                    ' around this line.
                    Dim VersandMwSt As Integer = CInt(Get_SYRINEX_InI("MANDANT", "Versand_MWST", "0"))
                    Dim SourcePath As String = Get_InI("MandantSettings" & listindex, "Source", "", "")
                    Dim TargetPath As String = Get_InI("MandantSettings" & listindex, "Target", "", "")
                    Dim UpdateMode As Boolean = IsUpdateMode(listindex)

                    ' VersandMwSt is an Integer here, so IsNumeric is always True and only
                    ' TargetPath <> "" decides.
                    If (MyEmailFileName <> "" Or IsNumeric(VersandMwSt)) And
                        TargetPath <> "" Then
                        Try

                            ServerTyp = Get_ServerTyp()
                            Dim myWhere As String = Get_WhereStrg(listindex, MyMandantId, "", ServerTyp)

                            ' Demo mode limits the rows, with TOP for ServerTyp 0 and LIMIT 0,n
                            ' otherwise. Both forms put the highest Auftrag first.
                            If ServerTyp = 0 Then
                                If DemoMode Then
                                    SQLFilter = "SELECT Top " & DemoLimit & " " & SpaltenNamen & " FROM [Auftrag] WHERE(" &
                                                myWhere &
                                                ") ORDER BY [Auftrag] DESC"
                                Else
                                    SQLFilter = "SELECT " & SpaltenNamen & " FROM [Auftrag] WHERE(" &
                                                myWhere &
                                                ") ORDER BY [Auftrag] DESC"

                                End If
                            Else
                                If DemoMode Then
                                    SQLFilter = "SELECT " & SpaltenNamen & " FROM `Auftrag` WHERE (" &
                                                myWhere &
                                                ") ORDER BY `Auftrag` DESC" & " LIMIT 0," & DemoLimit

                                Else
                                    SQLFilter = "SELECT " & SpaltenNamen & " FROM `Auftrag` WHERE (" &
                                            myWhere &
                                            ") ORDER BY `Auftrag` DESC"

                                End If
                            End If

                            MyDBCon = New OdbcConnection(RunConnectionStrg)
                            MyDBCon.Open()
                            Try

                                MyDBCom = New OdbcCommand(SQLFilter, MyDBCon)
                                MyDBReader = MyDBCom.ExecuteReader()
                                While MyDBReader.Read()
                                    Dim MyOutFileName As String = Generate_FileName(MyEmailFileName, MyDBReader)
                                    Dim SourceFileName = AddBackslash(SourcePath, "\") & MyOutFileName
                                    Button1.Select()
                                    MyRetVal = ""
                                    If CancelRunning Then
                                        Exit While
                                    End If

                                    ' The client index, not MandantID, goes to
                                    ' Run_SYRINEX_Datensatz, which uses it to find the
                                    ' "MandantSettings" section.
                                    MyRetVal = Run_SYRINEX_Datensatz(listindex, MyDBReader("Auftrag").ToString, SourceFileName, VersandMwSt, TargetPath, UpdateMode)
                                    AddListviewEntry(listindex, "Auftrag Nr: " & MyDBReader("Auftrag").ToString & " " & MyRetVal)
                                    If MyRetVal = "DATEI verarbeitet" Then
                                        TCount += 1
                                        Archiv_Success += 1
                                    End If
                                    If KeineWeiterenDatensaetze() Then Exit While
                                End While
                                MyDBReader.Close()
                                MyDBCom.Dispose()
                            Catch ex As Exception
                            End Try
                            MyDBCon.Close()
                            MyDBCon.Dispose()

                        Catch ex As Exception
                        End Try
                    End If
                End If
            Next
        End If

        If Not DemoMode Then
            WriteTCounter(TCount)
        End If
        Running = False
    End Sub


    ''' <summary>
    ''' Exports the newest order that matches one file. Get_WhereStrg receives the file's base name,
    ''' TOP 1 or LIMIT 0,1 keeps the highest Auftrag, and Run_SYRINEX_Datensatz does the export.
    ''' Returns "" when the client index or MandantID is not numeric, the target is empty or
    ''' missing, or the file is missing. It also returns "" when both the email file name and a
    ''' numeric Versand_MWST are missing.
    ''' </summary>
    Private Function Verarbeite_SYRINEX_EinzelDatei(Mandant As String, FileName As String) As String

        Dim MyDBCon As OdbcConnection
        Dim MyDBCom As OdbcCommand
        Dim MyDBReader As OdbcDataReader

        Dim FileBaseName As String = ""
        Dim SQLFilter As String = ""
        Dim tempDir As String = System.IO.Path.GetTempPath
        Dim MyRetVal As String = ""
        Dim myWhere As String = ""
        Dim ServerTyp As Integer = 0
        ' Verarbeite_ListView holds Running for its whole list, so it is restored, not cleared.
        Dim WarRunning As Boolean = Running

        Running = True
        If IsNumeric(Mandant) Then

            Dim TempTarget = Get_InI("MandantSettings" & Mandant, "Target", "", "")
            Dim MyMandantId = Get_InI("MandantSettings" & Mandant, "MandantID", "", "")
            Dim MyEmailFileName As String = Get_SYRINEX_InI("MANDANT", "EMAILFILENAME", "")
            Dim VersandMwSt = Get_SYRINEX_InI("MANDANT", "Versand_MWST", "0")
            Dim UpdateMode As Boolean = IsUpdateMode(Mandant)
            ' Auftrags-ID finden
            If ((MyEmailFileName <> "" Or IsNumeric(VersandMwSt)) And TempTarget <> "") Then
                If File.Exists(FileName) And IsNumeric(MyMandantId) And TempTarget <> "" Then
                    If My.Computer.FileSystem.DirectoryExists(TempTarget) Then

                        FileBaseName = System.IO.Path.GetFileNameWithoutExtension(FileName)

                        Dim FileExtension = System.IO.Path.GetExtension(FileName)
                        ServerTyp = Get_ServerTyp()
                        myWhere = Get_WhereStrg(Mandant, MyMandantId, FileBaseName, ServerTyp)
                        If ServerTyp = 0 Then
                            SQLFilter = "SELECT TOP 1 " & SpaltenNamen & " FROM [Auftrag] where (" & myWhere & ") ORDER BY [Auftrag] DESC"

                        Else

                            SQLFilter = "SELECT " & SpaltenNamen & " FROM `Auftrag` where (" & myWhere & ") ORDER BY `Auftrag` DESC Limit 0,1"
                        End If
                        MyDBCon = New OdbcConnection(RunConnectionStrg)
                        MyDBCon.Open()

                        Try

                            Try
                                MyDBCom = New OdbcCommand(SQLFilter, MyDBCon)
                                MyDBReader = MyDBCom.ExecuteReader()
                                ' HasRows separates "no match" from a database error. No row gives
                                ' the error text, while an exception leaves "".
                                If MyDBReader.HasRows Then

                                    While MyDBReader.Read()

                                        Button1.Select()
                                        If CancelRunning Then
                                            Exit While
                                        End If
                                        MyRetVal = Run_SYRINEX_Datensatz(Mandant, MyDBReader("Auftrag").ToString, FileName, VersandMwSt, TempTarget, UpdateMode)
                                        If KeineWeiterenDatensaetze() Then Exit While
                                    End While
                                Else
                                    MyRetVal = "ERROR: Kein passender Datensatz zur Datei gefunden"
                                End If
                                MyDBReader.Close()
                                MyDBCom.Dispose()
                            Catch ex As Exception
                            End Try
                            Application.DoEvents()
                        Catch ex As Exception
                        End Try
                        MyDBCon.Close()
                        MyDBCon.Dispose()
                    End If
                End If
            End If
        End If


        Running = WarRunning
        Return MyRetVal
    End Function


    ''' <summary>
    ''' Works through the ListView1 items from a folder scan. Each item whose file exists and whose
    ''' Tag is a numeric client index is checked with Check_Mandant and then exported with
    ''' Verarbeite_SYRINEX_EinzelDatei. Successful items are removed from the list. Other non-empty
    ''' results are appended to the item text after " -- ". The return value is the cumulative
    ''' TCount, not this call's Successcount.
    ''' </summary>
    Private Function Verarbeite_ListView(BeQuiet As Boolean) As Long
        Dim MyMandant As String
        Dim FileName As String
        Dim strErrorFile As String
        Dim MyMsg As String = ""
        Dim IsSelected As Boolean
        Dim Filterstrg As String
        Dim Dir_Ok As Boolean
        Dim Successcount As Integer = 0
        Dim TempPath As String = System.IO.Path.GetTempPath
        Dim gwMandantId As String = ""
        Dim myMandantId As String
        Dim PDFDateiname As String
        Dim MeinMalText As String
        Dim WaitMinuten As Integer = 0
        Dim WaitSekunden As Integer = 0
        Dim MinuteStrg As String
        Dim SekundenStrg As String
        If KeineWeiterenDatensaetze() Then
            Return TCount
        End If

        If Running Then
            Return TCount
        End If

        Running = True
        If My.Computer.FileSystem.DirectoryExists(AddBackslash(TempPath, "\") & PKtName) Then
            TempPath = AddBackslash(TempPath, "\") & PKtName
            Dir_Ok = True
        Else
            Dir_Ok = CreateFolder(AddBackslash(TempPath, "\") & PKtName)
            If My.Computer.FileSystem.DirectoryExists(AddBackslash(TempPath, "\") & PKtName) Then
                TempPath = AddBackslash(TempPath, "\") & PKtName
                Dir_Ok = True
            End If
        End If

        Dim Mini_level = False
        If Dir_Ok Then
            Try

                Dim MyDBCon As OdbcConnection
                Dim MyDBCom As OdbcCommand
                Dim MyDBReader As OdbcDataReader
                MyDBCon = New OdbcConnection(RunConnectionStrg)
                ' Because this connection is opened first, an unreachable database skips the whole
                ' list through the outer Catch.
                MyDBCon.Open()

                Try

                    If Me.ListView1.Items.Count > 0 Then

                        For Each Item As ListViewItem In Me.ListView1.Items
                            ' Variablen füllen
                            FileName = Item.Text
                            MyMandant = Item.Tag
                            Application.DoEvents()
                            If File_Exist(FileName) And IsNumeric(MyMandant) Then

                                If KeineWeiterenDatensaetze() Then

                                    Continue For
                                End If
                                If FileName = "" Then
                                    Continue For
                                End If
                                If Check_Mandant(MyMandant, BeQuiet) Then
                                    myMandantId = Get_InI("MandantSettings" & MyMandant, "MandantID", "", "")

                                    ' Write_SYRINEX_Setting_To_INI runs only when the MandantID
                                    ' differs from the previous item's, so consecutive items of
                                    ' one client share one write.
                                    If myMandantId <> gwMandantId Then
                                        Write_SYRINEX_Setting_To_INI(myMandantId, SyncServerTyp)
                                        gwMandantId = myMandantId
                                    End If

                                    strErrorFile = Verarbeite_SYRINEX_EinzelDatei(MyMandant, FileName)


                                    If strErrorFile = "DATEI verarbeitet" Then
                                        ListView1.Items.Remove(Item)
                                        Successcount += 1
                                        TCount += 1
                                    Else
                                        If strErrorFile <> "" Then
                                            Item.Text &= " -- " & strErrorFile
                                        End If
                                    End If


                                End If
                                Application.DoEvents()
                            End If
                        Next Item
                    End If

                Catch ex As Exception

                End Try
                ' Disposing
                MyDBCon.Close()
                MyDBCon.Dispose()

            Catch ex As Exception
            End Try
        End If
        ' Cleared here because Verarbeite_SYRINEX_EinzelDatei restores the True value it found on
        ' entry.
        Running = False
        Return TCount
    End Function
    ''' <summary>
    ''' Appends one statement per line to UpdateLogFileName, which StreamWriter creates when it is
    ''' missing. Write errors are ignored.
    ''' </summary>
    Public Sub WriteUpdateLogFile(SqlStrg As String)
        Try
            Dim objWriter As New System.IO.StreamWriter(UpdateLogFileName, True)
            objWriter.WriteLine(SqlStrg)
            objWriter.Close()
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Manual import run, which passes True to Import_To_AFSDB where the timer passes False. The
    ''' button text only shows that the run is in progress.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Using New CHourGlass(Me)
            Button2.Text = "Stop"
            Application.DoEvents()
            Import_To_AFSDB(ListView2, True)
            Button2.Text = "Start"
            Application.DoEvents()
        End Using
    End Sub

    ''' <summary>
    ''' Opens FrmSharepoint under the Settings button, guarded by RunConnectionStrg like the other
    ''' pages.
    ''' </summary>
    Private Sub BtnSettings_Click(sender As Object, e As EventArgs) Handles BtnSettings.Click

        If Not RunConnectionStrg = "" Then
            ActivateButton(sender, MyRGBColors.Yellow)
            Application.DoEvents()
            OpenChildForm(FrmSharepoint)
        Else
            MessageBox.Show("Stellen Sie zunächst die Verbindung zur SYRINEX Datenbank her.", PKtName)
        End If

    End Sub
End Class
