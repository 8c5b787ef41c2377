' Reads an order file chosen for packing, fills in batch numbers for its items from the stock
' database, finds the matching open document and shows its address and status on the form. Read
' first resets the log, grid and shared order state, imports the order through csv, and, for order
' types below 4, resolves each item's batch against FK_SerienNr. It then builds a document query
' for the profile's order type and check settings and loads the header row through main.lc. On
' success it hands the order to showAuftrag and matchAuftrag. Keystrokes in txtInput are remapped
' to the profile's keyboard layout before they reach the text box.
Imports System.Drawing.Printing
Imports System.IO
Imports System.Runtime.InteropServices
Imports LexCom
Imports PdfSharp
Imports s2industries.ZUGFeRD

Partial Public Class frmPack
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Doubles each single quote so the value can be placed inside a quoted SQL string literal,
    ''' e.g. O'Neil becomes O''Neil; Nothing is passed through unchanged rather than turned into an
    ''' empty string.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Every query in the batch and document lookups is built by string concatenation with SqlText.
    ''' The shared fields orders and ordermain are rebuilt here, so anything read from them before
    ''' this returns sees the cleared state.
    ''' </summary>
    Private Sub Read(file As String, Optional cleartxtfield As Boolean = True)
        frmMain.ResetLog(main.log.lstLog)
        Dim lastorder As Boolean = False
        ClearDGV(cleartxtfield)

        orders = Nothing
        orders = New Collection

        ordermain = New IPluginLP.order
        Dim packliste As New List(Of String)
        AddLog("Öffne Datei " & file, "", frmLog.LogIcons.Info)
        ' For .xml and .edi nothing is imported, so orders stays empty, the loop below does no
        ' work and orders ends up as an empty collection.
        Select Case Path.GetExtension(file).ToLower
            Case ".xml", ".edi"
            Case Else
                ' On failure the method returns before anything is added to orders.
                If csv.Open(file) = False Then
                    AddLog("Datei kann nicht geöffnet werden " & file, "", frmLog.LogIcons.Error)
                    Exit Sub
                End If
                AddLog("Datei geöffnet" & file, "", frmLog.LogIcons.Success)

                AddLog("Lese Auftrag", "", frmLog.LogIcons.Info)
                ordermain = csv.ImportOrders(Nothing)
                ' Batch matching runs only for order types 0 to 3; types 4 and up keep the items
                ' as imported.
                If main.selectedProfile.Auftragstyp < 4 AndAlso ordermain.Items IsNot Nothing Then
                    Dim itemList As New Collection
                    For Each orderitem As IPluginLP.item In ordermain.Items
                        Dim kennung As IPluginLP.Ordertype
                        ' The first matching setting wins, in the same order as the document query
                        ' further down: invoice check, then delivery note check or booking, then
                        ' extended search, otherwise order confirmation.
                        If main.selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.RG_Prüfen Then
                            kennung = IPluginLP.Ordertype.Rechnung
                        ElseIf main.selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS_Prüfen Then
                            kennung = IPluginLP.Ordertype.Lieferschein
                        ElseIf main.selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS_Einbuchen Then
                            kennung = IPluginLP.Ordertype.Lieferschein
                        ElseIf main.selectedProfile.ErweiterteAuftragssuche Then
                            kennung = IPluginLP.Ordertype.Internetauftrag
                        Else
                            kennung = IPluginLP.Ordertype.Auftragsbestätigung
                        End If

                        ' For order types 1 and 3 the key is the customer's order number, so the
                        ' positions are found through the documents carrying that number.
                        Dim auftragsNrFilter As String = "AuftragsNr = '" & SqlText(ordermain.AuftragsKey) & "'"
                        If main.selectedProfile.Auftragstyp = 1 OrElse main.selectedProfile.Auftragstyp = 3 Then
                            auftragsNrFilter = "AuftragsNr IN (SELECT AuftragsNr FROM FK_Auftrag WHERE AuftragsKennung = '" & kennung & "' AND BestellNr = '" & SqlText(ordermain.AuftragsKey) & "')"
                        End If

                        ' Counts batches whose number matches the item's LIKE pattern, limited to
                        ' storage ids used by this order's positions for the same article and to
                        ' that article's SheetNr. A count of exactly 1 takes that batch, more than
                        ' 1 may trigger automatic assignment, and 0 leaves the item as imported.
                        Dim checkvalue = main.lc.GetValue("SELECT COUNT(*) FROM FK_SerienNr WHERE szSerienNr LIKE ('" & SqlText(orderitem.ChargeneintragLike) & "') AND lLagerId IN (SELECT lLagerId FROM FK_AuftragPos WHERE AuftragsKennung = '" & kennung & "' AND " & auftragsNrFilter & " AND ArtikelNr = '" & SqlText(GetArtikelNr(orderitem)) & "') AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(GetArtikelNr(orderitem)) & "')")

                        ' A single candidate is unambiguous, so its full number replaces the
                        ' pattern without a quantity check.
                        If checkvalue = 1 Then
                            'Anhängen, wenn bereits im Auftrag eine Charge vorhanden ist. 
                            orderitem.ChargeneintragSet = main.lc.GetValue("SELECT szSerienNr FROM FK_SerienNr WHERE szSerienNr LIKE ('" & SqlText(orderitem.ChargeneintragLike) & "') AND lLagerId IN (SELECT lLagerId FROM FK_AuftragPos WHERE AuftragsKennung = '" & kennung & "' AND " & auftragsNrFilter & " AND ArtikelNr = '" & SqlText(GetArtikelNr(orderitem)) & "') AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(GetArtikelNr(orderitem)) & "')")

                        ElseIf checkvalue > 1 AndAlso (main.selectedProfile.ChargenCheckWildcardAutozuweisung And main.lc.GetValue("SELECT COUNT(*) FROM FK_SerienNr WHERE szSerienNr = '" & SqlText(orderitem.ChargeneintragGet) & "' AND lLagerId IN (SELECT lLagerId FROM FK_AuftragPos WHERE AuftragsKennung = '" & kennung & "' AND " & auftragsNrFilter & " AND ArtikelNr = '" & SqlText(GetArtikelNr(orderitem)) & "') AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(GetArtikelNr(orderitem)) & "')") = 0) Then
                            'Prüfung ob nach Menge + nach reiner Nummer gescuht werden soll. 
                            If main.lc.CheckExistance("SELECT szSerienNr FROM FK_SerienNr WHERE dftMengeFrei = '" & orderitem.qty & "' AND szSerienNr LIKE ('" & SqlText(orderitem.ChargeneintragLike) & "') AND lLagerId IN (SELECT lLagerId FROM FK_AuftragPos WHERE AuftragsKennung = '" & kennung & "' AND " & auftragsNrFilter & " AND ArtikelNr = '" & SqlText(GetArtikelNr(orderitem)) & "') AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(GetArtikelNr(orderitem)) & "') ORDER BY lID") Then
                                'Charge mit der Menge gefunden
                                orderitem.ChargeneintragSet = main.lc.GetValue("SELECT szSerienNr FROM FK_SerienNr WHERE dftMengeFrei = '" & orderitem.qty & "' AND szSerienNr LIKE ('" & SqlText(orderitem.ChargeneintragLike) & "') AND lLagerId IN (SELECT lLagerId FROM FK_AuftragPos WHERE AuftragsKennung = '" & kennung & "' AND " & auftragsNrFilter & " AND ArtikelNr = '" & SqlText(GetArtikelNr(orderitem)) & "') AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(GetArtikelNr(orderitem)) & "') ORDER BY lID")
                            ElseIf main.lc.CheckExistance("SELECT szSerienNr FROM FK_SerienNr WHERE dftMengeFrei >= '" & orderitem.qty & "' AND szSerienNr LIKE ('" & SqlText(orderitem.ChargeneintragLike) & "') AND lLagerId IN (SELECT lLagerId FROM FK_AuftragPos WHERE AuftragsKennung = '" & kennung & "' AND " & auftragsNrFilter & " AND ArtikelNr = '" & SqlText(GetArtikelNr(orderitem)) & "') AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(GetArtikelNr(orderitem)) & "') ORDER BY lID") Then
                                'Charge mit der Menge gefunden
                                orderitem.ChargeneintragSet = main.lc.GetValue("SELECT szSerienNr FROM FK_SerienNr WHERE dftMengeFrei >= '" & orderitem.qty & "' AND szSerienNr LIKE ('" & SqlText(orderitem.ChargeneintragLike) & "') AND lLagerId IN (SELECT lLagerId FROM FK_AuftragPos WHERE AuftragsKennung = '" & kennung & "' AND " & auftragsNrFilter & " AND ArtikelNr = '" & SqlText(GetArtikelNr(orderitem)) & "') AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(GetArtikelNr(orderitem)) & "') ORDER BY lID")
                            ElseIf main.lc.CheckExistance("SELECT szSerienNr FROM FK_SerienNr WHERE dftMengeFrei > 0 AND dftMengeFrei < '" & orderitem.qty & "' AND szSerienNr LIKE ('" & SqlText(orderitem.ChargeneintragLike) & "') AND lLagerId IN (SELECT lLagerId FROM FK_AuftragPos WHERE AuftragsKennung = '" & kennung & "' AND " & auftragsNrFilter & " AND ArtikelNr = '" & SqlText(GetArtikelNr(orderitem)) & "') AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(GetArtikelNr(orderitem)) & "') ORDER BY lID") Then
                                'Charge hat weniger Menge als benötigt
                                Dim myTable = main.lc.GetTable("SELECT * FROM FK_SerienNr WHERE dftMengeFrei > 0 AND dftMengeFrei < '" & orderitem.qty & "' AND szSerienNr LIKE ('" & SqlText(orderitem.ChargeneintragLike) & "') AND lLagerId IN (SELECT lLagerId FROM FK_AuftragPos WHERE AuftragsKennung = '" & kennung & "' AND " & auftragsNrFilter & " AND ArtikelNr = '" & SqlText(GetArtikelNr(orderitem)) & "') AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(GetArtikelNr(orderitem)) & "') ORDER BY lID")
                                ' The need is split over batches that each hold less than it,
                                ' taken in lID order. Example: need 10, free 4, 3, 5. This gives
                                ' parts of 4 and 3, each added here, and then 3 from the third
                                ' batch, which is added once more after the Select. If all free
                                ' quantities together fall short, the item keeps the last batch
                                ' and its free quantity, and that part too is added only after
                                ' the Select.
                                Dim _MengeEigentlich = orderitem.qty
                                ' Walks the short batches in lID order and reduces the remaining
                                ' need by each free quantity until one batch covers the rest.
                                For i = 0 To myTable.Rows.Count - 1
                                    ' The comparison uses the remaining need, so a later batch
                                    ' ends the split as soon as it holds at least what is still
                                    ' missing, even though every row here holds less than the
                                    ' original need.
                                    If _MengeEigentlich <= myTable.Rows(i).Item("dftMengeFrei") Then
                                        orderitem.ChargeneintragSet = myTable.Rows(i).Item("szSerienNr")
                                        orderitem.qty = _MengeEigentlich
                                        Exit For
                                    Else
                                        orderitem.ChargeneintragSet = myTable.Rows(i).Item("szSerienNr")
                                        orderitem.qty = myTable.Rows(i).Item("dftMengeFrei")
                                        _MengeEigentlich = _MengeEigentlich - myTable.Rows(i).Item("dftMengeFrei")
                                        ' The last row is not added here, because the Add after
                                        ' the Select already covers whatever part is current when
                                        ' the loop ends.
                                        If i < myTable.Rows.Count - 1 Then itemList.Add(orderitem)
                                    End If
                                Next

                            Else
                                ' No usable batch was found; only a log entry is written, and the
                                ' item is still added below with its original batch entry.
                                AddLog("keine Charge mit Menge " & orderitem.qty & " für Artikel " & GetArtikelNr(orderitem) & " gefunden", "", frmLog.LogIcons.Error)
                            End If
                        End If
                        ' With import type 7 the item key is replaced by the article number that
                        ' the lookups above used.
                        Select Case main.selectedProfile.DatensammlerimportTyp
                            Case 7
                                orderitem.itemKey = GetArtikelNr(orderitem)
                            Case Else
                        End Select

                        ' Every item is added whichever branch ran, including the items where no
                        ' batch was found.
                        itemList.Add(orderitem)
                    Next
                    ' The collected list replaces the imported items, so split parts appear as
                    ' separate entries.
                    ordermain.Items = itemList
                End If
                orders.Add(ordermain)
                csv.close()
        End Select

        ' Collects only the orders whose document was found, and replaces orders with them at the
        ' end.
        Dim _orders As New Collection
        For Each order As IPluginLP.order In orders
            ' Without a key no lookup is possible. The early return leaves orders as built above
            ' rather than the filtered list.
            If order.AuftragsKey Is Nothing Then
                AddLog(frmMain.GetOrderKeyName(main.selectedProfile.Auftragstyp) & " kann nicht gelesen werden", "", frmLog.LogIcons.Error)
                Exit Sub
            End If

            ' main.er is checked per order and stops all processing, including orders not yet
            ' shown.
            If main.er Then
                AddLog("Es wurden Fehler erkannt, eine Weiterverarbeitung ist nicht möglich. Bitte zuerst die Fehler beheben", "", frmLog.LogIcons.Error)
                Exit Sub
            End If

            AddLog("Auftrag " & order.AuftragsKey & " gelesen", "", frmLog.LogIcons.Success)

            Dim sql As String = ""
            ' The order type decides whether AuftragsKey is a document number (0, 2, 4, 6) or an
            ' order number stored in BestellNr (1, 3, 5, 7), and which AuftragsKennung is
            ' searched.
            Select Case main.selectedProfile.Auftragstyp
                ' Only the order-confirmation and extended-search branches restrict the query to
                ' undelivered documents (bStatus_geliefert = 0); the invoice and delivery-note
                ' branches also accept delivered ones.
                Case 0, 2
                    If main.selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.RG_Prüfen Then
                        sql = "SELECT A.bStatus_lagergebucht, N.Bezeichnung, A.Anschrift_Firma, A.Anschrift_Name, A.Anschrift_Vorname, A.Anschrift_Strasse, A.Anschrift_HausNr, A.Anschrift_Ort, A.Anschrift_Plz, A.Anschrift_Land, A.szUserdefined1, A.szUserdefined2, A.szUserdefined3, A.szUserdefined4, A.szUserdefined5, A.szUserdefined6 FROM FK_Auftrag A, FK_Nummerkreis N WHERE N.Kennung = A.AuftragsKennung AND A.AuftragsKennung = 3 AND A.AuftragsNr = '" & SqlText(order.AuftragsKey) & "'"

                        ' BestellNr is read separately so it can be logged and added to the
                        ' not-found message.
                        order.BestellNr = main.lc.GetValue("SELECT BestellNr FROM FK_Auftrag WHERE AuftragsKennung = 3 AND AuftragsNr = '" & SqlText(order.AuftragsKey) & "'")
                    ElseIf main.selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS_Prüfen Then
                        sql = "SELECT A.bStatus_lagergebucht, N.Bezeichnung, A.Anschrift_Firma, A.Anschrift_Name, A.Anschrift_Vorname, A.Anschrift_Strasse, A.Anschrift_HausNr, A.Anschrift_Ort, A.Anschrift_Plz, A.Anschrift_Land, A.szUserdefined1, A.szUserdefined2, A.szUserdefined3, A.szUserdefined4, A.szUserdefined5, A.szUserdefined6 FROM FK_Auftrag A, FK_Nummerkreis N WHERE N.Kennung = A.AuftragsKennung AND A.AuftragsKennung = 2 AND A.AuftragsNr = '" & SqlText(order.AuftragsKey) & "'"
                        order.BestellNr = main.lc.GetValue("SELECT BestellNr FROM FK_Auftrag WHERE AuftragsKennung = 2 AND AuftragsNr = '" & SqlText(order.AuftragsKey) & "'")
                    ElseIf main.selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS_Einbuchen Then
                        sql = "SELECT A.bStatus_lagergebucht, N.Bezeichnung, A.Anschrift_Firma, A.Anschrift_Name, A.Anschrift_Vorname, A.Anschrift_Strasse, A.Anschrift_HausNr, A.Anschrift_Ort, A.Anschrift_Plz, A.Anschrift_Land, A.szUserdefined1, A.szUserdefined2, A.szUserdefined3, A.szUserdefined4, A.szUserdefined5, A.szUserdefined6 FROM FK_Auftrag A, FK_Nummerkreis N WHERE N.Kennung = A.AuftragsKennung AND A.AuftragsKennung = 2 AND A.AuftragsNr = '" & SqlText(order.AuftragsKey) & "'"
                        order.BestellNr = main.lc.GetValue("SELECT BestellNr FROM FK_Auftrag WHERE AuftragsKennung = 2 AND AuftragsNr = '" & SqlText(order.AuftragsKey) & "'")
                    ElseIf main.selectedProfile.ErweiterteAuftragssuche Then
                        sql = "SELECT A.bStatus_lagergebucht, N.Bezeichnung, A.Anschrift_Firma, A.Anschrift_Name, A.Anschrift_Vorname, A.Anschrift_Strasse, A.Anschrift_HausNr, A.Anschrift_Ort, A.Anschrift_Plz, A.Anschrift_Land, A.szUserdefined1, A.szUserdefined2, A.szUserdefined3, A.szUserdefined4, A.szUserdefined5, A.szUserdefined6 FROM FK_Auftrag A, FK_Nummerkreis N WHERE N.Kennung = A.AuftragsKennung AND A.AuftragsKennung = 8 AND A.bStatus_geliefert = 0 AND A.AuftragsNr = '" & SqlText(order.AuftragsKey) & "'"
                        order.BestellNr = main.lc.GetValue("SELECT BestellNr FROM FK_Auftrag WHERE AuftragsKennung = 8 AND AuftragsNr = '" & SqlText(order.AuftragsKey) & "'")
                    Else
                        sql = "SELECT A.bStatus_lagergebucht, N.Bezeichnung, A.Anschrift_Firma, A.Anschrift_Name, A.Anschrift_Vorname, A.Anschrift_Strasse, A.Anschrift_HausNr, A.Anschrift_Ort, A.Anschrift_Plz, A.Anschrift_Land, A.szUserdefined1, A.szUserdefined2, A.szUserdefined3, A.szUserdefined4, A.szUserdefined5, A.szUserdefined6 FROM FK_Auftrag A, FK_Nummerkreis N WHERE N.Kennung = A.AuftragsKennung AND A.AuftragsKennung = 1 AND A.bStatus_geliefert = 0 AND A.AuftragsNr = '" & SqlText(order.AuftragsKey) & "'"
                        order.BestellNr = main.lc.GetValue("SELECT BestellNr FROM FK_Auftrag WHERE AuftragsKennung = 1 AND AuftragsNr = '" & SqlText(order.AuftragsKey) & "'")
                    End If

                    If Not String.IsNullOrEmpty(order.BestellNr) Then
                        AddLog("Bestellnummer " & order.BestellNr & " gelesen", "", frmLog.LogIcons.Info)
                    End If
                ' The key read from the file is the order number: it is kept as BestellNr, and the
                ' query string is built with it before AuftragsKey is overwritten with the
                ' matching document number. Swapping these steps would search BestellNr for a
                ' document number.
                Case 1, 3 'Bestellnummer(Auftrag) importieren (ESD 1)
                    order.BestellNr = order.AuftragsKey
                    If main.selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.RG_Prüfen Then
                        sql = "SELECT A.bStatus_lagergebucht, N.Bezeichnung, A.Anschrift_Firma, A.Anschrift_Name, A.Anschrift_Vorname, A.Anschrift_Strasse, A.Anschrift_HausNr, A.Anschrift_Ort, A.Anschrift_Plz, A.Anschrift_Land, A.szUserdefined1, A.szUserdefined2, A.szUserdefined3, A.szUserdefined4, A.szUserdefined5, A.szUserdefined6 FROM FK_Auftrag A, FK_Nummerkreis N WHERE N.Kennung = A.AuftragsKennung AND A.AuftragsKennung = 3 AND A.BestellNr = '" & SqlText(order.AuftragsKey) & "'"
                        order.AuftragsKey = main.lc.GetValue("SELECT AuftragsNr FROM FK_Auftrag WHERE AuftragsKennung = 3 AND BestellNr = '" & SqlText(order.AuftragsKey) & "'")
                    ElseIf main.selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS_Prüfen Then
                        sql = "SELECT A.bStatus_lagergebucht, N.Bezeichnung, A.Anschrift_Firma, A.Anschrift_Name, A.Anschrift_Vorname, A.Anschrift_Strasse, A.Anschrift_HausNr, A.Anschrift_Ort, A.Anschrift_Plz, A.Anschrift_Land, A.szUserdefined1, A.szUserdefined2, A.szUserdefined3, A.szUserdefined4, A.szUserdefined5, A.szUserdefined6 FROM FK_Auftrag A, FK_Nummerkreis N WHERE N.Kennung = A.AuftragsKennung AND A.AuftragsKennung = 2 AND A.BestellNr = '" & SqlText(order.AuftragsKey) & "'"
                        order.AuftragsKey = main.lc.GetValue("SELECT AuftragsNr FROM FK_Auftrag WHERE AuftragsKennung = 2 AND BestellNr = '" & SqlText(order.AuftragsKey) & "'")
                    ElseIf main.selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS_Einbuchen Then
                        sql = "SELECT A.bStatus_lagergebucht, N.Bezeichnung, A.Anschrift_Firma, A.Anschrift_Name, A.Anschrift_Vorname, A.Anschrift_Strasse, A.Anschrift_HausNr, A.Anschrift_Ort, A.Anschrift_Plz, A.Anschrift_Land, A.szUserdefined1, A.szUserdefined2, A.szUserdefined3, A.szUserdefined4, A.szUserdefined5, A.szUserdefined6 FROM FK_Auftrag A, FK_Nummerkreis N WHERE N.Kennung = A.AuftragsKennung AND A.AuftragsKennung = 2 AND A.BestellNr = '" & SqlText(order.AuftragsKey) & "'"
                        order.AuftragsKey = main.lc.GetValue("SELECT AuftragsNr FROM FK_Auftrag WHERE AuftragsKennung = 2 AND BestellNr = '" & SqlText(order.AuftragsKey) & "'")
                    Else
                        ' Without a check setting, kennung 0 and 1 are both accepted here, unlike
                        ' the type 0/2 branch that uses 1 only.
                        sql = "SELECT A.bStatus_lagergebucht, N.Bezeichnung, A.Anschrift_Firma, A.Anschrift_Name, A.Anschrift_Vorname, A.Anschrift_Strasse, A.Anschrift_HausNr, A.Anschrift_Ort, A.Anschrift_Plz, A.Anschrift_Land, A.szUserdefined1, A.szUserdefined2, A.szUserdefined3, A.szUserdefined4, A.szUserdefined5, A.szUserdefined6 FROM FK_Auftrag A, FK_Nummerkreis N WHERE N.Kennung = A.AuftragsKennung AND A.bStatus_geliefert = 0 AND A.AuftragsKennung IN (0,1) AND A.BestellNr = '" & SqlText(order.AuftragsKey) & "'"
                        order.AuftragsKey = main.lc.GetValue("SELECT AuftragsNr FROM FK_Auftrag WHERE bStatus_geliefert = 0 AND AuftragsKennung IN (0,1) AND BestellNr = '" & SqlText(order.AuftragsKey) & "'")
                    End If

                ' Returns are looked up by document number under kennung 5.
                Case 4, 6 'Rücklieferung
                    sql = "SELECT A.bStatus_lagergebucht, N.Bezeichnung, A.Anschrift_Firma, A.Anschrift_Name, A.Anschrift_Vorname, A.Anschrift_Strasse, A.Anschrift_HausNr, A.Anschrift_Ort, A.Anschrift_Plz, A.Anschrift_Land, A.szUserdefined1, A.szUserdefined2, A.szUserdefined3, A.szUserdefined4, A.szUserdefined5, A.szUserdefined6 FROM FK_Auftrag A, FK_Nummerkreis N WHERE N.Kennung = A.AuftragsKennung AND A.AuftragsKennung = 5  AND A.bStatus_geliefert = 0 AND A.AuftragsNr = '" & SqlText(order.AuftragsKey) & "'"
                ' Here the key is matched against BestellNr but, unlike types 1 and 3, AuftragsKey
                ' is not replaced, so txtAuftrag1 shows the value from the file.
                Case 5, 7 'Retousinfo(AuftragsNr statt BestellNr!!!!)
                    sql = "SELECT A.bStatus_lagergebucht, N.Bezeichnung, A.Anschrift_Firma, A.Anschrift_Name, A.Anschrift_Vorname, A.Anschrift_Strasse, A.Anschrift_HausNr, A.Anschrift_Ort, A.Anschrift_Plz, A.Anschrift_Land, A.szUserdefined1, A.szUserdefined2, A.szUserdefined3, A.szUserdefined4, A.szUserdefined5, A.szUserdefined6 FROM FK_Auftrag A, FK_Nummerkreis N WHERE N.Kennung = A.AuftragsKennung AND A.bStatus_geliefert = 0 AND A.AuftragsKennung = 5 AND A.BestellNr = '" & SqlText(order.AuftragsKey) & "'"
            End Select

            ' Excludes documents whose check-status free field already starts with the profile's
            ' completion marker. The setting is offset by one to form the column name, e.g. a
            ' setting of 2 checks szUserdefined3. The IS NULL part is needed because NOT LIKE on
            ' NULL is not true in SQL, so documents never checked would otherwise be dropped.
            If main.selectedProfile.Specialcode.Contains("1002") Or main.selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS_Prüfen Or main.selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.RG_Prüfen Then
                sql &= " AND (A.szUserdefined" & (main.selectedProfile.Pruefstand_AAFreifeld + 1) & " NOT LIKE '" & main.selectedProfile.Pruefung_vollst & "%' OR A.szUserdefined" & (main.selectedProfile.Pruefstand_AAFreifeld + 1) & " IS NULL)"
            End If
            ' Only the first matching row is used; the header values below come from it.
            Dim row = main.lc.GetRow(sql)

            If row IsNot Nothing Then
                ' The company name and its trailing comma appear only when the company field is
                ' not empty. Example: empty company, first name Anna, name Berg gives "Anna Berg".
                Me.txtAnschrift1.Text = IIf(String.IsNullOrEmpty(row("Anschrift_Firma")), "", row("Anschrift_Firma") & ", ") & row("Anschrift_Vorname") & " " & row("Anschrift_Name")
                Me.txtAnschrift1.Text &= ", " & row("Anschrift_Strasse") & " " & row("Anschrift_HausNr") & ", " & row("Anschrift_Plz") & " " & row("Anschrift_Ort")
                Me.txtAuftrag1.Text = order.AuftragsKey
                ' Shows the number range name, with a note added when bStatus_lagergebucht is
                ' nonzero.
                Me.txtAuftrag2.Text = row("Bezeichnung") & IIf(row("bStatus_lagergebucht") = 0, "", ", Auftrag wurde im Lager gebucht")

            Else
                ' The fields are cleared so no data from a previous order stays visible.
                Me.txtAnschrift1.Text = ""
                Me.txtAuftrag1.Text = ""
                Me.txtAuftrag2.Text = ""
                If String.IsNullOrEmpty(order.BestellNr) Then
                    AddLog("kein offener Auftrag mit Belegnummer " & order.AuftragsKey & " vorhanden", "", frmLog.LogIcons.Exclamation)
                Else
                    AddLog("kein offener Auftrag mit Belegnummer " & order.AuftragsKey & ", Bestellnummer " & order.BestellNr & " vorhanden", "", frmLog.LogIcons.Exclamation)
                End If

                ' Moving the file is offered only when the profile imports files in pack mode; No
                ' is the default button.
                If main.selectedProfile.DateiimportPack Then
                    If MessageBox.Show("die importierte Datei in die Ablage verschieben?", "Nachfrage", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                        MoveFile()
                        txtInput.Text = String.Empty
                    End If
                End If

                ' Returning here leaves orders unfiltered and skips showAuftrag, so the grid shows
                ' no positions for this order.
                Exit Sub
            End If

            ' ordermain is set to the resolved order before showAuftrag and matchAuftrag run, so
            ' they see the final AuftragsKey.
            _orders.Add(order)
            ordermain = order
            showAuftrag(order.AuftragsKey)
            matchAuftrag()

            ' With more than one order the button is disabled and continuing is started from here
            ' instead.
            If orders.Count > 1 Then
                btnWeiterf.Enabled = False
                ' After one Yes answer, lastorder stays True, so each later order is continued
                ' without asking again.
                If lastorder Then
                    btnWeiterf_Click(Nothing, Nothing)
                Else
                    If MessageBox.Show("alle im Logfenster angezeigten Aufträge weiterführen?", "Weiterführen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        lastorder = True
                        btnWeiterf_Click(Nothing, Nothing)
                    Else
                        ' Declining stops the loop, and orders keeps every order instead of the
                        ' filtered list.
                        Exit Sub
                    End If
                End If
            End If
        Next

        ' Reached only when the loop finishes without an early return.
        orders = _orders
    End Sub
    ''' <summary>
    ''' Replaces each typed character with its counterpart in the layout chosen by the profile,
    ''' German when Keyboardlayoutdt is set and English otherwise. Changing e.KeyChar in KeyPress
    ''' makes the text box insert the mapped character instead of the typed one.
    ''' </summary>
    Public Sub ConvertToDELayout(sender As Object, e As KeyPressEventArgs) Handles txtInput.KeyPress
        If main.selectedProfile.Keyboardlayoutdt Then
            e.KeyChar = KeyboardLayout.Keylayout(e.KeyChar, KeyboardLayout.klayout.de)
        Else
            e.KeyChar = KeyboardLayout.Keylayout(e.KeyChar, KeyboardLayout.klayout.en)
        End If
    End Sub
End Class
