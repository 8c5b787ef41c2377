' Carries an open Lexware order forward into a new document of the given type and books the
' delivered quantities back onto the source order's positions. Weiterfuehren finds the source
' order in FK_Auftrag according to the profile's Auftragstyp and copies its header through
' DuplicateAuftrag. It then walks the source positions in LfdNr order, copies each one through
' DuplicateItems and raises Saldo_Menge_geliefert by the scanned quantity taken from order.Items.
' Scanned grid rows whose article is not in the source order are added as extra positions, and the
' grid's status cells, together with the open backlog, decide whether the source order is marked
' delivered. CloseOrder then finishes the new document, and for type RG the linked FK_Vorgang row
' is flagged.
Imports s2industries.ZUGFeRD
Imports Newtonsoft.Json
Imports PdfSharp.Pdf.IO
Imports PdfSharp.Pdf
Imports Renci.SshNet
Imports Renci.SshNet.Common

Partial Public Class Lexware

    ''' <summary>
    ''' Returns the new document number as a string, or "0" when no open source order is found or
    ''' DuplicateAuftrag yields an empty or non-positive result. close enters as the caller's
    ''' request to close the source order. WAAuftragsKennung applies to Auftragstyp 0, 1 and 3, and
    ''' WEAuftragsKennung to 4 and 5. An error return inside the position loop still hands back the
    ''' new document number, with the positions processed so far already booked.
    ''' </summary>
    Public Function Weiterfuehren(order As IPluginLP.order, type As Type, close As Boolean, dgv As DataGridView, Optional WAAuftragsKennung As Integer = 1, Optional WEAuftragsKennung As Integer = 5) As String
        ReadConfig()
        ' ErweiterteAuftragssuche overrides whatever WAAuftragsKennung the caller passed with 8;
        ' for Auftragstyp 1 and 3 this also switches the search from Kennung IN (0,1) to an exact
        ' match on 8.
        If main.selectedProfile.ErweiterteAuftragssuche Then
            WAAuftragsKennung = 8
        End If
        Dim auftragscomp As Integer
        'Bool um nachträglich zu schauen, ob Menge übrig ist
        'Wenn DB Flag ---> close
        Dim checkflag = Not close
        ' From here close no longer holds the caller's request (that lives on in checkflag) but
        ' whether every scanned grid row is complete; it starts True and only the grid loop below
        ' sets it False.
        close = True
        ' closemenge and textmenge are handed to DuplicateItems for article and text positions;
        ' closemenge is also the quantity used to read and remove scanned items when an article
        ' occurs on several positions.
        Dim closemenge As Double
        Dim textmenge As Double
        Dim query As String = ""
        'Variable als Rückgabewert
        Dim neuerAuftrag As String = "0"
        ' Auftragstyp 0 and 4 match by AuftragsNr, 1, 3 and 5 by BestellNr (for 1 and 3 the one
        ' Read kept, as it put the AuftragsNr into AuftragsKey). Other values leave the
        ' query empty. auftragscomp keeps the Kennung that was searched.
        Select Case main.selectedProfile.Auftragstyp
            Case Is = 0
                'Auswahl des Auftrags
                query = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung = " & WAAuftragsKennung & " AND bStatus_geliefert = 0 AND AuftragsNr = '" & EscapeSqlText(order.AuftragsKey) & "'"
                auftragscomp = WAAuftragsKennung
            Case 1, 3
                If WAAuftragsKennung > 1 Then
                    query = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung = " & WAAuftragsKennung & " AND bStatus_geliefert = 0 AND BestellNr = '" & EscapeSqlText(order.BestellNr) & "'"
                Else
                    query = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung IN (0,1) AND bStatus_geliefert = 0 AND BestellNr = '" & EscapeSqlText(order.BestellNr) & "'"
                End If

                auftragscomp = WAAuftragsKennung
            Case Is = 4
                'Auswahl des Auftrags
                query = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung = " & WEAuftragsKennung & " AND bStatus_geliefert = 0 AND AuftragsNr = '" & EscapeSqlText(order.AuftragsKey) & "'"
                auftragscomp = WEAuftragsKennung
            Case Is = 5
                'Auswahl des Auftrags
                query = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung = " & WEAuftragsKennung & " AND bStatus_geliefert = 0 AND BestellNr = '" & EscapeSqlText(order.AuftragsKey) & "'"
                auftragscomp = WEAuftragsKennung
        End Select

        ' The found row supplies AuftragsNr, AuftragsKennung, SheetNr, bStatus_weitergefuehrt and
        ' VorgangNr for every later step; FixRow is applied before the header is copied.
        Dim orderRow = main.lc.GetRow(query)
        If orderRow IsNot Nothing Then
            neuerAuftrag = DuplicateAuftrag(FixRow(orderRow), type, order)
        Else
            RaiseEvent Message(WAAuftragsKennung.ToString & " " & order.AuftragsKey & " mit Status 'nicht geliefert' existiert nicht. Bitte Auftrag und Status prüfen", "", frmMain.LogIcons.Error)
        End If

        'Abfrage falls Suchen und Addieren fehl schlägt
        If Not String.IsNullOrEmpty(neuerAuftrag) Then
            ' neuerAuftrag is a string compared with a number, so this relies on VB's implicit
            ' conversion; the "0" left by a missing source order fails here and the method returns
            ' "0" without touching any position.
            If neuerAuftrag > 0 Then
                'Positionen des Auftrags suchen
                Select Case main.selectedProfile.Auftragstyp
                    ' Types 0 and 4 searched by AuftragsNr and can reuse order.AuftragsKey; 1, 3
                    ' and 5 searched by BestellNr, so their positions are fetched by the
                    ' AuftragsNr of the found row.
                    Case Is = 0
                        query = "SELECT * FROM FK_AuftragPos WHERE AuftragsKennung = " & WAAuftragsKennung & " AND AuftragsNr = '" & EscapeSqlText(order.AuftragsKey) & "' ORDER BY LfdNr"
                    Case 1, 3
                        If WAAuftragsKennung > 1 Then
                            query = "SELECT * FROM FK_AuftragPos WHERE AuftragsKennung = " & WAAuftragsKennung & " AND AuftragsNr = '" & EscapeSqlText(orderRow("AuftragsNr")) & "' ORDER BY LfdNr"
                        Else
                            query = "SELECT * FROM FK_AuftragPos WHERE AuftragsKennung IN (0,1) AND AuftragsNr = '" & EscapeSqlText(orderRow("AuftragsNr")) & "' ORDER BY LfdNr"
                        End If

                    Case Is = 4
                        query = "SELECT * FROM FK_AuftragPos WHERE AuftragsKennung = " & WEAuftragsKennung & " AND AuftragsNr = '" & EscapeSqlText(order.AuftragsKey) & "' ORDER BY LfdNr"
                    Case Is = 5
                        query = "SELECT * FROM FK_AuftragPos WHERE AuftragsKennung = " & WEAuftragsKennung & " AND AuftragsNr = '" & EscapeSqlText(orderRow("AuftragsNr")) & "' ORDER BY LfdNr"
                End Select
                ' The loop variable is replaced by its FixRow result before any of its fields is
                ' read.
                For Each row As DataRow In main.lc.GetTable(query).Rows
                    row = FixRow(row)

                    ' sollmenge is the total ordered quantity of this article over all positions
                    ' of the source order, not just this one; for example, positions of 4 and 6
                    ' pieces with the same ArtikelNr give 10.
                    Select Case main.selectedProfile.Auftragstyp
                        Case Is = 0
                            query = "SELECT SUM(Artikel_Menge) FROM FK_AuftragPos WHERE ArtikelNr = '" & EscapeSqlText(row.Item("ArtikelNr")) & "' AND AuftragsKennung = " & WAAuftragsKennung & " AND AuftragsNr = '" & EscapeSqlText(order.AuftragsKey) & "'"
                        Case 1, 3
                            If WAAuftragsKennung > 1 Then
                                query = "SELECT SUM(Artikel_Menge) FROM FK_AuftragPos WHERE ArtikelNr = '" & EscapeSqlText(row.Item("ArtikelNr")) & "' AND AuftragsKennung = " & WAAuftragsKennung & " AND AuftragsNr = '" & EscapeSqlText(orderRow("AuftragsNr")) & "'"
                            Else
                                query = "SELECT SUM(Artikel_Menge) FROM FK_AuftragPos WHERE ArtikelNr = '" & EscapeSqlText(row.Item("ArtikelNr")) & "' AND AuftragsKennung IN (0,1) AND AuftragsNr = '" & EscapeSqlText(orderRow("AuftragsNr")) & "'"
                            End If

                        Case Is = 4
                            query = "SELECT SUM(Artikel_Menge) FROM FK_AuftragPos WHERE ArtikelNr = '" & EscapeSqlText(row.Item("ArtikelNr")) & "' AND AuftragsKennung = " & WEAuftragsKennung & " AND AuftragsNr = '" & EscapeSqlText(order.AuftragsKey) & "'"
                        Case 5
                            query = "SELECT SUM(Artikel_Menge) FROM FK_AuftragPos WHERE ArtikelNr = '" & EscapeSqlText(row.Item("ArtikelNr")) & "' AND AuftragsKennung = " & WEAuftragsKennung & " AND AuftragsNr = '" & EscapeSqlText(orderRow("AuftragsNr")) & "'"
                    End Select

                    ' Positions without an ArtikelNr can't be summed by article, so the sum is
                    ' narrowed to this single position by its LNr.
                    If String.IsNullOrEmpty(row.Item("ArtikelNr")) Then
                        query = "SELECT SUM(Artikel_Menge) FROM FK_AuftragPos WHERE LNr = '" & row.Item("LNr") & "'"
                    End If

                    'Wenn Sollmenge uintergrenze kleiner Pos Menge --> Komplette Pos übernehmen
                    Dim sollmenge As Double = main.lc.GetValue(query)

                    'Abfrage, ob es sich um einen Text handelt
                    If row.Item("PosTyp") = 0 Then
                        'Abfrage, ob der Artikel im Beleg vorhanden ist, wenn nicht dann raus
                        If itemExistinOrder(order.Items, row.Item("ArtikelNr"), row.Item("Artikel_Menge")) Or main.selectedProfile.mitNullPosition Then

                            'Wenn die Menge der Lexoffice Position größer als die des zu forführende Beleges
                            'Iten Subarray anlegen in welchem die Items gemerkt werden können, die später wieder rausgenommen werden müssen

                            Dim subarray As New List(Of String)

                            ' PosTyp 0 positions are copied only if the scanned items contain the
                            ' article, or if mitNullPosition lets unscanned ones through. The
                            ' quantity passed is what itemQty takes from order.Items for this
                            ' article and position quantity; the text and date are taken from the
                            ' scanned items in the same way.
                            If Not DuplicateItems(row, neuerAuftrag, type, itemQty(order.Items, row.Item("ArtikelNr"), row.Item("Artikel_Menge")), itemtextinOrder(order.Items, row.Item("ArtikelNr")), sollmenge, order.Items, subarray, closemenge, itemDat(order.Items, row.Item("ArtikelNr"), row.Item("Artikel_Menge"))) Then
                                ' When copying fails, the COUNT resolves ArtikelNr, AuftragsNr and
                                ' AuftragsKennung of this position via its lNr and counts the
                                ' positions of the same order carrying that article. If this is
                                ' the only one, the method stops with an error but still returns
                                ' the created document; otherwise the loop moves on without
                                ' booking anything for this position.
                                If main.lc.GetValue("SELECT COUNT(*) FROM FK_AuftragPos WHERE ArtikelNr = (SELECT ArtikelNr FROM FK_AuftragPos WHERE lNr = '" & row.Item("lNr") & "') AND AuftragsNr = (SELECT AuftragsNr FROM FK_AuftragPos WHERE lNr = '" & row.Item("lNr") & "') AND AuftragsKennung = (SELECT AuftragsKennung FROM FK_AuftragPos WHERE lNr = '" & row.Item("lNr") & "')") = 1 Then
                                    RaiseEvent Message("Fehler beim Anlegen von Position " & row.Item("Artikel_Bezeichnung"), "", frmMain.LogIcons.Error)
                                    Return neuerAuftrag
                                End If
                                Continue For
                            End If


                            ' With several positions of the same article, the scanned quantity is
                            ' spread over all of them below; with a single position it is booked
                            ' directly to that one.
                            If main.lc.GetValue("SELECT COUNT(*) FROM FK_AuftragPos WHERE ArtikelNr = (SELECT ArtikelNr FROM FK_AuftragPos WHERE lNr = '" & row.Item("lNr") & "') AND AuftragsNr = (SELECT AuftragsNr FROM FK_AuftragPos WHERE lNr = '" & row.Item("lNr") & "') AND AuftragsKennung = (SELECT AuftragsKennung FROM FK_AuftragPos WHERE lNr = '" & row.Item("lNr") & "')") > 1 Then

                                Dim tbl = main.lc.GetTable("SELECT * FROM FK_AuftragPos WHERE ArtikelNr = (SELECT ArtikelNr FROM FK_AuftragPos WHERE lNr = '" & row.Item("lNr") & "') AND AuftragsNr = (SELECT AuftragsNr FROM FK_AuftragPos WHERE lNr = '" & row.Item("lNr") & "') AND AuftragsKennung = (SELECT AuftragsKennung FROM FK_AuftragPos WHERE lNr = '" & row.Item("lNr") & "')")

                                ' wert is read from order.Items before RemoveItems replaces that
                                ' list, so the quantity spread below is the one present before the
                                ' removal.
                                Dim wert As Double
                                ' subarray, handed to DuplicateItems above, is passed on to
                                ' RemoveItems only when mitCharge is set.
                                If main.selectedProfile.mitCharge Then
                                    wert = itemQty(order.Items, row.Item("ArtikelNr"), closemenge)
                                    order.Items = RemoveItems(order.Items, row.Item("ArtikelNr"), closemenge, subarray)
                                Else
                                    wert = itemQty(order.Items, row.Item("ArtikelNr"), closemenge)
                                    order.Items = RemoveItems(order.Items, row.Item("ArtikelNr"), closemenge)
                                End If

                                ' Positions are filled in the order the table returns them, and
                                ' each open remainder (Artikel_Menge minus Saldo_Menge_geliefert)
                                ' takes as much of wert as it can. For example, open remainders 5
                                ' and 3 with wert 6: the first gets 5 (wert 1), the second gets 1
                                ' (wert 0) and the loop ends. Positions already fully delivered
                                ' are skipped.
                                For Each dbrow As DataRow In tbl.Rows
                                    If dbrow("Artikel_Menge") - dbrow("Saldo_Menge_geliefert") > 0 Then
                                        Dim under As Double = dbrow("Artikel_Menge") - dbrow("Saldo_Menge_geliefert")
                                        If wert >= under Then
                                            wert -= under
                                        Else
                                            under = wert
                                            wert = 0
                                        End If
                                        ' The quantity is formatted with the current culture, and
                                        ' a decimal comma is swapped for a point so the SQL parses
                                        ' it; for example, 2,5 becomes 2.5.
                                        main.lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET Saldo_Menge_geliefert = Saldo_Menge_geliefert + '" & Replace(under.ToString, ",", ".") & "' WHERE lNr = '" & dbrow("lNr") & "'")
                                        ' The backlog mark is cleared once the delivered amount is
                                        ' within the allowed negative deviation; with
                                        ' erlaubte_Abweichung_neg 10 and Artikel_Menge 100, the
                                        ' position counts as done from 90 delivered on.
                                        main.lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET tsLieferRueckstand = NULL WHERE Saldo_Menge_geliefert >= ( Artikel_Menge - ( Artikel_Menge * " & Replace((main.selectedProfile.erlaubte_Abweichung_neg / 100).ToString, ",", ".") & " )) AND LNr = '" & dbrow.Item("lNr") & "'")
                                    End If
                                    ' Stops once the scan is used up; if wert is still above 0
                                    ' after the last open position, the rest is not booked
                                    ' anywhere.
                                    If wert = 0 Then Exit For
                                Next
                            Else
                                ' With a single position, the scanned quantity is added in full,
                                ' even if it exceeds the open remainder.
                                main.lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET Saldo_Menge_geliefert = Saldo_Menge_geliefert + '" & Replace(itemQty(order.Items, row.Item("ArtikelNr"), row.Item("Artikel_Menge")).ToString, ",", ".") & "' WHERE lNr = '" & row.Item("lNr") & "'")
                                ' When the caller asked to close (checkflag False) or
                                ' AB_immer_abschließen is set, the backlog mark is cleared
                                ' regardless of quantity; otherwise the same tolerance rule as
                                ' above applies.
                                If checkflag = False Or main.selectedProfile.AB_immer_abschließen Then
                                    main.lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET tsLieferRueckstand = NULL WHERE LNr = '" & row.Item("lNr") & "'")
                                Else
                                    main.lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET tsLieferRueckstand = NULL WHERE Saldo_Menge_geliefert >= ( Artikel_Menge - ( Artikel_Menge * " & Replace((main.selectedProfile.erlaubte_Abweichung_neg / 100).ToString, ",", ".") & " )) AND LNr = '" & row.Item("lNr") & "'")
                                End If
                            End If
                        Else
                            ' If the article was not scanned and zero positions are not wanted,
                            ' nothing is copied. When closing was requested, the position's
                            ' backlog is still cleared so it does not hold the order open in the
                            ' closing check below.
                            If checkflag = False Then
                                main.lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET tsLieferRueckstand = NULL WHERE LNr = '" & row.Item("lNr") & "'")
                            End If
                        End If

                    Else
                        'Text oder externe Bons nicht erneut übernehmen, wenn nur einmal weitergeführt werden soll und der Auftrag schon weitergeführt wurde
                        If Not (main.selectedProfile.WfNLonlyone AndAlso orderRow("bStatus_weitergefuehrt") = 1 AndAlso (row.Item("PosTyp") = 3 Or row.Item("PosTyp") = 33)) Then
                            Dim subarray As New List(Of String)

                            ' Text and other non-article positions are copied with their full
                            ' Artikel_Menge instead of a scanned quantity; a failure here always
                            ' ends the method, returning the new document number.
                            If Not DuplicateItems(row, neuerAuftrag, type, row.Item("Artikel_Menge"), itemtextinOrder(order.Items, row.Item("ArtikelNr")), sollmenge, order.Items, subarray, textmenge, itemDat(order.Items, row.Item("ArtikelNr"), row.Item("Artikel_Menge"))) Then
                                RaiseEvent Message("Fehler beim Anlegen von Position " & row.Item("Artikel_Bezeichnung"), "", frmMain.LogIcons.Error)
                                Return neuerAuftrag
                            End If

                            ' With WfNLonlyone, PosTyp 3 and 33 are marked fully delivered and
                            ' cleared of backlog after being copied, so they never hold the order
                            ' open.
                            If main.selectedProfile.WfNLonlyone AndAlso (row.Item("PosTyp") = 3 Or row.Item("PosTyp") = 33) Then
                                main.lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET Saldo_Menge_geliefert = Artikel_Menge WHERE lNr = '" & row.Item("lNr") & "'")
                                main.lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET tsLieferRueckstand = NULL WHERE LNr = '" & row.Item("lNr") & "'")

                            End If

                        End If

                    End If
                Next

                ' Scanned rows whose ArtikelNr is not in the order, checked against the found
                ' order's Kennung and AuftragsNr, are added as extra positions unless
                ' AbbruchBeiFalschemArtikel is set.
                For i = 0 To dgv.Rows.Count - 1
                    'Prüfen ob Artikel mit Sollmenge 0 und falschem Artikel akzeptiert wird
                    If Not main.lc.CheckExistance("SELECT * FROM FK_AuftragPos WHERE ArtikelNr = '" & EscapeSqlText(dgv.Rows(i).Cells("Artikel").Value) & "' AND AuftragsKennung = '" & orderRow("AuftragsKennung") & "' AND AuftragsNr = '" & EscapeSqlText(orderRow("AuftragsNr")) & "'") Then
                        If Not main.selectedProfile.AbbruchBeiFalschemArtikel Then
                            ' This default lookup by ArtikelNr stays in force when Artikelkennung
                            ' is outside 0 to 8.
                            query = "SELECT * FROM FK_Artikel WHERE ArtikelNr = '" & EscapeSqlText(dgv.Rows(i).Cells("Artikel").Value) & "'"
                            ' Artikelkennung picks which article field the scanned value is
                            ' matched against: ArtikelNr, a barcode from FK_Barcode mapped to
                            ' SheetNr, one of szUserdefined1 to 6, or (for 8) barcode or
                            ' ArtikelNr.
                            Select Case main.selectedProfile.Artikelkennung
                                Case 0
                                    query = "SELECT * FROM FK_Artikel WHERE ArtikelNr = '" & EscapeSqlText(dgv.Rows(i).Cells("Artikel").Value) & "'"
                                Case 1
                                    query = "SELECT * FROM FK_Artikel WHERE SheetNr = (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & EscapeSqlText(dgv.Rows(i).Cells("Artikel").Value) & "')"
                                Case 2
                                    query = "SELECT * FROM FK_Artikel WHERE szUserdefined1 = '" & EscapeSqlText(dgv.Rows(i).Cells("Artikel").Value) & "'"
                                Case 3
                                    query = "SELECT * FROM FK_Artikel WHERE szUserdefined2 = '" & EscapeSqlText(dgv.Rows(i).Cells("Artikel").Value) & "'"
                                Case 4
                                    query = "SELECT * FROM FK_Artikel WHERE szUserdefined3 = '" & EscapeSqlText(dgv.Rows(i).Cells("Artikel").Value) & "'"
                                Case 5
                                    query = "SELECT * FROM FK_Artikel WHERE szUserdefined4 = '" & EscapeSqlText(dgv.Rows(i).Cells("Artikel").Value) & "'"
                                Case 6
                                    query = "SELECT * FROM FK_Artikel WHERE szUserdefined5 = '" & EscapeSqlText(dgv.Rows(i).Cells("Artikel").Value) & "'"
                                Case 7
                                    query = "SELECT * FROM FK_Artikel WHERE szUserdefined6 = '" & EscapeSqlText(dgv.Rows(i).Cells("Artikel").Value) & "'"
                                Case 8
                                    query = "SELECT * FROM FK_Artikel WHERE SheetNr = (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & EscapeSqlText(dgv.Rows(i).Cells("Artikel").Value) & "') OR ArtikelNr = '" & EscapeSqlText(dgv.Rows(i).Cells("Artikel").Value) & "'"
                            End Select
                            ' AddItem receives the article master row together with the grid row,
                            ' so the added position is built from the scan and not from any source
                            ' position.
                            AddItem(FixRow(main.lc.GetRow(query)), dgv.Rows(i), neuerAuftrag, type)
                        End If
                    End If

                    'checken ob alle artikel erfüllt sind, wird dann über db schon abgedeckt
                    If checkflag = True And (dgv.Rows(i).Cells("Status").Tag = 1 Or (dgv.Rows(i).Cells("Status").Tag Is Nothing And dgv.Rows(i).Cells(main.Sollspalte).Value <> 0)) Then
                        ' The grid decides only when closing was not requested. A row whose Status
                        ' tag is 1, or with no tag and a non-zero value in main.Sollspalte, counts
                        ' as open and blocks closing by the backlog check below.
                        close = False
                    End If

                Next
                ' Kennungen 0 to 4 and 8 use the order's explicit close flag or the backlog
                ' checks; 5, 15 and 16 take the branch marked WE; any other Kennung leaves
                ' bStatus_geliefert untouched.
                If orderRow("AuftragsKennung") = 0 Or orderRow("AuftragsKennung") = 1 Or orderRow("AuftragsKennung") = 2 Or orderRow("AuftragsKennung") = 3 Or orderRow("AuftragsKennung") = 4 Or orderRow("AuftragsKennung") = 8 Then
                    ' A non-empty AuftragSchließen from the order overrides all quantity checks;
                    ' only the exact strings "true" and "false" act, and any other value changes
                    ' nothing.
                    If Not String.IsNullOrEmpty(order.AuftragSchließen) Then
                        Select Case order.AuftragSchließen
                            Case "true"
                                query = "UPDATE FK_Auftrag SET bStatus_geliefert = 1 WHERE SheetNr = '" & orderRow("SheetNr") & "'"
                                RaiseEvent Message("Auftrag " & orderRow("AuftragsNr") & " wurde abgeschlossen", "", frmMain.LogIcons.Success)
                                main.lc.ExecuteNonQuery(query)
                            Case "false"
                                query = "UPDATE FK_Auftrag SET bStatus_geliefert = 0 WHERE SheetNr = '" & orderRow("SheetNr") & "'"
                                RaiseEvent Message("Auftrag " & orderRow("AuftragsNr") & " wurde offen gelassen", "", frmMain.LogIcons.Success)
                                main.lc.ExecuteNonQuery(query)
                        End Select

                    Else
                        ' Closes when no article position (PosTyp 0) still carries a backlog mark
                        ' and no grid row was found open.
                        If main.lc.GetValue("SELECT COUNT (*) FROM FK_AuftragPos WHERE tsLieferRueckstand IS NOT NULL AND AuftragsNr = '" & EscapeSqlText(orderRow("AuftragsNr")) & "' AND AuftragsKennung = '" & orderRow("AuftragsKennung") & "' AND PosTyp = 0") = 0 And close = True Then
                            query = "UPDATE FK_Auftrag SET bStatus_geliefert = 1 WHERE SheetNr = '" & orderRow("SheetNr") & "'"
                            RaiseEvent Message("Auftrag " & orderRow("AuftragsNr") & " wurde abgeschlossen", "", frmMain.LogIcons.Success)
                            main.lc.ExecuteNonQuery(query)
                        ElseIf main.lc.GetValue("SELECT COUNT (*) FROM FK_AuftragPos WHERE Artikel_Menge > Saldo_Menge_geliefert AND AuftragsNr = '" & EscapeSqlText(orderRow("AuftragsNr")) & "' AND AuftragsKennung = '" & orderRow("AuftragsKennung") & "'") = 0 Then
                            query = "UPDATE FK_Auftrag SET bStatus_geliefert = 1 WHERE SheetNr = '" & orderRow("SheetNr") & "'"
                            RaiseEvent Message("Auftrag " & orderRow("AuftragsNr") & " wurde abgeschlossen", "", frmMain.LogIcons.Success)
                            main.lc.ExecuteNonQuery(query)
                        End If
                    End If

                ElseIf orderRow("AuftragsKennung") = 5 OrElse orderRow("AuftragsKennung") = 15 OrElse orderRow("AuftragsKennung") = 16 Then
                    'WE
                    If Not checkflag Then
                        ' The caller requested closing, so the order is closed without looking at
                        ' quantities.
                        query = "UPDATE FK_Auftrag SET bStatus_geliefert = 1 WHERE SheetNr = '" & orderRow("SheetNr") & "'"
                        RaiseEvent Message("Auftrag " & orderRow("AuftragsNr") & " wurde abgeschlossen", "", frmMain.LogIcons.Success)
                        main.lc.ExecuteNonQuery(query)
                    Else 'Nur abschließen falls Artikel_Menge - Saldo_Menge_geliefert <= 0
                        ' Remainders are filtered in memory with DataTable.Select; a single
                        ' article position with Restmenge above 0 keeps the order open, e.g. 10
                        ' ordered and 8 delivered leaves 2.
                        If main.lc.GetTable("SELECT Artikel_Menge - Saldo_Menge_geliefert AS Restmenge FROM FK_AuftragPos WHERE AuftragsNr = '" & EscapeSqlText(orderRow("AuftragsNr")) & "' AND AuftragsKennung = '" & orderRow("AuftragsKennung") & "' AND PosTyp = 0").Select("Restmenge > 0").Count = 0 Then
                            query = "UPDATE FK_Auftrag SET bStatus_geliefert = 1 WHERE SheetNr = '" & orderRow("SheetNr") & "'"
                            RaiseEvent Message("Auftrag " & orderRow("AuftragsNr") & " wurde abgeschlossen", "", frmMain.LogIcons.Success)
                            main.lc.ExecuteNonQuery(query)
                        Else
                            RaiseEvent Message("Auftrag " & orderRow("AuftragsNr") & " wurde nicht abgeschlossen, Restmenge vorhanden", "", frmMain.LogIcons.Success)
                        End If
                    End If
                End If
            Else
                ' Covers a non-positive number from DuplicateAuftrag, including the default "0"
                ' left when no source order was found.
                Return "0"
            End If
        Else
            ' Reached when DuplicateAuftrag returned an empty string.
            Return "0"
        End If
        ' A failure in CloseOrder only shows a message box asking for the document to be reopened
        ' and resaved in Lexware; the method goes on and still returns the new number.
        Try
            RaiseEvent Message(type.ToString & ": " & neuerAuftrag & " wird abgeschlossen", "", frmMain.LogIcons.Info)
            CloseOrder(neuerAuftrag, type)
        Catch ex As Exception
            MessageBox.Show("Fehler bei der Summenbildung des " & type.ToString & ": " & neuerAuftrag & vbNewLine & "Auftrag in Lexware öffnen und neu speichern", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        If type = Type.RG Then
            ' For type RG, the source order's FK_Vorgang row, addressed by the found row's
            ' VorgangNr, gets lStatusFakturiert and lKV_Status set to 3.
            main.lc.ExecuteNonQuery("UPDATE FK_Vorgang SET lStatusFakturiert = 3, lKV_Status = 3 WHERE lID = '" & orderRow.Item("VorgangNr") & "'")
        End If
        Return neuerAuftrag
    End Function

End Class
