''' <summary>
''' Converts an open source order of the supplier chosen in cmbWandelnLiefNr (Auftragskennung 5,
''' shown as Bestellung) into a new order of Kennung 1 (Auftragsbestätigung) for the customer chosen
''' in cmbWandelnZielKdNr, and can create supplier orders for nested sub-articles along the way.
''' Selecting an order fills the source grid. Depending on the profile flags it then builds either a
''' flat destination list (PosWandelnDest) or a recursive array of WandelnUUArtikel sub-orders
''' (GetUnterauftraege with GetSubAusDatei or GetSubeBay), which is kept in dgvWandelnSrc.Tag and
''' browsed through cmbSub. btnWandeln_Click passes the flat list to Wandeln, or each sub-order to
''' WandelnExt, and both add the new order's positions one by one. Each new order and its
''' counterpart get each other's number in the profile's szuserdefined field, and the order list
''' only shows orders whose field is empty. cmbSub_SelectedIndexChanged indexes dgvWandelnSrc.Tag by
''' cmbSub's position, so both must be filled in the same order.
''' </summary>
Public Class frmWandeln
    Public Enum UnterartikelQuelle
        Stückliste
        eBayFeld
        Datei
    End Enum
    ''' <summary>
    ''' One sub-order: dtWE holds the positions ordered from LieferantenNr into warehouse WELagerID,
    ''' and dtWA holds the positions of the customer order for KundenNr. An empty LieferantenNr
    ''' makes WandelnExt skip the supplier order and create only the customer order.
    ''' </summary>
    Public Structure WandelnUUArtikel
        ''' <summary>
        ''' Either the source order's positions (top level, from GetUnterauftraege) or a single row
        ''' for the article being ordered (nested level). WandelnExt reads only ArtikelNr, Menge and
        ''' Bezeichnung from it, so both shapes work.
        ''' </summary>
        Dim dtWE As DataTable
        ''' <summary>
        ''' Columns ArtikelNr, Bezeichnung, Einheit, Menge, Lieferant, Kunde and Lager, where Lager
        ''' is a warehouse name that WandelnExt resolves back to an ID.
        ''' </summary>
        Dim dtWA As DataTable
        Dim KundenNr As String
        Dim LieferantenNr As String
        ''' <summary>
        ''' Warehouse ID for every supplier-order position. It keeps its default 0 when a level sets
        ''' no value, as in the merged all-in-one sub-order.
        ''' </summary>
        Dim WELagerID As Integer
    End Structure

    ''' <summary>
    ''' WithEvents is needed so that LogEvent can handle its Message event and send it to this
    ''' form's log.
    ''' </summary>
    Private WithEvents lw As New Lexware

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Not being top-level and filling its parent lets the form be placed inside a container
        ' control of the main window.
        TopLevel = False
        Me.Dock = DockStyle.Fill
        ' Hinzufügen von Initialisierungen nach dem InitializeComponent()-Aufruf.

    End Sub

    ''' <summary>
    ''' Sends the messages that lw raises to the same log as this form's own messages.
    ''' </summary>
    Private Sub LogEvent(txt As String, zeile As String, icon As frmMain.LogIcons) Handles lw.Message
        AddLogWandeln(txt, zeile, icon)
    End Sub
    Private Sub AddLogWandeln(ByVal msg As String, Optional ByVal row As String = "", Optional ByVal icon As frmMain.LogIcons = frmMain.LogIcons.Info)
        ' Every entry is filed under LogMode.Wandelmodul, which keeps this module's messages apart
        ' in the shared log.
        main.log.AddLog(msg, row, icon, frmLog.LogMode.Wandelmodul)
    End Sub

    ''' <summary>
    ''' Runs on Shown, not Load, so all controls already exist when the lists are bound. The order
    ''' of steps matters: the Kennung combos must be bound before any query reads their
    ''' SelectedItem, and the supplier must be restored before the order list is loaded.
    ''' </summary>
    Private Sub frmWandeln_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ZalleNor.Lexware.ReadConfig()
        ' Setting Checked raises CheckedChanged, which writes the same value back through
        ' main.rw.Save.
        chkWandeln_QuellposAsTP.Checked = main.rw.Read("QuellposAsTP", False, "")

        ' Auftragsart - Kennung
        Dim tblKennungW As New DataTable
        tblKennungW.Columns.Add("Kennung")
        tblKennungW.Columns.Add("Bezeichnung")
        ' Only one source type exists, so cmbWandelnAuftragsKennung.SelectedItem("Kennung") is
        ' always "5" in the queries built from it.
        tblKennungW.Rows.Add("5", "Bestellung")
        cmbWandelnAuftragsKennung.DataSource = tblKennungW
        cmbWandelnAuftragsKennung.DisplayMember = "Bezeichnung"

        tblKennungW = New DataTable
        tblKennungW.Columns.Add("Kennung")
        tblKennungW.Columns.Add("Bezeichnung")
        ' Only one target type exists. Wandeln and WandelnExt create every customer order with
        ' this Kennung.
        tblKennungW.Rows.Add("1", "Auftragsbestätigung")
        cmbWandelnZuAuftragsKennung.DataSource = tblKennungW
        cmbWandelnZuAuftragsKennung.DisplayMember = "Bezeichnung"

        ' Binding the DataSource selects its first row and raises SelectedIndexChanged. Its
        ' handler would copy that first supplier into the profile before the saved one is looked
        ' up. Detaching it keeps the saved WandelnVonLieferantenNr until the loop below restores
        ' the selection.
        RemoveHandler cmbWandelnLiefNr.SelectedIndexChanged, AddressOf cmbWandelnLiefNr_SelectedIndexChanged
        cmbWandelnLiefNr.DataSource = main.lc.GetTable("SELECT LieferantenNr, LieferantenNr + ' ' + Matchcode AS Anzeige FROM FK_Lieferant ORDER BY LieferantenNr")
        cmbWandelnLiefNr.DisplayMember = "Anzeige"
        If cmbWandelnLiefNr.DataSource IsNot Nothing Then
            ' Linear search for the saved supplier. With no match, the row that binding selected
            ' stays selected, but the profile still keeps the saved number, which the order list
            ' below uses.
            For i As Integer = 0 To cmbWandelnLiefNr.DataSource.Rows.Count - 1
                If cmbWandelnLiefNr.DataSource.Rows(i)("LieferantenNr") = main.selectedProfile.WandelnVonLieferantenNr Then
                    cmbWandelnLiefNr.SelectedIndex = i
                    Exit For
                End If
            Next
        End If
        AddHandler cmbWandelnLiefNr.SelectedIndexChanged, AddressOf cmbWandelnLiefNr_SelectedIndexChanged

        ' Same reason as for the supplier list. The customer handler would also store the customer
        ' and rebuild the display via WandelnAnzeige.
        RemoveHandler cmbWandelnZielKdNr.SelectedIndexChanged, AddressOf cmbWandelnZielKdNr_SelectedIndexChanged
        cmbWandelnZielKdNr.DataSource = main.lc.GetTable("SELECT KundenNr, KundenNr + ' ' + Matchcode AS Anzeige FROM FK_Kunde ORDER BY KundenNr")
        cmbWandelnZielKdNr.DisplayMember = "Anzeige"
        If cmbWandelnZielKdNr.DataSource IsNot Nothing Then
            For i As Integer = 0 To cmbWandelnZielKdNr.DataSource.Rows.Count - 1
                If cmbWandelnZielKdNr.DataSource.Rows(i)("KundenNr") = main.selectedProfile.WandelnZuKundenNr Then
                    cmbWandelnZielKdNr.SelectedIndex = i
                    Exit For
                End If
            Next
        End If
        AddHandler cmbWandelnZielKdNr.SelectedIndexChanged, AddressOf cmbWandelnZielKdNr_SelectedIndexChanged

        ' Uses the profile supplier and the source Kennung set up above. Binding can select the
        ' newest order, which raises cmbWandelnAuftragsNr_SelectedIndexChanged and builds the
        ' display for it.
        cmbWandelnAuftragsNr.DataSource = main.lc.GetTable(CmbWandelnAuftragsNrDatasourceString())
        cmbWandelnAuftragsNr.DisplayMember = "AuftragsNr"
        cmbWandelnAuftragsNr.Visible = True
        cmbWandelnLiefNr.Visible = True
        txtWandelnLieferantNr.Visible = True
        ' The position combo only matters in file mode, where WandelnAnzeige and GetUnterauftraege
        ' work on the single position selected in it.
        If main.selectedProfile.chkWandelnUnterartikelausDateiverwenden = True Then
            lblArtikel.Visible = True
            cmbWandelnSrcArtikel.Visible = True
        Else
            lblArtikel.Visible = False
            cmbWandelnSrcArtikel.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' In file mode each selected position gets its own sub-order tree. This rebuilds the display
    ''' for the current order, and btnWandeln_Click's batch loop relies on it when it steps through
    ''' the positions.
    ''' </summary>
    Private Sub cmbWandelnSrcArtikel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbWandelnSrcArtikel.SelectedIndexChanged
        'Artikelpositionen quell auftrag anzeigen
        WandelnAnzeige(cmbWandelnAuftragsNr.SelectedItem("AuftragsNr"))
    End Sub

    ''' <summary>
    ''' Fills cmbWandelnSrcArtikel with the order's positions in LfdNr order, each shown as
    ''' "szPosNr: ArtikelNr". The szPosNr column is kept so WandelnAnzeige and GetUnterauftraege can
    ''' filter on it.
    ''' </summary>
    Private Function ArtikelPosAnzeige(ByVal AuftragsNr As String) As Boolean
        Dim ser As Boolean
        Dim artTab As DataTable = main.lc.GetTable("SELECT ArtikelNr, szPosNr, szPosNr+': '+ArtikelNr AS Position FROM FK_AuftragPos WHERE AuftragsKennung = '" & cmbWandelnAuftragsKennung.SelectedItem("Kennung") & "' AND AuftragsNr = '" & SqlText(AuftragsNr) & "' ORDER BY LfdNr")
        cmbWandelnSrcArtikel.DataSource = artTab
        cmbWandelnSrcArtikel.DisplayMember = "Position"
        Return ser
    End Function
    ''' <summary>
    ''' Builds the whole view for one source order. It checks the link field, loads the positions
    ''' into dgvWandelnSrc, builds the sub-order array into dgvWandelnSrc.Tag, sets the column
    ''' visibility and, in plain mode, fills dgvWandelnDest via PosWandelnDest. It returns False
    ''' when the order is missing or the user declines a repeat conversion; in those cases the grids
    ''' stay cleared.
    ''' </summary>
    Private Function WandelnAnzeige(ByVal AuftragsNr As String) As Boolean
        Dim ser As Boolean
        ' GetSubAusDatei and GetSubeBay each add one cmbSub item, after the items of their nested
        ' calls. This is the same order in which each places its own sub-order after the nested
        ' ones. Clearing first keeps the item index equal to the index in the new Tag array.
        cmbSub.Items.Clear()
        ' Unbinding the destination grid is needed before PosWandelnDest adds its own columns and
        ' unbound rows.
        dgvWandelnDest.DataSource = Nothing

        Dim tmpRow As DataRow = main.lc.GetRow("SELECT * FROM FK_Auftrag WHERE AuftragsKennung = '" & cmbWandelnAuftragsKennung.SelectedItem("Kennung") & "' AND AuftragsNr = '" & SqlText(AuftragsNr) & "'")
        If tmpRow IsNot Nothing Then
            tmpRow = main.FixRow(tmpRow)
            ' The field number comes from the profile. With WandelnBelegFreifeldNr = 3 the column
            ' read is szuserdefined3, and a non-empty value means a conversion already wrote a
            ' target order number there.
            If String.IsNullOrEmpty(tmpRow.Item("szuserdefined" & main.selectedProfile.WandelnBelegFreifeldNr)) = False Then
                If MessageBox.Show("Auftrag wurde bereits gewandelt zu Zielauftrag " & tmpRow.Item("szuserdefined" & main.selectedProfile.WandelnBelegFreifeldNr) & "." & vbCrLf & vbCrLf & "Erneut wandeln?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    AddLogWandeln("Auftrag " & AuftragsNr & " wurde schon gewandelt", , frmMain.LogIcons.Info)
                    Return False
                Else
                    AddLogWandeln("Auftrag " & AuftragsNr & " wurde mindestens 1x gewandelt, erneutes Wandeln wurde bestätigt ", , frmMain.LogIcons.Info)
                End If
            End If
        Else
            ' An empty number, for example when no order is selected, returns quietly without an
            ' error entry.
            If String.IsNullOrEmpty(AuftragsNr) = False Then
                AddLogWandeln("Auftrag " & AuftragsNr & " wurde nicht gefunden", , frmMain.LogIcons.Error)
            End If
            Return False
        End If

        'Artikelpositionen quell auftrag anzeigen
        Dim artTab As DataTable
        'Artikeldatei
        If main.selectedProfile.chkWandelnUnterartikelausDateiverwenden = True Then
            artTab = main.lc.GetTable("SELECT ArtikelNr,PosText,Artikel_Bezeichnung AS Bezeichnung,Artikel_Einheit AS Einheit ,Artikel_Menge AS Menge, '' AS Unterstücklistenartikel FROM FK_AuftragPos WHERE AuftragsKennung = '" & cmbWandelnAuftragsKennung.SelectedItem("Kennung") & "' AND AuftragsNr = '" & SqlText(AuftragsNr) & "' AND szPosNr = '" & SqlText(cmbWandelnSrcArtikel.SelectedItem("szPosNr")) & "' ORDER BY LfdNr")
        Else
            'Normal
            artTab = main.lc.GetTable("SELECT ArtikelNr,PosText,Artikel_Bezeichnung AS Bezeichnung,Artikel_Einheit AS Einheit ,Artikel_Menge AS Menge, '' AS Unterstücklistenartikel FROM FK_AuftragPos WHERE AuftragsKennung = '" & cmbWandelnAuftragsKennung.SelectedItem("Kennung") & "' AND AuftragsNr = '" & SqlText(AuftragsNr) & "' ORDER BY LfdNr")
        End If
        dgvWandelnSrc.DataSource = artTab
        ' The array is stored in the Tag, so btnWandeln_Click and cmbSub_SelectedIndexChanged can
        ' reach it later without rebuilding it.
        dgvWandelnSrc.Tag = GetUnterauftraege(AuftragsNr, cmbWandelnAuftragsKennung.SelectedItem("Kennung"))
        ' Selecting the last item raises cmbSub_SelectedIndexChanged, which binds both grids to
        ' the last array element, the top-level sub-order. In plain mode cmbSub has no items, so
        ' dgvWandelnSrc keeps artTab.
        cmbSub.SelectedIndex = cmbSub.Items.Count - 1
        ' Shows only the article columns and hides PosText, ebay and any other columns that the
        ' sub-order tables bring along.
        For i As Integer = 0 To dgvWandelnSrc.Columns.Count - 1 'Column Datagridview
            Select Case dgvWandelnSrc.Columns(i).Name
                Case "ArtikelNr", "Bezeichnung", "Einheit", "Menge", ""
                    dgvWandelnSrc.Columns(i).Visible = True
                ' The checks run in order, so the bill-of-material flag, which is checked last,
                ' hides the column even when the file or eBay flag has shown it.
                Case "Unterstücklistenartikel"
                    If main.selectedProfile.chkWandelnUnterartikelausDateiverwenden = True Then
                        dgvWandelnSrc.Columns(i).Visible = True
                    End If
                    If main.selectedProfile.chkWandelnUnterartikelauseBayverwenden = True Then
                        dgvWandelnSrc.Columns(i).Visible = True
                    End If
                    If main.selectedProfile.chkWandelnUnterartikelverwenden = True Then
                        dgvWandelnSrc.Columns(i).Visible = False
                    End If
                Case Else
                    dgvWandelnSrc.Columns(i).Visible = False
            End Select
        Next
        ' In file and eBay mode the destination grid shows a sub-order's dtWA through cmbSub, so
        ' the flat list is only built in the other modes.
        If main.selectedProfile.chkWandelnUnterartikelausDateiverwenden = False And main.selectedProfile.chkWandelnUnterartikelauseBayverwenden = False Then
            PosWandelnDest()
        End If
        Return ser
    End Function

    ''' <summary>
    ''' Adds a destination row, or adds Menge to an existing row with the same ArtikelNr. For
    ''' example, A with 2 and later A with 3 give one row A with 5, keeping the first Bezeichnung
    ''' and Einheit. Wandeln later creates one position per row.
    ''' </summary>
    Private Sub PosWandelnDestAnzeigeRow(ByVal ArtikelNr As String, ByVal Bezeichnung As String, ByVal Einheit As String, ByVal Menge As Double)
        For i As Integer = 0 To dgvWandelnDest.Rows.Count - 1
            If dgvWandelnDest.Rows(i).Cells("ArtikelNr").Value = ArtikelNr Then
                dgvWandelnDest.Rows(i).Cells("Menge").Value += Menge
                Return
            End If
        Next
        ' Needs the unbound columns that PosWandelnDest creates. Rows.Add on a data-bound grid
        ' would fail.
        dgvWandelnDest.Rows.Add()
        dgvWandelnDest.Rows(dgvWandelnDest.Rows.Count - 1).Cells("ArtikelNr").Value = ArtikelNr
        dgvWandelnDest.Rows(dgvWandelnDest.Rows.Count - 1).Cells("Bezeichnung").Value = Bezeichnung
        dgvWandelnDest.Rows(dgvWandelnDest.Rows.Count - 1).Cells("Einheit").Value = Einheit
        dgvWandelnDest.Rows(dgvWandelnDest.Rows.Count - 1).Cells("Menge").Value = Menge
    End Sub

    ''' <summary>
    ''' Builds the flat destination list from the positions in dgvWandelnSrc. Depending on the
    ''' profile, each article is replaced by its bill-of-material parts, by the articles listed in
    ''' its eBay text, or taken over as it is. Same article numbers are merged by
    ''' PosWandelnDestAnzeigeRow.
    ''' </summary>
    Private Sub PosWandelnDest()
        dgvWandelnDest.Columns.Clear()
        dgvWandelnDest.Columns.Add("ArtikelNr", "ArtikelNr")
        dgvWandelnDest.Columns.Add("Bezeichnung", "Bezeichnung")
        dgvWandelnDest.Columns.Add("Einheit", "Einheit")
        dgvWandelnDest.Columns.Add("Menge", "Menge")
        ' At this point dgvWandelnSrc is bound to the artTab that WandelnAnzeige loaded, so srcRow
        ' is one DataRow of it.
        For Each srcRow As Object In dgvWandelnSrc.DataSource.Rows
            Dim artRow As DataRow = main.lc.GetRow("Select a.bStatus_stueckliste,a.ArtikelNr,a.Bezeichnung,a.Einheit,(Select t.szText FROM FK_Text t WHERE t.lKennung = 18 And t.lID = a.lTextID_ebay) As ebay FROM FK_Artikel a WHERE a.ArtikelNr = '" & SqlText(srcRow("ArtikelNr")) & "'")
            ' An article unknown to Lexware is taken over as it stands; Wandeln adds it as a manual position.
            If artRow Is Nothing Then
                PosWandelnDestAnzeigeRow(srcRow("ArtikelNr"), srcRow("Bezeichnung"), srcRow("Einheit"), srcRow("Menge"))
                Continue For
            End If
            artRow = main.FixRow(artRow)
            Dim unterartikelEingetragen As Boolean = False
            'Stückliste
            If main.selectedProfile.chkWandelnUnterartikelverwenden AndAlso artRow("bStatus_stueckliste") = 1 Then
                For Each subRow As DataRow In main.lc.GetTable("SELECT s.UnterartikelNr, a.Bezeichnung, a.Einheit, s.Menge FROM FK_Stueckliste s, FK_Artikel a WHERE a.ArtikelNr = s.UnterartikelNr AND s.ArtikelNr = '" & SqlText(artRow("ArtikelNr")) & "'").Rows
                    subRow = main.FixRow(subRow)
                    PosWandelnDestAnzeigeRow(subRow("UnterartikelNr"), subRow("Bezeichnung"), subRow("Einheit"), subRow("Menge") * srcRow("Menge"))
                    AddLogWandeln("Unterartikel " & subRow("UnterartikelNr") & " aus Stücklistenartikel " & artRow("ArtikelNr") & " eingetragen", , frmMain.LogIcons.Success)
                Next
                unterartikelEingetragen = True
            End If
            'eBay-Feld
            If main.selectedProfile.chkWandelnUnterartikelauseBayverwenden AndAlso String.IsNullOrEmpty(artRow("ebay")) = False AndAlso artRow("ebay").ToString().Contains("||") Then
                Dim zeilen As String() = Split(artRow("ebay"), vbCrLf)
                For Each zeile As String In zeilen
                    ' A line like "||X|250|g" splits into "", "", "X", "250", "g". Here field 2 is
                    ' the article, field 3 the quantity and field 4 the unit, so at least five
                    ' fields are required.
                    If zeile.StartsWith("||") And zeile.Split("|"c).Count() > 4 Then
                        Dim felder As String() = zeile.Split("|"c)
                        Dim subArt As DataRow = main.lc.GetRow("SELECT a.bStatus_stueckliste,a.ArtikelNr,a.Bezeichnung,a.Einheit,(SELECT t.szText FROM FK_Text t WHERE t.lKennung = 18 AND t.lID = a.lTextID_ebay) AS ebay FROM FK_Artikel a WHERE a.ArtikelNr = '" & SqlText(felder(2)) & "'")
                        ' The dot is turned into a comma before IsNumeric and CDbl, which matches
                        ' a culture whose decimal separator is the comma.
                        felder(3) = felder(3).Replace(".", ",")
                        If subArt IsNot Nothing AndAlso IsNumeric(felder(3)) Then
                            Try
                                ' Converts the quantity to kg, matching the unit case by case. For
                                ' "||X|250|g" with source Menge 4, 250 × 0.001 = 0.25 and then
                                ' 0.25 × 4 = 1. Any other unit leaves the number unchanged.
                                Select Case felder(4)
                                    Case "mg"
                                        felder(3) = CStr(CDbl(felder(3)) * 0.000001)
                                    Case "g"
                                        felder(3) = CStr(CDbl(felder(3)) * 0.001)
                                    Case "kg"
                                        felder(3) = CStr(CDbl(felder(3)) * 1)
                                    Case "t"
                                        felder(3) = CStr(CDbl(felder(3)) * 1000)
                                End Select
                            Catch ex As Exception
                            End Try
                            ' Rounding to 4 decimals keeps small units visible. 500 mg gives
                            ' 0.0005, and with Menge 3 that is 0.0015.
                            PosWandelnDestAnzeigeRow(subArt("ArtikelNr"), subArt("Bezeichnung"), subArt("Einheit"), Math.Round(felder(3) * srcRow("Menge"), 4))
                            AddLogWandeln("Unterartikel " & felder(2) & " aus Artikel " & artRow("ArtikelNr") & " eBay-Feld eingetragen", , frmMain.LogIcons.Success)
                            unterartikelEingetragen = True
                        Else
                            ' A line whose article is unknown or whose quantity is not numeric is
                            ' only logged. It does not count as an entered sub-article.
                            AddLogWandeln("Artikel " & felder(2) & " existiert nicht oder Mengenangabe " & felder(3) & " im eBay Feld von Artikel " & artRow("ArtikelNr") & " fehlerhaft", 2, frmMain.LogIcons.Info)
                        End If
                    End If
                Next
            End If
            ' And binds tighter than Or. Since unterartikelEingetragen stays False when all three
            ' flags are off, the article itself is added exactly when no sub-article was entered
            ' for it.
            If Not main.selectedProfile.chkWandelnUnterartikelauseBayverwenden And Not main.selectedProfile.chkWandelnUnterartikelverwenden And Not main.selectedProfile.chkWandelnUnterartikelausDateiverwenden Or Not unterartikelEingetragen Then
                PosWandelnDestAnzeigeRow(artRow("ArtikelNr"), artRow("Bezeichnung"), artRow("Einheit"), srcRow("Menge"))
                AddLogWandeln("Artikel " & artRow("ArtikelNr") & " aus Quellauftrag übernommen", , frmMain.LogIcons.Success)
            End If
        Next
        ' Clearing the selection leaves no highlighted row in either grid after a rebuild.
        dgvWandelnDest.ClearSelection()
        dgvWandelnSrc.ClearSelection()
    End Sub

    ''' <summary>
    ''' Handles one sub-order. With a LieferantenNr it first creates a supplier order of the source
    ''' Kennung from dtWE. It then creates a customer order of the target Kennung from dtWA and
    ''' links the two orders. If creating the supplier order fails, it returns before the customer
    ''' order is built.
    ''' </summary>
    Private Sub WandelnExt(ByVal AuftragsSet As WandelnUUArtikel, ByVal HauptAuftragsNummer As String)
        Dim zielAuftrag As IPlugin.Order
        Dim bestellung As IPlugin.Order
        ' Without a supplier order, the customer order is linked to the main source order instead.
        ' That number is written into the main order's link field.
        Dim bestellNr As String = HauptAuftragsNummer
        Dim letztesLager As String
        Dim zielNr As String
        'Unterbestellung beim Lieferanten
        If String.IsNullOrEmpty(AuftragsSet.LieferantenNr) = False Then
            bestellung.CustomerID = AuftragsSet.LieferantenNr
            ' Project, delivery date and entry date always come from the main source order, not
            ' from any sub-article.
            bestellung.OrderProjektNr = main.lc.GetValue("SELECT ProjektNr FROM FK_Auftrag WHERE AuftragsKennung = '" & cmbWandelnAuftragsKennung.SelectedItem("Kennung") & "' AND AuftragsNr = '" & SqlText(HauptAuftragsNummer) & "'")
            If main.selectedProfile.WandelnLieferdatum Then
                bestellung.OrderDeliveryDate = main.lc.GetValue("SELECT tsLieferTermin FROM FK_Auftrag WHERE AuftragsKennung = '" & cmbWandelnAuftragsKennung.SelectedItem("Kennung") & "' AND AuftragsNr = '" & SqlText(HauptAuftragsNummer) & "'")
            End If
            If main.selectedProfile.WandelnAuftragsdatum Then
                bestellung.OrderDate = main.lc.GetValue("SELECT Datum_erfassung FROM FK_Auftrag WHERE AuftragsKennung = '" & cmbWandelnAuftragsKennung.SelectedItem("Kennung") & "' AND AuftragsNr = '" & SqlText(HauptAuftragsNummer) & "'")
            End If
            bestellung.Items = New Collection
            For Each weRow As DataRow In AuftragsSet.dtWE.Rows
                Dim neuePos As New IPlugin.Item
                neuePos.ItemNo = weRow("ArtikelNr")
                neuePos.OrderQuantity = weRow("Menge")
                ' Every position of a supplier order goes to the same warehouse, the WELagerID of
                ' this sub-order.
                neuePos.LagerID = AuftragsSet.WELagerID
                bestellung.Items.Add(neuePos)
            Next
            ' The supplier order is created with the source Kennung, the same order type that the
            ' source list shows.
            bestellNr = lw.CreateOrder(bestellung, bestellung.BillingAddress, bestellung.ShippingAddress, cmbWandelnAuftragsKennung.SelectedItem("Kennung"))
            ' Either "-1" as the returned number or main.er counts as failure. Or evaluates both
            ' sides.
            If bestellNr = "-1" Or main.er Then
                AddLogWandeln("Fehler beim Erstellen des Auftrages", , frmMain.LogIcons.Error)
                Return
            End If
            AddLogWandeln("Auftrag " & bestellNr & " wurde erstellt und wird mit Positionen gefüllt...", , frmMain.LogIcons.Info)
            ' Position numbers start at 1, and each Add call moves posNr on by the value it
            ' returns.
            Dim posNr As Integer = 1
            For Each pos As IPlugin.Item In bestellung.Items
                If pos.PosTyp = IPlugin.PosTyp.Textposition Then
                    posNr += lw.AddTextOrderItem(bestellNr, pos, posNr, cmbWandelnAuftragsKennung.SelectedItem("Kennung"))
                Else
                    Try
                        ' Articles found in FK_Artikel are added as article positions. Any other
                        ' number is added as a manual position and logged.
                        If main.lc.CheckExistance("FK_Artikel", "ArtikelNr = '" & SqlText(pos.ItemNo) & "'") Then
                            posNr += lw.AddOrderItem(bestellNr, bestellung.BillingAddress, pos, posNr, cmbWandelnAuftragsKennung.SelectedItem("Kennung"), bestellung.CustomerID, bestellung.Discount)
                        Else
                            posNr += lw.AddManualOrderItem(bestellNr, pos, posNr, cmbWandelnAuftragsKennung.SelectedItem("Kennung"), bestellung.BillingAddress.Geozone)
                            AddLogWandeln("Artikel " & pos.ItemNo & " im Lexware nicht vorhanden, wird übersprungen", , frmMain.LogIcons.Exclamation)
                        End If
                        ' DoEvents lets the log repaint between positions. The button is disabled
                        ' while it runs, so a queued click starts no second conversion.
                        btnWandeln.Enabled = False
                        Application.DoEvents()
                        btnWandeln.Enabled = True
                    Catch ex As Exception
                        AddLogWandeln("Fehler beim Hinzufügen einer Position", , frmMain.LogIcons.Error)
                    End Try
                End If
            Next
            AddLogWandeln("Auftrag " & bestellNr & " erfolgreich gewandelt", , frmMain.LogIcons.Success)
        End If

        'Zielauftrag für den Kunden
        zielAuftrag.CustomerID = AuftragsSet.KundenNr
        zielAuftrag.OrderProjektNr = main.lc.GetValue("SELECT ProjektNr FROM FK_Auftrag WHERE AuftragsKennung = '" & cmbWandelnAuftragsKennung.SelectedItem("Kennung") & "' AND AuftragsNr = '" & SqlText(HauptAuftragsNummer) & "'")
        If main.selectedProfile.WandelnLieferdatum Then
            zielAuftrag.OrderDeliveryDate = main.lc.GetValue("SELECT tsLieferTermin FROM FK_Auftrag WHERE AuftragsKennung = '" & cmbWandelnAuftragsKennung.SelectedItem("Kennung") & "' AND AuftragsNr = '" & SqlText(HauptAuftragsNummer) & "'")
        End If
        If main.selectedProfile.WandelnAuftragsdatum Then
            zielAuftrag.OrderDate = main.lc.GetValue("SELECT Datum_erfassung FROM FK_Auftrag WHERE AuftragsKennung = '" & cmbWandelnAuftragsKennung.SelectedItem("Kennung") & "' AND AuftragsNr = '" & SqlText(HauptAuftragsNummer) & "'")
        End If
        zielAuftrag.Items = New Collection
        ' In this method a text position is only written for dtWE rows whose article occurs in the
        ' main source order. For a nested sub-order, whose dtWE holds one sub-article, there is
        ' usually no text position.
        If chkWandeln_QuellposAsTP.Checked Then
            For Each weRow As DataRow In AuftragsSet.dtWE.Rows
                If main.lc.CheckExistance("SELECT * FROM FK_AuftragPos WHERE AuftragsKennung = '" & cmbWandelnAuftragsKennung.SelectedItem("Kennung") & "' AND ArtikelNr = '" & SqlText(weRow("ArtikelNr")) & "' AND AuftragsNr = '" & SqlText(HauptAuftragsNummer) & "'") Then
                    Dim textPos As New IPlugin.Item
                    textPos.PosText = "Artikelnr.: " & weRow("ArtikelNr")
                    ' The barcode is read twice: once to test it and once to append it.
                    If String.IsNullOrEmpty(main.lc.GetValue("SELECT szHauptbarcode FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(weRow("ArtikelNr")) & "'")) = False Then
                        textPos.PosText &= " / EAN: " & main.lc.GetValue("SELECT szHauptbarcode FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(weRow("ArtikelNr")) & "'")
                    End If
                    textPos.PosText &= vbCrLf & "Bezeichnung: " & weRow("Bezeichnung")
                    textPos.PosText &= vbCrLf & "Menge: " & weRow("Menge")
                    textPos.PosTyp = IPlugin.PosTyp.Textposition
                    zielAuftrag.Items.Add(textPos)
                End If
            Next
        End If
        ' Tracks the warehouse of the previous row, so a "Lager:" text is added only when the
        ' warehouse changes.
        letztesLager = String.Empty
        ' A sub-order built without split lines has no dtWA (GetUnterauftraege).
        For Each waRow As DataRow In If(AuftragsSet.dtWA, New DataTable).Rows
            Dim zielPos As New IPlugin.Item
            zielPos.ItemNo = waRow("ArtikelNr")
            zielPos.OrderQuantity = waRow("Menge")
            ' Warehouse names are resolved per row. An unknown name falls back to ID 1, which the
            ' log message calls the main warehouse.
            If main.lc.CheckExistance("SELECT * FROM FK_Lager WHERE Name = '" & SqlText(waRow("Lager")) & "'") Then
                zielPos.LagerID = main.lc.GetValue("SELECT lId FROM FK_Lager WHERE Name = '" & SqlText(waRow("Lager")) & "'")
            Else
                AddLogWandeln("Lagername " & waRow("Lager") & " konnte nicht gefunden werden, Hauptlager wird verwendet", , frmMain.LogIcons.Error)
                zielPos.LagerID = 1
            End If
            ' Headers are only added in all-in-one mode with the checkbox set, where
            ' btnWandeln_Click has sorted dtWA by warehouse. Rows A, A, B give "Lager: A", two
            ' positions, "Lager: B", one position.
            If main.selectedProfile.WandelnAllInOne And chkWandeln_QuellposAsTP.Checked And letztesLager <> waRow("Lager") Then
                Dim lagerPos As New IPlugin.Item
                lagerPos.PosTyp = IPlugin.PosTyp.Textposition
                lagerPos.PosText &= "Lager: " & waRow("Lager")
                zielAuftrag.Items.Add(lagerPos)
                letztesLager = waRow("Lager")
            End If
            zielAuftrag.Items.Add(zielPos)
        Next
        ' The customer order uses the target Kennung from cmbWandelnZuAuftragsKennung.
        zielNr = lw.CreateOrder(zielAuftrag, zielAuftrag.BillingAddress, zielAuftrag.ShippingAddress, cmbWandelnZuAuftragsKennung.SelectedItem("Kennung"))
        If zielNr = "-1" Or main.er Then
            AddLogWandeln("Fehler beim Erstellen des Auftrages", , frmMain.LogIcons.Error)
            Return
        End If
        AddLogWandeln("Auftrag " & zielNr & " wurde erstellt und wird mit Positionen gefüllt...", , frmMain.LogIcons.Info)
        Dim zielPosNr As Integer = 1
        ' Cross-links the orders before positions are added. The customer order gets bestellNr,
        ' which is the supplier order or the main order. That order gets zielNr, so an order
        ' converted without a supplier order drops out of the order list.
        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET szuserdefined" & main.selectedProfile.WandelnBelegFreifeldNr & " = '" & SqlText(bestellNr) & "' WHERE AuftragsNr = '" & SqlText(zielNr) & "' AND AuftragsKennung = '" & cmbWandelnZuAuftragsKennung.SelectedItem("Kennung") & "'")
        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET szuserdefined" & main.selectedProfile.WandelnBelegFreifeldNr & " = '" & SqlText(zielNr) & "' WHERE AuftragsNr = '" & SqlText(bestellNr) & "' AND AuftragsKennung = '" & cmbWandelnAuftragsKennung.SelectedItem("Kennung") & "'")
        ' Text positions take the next number too, so text and article positions keep the order in
        ' which they were added to Items.
        For Each pos As IPlugin.Item In zielAuftrag.Items
            If pos.PosTyp = IPlugin.PosTyp.Textposition Then
                zielPosNr += lw.AddTextOrderItem(zielNr, pos, zielPosNr, cmbWandelnZuAuftragsKennung.SelectedItem("Kennung"))
            Else
                Try
                    If main.lc.CheckExistance("FK_Artikel", "ArtikelNr = '" & SqlText(pos.ItemNo) & "'") Then
                        zielPosNr += lw.AddOrderItem(zielNr, zielAuftrag.BillingAddress, pos, zielPosNr, cmbWandelnZuAuftragsKennung.SelectedItem("Kennung"), zielAuftrag.CustomerID, zielAuftrag.Discount)
                    Else
                        zielPosNr += lw.AddManualOrderItem(zielNr, pos, zielPosNr, cmbWandelnZuAuftragsKennung.SelectedItem("Kennung"), zielAuftrag.BillingAddress.Geozone)
                        AddLogWandeln("Artikel " & pos.ItemNo & " im Lexware nicht vorhanden, wird übersprungen", , frmMain.LogIcons.Exclamation)
                    End If
                    btnWandeln.Enabled = False
                    Application.DoEvents()
                    btnWandeln.Enabled = True
                Catch ex As Exception
                    AddLogWandeln("Fehler beim Hinzufügen einer Position", , frmMain.LogIcons.Error)
                End Try
            End If
        Next
        AddLogWandeln("Auftrag " & zielNr & " erfolgreich gewandelt", , frmMain.LogIcons.Success)
    End Sub

    ''' <summary>
    ''' Plain-mode conversion: one order for the selected customer. It has optional text positions
    ''' describing every source row, followed by one position per destination row. The new order and
    ''' the source order are then linked.
    ''' </summary>
    Private Sub Wandeln(ByVal AuftragsNr As String)
        Dim auftrag As IPlugin.Order
        ' The customer always comes from the combo at the time of the click, not from any profile
        ' setting.
        auftrag.CustomerID = cmbWandelnZielKdNr.SelectedItem("KundenNr")
        auftrag.OrderProjektNr = main.lc.GetValue("SELECT ProjektNr FROM FK_Auftrag WHERE AuftragsKennung = '" & cmbWandelnAuftragsKennung.SelectedItem("Kennung") & "' AND AuftragsNr = '" & SqlText(AuftragsNr) & "'")
        auftrag.Items = New Collection
        Dim neueAuftragsNr As String
        Dim posNr As Integer
        If chkWandeln_QuellposAsTP.Checked Then
            ' Unlike WandelnExt, this writes a text block for every source row without checking
            ' the main order's positions.
            For Each srcRow As DataGridViewRow In dgvWandelnSrc.Rows
                Dim textPos As New IPlugin.Item
                textPos.PosText = "Artikelnr.: " & srcRow.Cells("ArtikelNr").Value
                If String.IsNullOrEmpty(main.lc.GetValue("SELECT szHauptbarcode FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(srcRow.Cells("ArtikelNr").Value) & "'")) = False Then
                    textPos.PosText &= " / EAN: " & main.lc.GetValue("SELECT szHauptbarcode FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(srcRow.Cells("ArtikelNr").Value) & "'")
                End If
                textPos.PosText &= vbCrLf & "Bezeichnung: " & srcRow.Cells("Bezeichnung").Value
                textPos.PosText &= vbCrLf & "Menge: " & srcRow.Cells("Menge").Value
                textPos.PosTyp = IPlugin.PosTyp.Textposition
                auftrag.Items.Add(textPos)
            Next
        End If
        ' Quantities come from the destination grid as it stands at the moment of the click, after
        ' PosWandelnDest merged and expanded them.
        For Each destRow As DataGridViewRow In dgvWandelnDest.Rows
            Dim pos As New IPlugin.Item
            pos.ItemNo = destRow.Cells("ArtikelNr").Value
            pos.OrderQuantity = destRow.Cells("Menge").Value
            auftrag.Items.Add(pos)
        Next
        neueAuftragsNr = lw.CreateOrder(auftrag, auftrag.BillingAddress, auftrag.ShippingAddress, cmbWandelnZuAuftragsKennung.SelectedItem("Kennung"))
        ' On failure nothing is linked, so the source order stays in the list.
        If neueAuftragsNr = "-1" Or main.er Then
            AddLogWandeln("Fehler beim Erstellen des Auftrages", , frmMain.LogIcons.Error)
            Return
        End If
        AddLogWandeln("Auftrag " & neueAuftragsNr & " wurde erstellt und wird mit Positionen gefüllt...", , frmMain.LogIcons.Info)
        posNr = 1
        ' Writing the new number into the source order's link field removes it from the order
        ' list, and the batch loop in btnWandeln_Click depends on that.
        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET szuserdefined" & main.selectedProfile.WandelnBelegFreifeldNr & " = '" & SqlText(AuftragsNr) & "' WHERE AuftragsNr = '" & SqlText(neueAuftragsNr) & "' AND AuftragsKennung = '" & cmbWandelnZuAuftragsKennung.SelectedItem("Kennung") & "'")
        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET szuserdefined" & main.selectedProfile.WandelnBelegFreifeldNr & " = '" & SqlText(neueAuftragsNr) & "' WHERE AuftragsNr = '" & SqlText(AuftragsNr) & "' AND AuftragsKennung = '" & cmbWandelnAuftragsKennung.SelectedItem("Kennung") & "'")
        For Each pos As IPlugin.Item In auftrag.Items
            If pos.PosTyp = IPlugin.PosTyp.Textposition Then
                posNr += lw.AddTextOrderItem(neueAuftragsNr, pos, posNr, cmbWandelnZuAuftragsKennung.SelectedItem("Kennung"))
            Else
                Try
                    If main.lc.CheckExistance("FK_Artikel", "ArtikelNr = '" & SqlText(pos.ItemNo) & "'") Then
                        posNr += lw.AddOrderItem(neueAuftragsNr, auftrag.BillingAddress, pos, posNr, cmbWandelnZuAuftragsKennung.SelectedItem("Kennung"), auftrag.CustomerID, auftrag.Discount)
                    Else
                        posNr += lw.AddManualOrderItem(neueAuftragsNr, pos, posNr, cmbWandelnZuAuftragsKennung.SelectedItem("Kennung"), auftrag.BillingAddress.Geozone)
                        AddLogWandeln("Artikel " & pos.ItemNo & " im Lexware nicht vorhanden, wird übersprungen", , frmMain.LogIcons.Exclamation)
                    End If
                    btnWandeln.Enabled = False
                    Application.DoEvents()
                    btnWandeln.Enabled = True
                Catch ex As Exception
                    AddLogWandeln("Fehler beim Hinzufügen einer Position", , frmMain.LogIcons.Error)
                End Try
            End If
        Next
        AddLogWandeln("Auftrag " & neueAuftragsNr & " erfolgreich gewandelt", , frmMain.LogIcons.Success)
    End Sub

    ''' <summary>
    ''' Picks the mode from the profile flags, in order: file mode, eBay-field mode, or plain mode.
    ''' File and eBay mode only run when WandelnAnzeige has left a sub-order array in the Tag. Each
    ''' branch ends by clearing the grids and reloading the order list.
    ''' </summary>
    Private Sub btnWandeln_Click(sender As Object, e As EventArgs) Handles btnWandeln.Click
        ' With the OSS setting on, nothing is converted unless the profile allows conversion for
        ' it.
        If Lexware.ConfigUseOSS And Not main.selectedProfile.chkWandelnOSS Then
            AddLogWandeln("One-Stop-Shop ist aktiviert, Aufträge können nicht übertragen werden", , frmMain.LogIcons.Error)
            Return
        End If
        If main.selectedProfile.chkWandelnUnterartikelausDateiverwenden Then
            If dgvWandelnSrc.Tag IsNot Nothing Then
                If main.selectedProfile.chkWandelnStapel Then
                    Dim zielNummern As String = String.Empty
                    ' Batch file mode converts every position of the order in turn. Setting
                    ' SelectedIndex raises cmbWandelnSrcArtikel_SelectedIndexChanged, which
                    ' rebuilds the Tag for that position before it is used below.
                    For i As Integer = 0 To cmbWandelnSrcArtikel.Items.Count - 1
                        cmbWandelnSrcArtikel.SelectedIndex = i
                        ' All-in-one mode merges every sub-order into one element with the
                        ' selected customer and no supplier, so WandelnExt creates a single
                        ' customer order.
                        If main.selectedProfile.WandelnAllInOne Then
                            Dim sammel(0) As WandelnUUArtikel
                            ' Clone copies only the columns, giving empty tables with the right
                            ' schema for ImportRow.
                            sammel(0).dtWA = dgvWandelnSrc.Tag(0).dtWA.Clone()
                            sammel(0).dtWA.DefaultView.Sort = "Lager ASC"
                            sammel(0).dtWE = dgvWandelnSrc.Tag(0).dtWE.Clone()
                            sammel(0).KundenNr = cmbWandelnZielKdNr.SelectedItem("KundenNr")
                            For Each teil As WandelnUUArtikel In dgvWandelnSrc.Tag
                                For Each waRow As DataRow In teil.dtWA.Rows
                                    ' Warehouse names are replaced by their IDs, so the
                                    ' DefaultView sort groups the rows by the ID value. They are
                                    ' turned back into names after the sort.
                                    waRow("Lager") = main.lc.GetValue("SELECT lID FROM FK_Lager WHERE Name = '" & SqlText(waRow("Lager")) & "'")
                                    sammel(0).dtWA.ImportRow(waRow)
                                Next
                                For Each weRow As DataRow In teil.dtWE.Rows
                                    sammel(0).dtWE.ImportRow(weRow)
                                Next
                            Next
                            ' ToTable takes the rows in the sorted view order. WandelnExt needs
                            ' that order to write one "Lager:" text per warehouse run.
                            sammel(0).dtWA = sammel(0).dtWA.DefaultView.ToTable()
                            For j As Integer = 0 To sammel(0).dtWA.Rows.Count - 1
                                sammel(0).dtWA.Rows(j)("Lager") = main.lc.GetValue("SELECT Name FROM FK_Lager WHERE lID = '" & SqlText(sammel(0).dtWA.Rows(j)("Lager")) & "'")
                            Next
                            dgvWandelnSrc.Tag = sammel
                        End If
                        For k As Integer = 0 To dgvWandelnSrc.Tag.Length - 1
                            ' The main order number is taken from the combo text, which is the
                            ' order that WandelnAnzeige displayed.
                            WandelnExt(dgvWandelnSrc.Tag(k), cmbWandelnAuftragsNr.Text)
                            ' The main order's link field is collected and then cleared. Without
                            ' clearing it, the next position's WandelnAnzeige would find it set
                            ' and ask again whether to convert.
                            zielNummern &= main.lc.GetValue("SELECT szuserdefined" & main.selectedProfile.WandelnBelegFreifeldNr & " FROM FK_Auftrag WHERE AuftragsNr = '" & SqlText(cmbWandelnAuftragsNr.Text) & "' AND AuftragsKennung = " & cmbWandelnAuftragsKennung.SelectedItem("Kennung")) & ", "
                            main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET szuserdefined" & main.selectedProfile.WandelnBelegFreifeldNr & " = '' WHERE AuftragsNr = '" & SqlText(cmbWandelnAuftragsNr.Text) & "' AND AuftragsKennung = " & cmbWandelnAuftragsKennung.SelectedItem("Kennung"))
                        Next
                    Next
                    ' The collected numbers are written back in one value. "2001, 2002, " is
                    ' trimmed to "2001, 2002,", and then the comma at the end is removed.
                    main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET szuserdefined" & main.selectedProfile.WandelnBelegFreifeldNr & " = '" & SqlText(zielNummern.Trim().Trim(","c)) & "' WHERE AuftragsNr = '" & SqlText(cmbWandelnAuftragsNr.Text) & "' AND AuftragsKennung = " & cmbWandelnAuftragsKennung.SelectedItem("Kennung"))
                Else
                    If main.selectedProfile.WandelnAllInOne Then
                        Dim sammel(0) As WandelnUUArtikel
                        sammel(0).dtWA = dgvWandelnSrc.Tag(0).dtWA.Clone()
                        sammel(0).dtWA.DefaultView.Sort = "Lager ASC"
                        sammel(0).dtWE = dgvWandelnSrc.Tag(0).dtWE.Clone()
                        sammel(0).KundenNr = cmbWandelnZielKdNr.SelectedItem("KundenNr")
                        For Each teil As WandelnUUArtikel In dgvWandelnSrc.Tag
                            For Each waRow As DataRow In teil.dtWA.Rows
                                waRow("Lager") = main.lc.GetValue("SELECT lID FROM FK_Lager WHERE Name = '" & SqlText(waRow("Lager")) & "'")
                                sammel(0).dtWA.ImportRow(waRow)
                            Next
                            For Each weRow As DataRow In teil.dtWE.Rows
                                sammel(0).dtWE.ImportRow(weRow)
                            Next
                        Next
                        sammel(0).dtWA = sammel(0).dtWA.DefaultView.ToTable()
                        For j As Integer = 0 To sammel(0).dtWA.Rows.Count - 1
                            sammel(0).dtWA.Rows(j)("Lager") = main.lc.GetValue("SELECT Name FROM FK_Lager WHERE lID = '" & SqlText(sammel(0).dtWA.Rows(j)("Lager")) & "'")
                        Next
                        dgvWandelnSrc.Tag = sammel
                    End If
                    For k As Integer = 0 To dgvWandelnSrc.Tag.Length - 1
                        WandelnExt(dgvWandelnSrc.Tag(k), cmbWandelnAuftragsNr.Text)
                    Next
                End If
                ' Rows.Clear is not allowed on a data-bound DataGridView, so a bound grid is
                ' unbound instead.
                If dgvWandelnDest.DataSource Is Nothing Then
                    dgvWandelnDest.Rows.Clear()
                Else
                    dgvWandelnDest.DataSource = Nothing
                End If
                dgvWandelnSrc.DataSource = Nothing
                cmbSub.Items.Clear()
                ' Converted orders now have a link value and no longer appear. Binding may select
                ' the next order and show it.
                cmbWandelnAuftragsNr.DataSource = main.lc.GetTable(CmbWandelnAuftragsNrDatasourceString())
                cmbWandelnAuftragsNr.DisplayMember = "AuftragsNr"
            End If
        ElseIf main.selectedProfile.chkWandelnUnterartikelauseBayverwenden Then
            If dgvWandelnSrc.Tag IsNot Nothing Then
                If main.selectedProfile.WandelnAllInOne Then
                    Dim sammel(0) As WandelnUUArtikel
                    sammel(0).dtWA = dgvWandelnSrc.Tag(0).dtWA.Clone()
                    sammel(0).dtWA.DefaultView.Sort = "Lager ASC"
                    sammel(0).dtWE = dgvWandelnSrc.Tag(0).dtWE.Clone()
                    sammel(0).KundenNr = cmbWandelnZielKdNr.SelectedItem("KundenNr")
                    For Each teil As WandelnUUArtikel In dgvWandelnSrc.Tag
                        For Each waRow As DataRow In teil.dtWA.Rows
                            waRow("Lager") = main.lc.GetValue("SELECT lID FROM FK_Lager WHERE Name = '" & SqlText(waRow("Lager")) & "'")
                            sammel(0).dtWA.ImportRow(waRow)
                        Next
                        For Each weRow As DataRow In teil.dtWE.Rows
                            sammel(0).dtWE.ImportRow(weRow)
                        Next
                    Next
                    sammel(0).dtWA = sammel(0).dtWA.DefaultView.ToTable()
                    For j As Integer = 0 To sammel(0).dtWA.Rows.Count - 1
                        sammel(0).dtWA.Rows(j)("Lager") = main.lc.GetValue("SELECT Name FROM FK_Lager WHERE lID = '" & SqlText(sammel(0).dtWA.Rows(j)("Lager")) & "'")
                    Next
                    dgvWandelnSrc.Tag = sammel
                End If
                For k As Integer = 0 To dgvWandelnSrc.Tag.Length - 1
                    WandelnExt(dgvWandelnSrc.Tag(k), cmbWandelnAuftragsNr.Text)
                Next
                If dgvWandelnDest.DataSource Is Nothing Then
                    dgvWandelnDest.Rows.Clear()
                Else
                    dgvWandelnDest.DataSource = Nothing
                End If
                dgvWandelnSrc.DataSource = Nothing
                cmbSub.Items.Clear()
                cmbWandelnAuftragsNr.DataSource = main.lc.GetTable(CmbWandelnAuftragsNrDatasourceString())
                cmbWandelnAuftragsNr.DisplayMember = "AuftragsNr"
            End If
        Else
            If main.selectedProfile.chkWandelnStapel Then
                ' This stops when the reloaded list is empty, or when it still starts with the
                ' order just tried. A converted order drops out of the list only because Wandeln
                ' writes its link field, which a failed conversion leaves empty.
                Dim quellNr As String
                Do
                    quellNr = cmbWandelnAuftragsNr.Text
                    ' The display is built explicitly, so the destination grid belongs to the
                    ' order that is converted next.
                    WandelnAnzeige(cmbWandelnAuftragsNr.Text)
                    Wandeln(cmbWandelnAuftragsNr.Text)
                    ' The plain-mode destination grid is unbound, so its rows can be cleared
                    ' directly.
                    dgvWandelnDest.Rows.Clear()
                    dgvWandelnSrc.DataSource = Nothing
                    cmbWandelnAuftragsNr.DataSource = main.lc.GetTable(CmbWandelnAuftragsNrDatasourceString())
                    cmbWandelnAuftragsNr.DisplayMember = "AuftragsNr"
                Loop While cmbWandelnAuftragsNr.Items.Count > 0 AndAlso cmbWandelnAuftragsNr.Text <> quellNr
            Else
                ' Single conversion of the order in the combo text, using the destination grid as
                ' it is.
                Wandeln(cmbWandelnAuftragsNr.Text)
                dgvWandelnDest.Rows.Clear()
                dgvWandelnSrc.DataSource = Nothing
                cmbWandelnAuftragsNr.DataSource = main.lc.GetTable(CmbWandelnAuftragsNrDatasourceString())
                cmbWandelnAuftragsNr.DisplayMember = "AuftragsNr"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the supplier in the profile before anything else, because the count and the order
    ''' list query both read it from there.
    ''' </summary>
    Private Sub cmbWandelnLiefNr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbWandelnLiefNr.SelectedIndexChanged
        main.selectedProfile.WandelnVonLieferantenNr = cmbWandelnLiefNr.SelectedItem("LieferantenNr")
        AddLogWandeln("für Lieferant " & main.selectedProfile.WandelnVonLieferantenNr & " wurde(n) " & WandelnAuftragCount() & " Aufträge gefunden", , frmMain.LogIcons.Info)
        ' Rows.Clear is only allowed while the grid is unbound.
        If dgvWandelnDest.DataSource Is Nothing Then
            dgvWandelnDest.Rows.Clear()
        Else
            dgvWandelnDest.DataSource = Nothing
        End If
        dgvWandelnSrc.DataSource = Nothing
        ' Reloading the list for the new supplier can select its first order, which raises the
        ' order handler.
        cmbWandelnAuftragsNr.DataSource = main.lc.GetTable(CmbWandelnAuftragsNrDatasourceString())
        cmbWandelnAuftragsNr.DisplayMember = "AuftragsNr"
    End Sub

    Private Sub cmbWandelnZielKdNr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbWandelnZielKdNr.SelectedIndexChanged
        main.selectedProfile.WandelnZuKundenNr = cmbWandelnZielKdNr.SelectedItem("KundenNr")
        ' Sub-orders copy the selected KundenNr when they are built, so a customer change rebuilds
        ' them. With no open order nothing is selected, and WandelnAnzeige gets no number.
        WandelnAnzeige(cmbWandelnAuftragsNr.SelectedItem?("AuftragsNr"))
    End Sub

    ''' <summary>
    ''' Uses the same filter as the order list but without the project filter, so in file mode with
    ''' chkWandelnProjektOnly the count can be higher than the list.
    ''' </summary>
    Private Function WandelnAuftragCount() As Integer
        Return main.lc.GetValue("SELECT COUNT(AuftragsNr) FROM FK_Auftrag WHERE bStatus_weitergefuehrt = 0 AND LieferantenNr = '" & SqlText(main.selectedProfile.WandelnVonLieferantenNr) & "' AND AuftragsKennung = '" & cmbWandelnAuftragsKennung.SelectedItem("Kennung") & "' AND (szUserdefined" & main.selectedProfile.WandelnBelegFreifeldNr & " IS NULL OR szUserdefined" & main.selectedProfile.WandelnBelegFreifeldNr & " = '')")
    End Function

    Private Sub btnWandelnAuftrPosanzeigen_Click(sender As Object, e As EventArgs) Handles btnWandelnAuftrPosanzeigen.Click
        cmbWandelnAuftragsNr.DataSource = main.lc.GetTable(CmbWandelnAuftragsNrDatasourceString())
        cmbWandelnAuftragsNr.DisplayMember = "AuftragsNr"
    End Sub

    ''' <summary>
    ''' Enter looks up the typed number for the source Kennung under any supplier. The supplier
    ''' combo is switched first, because its handler reloads the order list, which must contain the
    ''' order before it can be selected.
    ''' </summary>
    Private Sub cmbWandelnAuftragsNr_KeyPressed(sender As Object, e As KeyPressEventArgs) Handles cmbWandelnAuftragsNr.KeyPress
        If e.KeyChar = vbCr Then
            Dim auftragRow As DataRow = main.lc.GetRow("SELECT LieferantenNr,AuftragsNr FROM FK_Auftrag WHERE AuftragsNr = '" & SqlText(cmbWandelnAuftragsNr.Text) & "' AND AuftragsKennung = '" & cmbWandelnAuftragsKennung.SelectedItem("Kennung") & "'")
            If auftragRow IsNot Nothing Then
                If cmbWandelnLiefNr.DataSource IsNot Nothing Then
                    For i As Integer = 0 To cmbWandelnLiefNr.DataSource.Rows.Count - 1
                        ' Selecting the supplier raises cmbWandelnLiefNr_SelectedIndexChanged,
                        ' which stores the supplier and reloads cmbWandelnAuftragsNr.
                        If cmbWandelnLiefNr.DataSource.Rows(i)("LieferantenNr") = auftragRow("LieferantenNr") Then
                            cmbWandelnLiefNr.SelectedIndex = i
                            Exit For
                        End If
                    Next
                End If
                If cmbWandelnAuftragsNr.DataSource IsNot Nothing Then
                    For i As Integer = 0 To cmbWandelnAuftragsNr.DataSource.Rows.Count - 1
                        ' An order that already has a link value is not in the reloaded list, so
                        ' nothing gets selected for it.
                        If cmbWandelnAuftragsNr.DataSource.Rows(i)("AuftragsNr") = auftragRow("AuftragsNr") Then
                            cmbWandelnAuftragsNr.SelectedIndex = i
                            Exit For
                        End If
                    Next
                End If
            Else
                AddLogWandeln("Auftrag " & cmbWandelnAuftragsNr.Text & " existiert nicht", , frmMain.LogIcons.Error)
            End If
            ' Selecting the text lets the next number be typed straight over it.
            cmbWandelnAuftragsNr.SelectAll()
        End If
    End Sub

    Private Sub cmbWandelnAuftragsNr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbWandelnAuftragsNr.SelectedIndexChanged
        ' Positions are bound first because in file mode WandelnAnzeige and GetUnterauftraege read the selected
        ' szPosNr. Binding them also fires cmbWandelnSrcArtikel_SelectedIndexChanged, so the
        ' display can be built twice.
        ArtikelPosAnzeige(cmbWandelnAuftragsNr.SelectedItem("AuftragsNr"))
        WandelnAnzeige(cmbWandelnAuftragsNr.SelectedItem("AuftragsNr"))
    End Sub

    Private Sub chkWandeln_QuellposAsTP_CheckedChanged(sender As Object, e As EventArgs) Handles chkWandeln_QuellposAsTP.CheckedChanged
        ' The checkbox value is kept under the key QuellposAsTP, and frmWandeln_Load reads it
        ' back.
        main.rw.Save("QuellposAsTP", chkWandeln_QuellposAsTP.Checked, "")
    End Sub

    Private Sub cmbSub_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSub.SelectedIndexChanged
        ' The grids show the selected sub-order's tables. dtWE becomes the source view and dtWA
        ' the destination view.
        dgvWandelnSrc.DataSource = dgvWandelnSrc.Tag(cmbSub.SelectedIndex).dtWE
        dgvWandelnDest.DataSource = dgvWandelnSrc.Tag(cmbSub.SelectedIndex).dtWA
    End Sub

    ''' <summary>
    ''' Builds the sub-order array for the order. In file mode it uses the selected position; in
    ''' eBay mode it covers all positions. The last element is always the top-level sub-order,
    ''' carrying the source positions and the selected customer, and the array always has at least
    ''' one element.
    ''' </summary>
    Private Function GetUnterauftraege(ByVal AuftragsNr As String, ByVal AuftragsKennung As IPluginLP.Ordertype) As WandelnUUArtikel()
        Dim posTab As DataTable
        If main.selectedProfile.chkWandelnUnterartikelausDateiverwenden Then
            ' The ebay column holds each position article's eBay text. GetUnterauftraege only
            ' reads it in eBay mode.
            posTab = main.FixTable(main.lc.GetTable("SELECT p.ArtikelNr, p.PosText, p.Artikel_Bezeichnung AS Bezeichnung, p.Artikel_Einheit AS Einheit ,p.Artikel_Menge AS Menge, '' AS Unterstücklistenartikel, (SELECT t.szText FROM FK_Text t WHERE t.lID = (SELECT a.lTextID_ebay FROM FK_Artikel a WHERE a.ArtikelNr = p.ArtikelNr)) AS ebay FROM FK_AuftragPos p WHERE p.AuftragsKennung = '" & cmbWandelnAuftragsKennung.SelectedItem("Kennung") & "' AND p.AuftragsNr = '" & SqlText(AuftragsNr) & "' AND p.szPosNr = '" & SqlText(cmbWandelnSrcArtikel.SelectedItem("szPosNr")) & "' ORDER BY p.LfdNr"))
        Else
            posTab = main.FixTable(main.lc.GetTable("SELECT p.ArtikelNr, p.PosText, p.Artikel_Bezeichnung AS Bezeichnung, p.Artikel_Einheit AS Einheit ,p.Artikel_Menge AS Menge, '' AS Unterstücklistenartikel, (SELECT t.szText FROM FK_Text t WHERE t.lID = (SELECT a.lTextID_ebay FROM FK_Artikel a WHERE a.ArtikelNr = p.ArtikelNr)) AS ebay FROM FK_AuftragPos p WHERE p.AuftragsKennung = '" & cmbWandelnAuftragsKennung.SelectedItem("Kennung") & "' AND p.AuftragsNr = '" & SqlText(AuftragsNr) & "' ORDER BY p.LfdNr"))
        End If
        Dim unterAuftraege() As WandelnUUArtikel = Nothing
        For Each posRow As DataRow In posTab.Rows
            If main.selectedProfile.chkWandelnUnterartikelausDateiverwenden Then
                ' A PosText containing ".txt" or ".csv" is read as a file name in the profile's
                ' folder, for example <folder>\kit.csv. Otherwise a file named after the article,
                ' <folder>\<ArtikelNr>.csv, is used if it exists.
                If posRow("PosText").ToString().Contains(".txt") Or posRow("PosText").ToString().Contains(".csv") Then
                    If IO.File.Exists(main.selectedProfile.UnterartikelausDateiPfad & "\" & posRow("PosText")) Then
                        ' Each matching position replaces the array from earlier positions. In
                        ' file mode only the selected position is loaded, so there is one.
                        unterAuftraege = GetSubAusDatei(posRow("Menge"), main.selectedProfile.UnterartikelausDateiPfad & "\" & posRow("PosText"))
                    End If
                ElseIf IO.File.Exists(main.selectedProfile.UnterartikelausDateiPfad & "\" & posRow("ArtikelNr") & ".csv") Then
                    unterAuftraege = GetSubAusDatei(posRow("Menge"), main.selectedProfile.UnterartikelausDateiPfad & "\" & posRow("ArtikelNr") & ".csv")
                End If
            ElseIf main.selectedProfile.chkWandelnUnterartikelauseBayverwenden Then
                If String.IsNullOrEmpty(posRow("ebay")) = False AndAlso posRow("ebay").ToString().Contains("||") Then
                    ' Each position's sub-orders are appended after those of the earlier
                    ' positions. Its own sub-order gets the customer and an empty dtWE here; the
                    ' source positions go with the last one below.
                    Dim unter() As WandelnUUArtikel = GetSubeBay(posRow("ArtikelNr"), posRow("Menge"), posRow("ebay"))
                    unter(unter.Length - 1).dtWE = posTab.Clone()
                    unter(unter.Length - 1).KundenNr = cmbWandelnZielKdNr.SelectedItem("KundenNr")
                    unterAuftraege = If(unterAuftraege, New WandelnUUArtikel() {}).Concat(unter).ToArray()
                End If
            End If
        Next
        ' With no sub-orders, ReDim Preserve on Nothing creates a one-element array, which the
        ' last element below then uses.
        If unterAuftraege Is Nothing Then
            ReDim Preserve unterAuftraege(0)
        End If
        ' This last element is the top-level sub-order from GetSubAusDatei or GetSubeBay, or the one just
        ' created.
        unterAuftraege(unterAuftraege.Length - 1).dtWE = posTab
        unterAuftraege(unterAuftraege.Length - 1).KundenNr = cmbWandelnZielKdNr.SelectedItem("KundenNr")
        Return unterAuftraege
    End Function

    ''' <summary>
    ''' Recursively turns an article's eBay text into sub-orders. Each "||" line names a
    ''' sub-article, a quantity factor, a warehouse and an optional supplier. Sub-articles that have
    ''' their own "||" lines become nested sub-orders, which are returned first; this call's own
    ''' sub-order comes last.
    ''' </summary>
    Private Function GetSubeBay(ByVal ArtikelNr As String, ByVal Menge As Double, ByVal eBay As String) As WandelnUUArtikel()
        Dim zeilen As String() = Split(eBay, vbCrLf)
        Dim ergebnis() As WandelnUUArtikel = Nothing
        Dim unter() As WandelnUUArtikel
        Dim waTab As New DataTable
        Dim weTab As New DataTable
        waTab.Columns.Add("ArtikelNr")
        waTab.Columns.Add("Bezeichnung")
        waTab.Columns.Add("Einheit")
        waTab.Columns.Add("Menge")
        waTab.Columns.Add("Lieferant")
        waTab.Columns.Add("Kunde")
        waTab.Columns.Add("Lager")
        ' Copy gives weTab the same columns as waTab, so the single-row table for a nested order
        ' matches the dtWA schema.
        weTab = waTab.Copy()
        AddLogWandeln("Unterbestellung wird zusammengestellt", , frmMain.LogIcons.Info)
        For p As Integer = 0 To zeilen.Count() - 1
            If zeilen(p).StartsWith("||") Then
                ' Here field 4 is a warehouse ID or name and field 5 is an optional supplier. Five
                ' fields are the minimum.
                Dim felder As String() = Split(zeilen(p), "|")
                If felder.Length > 4 Then
                    Dim unterArtikelNr As String = felder(2)
                    Dim unterMenge As String = felder(3)
                    ' A numeric field matches by ID or name; anything else uses -1 so only the
                    ' name can match. "5" queries lId = 5 OR Name = '5'. With no match the name
                    ' becomes "Hauptlager".
                    Dim lager As String = main.lc.GetValue("SELECT Name FROM FK_Lager WHERE lId = " & IIf(IsNumeric(felder(4)), felder(4), -1) & " OR Name = '" & SqlText(felder(4)) & "'")
                    If String.IsNullOrEmpty(lager) Then
                        lager = "Hauptlager"
                    End If
                    Dim lieferant As String = cmbWandelnLiefNr.SelectedItem("LieferantenNr")
                    If felder.Length > 5 AndAlso String.IsNullOrEmpty(felder(5)) = False Then
                        lieferant = felder(5)
                    End If
                    Dim kunde As String = cmbWandelnZielKdNr.SelectedItem("KundenNr")
                    Dim artRow As DataRow = main.lc.GetRow("SELECT ArtikelNr, Einheit, Bezeichnung, (SELECT t.szText FROM FK_Text t WHERE t.lID = lTextID_ebay) AS ebay FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(unterArtikelNr) & "'")
                    If artRow Is Nothing Then
                        AddLogWandeln("Artikelnummer " & unterArtikelNr & " konnte nicht gefunden werden / ist nicht angelegt", , frmMain.LogIcons.Error)
                    ElseIf String.IsNullOrEmpty(artRow("ebay").ToString()) = False AndAlso artRow("ebay").ToString().Contains("||") Then
                        ' Quantities multiply down the levels. Menge 2 and a line "||B|3|…" order
                        ' 6 × B, and a line "||C|4|…" in B's text then gives 24 × C.
                        unter = GetSubeBay(artRow("ArtikelNr"), Menge * CDbl(unterMenge.Replace(".", ",")), artRow("ebay"))
                        ' weTab is reused for each nested article, so it is cleared here and
                        ' copied below. Each sub-order then gets its own table.
                        weTab.Rows.Clear()
                        weTab.Rows.Add(artRow("ArtikelNr"), artRow("Bezeichnung"), artRow("Einheit"), Menge * CDbl(unterMenge.Replace(".", ",")), lieferant, kunde, lager)
                        ' The nested call's own sub-order, which is last in unter, gets its data
                        ' filled in here. It orders this sub-article from the supplier, and its
                        ' dtWA lists the sub-article's parts.
                        unter(unter.Length - 1).dtWE = weTab.Copy()
                        unter(unter.Length - 1).LieferantenNr = lieferant
                        unter(unter.Length - 1).KundenNr = kunde
                        If main.lc.CheckExistance("SELECT * FROM FK_Lager WHERE Name = '" & SqlText(lager) & "'") Then
                            unter(unter.Length - 1).WELagerID = main.lc.GetValue("SELECT lId FROM FK_Lager WHERE Name = '" & SqlText(lager) & "'")
                        Else
                            AddLogWandeln("Lagername " & lager & " konnte nicht gefunden werden, Hauptlager wird verwendet", , frmMain.LogIcons.Error)
                            unter(unter.Length - 1).WELagerID = 1
                        End If
                        If ergebnis Is Nothing Then
                            ergebnis = unter
                        Else
                            Dim alteLaenge As Integer = ergebnis.Length
                            ' Grows the array by unter.Length. With 2 elements (upper bound 1) and
                            ' 3 new ones, the upper bound becomes 4, and unter is copied into
                            ' indexes 2 to 4.
                            ReDim Preserve ergebnis(ergebnis.GetUpperBound(0) + unter.Length)
                            Array.Copy(unter, 0, ergebnis, alteLaenge, unter.Length)
                        End If
                    End If
                    If artRow IsNot Nothing Then
                        ' Every found sub-article, nested or not, also becomes a row of this
                        ' level's customer order.
                        waTab.Rows.Add(artRow("ArtikelNr"), artRow("Bezeichnung"), artRow("Einheit"), Menge * CDbl(unterMenge.Replace(".", ",")), lieferant, kunde, lager)
                    Else
                        AddLogWandeln("Artikel " & unterArtikelNr & " ist in Lexware nicht vorhanden", , frmMain.LogIcons.Error)
                    End If
                Else
                    AddLogWandeln("Artikel " & ArtikelNr & ": fehlende Angaben in Datensatz '" & zeilen(p) & "'", , frmMain.LogIcons.Error)
                End If
            End If
        Next
        AddLogWandeln("Bestellung zu Artikeldatei " & ArtikelNr & " zusammengestellt", , frmMain.LogIcons.Success)
        ' Added after the nested calls have added theirs, which matches the position of this
        ' sub-order in the array.
        cmbSub.Items.Add(ArtikelNr)
        ' Appends one empty element for this call's own sub-order: ReDim to upper bound Length
        ' adds one slot.
        If ergebnis Is Nothing Then
            ReDim Preserve ergebnis(0)
        Else
            ReDim Preserve ergebnis(ergebnis.Length)
        End If
        ' This call's own sub-order goes last and only gets dtWA here. Its dtWE, LieferantenNr and
        ' warehouse are filled in by the calling level. At the top level GetUnterauftraege sets dtWE but no
        ' LieferantenNr, so WandelnExt creates no supplier order for it.
        ergebnis(ergebnis.Length - 1).dtWA = waTab
        Return ergebnis
    End Function

    ''' <summary>
    ''' Same recursion as GetSubeBay, but it reads a ';'-separated file and recurses when
    ''' &lt;folder&gt;\&lt;sub-article&gt;.csv exists. Field 5 is the supplier; a number not found
    ''' in FK_Lieferant falls back to the selected supplier.
    ''' </summary>
    Private Function GetSubAusDatei(ByVal Menge As Double, ByVal File As String) As WandelnUUArtikel()
        ' ReadAllLines throws if the file cannot be read. The caller only checks that it exists.
        Dim zeilen As String() = IO.File.ReadAllLines(File)
        Dim ergebnis() As WandelnUUArtikel = Nothing
        Dim unter() As WandelnUUArtikel
        Dim waTab As New DataTable
        Dim weTab As New DataTable
        waTab.Columns.Add("ArtikelNr")
        waTab.Columns.Add("Bezeichnung")
        waTab.Columns.Add("Einheit")
        waTab.Columns.Add("Menge")
        waTab.Columns.Add("Lieferant")
        waTab.Columns.Add("Kunde")
        waTab.Columns.Add("Lager")
        weTab = waTab.Copy()
        AddLogWandeln("Artikeldatei " & IO.Path.GetFileName(File) & " gefunden, Unterbestellung wird zusammengestellt", , frmMain.LogIcons.Info)
        ' Starting at 1 skips the first line as a header. An empty or header-only file gives one
        ' sub-order with an empty dtWA.
        For p As Integer = 1 To zeilen.Count() - 1
            Dim felder As String() = Split(zeilen(p), ";")
            ' Six fields are needed, because field 5, the supplier, is required here.
            If felder.Length > 5 Then
                Dim unterArtikelNr As String = felder(2)
                Dim unterMenge As String = felder(3)
                ' Unlike GetSubeBay, an unknown warehouse is not replaced by a name here. The
                ' empty value then makes the check below use ID 1.
                Dim lager As String = main.lc.GetValue("SELECT Name FROM FK_Lager WHERE lId = " & IIf(IsNumeric(felder(4)), felder(4), -1) & " OR Name = '" & SqlText(felder(4)) & "'")
                Dim kunde As String = cmbWandelnZielKdNr.SelectedItem("KundenNr")
                Dim lieferant As String = felder(5)
                If main.lc.CheckExistance("SELECT * FROM FK_Lieferant WHERE LieferantenNr = '" & SqlText(lieferant) & "'") = False Then
                    lieferant = cmbWandelnLiefNr.SelectedItem("LieferantenNr")
                End If
                Dim artRow As DataRow = main.lc.GetRow("SELECT ArtikelNr, Einheit, Bezeichnung FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(unterArtikelNr) & "'")
                If artRow IsNot Nothing AndAlso IO.File.Exists(main.selectedProfile.UnterartikelausDateiPfad & "\" & unterArtikelNr & ".csv") Then
                    ' The quantity is multiplied into the nested file exactly as in GetSubeBay.
                    unter = GetSubAusDatei(Menge * CDbl(unterMenge.Replace(".", ",")), main.selectedProfile.UnterartikelausDateiPfad & "\" & unterArtikelNr & ".csv")
                    weTab.Rows.Clear()
                    weTab.Rows.Add(artRow("ArtikelNr"), artRow("Bezeichnung"), artRow("Einheit"), Menge * CDbl(unterMenge.Replace(".", ",")), lieferant, kunde, lager)
                    unter(unter.Length - 1).dtWE = weTab.Copy()
                    unter(unter.Length - 1).LieferantenNr = lieferant
                    unter(unter.Length - 1).KundenNr = kunde
                    If main.lc.CheckExistance("SELECT * FROM FK_Lager WHERE Name = '" & SqlText(lager) & "'") Then
                        unter(unter.Length - 1).WELagerID = main.lc.GetValue("SELECT lId FROM FK_Lager WHERE Name = '" & SqlText(lager) & "'")
                    Else
                        AddLogWandeln("Lagername " & lager & " konnte nicht gefunden werden, Hauptlager wird verwendet", , frmMain.LogIcons.Error)
                        unter(unter.Length - 1).WELagerID = 1
                    End If
                    If ergebnis Is Nothing Then
                        ergebnis = unter
                    Else
                        Dim alteLaenge As Integer = ergebnis.Length
                        ReDim Preserve ergebnis(ergebnis.GetUpperBound(0) + unter.Length)
                        Array.Copy(unter, 0, ergebnis, alteLaenge, unter.Length)
                    End If
                End If
                If artRow IsNot Nothing Then
                    waTab.Rows.Add(artRow("ArtikelNr"), artRow("Bezeichnung"), artRow("Einheit"), Menge * CDbl(unterMenge.Replace(".", ",")), lieferant, kunde, lager)
                Else
                    AddLogWandeln("Artikel " & unterArtikelNr & " ist in Lexware nicht vorhanden", , frmMain.LogIcons.Error)
                End If
            Else
                AddLogWandeln("fehlende Angaben in Datensatz '" & zeilen(p) & "' Datei: " & File, , frmMain.LogIcons.Error)
            End If
        Next
        AddLogWandeln("Bestellung zu Artikeldatei " & IO.Path.GetFileName(File) & " zusammengestellt", , frmMain.LogIcons.Success)
        ' The item is labelled with the file name and added after the nested files' items, which
        ' matches the array order.
        cmbSub.Items.Add(IO.Path.GetFileName(File))
        If ergebnis Is Nothing Then
            ReDim Preserve ergebnis(0)
        Else
            ReDim Preserve ergebnis(ergebnis.Length)
        End If
        ergebnis(ergebnis.Length - 1).dtWA = waTab
        Return ergebnis
    End Function

    ''' <summary>
    ''' Lists open orders of the profile supplier and the source Kennung that are not carried
    ''' forward and have an empty link field, newest number first. In file mode with
    ''' chkWandelnProjektOnly, only orders with a ProjektNr are listed. The batch loop in
    ''' btnWandeln_Click relies on the first row being the next order to convert.
    ''' </summary>
    Private Function CmbWandelnAuftragsNrDatasourceString() As String
        Dim sql As String = "SELECT AuftragsNr FROM FK_Auftrag WHERE bStatus_weitergefuehrt = 0 AND LieferantenNr = '" & SqlText(main.selectedProfile.WandelnVonLieferantenNr) & "' AND AuftragsKennung = '" & cmbWandelnAuftragsKennung.SelectedItem("Kennung") & "'"
        If main.selectedProfile.chkWandelnUnterartikelausDateiverwenden And main.selectedProfile.chkWandelnProjektOnly Then
            sql &= " AND (ProjektNr IS NOT NULL AND ProjektNr <> '')"
        End If
        sql = sql & " AND (szUserdefined" & main.selectedProfile.WandelnBelegFreifeldNr & " IS NULL OR szUserdefined" & main.selectedProfile.WandelnBelegFreifeldNr & " = '')"
        sql &= " ORDER BY AuftragsNr DESC"
        Return sql
    End Function

    ''' <summary>
    ''' Doubles single quotes for use inside a quoted SQL literal, so O'Neil becomes O''Neil.
    ''' Convert.ToString turns Nothing and DBNull into an empty string.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function
End Class
