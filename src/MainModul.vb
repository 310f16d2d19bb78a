' Starts the application. It parses command-line switches into global flags, shows a splash screen
' and records version and start times in the per-user registry. It then resolves the folder for
' the INI, log and data files, seeds default INI settings on first run, and restores the
' processed-records counter and the dark-mode flag. Control then passes to the main form's message
' loop. PKtName is assigned before any registry call because the registry helpers build their key
' path from it.
Imports System.Threading

Public Module MainModul

    Public ClientMaxHeight, ClientMaxWidth As Double

    Public NewIniSystem As Boolean
    Public RegistierungsName As String

    Private Sub GeneralErrorHandler(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
        ' Shows the exception message and stack trace in a critical message box; the UI thread
        ' then keeps running instead of ending the process.
        MsgBox("Unerwarteter Anwendungsfehler: " & vbNewLine & e.Exception.Message.ToString & vbNewLine & vbNewLine & "Source: " & e.Exception.StackTrace.ToString & vbNewLine & vbNewLine & "Bitte kontaktieren Sie den Hersteller", MsgBoxStyle.Critical, "Fehler...")
    End Sub

    Sub Main(commandLineArgs() As String)

        Dim tFirst As Date = Date.Now

        PKtName = "SYRINEX-Auftrags-Importer"

        HDDSerial = GetDriveSerialNumber("c:")
        secretPhase = "AAI-" & HDDSerial

        If commandLineArgs.Count > 0 Then

            Dim iC As Integer

            For iC = 0 To (commandLineArgs.Count - 1)
                ' Arguments are lowercased and matched with InStr as substrings, so "/TIMER" and
                ' "x/timer" both set the flag; in the ElseIf chain only the first matching switch
                ' applies to each argument.
                Dim CommandLine As String = commandLineArgs(iC).ToLower()

                If InStr(CommandLine, "/timer") > 0 Then
                    StartTimerOnStart = True
                ElseIf InStr(CommandLine, "/adminmode") > 0 Then
                    AdminMode = True

                ElseIf InStr(CommandLine, "/mastermind") > 0 Then



                ElseIf InStr(CommandLine, "/timer") > 0 Then
                    StartTimerOnStart = True
                ElseIf InStr(CommandLine, "/min") > 0 Then
                    ' Es soll am Start minimiert werden
                    StartMinimized = True
                ElseIf InStr(CommandLine, "/testmode") > 0 Then
                    DemoMode = True
                ElseIf InStr(CommandLine, "/limit=") > 0 Then
                    ' For "/limit=50", Split yields "/limit" and "50", so DemoLimit becomes 50;
                    ' "/limit=5=6" gives three parts and is ignored. A non-numeric part makes CInt
                    ' throw before the error handler below is attached.
                    Dim Werte() As String
                    Werte = Split(LCase(CommandLine), "=")
                    If UBound(Werte) = 1 Then
                        DemoLimit = CInt(Werte(1))
                    End If
                End If
            Next
        End If

        AddHandler Application.ThreadException, AddressOf GeneralErrorHandler

        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)


        UserDocumentPath = AddBackslash(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "\")

        Dim aktVer As String = Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString

        FrmSplashScreen.Label1.Text = ""

        FrmSplashScreen.ProgressBar.Minimum = 0
        FrmSplashScreen.ProgressBar.Maximum = 100
        FrmSplashScreen.ProgressBar.Value = 0


        ' DoEvents lets the splash form paint before the blocking registry and INI work that
        ' follows.
        FrmSplashScreen.Show()
        Application.DoEvents()
        Application.DoEvents()

        Dim cSetting As String
        cSetting = CStr(ReadRegistryValue("Version"))

        ' Afterwards the stored Version equals the running assembly version.
        If cSetting = "" Then
            CreateRegistryString("Version", aktVer)
        ElseIf cSetting <> aktVer Then
            CreateRegistryString("Version", aktVer)
        End If

        ' First and SearchValue are written only when missing, so they keep the time of the first
        ' start; Last is overwritten on every start.
        cSetting = CStr(ReadRegistryValue("First"))
        If cSetting = "" Then
            CreateRegistryString("First", tFirst.ToString())
        End If

        cSetting = CStr(ReadRegistryValue("SearchValue"))
        If cSetting = "" Then
            CreateRegistryString("SearchValue", Encrypt(tFirst.ToString))
        End If
        Dim sfI As String

        CreateRegistryString("Last", Now.ToString)

        sfI = CreateApplicationIniPath()

        ' An empty result falls back to the executable's folder, which then holds all four files
        ' below.
        If sfI = "" Then
            sfI = Application.StartupPath
        End If

        IniFileName = AddBackslash(sfI, "\") & "system.ini"
        LogFileName = AddBackslash(sfI, "\") & "error.txt"
        UpdateLogFileName = AddBackslash(sfI, "\") & "update.txt"
        IniFileSYRINEX = AddBackslash(sfI, "\") & "myafs.atd"


        ' A missing FirstRun key seeds one default database entry pointing at the startup folder;
        ' existing settings are not overwritten here.
        If Get_InI("Settings", "FirstRun", "", "") = "" Then
            Write_INI("Settings", "FirstRun", FormatiereDatum(Now.ToString, "dd.MM.yyyy"), "")
            Write_INI("DBSettings", "Standartdatenbank", "0", "")

            Write_INI("Database1", "Titel", "Standart", "")
            Write_INI("Database1", "DatabasePath", Application.StartupPath, "")
            Write_INI("Database1", "Type", "Access2000", "")

            Write_INI("Settings1", "Programmpfad", Application.StartupPath, "")

        End If

        Dim erg As String

        cSetting = CStr(ReadRegistryValue("ImportCode"))
        If cSetting = "" Then
            cSetting = Encrypt("0")
            erg = CreateRegistryString("ImportCode", cSetting)
        End If
        ' Val of decrypted text that does not begin with a number gives 0.
        TCount = Val(Decrypt(cSetting))

        ' For a registry copy of 120 and an INI copy of 80, TCount becomes 120; neither copy is
        ' rewritten with the maximum here.
        cSetting = Get_InI("Settings", "ImportValue", "", "")
        If cSetting = "" Then
            cSetting = Encrypt("0")
            Write_INI("Settings", "ImportValue", cSetting, "")
        Else
            cSetting = Get_InI("Settings", "ImportValue", "", "")
        End If
        ' The processed-records counter continues from the larger of its two stored copies.
        TCount = Math.Max(TCount, CLng(Val(Decrypt(cSetting))))

        ' A missing key returns the default "1", so dark mode is on unless the INI holds a
        ' different number.
        If Get_InI("Settings", "Darkmode", "1", "") = 1 Then
            DarkModus = True
        Else
            DarkModus = False
        End If

        FrmSplashScreen.Label1.Text = "Programm wird auf Update geprüft"

        FrmSplashScreen.ProgressBar.Value = 10

        Dim eStr, eUser, ePwd As String

        eStr = "<FTP_PASSWORD>"
        ePwd = Encrypt(eStr)
        eStr = "example_ftp1"
        eUser = Encrypt(eStr)


        Application.DoEvents()
        Application.DoEvents()
        Application.DoEvents()

        LVScroll = 25

        FrmSplashScreen.ProgressBar.Value = 100

        Application.DoEvents()

        ' Runs the message loop on FrmHauptform; Main returns only once that form closes.
        Application.Run(FrmHauptform)


    End Sub

End Module
