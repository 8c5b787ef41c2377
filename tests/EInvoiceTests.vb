Imports System.Xml.Linq
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO
Imports ZalleNor

''' <summary>
''' The e-invoice job as the shipping module runs it for an invoice: frmMain.PrintWithFOP exports the print XML
''' and the e-invoice (ExportLxXML), renders the PDF with Apache FOP (Debian's fop) and embeds the XML in a ZF_ copy.
''' </summary>
Public Class EInvoiceTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder. That folder also holds the config tree, so no file
    ''' from an earlier test can be found in _tmp.
    ''' </summary>
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath, "einvoice-" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' The constructor changes the process-wide current directory and XDG_CONFIG_HOME. Dispose puts
    ''' both back from these two fields.
    ''' </summary>
    Private ReadOnly _cwd As String = Environment.CurrentDirectory
    Private ReadOnly _config As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    Private ReadOnly _tmp As String
    ''' <summary>
    ''' This watch never returns True, so it answers every "No" dialog for the whole test until
    ''' Dispose stops it.
    ''' </summary>
    Private ReadOnly _watch As Timer

    Public Sub New()
        Directory.CreateDirectory(_dir)
        ' FOP as the program calls it, "java -jar fop.jar -c fop.xconf" in its folder, where the build puts both and the invoice template.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        ' A PDF that FOP did not make is offered again: the answer is No, so the test fails instead of waiting.
        _watch = Watch(Function(f)
                           ' Replace drops the mnemonic "&", so a button captioned "&No" also
                           ' matches.
                           f.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = "No")?.PerformClick()
                           Return False
                       End Function)

        ' The export writes to the application data folder, here under the test's folder.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(_dir, "config"))
        ' On Unix, .NET takes the ApplicationData folder from XDG_CONFIG_HOME, so this line must
        ' run after the variable is set.
        _tmp = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\ZalleNor\tmp"

        main.lc = CompanyDb.Connect()
        main.selectedProfile = New Profile With {.Zugferd = True, .ZugferdExportversion = Profile.ZugferdExportversionen.allDE,
                                                 .v_AbsenderFirma = "Lieferant GmbH", .v_AbsenderPlz = "80333", .v_AbsenderOrt = "München",
                                                 .v_AbsenderStrasse = "Lieferantenstraße", .v_AbsenderHausNr = "20"}
        Insert("FK_Kunde", "KundenNr", "10001", "Anschrift_Firma", "Kunden Mitte AG", "Anschrift_Land", "Deutschland")
        Insert("FK_Artikel", "SheetNr", 1, "ArtikelNr", "A-1")
        Insert("FK_Artikel", "SheetNr", 2, "ArtikelNr", "A-2")
        ' The invoice (AuftragsKennung 3) has goods of 100 net and extra charges of 10 net. Its
        ' total of 130.9 is 110 net plus 20.9 tax.
        Insert("FK_Auftrag", "AuftragsKennung", 3, "AuftragsNr", "RE-4711", "KundenNr", "10001", "Anschrift_Firma", "Kunden Mitte AG",
               "Anschrift_Plz", "69876", "Anschrift_Ort", "Frankfurt", "Anschrift_Strasse", "Kundenstraße", "Anschrift_HausNr", "15",
               "Anschrift_Land", "Deutschland", "Datum_erfassung", New Date(2024, 3, 1), "tsLieferTermin", New Date(2024, 3, 4),
               "Summen_netto_haupt", 100.0, "Summen_netto_neben", 10.0, "Summen_gesamt", 130.9,
               "Konditionen_Ziel_Tage", 14, "Konditionen_Skonto_Text_Rechng", "Zahlbar in 14 Tagen")
        ' 10 at 6.00 gives 60, and below it 4 at 10.00 gives 40: goods of 100.
        Insert("FK_AuftragPos", "AuftragsKennung", 3, "AuftragsNr", "RE-4711", "LfdNr", 1, "ArtikelNr", "A-1", "Artikel_Bezeichnung", "Schraube",
               "Artikel_Menge", 10.0, "dftArtikelpreisNetto", 6.0, "Summen_netto", 60.0, "Summen_ust_proz", 19.0)
        Insert("FK_AuftragPos", "AuftragsKennung", 3, "AuftragsNr", "RE-4711", "LfdNr", 2, "ArtikelNr", "A-2", "Artikel_Bezeichnung", "Mutter",
               "Artikel_Menge", 4.0, "dftArtikelpreisNetto", 10.0, "Summen_netto", 40.0, "Summen_ust_proz", 19.0)
        ' The shipping line has PosTyp 3 and no article number. The e-invoice lists it as "manual
        ' position".
        Insert("FK_AuftragPos", "AuftragsKennung", 3, "AuftragsNr", "RE-4711", "LfdNr", 3, "PosTyp", 3, "PosText", "Versand",
               "Artikel_Menge", 1.0, "dftArtikelpreisNetto", 10.0, "Summen_netto", 10.0, "Summen_ust_proz", 19.0)
        ' Tax at 19 %: the goods give 19.00 on 100, and the extra charges give 1.90 on 10.
        Insert("FK_PosSum", "AuftragsKennung", 3, "AuftragsNr", "RE-4711", "UstSatz", 19.0, "Summe_netto", 100.0, "UstSumme", 19.0, "Summe_brutto", 119.0)
        Insert("FK_PosSumNeben", "AuftragsKennung", 3, "AuftragsNr", "RE-4711", "UstSatz", 19.0, "Summe_netto", 10.0, "UstSumme", 1.9, "Summe_brutto", 11.9)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The watch is stopped first. Then the directory and the variable are put back, the
        ' company is closed, and both folders are deleted.
        _watch.Stop()
        Environment.CurrentDirectory = _cwd
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _config)
        main.lc.Close()
        Directory.Delete(CompanyDb.DataDir, True)
        Directory.Delete(_dir, True)
    End Sub

    ''' <summary>The files embedded in the PDF, by name.</summary>
    Private Shared Function Attachments(pdfFile As String) As Dictionary(Of String, Byte())
        Dim result As New Dictionary(Of String, Byte())
        Using pdf As PdfDocument = PdfReader.Open(pdfFile, PdfDocumentOpenMode.Import)
            ' The PDF's embedded-file name tree is /Names, then /EmbeddedFiles, then /Names. Each
            ' step uses ?., so a PDF without attachments gives Nothing.
            Dim names As PdfArray = pdf.Internals.Catalog.Elements.GetDictionary("/Names")?.Elements.GetDictionary("/EmbeddedFiles")?.Elements.GetArray("/Names")
            ' The array holds pairs of a name and a file specification, hence Step 2. When names
            ' is Nothing, the loop runs from 0 to -1 and the result stays empty.
            For i = 0 To If(names Is Nothing, 0, names.Elements.Count) - 1 Step 2
                ' The bytes come from the file stream under /EF and /F, taken unfiltered so that
                ' they are the stored XML itself.
                result(names.Elements.GetString(i)) = names.Elements.GetDictionary(i + 1).Elements.GetDictionary("/EF").Elements.GetDictionary("/F").Stream.UnfilteredValue
            Next
        End Using
        Return result
    End Function

    <Fact>
    Public Sub InvoicePdfCarriesTheEInvoice()
        Dim pdfFile As String = Path.Combine(_dir, "Rechnung-RE-4711.pdf")
        ' pdfFile is expected to change afterwards, so the method has to take it by reference.
        ' Call is needed in VB to invoke a method on a New expression.
        Call New frmMain().PrintWithFOP("RE-4711", IPluginLP.Ordertype.Rechnung, "rechnung.xsl", False, pdfFile)

        ' The path the method gives back is compared with "\" turned into "/", so that it matches
        ' the form Path.Combine builds.
        Assert.Equal(Path.Combine(_dir, "ZF_Rechnung-RE-4711.pdf"), pdfFile.Replace("\", "/"))
        Assert.False(File.Exists(Path.Combine(_dir, "Rechnung-RE-4711.pdf")))
        Dim xml As Byte() = Attachments(pdfFile)("factur-x.xml")
        ' The embedded XML must be byte for byte the factur-x.xml the export left in _tmp.
        Assert.Equal(File.ReadAllBytes(_tmp & "\factur-x.xml"), xml)

        Dim invoice As XElement = XDocument.Load(New MemoryStream(xml)).Root
        Dim ram As XNamespace = "urn:un:unece:uncefact:data:standard:ReusableAggregateBusinessInformationEntity:100"
        Assert.Equal("RE-4711", invoice.Element(invoice.Name.Namespace + "ExchangedDocument").Element(ram + "ID").Value)
        Dim buyer As XElement = invoice.Descendants(ram + "BuyerTradeParty").Single
        ' LineOne joins the street and the house number with a space: "Kundenstraße 15".
        Assert.Equal({"10001", "Kunden Mitte AG", "69876", "Kundenstraße 15", "Frankfurt"},
                     {buyer.Element(ram + "ID").Value, buyer.Element(ram + "Name").Value, buyer.Descendants(ram + "PostcodeCode").Single.Value,
                      buyer.Descendants(ram + "LineOne").Single.Value, buyer.Descendants(ram + "CityName").Single.Value})
        ' Quantities have four decimal places and amounts two.
        Assert.Equal({"Schraube|10.0000|60.00", "Mutter|4.0000|40.00", "manual position|1.0000|10.00"},
                     invoice.Descendants(ram + "IncludedSupplyChainTradeLineItem").Select(
                        Function(l) l.Descendants(ram + "Name").Single.Value & "|" & l.Descendants(ram + "BilledQuantity").Single.Value & "|" & l.Descendants(ram + "LineTotalAmount").Single.Value))
        ' One tax line for 19 %: the goods 100.00/19.00 and the extra charges 10.00/1.90.
        Dim tax As XElement = invoice.Descendants(ram + "ApplicableHeaderTradeSettlement").Single.Element(ram + "ApplicableTradeTax")
        Assert.Equal({"110.00", "20.90"}, {tax.Element(ram + "BasisAmount").Value, tax.Element(ram + "CalculatedAmount").Value})
        ' ToDictionary throws on a repeated local name, so each sum may appear only once.
        Dim totals = invoice.Descendants(ram + "SpecifiedTradeSettlementHeaderMonetarySummation").Single.Elements.ToDictionary(Function(e) e.Name.LocalName, Function(e) e.Value)
        ' GrandTotalAmount and DuePayableAmount are both 130.90, the order's Summen_gesamt.
        Assert.Equal({"100.00", "10.00", "110.00", "20.90", "130.90", "130.90"},
                     {"LineTotalAmount", "ChargeTotalAmount", "TaxBasisTotalAmount", "TaxTotalAmount", "GrandTotalAmount", "DuePayableAmount"}.Select(Function(n) totals(n)))
    End Sub

    <Fact>
    Public Sub TaxFreeInvoiceTagsItsLinesAndTaxZeroRated()
        ' Every rate and tax sum is set to zero, for the positions and for both sum tables.
        main.lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET Summen_ust_proz = 0")
        main.lc.ExecuteNonQuery("UPDATE FK_PosSum SET UstSatz = 0, UstSumme = 0, Summe_brutto = 100")
        main.lc.ExecuteNonQuery("UPDATE FK_PosSumNeben SET UstSatz = 0, UstSumme = 0, Summe_brutto = 10")
        Call New frmMain().PrintWithFOP("RE-4711", IPluginLP.Ordertype.Rechnung, "rechnung.xsl", False, Path.Combine(_dir, "Rechnung-RE-4711.pdf"))

        Dim ram As XNamespace = "urn:un:unece:uncefact:data:standard:ReusableAggregateBusinessInformationEntity:100"
        ' Every ApplicableTradeTax in the file is expected to carry category Z with 0.00, and
        ' there are exactly four of them.
        Assert.Equal({"Z|0.00", "Z|0.00", "Z|0.00", "Z|0.00"}, XDocument.Load(_tmp & "\factur-x.xml").Descendants(ram + "ApplicableTradeTax").Select(
                     Function(t) t.Element(ram + "CategoryCode").Value & "|" & t.Element(ram + "RateApplicablePercent").Value))
    End Sub

    <Fact>
    Public Sub TextPositionPrintsNoBarcodeOfTheArticleBeforeIt()
        ' A-2 gets a barcode, and a text position (PosTyp 2) is added after the existing lines.
        main.lc.ExecuteNonQuery("UPDATE FK_Artikel SET szHauptbarcode = '4001234567890' WHERE ArtikelNr = 'A-2'")
        Insert("FK_AuftragPos", "AuftragsKennung", 3, "AuftragsNr", "RE-4711", "LfdNr", 4, "PosTyp", 2, "PosText", "Hinweis")
        Call New frmMain().PrintWithFOP("RE-4711", IPluginLP.Ordertype.Rechnung, "rechnung.xsl", False, Path.Combine(_dir, "Rechnung-RE-4711.pdf"))

        Dim pos = XDocument.Parse(File.ReadAllText(_tmp & "\Rechnung-RE-4711.xml")).Descendants("PosNr").ToList
        ' CStr of a missing Pos_EAN element gives Nothing, so "|" holds whether the element is
        ' empty or absent.
        Assert.Equal({"A-2|4001234567890", "|"}, {pos(1), pos(2)}.Select(Function(p) p.Element("Artikel_NR").Value & "|" & CStr(p.Element("Pos_EAN"))))
    End Sub

    ''' <summary>The printed invoice's reference line when RE-4711 (process 2) was continued from the document with SheetNr sheet.</summary>
    Private Function Bezug(sheet As Integer) As String
        ' The invoice gets SheetNr 60 in process 2, continued from the given sheet. The print XML
        ' written next to the PDF holds the resulting Bezug line.
        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET SheetNr = 60, VorgangNr = 2, Verweis_weiter_aus_nr = " & sheet & " WHERE AuftragsNr = 'RE-4711'")
        Call New frmMain().PrintWithFOP("RE-4711", IPluginLP.Ordertype.Rechnung, "rechnung.xsl", False, Path.Combine(_dir, "Rechnung-RE-4711.pdf"))
        Return XDocument.Parse(File.ReadAllText(_tmp & "\Rechnung-RE-4711.xml")).Descendants("Bezug").Single.Value
    End Function

    <Fact>
    Public Sub InvoiceRefersToItsDeliveryNoteFromAnotherProcessWithThatNotesDate()
        ' The delivery note belongs to process 1, not the invoice's process 2. It is still the one
        ' the reference names, with its own date.
        Insert("FK_Auftrag", "AuftragsKennung", 2, "AuftragsNr", "LS-1", "SheetNr", 50, "VorgangNr", 1, "KundenNr", "10001", "Datum_erfassung", New Date(2024, 2, 20))
        Assert.Equal("Zu Lieferschein Nr.: LS-1 vom 20.02.2024", Bezug(50))
    End Sub

    <Fact>
    Public Sub InvoiceFromAnOrderConfirmationRefersToThatConfirmation()
        ' Two documents share the number "5": an order confirmation at sheet 40 and a delivery
        ' note of another process and customer at sheet 41. Sheet 40 must lead to the
        ' confirmation.
        Insert("FK_Auftrag", "AuftragsKennung", 1, "AuftragsNr", "5", "SheetNr", 40, "VorgangNr", 2, "KundenNr", "10001", "Datum_erfassung", New Date(2024, 2, 10))
        Insert("FK_Auftrag", "AuftragsKennung", 2, "AuftragsNr", "5", "SheetNr", 41, "VorgangNr", 9, "KundenNr", "10002", "Datum_erfassung", New Date(2024, 2, 20))
        Assert.Equal("Zu Auftragsbestätigung Nr.: 5 vom 10.02.2024", Bezug(40))
    End Sub

    <Fact>
    Public Sub CustomerWithoutCompanyNameGetsTheEInvoiceByItsFlag()
        ' With no company name, the customer's fUseElectronicInvoice flag alone must still yield
        ' the ZF_ copy.
        main.lc.ExecuteNonQuery("UPDATE FK_Kunde SET Anschrift_Firma = NULL, fUseElectronicInvoice = 1")
        Dim pdfFile As String = Path.Combine(_dir, "Rechnung-RE-4711.pdf")
        Call New frmMain().PrintWithFOP("RE-4711", IPluginLP.Ordertype.Rechnung, "rechnung.xsl", False, pdfFile)

        Assert.Equal(Path.Combine(_dir, "ZF_Rechnung-RE-4711.pdf"), pdfFile.Replace("\", "/"))
        Assert.True(Attachments(pdfFile).ContainsKey("factur-x.xml"))
    End Sub

    <Fact>
    Public Sub ProfileWithoutEInvoicesWritesNone()
        ' With Zugferd off, the PDF keeps its name and has no attachment, and no ZF_ copy or
        ' factur-x.xml is written.
        main.selectedProfile.Zugferd = False
        Dim pdfFile As String = Path.Combine(_dir, "Rechnung-RE-4711.pdf")
        Call New frmMain().PrintWithFOP("RE-4711", IPluginLP.Ordertype.Rechnung, "rechnung.xsl", False, pdfFile)

        Assert.Equal(Path.Combine(_dir, "Rechnung-RE-4711.pdf"), pdfFile)
        Assert.Empty(Attachments(pdfFile))
        Assert.False(File.Exists(Path.Combine(_dir, "ZF_Rechnung-RE-4711.pdf")))
        Assert.False(File.Exists(_tmp & "\factur-x.xml"))
    End Sub
End Class
