Imports System.Runtime.InteropServices

''' <summary>
''' Program-wide state and helpers that the forms and modules name as MdlMain.
''' </summary>
Public Module MdlMain

    Public PKtName As String
    Public RunConnectionStrg As String = ""
    Public RunImportConnectionStrg As String = ""
    Public secretPhase As String, HDDSerial As String
    Public LVScroll As Integer
    Public Running As Boolean
    Public TCount As Long
    Public DemoMode As Boolean
    Public DemoLimit As Integer = 10
    Public FileDemoAppendText As String = ""
    Public SpaltenNamen As String = "*"
    Public BelegArten As String = "4"
    ' Below zero until Test_SYRINEXConnection has succeeded; SYRINEX_Get_Mandaten then falls back
    ' to Get_ServerTyp.
    Public SyncServerTyp As Integer = -1
    Public SyncServer As String, SyncDatabase As String, SyncDatabaseUser As String, SyncDatabasePasswort As String, SyncDatabasePort As String
    Public SyncServerDirect As Boolean
    Public TrialModus As Boolean
    ' The number of records a trial installation may process in all.
    Public TrialMax As Integer = 50
    Public FTPUserName As String = "", FTPPasswort As String = "", FTPURLPath As String = ""
    Public UpdateMyVersion As Boolean
    Public UseUpdateSystem As Boolean = True
    Public CommandLine As String = ""
    Public IniFileName As String, LogFileName As String, IniFileSYRINEX As String, UpdateLogFileName As String
    Public AdminMode As Boolean, StartTimerOnStart As Boolean, StartMinimized As Boolean

    ''' <summary>
    ''' What happens to a source PDF once its ZIP exists, in the order of FrmAFStoDatev's ComboBox5.
    ''' </summary>
    Public Enum MyWorkedFileStates
        NoFunktion = 0
        DeleteAfterWork = 1
        CopyAfterWork = 2
        MoveAfterWork = 3
    End Enum

    <DllImport("kernel32.dll", CharSet:=CharSet.Auto)>
    Private Function GetVolumeInformation(lpRootPathName As String, lpVolumeNameBuffer As System.Text.StringBuilder, nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As UInteger, ByRef lpMaximumComponentLength As UInteger, ByRef lpFileSystemFlags As UInteger, lpFileSystemNameBuffer As System.Text.StringBuilder, nFileSystemNameSize As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Database/ServerTyp: 0 is SQL Server, any other value MySQL.
    ''' </summary>
    Public Function Get_ServerTyp() As Integer
        Return CInt(Val(Get_InI("Database", "ServerTyp", "0", "")))
    End Function

    ''' <summary>
    ''' VB's Left, callable where a form's Left property hides it.
    ''' </summary>
    Public Function Left(Text As String, Length As Integer) As String
        Return Strings.Left(Text, Length)
    End Function

    Public Function PriceFormat(Value As Object, Places As Integer) As String
        Return FormatNumber(Value, Places, TriState.True, TriState.False, TriState.False)
    End Function

    ''' <summary>
    ''' True once a trial installation has processed TrialMax records.
    ''' </summary>
    Public Function KeineWeiterenDatensaetze() As Boolean
        Return TrialModus And TCount >= TrialMax
    End Function

    ''' <summary>
    ''' Stores the counter in both places Main reads it from.
    ''' </summary>
    Public Sub WriteTCounter(Count As Long)
        CreateRegistryString("ImportCode", Encrypt(CStr(Count)))
        Write_INI("Settings", "ImportValue", Encrypt(CStr(Count)), "")
    End Sub

    ''' <summary>
    ''' A Mandant in update mode ("Fibu Forderung setzen") gets Fibu_Forderung = 1 after its ZIP.
    ''' </summary>
    Public Function IsUpdateMode(Mandant As String) As Boolean
        Return Get_InI("MandantSettings" & Mandant, "CheckBox5", "0", "") = "1"
    End Function

    ''' <summary>
    ''' Datei "" reads system.ini (IniFileName).
    ''' </summary>
    Public Function Get_InI(Abschnitt As String, Eintrag As String, Standard As String, Datei As String) As String
        Dim Ini As New INIDatei With {.Pfad = If(Datei = "", IniFileName, Datei)}
        Return Ini.WertLesen(Abschnitt, Eintrag, Standard, 1024)
    End Function

    Public Sub Write_INI(Abschnitt As String, Eintrag As String, Wert As String, Datei As String)
        Dim Ini As New INIDatei With {.Pfad = If(Datei = "", IniFileName, Datei)}
        Ini.WertSchreiben(Abschnitt, Eintrag, Wert)
    End Sub

    ''' <summary>
    ''' Reads the SYRINEX settings of the current Mandant (myafs.atd, written from Mandant.Zusatz2).
    ''' </summary>
    Public Function Get_SYRINEX_InI(Abschnitt As String, Eintrag As String, Standard As String) As String
        Return Get_InI(Abschnitt, Eintrag, Standard, IniFileSYRINEX)
    End Function

    ''' <summary>
    ''' The volume serial as hex, "" where Windows' GetVolumeInformation can't be reached.
    ''' </summary>
    Public Function GetDriveSerialNumber(Drive As String) As String
        Try
            Dim Serial As UInteger
            If GetVolumeInformation(AddBackslash(Drive, "\"), Nothing, 0, Serial, 0, 0, Nothing, 0) Then
                Return Hex(Serial)
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function

    Public Function Get_ComputerName() As String
        Return Environment.MachineName
    End Function

    Public Function IsExecutedInIDE() As Boolean
        Return Debugger.IsAttached
    End Function

    Public Function TestInternetConnection() As Boolean
        Return My.Computer.Network.IsAvailable
    End Function

    ''' <summary>
    ''' Appends one dated line to LogFileName; a failing write is ignored.
    ''' </summary>
    Public Sub WriteErrorLogFile(Methode As String, Datei As String, Zeile As Integer, Meldung As String)
        Try
            IO.File.AppendAllText(LogFileName, Now.ToString & vbTab & Datei & vbTab & Methode & vbTab & Zeile & vbTab & Meldung & vbCrLf)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Waits while the window keeps painting.
    ''' </summary>
    Public Sub Wait(Milliseconds As Integer)
        Dim Ende As Date = Now.AddMilliseconds(Milliseconds)
        Do While Now < Ende
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' Selects the item whose text equals Text; a missing one is added first when AddIfMissing is
    ''' set.
    ''' </summary>
    Public Sub FindSearchComboBoxAndSelect(Combo As ComboBox, Text As String, AddIfMissing As Boolean)
        Dim Index As Integer = Combo.FindStringExact(Text)
        If Index < 0 And AddIfMissing Then Index = Combo.Items.Add(Text)
        If Index >= 0 Then Combo.SelectedIndex = Index
    End Sub

End Module
