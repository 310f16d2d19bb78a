Imports System.Xml.Linq
Imports Ionic.Zip

Public Class DatevTests

    Private Shared Function ZipEintraege(Datei As String) As List(Of String)
        Using Zip As ZipFile = ZipFile.Read(Datei)
            Return Zip.Entries.Select(Function(e) e.FileName).OrderBy(Function(n) n).ToList()
        End Using
    End Function

    <Theory>
    <InlineData(1)>
    <InlineData(0)>
    Public Sub Variante0_PacksPdfAndXmlIntoZip_AndRefusesASecondRun(ServerTyp As Integer)
        Ui.Run(Sub()
                   Syrinex.Leeren(ServerTyp)
                   Dim Nummer = Syrinex.Auftrag("R1000")
                   Dim Ordner = Syrinex.Mandant()
                   Syrinex.Pdf(Ordner, "Rechnung_R1000.pdf")

                   Assert.Equal({"Auftrag Nr: " & Nummer & " DATEI verarbeitet"}, Syrinex.DatevLauf())
                   Dim Zip = Path.Combine(Ordner, "Ziel", "Rechnung_R1000.zip")
                   Assert.Equal({"document.xml", "Rechnung_R1000.pdf", "Rechnung_R1000.xml"}, ZipEintraege(Zip))
                   Assert.True(File.Exists(Path.Combine(Ordner, "Quelle", "Rechnung_R1000.pdf")))

                   Assert.Equal({"Auftrag Nr: " & Nummer & " ERROR: ZipFile bereits erstellt"}, Syrinex.DatevLauf())
               End Sub)
    End Sub

End Class
