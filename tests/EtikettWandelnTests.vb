Imports System.Xml.Linq
Imports ZalleNor

''' <summary>
''' The label and conversion modules' jobs behind the licence check, through main.label and main.wandeln as the
''' Etikettmodul and Wandelmodul items show them in the main window, on a stand-in company.
''' </summary>
Public Class EtikettWandelnTests
    Implements IDisposable

    ''' <summary>
    ''' CheckedMain skips OnLoad and OnShown, so showing it runs no licence check.
    ''' </summary>
    Private ReadOnly _f As New CheckedMain
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath, "etikett-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly _cwd As String = Environment.CurrentDirectory

    Public Sub New()
        ' The PDF and log folders point into _dir. Etikett looks for the rendered label files
        ' there.
        AfterTheCheck(New Profile With {.LexwareDatabase = "F1", .WandelnVonLieferantenNr = "70001", .WandelnZuKundenNr = "10001",
                                        .AuftragsExPDFDir = _dir, .Logverzeichnis = _dir})
        ' FOP as the program starts it, in its folder with fop.jar, fop.xconf and the label template.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Directory.CreateDirectory(_dir)
        ' Fresh module forms, as at the start: a disposed default instance is made anew.
        main.label.Dispose()
        main.wandeln.Dispose()
        ' Customer 10001 has price group 1. Its matrix prices of 2.5 for A1 and 4 for A2 are the
        ' net prices the conversion tests expect, because both articles have a price factor of 1.
        Sql("INSERT INTO FK_Lieferant (SheetNr, LieferantenNr, Matchcode) VALUES (1, '70001', 'Lieferant')",
            "INSERT INTO FK_Kunde (SheetNr, KundenNr, Matchcode, Konditionen_PreisgrpNr) VALUES (1, '10001', 'Kunde', 1)",
            "INSERT INTO FK_Artikel (SheetNr, ArtikelNr, Bezeichnung, Einheit, Vk_Preisfaktor) VALUES (1, 'A1', 'Schraube', 'Stk', 1)",
            "INSERT INTO FK_Artikel (SheetNr, ArtikelNr, Bezeichnung, Einheit, Vk_Preisfaktor) VALUES (2, 'A2', 'Mutter', 'Stk', 1)",
            "INSERT INTO FK_Preismatrix (ArtikelNr, MengeNr, PreisgrpNr, Vk_preis_eur) VALUES ('A1', 1, 1, 2.5)",
            "INSERT INTO FK_Preismatrix (ArtikelNr, MengeNr, PreisgrpNr, Vk_preis_eur) VALUES ('A2', 1, 1, 4)")
        ' The window is shown after the data is in place, so a module that lists articles when
        ' first shown lists these.
        _f.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' CloseMain removes the module forms from the panel before the window goes, then closes
        ' the company. The folders are deleted after that.
        CloseMain(_f)
        Directory.Delete(CompanyDb.DataDir, True)
        Environment.CurrentDirectory = _cwd
        Directory.Delete(_dir, True)
    End Sub

    Private Shared Sub Sql(ParamArray statements As String())
        For Each s In statements
            main.lc.ExecuteNonQuery(s)
        Next
    End Sub

    ''' <summary>An order (Kennung, number) with positions "article|quantity".</summary>
    Private Shared Sub Auftrag(kennung As Integer, nr As String, ParamArray positions As String())
        ' SheetNr is 100 plus the Kennung, so the order confirmation lands on 101, a number the
        ' pallet test links its EDI document to. LNr is Kennung*10 plus the position, so the first
        ' line of a delivery note is 21, the id its batch rows name.
        Sql($"INSERT INTO FK_Auftrag (SheetNr, AuftragsKennung, AuftragsNr, LieferantenNr, KundenNr) VALUES ({100 + kennung}, {kennung}, '{nr}', '70001', '10001')")
        For i = 0 To positions.Length - 1
            Dim p = positions(i).Split("|"c)
            ' An article missing from FK_Artikel, such as X9, gets the description "Frei".
            Sql($"INSERT INTO FK_AuftragPos (LNr, LfdNr, AuftragsKennung, AuftragsNr, ArtikelNr, Artikel_Bezeichnung, Artikel_Einheit, Artikel_Menge) " &
                $"VALUES ({kennung * 10 + i + 1}, {i + 1}, {kennung}, '{nr}', '{p(0)}', COALESCE((SELECT Bezeichnung FROM FK_Artikel WHERE ArtikelNr = '{p(0)}'), 'Frei'), 'Stk', {p(1)})")
        Next
    End Sub

    ''' <summary>The module as its menu item shows it.</summary>
    Private Function Modul(item As String) As Form
        ' DoEvents lets the module be shown in the panel before it is looked up. Single then
        ' requires exactly one form there.
        ClickMenu(_f, item & "ToolStripMenuItem")
        Application.DoEvents()
        Return Ctl(Of SplitContainer)(_f, "SplitContainer1").Panel1.Controls.OfType(Of Form).Single
    End Function

    ''' <summary>The customer order (Kennung 1) made by the conversion, as "article|quantity|net price" in order.</summary>
    Private Shared Function Zielpositionen() As String()
        ' The line is formatted in the current culture, so the price 2.5 reads "2,5" in the
        ' expected values.
        Return main.lc.GetTable("SELECT ArtikelNr, Artikel_Menge, dftArtikelpreisNetto FROM FK_AuftragPos WHERE AuftragsKennung = 1 ORDER BY LfdNr").Rows.Cast(Of DataRow).
            Select(Function(r) $"{r(0)}|{r(1)}|{r(2)}").ToArray
    End Function

    <Fact>
    Public Sub OrderPositionsAreListed()
        Auftrag(1, "AB-1", "A1|3", "A2|5")
        Dim f As Form = Modul("Etikettmodul")
        ' Entry 1 of the type list is used with the order confirmation (Kennung 1). Entry 2 is
        ' used with the delivery note in the pallet test.
        Ctl(Of ComboBox)(f, "cmbEtikettAuftragsart").SelectedIndex = 1
        Ctl(Of TextBox)(f, "txtEtikettAuftragsNr").Text = "AB-1"
        Ctl(Of Button)(f, "btnEtikettVorauswahl").PerformClick()
        ' Each list row is a DataRowView whose Anzeige joins the article number and description.
        ' Menge holds the order quantity.
        Assert.Equal({"A1 Schraube|3", "A2 Mutter|5"}, Ctl(Of ListBox)(f, "lbArtikel4Etikett").Items.Cast(Of DataRowView).Select(Function(r) r("Anzeige") & "|" & CDbl(r("Menge"))))
    End Sub

    <Fact>
    Public Sub TheWarehouseChosenBeforeIsChosenAgain()
        Sql("INSERT INTO FK_Lager (lId, Name) VALUES (2, 'Außenlager')")
        ' The saved "1" must bring back Außenlager, whose lId is 2, so the value works as a
        ' position in the list.
        main.rw.Save("cmbEtikettLager", "1")
        Assert.Equal("Außenlager", Ctl(Of ComboBox)(Modul("Etikettmodul"), "cmbEtikettLager").Text)
    End Sub

    ''' <summary>Previews the picked row with layout 1 and returns the label's data (its PosNr) as rendered.</summary>
    Private Function Etikett(f As Form) As XElement
        Ctl(Of Button)(f, "btnetikettPreview1").PerformClick()
        ' Exactly one label PDF may be in _dir, and it must begin with the PDF header. The data it
        ' was rendered from is in the EtikettenXML subfolder.
        Assert.StartsWith("%PDF", File.ReadAllText(Directory.GetFiles(_dir, "Etikett-*.pdf").Single))
        Return XDocument.Load(Directory.GetFiles(Path.Combine(_dir, "EtikettenXML"), "Etikett-*.xml").Single).Descendants("PosNr").Single
    End Function

    <Fact>
    Public Sub ArticleLabelIsRenderedWithItsFields()
        ' A1 has 7 in stock. With no order loaded, that 7 is what the label prints as Menge, next
        ' to the typed charge.
        Sql("INSERT INTO FK_LagerBestand (lArtikelId, lLagerId, Bestand) VALUES (1, 1, 7)")
        Dim f As Form = Modul("Etikettmodul")
        Ctl(Of ListBox)(f, "lbArtikel4Etikett").SelectedIndex = 0
        Ctl(Of TextBox)(f, "txtEtikett_ArtikelCharge").Text = "C-42"
        Dim pos As XElement = Etikett(f)
        Assert.Equal({"A1", "Schraube", "C-42", "7", "Stk"}, {"Artikel_NR", "Artikel_Text", "Pos_Charge", "Menge", "Einheit"}.Select(Function(n) pos.Element(n).Value))
    End Sub

    <Fact>
    Public Sub PalletLabelOfADeliveryNoteWithTwoBatches()
        main.selectedProfile.Specialcode = "1034"
        ' Batch entries as the profile's default layout builds them: charge|date (yyMMdd).
        IPluginLP.item.Chargenaufbau = {0, 1, 2, 3}
        IPluginLP.item.Chargentrennzeichen = "|"
        Dim edi As String = Path.Combine(_dir, "order.edi")
        ' The EDI file gives the customer's order reference and delivery party. The label shows
        ' them as AuftragsNr and AFF1.
        File.WriteAllText(edi, "UNA:+.? 'UNH+1+ORDERS:D:96A:UN'RFF+ON:PO-4711'NAD+DP+4012345000009::9'")
        Auftrag(1, "AB-7", "A1|10")
        Auftrag(2, "LS-7", "A1|10")
        ' Both orders share process 7. The EDI document is found through the confirmation's sheet
        ' 101, by way of its note contact and document. Position 21 carries two batches, C1 with 4
        ' and C2 with 6, each written as charge|date.
        Sql("UPDATE FK_Auftrag SET VorgangNr = 7, Anschrift_Firma = 'Kunde AG', Anschrift_Land = 'Deutschland'",
            "INSERT INTO FK_SerienNr (lID, szSerienNr) VALUES (1, 'C1|250101'), (2, 'C2|250102')",
            "INSERT INTO FK_SerNrAuftPos (lID, lSerienNrID, lAuftragsPosID, szAuftragsNr, dftMenge) VALUES (1, 1, 21, 'LS-7', 4), (2, 2, 21, 'LS-7', 6)",
            "INSERT INTO FK_AuftragNotizKontakt (lAuftragID, lKontaktID) VALUES (101, 1)",
            "INSERT INTO FK_KontaktDokument (lKontaktID, lDokumentID) VALUES (1, 1)",
            $"INSERT INTO FK_Dokument (lID, szDokumentDateiPfad) VALUES (1, '{edi}')")
        Dim f As Form = Modul("Etikettmodul")
        Ctl(Of ComboBox)(f, "cmbEtikettAuftragsart").SelectedIndex = 2
        Ctl(Of TextBox)(f, "txtEtikettAuftragsNr").Text = "LS-7"
        Ctl(Of Button)(f, "btnEtikettVorauswahl").PerformClick()
        ' The second row is the position's second batch, so the label carries C2, and the six
        ' digits after its bar become Pos_MHD as day.month.year.
        Ctl(Of ListBox)(f, "lbArtikel4Etikett").SelectedIndex = 1
        Dim pos As XElement = Etikett(f)
        ' AuftragsNr and the AFF fields belong to the order and sit two levels above the PosNr
        ' element.
        Assert.Equal({"PO-4711", "4012345000009", "2"}, {"AuftragsNr", "AFF1", "AFF2"}.Select(Function(n) pos.Parent.Parent.Element(n).Value))
        Assert.Equal({"A1 - Schraube", "C2", "02.01.2025", "2"}, {"Artikel_Kurzbez", "Artikel_Charge", "Pos_MHD", "AFF6"}.Select(Function(n) pos.Element(n).Value))
    End Sub

    <Fact>
    Public Sub SupplierOrderBecomesTheCustomersOrder()
        Auftrag(5, "B-1", "A1|3", "A2|5")
        ' The order list takes a NULL link field as not yet converted.
        Sql("UPDATE FK_Auftrag SET szUserdefined1 = NULL")
        Ctl(Of Button)(Modul("Wandelmodul"), "btnWandeln").PerformClick()
        ' Quantities are kept, and prices come from the customer's price group: A1 at 2.5 and A2
        ' at 4.
        Assert.Equal({"A1|3|2,5", "A2|5|4"}, Zielpositionen())
        Dim ab As String = main.lc.GetValue("SELECT AuftragsNr FROM FK_Auftrag WHERE AuftragsKennung = 1")
        ' The link runs both ways: the new customer order carries B-1, and the supplier order
        ' carries the new order's number. The second of these marks it as converted.
        Assert.Equal({"10001", "B-1", ab}, {main.lc.GetValue("SELECT KundenNr FROM FK_Auftrag WHERE AuftragsKennung = 1"),
                     main.lc.GetValue("SELECT szUserdefined1 FROM FK_Auftrag WHERE AuftragsKennung = 1"),
                     main.lc.GetValue("SELECT szUserdefined1 FROM FK_Auftrag WHERE AuftragsKennung = 5")})
    End Sub

    <Fact>
    Public Sub ArticleWithoutSalesPriceFactorKeepsItsPrice()
        ' A price factor of 0 is not applied, so A2 keeps its matrix price of 4.
        Sql("UPDATE FK_Artikel SET Vk_Preisfaktor = 0 WHERE ArtikelNr = 'A2'")
        Auftrag(5, "B-1", "A1|3", "A2|5")
        Ctl(Of Button)(Modul("Wandelmodul"), "btnWandeln").PerformClick()
        Assert.Equal({"A1|3|2,5", "A2|5|4"}, Zielpositionen())
    End Sub

    <Fact>
    Public Sub TargetCustomerChangesWhileTheSupplierHasNoOpenOrders()
        Sql("INSERT INTO FK_Kunde (SheetNr, KundenNr, Matchcode) VALUES (2, '10002', 'Zweitkunde')")
        ' Choosing the second customer writes its number straight into the profile, even while no
        ' supplier order is listed.
        Ctl(Of ComboBox)(Modul("Wandelmodul"), "cmbWandelnZielKdNr").SelectedIndex = 1
        Assert.Equal("10002", main.selectedProfile.WandelnZuKundenNr)
    End Sub

    <Fact>
    Public Sub ClickDuringTheConversionStartsNoSecondOne()
        main.selectedProfile.chkWandelnUnterartikelauseBayverwenden = True
        Sql("INSERT INTO FK_Artikel (SheetNr, ArtikelNr, Bezeichnung, lTextID_ebay) VALUES (3, 'A3', 'Set', 5)",
            "INSERT INTO FK_Text (lID, lKennung, szText) VALUES (5, 18, '||A1|1.5|1' || char(13, 10) || '||A2|2|1')")
        Auftrag(5, "B-1", "A3|2")
        Dim btn As Button = Ctl(Of Button)(Modul("Wandelmodul"), "btnWandeln")
        ' A click that waits in the queue while the positions are added.
        Dim queued As New Timer With {.Interval = 1}
        AddHandler queued.Tick, Sub()
                                    queued.Stop()
                                    btn.PerformClick()
                                End Sub
        queued.Start()
        btn.PerformClick()
        Assert.Equal({"A1|3|2,5", "A2|4|4"}, Zielpositionen())
    End Sub

    <Fact>
    Public Sub BillOfMaterialsArticleBecomesItsParts()
        main.selectedProfile.chkWandelnUnterartikelverwenden = True
        ' The bill of materials is 2 of A1 and 1 of A2 per set. For two sets that gives 4 and 2.
        Sql("INSERT INTO FK_Artikel (SheetNr, ArtikelNr, Bezeichnung, bStatus_stueckliste) VALUES (3, 'A3', 'Set', 1)",
            "INSERT INTO FK_Stueckliste (ArtikelNr, UnterartikelNr, Menge) VALUES ('A3', 'A1', 2)",
            "INSERT INTO FK_Stueckliste (ArtikelNr, UnterartikelNr, Menge) VALUES ('A3', 'A2', 1)")
        Auftrag(5, "B-1", "A3|2")
        Ctl(Of Button)(Modul("Wandelmodul"), "btnWandeln").PerformClick()
        Assert.Equal({"A1|4|2,5", "A2|2|4"}, Zielpositionen())
    End Sub

    ''' <summary>
    ''' Converts order B-1 of two article sets A3 in file mode, with an article file per article whose lines read
    ''' "Pos;Text;ArtikelNr;Menge;Lager;Lieferant" below that header.
    ''' </summary>
    Private Sub WandelnMitArtikeldateien(ParamArray dateien As (Artikel As String, Zeilen As String())())
        ' A3 has no bill of materials and no eBay text, so its split can only come from A3.csv in
        ' this folder. chkWandelnProjektOnly is turned off for this file mode.
        Dim dir As String = Path.Combine(_dir, "dateien")
        Directory.CreateDirectory(dir)
        For Each d In dateien
            File.WriteAllLines(Path.Combine(dir, d.Artikel & ".csv"), {"Pos;Text;ArtikelNr;Menge;Lager;Lieferant"}.Concat(d.Zeilen))
        Next
        main.selectedProfile.chkWandelnUnterartikelausDateiverwenden = True
        main.selectedProfile.chkWandelnProjektOnly = False
        main.selectedProfile.UnterartikelausDateiPfad = dir
        Sql("INSERT INTO FK_Artikel (SheetNr, ArtikelNr, Bezeichnung) VALUES (3, 'A3', 'Set')")
        Auftrag(5, "B-1", "A3|2")
        Ctl(Of Button)(Modul("Wandelmodul"), "btnWandeln").PerformClick()
    End Sub

    <Fact>
    Public Sub ArticleFileSplitsWithDecimalQuantities()
        ' Quantities in the file use a decimal point. For two sets, 1.5 gives 3 and 0.5 gives 1.
        ' The Lager column is given once as a number and once as a name.
        WandelnMitArtikeldateien(("A3", {"1;;A1;1.5;1;70001", "2;;A2;0.5;Hauptlager;70001"}))
        Assert.Equal({"A1|3|2,5", "A2|1|4"}, Zielpositionen())
    End Sub

    <Fact>
    Public Sub ArticleFileLineOfAnArticleMissingInLexwareIsSkippedThoughItHasAFile()
        ' A9 has a file of its own, but no article in the company. Its line is dropped with a log
        ' entry, and A9's own file adds nothing.
        WandelnMitArtikeldateien(("A3", {"1;;A1;1.5;1;70001", "2;;A9;1;1;70001"}), ("A9", {"1;;A2;2;1;70001"}))
        Assert.Equal({"A1|3|2,5"}, Zielpositionen())
        ' The entry is looked for in the log form's list, in the text of its fourth column.
        Assert.Contains(Ctl(Of ListView)(main.log, "lstLog").Items.Cast(Of ListViewItem), Function(i) i.SubItems(3).Text.StartsWith("Artikel A9 ist in Lexware nicht vorhanden"))
    End Sub

    <Fact>
    Public Sub EBayFieldSplitsTheArticle()
        main.selectedProfile.chkWandelnUnterartikelauseBayverwenden = True
        Sql("INSERT INTO FK_Artikel (SheetNr, ArtikelNr, Bezeichnung, lTextID_ebay) VALUES (3, 'A3', 'Set', 5)",
            "INSERT INTO FK_Text (lID, lKennung, szText) VALUES (5, 18, '||A1|1.5|1' || char(13, 10) || '||A2|2|1')")
        Auftrag(5, "B-1", "A3|2")
        Auftrag(5, "B-0", "A1|1")
        Dim btn As Button = Ctl(Of Button)(Modul("Wandelmodul"), "btnWandeln")
        ' The first click converts B-1 with the eBay split. The second click must convert B-0 too,
        ' whose article has no eBay lines.
        btn.PerformClick()
        Assert.Equal({"A1|3|2,5", "A2|4|4"}, Zielpositionen())
        ' The next one, an order without eBay lines, is converted too.
        btn.PerformClick()
        Assert.NotEqual("", main.lc.GetValue("SELECT szUserdefined1 FROM FK_Auftrag WHERE AuftragsKennung = 5 AND AuftragsNr = 'B-0'"))
    End Sub

    <Fact>
    Public Sub EBayFieldSplitsEveryPosition()
        main.selectedProfile.chkWandelnUnterartikelauseBayverwenden = True
        Sql("INSERT INTO FK_Artikel (SheetNr, ArtikelNr, Bezeichnung, lTextID_ebay) VALUES (3, 'A3', 'Set', 5)",
            "INSERT INTO FK_Artikel (SheetNr, ArtikelNr, Bezeichnung, lTextID_ebay) VALUES (4, 'A4', 'Paar', 6)",
            "INSERT INTO FK_Text (lID, lKennung, szText) VALUES (5, 18, '||A1|1.5|1'), (6, 18, '||A2|2|1')")
        Auftrag(5, "B-1", "A3|2", "A4|1")
        Ctl(Of Button)(Modul("Wandelmodul"), "btnWandeln").PerformClick()
        ' Each position is split by its own eBay text: A3 twice gives 3 of A1, and A4 once gives 2
        ' of A2. The lines are sorted because their order is not checked.
        Assert.Equal({"A1|3|2,5", "A2|2|4"}, Zielpositionen().OrderBy(Function(p) p))
    End Sub

    <Fact>
    Public Sub BatchEndsAtAnOrderThatCannotBeConverted()
        main.selectedProfile.chkWandelnStapel = True
        Auftrag(5, "B-1", "A1|3")
        Dim f As Form = Modul("Wandelmodul")
        ' The target customer is gone, so the customer order cannot be made.
        Sql("DELETE FROM FK_Kunde")
        ' Should the batch retry the order, another supplier empties its list after a while.
        Using t As New System.Threading.Timer(Sub(s) main.selectedProfile.WandelnVonLieferantenNr = "", Nothing, 3000, Threading.Timeout.Infinite)
            Ctl(Of Button)(f, "btnWandeln").PerformClick()
        End Using
        ' Exactly one error entry is allowed, so the batch made a single attempt.
        Assert.Single(Ctl(Of ListView)(main.log, "lstLog").Items.Cast(Of ListViewItem), Function(i) i.SubItems(3).Text.StartsWith("Fehler beim Erstellen des Auftrages"))
    End Sub

    <Fact>
    Public Sub ArticleUnknownToLexwareBecomesAManualPosition()
        Auftrag(5, "B-1", "A1|3", "X9|2")
        ' A manual position makes its goods group, which the program asks to check.
        Watch(Function(f)
                  If f.Text <> "Info" Then Return False
                  f.Controls.OfType(Of Button).Single.PerformClick()
                  Return True
              End Function)
        Ctl(Of Button)(Modul("Wandelmodul"), "btnWandeln").PerformClick()
        ' X9 is unknown to the company, so it becomes a manual position with price 0 and a log
        ' entry.
        Assert.Equal({"A1|3|2,5", "X9|2|0"}, Zielpositionen())
        Assert.Contains(Ctl(Of ListView)(main.log, "lstLog").Items.Cast(Of ListViewItem), Function(i) i.SubItems(3).Text.StartsWith("Artikel X9 im Lexware nicht vorhanden"))
    End Sub

    <Fact>
    Public Sub ManualPositionCarriesItsPriceAndSums()
        Auftrag(1, "AB-1")
        ' The company keeps net prices (bBrutto 0), and the goods group for 19 % exists.
        Lexware.ReadConfig()
        Sql("INSERT INTO FK_Warengruppe (WarengrpNr, Bezeichnung) VALUES (1, 'ZalleNor 19%')")
        Dim pos As New IPlugin.Item With {.ItemNo = "X9", .OrderQuantity = 3, .Einzelpreis = 10}
        Call New Lexware().AddManualOrderItem("AB-1", pos, 1, Lexware.Type.AB, IPlugin.GeoZoneType.Inland)
        ' Three at 10 net gives a unit gross price of 10 × 1.19 = 11.9, a net sum of 30, a gross
        ' sum of 35.7, and tax of 35.7 − 30 = 5.7.
        Assert.Equal({10, 11.9, 30, 35.7, 5.7}, main.lc.GetRow("SELECT dftArtikelpreisNetto, dftArtikelpreisBrutto, Summen_netto, Summen_brutto, Summen_ust_gesamt FROM FK_AuftragPos WHERE ArtikelNr = 'X9'").ItemArray.Select(Function(v) CDbl(v)))
    End Sub
End Class
