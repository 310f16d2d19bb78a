Imports System.Xml.Linq

''' <summary>The DATEV XML amounts for each Steuer case, and the VAT rates by date.</summary>
Public Class XmlTests

    ''' <summary>
    ''' Each call overwrites the same ledger.xml in the settings folder, builds an order with Porto
    ''' 5 and the given Steuer value, and asserts that creating the file succeeds.
    ''' </summary>
    Private Shared Function Ledger(Steuer As Integer) As XDocument
        Dim Nummer = Syrinex.Auftrag("L" & Steuer, Steuer, Porto:=5)
        Dim Datei = Path.Combine(Ui.Einstellungen, "ledger.xml")
        Assert.True(MdlXMLGenerator.Create_ReceivableLedger_XML(Datei, CStr(Nummer), 1))
        Return XDocument.Load(Datei)
    End Function

    <Fact>
    Public Sub Ledger_AmountsPerSteuerCase()
        Ui.Run(Sub()
                   Syrinex.Leeren()
                   Syrinex.Hauptform()
                   ' Matching on LocalName ignores namespaces; the values come back in document
                   ' order.
                   Dim Werte = Function(d As XDocument, Name As String) d.Descendants().Where(Function(e) e.Name.LocalName = Name).Select(Function(e) e.Value).ToList()
                   ' Net plus tax: 100 + 5 Porto at 19 %, 10 at 7 %.
                   Dim Netto = Ledger(2)
                   ' Worked numbers: (100 + 5) × 1.19 = 124.95 and 10 × 1.07 = 10.70.
                   Assert.Equal({"124.95", "10.70"}, Werte(Netto, "amount"))
                   Assert.Equal({"19.00", "7.00"}, Werte(Netto, "tax"))
                   ' The first element under the root holds the total: 124.95 + 10.70 = 135.65.
                   Assert.Equal("135.65", Netto.Root.Elements().First().Attribute("consolidatedAmount").Value)
                   ' Gross: the amounts are already gross.
                   Assert.Equal({"105.00", "10.00"}, Werte(Ledger(1), "amount"))
                   ' Tax free.
                   Assert.Equal({"105.00", "10.00"}, Werte(Ledger(3), "amount"))
               End Sub)
    End Sub

    <Fact>
    Public Sub Invoice_LinesAndTaxLines()
        Ui.Run(Sub()
                   Syrinex.Leeren()
                   Syrinex.Hauptform()
                   Dim Nummer = Syrinex.Auftrag("I1", 2, Porto:=5)
                   Dim Datei = Path.Combine(Ui.Einstellungen, "invoice.xml")
                   Assert.True(MdlXMLGenerator.Create_Invoice_XML(Datei, CStr(Nummer), 1))
                   Dim Doc = XDocument.Load(Datei)
                   Dim Zeilen = Doc.Descendants().Where(Function(e) e.Name.LocalName = "price_line_amount").Select(Function(e) e.Attribute("gross_price_line_amount").Value & "/" & e.Attribute("tax").Value).ToList()
                   ' Gross per line: 100 × 1.19 = 119.00, 10 × 1.07 = 10.70, and Porto 5 × 1.19 =
                   ' 5.95, in that order.
                   Assert.Equal({"119.00/19.00", "10.70/7.00", "5.95/19.00"}, Zeilen)
                   Dim Summe = Doc.Descendants().Single(Function(e) e.Name.LocalName = "total_amount")
                   Assert.Equal("135.65", Summe.Attribute("total_gross_amount_excluding_third-party_collection").Value)
                   ' The net total is 100 + 10 + 5 = 115.00.
                   Assert.Equal("115.00", Summe.Attribute("net_total_amount").Value)
                   Dim Steuern = Summe.Elements().Select(Function(e) e.Attribute("tax").Value & ":" & e.Attribute("tax_amount").Value).ToList()
                   ' The tax lines are listed 7 % first: 10 × 0.07 = 0.70, and (100 + 5) × 0.19 =
                   ' 19.95.
                   Assert.Equal({"7.00:0.70", "19.00:19.95"}, Steuern)

                   ' An article without a tax key fails the invoice instead of cutting it short.
                   Ui.Sql("INSERT INTO Artikel VALUES (3, '1003', 'Frei', NULL, 1, 1)")
                   ' The extra position uses article 3 with quantity 1 and price 1, added to the
                   ' same order number.
                   Ui.Sql("INSERT INTO Positionen (Auftrag, Artikel, Art, Pos, PBezeichnung, Anzahl, Preis) VALUES (" & Nummer & ", 3, 0, 3, 'Frei', 1, 1)")
                   Assert.False(MdlXMLGenerator.Create_Invoice_XML(Datei, CStr(Nummer), 1))
               End Sub)
    End Sub

    <Fact>
    Public Sub MwSt_RateByDate_AndTheArticle()
        Ui.Run(Sub()
                   Syrinex.Leeren()
                   Syrinex.Hauptform()
                   ' Around the switch, 30.06.2020 gives 19/7/0, 01.07.2020 gives 16/5/0, and
                   ' 01.01.2021 is back at 19/7/0.
                   Assert.Equal(New Double() {19, 7, 0}, SYRINEX_Get_MwSt("30.06.2020"))
                   Assert.Equal(New Double() {16, 5, 0}, SYRINEX_Get_MwSt("01.07.2020"))
                   Assert.Equal(New Double() {19, 7, 0}, SYRINEX_Get_MwSt("01.01.2021"))
                   ' Text that is not a date falls back to the 19/7/0 rates.
                   Assert.Equal(New Double() {19, 7, 0}, SYRINEX_Get_MwSt("kein Datum"))
                   ' Article "1" comes back as a string array: number, name and three "1" fields.
                   Assert.Equal({"1001", "Schraube", "1", "1", "1"}, CType(SYRINEX_Get_Artikel("1"), String()))
               End Sub)
    End Sub

End Class
