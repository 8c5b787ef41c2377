Imports System.Xml.Linq
Imports ZalleNor

''' <summary>
''' The Pack module's jobs as the Packmodul item shows main.pack, on ModuleFormTests' stand-in company (order
''' confirmation 1001 with A1 ×2 and A2 ×3 in stock) and profile, in the main window as after the licence check, with
''' the pack form as a fresh start makes it.
''' </summary>
Public Class PackTests
    Implements IDisposable

    ''' <summary>
    ''' Constructing ModuleFormTests supplies the main state and order 1001; _order.Dispose runs
    ''' that class's own teardown at the end.
    ''' </summary>
    Private ReadOnly _order As New ModuleFormTests
    Private ReadOnly _f As New CheckedMain
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath, "pack-" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' The old XDG_CONFIG_HOME and working folder are kept so Dispose can restore both for later
    ''' tests.
    ''' </summary>
    Private ReadOnly _config As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    Private ReadOnly _cwd As String = Environment.CurrentDirectory

    Public Sub New()
        ' The application data folder, under the test's folder, as the start's Load makes it.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _dir)
        ' On Mono the application data folder follows XDG_CONFIG_HOME, so the Profiles folder and
        ' the templates land under _dir.
        Directory.CreateDirectory(Path.Combine(_dir, "TormeLio/ZalleNor/Profiles"))
        ' Log files and order PDFs go to _dir, where the tests read them and which Dispose
        ' deletes.
        main.selectedProfile.Logverzeichnis = Path.Combine(_dir, "log")
        main.selectedProfile.AuftragsExPDFDir = _dir
        ' profil points into _dir, so a profile saved during a test is deleted with the folder.
        main.rw.Save("profil", Path.Combine(_dir, "profil.lpp"))
        ' FOP as the program starts it, in its folder (fop.jar, fop.xconf and the templates are built there).
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        main.pack.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The pack form is hidden and taken out of the panel first; Controls.Clear removes it
        ' without disposing, so disposing _f does not dispose main.pack with it.
        main.pack.Hide()
        Ctl(Of SplitContainer)(_f, "SplitContainer1").Panel1.Controls.Clear()
        _f.Dispose()
        _order.Dispose()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _config)
        Environment.CurrentDirectory = _cwd
        ' Everything the tests wrote is removed in one step: profile, logs, PDFs, XML, templates
        ' and import files.
        Directory.Delete(_dir, True)
    End Sub

    ''' <summary>Shows the window and the Pack module as its menu item does, and lets the window's events run.</summary>
    Private Sub ShowPack()
        _f.Show()
        ClickMenu(_f, "PackmodulToolStripMenuItem")
        ' Half a second of events lets the window's and the module's start-up events run before
        ' the test fills the form.
        Pump(500)
    End Sub

    ''' <summary>Opens the Pack module's packing list dialog, picks the orders whose number starts with prefix and creates their lists.</summary>
    Private Sub MakePackingList(prefix As String)
        ' The handler is registered before the click because the dialog appears during it; it
        ' fills the prefix, creates the lists and closes frmPackliste.
        Watch(Function(f)
                  If f.Name <> "frmPackliste" Then Return False
                  Ctl(Of TextBox)(f, "TextBox1").Text = prefix
                  Ctl(Of Button)(f, "btnErstellen").PerformClick()
                  f.Close()
                  Return True
              End Function)
        ShowPack()
        Ctl(Of Button)(main.pack, "btnPacklisteErstellen").PerformClick()
    End Sub

    ''' <summary>Lets the window's events run for ms milliseconds, or until until holds.</summary>
    Private Shared Sub Pump(ms As Integer, Optional until As Func(Of Boolean) = Nothing)
        Dim t = Stopwatch.StartNew
        ' The loop stops after ms or as soon as until returns True; without until it always runs
        ' the full ms. For example, Pump(10000, cond) ends early once cond holds. Sleep(20) keeps
        ' the loop from spinning between DoEvents calls.
        While t.ElapsedMilliseconds < ms AndAlso (until Is Nothing OrElse Not until())
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    Private Shared Function LogLines() As String()
        ' The fourth column of each log row holds the message text; rows are returned in the
        ' ListView's order.
        Return Ctl(Of ListView)(main.log, "lstLog").Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(3).Text).ToArray
    End Function

    ''' <summary>Scanner text into the input field, then einlesen.</summary>
    Private Shared Sub Scan(text As String)
        ' Unlike ModuleFormTests.Scan, this does not open the module, so callers run ShowPack
        ' first.
        Ctl(Of TextBox)(main.pack, "txtInput").Text = text
        Ctl(Of Button)(main.pack, "btnEinlesen").PerformClick()
    End Sub

    Private Shared Function PdfText(file As String) As String
        ' Given "-", pdftotext writes the text to standard output; the quotes keep paths with
        ' spaces intact.
        Dim p = Process.Start(New ProcessStartInfo("pdftotext", """" & file & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Output is read to the end before WaitForExit, so a full pipe cannot stall pdftotext
        ' while the test waits.
        Dim text As String = p.StandardOutput.ReadToEnd
        p.WaitForExit()
        Return text
    End Function

    <Fact>
    Public Sub ImportFolderFileIsReadOnceAndContinued()
        Dim import As String = Path.Combine(_dir, "import")
        Directory.CreateDirectory(import)
        main.selectedProfile.DateiimportPack = True
        main.selectedProfile.DateiimportPackAutoOpen = True
        main.selectedProfile.DateiimportPackVerzeichnis = import
        Dim asked As Boolean = False
        ' The handler answers any "Weiterführen?" box with No and records that it was asked; the
        ' test expects no such question.
        Dim w = Watch(Function(f)
                          If f.Text <> "Weiterführen?" Then Return False
                          asked = True
                          ' The "&" is removed before comparing, since a mnemonic marker may be
                          ' part of the button text.
                          f.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "No").PerformClick()
                          Return True
                      End Function)
        ShowPack()
        ' The file is written only after ShowPack, so the already open module has to pick it up.
        File.WriteAllText(Path.Combine(import, "scan.txt"), "1001" & vbCrLf & "A1,2" & vbCrLf & "A2,3")
        Dim dgv = Ctl(Of DataGridView)(main.pack, "dgv")
        ' The first pump waits up to 10 s for the grid to fill; the second gives one more second,
        ' in which a second read of the file would add a list entry or log line.
        Pump(10000, Function() dgv.RowCount > 0)
        Pump(1000)
        w.Stop()
        Assert.False(asked)
        Assert.Equal(1, Ctl(Of ListView)(main.pack, "ListViewFiles").Items.Count)
        ' One list entry and one "Öffne Datei" line together show that the file was read once.
        Assert.Single(LogLines.Where(Function(l) l.StartsWith("Öffne Datei " & import)))
        Ctl(Of Button)(main.pack, "btnWeiterf").PerformClick()
        Assert.Equal(1L, main.lc.GetValue("SELECT COUNT(*) FROM FK_Auftrag WHERE AuftragsKennung = 2"))
        ' After continuing, the import folder is empty again.
        Assert.Empty(Directory.GetFiles(import))
    End Sub

    <Fact>
    Public Sub Auftragstyp1FindsTheOrderByTheCustomersOrderNumber()
        ' With Auftragstyp 1 the scan's first line, K-77, is matched against BestellNr instead of
        ' AuftragsNr.
        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET BestellNr = 'K-77' WHERE AuftragsNr = '1001'")
        main.selectedProfile.Auftragstyp = 1
        ShowPack()
        Scan("K-77" & vbCrLf & "A1,2" & vbCrLf & "A2,3")
        Ctl(Of Button)(main.pack, "btnWeiterf").PerformClick()
        ' The new delivery note keeps BestellNr, and stock drops by 2 and 3, as in the AuftragsNr
        ' path.
        Assert.Equal("K-77", main.lc.GetValue("SELECT BestellNr FROM FK_Auftrag WHERE AuftragsKennung = 2"))
        Assert.Equal({8.0, 7.0}, main.lc.GetTable("SELECT Bestand FROM FK_LagerBestand ORDER BY lArtikelId").Rows.Cast(Of DataRow).Select(Function(r) CDbl(r(0))))
    End Sub

    <Fact>
    Public Sub Auftragstyp1TakesOverAQuotesPositionsOnce()
        ' The customer's order number belongs to a quote (Kennung 0), which Auftragstyp 1 finds as well.
        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET BestellNr = 'K-77', AuftragsKennung = 0")
        ' The positions are moved to Kennung 0 as well, so the quote has the positions to take
        ' over.
        main.lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET AuftragsKennung = 0")
        main.selectedProfile.Auftragstyp = 1
        ' The scan as the Pack module hands it on: its items and the grid of scanned rows.
        Dim order As New IPluginLP.order With {.AuftragsKey = "1001", .BestellNr = "K-77", .Items = New Collection}
        ' With AllowUserToAddRows False the grid holds exactly the two rows added below.
        Dim dgv As New DataGridView With {.AllowUserToAddRows = False}
        For Each c In {"Artikel", "Status", "Menge soll", "Menge ist", "lLagerId", "Charge"}
            dgv.Columns.Add(c, c)
        Next
        For Each a In {Tuple.Create("A1", 2.0), Tuple.Create("A2", 3.0)}
            order.Items.Add(New IPluginLP.item With {.itemKey = a.Item1, .qty = a.Item2})
            ' Row values follow the column order: Artikel, Status, Menge soll, Menge ist,
            ' lLagerId, Charge.
            dgv.Rows.Add(a.Item1, Nothing, a.Item2, a.Item2, 1, "")
        Next
        ' Call is needed because the statement starts with New; the test expects each position of
        ' the quote exactly once under Kennung 2.
        Call New Lexware().Weiterfuehren(order, Lexware.Type.LS, True, dgv)
        Assert.Equal({"A1|2", "A2|3"}, main.lc.GetTable("SELECT ArtikelNr, Artikel_Menge FROM FK_AuftragPos WHERE AuftragsKennung = 2 ORDER BY LfdNr").Rows.Cast(Of DataRow).Select(Function(r) r(0) & "|" & CDbl(r(1))))
    End Sub

    <Fact>
    Public Sub Type3LocationTextWithoutNumberInTheLocationFallsBackToWarehouse1()
        main.selectedProfile.DatensammlerimportTyp = 3
        main.selectedProfile.mitCharge = True
        main.selectedProfile.mitCharge_im_Lagerort = True
        ShowPack()
        ' Type 3 lines read article,charge|date,quantity,location; "Regal" holds no number, which
        ' the test title says falls back to warehouse 1.
        Scan("1001" & vbCrLf & "A1,C7|250101,2,Regal" & vbCrLf & "A2,C8|250101,3,Regal")
        ' The grid shows charge, location and date in that order, joined with " | ".
        Assert.Equal("C7 | Regal | 250101", Ctl(Of DataGridView)(main.pack, "dgv").Rows(0).Cells("Charge").Value)
        Assert.Contains(LogLines, Function(l) l.StartsWith("Menge 3 in Artikel A2 Charge/Serien-Nr C8 /Lager Regal nicht ausreichend"))
    End Sub

    <Fact>
    Public Sub WildcardBatchesThatFallShortAreEachTakenOnce()
        ' A1 now needs 10, while its batches C1 and C2 hold only 4 + 2 = 6 free.
        main.lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET Artikel_Menge = 10 WHERE ArtikelNr = 'A1'")
        main.lc.ExecuteNonQuery("INSERT INTO FK_SerienNr (lID, lArtikelID, lLagerId, szSerienNr, dftMengeFrei, dftMengeGesamt, fChargenNr) VALUES (1, 1, 1, 'C1', 4, 4, 1), (2, 1, 1, 'C2', 2, 2, 1)")
        main.selectedProfile.ChargenCheckWildcardAutozuweisung = True
        ShowPack()
        Scan("1001" & vbCrLf & "A1,10" & vbCrLf & "A2,3")
        Dim rows = Ctl(Of DataGridView)(main.pack, "dgv").Rows.Cast(Of DataGridViewRow).Where(Function(r) CStr(r.Cells("Artikel").Value) = "A1")
        ' Each batch is taken once, so A1's rows add up to 6, neither 10 nor more.
        Assert.Equal(6.0, rows.Sum(Function(r) CDbl(r.Cells("Menge ist").Value)))
    End Sub

    <Fact>
    Public Sub PartlyDeliveredReservationIsClosedByTheRemainingQuantity()
        main.lc.ExecuteNonQuery("INSERT INTO FK_Config (szName, lState) VALUES ('fArtikelReservierung', 1)")
        ' lArtikelID = LfdNr gives A1 the id 1, the article of reservation 1 inserted below.
        main.lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET lArtikelID = LfdNr")
        ' 5 reserved and 3 delivered; shipping A1 ×2 brings delivered to 3 + 2 = 5, so the test
        ' expects the reservation closed with fAbgeschlossen 1.
        main.lc.ExecuteNonQuery("INSERT INTO FK_Artikelreservierung (lID, lArtikelID, szVorgang, dftResMenge, dftGeliefertMenge) VALUES (1, 1, 'Auftrag < AB 1001 >', 5, 3)")
        ShowPack()
        Scan("1001" & vbCrLf & "A1,2" & vbCrLf & "A2,3")
        Ctl(Of Button)(main.pack, "btnWeiterf").PerformClick()
        Assert.Equal("1|5", String.Join("|", main.lc.GetRow("SELECT fAbgeschlossen, dftGeliefertMenge FROM FK_Artikelreservierung").ItemArray.Select(Function(v) CDbl(v))))
    End Sub

    <Fact>
    Public Sub Specialcode1002OrderWithNoOpenPositionsShowsAnEmptyGrid()
        ' Every position counts as fully delivered, so none is open.
        main.lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET Saldo_Menge_geliefert = Artikel_Menge")
        main.selectedProfile.Specialcode = "1002"
        main.selectedProfile.Pruefung_vollst = "geprüft"
        ShowPack()
        ' Only the order number is scanned; the label shows the order while the grid has no rows.
        Scan("1001")
        Assert.Equal("1001", Ctl(Of Label)(main.pack, "txtAuftrag1").Text)
        Assert.Equal(0, Ctl(Of DataGridView)(main.pack, "dgv").Rows.Count)
    End Sub

    <Fact>
    Public Sub DeliveryNoteIsPrintedToPdfAfterWeiterfuehren()
        main.selectedProfile.Auftrag_drucken = True
        ShowPack()
        Scan("1001" & vbCrLf & "A1,2" & vbCrLf & "A2,3")
        Ctl(Of Button)(main.pack, "btnWeiterf").PerformClick()
        ' The PDF lands in AuftragsExPDFDir, named after delivery note 1.
        Dim text As String = PdfText(Path.Combine(_dir, "Lieferschein-1.pdf"))
        ' Quantities appear with four decimals and a comma.
        For Each s In {"Lieferschein Nr. 1", "Artikel A1", "2,0000", "Artikel A2", "3,0000"}
            Assert.Contains(s, text)
        Next
    End Sub

    <Fact>
    Public Sub CheckedForwarderDeliveryNoteGetsItsArticleLabels()
        ' The delivery note LS-5 already exists, with Lieferart Spedition, and is checked rather
        ' than made from order 1001.
        Insert("FK_Auftrag", "AuftragsKennung", 2, "AuftragsNr", "LS-5", "KundenNr", "10001", "Anschrift_Firma", "Kunde AG", "Konditionen_Lieferart", "Spedition")
        Insert("FK_AuftragPos", "AuftragsKennung", 2, "AuftragsNr", "LS-5", "LfdNr", 1, "ArtikelNr", "A1", "Artikel_Bezeichnung", "Artikel A1", "Artikel_Menge", 2.0, "lLagerId", 1)
        main.selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS_Prüfen
        main.selectedProfile.Pruefung_vollst = "geprüft"
        main.selectedProfile.VDA_drucken = True
        ' Specialcodestring holds the quoted number of LS-5's customer.
        main.selectedProfile.Specialcodestring = "'10001'"
        ShowPack()
        Scan("LS-5" & vbCrLf & "A1,2")
        Ctl(Of Button)(main.pack, "btnWeiterf").PerformClick()
        ' The label PDF is named after the delivery note and a count starting at 0.
        Assert.Contains("Artikel A1", PdfText(Path.Combine(_dir, "Etikett-LS-5-0.pdf")))
    End Sub

    <Fact>
    Public Sub WorldshipXmlByOrderReferenceWeighsTheDeliveryNote()
        Insert("FK_Auftrag", "AuftragsKennung", 2, "AuftragsNr", "LS-9", "BestellNr", "K-77", "KundenNr", "10001", "Anschrift_Firma", "Kunde AG")
        ' The expected weight is quantity × unit weight: 3 × 0.5 = 1.5.
        Insert("FK_AuftragPos", "AuftragsKennung", 2, "AuftragsNr", "LS-9", "LfdNr", 1, "ArtikelNr", "A1", "Artikel_Menge", 3.0, "Artikel_kg_Einheit", 0.5)
        main.selectedProfile.Auftragstyp = 1
        ' LS-9 is found through BestellNr K-77 because Auftragstyp is 1; the XML file is named LS
        ' plus that number.
        Assert.True(_f.ExportUPSXml("K-77"))
        Dim xml = XDocument.Load(Path.Combine(_dir, "LSK-77.xml"))
        ' CStr formats 1.5 under the current culture, so the expected text follows the culture of
        ' the run.
        Assert.Equal(CStr(1.5), xml.Descendants.Single(Function(e) e.Name.LocalName = "ShipmentActualWeight").Value)
    End Sub

    <Fact>
    Public Sub PackingListOfTwoOrdersPickedByPrefixAsXmlAndPdf()
        ' Orders entered since PacklisteDatum (1970-01-01), each position with its own key LNr, as in Lexware.
        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET Datum_erfassung = '2024-03-01 00:00:00.000'")
        ' LNr = LfdNr gives 1001's positions the keys 1 and 2; the new orders use their own number
        ' as key, so no keys clash.
        main.lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET LNr = LfdNr")
        For Each nr In {"1002", "2001"}
            Insert("FK_Auftrag", "AuftragsKennung", 1, "AuftragsNr", nr, "KundenNr", "10001", "Anschrift_Firma", "Kunde AG", "Datum_erfassung", New Date(2024, 3, 1))
            Insert("FK_AuftragPos", "AuftragsKennung", 1, "AuftragsNr", nr, "LNr", CInt(nr), "LfdNr", 1, "ArtikelNr", "A1", "Artikel_Bezeichnung", "Artikel A1", "Artikel_Menge", 4.0, "lLagerId", 1)
        Next
        main.selectedProfile.PacklisteXMLAdd = True
        main.selectedProfile.PacklistePDFAblage = _dir
        main.selectedProfile.FOPKommissionierscheinAllInOne = True
        ' Prefix 100 picks 1001 and 1002 but not 2001, whose position may not appear in the XML.
        MakePackingList("100")
        ' Single: with AllInOne, one XML file holds both orders, and one PDF follows below.
        Dim xml = XDocument.Load(Directory.GetFiles(_dir, "Packliste*.xml").Single)
        Assert.Equal({"1001|A1|2,0000", "1001|A2|3,0000", "1002|A1|4,0000"},
                     xml.Descendants("PosNr").Select(Function(p) p.Element("PositionNr").Value & "|" & p.Element("Artikel_NR").Value & "|" & p.Element("Menge").Value))
        Dim text As String = PdfText(Directory.GetFiles(_dir, "Packliste*.pdf").Single)
        Assert.Contains("1002", text)
        Assert.Contains("4,0000", text)
    End Sub

    <Fact>
    Public Sub PackingListPositionWithoutArticleTakesNothingOfThePreviousArticle()
        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET Datum_erfassung = '2024-03-01 00:00:00.000'")
        main.lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET LNr = LfdNr")
        ' Only A2 gets a Matchcode, so the freight position right after it could show one only by
        ' carrying it over.
        main.lc.ExecuteNonQuery("UPDATE FK_Artikel SET Matchcode = 'Schraube' WHERE ArtikelNr = 'A2'")
        ' A second order with only a freight position, which has no article number.
        Insert("FK_Auftrag", "AuftragsKennung", 1, "AuftragsNr", "1002", "KundenNr", "10001", "Anschrift_Firma", "Kunde AG", "Datum_erfassung", New Date(2024, 3, 1))
        Insert("FK_AuftragPos", "AuftragsKennung", 1, "AuftragsNr", "1002", "LNr", 3, "LfdNr", 1, "Artikel_Bezeichnung", "Fracht", "Artikel_Menge", 1.0, "lLagerId", 1)
        main.selectedProfile.PacklisteXMLOnly = True
        main.selectedProfile.PacklistePDFAblage = _dir
        main.selectedProfile.FOPKommissionierscheinAllInOne = True
        MakePackingList("100")
        ' CStr of a missing element gives Nothing, which joins as empty, so a position either
        ' lacking these elements or holding empty ones passes.
        Dim xml = XDocument.Load(Directory.GetFiles(_dir, "Packliste*.xml").Single)
        Assert.Equal({"1001|A1|", "1001|A2|Schraube", "1002||"},
                     xml.Descendants("PosNr").Select(Function(p) p.Element("PositionNr").Value & "|" & CStr(p.Element("Artikel_NR")) & "|" & CStr(p.Element("Artikel_Matchcode"))))
    End Sub

    <Fact>
    Public Sub PackingListsPerInternetOrderEachHoldTheirOwnOrder()
        For Each nr In {"I1", "I2"}
            Insert("FK_Auftrag", "AuftragsKennung", 8, "AuftragsNr", nr, "KundenNr", "10001", "Anschrift_Firma", "Kunde AG", "Datum_erfassung", New Date(2024, 3, 1))
            Insert("FK_AuftragPos", "AuftragsKennung", 8, "AuftragsNr", nr, "LNr", If(nr = "I1", 11, 12), "LfdNr", 1, "ArtikelNr", "A1", "Artikel_Bezeichnung", "Artikel A1", "Artikel_Menge", 4.0, "lLagerId", 1)
        Next
        main.selectedProfile.ErweiterteAuftragssuche = True
        main.selectedProfile.PacklisteXMLOnly = True
        main.selectedProfile.PacklistePDFAblage = _dir
        ' Every MessageBoxForm is closed by its last button; the handler returns False for each
        ' form it sees.
        Dim boxes = Watch(Function(f)
                              If f.GetType.Name = "MessageBoxForm" Then f.Controls.OfType(Of Button).Last.PerformClick()
                              Return False
                          End Function)
        MakePackingList("I")
        boxes.Stop()
        ' Each order gets its own list, named after its order number.
        Assert.Equal({"Packliste-I1.xml", "Packliste-I2.xml"}, Directory.GetFiles(_dir, "Packliste*.xml").Select(AddressOf Path.GetFileName).OrderBy(Function(n) n))
    End Sub

    <Fact>
    Public Sub PackingListPerOrderWhoseDataFailsGivesNoPdfOfThePreviousOrder()
        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET Datum_erfassung = '2024-03-01 00:00:00.000'")
        main.lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET LNr = LfdNr")
        ' The middle order's number cannot be a file name, so its data file is not written.
        For Each nr In {"1002/1", "1003"}
            Insert("FK_Auftrag", "AuftragsKennung", 1, "AuftragsNr", nr, "KundenNr", "10001", "Anschrift_Firma", "Kunde AG", "Datum_erfassung", New Date(2024, 3, 1))
            ' 1002/1 gets LNr 3 and 1003 gets LNr 4, after 1001's keys 1 and 2.
            Insert("FK_AuftragPos", "AuftragsKennung", 1, "AuftragsNr", nr, "LNr", If(nr = "1003", 4, 3), "LfdNr", 1, "ArtikelNr", "A1", "Artikel_Bezeichnung", "Artikel A1", "Artikel_Menge", 4.0, "lLagerId", 1)
        Next
        main.selectedProfile.PacklistePDFAblage = _dir
        Dim boxes = Watch(Function(f)
                              If f.GetType.Name = "MessageBoxForm" Then f.Controls.OfType(Of Button).Last.PerformClick()
                              Return False
                          End Function)
        MakePackingList("100")
        boxes.Stop()
        ' The failed order is logged as an error rather than printed from the data of the order
        ' before it.
        Assert.Contains(LogLines, Function(l) l.StartsWith("Fehler beim Erstellen der PDF Datei der Packliste"))
    End Sub

    <Fact>
    Public Sub ProductGroupSheetsOfEveryOrderArePrintedWithListsPerOrder()
        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET Datum_erfassung = '2024-03-01 00:00:00.000'")
        ' 1001's positions belong to group 1 and 1002's to group 2, so each group sheet is needed.
        main.lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET LNr = LfdNr, WarengrpNr = 1")
        Insert("FK_Auftrag", "AuftragsKennung", 1, "AuftragsNr", "1002", "KundenNr", "10001", "Anschrift_Firma", "Kunde AG", "Datum_erfassung", New Date(2024, 3, 1))
        Insert("FK_AuftragPos", "AuftragsKennung", 1, "AuftragsNr", "1002", "LNr", 3, "LfdNr", 1, "ArtikelNr", "A1", "Artikel_Menge", 4.0, "lLagerId", 1, "WarengrpNr", 2)
        main.lc.ExecuteNonQuery("INSERT INTO FK_Warengruppe (WarengrpNr, Bezeichnung_kurz) VALUES (1, 'G1'), (2, 'G2')")
        ' The group sheets are looked up in the working folder.
        Environment.CurrentDirectory = _dir
        ' Empty files are enough, since the test reads only the log lines announcing each print.
        File.WriteAllText("G1.pdf", "")
        File.WriteAllText("G2.pdf", "")
        main.selectedProfile.PacklisteXMLOnly = True
        main.selectedProfile.PacklistePDFAblage = _dir
        main.selectedProfile.ZusatzAusdruckPDFWrGrpKurz = True
        main.selectedProfile.PacklisteDrucken = True
        MakePackingList("100")
        For Each g In {"G1", "G2"}
            Assert.Contains(LogLines, Function(l) l.StartsWith("Datei " & g & ".pdf wird gedruckt"))
        Next
    End Sub

    <Fact>
    Public Sub VdaSheetIsFilledWithTheDeliveryNotesValues()
        main.selectedProfile.VDA_drucken = True
        ' The template sits under the redirected config home, in TormeLio/ZalleNor/Vorlagen.
        Dim vorlagen As String = Path.Combine(_dir, "TormeLio/ZalleNor/Vorlagen")
        Directory.CreateDirectory(vorlagen)
        Using mappe As New ClosedXML.Excel.XLWorkbook
            ' Only the sheet name and A1 are set, so the assertions show that A1 is kept and the
            ' other cells come from the delivery note.
            mappe.AddWorksheet("VDA 4902").Cell(1, 1).Value = "Warenanhänger"
            mappe.SaveAs(Path.Combine(vorlagen, "VDAVorlageEtikett.xlsx"))
        End Using
        ShowPack()
        Scan("1001" & vbCrLf & "A1,2" & vbCrLf & "A2,3")
        Ctl(Of Button)(main.pack, "btnWeiterf").PerformClick()
        ' The filled sheet is saved as VDA1.xlsx, after delivery note 1.
        Using mappe As New ClosedXML.Excel.XLWorkbook(Path.Combine(_dir, "VDA1.xlsx"))
            Dim blatt = mappe.Worksheet(1)
            ' After the template's own A1 come the customer, the note number, the article, the
            ' quantity and the description.
            Assert.Equal({"Warenanhänger", "Kunde AG", "1", "A1", "2", "Artikel A1"},
                         {blatt.Cell(1, 1), blatt.Cell(2, 2), blatt.Cell(2, 6), blatt.Cell(6, 2), blatt.Cell(6, 6), blatt.Cell(8, 2)}.Select(Function(c) c.GetString))
        End Using
    End Sub
End Class
