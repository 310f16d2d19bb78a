Imports System.Xml.Linq
Imports Ionic.Zip

''' <summary>
''' Tests of the DATEV run. Each test runs its body through Ui.Run, starts by clearing the data with
''' Syrinex.Leeren, creates orders and a client folder, and then checks the lines returned by
''' Syrinex.DatevLauf together with the files left in the Quelle, Ziel and Ablage folders.
''' </summary>
Public Class DatevTests

    ''' <summary>
    ''' Returns the entry names of the ZIP at Datei in sorted order. Sorting lets the tests compare
    ''' against a fixed array no matter what order the entries were written in.
    ''' </summary>
    Private Shared Function ZipEintraege(Datei As String) As List(Of String)
        Using Zip As ZipFile = ZipFile.Read(Datei)
            Return Zip.Entries.Select(Function(e) e.FileName).OrderBy(Function(n) n).ToList()
        End Using
    End Function

    ''' <summary>
    ''' Runs the same scenario once for each ServerTyp value, which is passed to Syrinex.Leeren.
    ''' </summary>
    <Theory>
    <InlineData(1)>
    <InlineData(0)>
    Public Sub Variante0_PacksPdfAndXmlIntoZip_AndRefusesASecondRun(ServerTyp As Integer)
        Ui.Run(Sub()
                   Syrinex.Leeren(ServerTyp)
                   Dim Nummer = Syrinex.Auftrag("R1000")
                   Dim Ordner = Syrinex.Mandant()
                   Syrinex.Pdf(Ordner, "Rechnung_R1000.pdf")

                   ' The first run reports exactly one line for the order. The ZIP then holds the
                   ' PDF, an XML file named after it, and document.xml.
                   Assert.Equal({"Auftrag Nr: " & Nummer & " DATEI verarbeitet"}, Syrinex.DatevLauf())
                   Dim Zip = Path.Combine(Ordner, "Ziel", "Rechnung_R1000.zip")
                   Assert.Equal({"document.xml", "Rechnung_R1000.pdf", "Rechnung_R1000.xml"}, ZipEintraege(Zip))
                   ' With the default client settings, the source PDF stays in Quelle after it is
                   ' packed.
                   Assert.True(File.Exists(Path.Combine(Ordner, "Quelle", "Rechnung_R1000.pdf")))

                   ' The ZIP from the first run is still in Ziel, so a second run refuses the
                   ' order rather than overwriting the ZIP.
                   Assert.Equal({"Auftrag Nr: " & Nummer & " ERROR: ZipFile bereits erstellt"}, Syrinex.DatevLauf())
               End Sub)
    End Sub

    <Fact>
    Public Sub Archive_DeleteCopyMove_AndFibuForderung()
        Ui.Run(Sub()
                   ' Repeats the same order for each archive mode, clearing everything between
                   ' passes so that each mode starts from empty folders.
                   For Each Ablage In {MyWorkedFileStates.DeleteAfterWork, MyWorkedFileStates.CopyAfterWork, MyWorkedFileStates.MoveAfterWork}
                       Syrinex.Leeren()
                       Dim Nummer = Syrinex.Auftrag("R2000")
                       Dim Ordner = Syrinex.Mandant(Ablage, Fibu:=True)
                       Syrinex.Pdf(Ordner, "Rechnung_R2000.pdf")
                       Assert.Equal({"Auftrag Nr: " & Nummer & " DATEI verarbeitet"}, Syrinex.DatevLauf())
                       ' Expected per mode: Delete leaves neither copy. Copy leaves the PDF in
                       ' both Quelle and Ablage. Move leaves it only in Ablage.
                       Assert.Equal(Ablage = MyWorkedFileStates.CopyAfterWork, File.Exists(Path.Combine(Ordner, "Quelle", "Rechnung_R2000.pdf")))
                       Assert.Equal(Ablage <> MyWorkedFileStates.DeleteAfterWork, File.Exists(Path.Combine(Ordner, "Ablage", "Rechnung_R2000.pdf")))
                       ' With Fibu:=True, every mode sets Fibu_Forderung to 1 and writes the
                       ' matching UPDATE statement to the update log.
                       Assert.Equal(1, CInt(Ui.Wert("SELECT Fibu_Forderung FROM Auftrag WHERE Auftrag = " & Nummer)))
                       Assert.Contains("`Fibu_Forderung` = 1 WHERE (`Auftrag` In (" & Nummer & "))", File.ReadAllText(UpdateLogFileName))
                   Next
                   ' Without its archive folder, a move keeps the source.
                   Syrinex.Leeren()
                   Syrinex.Auftrag("R2001")
                   Dim Ohne = Syrinex.Mandant(MyWorkedFileStates.MoveAfterWork)
                   ' Removes the archive folder so the move has no destination. The run still
                   ' reports success, and the PDF stays in Quelle.
                   Directory.Delete(Path.Combine(Ohne, "Ablage"))
                   Syrinex.Pdf(Ohne, "Rechnung_R2001.pdf")
                   Assert.EndsWith("DATEI verarbeitet", Syrinex.DatevLauf().Single())
                   Assert.True(File.Exists(Path.Combine(Ohne, "Quelle", "Rechnung_R2001.pdf")))
               End Sub)
    End Sub

    ''' <summary>The checked filters leave out cancelled orders; an order without PDF says so.</summary>
    <Fact>
    Public Sub Filters_AndMissingPdf()
        Ui.Run(Sub()
                   Syrinex.Leeren()
                   Dim OhnePdf = Syrinex.Auftrag("R3001")
                   ' Felder adds a Storniert column with its own VALUES list. The trailing "-- "
                   ' turns the rest of that SQL line into a comment. The run then reports only
                   ' R3001, so the cancelled R3002 produces no line at all.
                   Syrinex.Auftrag("R3002", Felder:=", Storniert) VALUES (1, 4, 1, 'R3002', '2024-03-15', 2, 1, 0, 1, 1, 1) -- ")
                   Syrinex.Mandant()
                   Assert.Equal({"Auftrag Nr: " & OhnePdf & " ERROR: passende PDF nicht gefunden"}, Syrinex.DatevLauf())
               End Sub)
    End Sub

    <Fact>
    Public Sub Variante1_ListsPdfsInSubfolders_AndKeepsTheUnmatched()
        Ui.Run(Sub()
                   Syrinex.Leeren()
                   Syrinex.Auftrag("R4000")
                   Dim Ordner = Syrinex.Mandant()
                   ' Switches to variant 1, which starts from the PDF files rather than from the
                   ' orders.
                   Write_INI("Settings", "Variante", "1", "")
                   Directory.CreateDirectory(Path.Combine(Ordner, "Quelle", "2024"))
                   ' The PDF sits in a subfolder of Quelle and is still matched, producing
                   ' Ziel\R4000.zip. R4999.pdf has no order, so it is the only line returned.
                   Syrinex.Pdf(Ordner, Path.Combine("2024", "R4000.pdf"))
                   Syrinex.Pdf(Ordner, "R4999.pdf")
                   Dim Zeilen = Syrinex.DatevLauf()
                   Assert.Single(Zeilen)
                   Assert.EndsWith("R4999.pdf -- ERROR: Kein passender Datensatz zur Datei gefunden", Zeilen(0))
                   Assert.True(File.Exists(Path.Combine(Ordner, "Ziel", "R4000.zip")))
                   ' One file of the list leaves the list's Running flag set.
                   Dim Haupt = Syrinex.Hauptform()
                   ' The single-file method is private and is reached by reflection. Running is
                   ' set beforehand, as a list run would set it. After an unmatched file it must
                   ' still be True. The Finally block clears it so later tests start idle.
                   Running = True
                   Try
                       Dim Einzeln = Haupt.GetType().GetMethod("Verarbeite_SYRINEX_EinzelDatei", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                       Assert.Equal("ERROR: Kein passender Datensatz zur Datei gefunden", Einzeln.Invoke(Haupt, {"0", Path.Combine(Ordner, "Quelle", "R4999.pdf")}))
                       Assert.True(Running)
                   Finally
                       Running = False
                   End Try
               End Sub)
    End Sub

    ''' <summary>/testmode with /limit=1: one order, Demo_ names inside the ZIP, counter not stored.</summary>
    <Fact>
    Public Sub DemoMode_LimitsOrders_AndKeepsTheCounter()
        Ui.Run(Sub()
                   Syrinex.Leeren()
                   Syrinex.Auftrag("R5001")
                   Dim Zweiter = Syrinex.Auftrag("R5002")
                   Dim Ordner = Syrinex.Mandant()
                   Syrinex.Pdf(Ordner, "Rechnung_R5001.pdf")
                   Syrinex.Pdf(Ordner, "Rechnung_R5002.pdf")
                   ' Stores a counter of 3 before the demo run, so the check after the run can
                   ' show the counter was left unchanged.
                   WriteTCounter(3)
                   DemoMode = True
                   DemoLimit = 1
                   Try
                       ' With DemoMode on and DemoLimit 1, exactly one order is processed, and the
                       ' assertion names it as R5002.
                       Assert.Equal({"Auftrag Nr: " & Zweiter & " DATEI verarbeitet"}, Syrinex.DatevLauf())
                   Finally
                       DemoMode = False
                   End Try
                   ' In demo mode every entry inside the ZIP gets the Demo_ prefix, while the ZIP
                   ' file itself keeps its normal name.
                   Assert.Equal({"Demo_document.xml", "Demo_Rechnung_R5002.pdf", "Demo_Rechnung_R5002.xml"}, ZipEintraege(Path.Combine(Ordner, "Ziel", "Rechnung_R5002.zip")))
                   Assert.Equal("3", Decrypt(Get_InI("Settings", "ImportValue", "", "")))
               End Sub)
    End Sub

    ''' <summary>After TrialMax records a trial installation processes nothing and Start is disabled.</summary>
    <Fact>
    Public Sub TrialLimit_StopsTheRun_AndTheCounterIsStoredTwice()
        Ui.Run(Sub()
                   Syrinex.Leeren()
                   Syrinex.Auftrag("R6000")
                   Dim Ordner = Syrinex.Mandant()
                   Syrinex.Pdf(Ordner, "Rechnung_R6000.pdf")
                   Dim Haupt = Syrinex.Hauptform()
                   Assert.True(TrialModus)
                   ' Puts the trial counter at its maximum. The run then returns no lines,
                   ' disables Button1 and writes no ZIP.
                   TCount = TrialMax
                   Try
                       Assert.Empty(Syrinex.DatevLauf())
                       Assert.False(Haupt.Button1.Enabled)
                       Assert.False(File.Exists(Path.Combine(Ordner, "Ziel", "Rechnung_R6000.zip")))
                       ' WriteTCounter stores the counter in both the INI file and the registry.
                       ' Both stored values decrypt to TrialMax. The Finally block resets both to
                       ' 0.
                       WriteTCounter(TCount)
                       Assert.Equal(CStr(TrialMax), Decrypt(Get_InI("Settings", "ImportValue", "", "")))
                       Assert.Equal(CStr(TrialMax), Decrypt(ReadRegistryValue("ImportCode")))
                   Finally
                       TCount = 0
                       WriteTCounter(0)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub Timer_RunsTheSyncAndCountsDownAgainUntilStopped()
        Ui.Run(Sub()
                   Syrinex.Leeren()
                   Syrinex.Auftrag("R7000")
                   Dim Ordner = Syrinex.Mandant()
                   Syrinex.Pdf(Ordner, "Rechnung_R7000.pdf")
                   Dim Haupt = Syrinex.Hauptform()
                   ' An interval of 0 lets the timer fire almost at once, and the 2.5-second wait
                   ' gives the run time to write the ZIP.
                   Haupt.MyInterVal = 0
                   Haupt.ButtonTimerDatev.PerformClick()
                   Wait(2500)
                   Assert.True(File.Exists(Path.Combine(Ordner, "Ziel", "Rechnung_R7000.zip")))
                   Assert.Equal("Stoppe Timer", Haupt.ButtonTimerDatev.Text)
                   Assert.True(Haupt.TimerDatev.Enabled)
                   ' A second click stops the timer and restores the button text. MyInterVal is
                   ' then set back to 15 so later tests see the usual interval.
                   Haupt.ButtonTimerDatev.PerformClick()
                   Assert.Equal("Starte Timer", Haupt.ButtonTimerDatev.Text)
                   Assert.False(Haupt.TimerDatev.Enabled)
                   Haupt.MyInterVal = 15
               End Sub)
    End Sub

End Class
