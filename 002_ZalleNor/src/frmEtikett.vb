' Lets the user pick an article, either from the full article list, from a text search or from the
' positions of one order, and turns that choice into printed or previewed labels. Selecting a list
' row fills the text boxes. A create or preview button copies those boxes into a frmMain.Item and
' passes it to PrintArtikeletiketten. That method has ExportLxXML4Artikellabel write a Data object
' to XML, then runs java with fop.jar to render the XML through an XSL template into a PDF. When
' the profile's Specialcode contains 1034, pallet labels are built instead through
' PrintPalettenetiketten and ExportLxXML4Pallettlabel. The warehouse index, the order-type index
' and the day offset are written with rw.Save when they change and read back with rw.Read when the
' form is shown.
Imports System.ComponentModel
Imports System.IO


Public Class frmEtikett

    ''' <summary>
    ''' Builds the form so it can be hosted as a child control. WinForms only lets a form be added
    ''' to another control's Controls collection when TopLevel is False, and DockStyle.Fill makes it
    ''' take the whole client area of its host.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        TopLevel = False
        Dock = DockStyle.Fill
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    ''' <summary>
    ''' Sends every message of this form to the shared log in LogMode.Labelmodul. With no row given,
    ''' an empty string is passed, and with no icon given, the Info icon is used.
    ''' </summary>
    Private Sub AddLogEtikett(ByVal msg As String, Optional ByVal row As String = "", Optional ByVal icon As frmLog.LogIcons = frmLog.LogIcons.Info)
        log.AddLog(msg, row, icon, frmLog.LogMode.Labelmodul)
    End Sub

    ''' <summary>
    ''' Sets up the label panel when it is visible; otherwise it only switches Modus to Zallenor. A
    ''' preview and create button pair is shown only when its matching profile template
    ''' (FOPEtikettenVorlage, 2 or 3) is not empty, so a button is never offered without a template.
    ''' </summary>
    Private Sub frmEtikett_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If pnlEtikett.Visible Then
            btnetikettPreview1.Visible = Not String.IsNullOrEmpty(selectedProfile.FOPEtikettenVorlage)
            btnEtikettmodul_erstellen1.Visible = Not String.IsNullOrEmpty(selectedProfile.FOPEtikettenVorlage)
            btnetikettPreview2.Visible = Not String.IsNullOrEmpty(selectedProfile.FOPEtikettenVorlage2)
            btnEtikettmodul_erstellen2.Visible = Not String.IsNullOrEmpty(selectedProfile.FOPEtikettenVorlage2)
            btnetikettPreview3.Visible = Not String.IsNullOrEmpty(selectedProfile.FOPEtikettenVorlage3)
            btnEtikettmodul_erstellen3.Visible = Not String.IsNullOrEmpty(selectedProfile.FOPEtikettenVorlage3)
            ' Restores the day offset that numDateAddDays_ValueChanged saved.
            ' ExportLxXML4Artikellabel later adds this offset to the label date to get the
            ' creation date.
            numDateAddDays.Value = CDec(rw.Read("numDateAddDays", 0))

            Dim dt As DataTable = lc.GetTable("SELECT * FROM FK_Lager")
            If Not dt Is Nothing Then
                ' Read before binding: binding selects the first warehouse, and the selection
                ' handler saves that index.
                Dim lagerIndex = rw.Read("cmbEtikettLager", 0)
                cmbEtikettLager.DataSource = dt
                cmbEtikettLager.DisplayMember = "Name"
                Try
                    ' A stored index that is out of range for the current warehouse table throws
                    ' here, and the catch falls back to the first warehouse.
                    cmbEtikettLager.SelectedIndex = CInt(lagerIndex)
                Catch ex As Exception
                    cmbEtikettLager.SelectedIndex = 0
                End Try
            End If
            ' Builds the fixed order-type table only while the combo is still empty, so the rows
            ' are not added twice. The list position differs from Kennung after the fourth row:
            ' index 4 is Internetauftrag with Kennung 8, so any code that needs the type code
            ' reads the Kennung column rather than SelectedIndex.
            If cmbEtikettAuftragsart.Items.Count = 0 Then
                'Auftragsarten für Vorauswahl eintragen
                Dim dtarten As New DataTable
                dtarten.Columns.Add("Kennung")
                dtarten.Columns.Add("Bezeichnung")
                dtarten.Columns.Add("Bezeichnung_kurz")
                dtarten.Rows.Add(New String() {"0", "Angebot", "AG"})
                dtarten.Rows.Add(New String() {"1", "Auftragsbestätigung", "AB"})
                dtarten.Rows.Add(New String() {"2", "Lieferschein", "LS"})
                dtarten.Rows.Add(New String() {"3", "Rechnung", "RG"})
                dtarten.Rows.Add(New String() {"8", "Internetauftrag", "IA"})
                dtarten.Rows.Add(New String() {"5", "Bestellung", "B"})
                dtarten.Rows.Add(New String() {"15", "Bestellanfrage", "BA"})
                dtarten.Rows.Add(New String() {"16", "Wareneingang", "WE"})
                cmbEtikettAuftragsart.DataSource = dtarten
                cmbEtikettAuftragsart.DisplayMember = "Bezeichnung"
            End If
            ' Restores the order type that the third RefreshEtikettLV overload saved the last time
            ' an order was listed. The stored value is converted implicitly to an Integer index.
            cmbEtikettAuftragsart.SelectedIndex = rw.Read("SelectedExportOrderType", "0")
            RefreshEtikettLV()
        Else
            With selectedProfile
                Modus = modustype.Zallenor
            End With
        End If
    End Sub

    ''' <summary>
    ''' Although it is named TextChanged, this runs on every key press in the charge box. Any manual
    ''' edit hides the hint that lbArtikel4Etikett_SelectedIndexChanged shows when it proposes an
    ''' automatic charge.
    ''' </summary>
    Private Sub txtEtikett_ArtikelCharge_TextChanged(sender As Object, e As EventArgs) Handles txtEtikett_ArtikelCharge.KeyPress
        lblEtikettVorschlag.Visible = False
    End Sub

    ''' <summary>
    ''' Pressing Enter in the order number box does the same as btnEtikettVorauswahl: it checks that
    ''' the order exists for the selected order type and then lists its positions. Other keys are
    ''' ignored.
    ''' </summary>
    Private Sub txtEtikettAuftragsNr_TextChanged(sender As Object, e As KeyEventArgs) Handles txtEtikettAuftragsNr.KeyDown
        If e.KeyData = Keys.Enter Then
            ' The Kennung value comes from the fixed order-type table, so only those numeric codes
            ' reach the query. The order number has its quotes doubled before it is inserted.
            If lc.CheckExistance("SELECT * FROM FK_Auftrag WHERE AuftragsKennung = '" & cmbEtikettAuftragsart.SelectedItem("Kennung") & "' AND AuftragsNr = '" & Replace(txtEtikettAuftragsNr.Text, "'", "''") & "'") Then
                ' Artikel
                RefreshEtikettLV(txtEtikettAuftragsNr.Text, CStr(cmbEtikettAuftragsart.SelectedItem("Kennung")), False)
            Else
                ' An unknown order number leaves the current list as it is and only logs an error.
                AddLogEtikett("Auftrag " & txtEtikettAuftragsNr.Text & " kann nicht gefunden werden", , frmLog.LogIcons.Error)
            End If
        End If
    End Sub

    Private Sub txtEtikettArtikelNrVorauswahl_TextChanged(sender As Object, e As EventArgs) Handles txtEtikettArtikelNrVorauswahl.TextChanged
        RefreshEtikettLV(txtEtikettArtikelNrVorauswahl.Text)
    End Sub

    ''' <summary>
    ''' Lists the positions of the typed order for the selected order type, or logs an error when no
    ''' FK_Auftrag row matches both values.
    ''' </summary>
    Private Sub btnEtikettVorauswahl_Click(sender As Object, e As EventArgs) Handles btnEtikettVorauswahl.Click
        If lc.CheckExistance("SELECT * FROM FK_Auftrag WHERE AuftragsKennung = '" & cmbEtikettAuftragsart.SelectedItem("Kennung") & "' AND AuftragsNr = '" & Replace(txtEtikettAuftragsNr.Text, "'", "''") & "'") Then
            ' Artikel
            RefreshEtikettLV(txtEtikettAuftragsNr.Text, CStr(cmbEtikettAuftragsart.SelectedItem("Kennung")), False)
        Else
            AddLogEtikett("Auftrag " & txtEtikettAuftragsNr.Text & " kann nicht gefunden werden", , frmLog.LogIcons.Error)
        End If
    End Sub

    ''' <summary>
    ''' Lists every article that has a non-empty ArtikelNr, with the display text "ArtikelNr
    ''' Bezeichnung". Below 2018, Lagerort comes from the article and Menge is a constant 1.
    ''' Otherwise, Lagerort is read from FK_ArtikelBestandOptionen for lLagerId 1, and Menge is the
    ''' sum of all FK_LagerBestand rows of the article; for example, stock rows of 3 and 7 give a
    ''' Menge of 10.
    ''' </summary>
    Private Sub RefreshEtikettLV()
        If lexV < 2018 Then
            ' Every overload returns the same column names (Anzeige, ArtikelNr, Lagerort,
            ' Matchcode, Menge, Bezeichnung, KundenNr, LieferantenNr, Charge, Einheit,
            ' fSerienChargenNr), because lbArtikel4Etikett_SelectedIndexChanged reads them by name
            ' from the selected row.
            lbArtikel4Etikett.DataSource = FixTable(lc.GetTable("SELECT ArtikelNr + ' ' + Bezeichnung AS Anzeige, ArtikelNr, Lagerort, Matchcode, 1 AS Menge, Bezeichnung, '' AS KundenNr, '' AS LieferantenNr, '' AS Charge, Einheit, fSerienChargenNr FROM FK_Artikel WHERE ArtikelNr IS NOT NULL AND ArtikelNr <> '' ORDER BY ArtikelNr"))
        Else
            lbArtikel4Etikett.DataSource = FixTable(lc.GetTable("SELECT ArtikelNr + ' ' + Bezeichnung AS Anzeige, ArtikelNr, (SELECT Lagerort FROM FK_ArtikelBestandOptionen WHERE lLagerId = 1 AND lArtikelId = SheetNr) AS Lagerort, Matchcode, (SELECT SUM(Bestand) FROM FK_LagerBestand WHERE lArtikelId=SheetNr) AS Menge, Bezeichnung, '' AS KundenNr, '' AS LieferantenNr, '' AS Charge, Einheit, fSerienChargenNr FROM FK_Artikel WHERE ArtikelNr IS NOT NULL AND ArtikelNr <> '' ORDER BY ArtikelNr"))
        End If
        lbArtikel4Etikett.DisplayMember = "Anzeige"
        AddLogEtikett("alle Artikel zur Vorauswahl gelistet", , frmLog.LogIcons.Success)
    End Sub

    ''' <summary>
    ''' Filters the article list while the user types. The text is matched anywhere inside
    ''' "ArtikelNr Bezeichnung", so typing "schraube" also finds articles whose number does not
    ''' contain it. Empty text becomes LIKE '%%' and puts no limit on the pattern.
    ''' </summary>
    Private Sub RefreshEtikettLV(ArtikelNr As String)
        If lexV < 2018 Then
            lbArtikel4Etikett.DataSource = FixTable(lc.GetTable("SELECT ArtikelNr + ' ' + Bezeichnung AS Anzeige, ArtikelNr, Lagerort, Matchcode, 1 AS Menge, Bezeichnung, '' AS KundenNr, '' AS LieferantenNr, '' AS Charge, Einheit, fSerienChargenNr FROM FK_Artikel WHERE (ArtikelNr + ' ' + Bezeichnung) LIKE '%" & Replace(ArtikelNr, "'", "''") & "%' AND ArtikelNr IS NOT NULL AND ArtikelNr <> '' ORDER BY ArtikelNr"))
        Else
            lbArtikel4Etikett.DataSource = FixTable(lc.GetTable("SELECT ArtikelNr + ' ' + Bezeichnung AS Anzeige, ArtikelNr, (SELECT Lagerort FROM FK_ArtikelBestandOptionen WHERE lLagerId = 1 AND lArtikelId = SheetNr) AS Lagerort, Matchcode, (SELECT SUM(Bestand) FROM FK_LagerBestand WHERE lArtikelId=SheetNr) AS Menge, Bezeichnung, '' AS KundenNr, '' AS LieferantenNr, '' AS Charge, Einheit, fSerienChargenNr FROM FK_Artikel WHERE (ArtikelNr + ' ' + Bezeichnung) LIKE '%" & Replace(ArtikelNr, "'", "''") & "%' AND ArtikelNr IS NOT NULL AND ArtikelNr <> '' ORDER BY ArtikelNr"))
        End If
        lbArtikel4Etikett.DisplayMember = "Anzeige"
        AddLogEtikett("alle Artikel zur Vorauswahl gelistet", , frmLog.LogIcons.Success)
    End Sub

    ''' <summary>
    ''' Lists the positions of one order, with one row per serial or charge assignment. Because of
    ''' the LEFT JOIN, a position without any assignment still appears once, with a null Charge. Its
    ''' Menge then falls back from the assigned dftMenge to the position's Artikel_Menge. Rows are
    ''' sorted by article and then by charge.
    ''' </summary>
    Public Sub RefreshEtikettLV(AuftragsNr As String, AuftragsKennung As String, back As Boolean)
        ' Remembers the current order type each time an order is listed, so the Shown handler can
        ' select it again the next time.
        rw.Save("SelectedExportOrderType", cmbEtikettAuftragsart.SelectedIndex)

        Dim SqlQuery As String
        If lexV < 2018 Then
            SqlQuery = "SELECT ArtikelNr + ' ' + Bezeichnung AS Anzeige, ArtikelNr, Lagerort, Artikel_Einheit AS Einheit, Artikel_Matchcode AS Matchcode, " &
                "isnull(s.dftMenge,Artikel_Menge) AS Menge, Artikel_Bezeichnung AS Bezeichnung, (SELECT szSerienNr FROM FK_SerienNr WHERE lID = s.lSerienNrID) AS Charge," &
                "(SELECT LieferantenNr FROM FK_Auftrag WHERE AuftragsKennung = p.AuftragsKennung AND AuftragsNr = p.AuftragsNr) AS LieferantenNr, " &
                "(SELECT KundenNr FROM FK_Auftrag WHERE AuftragsKennung = p.AuftragsKennung AND AuftragsNr = p.AuftragsNr) AS KundenNr, p.fSerienChargenNr " &
                "FROM FK_AuftragPos p LEFT JOIN FK_SerNrAuftPos s ON p.lNr = s.lAuftragsPosID AND p.AuftragsNr = s.szAuftragsNr WHERE " &
                "p.ArtikelNr IS NOT NULL AND p.ArtikelNr <> '' AND p.AuftragsKennung = '" & Replace(AuftragsKennung, "'", "''") & "' AND p.AuftragsNr = '" & Replace(AuftragsNr, "'", "''") & "' ORDER BY p.ArtikelNr, Charge"
        Else
            ' Only this branch adds the order's Anschrift_Firma as the Firma column. Supplier and
            ' customer numbers are taken from the order header through the AuftragsKennung and
            ' AuftragsNr of each position.
            SqlQuery = "SELECT ArtikelNr + ' ' + Bezeichnung AS Anzeige, ArtikelNr, (SELECT Lagerort FROM FK_ArtikelBestandOptionen WHERE lLagerId = 1 AND lArtikelId = p.lArtikelID) AS Lagerort, " &
                "Artikel_Einheit AS Einheit, Artikel_Matchcode AS Matchcode, " &
                "isnull(s.dftMenge,Artikel_Menge) AS Menge, Artikel_Bezeichnung AS Bezeichnung, (SELECT szSerienNr FROM FK_SerienNr WHERE lID = s.lSerienNrID) AS Charge," &
                "(SELECT LieferantenNr FROM FK_Auftrag WHERE AuftragsKennung = p.AuftragsKennung AND AuftragsNr = p.AuftragsNr) AS LieferantenNr, " &
                "(SELECT Anschrift_Firma FROM FK_Auftrag WHERE AuftragsKennung = p.AuftragsKennung AND AuftragsNr = p.AuftragsNr) AS Firma, " &
                "(SELECT KundenNr FROM FK_Auftrag WHERE AuftragsKennung = p.AuftragsKennung AND AuftragsNr = p.AuftragsNr) AS KundenNr, p.fSerienChargenNr " &
                "FROM FK_AuftragPos p LEFT JOIN FK_SerNrAuftPos s ON p.lNr = s.lAuftragsPosID AND p.AuftragsNr = s.szAuftragsNr WHERE " &
                "p.ArtikelNr IS NOT NULL AND p.ArtikelNr <> '' AND p.AuftragsKennung = '" & Replace(AuftragsKennung, "'", "''") & "' AND p.AuftragsNr = '" & Replace(AuftragsNr, "'", "''") & "' ORDER BY p.ArtikelNr, Charge"
        End If
        lbArtikel4Etikett.DataSource = FixTable(lc.GetTable(SqlQuery))
        lbArtikel4Etikett.DisplayMember = "Anzeige"
        AddLogEtikett("Artikel aus Auftrag " & AuftragsNr & " gelistet", , frmLog.LogIcons.Success)
    End Sub

    ''' <summary>
    ''' Copies the single selected list row into the edit boxes that btnEtikettmodul_erstellen_Click
    ''' later reads. When several rows or none are selected, only the charge hint is hidden and the
    ''' boxes keep their old values.
    ''' </summary>
    Private Sub lbArtikel4Etikett_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbArtikel4Etikett.SelectedIndexChanged
        lblEtikettVorschlag.Visible = False
        If lbArtikel4Etikett.SelectedItems.Count = 1 Then
            ' Falls back to the first order type so that later reads of the selected order type's
            ' columns find a row.
            If cmbEtikettAuftragsart.SelectedIndex = -1 Then cmbEtikettAuftragsart.SelectedIndex = 0
            txtEtikett_ArtikelNr.Text = lbArtikel4Etikett.SelectedItem("ArtikelNr")
            txtEtikett_Artikelmatchcode.Text = lbArtikel4Etikett.SelectedItem("Matchcode")
            txtEtikett_Artikelname.Text = lbArtikel4Etikett.SelectedItem("Bezeichnung")
            txtEtikett_ArtikelLager.Text = lbArtikel4Etikett.SelectedItem("Lagerort")

            ' The string is converted back to a DateTime, which resets the label date to today at
            ' midnight for each new selection.
            dtpEtikettenDatum.Value = Now.ToString("dd.MM.yyyy")
            ' Proposes a charge only when the profile enables automatic charges, the article is
            ' marked with fSerienChargenNr = 1 and the row has no charge of its own. The proposal
            ' is the current time formatted with Etikett_autoChargeFormat; a format of yyMMdd, for
            ' example, gives six digits. An invalid format string throws, which is logged, and the
            ' hint label is still shown.
            If selectedProfile.Etikett_autoCharge AndAlso lbArtikel4Etikett.SelectedItem("fSerienChargenNr") = 1 AndAlso String.IsNullOrEmpty(
            lbArtikel4Etikett.SelectedItem("Charge")) Then
                Try
                    txtEtikett_ArtikelCharge.Text = Now.ToString(selectedProfile.Etikett_autoChargeFormat)
                Catch ex As Exception
                    AddLogEtikett("fehlerhafte Angabe im automatischen Chargenformat", , frmLog.LogIcons.Error)
                End Try
                lblEtikettVorschlag.Visible = True
            Else
                ' Rows from an order carry the charge assigned to the position. Rows from the
                ' article list carry an empty Charge, so the box is cleared.
                txtEtikett_ArtikelCharge.Text = lbArtikel4Etikett.SelectedItem("Charge")
            End If

            ' Fills the storage bin box from the FK_Text entry that the article references through
            ' lTextID_ebay.
            txtEtikett_ArtikelLagerplatz.Text = CStr(lc.GetValue("SELECT szText FROM FK_Text WHERE lID = (SELECT lTextID_ebay FROM FK_Artikel WHERE ArtikelNr = '" & Replace(CStr(lbArtikel4Etikett.SelectedItem("ArtikelNr")), "'", "''") & "')"))
            txtEtikett_ArtikelEinheit.Text = lbArtikel4Etikett.SelectedItem("Einheit")
            ' Uses the supplier from the listed row when it has one, otherwise the LieferantenNr
            ' that lc.GetValue returns from the article's supply sources. The supplier's company
            ' is then looked up from whichever number ended up in the box, and it stays empty when
            ' there is no supplier.
            If Not String.IsNullOrEmpty(lbArtikel4Etikett.SelectedItem("LieferantenNr")) Then
                txtEtikett_LieferantenNr.Text = lbArtikel4Etikett.SelectedItem("LieferantenNr")
            Else
                txtEtikett_LieferantenNr.Text = CStr(lc.GetValue("SELECT LieferantenNr FROM FK_ArtikelBezugsQ WHERE ArtikelNr = '" & Replace(CStr(lbArtikel4Etikett.SelectedItem("ArtikelNr")), "'", "''") & "'"))
            End If
            txtEtikett_LieferantFirma.Text = CStr(lc.GetValue("SELECT Anschrift_Firma FROM FK_Lieferant WHERE LieferantenNr = '" & Replace(txtEtikett_LieferantenNr.Text, "'", "''") & "'"))
            txtEtikett_ArtikelMenge.Text = lbArtikel4Etikett.SelectedItem("Menge")
            ' Each new selection resets the label count to 1, so a count chosen for the previous
            ' article is not carried over.
            NumericUpDownEtikett.Value = 1
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all six buttons and branches on sender.Name. Preview buttons build the
    ''' PDF with print set to False and no printer, then show it in PdfViewer. Create buttons pass
    ''' the printer and template with the same number as the button (1, 2 or 3).
    ''' </summary>
    Private Sub btnEtikettmodul_erstellen_Click(sender As Object, e As EventArgs) Handles btnEtikettmodul_erstellen1.Click, btnetikettPreview2.Click, btnEtikettmodul_erstellen2.Click, btnetikettPreview1.Click, btnetikettPreview3.Click, btnEtikettmodul_erstellen3.Click
        ' Umlauts and ß in the article number only produce an info message; label creation still
        ' goes on.
        If txtEtikett_ArtikelNr.Text Like "*[äöüÄÖÜß]*" Then AddLogEtikett("Artikelnummer enthält nicht codierbare Zeichen", , frmLog.LogIcons.Info)
        If selectedProfile.Specialcode.Contains("1034") Then
            ' Pallet labels need an order number and the order type at index 2, which is the
            ' Lieferschein row, whose Kennung is also 2. The index is passed straight on as the
            ' order type. In this mode only btnetikettPreview1 previews; each of the other five
            ' buttons prints.
            If Not String.IsNullOrEmpty(txtEtikettAuftragsNr.Text) And cmbEtikettAuftragsart.SelectedIndex = 2 Then
                If sender.Name = "btnetikettPreview1" Then
                    Dim f As String = PrintPalettenetiketten(txtEtikettAuftragsNr.Text, cmbEtikettAuftragsart.SelectedIndex, txtEtikett_ArtikelNr.Text, False)
                    ' PrintPalettenetiketten returns an empty string on failure, and
                    ' File.Exists("") is False, so that case ends in the error message.
                    If System.IO.File.Exists(f) Then
                        Dim fi As New FileInfo(f)
                        ' Reading the whole PDF into a MemoryStream means the viewer keeps no
                        ' handle open on the file in the export folder.
                        PdfViewer.Document = PdfiumViewer.PdfDocument.Load(New MemoryStream(File.ReadAllBytes(fi.FullName)))
                    Else
                        AddLogEtikett("Etikett konnte nicht erstellt werden", , frmLog.LogIcons.Error)
                    End If
                Else
                    PrintPalettenetiketten(txtEtikettAuftragsNr.Text, cmbEtikettAuftragsart.SelectedIndex, txtEtikett_ArtikelNr.Text, True)
                End If
            Else
                AddLogEtikett("Palettenlabel nur unter Angabe Auftragsnummer und Lieferschein möglich", , frmLog.LogIcons.Error)
            End If
        Else
            ' Without an article number, or with a label count of zero, the click does nothing and
            ' logs nothing.
            If Not String.IsNullOrEmpty(txtEtikett_ArtikelNr.Text) AndAlso NumericUpDownEtikett.Value > 0 Then
                'Etikettendaten abholen
                Dim item = New frmMain.Item
                With item
                    .ArtikelNr = txtEtikett_ArtikelNr.Text
                    .Bezeichnung = txtEtikett_Artikelname.Text
                    .Charge = txtEtikett_ArtikelCharge.Text
                    .Einheit = txtEtikett_ArtikelEinheit.Text
                    .Lagerort = txtEtikett_ArtikelLager.Text
                    .LieferantenNr = txtEtikett_LieferantenNr.Text
                    .LieferantFirma = txtEtikett_LieferantFirma.Text
                    ' When the supplier box is empty, the supplier is taken from the supply
                    ' sources ordered by LieferPrio. The supplier's matchcode is then looked up
                    ' only when a number was found.
                    If String.IsNullOrEmpty(.LieferantenNr) Then .LieferantenNr = CStr(lc.GetValue("SELECT LieferantenNr FROM FK_ArtikelBezugsQ WHERE ArtikelNr = '" & Replace(txtEtikett_ArtikelNr.Text, "'", "''") & "' ORDER BY LieferPrio"))
                    If Not String.IsNullOrEmpty(.LieferantenNr) Then .LieferantMatchcode = CStr(lc.GetValue("SELECT Matchcode FROM FK_Lieferant WHERE LieferantenNr = '" & Replace(.LieferantenNr, "'", "''") & "'"))
                    .Matchcode = txtEtikett_Artikelmatchcode.Text
                    .Menge = txtEtikett_ArtikelMenge.Text
                End With

                AddLogEtikett("Artikeletikett für Artikel " & item.ArtikelNr & " wird erstellt...", , frmLog.LogIcons.Success)

                ' All six buttons stay disabled until the label is finished, and the progress
                ' worker runs alongside, started with the form's Location. Both are undone after
                ' the printing and storage steps below, so every path through this block must
                ' reach the re-enable step.
                btnEtikettmodul_erstellen3.Enabled = False
                btnEtikettmodul_erstellen2.Enabled = False
                btnEtikettmodul_erstellen1.Enabled = False
                btnetikettPreview1.Enabled = False
                btnetikettPreview2.Enabled = False
                btnetikettPreview3.Enabled = False
                bgwFortschritt.RunWorkerAsync(Location)
                Threading.Thread.Sleep(100)

                If sender.Name = "btnetikettPreview1" Then
                    Try
                        ' If PrintArtikeletiketten fails it returns an empty string, and the
                        ' FileInfo constructor throws on that. The catch turns the exception into
                        ' a log entry, so the preview keeps its old document.
                        Dim fi As New FileInfo(PrintArtikeletiketten(txtEtikett_ArtikelNr.Text, txtEtikett_ArtikelCharge.Text, NumericUpDownEtikett.Value, item, False, "", selectedProfile.FOPEtikettenVorlage))
                        PdfViewer.Document = PdfiumViewer.PdfDocument.Load(New MemoryStream(File.ReadAllBytes(fi.FullName)))
                    Catch ex As Exception
                        AddLogEtikett(ex.Message, , frmLog.LogIcons.Error)
                    End Try
                End If

                If sender.Name = "btnetikettPreview2" Then
                    Try
                        Dim fi As New FileInfo(PrintArtikeletiketten(txtEtikett_ArtikelNr.Text, txtEtikett_ArtikelCharge.Text, NumericUpDownEtikett.Value, item, False, "", selectedProfile.FOPEtikettenVorlage2))
                        PdfViewer.Document = PdfiumViewer.PdfDocument.Load(New MemoryStream(File.ReadAllBytes(fi.FullName)))
                    Catch ex As Exception
                        AddLogEtikett(ex.Message, , frmLog.LogIcons.Error)
                    End Try
                End If


                If sender.Name = "btnetikettPreview3" Then
                    Try
                        Dim fi As New FileInfo(PrintArtikeletiketten(txtEtikett_ArtikelNr.Text, txtEtikett_ArtikelCharge.Text, NumericUpDownEtikett.Value, item, False, "", selectedProfile.FOPEtikettenVorlage3))
                        PdfViewer.Document = PdfiumViewer.PdfDocument.Load(New MemoryStream(File.ReadAllBytes(fi.FullName)))
                    Catch ex As Exception
                        AddLogEtikett(ex.Message, , frmLog.LogIcons.Error)
                    End Try
                End If

                ' The create buttons pair printer N with template N, for example Etikettendrucker2
                ' with FOPEtikettenVorlage2. No PDF is loaded into the viewer on these paths.
                If sender.Name = "btnEtikettmodul_erstellen1" Then
                    PrintArtikeletiketten(txtEtikett_ArtikelNr.Text, txtEtikett_ArtikelCharge.Text, NumericUpDownEtikett.Value, item, True, selectedProfile.Etikettendrucker, selectedProfile.FOPEtikettenVorlage)
                End If
                If sender.Name = "btnEtikettmodul_erstellen2" Then
                    PrintArtikeletiketten(txtEtikett_ArtikelNr.Text, txtEtikett_ArtikelCharge.Text, NumericUpDownEtikett.Value, item, True, selectedProfile.Etikettendrucker2, selectedProfile.FOPEtikettenVorlage2)
                End If
                If sender.Name = "btnEtikettmodul_erstellen3" Then
                    PrintArtikeletiketten(txtEtikett_ArtikelNr.Text, txtEtikett_ArtikelCharge.Text, NumericUpDownEtikett.Value, item, True, selectedProfile.Etikettendrucker3, selectedProfile.FOPEtikettenVorlage3)
                End If

                'Lagerort speichern
                If selectedProfile.Etikett_chkEtikettLagerortUpdate Then
                    If lc.CheckExistance("SELECT * FROM FK_ArtikelBestandOptionen WHERE lLagerId = '" & cmbEtikettLager.SelectedItem("lID") & "' AND lArtikelId = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & Replace(txtEtikett_ArtikelNr.Text, "'", "''") & "')") Then
                        lc.ExecuteNonQuery("UPDATE FK_ArtikelBestandOptionen SET Lagerort = '" & Replace(txtEtikett_ArtikelLager.Text, "'", "''") & "' WHERE lLagerId = '" & cmbEtikettLager.SelectedItem("lID") & "' AND lArtikelId = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & Replace(txtEtikett_ArtikelNr.Text, "'", "''") & "')")
                    ElseIf Not String.IsNullOrEmpty(txtEtikett_ArtikelLager.Text) Then
                        Try
                            lc.ExecuteNonQuery("INSERT INTO FK_ArtikelBestandOptionen(lArtikelId,lLagerId,Lagerort,Mindestbestand,System_created_user,System_updated_user) VALUES ((SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & Replace(txtEtikett_ArtikelNr.Text, "'", "''") & "'),'" & cmbEtikettLager.SelectedItem("lID") & "','" & Replace(txtEtikett_ArtikelLager.Text, "'", "''") & "',0,'" & Replace(selectedProfile.user, "'", "''") & "','" & Replace(selectedProfile.user, "'", "''") & "')")
                        Catch ex As Exception
                        End Try
                    End If
                End If

                ' Stops the progress worker only after every print and database step has finished,
                ' then enables the buttons again.
                bgwFortschritt.CancelAsync()
                Threading.Thread.Sleep(100)

                btnEtikettmodul_erstellen3.Enabled = True
                btnEtikettmodul_erstellen2.Enabled = True
                btnEtikettmodul_erstellen1.Enabled = True
                btnetikettPreview1.Enabled = True
                btnetikettPreview2.Enabled = True
                btnetikettPreview3.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a Data object with exactly one position and serializes it to a time-stamped XML file
    ''' in AuftragsExPDFDir for FOP to render. Empty fields of item are filled from the FK_Artikel
    ''' row of ItemNo. Order header data come from the order number box and the selected order type.
    ''' The path is returned even when serialization failed, so the caller always gets a name.
    ''' </summary>
    Private Function ExportLxXML4Artikellabel(ItemNo As String, Charge As String, Anzahl As Integer, item As frmMain.Item) As String
        Dim lxLabel As New Data
        lxLabel.Auftrag.Auftragspos = New Data.PosNr(0) {}
        lxLabel.Mandant = lc.Company
        lxLabel.MandantName = CStr(lc.CompanyNames(lc.Company))

        ' With Anzahl of zero or less, all position data are skipped; only the label count is
        ' forced to 1 further down and the order header fields are still added.
        If Anzahl > 0 Then
            Dim rwArt As DataRow = Nothing
            Try
                ' A failed article lookup leaves rwArt as Nothing. Every later use of rwArt either
                ' checks for Nothing or sits inside a Try, so the label is still built from the
                ' item alone.
                rwArt = FixRow(lc.GetRow("SELECT * FROM FK_Artikel WHERE ArtikelNr = '" & Replace(ItemNo, "'", "''") & "'"))
            Catch ex As Exception
                AddLogEtikett("Artikel " & ItemNo & " konnte nicht gefunden werden", , frmLog.LogIcons.Error)
            End Try

            'Mögliche Werte vorbelegen
            If String.IsNullOrEmpty(item.ArtikelNr) Then item.ArtikelNr = ItemNo
            If String.IsNullOrEmpty(item.Bezeichnung) AndAlso Not rwArt Is Nothing Then item.Bezeichnung = CStr(rwArt("Bezeichnung"))
            If String.IsNullOrEmpty(item.Charge) Then item.Charge = Charge
            If String.IsNullOrEmpty(item.Matchcode) AndAlso Not rwArt Is Nothing Then item.Matchcode = CStr(rwArt("Matchcode"))
            If String.IsNullOrEmpty(item.Beschreibung) AndAlso Not rwArt Is Nothing Then
                'Hack: Verwenden des Kurztexts als Beschreibung falls Unterartikelliste im Druck
                If selectedProfile.Specialcode.Contains("1042") Then
                    item.Beschreibung = CStr(rwArt("szKurzbezeichnung"))
                Else
                    item.Beschreibung = CStr(rwArt("Beschreibung"))
                End If
            End If
            If String.IsNullOrEmpty(item.Einheit) AndAlso Not rwArt Is Nothing Then item.Einheit = CStr(rwArt("Einheit"))
            If item.Gewicht = 0 AndAlso Not rwArt Is Nothing Then item.Gewicht = CDbl(rwArt("Gewicht"))
            If String.IsNullOrEmpty(item.LieferantenNr) Then item.LieferantenNr = String.Empty
            If String.IsNullOrEmpty(item.KundenNr) Then item.KundenNr = String.Empty
            If String.IsNullOrEmpty(item.Matchcode) AndAlso Not rwArt Is Nothing Then item.Matchcode = CStr(rwArt("Matchcode"))
            If String.IsNullOrEmpty(item.Menge) Then item.Menge = String.Empty
            If String.IsNullOrEmpty(item.Zusatz) Then item.Zusatz = String.Empty
            lxLabel.Auftrag.Auftragspos(0).Artikel_NR = item.ArtikelNr
            ' Without a Bezeichnung, the description becomes the main text and Artikel_Text2 stays
            ' unset. Otherwise the name is the main text and the description the second line.
            If String.IsNullOrEmpty(item.Bezeichnung) Then
                lxLabel.Auftrag.Auftragspos(0).Artikel_Text = item.Beschreibung
            Else
                lxLabel.Auftrag.Auftragspos(0).Artikel_Text = item.Bezeichnung
                lxLabel.Auftrag.Auftragspos(0).Artikel_Text2 = item.Beschreibung
            End If
            ' Sizes the Chargen array to the item's charge list; three charges, for example, give
            ' indices 0 to 2. Each Menge is converted with CDbl.
            If Not item.Chargen Is Nothing AndAlso item.Chargen.Count > 0 Then
                ReDim lxLabel.Auftrag.Auftragspos(0).Chargen(item.Chargen.Count - 1)
                For i = 0 To item.Chargen.Count - 1
                    lxLabel.Auftrag.Auftragspos(0).Chargen(i).hm = item.Chargen(i).Charge
                    lxLabel.Auftrag.Auftragspos(0).Chargen(i).Menge = CDbl(item.Chargen(i).Menge)
                Next
            End If
            lxLabel.Auftrag.AuftragsNr = txtEtikettAuftragsNr.Text
            Try
                ' Looks up the customer company of the order named in the order number box for the
                ' selected order type. A failed lookup is ignored, and an empty result is stored
                ' as String.Empty.
                lxLabel.Auftrag.Adresse.KundeFirma = CStr(lc.GetValue("SELECT Anschrift_Firma FROM FK_Auftrag WHERE AuftragsNr = '" & Replace(txtEtikettAuftragsNr.Text, "'", "''") & "' AND AuftragsKennung = '" & cmbEtikettAuftragsart.SelectedItem("Kennung") & "'"))
            Catch ex As Exception
            End Try
            If String.IsNullOrEmpty(lxLabel.Auftrag.Adresse.KundeFirma) Then lxLabel.Auftrag.Adresse.KundeFirma = String.Empty
            ' The order type's long and short names go both to the header and to the position, so
            ' the template can use either.
            If cmbEtikettAuftragsart.SelectedIndex > -1 Then
                lxLabel.Auftrag.Auftragsart = CStr(cmbEtikettAuftragsart.SelectedItem("Bezeichnung"))
                lxLabel.Auftrag.Auftragsart_kurz = CStr(cmbEtikettAuftragsart.SelectedItem("Bezeichnung_kurz"))
                lxLabel.Auftrag.Auftragspos(0).Auftragsart = CStr(cmbEtikettAuftragsart.SelectedItem("Bezeichnung"))
                lxLabel.Auftrag.Auftragspos(0).Auftragsart_kurz = CStr(cmbEtikettAuftragsart.SelectedItem("Bezeichnung_kurz"))
            End If
            lxLabel.Auftrag.Auftragspos(0).Freitext1 = txtEtikett_Freitext1.Text
            lxLabel.Auftrag.Auftragspos(0).Freitext2 = txtEtikett_Freitext2.Text
            Try
                ' A missing column or a missing article row throws inside the Try, and the
                ' bill-of-materials flag then keeps its default.
                lxLabel.Auftrag.Auftragspos(0).Stueckliste = rwArt("bStatus_stueckliste")
            Catch ex As Exception
            End Try
            ' For a bill of materials, all sub-article numbers are joined one per line in sorted
            ' order, and Trim removes the trailing line break; two parts give "A1" + vbNewLine +
            ' "A2".
            If lxLabel.Auftrag.Auftragspos(0).Stueckliste Then
                For Each rwCP As DataRow In lc.GetTable("SELECT UnterartikelNr FROM FK_Stueckliste WHERE ArtikelNr = '" & Replace(ItemNo, "'", "''") & "' ORDER BY UnterartikelNr").Rows
                    lxLabel.Auftrag.Auftragspos(0).UnterartikelNr &= rwCP("UnterartikelNr") & vbNewLine
                Next
                lxLabel.Auftrag.Auftragspos(0).UnterartikelNr = lxLabel.Auftrag.Auftragspos(0).UnterartikelNr.Trim
            End If
            lxLabel.Auftrag.Auftragspos(0).KreditorenNr = CStr(lc.GetValue("SELECT l.Kontierung_KreditorenNr FROM FK_ArtikelBezugsQ q, FK_Lieferant l WHERE q.LieferantenNr = l.LieferantenNr AND q.ArtikelNr = '" & Replace(ItemNo, "'", "''") & "'"))
            lxLabel.Auftrag.Auftragspos(0).AuftragsNr = txtEtikettAuftragsNr.Text
            ' The creation date is the date picker value plus numDateAddDays days; a picker on the
            ' first of a month plus 30 days gives a date in the next month. Articles marked
            ' fSerienChargenNr fall back to dd.MM.yyyy when the profile format is empty. Otherwise
            ' the profile format is used as it is, and an empty format gives DateTime's general
            ' format.
            If Not rwArt Is Nothing AndAlso CBool(rwArt("fSerienChargenNr")) Then
                If String.IsNullOrEmpty(selectedProfile.Etikett_autoChargeFormat) Then
                    lxLabel.Auftrag.Auftragspos(0).Erstellungsdatum = dtpEtikettenDatum.Value.AddDays(numDateAddDays.Value).ToString("dd.MM.yyyy")
                Else
                    lxLabel.Auftrag.Auftragspos(0).Erstellungsdatum = dtpEtikettenDatum.Value.AddDays(numDateAddDays.Value).ToString(selectedProfile.Etikett_autoChargeFormat)
                End If
            Else
                lxLabel.Auftrag.Auftragspos(0).Erstellungsdatum = dtpEtikettenDatum.Value.AddDays(numDateAddDays.Value).ToString(selectedProfile.Etikett_autoChargeFormat)
            End If
            ' The label date is the current time in the profile's charge format, which is
            ' independent of the date picker and the day offset.
            lxLabel.Auftrag.Auftragspos(0).Etikettendatum = Now.ToString(selectedProfile.Etikett_autoChargeFormat)
            lxLabel.Auftrag.Auftragspos(0).KundenNr = item.KundenNr
            lxLabel.Auftrag.Auftragspos(0).LieferantenNr = item.LieferantenNr
            lxLabel.Auftrag.Auftragspos(0).LieferantFirma = item.LieferantFirma
            lxLabel.Auftrag.Auftragspos(0).LieferantMatchcode = item.LieferantMatchcode
            lxLabel.Auftrag.Auftragspos(0).Lagerort = item.Lagerort
            Try
                If Not cmbEtikettLager.SelectedItem Is Nothing Then
                    lxLabel.Auftrag.Auftragspos(0).LagerID = cmbEtikettLager.SelectedItem("lId")
                    lxLabel.Auftrag.Auftragspos(0).Lagername = cmbEtikettLager.SelectedItem("Name")
                End If
            Catch ex As Exception
            End Try
            lxLabel.Auftrag.Auftragspos(0).Matchcode = item.Matchcode
            If Not rwArt Is Nothing Then lxLabel.Auftrag.Auftragspos(0).Artikel_Kurzbez = CStr(rwArt("szKurzbezeichnung"))
            lxLabel.Auftrag.Auftragspos(0).Einheit = item.Einheit
            ' The weight is rounded to four places and converted with the current culture; 1.23456
            ' becomes "1.2346", or "1,2346" under a German culture.
            lxLabel.Auftrag.Auftragspos(0).Pos_Gesamt_Gewicht = CStr(Math.Round(item.Gewicht, 4))
            lxLabel.Auftrag.Auftragspos(0).Menge = item.Menge
            Try
                ' Errors while reading prices or cost are shown in a message box and do not stop
                ' the export; the field is then left unset.
                lxLabel.Auftrag.Auftragspos(0).Preise = GetArtikelPreise(item.ArtikelNr)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            Try
                lxLabel.Auftrag.Auftragspos(0).Selbstkosten = GetSelbstkosten(item.ArtikelNr)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            ' For a Wareneingang order (Kennung 16) the receipt date is the order's
            ' Datum_erfassung. In every other case it is today's date in dd.MM.yyyy.
            If Not String.IsNullOrEmpty(txtEtikettAuftragsNr.Text) AndAlso cmbEtikettAuftragsart.SelectedItem("Kennung") = 16 Then
                lxLabel.Auftrag.Auftragspos(0).Pos_Eingang = CStr(lc.GetValue("SELECT Datum_erfassung FROM FK_Auftrag WHERE AuftragsNr = '" & Replace(txtEtikettAuftragsNr.Text, "'", "''") & "' AND AuftragsKennung = '" & cmbEtikettAuftragsart.SelectedItem("Kennung") & "'"))
            Else
                lxLabel.Auftrag.Auftragspos(0).Pos_Eingang = Now.ToString("dd.MM.yyyy")
            End If
            If Not rwArt Is Nothing Then
                Try
                    lxLabel.Auftrag.Auftragspos(0).Pos_EAN = CStr(rwArt("szHauptbarcode"))
                    ' With Specialcode 1014, AFF1 and AFF2 are built from szUserdefined3 to 5, and
                    ' the label count is read from the szUserdefined column named by
                    ' Specialcodestring. A numeric value there becomes the count; otherwise the
                    ' position's Menge is used.
                    If selectedProfile.Specialcode.Contains("1014") Then
                        lxLabel.Auftrag.Auftragspos(0).AFF1 = "Mat.: " & rwArt("szUserdefined3") & " St. (" & rwArt("szUserdefined4") & ")"
                        lxLabel.Auftrag.Auftragspos(0).AFF2 = "SGW-Nr.: " & rwArt("szUserdefined5")
                        'Applikationendatei in Etikettenanzahl speichern
                        Dim anz As String = CStr(lc.GetValue("SELECT szUserdefined" & selectedProfile.Specialcodestring & " FROM FK_Artikel WHERE ArtikelNr = '" & Replace(item.ArtikelNr, "'", "''") & "'"))
                        If Not String.IsNullOrEmpty(anz) AndAlso IsNumeric(anz) Then
                            lxLabel.Auftrag.Auftragspos(0).Pos_Etikettenanzahl = anz
                        ElseIf Not String.IsNullOrEmpty(anz) AndAlso IsNumeric(anz) Then
                            lc.ExecuteNonQuery("UPDATE FK_Artikel SET szUserdefined" & selectedProfile.Specialcodestring & " = '" & Replace(anz, "'", "''") & "' WHERE ArtikelNr = '" & Replace(item.ArtikelNr, "'", "''") & "'")
                            lxLabel.Auftrag.Auftragspos(0).Pos_Etikettenanzahl = anz
                        Else
                            lxLabel.Auftrag.Auftragspos(0).Pos_Etikettenanzahl = lxLabel.Auftrag.Auftragspos(0).Menge
                        End If
                    Else
                        ' The default path uses the requested Anzahl as label count and copies
                        ' szUserdefined1 to 6 into AFF1 to AFF6. An exception in any of these
                        ' steps skips the remaining fields of the block.
                        lxLabel.Auftrag.Auftragspos(0).Pos_Etikettenanzahl = CStr(Anzahl)
                        lxLabel.Auftrag.Auftragspos(0).AFF1 = rwArt("szUserdefined1")
                        lxLabel.Auftrag.Auftragspos(0).AFF2 = rwArt("szUserdefined2")
                        lxLabel.Auftrag.Auftragspos(0).AFF3 = rwArt("szUserdefined3")
                        lxLabel.Auftrag.Auftragspos(0).AFF4 = rwArt("szUserdefined4")
                        lxLabel.Auftrag.Auftragspos(0).AFF5 = rwArt("szUserdefined5")
                        lxLabel.Auftrag.Auftragspos(0).AFF6 = rwArt("szUserdefined6")
                    End If
                Catch ex As Exception

                End Try
            End If
            Try
                lxLabel.Auftrag.Auftragspos(0).Pos_Charge = Charge
            Catch ex As Exception
            End Try
            Try
                lxLabel.Auftrag.Auftragspos(0).Pos_Charge = Charge
            Catch ex As Exception
            End Try
        End If
        ' Guarantees a label count of at least 1, including when Anzahl was zero and the position
        ' was never filled.
        If lxLabel.Auftrag.Auftragspos(0).Pos_Etikettenanzahl = 0 Then lxLabel.Auftrag.Auftragspos(0).Pos_Etikettenanzahl = 1

        'Informationen aus Auftrag
        Try
            If Not String.IsNullOrEmpty(txtEtikettAuftragsNr.Text) Then
                Dim rwAuf As DataRow = lc.GetRow("SELECT * FROM FK_Auftrag WHERE AuftragsNr = '" & Replace(txtEtikettAuftragsNr.Text, "'", "''") & "' AND AuftragsKennung = '" & cmbEtikettAuftragsart.SelectedItem("Kennung") & "'")
                lxLabel.Auftrag.AFF1 = rwAuf("szUserdefined1")
                lxLabel.Auftrag.AFF2 = rwAuf("szUserdefined2")
                lxLabel.Auftrag.AFF3 = rwAuf("szUserdefined3")
                lxLabel.Auftrag.AFF4 = rwAuf("szUserdefined4")
                lxLabel.Auftrag.AFF5 = rwAuf("szUserdefined5")
                lxLabel.Auftrag.AFF6 = rwAuf("szUserdefined6")
            End If
        Catch ex As Exception
        End Try

        ' The file name carries the time to the second, for example Etikett-yyyyMMdd-HHmmss.xml.
        ' PrintArtikeletiketten derives the PDF name from it by swapping the extension.
        Dim xmlfile As String = selectedProfile.AuftragsExPDFDir & "\Etikett-" & Now.ToString("yyyyMMdd-HHmmss") & ".xml"
        Try
            Serializer.SerializeProfile(lxLabel, xmlfile,
            GetType(Data), "", "", "")
        Catch ex As Exception
            AddLogEtikett(ex.Message, , frmLog.LogIcons.Error)
        End Try
        Return xmlfile
    End Function

    ''' <summary>
    ''' Builds the XML for one pallet from a row of the PrintPalettenetiketten query. The header is
    ''' taken from the row and from the order's attached file: the order number is read from segment
    ''' RFF+ON and AFF1 from segment NAD+DP. AFF2 holds the total number of pallets and the
    ''' position's AFF6 holds this pallet's number, for example 2 of 5.
    ''' </summary>
    Private Function ExportLxXML4Pallettlabel(row As DataRow, GesamtanzahlPaletten As Integer, PalettenNr As Integer) As String
        Dim lxLabel As New Data
        Dim edi As New EDI
        Dim picking As String
        ' The szSerienNr value is handed to IPluginLP.item, which splits it into the Seriennummer,
        ' charge and Datum values used on the position below.
        Dim charge As New IPluginLP.item With {.ChargeneintragSet = CStr(row("szSerienNr"))}
        lxLabel.Auftrag.Auftragspos = New Data.PosNr(0) {}
        'Kopfdaten
        lxLabel.Auftrag.BestellNr = CStr(row("BestellNr"))
        lxLabel.Auftrag.AuftragsNr = edi.SearchBySegment("RFF+ON", CStr(row("Datei")), picking)
        lxLabel.Auftrag.Adresse.KundeFirma = CStr(row("KundeFirma"))
        lxLabel.Auftrag.Adresse.KundeLand = CStr(row("KundeLand"))
        lxLabel.Auftrag.Adresse.KundeLandISO2 = Versandart.GetIsoCode(CStr(row("KundeLand")), Versandart.isocode.ISO_3166_ALPHA_2)
        lxLabel.Auftrag.AFF1 = edi.SearchBySegment("NAD+DP", CStr(row("Datei")), picking)
        lxLabel.Auftrag.AFF2 = CStr(GesamtanzahlPaletten)

        ' A salutation is printed only for a person: at least one of first name or surname must be
        ' set, and the salutation must not be "Firma".
        If Not String.IsNullOrEmpty(row("Anschrift_Vorname").ToString.Trim & row("Anschrift_Name").ToString.Trim) AndAlso
        row("Anschrift_Anrede") <> "Firma" Then
            lxLabel.Auftrag.Lieferadresse.LieferAnrede = CStr(row("Anschrift_Anrede"))
        Else
            lxLabel.Auftrag.Lieferadresse.LieferAnrede = String.Empty
        End If

        lxLabel.Auftrag.Lieferadresse.LieferAnsprech = CStr(row("Anschrift_Ansprech"))
        lxLabel.Auftrag.Lieferadresse.LieferFirma = CStr(row("Anschrift_Firma"))
        lxLabel.Auftrag.Lieferadresse.LieferLand = CStr(row("Anschrift_Land"))
        lxLabel.Auftrag.Lieferadresse.LieferLandISO2 = Versandart.GetIsoCode(CStr(row("Anschrift_Land")), Versandart.isocode.ISO_3166_ALPHA_2)
        lxLabel.Auftrag.Lieferadresse.LieferNameVorname =
            row("Anschrift_Vorname") & " " & row("Anschrift_Name")
        lxLabel.Auftrag.Lieferadresse.LieferPLZ_ORT =
            row("Anschrift_Plz") & " " & row("Anschrift_Ort")
        lxLabel.Auftrag.Lieferadresse.LieferStrasse =
            row("Anschrift_Strasse") & " " & row("Anschrift_HausNr")
        lxLabel.Auftrag.Lieferadresse.LieferTelefon1 = CStr(row("Anschrift_Tel1"))
        lxLabel.Auftrag.Lieferadresse.LieferZusatz = CStr(row("Anschrift_Zusatz"))
        lxLabel.Auftrag.Infoblock.Lieferdatum = "Delivery Date: " & Now.ToString("dd.MM.yyyy")

        ' The order number read from the file picks flags for the template: a "KT" prefix sets
        ' AFF1, and a "VAR" or "MOL" suffix sets AFF2. When both suffix checks match, the MOL
        ' check runs last and wins.
        If lxLabel.Auftrag.AuftragsNr.StartsWith("KT") Then
            lxLabel.Auftrag.Auftragspos(0).AFF1 = "Kühltrocken"
        End If
        If lxLabel.Auftrag.AuftragsNr.EndsWith("VAR") Then
            lxLabel.Auftrag.Auftragspos(0).AFF2 = "Vars"
        End If
        If lxLabel.Auftrag.AuftragsNr.EndsWith("MOL") Then
            lxLabel.Auftrag.Auftragspos(0).AFF2 = "MOL"
        End If
        lxLabel.Auftrag.Auftragspos(0).Artikel_Kurzbez = row("ArtikelNr") & " - " & row("Artikel_Bezeichnung")
        lxLabel.Auftrag.Auftragspos(0).AFF3 = "AFF3 Content"
        lxLabel.Auftrag.Auftragspos(0).AFF4 = charge.Seriennummer
        lxLabel.Auftrag.Auftragspos(0).Artikel_Charge = charge.charge
        ' Datum must be exactly six digits in yyMMdd form and is printed as dd.MM.yyyy. Any other
        ' value makes ParseExact throw; the caller catches this, so no XML file is written for
        ' that pallet.
        lxLabel.Auftrag.Auftragspos(0).Pos_MHD = Date.ParseExact(charge.Datum, "yyMMdd", Nothing).ToString("dd.MM.yyyy")
        lxLabel.Auftrag.Auftragspos(0).AFF5 = charge.Datum
        lxLabel.Auftrag.Auftragspos(0).AFF6 = PalettenNr
        lxLabel.Auftrag.Auftragspos(0).Menge = CStr(row("Artikel_Menge"))
        If lxLabel.Auftrag.Auftragspos(0).Pos_Etikettenanzahl = 0 Then lxLabel.Auftrag.Auftragspos(0).Pos_Etikettenanzahl = 1
        Dim xmlfile As String = selectedProfile.AuftragsExPDFDir & "\Etikett-" & Now.ToString("yyyyMMdd-HHmmss") & ".xml"
        Try
            Serializer.SerializeProfile(lxLabel, xmlfile,
            GetType(Data), "", "", "")
        Catch ex As Exception
            AddLogEtikett(ex.Message, , frmLog.LogIcons.Error)
        End Try
        Return xmlfile
    End Function
    ''' <summary>
    ''' Renders one article label into a PDF and returns its full path, or an empty string on any
    ''' failure. The XML from ExportLxXML4Artikellabel is passed to java -jar fop.jar with fop.xconf
    ''' and the XSL template Vorlage. The PDF gets the XML file's base name in AuftragsExPDFDir;
    ''' Etikett-X.xml, for example, becomes Etikett-X.pdf. The PDF is printed only when a printer
    ''' name is given, and print is passed on to SendToPrinter. Afterwards the XML is moved to the
    ''' log folder.
    ''' </summary>
    Public Function PrintArtikeletiketten(ItemNo As String, Charge As String, Anzahl As Integer, item As frmMain.Item, print As Boolean, printer As String, Vorlage As String) As String
        Dim xmlfile As String
        Dim myProcess As New Process
        Try
            xmlfile = ExportLxXML4Artikellabel(ItemNo, Charge, Anzahl, item)
        Catch ex As Exception
            AddLogEtikett(ex.Message, , frmLog.LogIcons.Error)
        End Try
        ' xmlfile stays Nothing only when the export threw. A failed serialization still returns a
        ' path, and FOP then fails on the missing file.
        If Not xmlfile Is Nothing Then
            Try
                AddLogEtikett("Druckvorlage erfolgreich erstellt " & xmlfile, , frmLog.LogIcons.Success)
                myProcess.StartInfo.FileName = "java"
                ' All paths are wrapped in quotes so that spaces survive on the command line. Each
                ' backslash is then replaced with the platform's directory separator, which on
                ' Windows leaves the string unchanged.
                myProcess.StartInfo.Arguments = ("-jar fop.jar -c fop.xconf -xsl """ & Vorlage & """ -xml """ & xmlfile & """ -pdf """ & selectedProfile.AuftragsExPDFDir & "\" & IO.Path.GetFileNameWithoutExtension(xmlfile) & ".pdf""").Replace("\", IO.Path.DirectorySeparatorChar)
                myProcess.StartInfo.ErrorDialog = True
                myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                myProcess.Start()
                AddLogEtikett("Datei " & IO.Path.GetFileNameWithoutExtension(xmlfile) & ".pdf wird erstellt", , frmLog.LogIcons.Success)
                ' Waits at most 30 seconds. The PDF is used below only when FOP has ended in time
                ' with exit code 0.
                If Not myProcess.WaitForExit(30000) OrElse myProcess.ExitCode <> 0 Then
                    Throw New Exception("java/FOP wurde nicht rechtzeitig oder nicht erfolgreich beendet")
                End If
                Threading.Thread.Sleep(1000)
                ' Checks the finished PDF with frmMain.FileInUse before printing and opening it,
                ' with short pauses around the check.
                frmMain.FileInUse(selectedProfile.AuftragsExPDFDir & "\" & IO.Path.GetFileNameWithoutExtension(xmlfile) & ".pdf")
                Threading.Thread.Sleep(250)
                If Not String.IsNullOrEmpty(printer) Then frmMain.SendToPrinter(selectedProfile.AuftragsExPDFDir & "\" & IO.Path.GetFileNameWithoutExtension(xmlfile) & ".pdf",
                                                                                printer, print, 1)
                Threading.Thread.Sleep(250)
                'Pdf Anzeigen?
                If selectedProfile.DocumentAutoopen Then
                    Try
                        AddLogEtikett("öffne " & selectedProfile.AuftragsExPDFDir & "\" & IO.Path.GetFileNameWithoutExtension(xmlfile) & ".pdf", , frmLog.LogIcons.Info)
                        System.Diagnostics.Process.Start(selectedProfile.AuftragsExPDFDir & "\" & IO.Path.GetFileNameWithoutExtension(xmlfile) & ".pdf")
                    Catch ex As Exception
                        AddLogEtikett(ex.Message, , frmLog.LogIcons.Error)
                    End Try
                End If
                ' The XML is moved only after a successful render; on failure it stays in
                ' AuftragsExPDFDir.
                frmMain.MoveFile(xmlfile, selectedProfile.Logverzeichnis & "\EtikettenXML")
            Catch ex As Exception
                AddLogEtikett("Etiketterstellung fehlgeschlagen", , frmLog.LogIcons.Error)
                AddLogEtikett(ex.Message, , frmLog.LogIcons.Error)
                Return ""
            Finally
                ' The FOP process object is disposed on both the success and the failure path, but
                ' the PDF itself is left in place.
                myProcess.Dispose()
            End Try
            Return selectedProfile.AuftragsExPDFDir & "\" & IO.Path.GetFileNameWithoutExtension(xmlfile) & ".pdf"
        Else
            AddLogEtikett("Druckvorlage wurde nicht erstellt", , frmLog.LogIcons.Error)
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Prints the pallet label for the serial number typed in the charge box. The query returns one
    ''' row per serial number assigned to the order's positions. Each row also carries the customer
    ''' country and company from the order with Kennung 1 in the same VorgangNr, and the path of a
    ''' document attached through the order's note contacts. The first row whose document exists and
    ''' whose szSerienNr equals the charge box is rendered with template 1 and no printer name, and
    ''' the method returns right after it.
    ''' </summary>
    Public Function PrintPalettenetiketten(AuftragsNr As String, AuftragsKennung As IPluginLP.Ordertype, ItemNo As String, Print As Boolean)
        Dim xmlfile As String
        Dim myProcess As New Process
        'Seriennummerndruck
        'Pro Artikel erzeugen
        Dim dt As DataTable = FixTable(lc.GetTable("SELECT *,(SELECT ao.Anschrift_Land FROM FK_Auftrag ao WHERE ao.VorgangNr = a.VorgangNr AND ao.AuftragsKennung = 1) AS KundeLand," &
                                        "(SELECT ao.Anschrift_Firma FROM FK_Auftrag ao WHERE ao.VorgangNr = a.VorgangNr AND ao.AuftragsKennung = 1) AS KundeFirma, " &
                                        "(SELECT d.szDokumentDateiPfad FROM FK_Dokument d, FK_KontaktDokument k, FK_AuftragNotizKontakt nk WHERE nk.lAuftragID = " &
                                        "(SELECT ao.SheetNr FROM FK_Auftrag ao WHERE ao.VorgangNr = a.VorgangNr AND ao.AuftragsKennung = 1)" &
                                    " AND nk.lKontaktID = k.lKontaktID AND k.lDokumentID = d.lID) AS Datei " &
                                    "FROM FK_SerNrAuftPos sp, FK_AuftragPos p, FK_SerienNr s, F1.FK_Auftrag a WHERE a.AuftragsKennung = p.AuftragsKennung AND a.AuftragsNr = p.AuftragsNr AND s.lID = sp.lSerienNrID AND " &
                                    "p.LNr = sp.lAuftragsPosID AND a.AuftragsKennung = '" & AuftragsKennung & "' AND a.AuftragsNr = '" & Replace(AuftragsNr, "'", "''") & "' ORDER BY s.szSerienNr"))
        ' The pallet number is the row position plus one, and the pallet total is the number of
        ' rows. With five serial numbers, the third one is printed as pallet 3 of 5.
        For i As Integer = 0 To dt.Rows.Count - 1 'Paletten
            Dim dr As DataRow = dt.Rows(i)
            ' Rows without an existing document file, or with a different serial number, are
            ' skipped. When no row qualifies, the loop ends without rendering anything.
            If Not String.IsNullOrEmpty(CStr(dr("Datei"))) AndAlso IO.File.Exists(CStr(dr("Datei"))) AndAlso dr("szSerienNr") = txtEtikett_ArtikelCharge.Text Then
                Try 'Ermitteln aller zu druckenden SN 
                    xmlfile = ExportLxXML4Pallettlabel(dr, dt.Rows.Count, i + 1)
                Catch ex As Exception
                    AddLogEtikett(ex.Message, , frmLog.LogIcons.Error)
                End Try
                ' A failed XML export leaves xmlfile as Nothing and ends the method with an error.
                ' Later rows are not tried.
                If Not xmlfile Is Nothing Then
                    Try
                        AddLogEtikett("Druckvorlage erfolgreich erstellt " & xmlfile, , frmLog.LogIcons.Success)

                        myProcess.StartInfo.FileName = "java"
                        myProcess.StartInfo.Arguments = ("-jar fop.jar -c fop.xconf -xsl """ & selectedProfile.FOPEtikettenVorlage & """ -xml """ & xmlfile & """ -pdf """ & selectedProfile.AuftragsExPDFDir & "\" & IO.Path.GetFileNameWithoutExtension(xmlfile) & ".pdf""").Replace("\", IO.Path.DirectorySeparatorChar)
                        myProcess.StartInfo.ErrorDialog = True
                        myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                        myProcess.Start()
                        AddLogEtikett("Datei " & IO.Path.GetFileNameWithoutExtension(xmlfile) & ".pdf wird erstellt", , frmLog.LogIcons.Success)
                        If Not myProcess.WaitForExit(30000) OrElse myProcess.ExitCode <> 0 Then
                            Throw New Exception("java/FOP wurde nicht rechtzeitig oder nicht erfolgreich beendet")
                        End If
                        Threading.Thread.Sleep(1000)
                        frmMain.FileInUse(selectedProfile.AuftragsExPDFDir & "\" & IO.Path.GetFileNameWithoutExtension(xmlfile) & ".pdf")
                        Threading.Thread.Sleep(250)
                        frmMain.SendToPrinter(selectedProfile.AuftragsExPDFDir & "\" & IO.Path.GetFileNameWithoutExtension(xmlfile) & ".pdf", "", Print, 1)
                        Threading.Thread.Sleep(250)
                        'Pdf Anzeigen?
                        If selectedProfile.DocumentAutoopen Then
                            Try
                                AddLogEtikett("öffne " & selectedProfile.AuftragsExPDFDir & "\" & IO.Path.GetFileNameWithoutExtension(xmlfile) & ".pdf", , frmLog.LogIcons.Info)
                                System.Diagnostics.Process.Start(selectedProfile.AuftragsExPDFDir & "\" & IO.Path.GetFileNameWithoutExtension(xmlfile) & ".pdf")
                            Catch ex As Exception
                                AddLogEtikett(ex.Message, , frmLog.LogIcons.Error)
                            End Try
                        End If
                        frmMain.MoveFile(xmlfile, selectedProfile.Logverzeichnis & "\EtikettenXML")
                    Catch ex As Exception
                        AddLogEtikett("Etiketterstellung fehlgeschlagen", , frmLog.LogIcons.Error)
                        AddLogEtikett(ex.Message, , frmLog.LogIcons.Error)
                        Return ""
                    Finally
                        myProcess.Dispose()
                    End Try
                    Return selectedProfile.AuftragsExPDFDir & "\" & IO.Path.GetFileNameWithoutExtension(xmlfile) & ".pdf"
                Else
                    AddLogEtikett("Druckvorlage wurde nicht erstellt", , frmLog.LogIcons.Error)
                    Return ""
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Saves the warehouse index whenever it changes, including the change made by binding the
    ''' combo. That is why the Shown handler reads the stored value before it binds.
    ''' </summary>
    Private Sub cmbEtikettLager_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbEtikettLager.SelectedIndexChanged
        rw.Save("cmbEtikettLager", CStr(cmbEtikettLager.SelectedIndex))
    End Sub

    ''' <summary>
    ''' Computes a cost price for the label. The base is the average of Ek_preis_eur /
    ''' dftEk_Preisfaktor over all supply sources of the article. If the article has a calculation
    ''' scheme, Bezugskosten and Gemeinkosten are added from it, in the order of its items; every
    ''' other item name is ignored. The result is rounded to four places.
    ''' </summary>
    Private Function GetSelbstkosten(ArtikelNr As String) As Double
        Dim Result As Double

        Dim XMLCalc As String = CStr(lc.GetValue("SELECT szCalcXML FROM FK_KalkStammdaten WHERE lID = (SELECT lKalkStammdatenID FROM FK_Artikel WHERE ArtikelNr = '" & Replace(ArtikelNr, "'", "''") & "')"))
        ' The sum divided by the count of supply sources is their average: sources with 8 and 12
        ' give a base of 10.
        Dim Kalkulationsbasis As Double = CDbl(lc.GetValue("SELECT SUM(Ek_preis_eur / dftEk_Preisfaktor) / (SELECT COUNT(*) FROM FK_ArtikelBezugsQ WHERE ArtikelNr = '" & Replace(ArtikelNr, "'", "''") & "') FROM FK_ArtikelBezugsQ WHERE ArtikelNr = '" & Replace(ArtikelNr, "'", "''") & "'"))

        Result = Kalkulationsbasis

        Try
            If Not String.IsNullOrEmpty(XMLCalc) Then
                Dim reader As TextReader = New StringReader(XMLCalc)
                Dim ser As New System.Xml.Serialization.XmlSerializer(GetType(Calculation))
                Dim book As Calculation = CType(ser.Deserialize(reader), Calculation)
                For Each zk In book.CalcItem
                    Select Case zk.Name
                        Case "Kalkulationsgrundlage"
                        Case "Lieferrabatt"
                        Case "Lieferantenskonto"
                        Case "Bezugskosten"
                            ' An AbsoluteValue of 1 adds the value as an amount. Otherwise the
                            ' value is a percentage of the base, so 5 on a base of 10 adds 0.5.
                            If zk.AbsoluteValue = 1 Then
                                Result += zk.Value
                            Else
                                Result += Kalkulationsbasis * zk.Value / 100
                            End If
                        Case "Gemeinkosten"
                            ' A Gemeinkosten percentage applies to the running result, not to the
                            ' base, so the order of the items matters. With a base of 10, 5 %
                            ' Bezugskosten and then 20 % Gemeinkosten give 10.5 * 1.2 = 12.6. In
                            ' the reverse order they give 12 + 0.5 = 12.5.
                            If zk.AbsoluteValue = 1 Then
                                Result += zk.Value
                            Else
                                Result = Result + Result * zk.Value / 100
                            End If
                        Case "Gewinn"
                        Case "Kundenrabatt"
                        Case "Kundenskonto"
                    End Select
                Next
            End If
        Catch ex As Exception
            ' A scheme that cannot be read is logged, and the result keeps whatever had been added
            ' before the error.
            AddLogEtikett("CalcXML: " & ex.Message, , frmLog.LogIcons.Error)
        End Try

        Result = Math.Round(Result, 4)

        Return Result
    End Function

    ''' <summary>
    ''' Returns one Data.Price per price group and quantity tier of the article, sorted by group and
    ''' then by quantity. An empty table gives an empty array. A failed query leaves dt as Nothing,
    ''' and the function then ends without a Return and gives Nothing.
    ''' </summary>
    Private Function GetArtikelPreise(ArtikelNr As String) As Data.Price()
        Dim dt As DataTable

        Try
            dt = FixTable(lc.GetTable("SELECT m.Menge,p.PreisgrpNr,p.Vk_preis_eur,m.MengenNr FROM FK_Menge m, FK_Preismatrix p WHERE p.MengeNr = m.MengenNr AND p.ArtikelNr = m.ArtikelNr AND m.ArtikelNr = '" & Replace(ArtikelNr, "'", "''") & "' ORDER BY p.PreisgrpNr,m.Menge"))
        Catch ex As Exception
            AddLogEtikett("Artikel " & ArtikelNr & " Artikelpreise konnte nicht gefunden werden", , frmLog.LogIcons.Error)
        End Try

        If Not dt Is Nothing Then
            Dim result(dt.Rows.Count - 1) As Data.Price
            For i = 0 To dt.Rows.Count - 1
                result(i).Gruppe = CInt(dt.Rows(i)("PreisgrpNr"))
                result(i).Menge = CDbl(dt.Rows(i)("Menge"))
                result(i).Preise = CDbl(dt.Rows(i)("Vk_preis_eur"))
                result(i).MengeNr = CInt(dt.Rows(i)("MengenNr"))
            Next
            Return result
        End If
    End Function

    ''' <summary>
    ''' Saves the day offset on every change, so the Shown handler restores it and the creation date
    ''' keeps the same shift across sessions.
    ''' </summary>
    Private Sub numDateAddDays_ValueChanged(sender As Object, e As EventArgs) Handles numDateAddDays.ValueChanged
        rw.Save("numDateAddDays", CStr(numDateAddDays.Value))
    End Sub

End Class
