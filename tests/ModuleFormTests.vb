Imports ZalleNor

''' <summary>
''' The module forms as main holds them and the menu shows them, behind the licence check: the pack job from scanner
''' text to the delivery note, and the shipping module's invoices-only button.
''' </summary>
Public Class ModuleFormTests
    Implements IDisposable

    Private ReadOnly _f As New frmMain

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets a fresh frmMain and its own
    ''' order 1001; PackTests builds one of these to get the same data.
    ''' </summary>
    Public Sub New()
        AfterTheCheck(New Profile With {.LexwareDatabase = "F1"})
        ' An order confirmation 1001 with A1 ×2 and A2 ×3, both in stock in warehouse 1.
        Insert("FK_Kunde", "KundenNr", "10001", "Anschrift_Firma", "Kunde AG")
        ' Each tuple holds the SheetNr, the ArtikelNr and the ordered quantity; 2 and 3 lie below
        ' the stock of 10 inserted for each article.
        For Each a In {Tuple.Create(1, "A1", 2.0), Tuple.Create(2, "A2", 3.0)}
            Insert("FK_Artikel", "SheetNr", a.Item1, "ArtikelNr", a.Item2, "Bezeichnung", "Artikel " & a.Item2, "bStatus_lager", 1)
            Insert("FK_LagerBestand", "lArtikelId", a.Item1, "lLagerId", 1, "Bestand", 10.0)
            Insert("FK_AuftragPos", "AuftragsKennung", 1, "AuftragsNr", "1001", "LfdNr", a.Item1, "ArtikelNr", a.Item2, "Artikel_Bezeichnung", "Artikel " & a.Item2,
                   "Artikel_Menge", a.Item3, "lLagerId", 1)
        Next
        Insert("FK_Auftrag", "AuftragsKennung", 1, "AuftragsNr", "1001", "KundenNr", "10001", "Anschrift_Firma", "Kunde AG")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseMain(_f)
    End Sub

    ''' <summary>
    ''' Shows the Pack module through its menu item before filling txtInput, then returns the
    ''' module's grid for the test to read.
    ''' </summary>
    Private Function Scan(text As String) As DataGridView
        ClickMenu(_f, "PackmodulToolStripMenuItem")
        Ctl(Of TextBox)(main.pack, "txtInput").Text = text
        Press(main.pack, "btnEinlesen")
        Return Ctl(Of DataGridView)(main.pack, "dgv")
    End Function

    <Fact>
    Public Sub PackJobMatchesTheScanAndContinuesToTheDeliveryNote()
        ' The scanner text has the order number on its first line, then one article,quantity pair
        ' per line.
        Dim dgv = Scan("1001" & vbCrLf & "A1,2" & vbCrLf & "A2,3")
        Dim rows = dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Artikel").Value & "|" & r.Cells("Menge soll").Value & "|" & r.Cells("Menge ist").Value)
        Assert.Equal({"A1|2|2", "A2|3|3"}, rows)
        Press(main.pack, "btnWeiterf")
        ' Continuing writes one new order with AuftragsKennung 2 and lowers stock: 10 − 2 = 8 for
        ' A1 and 10 − 3 = 7 for A2.
        Assert.Equal(1L, main.lc.GetValue("SELECT COUNT(*) FROM FK_Auftrag WHERE AuftragsKennung = 2"))
        Assert.Equal({8.0, 7.0}, main.lc.GetTable("SELECT Bestand FROM FK_LagerBestand ORDER BY lArtikelId").Rows.Cast(Of DataRow).Select(Function(r) CDbl(r(0))))
    End Sub

    <Fact>
    Public Sub MoreScannedThanOrderedShowsTheScannedQuantityInRed()
        ' A1 is scanned 3 times against 2 ordered.
        Dim row = Scan("1001" & vbCrLf & "A1,3" & vbCrLf & "A2,3").Rows(0)
        Assert.Equal({"A1", "3", "2"}, {row.Cells("Artikel").Value, row.Cells("Menge ist").Value, row.Cells("Menge soll").Value}.Select(Function(v) CStr(v)))
        ' The test reads the marking from the Status cell's Tag, 2 for this case.
        Assert.Equal(2, CInt(row.Cells("Status").Tag))
    End Sub

    <Fact>
    Public Sub InvoicesOnlyButtonMakesTheInvoiceOfADeliveryNote()
        Dim file As String = Path.GetTempFileName()
        ' profil points at a temp file, deleted below, so anything the run saves to the profile
        ' goes there.
        main.rw.Save("profil", file)
        main.selectedProfile.v_Option_nicht_zugewiesene_Lieferart = True
        Scan("1001" & vbCrLf & "A1,2" & vbCrLf & "A2,3")
        Press(main.pack, "btnWeiterf")
        Dim ls As String = main.lc.GetValue("SELECT AuftragsNr FROM FK_Auftrag WHERE AuftragsKennung = 2")
        ClickMenu(_f, "VersandToolStripMenuItem")
        ' The test relies on index 2 listing the delivery note written above.
        Ctl(Of ComboBox)(main.send, "cmbAuftragsart").SelectedIndex = 2
        Press(main.send, "btnAktualisieren")
        Dim grid = Ctl(Of DataGridView)(main.send, "dgvVersand")
        ' Only the row of the new delivery note, found by its number ls, gets Etikett set.
        grid.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("AuftragsNr").Value) = ls).Cells("Etikett").Value = True
        Press(main.send, "BtnVersandcreateRGonly")
        IO.File.Delete(file)
        ' The invoice is written with AuftragsKennung 3 and carries the delivery note's positions,
        ' A1 ×2 and A2 ×3.
        Assert.Equal({"A1|2", "A2|3"}, main.lc.GetTable("SELECT ArtikelNr, Artikel_Menge FROM FK_AuftragPos WHERE AuftragsKennung = 3 ORDER BY LfdNr").Rows.Cast(Of DataRow).Select(Function(r) r(0) & "|" & CDbl(r(1))))
    End Sub
End Class
