Imports System.Collections.Concurrent
Imports System.Data.Odbc
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the tests on one UI thread, as the program runs on one, with Main's settings in a fresh
''' folder; every message box the program shows is answered with Antwort and its text kept.
''' </summary>
Friend Module Ui
    ''' <summary>
    ''' The GUID in "N" format makes a new folder name for each test process, so no settings or log
    ''' files from an earlier run are found there; Schleife creates the folder.
    ''' </summary>
    Public ReadOnly Einstellungen As String = Path.Combine(Path.GetTempPath(), "jalrovo-tests-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Only the UI thread touches this list: the test body clears and reads it, and Beantworten
    ''' fills it from the timer on that same thread.
    ''' </summary>
    Public Meldungen As New List(Of String)
    Public Antwort As DialogResult = DialogResult.Yes

    ''' <summary>
    ''' This is the default connection for Sql and Wert: a MySQL database on the local machine at
    ''' port 3306.
    ''' </summary>
    Public Const SyrinexOdbc As String = "Driver={MySQL ODBC 3.51 Driver};Server=127.0.0.1;Database=syrinex;UID=syrinex;Password=syrinex;PORT=3306;Option=3"
    ''' <summary>
    ''' Schleife takes the queued actions one at a time, in the order added, so every test body runs
    ''' on the same thread.
    ''' </summary>
    Private ReadOnly Arbeit As New BlockingCollection(Of Action)
    Private Faden As Thread

    ''' <summary>
    ''' The thread is started on the first call only; later calls reuse it. Run blocks until the
    ''' body finishes on that thread.
    ''' </summary>
    Public Sub Run(Body As Action)
        If Faden Is Nothing Then
            ' As a background thread it does not keep the test process alive. The apartment state
            ' must be set before Start, because it cannot change once the thread runs.
            Faden = New Thread(AddressOf Schleife) With {.IsBackground = True}
            Faden.SetApartmentState(ApartmentState.STA)
            Faden.Start()
        End If
        Dim Fehler As Exception = Nothing
        Using Fertig As New ManualResetEventSlim()
            ' Messages are cleared and the answer is set back to Yes before each body, so one
            ' test's settings do not carry over to the next.
            Arbeit.Add(Sub()
                           Try
                               Meldungen.Clear()
                               Antwort = DialogResult.Yes
                               Body()
                           Catch ex As Exception
                               Fehler = ex
                           End Try
                           ' Set runs after the catch, so the waiting test thread is released even
                           ' when the body throws.
                           Fertig.Set()
                       End Sub)
            Fertig.Wait()
        End Using
        ' The UI thread's exception becomes the inner exception with the same message, so an
        ' assertion failure still fails the calling test.
        If Fehler IsNot Nothing Then Throw New Exception(Fehler.Message, Fehler)
    End Sub

    Private Sub Schleife()
        ' Main's settings, in a fresh folder.
        PKtName = "SYRINEX-Auftrags-Importer"
        Directory.CreateDirectory(Einstellungen)
        IniFileName = Path.Combine(Einstellungen, "system.ini")
        IniFileSYRINEX = Path.Combine(Einstellungen, "myafs.atd")
        LogFileName = Path.Combine(Einstellungen, "error.txt")
        UpdateLogFileName = Path.Combine(Einstellungen, "update.txt")
        ' A Forms timer ticks only while this thread pumps messages, which it does inside a
        ' dialog's modal loop, not while blocked on the queue.
        Dim Uhr As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler Uhr.Tick, AddressOf Beantworten
        Uhr.Start()
        For Each Schritt As Action In Arbeit.GetConsumingEnumerable()
            Schritt()
        Next
    End Sub

    ''' <summary>Answers the open message box, keeping its text.</summary>
    Private Sub Beantworten(sender As Object, e As EventArgs)
        ' The list is copied first because setting DialogResult closes a form, which would change
        ' OpenForms during the loop.
        For Each Fenster As Form In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf Fenster Is FrmSelectDatabase Then
                ' Picks the import database, as a user would.
                Dim Liste = CType(Fenster, FrmSelectDatabase).ListBox1
                ' If "syrinex_import" is not in the list, FindStringExact returns -1 and no entry
                ' is selected.
                Liste.SelectedIndex = Liste.FindStringExact("syrinex_import")
                Fenster.DialogResult = DialogResult.OK
            ElseIf TypeOf Fenster Is FrmSelectDB Then
                Fenster.DialogResult = DialogResult.Cancel
            ElseIf Fenster.GetType().Name = "MessageBoxForm" Then
                ' The text comes from the non-public instance field msgbox_text. If that field is
                ' absent, Feld is Nothing and GetValue throws.
                Dim Feld = Fenster.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Meldungen.Add(CStr(Feld.GetValue(Fenster)))
                Fenster.DialogResult = Antwort
            End If
        Next
    End Sub

    ''' <summary>Runs SQL against the SYRINEX stand-in database.</summary>
    Public Sub Sql(Text As String, Optional Verbindung As String = SyrinexOdbc)
        Using Con As New OdbcConnection(Verbindung)
            Con.Open()
            Using Cmd As New OdbcCommand(Text, Con)
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' ExecuteScalar gives the first column of the first row, Nothing when there is no row.
    ''' </summary>
    Public Function Wert(Text As String, Optional Verbindung As String = SyrinexOdbc) As Object
        Using Con As New OdbcConnection(Verbindung)
            Con.Open()
            Using Cmd As New OdbcCommand(Text, Con)
                Return Cmd.ExecuteScalar()
            End Using
        End Using
    End Function
End Module
