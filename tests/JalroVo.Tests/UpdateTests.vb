Imports System.Net
Imports System.Threading

''' <summary>The update check against update files served from 127.0.0.1.</summary>
Public Class UpdateTests

    ''' <summary>Serves update_syrinex_import.dat with Version and AutoUpdate.exe until stopped.</summary>
    Private Shared Function Server(Version As String) As HttpListener
        ' Binding to port 0 lets the system pick a free port. The listener is stopped so
        ' HttpListener can take that port number.
        Dim Frei As New Sockets.TcpListener(IPAddress.Loopback, 0)
        Frei.Start()
        Dim Port As Integer = CType(Frei.LocalEndpoint, IPEndPoint).Port
        Frei.Stop()
        Dim Listener As New HttpListener()
        Listener.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        Listener.Start()
        ' The loop ends when Listener.Stop makes GetContext throw; that exception is swallowed, so
        ' the thread exits quietly.
        Dim Faden As New Thread(Sub()
                                    Try
                                        Do
                                            Dim Kontext = Listener.GetContext()
                                            Dim Inhalt = Text.Encoding.ASCII.GetBytes(If(Kontext.Request.Url.AbsolutePath.EndsWith(".dat"), Version & "|JalroVo.zip", "MZ"))
                                            Kontext.Response.OutputStream.Write(Inhalt, 0, Inhalt.Length)
                                            Kontext.Response.Close()
                                        Loop
                                    Catch ex As Exception
                                    End Try
                                End Sub) With {.IsBackground = True}
        Faden.Start()
        Return Listener
    End Function

    <Fact>
    Public Sub NewerVersion_AsksAndOnNoRemovesTheDownload_SameVersionStartsNormally()
        Ui.Run(Sub()
                   FTPUserName = Encrypt("update")
                   FTPPasswort = Encrypt("geheim")
                   Dim Programm = Path.Combine(Application.StartupPath, "AutoUpdate.exe")
                   Dim Eigene = GetType(AutoUpdate).Assembly.GetName().Version
                   Dim Neuere As New Version(Eigene.Major, Eigene.Minor, Eigene.Build + 1, Eigene.Revision)
                   ' The first case expects the update question; the second serves the program's
                   ' own version and expects no question.
                   For Each Fall In {(Neuere.ToString(), True), (Eigene.ToString(), False)}
                       Dim Listener = Server(Fall.Item1)
                       Try
                           Ui.Meldungen.Clear()
                           ' The question is answered No, and AutoUpdate.exe in the startup folder
                           ' must not exist afterwards.
                           Ui.Antwort = DialogResult.No
                           Dim Befehl As String = ""
                           Assert.False(New AutoUpdate().Update(Befehl, Listener.Prefixes.First()))
                           Assert.Equal(Fall.Item2, Ui.Meldungen.Contains("Es liegt ein Update vor, soll das Update durchgeführt werden?"))
                           Assert.False(File.Exists(Programm))
                       Finally
                           ' Stopping in Finally frees the port and ends the server thread even
                           ' when an assertion fails.
                           Listener.Stop()
                       End Try
                   Next
               End Sub)
    End Sub

End Class
