Imports System.Diagnostics

Public Class StartTests

    ''' <summary>
    ''' The program as a user starts it, in a fresh home folder with a Mandant set up: Main writes
    ''' its defaults and the trial counter, the main window stays open, and /timer starts the
    ''' DATEV countdown, whose run packs the order.
    ''' </summary>
    <Fact>
    Public Sub Main_WritesDefaultsAndKeepsTheWindowOpen()
        Dim Heim As String = Directory.CreateDirectory(Path.Combine(Ui.Einstellungen, "home")).FullName
        Dim Start As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "JalroVo.exe") & """ /timer") With {.UseShellExecute = False}
        Start.EnvironmentVariables("HOME") = Heim
        Start.EnvironmentVariables("XDG_CONFIG_HOME") = Path.Combine(Heim, ".config")
        Dim Ini As String = Path.Combine(Heim, ".config", "SYRINEX-Auftrags-Importer", "system.ini")
        Dim Zip As String = Nothing
        Ui.Run(Sub()
                   Dim Eigene = IniFileName
                   IniFileName = Ini
                   Try
                       Directory.CreateDirectory(Path.GetDirectoryName(Ini))
                       Syrinex.Leeren()
                       Syrinex.Auftrag("R8000")
                       Dim Ordner = Syrinex.Mandant()
                       Syrinex.Pdf(Ordner, "Rechnung_R8000.pdf")
                       Write_INI("FrmHauptform", "CheckInterval", "0", "")
                       Zip = Path.Combine(Ordner, "Ziel", "Rechnung_R8000.zip")
                   Finally
                       IniFileName = Eigene
                   End Try
               End Sub)
        Using Programm As Process = Process.Start(Start)
            Dim Bis As Date = Now.AddSeconds(60)
            Do Until File.Exists(Ini) AndAlso File.ReadAllText(Ini).Contains("ImportValue") AndAlso File.Exists(Zip) OrElse Now > Bis
                Threading.Thread.Sleep(200)
            Loop
            Threading.Thread.Sleep(3000)
            Assert.False(Programm.HasExited)
            Programm.Kill()
        End Using
        Assert.True(File.Exists(Zip))
        Dim Datei As New INIDatei With {.Pfad = Ini}
        ' The counter starts at 0 and counts the packed order.
        Assert.Equal("1", Decrypt(Datei.WertLesen("Settings", "ImportValue", "", 1024)))
        Assert.Equal(Now.ToString("dd.MM.yyyy"), Datei.WertLesen("Settings", "FirstRun", "", 1024))
        Assert.Equal("Access2000", Datei.WertLesen("Database1", "Type", "", 1024))
        Dim Registry As String = File.ReadAllText(Directory.GetFiles(Path.Combine(Heim, ".mono"), "values.xml", SearchOption.AllDirectories).Single())
        Assert.Contains("ImportCode", Registry)
    End Sub

End Class
