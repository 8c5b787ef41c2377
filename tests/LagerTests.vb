Imports ZalleNor

''' <summary>
''' The Lager module's bookings behind the licence check, as the Lagermodul item shows main.lager. frmMain's Load is
''' the licence check, so the window is shown as after it (the module's buttons click only on a shown window). Warehouses
''' 1, 2 and 3; articles A1 without batches and B1 with batches.
''' </summary>
Public Class LagerTests
    Implements IDisposable

    ''' <summary>
    ''' The main window for every test: shown in the constructor so the module's buttons can be
    ''' clicked, and closed through CloseMain in Dispose.
    ''' </summary>
    Private ReadOnly _f As New CheckedMain
    ''' <summary>
    ''' A fresh folder per test instance under the temp path. It is used as log folder, profile
    ''' location and export or import root, and Dispose deletes it. The "N" format gives 32 hex
    ''' digits without hyphens.
    ''' </summary>
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath, "lager-" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        ' The profile points the connection at company F1 and sends logs into _dir. The Korrektur
        ' test's restore assertion runs with LagerBuchungsartSpeichern set here.
        AfterTheCheck(New Profile With {.LexwareDatabase = "F1", .Logverzeichnis = _dir, .LagerBuchungsartSpeichern = True})
        ' The window saves the profile to "profil" when it closes and shows the module saved under "modul" when it opens.
        main.rw.Save("profil", Path.Combine(_dir, "profil.lpp"))
        main.rw.Save("modul", "Lager")
        ' Warehouse 1 is already in the company database, so only 2 and 3 are inserted.
        main.lc.ExecuteNonQuery("INSERT INTO FK_Lager (lId, Name) VALUES (2, 'Außenlager'), (3, 'Lager 3')")
        ' SheetNr is the article id that the stock and batch tables refer to: A1 is 1 and B1 is 2,
        ' which is why stock rows read "1|…" for A1 and "2|…" for B1. fSerienChargenNr = 1 makes
        ' B1 the batch article.
        main.lc.ExecuteNonQuery("INSERT INTO FK_Artikel (ArtikelNr, SheetNr, bStatus_lager, fSerienChargenNr) VALUES ('A1', 1, 1, 0), ('B1', 2, 1, 1)")
        _f.Show()
        ' Opening the Lager module through its menu item puts every test inside main.lager before
        ' it books.
        Click("LagermodulToolStripMenuItem")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' main.lager is only hidden, not closed, so its radio choice outlives the test. Resetting
        ' to single booking first keeps the next test from starting in the last test's booking
        ' type.
        Ctl(Of RadioButton)(main.lager, "rbLagerEinzelbuchung").Checked = True
        main.lager.Hide()
        CloseMain(_f)
        ' Directory.Delete throws on a missing folder, hence the check.
        If Directory.Exists(_dir) Then Directory.Delete(_dir, True)
    End Sub

    ''' <summary>Stock rows (article, warehouse, Bestand) and batches (id, article, warehouse, batch, free, total, 1 = batch).</summary>
    Private Shared Sub Seed(stock As String, batches As String)
        main.lc.ExecuteNonQuery("INSERT INTO FK_LagerBestand (lArtikelId, lLagerId, Bestand) VALUES " & stock)
        ' Both strings are pasted raw after VALUES, so each must hold one or more parenthesised
        ' tuples. An empty string leaves an incomplete statement, which ExecuteNonQuery answers
        ' with a LexCommException.
        main.lc.ExecuteNonQuery("INSERT INTO FK_SerienNr (lID, lArtikelID, lLagerId, szSerienNr, dftMengeFrei, dftMengeGesamt, fChargenNr) VALUES " & batches)
    End Sub

    Private Shared Function Rows(sql As String) As String()
        ' Each row becomes its fields joined by "|", and a NULL field turns into empty text. For
        ' example, a journal row without a batch reads "A1|1|5|".
        Return main.lc.GetTable(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray
    End Function

    Private Shared Function Stock() As String()
        ' Ordering by article and then warehouse keeps the asserted arrays stable.
        Return Rows("SELECT lArtikelId, lLagerId, Bestand FROM FK_LagerBestand ORDER BY 1, 2")
    End Function

    Private Shared Function Batches() As String()
        ' Only the free quantity is read; the total is not checked.
        Return Rows("SELECT lArtikelID, lLagerId, szSerienNr, dftMengeFrei FROM FK_SerienNr ORDER BY 1, 2, 3")
    End Function

    Private Shared Function Journal() As String()
        ' The left joins keep journal rows that have no batch link, and their batch field is
        ' empty. A booking linked to two batches would give two rows. lNr gives booking order.
        Return Rows("SELECT j.szArtikelNr, j.lLagerId, j.dftMenge, s.szSerienNr FROM FK_Lagerjournal j LEFT JOIN FK_LagerjournalSerienNr l ON l.lLagerjournalID = j.lNr LEFT JOIN FK_SerienNr s ON s.lID = l.lSerienNrID ORDER BY j.lNr")
    End Function

    Private Sub Click(item As String)
        CType(Ctl(Of MenuStrip)(_f, "MenuStrip").Items(item), ToolStripMenuItem).PerformClick()
    End Sub

    ''' <summary>Chooses the booking type, fills the fields as typed and clicks the button.</summary>
    Private Shared Sub Book(type As String, button As String, artikel As String, menge As String, Optional von As String = "", Optional zu As String = "")
        ' The type is chosen first, then all four fields are written and the button is clicked.
        ' Passing "" for von and zu clears what the previous booking left in them.
        Ctl(Of RadioButton)(main.lager, type).Checked = True
        Ctl(Of TextBox)(main.lager, "txtumbArtikel").Text = artikel
        Ctl(Of TextBox)(main.lager, "txtumbMenge").Text = menge
        Ctl(Of TextBox)(main.lager, "txtumbLagerVon").Text = von
        Ctl(Of TextBox)(main.lager, "txtumbLagerZu").Text = zu
        Ctl(Of Button)(main.lager, button).PerformClick()
    End Sub

    Private Shared Function LogText() As String
        ' Sub-item 3 holds the message text. Joining every entry with LF lets Assert.Contains
        ' search the whole log at once.
        Return String.Join(vbLf, Ctl(Of ListView)(main.log, "lstLog").Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(3).Text))
    End Function

    <Fact>
    Public Sub EinbuchungBooksInWithAndWithoutBatch()
        Book("rbEinbuchen", "btnEinbuchen", "A1", "5")
        ' Batch article B1 names its new batch in the zu field. The A1 booking has no batch, so
        ' its journal row ends empty.
        Book("rbEinbuchen", "btnEinbuchen", "B1", "4", zu:="CH1")
        Assert.Equal({"1|1|5", "2|1|4"}, Stock())
        Assert.Equal({"2|1|CH1|4"}, Batches())
        Assert.Equal({"A1|1|5|", "B1|1|4|CH1"}, Journal())
    End Sub

    <Fact>
    Public Sub EinbuchungOfDataCollectorType3IntoWarehouse2LeavesWarehouse1()
        main.selectedProfile.DatensammlerimportTyp = 3
        Seed("(2, 1, 3)", "(1, 2, 1, 'CH0', 3, 3, 1)")
        ' With data collector type 3 and this combo on its second entry, the booking lands in
        ' warehouse 2: a new "2|2|4" row and batch appear, while warehouse 1 keeps its 3 and its
        ' CH0.
        Ctl(Of ComboBox)(main.lager, "cmbLagerLxLager").SelectedIndex = 1
        Book("rbEinbuchen", "btnEinbuchen", "B1", "4", zu:="CH1")
        Assert.Equal({"2|1|3", "2|2|4"}, Stock())
        Assert.Equal({"2|1|CH0|3", "2|2|CH1|4"}, Batches())
    End Sub

    <Fact>
    Public Sub AusbuchungBooksOutBatchByBatchAndRefusesTooMuch()
        Seed("(1, 1, 5), (2, 1, 11)", "(1, 2, 1, 'CH1', 3, 3, 1), (2, 2, 1, 'CH2', 4, 4, 1), (3, 2, 1, 'L5#251201', 4, 4, 1)")
        ' A batch named as the Pack module names it, scanned without its date: the scanner's Enter books out.
        Ctl(Of RadioButton)(main.lager, "rbAusbuchen").Checked = True
        Ctl(Of TextBox)(main.lager, "txtumbArtikel").Text = "B1"
        Ctl(Of TextBox)(main.lager, "txtumbMenge").Text = "3"
        ' The trailing newline is the scanner's Enter. It books 3 of B1 from L5#251201 (4 → 1),
        ' which the typed "L5" matches without its date part. B1's stock goes from 11 to 8.
        Ctl(Of TextBox)(main.lager, "txtumbLagerVon").Text = "L5" & vbNewLine
        Book("rbAusbuchen", "btnAusbuchen", "A1", "2")
        ' "CH%" matches both CH batches, which hold 7. The 5 are taken as 3 from CH1 (emptied) and
        ' 2 from CH2, leaving B1's stock at 3.
        Book("rbAusbuchen", "btnAusbuchen", "B1", "5", von:="CH%")
        ' Only CH2's 2 are left under CH%, which is less than 3. The booking is refused and
        ' logged, and nothing changes.
        Book("rbAusbuchen", "btnAusbuchen", "B1", "3", von:="CH%")
        ' A1 holds 3 after the first out-booking, and taking 4 would go negative. It is refused
        ' with a log entry, so A1 stays at 3.
        Book("rbAusbuchen", "btnAusbuchen", "A1", "4")
        Assert.Equal({"1|1|3", "2|1|3"}, Stock())
        Assert.Equal({"2|1|CH1|0", "2|1|CH2|2", "2|1|L5#251201|1"}, Batches())
        Assert.Equal({"B1|1|-3|L5#251201", "A1|1|-2|", "B1|1|-3|CH1", "B1|1|-2|CH2"}, Journal())
        Assert.Contains("Artikelmenge im Lager CH% (2) kleiner als zu entnehmende Menge (3)", LogText())
        Assert.Contains("Lagerbestand in Lager 1 für Artikelnummer A1 wird nach Abzug von 4 negativ", LogText())
    End Sub

    <Fact>
    Public Sub InvoiceBooksItsBatchOutOfTheGivenWarehouseOnly()
        ' Stock is booked with the invoice; the batch CH1 lies in warehouses 1 and 2.
        main.lc.ExecuteNonQuery("UPDATE FK_Firma SET bLagerbuchungBeiRE = 1")
        Seed("(2, 1, 5), (2, 2, 5)", "(1, 2, 1, 'CH1', 5, 5, 1), (2, 2, 2, 'CH1', 5, 5, 1)")
        ' The invoice header (AuftragsKennung 3) must exist before an item is added to RG-1.
        main.lc.ExecuteNonQuery("INSERT INTO FK_Auftrag (SheetNr, AuftragsKennung, AuftragsNr) VALUES (1, 3, 'RG-1')")
        Call New Lexware().AddOrderItem("RG-1", New IPlugin.Address, New IPlugin.Item With {.ItemNo = "B1", .OrderQuantity = 2, .Charge = "CH1"}, 1, Lexware.Type.RG, "")
        ' Only warehouse 2's CH1 is asserted, and it must still hold its full 5.
        Assert.Contains("2|2|CH1|5", Batches())
    End Sub

    <Fact>
    Public Sub UmbuchungMovesBetweenWarehouses()
        With main.selectedProfile
            .Specialcode = "1012,1039" : .Trennzeichen = 1
        End With
        Seed("(1, 1, 5), (2, 1, 7), (2, 2, 3), (2, 3, 4)", "(1, 2, 1, 'CH1', 3, 3, 1), (2, 2, 1, 'CH2', 4, 4, 1), (3, 2, 2, 'CH1', 1, 1, 1), (4, 2, 2, 'CH3', 2, 2, 1), (5, 2, 3, 'CH1', 4, 4, 1)")
        ' With the target combo on its second entry, the first two moves go from warehouse 1 to
        ' warehouse 2.
        Ctl(Of ComboBox)(main.lager, "cmbLagerLxLagerZu").SelectedIndex = 1
        ' B1 5 from CH% into CH1: 3 from CH1 and 2 from CH2 leave warehouse 1, and both arrive in
        ' warehouse 2's CH1 (1 + 5 = 6). Each move is a minus row and a plus row in the journal.
        Book("rbUmbuchen", "btnUmbuchen", "B1", "5", "CH%", "CH1")
        ' A1 has no batches, so the zu text does not name a batch. A1 moves 2 from warehouse 1 (5
        ' → 3) to warehouse 2 (new, 2).
        Book("rbUmbuchen", "btnUmbuchen", "A1", "2", zu:="Regal 2")
        ' From 2 to 3, chosen by the UMB header typed a key at a time, with the Lager combo on 2: warehouse 1 keeps its stock.
        For Each key As Char In "UMB;;2>3" & vbNewLine
            ' Appending one character at a time makes each change arrive as a typed key would, and
            ' the final newline ends the header.
            Ctl(Of TextBox)(main.lager, "txtLagerInputbox").Text &= key
        Next
        Ctl(Of ComboBox)(main.lager, "cmbLagerLxLager").SelectedIndex = 1
        ' Now from warehouse 2 to 3: CH1 gives its 6 and CH3 gives 1 of its 2, and warehouse 3's
        ' CH1 grows from 4 to 11. B1 ends at 7 − 5 = 2, 3 + 5 − 7 = 1 and 4 + 7 = 11.
        Book("rbUmbuchen", "btnUmbuchen", "B1", "7", "CH%", "CH1")
        Assert.Equal({"1|1|3", "1|2|2", "2|1|2", "2|2|1", "2|3|11"}, Stock())
        Assert.Equal({"2|1|CH1|0", "2|1|CH2|2", "2|2|CH1|0", "2|2|CH3|1", "2|3|CH1|11"}, Batches())
        Assert.Equal({"B1|1|-3|CH1", "B1|2|3|CH1", "B1|1|-2|CH2", "B1|2|2|CH1", "A1|1|-2|", "A1|2|2|", "B1|2|-6|CH1", "B1|3|6|CH1", "B1|2|-1|CH3", "B1|3|1|CH1"}, Journal())
    End Sub

    <Fact>
    Public Sub KorrekturSetsTheCountedStockAndIsRemembered()
        Seed("(1, 1, 5), (2, 1, 3)", "(1, 2, 1, 'CH1', 3, 3, 1)")
        ' A correction sets the counted amount. B1 goes from 3 to 5, so the journal records the
        ' difference, +2 on CH1.
        Book("rbnKorrektur", "btnKorrektur", "B1", "5", von:="CH1")
        ' A1 goes from 5 to the counted 2, which the journal records as −3.
        Book("rbnKorrektur", "btnKorrektur", "A1", "2")
        Assert.Equal({"1|1|2", "2|1|5"}, Stock())
        Assert.Equal({"2|1|CH1|5"}, Batches())
        Assert.Equal({"B1|1|2|CH1", "A1|1|-3|"}, Journal())
        ' Another module and back: the Korrektur mode chosen last is restored.
        Ctl(Of RadioButton)(main.lager, "rbnKorrektur").Checked = False
        Click("EtikettmodulToolStripMenuItem")
        Click("LagermodulToolStripMenuItem")
        Assert.True(Ctl(Of RadioButton)(main.lager, "rbnKorrektur").Checked)
    End Sub

    <Fact>
    Public Sub AutomaticBatchChoiceBooksOutWholeBatchesAndWritesTheCsv()
        main.selectedProfile.LagerbuchnungAutoCharge = True
        main.selectedProfile.Specialcode = "1012,1014"
        main.selectedProfile.LagerbuchnungAutoChargeExpDirectory = _dir
        ' CreateDirectory does nothing when the folder already exists.
        Directory.CreateDirectory(_dir)
        Seed("(2, 1, 17)", "(1, 2, 1, '350101', 4, 4, 1), (2, 2, 1, 'X1', 10, 10, 1), (3, 2, 1, '250101', 3, 3, 1)")
        ' Automatic choice takes whole batches in ascending name order among 250101 and 350101,
        ' passing over X1. Here 3 + 4 = 7 go out for the 5 asked, so stock falls from 17 to 10.
        Book("rbAusbuchen", "btnAusbuchen", "B1", "5")
        Assert.Equal({"2|1|10"}, Stock())
        Assert.Equal({"2|1|250101|0", "2|1|350101|0", "2|1|X1|10"}, Batches())
        Assert.Equal({"B1|1|-3|250101", "B1|1|-4|350101"}, Journal())
        ' The export holds one line per batch booked out, in journal order.
        Assert.Equal({"2,1,250101", "2,2,350101"}, File.ReadAllLines(Directory.GetFiles(_dir, "*.csv").Single))
    End Sub
    <Fact>
    Public Sub BookingListFilesFromTheImportFolderBookInAndOut()
        Dim import As String = Path.Combine(_dir, "import")
        Directory.CreateDirectory(import)
        With main.selectedProfile
            .DateiimportLager = True : .DateiimportLagerAutoOpen = True : .DateiimportLagerVerzeichnis = import : .Specialcode = "1012,1039" : .mitCharge = True
        End With
        Ctl(Of RadioButton)(main.lager, "rbLagerBuchungsliste").Checked = True
        ' The first line names the list type; X9 is not an article and must only be logged.
        File.WriteAllLines(Path.Combine(import, "we.csv"), {"WE", "A1,5", "B1,4,CH1", "X9,1"})
        ' Another module and back: the module reads its import folder again and opens the file.
        Click("EtikettmodulToolStripMenuItem")
        ' Returning to the module makes it read the import folder again and open we.csv.
        Click("LagermodulToolStripMenuItem")
        File.WriteAllLines(Path.Combine(import, "wa.csv"), {"WA", "A1,2", "B1,1,CH1"})
        ' The wait lasts at most 100 × 100 ms, about 10 s, until wa.csv has been moved to
        ' Lagerdateien. DoEvents lets the window's queued work run on this same thread meanwhile.
        For i = 1 To 100
            If File.Exists(Path.Combine(_dir, "Lagerdateien", "wa.csv")) Then Exit For
            Application.DoEvents() : Threading.Thread.Sleep(100)
        Next
        ' A1: +5 − 2 = 3; B1: +4 − 1 = 3, all of it in CH1.
        Assert.Equal({"1|1|3", "2|1|3"}, Stock())
        Assert.Equal({"2|1|CH1|3"}, Batches())
        Assert.Equal({"A1|1|5|", "B1|1|4|CH1", "A1|1|-2|", "B1|1|-1|CH1"}, Journal())
        Assert.Contains("Artikel 'X9' wurde nicht gefunden", LogText())
        Assert.Equal({"wa.csv", "we.csv"}, Directory.GetFiles(Path.Combine(_dir, "Lagerdateien")).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n))
        ' Each processed list is moved out of the import folder, so the folder ends empty.
        Assert.Empty(Directory.GetFiles(import))
    End Sub
End Class
