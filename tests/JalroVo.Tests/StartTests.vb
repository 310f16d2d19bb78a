Imports System.Diagnostics

Public Class StartTests

    ''' <summary>
    ''' The program as a user starts it, in a fresh home folder: Main writes its defaults and the
    ''' trial counter, and the main window stays open.
    ''' </summary>
    <Fact>
    Public Sub Main_WritesDefaultsAndKeepsTheWindowOpen()
        Dim Heim As String = Directory.CreateDirectory(Path.Combine(Ui.Einstellungen, "home")).FullName
        Dim Start As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "JalroVo.exe") & """") With {.UseShellExecute = False}
        Start.EnvironmentVariables("HOME") = Heim
        Start.EnvironmentVariables("XDG_CONFIG_HOME") = Path.Combine(Heim, ".config")
        Dim Ini As String = Path.Combine(Heim, ".config", "SYRINEX-Auftrags-Importer", "system.ini")
        Using Programm As Process = Process.Start(Start)
            Dim Bis As Date = Now.AddSeconds(60)
            Do Until File.Exists(Ini) AndAlso File.ReadAllText(Ini).Contains("ImportValue") OrElse Now > Bis
                Threading.Thread.Sleep(200)
            Loop
            Threading.Thread.Sleep(3000)
            Assert.False(Programm.HasExited)
            Programm.Kill()
        End Using
        Dim Datei As New INIDatei With {.Pfad = Ini}
        Assert.Equal("0", Decrypt(Datei.WertLesen("Settings", "ImportValue", "", 1024)))
        Assert.Equal(Now.ToString("dd.MM.yyyy"), Datei.WertLesen("Settings", "FirstRun", "", 1024))
        Assert.Equal("Access2000", Datei.WertLesen("Database1", "Type", "", 1024))
        Dim Registry As String = File.ReadAllText(Directory.GetFiles(Path.Combine(Heim, ".mono"), "values.xml", SearchOption.AllDirectories).Single())
        Assert.Contains("ImportCode", Registry)
    End Sub

End Class
