' Matches the items of a scanned order (ordermain.Items) against the order positions shown in the
' grid dgv, filling each row's actual quantity and a Status icon whose cell Tag records the result
' (0 match, 1 short, 2 excess or error, 3 extra position, with Specialcode 1025 reversing some of
' these). Each item goes to the first untagged row of its article, with batch or serial data,
' storage ids and stock limits taken from database lookups through lc. Items that match no row are
' collected and, unless the profile aborts the import, added as new grid rows in a second pass
' that recomputes the statuses per article. ordermain.Items is rebuilt from the matched items plus
' those re-added, and dgv.Tag holds the new-item collection after a completed run, which changes
' how later runs treat unmatched items. Text values placed in the SQL strings go through SqlText.
Imports System.Net.Mail
Imports System.Data.SqlClient
Imports Renci.SshNet

Partial Public Class frmPack
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works in two phases. The first pass sorts each item into collectionnewords (matched, or
    ''' unmatched once dgv.Tag is set) or collectionaufladung (new article). The second pass is
    ''' skipped when the import is aborted. It adds the new articles as rows and recomputes their
    ''' statuses. It reads the columns Artikel, Menge soll, Menge ist, Status and the one named by
    ''' Sollspalte. Depending on the profile it also reads Charge, Lagerort and lLagerID.
    ''' </summary>
    Private Sub matchAuftrag()
        Dim idx As Integer
        Dim idx2 As Integer
        Dim anzahlvergleich As Boolean
        ' Set True only where a row receives a status during matching. It decides whether the item
        ' counts as matched, and it is reset to False after each matched item.
        Dim gefunden As Boolean = False
        Dim isCollo As Boolean = False
        ' lagerId is not reset for each item. An item that sets no storage id reuses the value left by
        ' the previous item.
        Dim lagerId As Integer = selectedProfile.StandardLager
        ' collectionabladung takes each portion an item gives to an empty row during distribution.
        ' collectionaufladung gathers items with no matching row. collectionnewords gathers the
        ' items that replace ordermain.Items after the first pass.
        Dim collectionabladung As New Microsoft.VisualBasic.Collection
        Dim collectionaufladung As New Microsoft.VisualBasic.Collection
        Dim collectionnewords As New Microsoft.VisualBasic.Collection
        ' Holds an item's quantity after stock capping and before distribution, so the quantity
        ' can be restored after distribution has reduced it.qty.
        Dim summe As Double

        Dim Artikelnr As String
        Dim result As Boolean = True

        ' Set when AbbruchBeiFalschemArtikel is on and an item cannot be added. It makes the
        ' method empty the grid after the first pass.
        Dim stopimport As Boolean = False


        ' Enabled again on every run. Expired batches, serial numbers that already exist and
        ' serial quantities above 1 switch it off below.
        btnWeiterf.Enabled = True


        ' The Status column is added once, with icon 1 as its default image. Its cell Tag stays
        ' Nothing until a row is matched, and the matching loop tests for exactly that.
        If dgv.Columns.Contains("Status") = False Then
            Dim cn As New DataGridViewImageColumn
            cn.HeaderText = "Status"
            cn.Name = "Status"
            cn.Image = frmMain.imgIcons.Images(1)
            dgv.Columns.Add(cn)
        End If


        ' Reset for the whole run. The distribution step sets it True as soon as it fills an empty
        ' row.
        selectedProfile.Pos_Menge_verteilen = False

        ' Each item goes through up to three steps: preparing batch rows, matching against the
        ' grid, and sorting into the matched or new-article collection.
        For Each it As IPluginLP.item In ordermain.Items
            anzahlvergleich = False
            ' A storage chosen in the combo box (index above 0) overrides the item's own storage
            ' id for all the matching below.
            If cmbPackLager.SelectedIndex > 0 Then
                it.LagerID = CInt(cmbPackLager.SelectedItem("lID"))
            End If

            ' Items whose key resolves to no article number are logged and skipped. They land in
            ' neither collection, so they drop out of ordermain.Items when it is replaced.
            Artikelnr = GetArtikelNr(it)
            If String.IsNullOrEmpty(Artikelnr) Then
                AddLog("keine Artikelnummer mit key '" & it.itemKey & "' gefunden", "", frmLog.LogIcons.Error)
                Continue For
            Else
                it.itemKey = Artikelnr
            End If

            'Checken obs noch Artikel mit der Charge/Lagerort ohne Menge gibt
            'Wenn ja, diese mit der Menge versehen
            Dim vergleich_charge As Boolean = True
            Dim vergleich_index As Integer = -1
            ' For Auftragstyp above 3 (except import type 3) with batch handling, this prepares an
            ' extra row for a further batch. Every grid row of a batch article must already carry
            ' a charge, and vergleich_index ends at the last such row. Any matching row without a
            ' charge, or an article that is not a serial/batch article, sets vergleich_charge
            ' False, and then no row is added.
            If selectedProfile.Auftragstyp > 3 And selectedProfile.DatensammlerimportTyp <> 3 Then
                For idx = 0 To dgv.Rows.Count - 1
                    If dgv.Rows(idx).Cells("Artikel").Value.ToString.ToLower = Artikelnr.ToLower Then
                        If selectedProfile.mitCharge Then
                            If lc.CheckExistance("SELECT * FROM FK_Artikel WHERE fSerienChargenNr = 1 AND ArtikelNr = '" & SqlText(Artikelnr) & "'") = True Then
                                If String.IsNullOrEmpty(dgv.Rows(idx).Cells("Charge").Value) Then
                                    vergleich_charge = False
                                    Exit For
                                Else
                                    vergleich_index = idx
                                End If
                            Else
                                vergleich_charge = False
                            End If

                        End If
                    End If
                Next
                ' The new row copies the target quantity and storage id of the last charged row,
                ' with an empty charge and an actual quantity of 0.
                ' DataSource.Rows(vergleich_index) relies on the grid's row order being the same
                ' as the bound table's row order.
                If vergleich_charge = True And vergleich_index > -1 Then
                    Dim dtFromDgv As DataRow = dgv.DataSource.Rows(vergleich_index)
                    dgv.DataSource.Rows.Add(New Object() {it.itemKey, "", lc.GetValue("FK_Artikel", querykey("#key1#", it.itemKey), "Bezeichnung"), lc.GetValue("FK_Artikel", querykey("#key1#", it.itemKey), "Einheit"), dtFromDgv("Menge soll"), 0, dtFromDgv("lLagerID")})
                End If
                ' When the article has no row at all, an empty row is added with target 0, actual
                ' 0 and storage 1. The tolerance check below treats it as an extra position (Tag
                ' 3) because its target is 0.
                If vergleich_charge = True And vergleich_index = -1 And selectedProfile.mitCharge Then
                    dgv.DataSource.Rows.Add(New Object() {it.itemKey, "", lc.GetValue("FK_Artikel", querykey("#key1#", it.itemKey), "Bezeichnung"), lc.GetValue("FK_Artikel", querykey("#key1#", it.itemKey), "Einheit"), 0, 0, 1})
                End If

            End If

            'Checken obs noch Artikel ohne Menge gibt (Inventur)
            'Wenn ja, diese mit der Menge versehen
            If selectedProfile.ChargenCheckWildcardAutozuweisung = True AndAlso selectedProfile.Auftragstyp < 4 And selectedProfile.DatensammlerimportTyp <> 3 Then
                For idx = 0 To dgv.Rows.Count - 1
                    If dgv.Rows(idx).Cells("Artikel").Value.ToString.ToLower = Artikelnr.ToLower Then


                        If selectedProfile.mitCharge Then
                            If lc.CheckExistance("SELECT * FROM FK_Artikel WHERE fSerienChargenNr = 1 AND ArtikelNr = '" & SqlText(Artikelnr) & "'") = True Then
                                If String.IsNullOrEmpty(dgv.Rows(idx).Cells("Charge").Value) Then
                                    vergleich_charge = False
                                    Exit For
                                Else
                                    vergleich_index = idx
                                End If
                            Else
                                vergleich_charge = False
                            End If

                        End If
                    End If
                Next
                If vergleich_charge = True And vergleich_index > -1 Then
                    Dim dtFromDgv As DataRow = dgv.DataSource.Rows(vergleich_index)
                    ' The open remainder of the charged row moves to a new row. Example: target 10
                    ' with actual 4 gives cfull 6; the old row's target becomes 4 and the row is
                    ' marked complete with Tag 0. Math.Max keeps the remainder at 0 when the row
                    ' is already over-filled.
                    Dim cfull As Double = CDbl(Math.Max(dtFromDgv("Menge soll") - dgv.Rows(vergleich_index).Cells("Menge ist").Value, 0))
                    dgv.Rows(vergleich_index).Cells("Menge soll").Value = dgv.Rows(vergleich_index).Cells("Menge ist").Value
                    dgv.Rows(vergleich_index).Cells("Status").Value = frmMain.imgIcons.Images(0)
                    dgv.Rows(vergleich_index).Cells("Status").Tag = 0
                    dgv.DataSource.Rows.Add(New Object() {it.itemKey, "", lc.GetValue("FK_Artikel", querykey("#key1#", it.itemKey), "Bezeichnung"), lc.GetValue("FK_Artikel", querykey("#key1#", it.itemKey), "Einheit"), cfull, 0, dtFromDgv("lLagerID")})
                End If
                If vergleich_charge = True And vergleich_index = -1 And selectedProfile.mitCharge Then
                    dgv.DataSource.Rows.Add(New Object() {it.itemKey, "", lc.GetValue("FK_Artikel", querykey("#key1#", it.itemKey), "Bezeichnung"), lc.GetValue("FK_Artikel", querykey("#key1#", it.itemKey), "Einheit"), 0, 0, 1})
                End If
            End If


            ' Matching pass: the first untagged row of the same article (compared
            ' case-insensitively) takes the item. Every exit that assigns a status leaves this
            ' loop, so an item is booked here on row idx plus at most one row filled by
            ' distribution.
            For idx = 0 To dgv.Rows.Count - 1
                result = True
                If selectedProfile.Pos_nicht_zusammenfassen And (dgv.Rows(idx).Cells(Sollspalte).Value <> it.qty) Then
                End If

                ' A set Status Tag means an earlier item took the row in this run. Repeated scans
                ' of one article therefore fill its rows in order.
                If dgv.Rows(idx).Cells("Artikel").Value.ToString.ToLower = Artikelnr.ToLower And dgv.Rows(idx).Cells("Status").Tag Is Nothing And result = True Then


                    ' The row has no charge yet for a serial/batch article, so the charge, storage
                    ' text and storage id are taken from the item according to
                    ' DatensammlerimportTyp.
                    If selectedProfile.mitCharge AndAlso String.IsNullOrEmpty(dgv.Rows(idx).Cells("Charge").Value) AndAlso lc.CheckExistance("SELECT * FROM FK_Artikel WHERE fSerienChargenNr = 1 AND ArtikelNr = '" & SqlText(Artikelnr) & "'") = True Then
                        Select Case selectedProfile.DatensammlerimportTyp
                            Case 3
                                ' Type 3 stores charge, storage text and date in one cell,
                                ' separated by ' | '. The storage id is the first '|' field of
                                ' Lagerort, with 1 used when that field is not a number; for
                                ' example, Lagerort '4 | A' gives lagerId 4.
                                dgv.Rows(idx).Cells("Charge").Value = it.charge & " | " & it.Lagerort & " | " & it.Datum
                                Try
                                    lagerId = CInt(Split(it.Lagerort, "|")(0).Trim)
                                Catch ex As Exception
                                    lagerId = 1
                                End Try
                            Case 8
                                dgv.Rows(idx).Cells("Charge").Value = it.charge
                                dgv.Rows(idx).Cells("Lagerort").Value = it.Lagerort
                                ' Type 8 replaces the storage only when the item carries a
                                ' positive storage id. Otherwise lagerId keeps the value it
                                ' already had.
                                If it.LagerID > 0 Then
                                    dgv.Rows(idx).Cells("lLagerID").Value = it.LagerID
                                    lagerId = it.LagerID
                                End If
                            Case Else
                                Try
                                    ' Other types take the storage id from the row, or 1 if it
                                    ' cannot be converted. The id is written back to the item so
                                    ' the stock checks below use it.
                                    lagerId = CInt(dgv.Rows(idx).Cells("lLagerID").Value)
                                Catch ex As Exception
                                    lagerId = 1
                                End Try
                                dgv.Rows(idx).Cells("Charge").Value = CheckSondercode(it)

                                ' Best-before check: a date in the past colours the charge red and
                                ' blocks continuing. A date within the next six months colours it
                                ' orange. Values that are not dates are ignored.
                                If IsDate(it.Datum) AndAlso CDate(it.Datum).Ticks < Now.Ticks Then
                                    dgv.Rows(idx).Cells("Charge").Style.BackColor = Color.Red
                                    btnWeiterf.Enabled = False
                                ElseIf IsDate(it.Datum) AndAlso CDate(it.Datum).Ticks < (Now.AddMonths(6)).Ticks Then
                                    dgv.Rows(idx).Cells("Charge").Style.BackColor = Color.Orange
                                End If

                                it.LagerID = lagerId
                        End Select


                        ' For Auftragstyp below 4, other than RG_Prüfen, LS_Prüfen and
                        ' LS_Einbuchen, the free quantity of the charge in storage lagerId must cover
                        ' it.qty. Otherwise the row gets Tag 2, no quantity is written and
                        ' matching stops for this item.
                        If selectedProfile.Auftragstyp < 4 And selectedProfile.Auftragskennung_pruef_weiterf <> Lexware.Type.RG_Prüfen And selectedProfile.Auftragskennung_pruef_weiterf <> Lexware.Type.LS_Prüfen And selectedProfile.Auftragskennung_pruef_weiterf <> Lexware.Type.LS_Einbuchen Then


                            If CDbl(lc.GetValue("SELECT dftMengeFrei FROM FK_SerienNr WHERE lLagerId = '" & lagerId & "' AND szSerienNr = '" & SqlText(it.ChargeneintragGet) & "' AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(Artikelnr) & "')")) < it.qty Then
                                AddLog("Menge in Artikel " & Artikelnr & " Charge/Serien-Nr " & it.charge & " nicht ausreichend", "", frmLog.LogIcons.Error)
                                dgv.Rows(idx).Cells("Status").Value = frmMain.imgIcons.Images(2)
                                dgv.Rows(idx).Cells("Status").Tag = 2
                                ' Because gefunden is not set on this path, the item is handled as
                                ' unmatched after the loop and can reach the new-article
                                ' collection.
                                Exit For
                            End If
                        Else
                            ' For order types 4 and above, or for the checking and booking-in
                            ' kinds, a charge that already exists as a serial number (fChargenNr
                            ' 0) is rejected. The row gets Tag 2, continuing is blocked, and the
                            ' item counts as matched so it is not added again as a new article.
                            Dim serienNrRow = lc.GetRow("SELECT dftMengeFrei,fChargenNr FROM FK_SerienNr WHERE szSerienNr = '" & SqlText(it.charge) & "' AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(Artikelnr) & "')")

                            If Not serienNrRow Is Nothing Then
                                If serienNrRow("fChargenNr") = 0 Then
                                    'Menge statt Eindeutig = 0 aus Dgv
                                    AddLog("Artikel " & Artikelnr & " Serien-Nr " & it.charge & " schon vorhanden", "", frmLog.LogIcons.Error)
                                    dgv.Rows(idx).Cells("Status").Value = frmMain.imgIcons.Images(2)
                                    dgv.Rows(idx).Cells("Status").Tag = 2
                                    btnWeiterf.Enabled = False
                                    gefunden = True
                                    Exit For
                                End If

                            End If
                        End If
                    Else
                        ' The row already has a charge, or the article has no serial/batch
                        ' numbers. With mitCharge_im_Lagerort, the charge and storage data are
                        ' copied from the item by the same import-type rules as above, but without
                        ' the best-before check.
                        If selectedProfile.mitCharge_im_Lagerort Then

                            If selectedProfile.DatensammlerimportTyp = 3 Then
                                dgv.Rows(idx).Cells("Charge").Value = it.charge & " | " & it.Lagerort & " | " & it.Datum
                                Try
                                    lagerId = CInt(Split(it.Lagerort, "|")(0).Trim)
                                Catch ex As Exception
                                    lagerId = 1
                                End Try
                            ElseIf selectedProfile.DatensammlerimportTyp = 8 Then
                                dgv.Rows(idx).Cells("Lagerort").Value = it.Lagerort
                                If it.LagerID > 0 Then
                                    dgv.Rows(idx).Cells("lLagerID").Value = it.LagerID
                                    lagerId = it.LagerID
                                End If
                            Else
                                dgv.Rows(idx).Cells("Charge").Value = it.charge
                                'Falls der Lagerort extra übergeben wird
                                If cmbPackLager.SelectedIndex = 0 Then
                                    Try
                                        lagerId = CInt(dgv.Rows(idx).Cells("lLagerId").Value)
                                        it.LagerID = CInt(dgv.Rows(idx).Cells("lLagerId").Value)
                                    Catch ex As Exception

                                    End Try
                                End If
                            End If
                        End If
                    End If

                    ' Quantity booking for Auftragstyp below 4, outside the three checking and
                    ' booking-in kinds. All other cases go to the serial-number branch further
                    ' down.
                    If selectedProfile.Auftragstyp < 4 And selectedProfile.Auftragskennung_pruef_weiterf <> Lexware.Type.RG_Prüfen And selectedProfile.Auftragskennung_pruef_weiterf <> Lexware.Type.LS_Prüfen And selectedProfile.Auftragskennung_pruef_weiterf <> Lexware.Type.LS_Einbuchen Then


                        If selectedProfile.Pos_nicht_zusammenfassen Then
                            ' Pos_nicht_zusammenfassen adds the item onto the row's actual
                            ' quantity without any stock check.
                            dgv.Rows(idx).Cells("Menge ist").Value = dgv.Rows(idx).Cells("Menge ist").Value + it.qty
                        ElseIf selectedProfile.DatensammlerimportTyp = 3 Then
                            Dim lagembest As Double
                            If String.IsNullOrEmpty(it.charge) Then
                                lagembest = CDbl(lc.GetValue("SELECT Bestand FROM FK_LagerBestand WHERE lLagerId = '" & SqlText(Split(it.Lagerort, "|")(0).Trim) & "' AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(GetArtikelNr(it)) & "')"))
                            Else
                                lagembest = CDbl(lc.GetValue("SELECT dftMengeFrei FROM FK_SerienNr WHERE lLagerId = '" & SqlText(Split(it.Lagerort, "|")(0).Trim) & "' AND szSerienNr = '" & SqlText(it.charge) & "' AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(GetArtikelNr(it)) & "')"))
                            End If
                            If lagembest < 0 Then lagembest = 0
                            If lagembest < it.qty Then
                                AddLog("Menge " & it.qty & " in Artikel " & Artikelnr & " Charge/Serien-Nr " & it.charge & " /Lager " & it.Lagerort & " nicht ausreichend, max. verfügbar " & lagembest, "", frmLog.LogIcons.Error)
                                dgv.Rows(idx).Cells("Menge ist").Value = lagembest
                                it.qty = lagembest
                            Else
                                dgv.Rows(idx).Cells("Menge ist").Value = it.qty
                            End If
                        Else
                            ' Unless negative stock is allowed, stock-managed articles
                            ' (bStatus_lager 1) are capped at their stock in the item's storage.
                            ' An item without a storage id takes the row's id, or 1.
                            If Not Lexware.ConfigStockItemNegativ Then
                                If it.LagerID = 0 Then
                                    Try
                                        it.LagerID = CInt(dgv.Rows(idx).Cells("lLagerId").Value)
                                    Catch ex As Exception
                                        it.LagerID = 1
                                    End Try
                                End If
                                If lc.CheckExistance("SELECT * FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(GetArtikelNr(it)) & "' AND bStatus_lager = 1") Then
                                    Dim lagembest As Double = CDbl(lc.GetValue("SELECT Bestand FROM FK_LagerBestand WHERE lLagerId = '" & it.LagerID & "' AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(GetArtikelNr(it)) & "')"))
                                    If lagembest < 0 Then lagembest = 0
                                    If lagembest < it.qty Then
                                        AddLog("Artikel " & Artikelnr & ", Menge " & it.qty & ", Lager ID " & it.LagerID & ", Bestand ist zu gering, maximal verfügbar: " & lagembest, "", frmLog.LogIcons.Error)
                                        it.qty = lagembest
                                    End If
                                End If
                            End If

                            ' summe keeps the capped quantity. The distribution below reduces
                            ' it.qty, and it.qty is restored from summe after the matching loop.
                            summe = it.qty

                            ' Distribution: the first untagged row of the article whose actual
                            ' quantity is still 0 is filled up to its target, and the rest stays
                            ' in it.qty. Example: an item of 15 against a row with target 10 gives
                            ' that row actual 10 and leaves it.qty at 5. The Exit For statements
                            ' leave only this inner loop.
                            For idx2 = 0 To dgv.Rows.Count - 1

                                If dgv.Rows(idx2).Cells("Artikel").Value.ToString.ToLower = Artikelnr.ToLower And dgv.Rows(idx2).Cells("Status").Tag Is Nothing Then
                                    If dgv.Rows(idx2).Cells("Menge ist").Value = 0 Then

                                        selectedProfile.Pos_Menge_verteilen = True
                                        anzahlvergleich = True

                                        If dgv.Rows(idx2).Cells("Menge soll").Value >= it.qty Then
                                            dgv.Rows(idx2).Cells("Menge ist").Value = it.qty

                                            Dim ix2 As IPluginLP.item = it
                                            ix2.qty = it.qty
                                            collectionabladung.Add(ix2)

                                            it.qty = 0
                                        Else
                                            dgv.Rows(idx2).Cells("Menge ist").Value = dgv.Rows(idx2).Cells("Menge soll").Value
                                            it.qty -= dgv.Rows(idx2).Cells("Menge soll").Value

                                            Dim ix2 As IPluginLP.item = it
                                            ix2.qty = dgv.Rows(idx2).Cells("Menge soll").Value
                                            collectionabladung.Add(ix2)
                                        End If



                                        ' The filled row's status compares its Sollspalte value
                                        ' with its new actual quantity: below gives Tag 1, equal
                                        ' gives 0, above gives 2.
                                        If dgv.Rows(idx2).Cells(Sollspalte).Value > dgv.Rows(idx2).Cells("Menge ist").Value Then
                                            dgv.Rows(idx2).Cells("Status").Value = frmMain.imgIcons.Images(1)
                                            dgv.Rows(idx2).Cells("Status").Tag = 1
                                            gefunden = True
                                            Exit For
                                        ElseIf dgv.Rows(idx2).Cells(Sollspalte).Value = dgv.Rows(idx2).Cells("Menge ist").Value Then
                                            dgv.Rows(idx2).Cells("Status").Value = frmMain.imgIcons.Images(0)
                                            dgv.Rows(idx2).Cells("Status").Tag = 0
                                            gefunden = True
                                            Exit For
                                        ElseIf dgv.Rows(idx2).Cells(Sollspalte).Value < dgv.Rows(idx2).Cells("Menge ist").Value Then
                                            dgv.Rows(idx2).Cells("Status").Value = frmMain.imgIcons.Images(2)
                                            dgv.Rows(idx2).Cells("Status").Tag = 2
                                            gefunden = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next idx2


                            ' Whatever distribution left is added to row idx; that is the whole
                            ' quantity if no empty row was found. When idx2 was the same row, it
                            ' ends up with the full item quantity, e.g. 10 + 5 = 15.
                            dgv.Rows(idx).Cells("Menge ist").Value += it.qty
                        End If
                    Else

                        ' The first serial entry of the article decides between serial numbers
                        ' (fChargenNr 0) and batches (1). In both cases the actual quantity is set
                        ' to the item quantity, but a serial quantity above 1 blocks continuing.
                        Dim serienNrRow As DataRow = lc.GetRow("SELECT fChargenNr FROM FK_SerienNr WHERE lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(Artikelnr) & "')")


                        If Not serienNrRow Is Nothing Then
                            If serienNrRow("fChargenNr") = 0 Then
                                If it.qty > 1 Then
                                    dgv.Rows(idx).Cells("Menge ist").Value = it.qty
                                    AddLog("Artikel " & Artikelnr & " Seriennr. " & it.charge & " nur Menge von 1 möglich", 2, frmLog.LogIcons.Info)
                                    btnWeiterf.Enabled = False
                                Else
                                    dgv.Rows(idx).Cells("Menge ist").Value = it.qty
                                End If
                            End If
                            If serienNrRow("fChargenNr") = 1 Then
                                dgv.Rows(idx).Cells("Menge ist").Value = it.qty
                            End If
                        Else
                            ' Without any serial entry only the log message differs; the quantity
                            ' is written unchanged.
                            If selectedProfile.Auftragstyp > 3 Then
                                If lc.GetValue("SELECT fSerienChargenNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(Artikelnr) & "'") = 1 Then
                                    AddLog("Artikel " & Artikelnr & " Charge/Seriennr. " & it.charge & " nicht festgelegt, bei Menge <> 1 wird automatisch Chargennummer statt Seriennummer angelegt", 1, frmLog.LogIcons.Info)
                                Else
                                    AddLog("Artikel " & Artikelnr & " ist kein Serien/Chargenartikel", 3, frmLog.LogIcons.Info)
                                End If
                            Else
                                AddLog("Artikel " & Artikelnr & " ist kein Serien/Chargenartikel", 3, frmLog.LogIcons.Info)
                            End If
                            dgv.Rows(idx).Cells("Menge ist").Value = it.qty
                        End If
                    End If

                    ' The status comes from the row's target in the column named by Sollspalte. A
                    ' target of 0 marks the row as an extra position with Tag 3.
                    If dgv.Rows(idx).Cells(Sollspalte).Value = 0 Then
                        dgv.Rows(idx).Cells("Status").Value = frmMain.imgIcons.Images(3)
                        dgv.Rows(idx).Cells("Status").Tag = 3
                        gefunden = True
                        Exit For
                    Else

                        ' Otherwise a percentage band decides. Within target plus
                        ' erlaubte_Abweichung_pos percent and target minus erlaubte_Abweichung_neg
                        ' percent (the lower margin is taken from Menge Soll) gives Tag 0, above
                        ' the band Tag 2, below it Tag 1. Example: target 10 with 10 and 5
                        ' percent: 9.5 to 11 gives Tag 0, 12 gives Tag 2, 9 gives Tag 1.
                        If dgv.Rows(idx).Cells(Sollspalte).Value + (dgv.Rows(idx).Cells(Sollspalte).Value * (selectedProfile.erlaubte_Abweichung_pos / 100)) >= dgv.Rows(idx).Cells("Menge ist").Value And dgv.Rows(idx).Cells(Sollspalte).Value - (dgv.Rows(idx).Cells("Menge Soll").Value * (selectedProfile.erlaubte_Abweichung_neg / 100)) <= dgv.Rows(idx).Cells("Menge ist").Value Then
                            dgv.Rows(idx).Cells("Status").Value = frmMain.imgIcons.Images(0)
                            dgv.Rows(idx).Cells("Status").Tag = 0
                            gefunden = True
                            Exit For
                        ElseIf dgv.Rows(idx).Cells(Sollspalte).Value + (dgv.Rows(idx).Cells(Sollspalte).Value * (selectedProfile.erlaubte_Abweichung_pos / 100)) < dgv.Rows(idx).Cells("Menge ist").Value Then
                            dgv.Rows(idx).Cells("Status").Value = frmMain.imgIcons.Images(2)
                            dgv.Rows(idx).Cells("Status").Tag = 2
                            gefunden = True
                            Exit For
                        ElseIf dgv.Rows(idx).Cells(Sollspalte).Value - (dgv.Rows(idx).Cells(Sollspalte).Value * (selectedProfile.erlaubte_Abweichung_neg / 100)) > dgv.Rows(idx).Cells("Menge ist").Value Then
                            dgv.Rows(idx).Cells("Status").Value = frmMain.imgIcons.Images(1)
                            dgv.Rows(idx).Cells("Status").Tag = 1
                            gefunden = True
                            Exit For
                        End If
                    End If
                End If
            Next
            ' Restores the quantity the item had before distribution reduced it, so the item keeps
            ' that quantity in ordermain.Items.
            If anzahlvergleich = True Then it.qty = summe


            'Sammlung mit neuen Artikeln und Chargen
            If gefunden = False And dgv.Tag Is Nothing Then
                ' The storage from the combo box takes precedence over the lagerId left over from
                ' matching.
                If cmbPackLager.SelectedIndex > 0 Then
                    lagerId = CInt(cmbPackLager.SelectedItem("lID"))
                End If

                ' Article numbers unknown to FK_Artikel are dropped without a message, unless
                ' AbbruchBeiFalschemArtikel aborts the import.
                If lc.CheckExistance("FK_Artikel", querykey("#key1#", it.itemKey)) = True Then
                    If selectedProfile.AbbruchBeiFalschemArtikel = False Then
                        ' With Auftragstyp below 4, an item is added if it has no charge entry and
                        ' the article has no serial or batch numbers, or if the charge's free
                        ' quantity in storage lagerId covers it.qty.
                        If selectedProfile.Auftragstyp < 4 AndAlso ((String.IsNullOrEmpty(it.ChargeneintragGet) And lc.GetValue("SELECT fSerienChargenNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(Artikelnr) & "'") = 0) OrElse it.qty <= lc.GetValue("SELECT dftMengeFrei FROM FK_SerienNr WHERE lLagerId = '" & lagerId & "' AND szSerienNr = '" & SqlText(it.ChargeneintragGet) & "' AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(Artikelnr) & "')")) Then


                            AddLog("Artikel " & it.itemKey & ", Anzahl " & it.qty & " wurde dem Auftrag hinzugefügt", "", frmLog.LogIcons.Info)
                            If cmbPackLager.SelectedIndex > 0 Then
                                it.LagerID = CInt(cmbPackLager.SelectedItem("lID"))
                            Else
                                it.LagerID = lagerId
                            End If
                            collectionaufladung.Add(it)
                        ElseIf selectedProfile.DatensammlerimportTyp = 3 And selectedProfile.Auftragstyp < 4 Then


                            AddLog("Artikel " & it.itemKey & ", Anzahl " & it.qty & " wurde dem Auftrag mit Menge 0 hinzugefügt, Charge fehlt oder Chargenmenge nicht ausreichend", "", frmLog.LogIcons.Error)
                            it.description &= vbNewLine & "Charge: " & it.charge & ", Lager: " & it.Lagerort & ", Menge:" & it.qty
                            it.qty = 0

                            collectionaufladung.Add(it)
                        ElseIf selectedProfile.DatensammlerimportTyp = 3 Then 'Für Inventurimport
                            If lc.CheckExistance("SELECT * FROM FK_AuftragPos WHERE AuftragsNr = '" & SqlText(ordermain.AuftragsKey) & "' AND AuftragsKennung = 5 AND ArtikelNr = '" & SqlText(it.itemKey) & "'") Then
                                collectionaufladung.Add(it)
                            Else
                                AddLog("Artikel " & it.itemKey & ", Anzahl " & it.qty & " wurde dem Auftrag nicht hinzugefügt, Artikel im Auftrag nicht enthalten", "", frmLog.LogIcons.Error)
                            End If
                        ElseIf selectedProfile.Auftragstyp > 3 Then
                            collectionaufladung.Add(it)
                        Else
                            AddLog("Artikel " & it.itemKey & ", Anzahl " & it.qty & " wurde dem Auftrag nicht hinzugefügt, Charge fehlt oder Chargenmenge nicht ausreichend", "", frmLog.LogIcons.Error)
                        End If
                    Else
                        AddLog("Artikel " & it.itemKey & ", Anzahl " & it.qty & " wurde dem Auftrag nicht hinzugefügt, Auftrag wird verworfen", "", frmLog.LogIcons.Error)
                        stopimport = True
                    End If
                Else

                    If selectedProfile.AbbruchBeiFalschemArtikel Then
                        AddLog("Artikel " & it.itemKey & ", Anzahl " & it.qty & " wurde dem Auftrag nicht hinzugefügt, Auftrag wird verworfen", "", frmLog.LogIcons.Error)
                        stopimport = True
                    End If

                End If


            Else
                collectionnewords.Add(it)

                gefunden = False
            End If
        Next it


        ' From here on, ordermain.Items holds the matched items (and unmatched ones on repeat
        ' runs). The new items and list items are appended to it below.
        ordermain.Items = collectionnewords

        ' Aborted import: the grid is emptied completely and dgv.Tag is cleared, so the next run
        ' starts fresh. The collected new articles are discarded.
        If stopimport = True Then

            dgv.DataSource = Nothing
            dgv.Columns.Clear()
            dgv.Tag = Nothing
            Exit Sub
        End If


        If isCollo = False Then

            ' Second pass: each collected new article becomes a grid row, and the statuses of all
            ' rows of that article are set again.
            For Each it As IPluginLP.item In collectionaufladung
                If selectedProfile.mitCharge Then

                    ' Import type 3 with a storage text: the target comes from the article's rows,
                    ' the stock cap uses the storage id in Lagerort, and the new row gets no
                    ' storage id value.
                    If selectedProfile.DatensammlerimportTyp = 3 AndAlso Not String.IsNullOrEmpty(it.Lagerort) Then
                        Dim alleMengeVerladen As Double = 0
                        Dim abladenMenge As Double = 0

                        For i = 0 To dgv.Rows.Count - 1

                            ' Only the first row with a positive target counts, even when the
                            ' article has several.
                            If dgv.Rows(i).Cells("Artikel").Value = GetArtikelNr(it) And dgv.Rows(i).Cells("Menge soll").Value > 0 Then
                                'abzuladende
                                alleMengeVerladen = CDbl(dgv.Rows(i).Cells("Menge soll").Value)
                                Exit For 'eigentliche Menge zum abladen/verladen
                            End If

                        Next

                        If selectedProfile.Auftragstyp < 4 Then
                            Dim lagembest As Double
                            If String.IsNullOrEmpty(it.charge) Then
                                lagembest = CDbl(lc.GetValue("SELECT Bestand FROM FK_LagerBestand WHERE lLagerId = '" & SqlText(Split(it.Lagerort, "|")(0).Trim) & "' AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(GetArtikelNr(it)) & "')"))
                            Else
                                lagembest = CDbl(lc.GetValue("SELECT dftMengeFrei FROM FK_SerienNr WHERE lLagerId = '" & SqlText(Split(it.Lagerort, "|")(0).Trim) & "' AND szSerienNr = '" & SqlText(it.charge) & "' AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(GetArtikelNr(it)) & "')"))
                            End If


                            ' Stock below the item quantity caps the quantity, and negative stock
                            ' gives 0.
                            If lagembest < it.qty Then
                                it.qty = lagembest
                                If it.qty < 0 Then it.qty = 0
                                AddLog("Menge für Artikel " & GetArtikelNr(it) & " im Lager " & Split(it.Lagerort, "|")(0).Trim & " nicht ausreichend, verfügbare Menge " & it.qty & " wird verwendet", 2, frmLog.LogIcons.Info)
                            End If

                        End If

                        ' The new row repeats the article's target. The status loops below
                        ' therefore compare that single target with the sum of all actual
                        ' quantities of the article.
                        dgv.DataSource.Rows.Add(New Object() {it.itemKey, it.charge & " | " & it.Lagerort & " | " & it.Datum, lc.GetValue("FK_Artikel", querykey("#key1#", it.itemKey), "Bezeichnung"), lc.GetValue("FK_Artikel", querykey("#key1#", it.itemKey), "Einheit"), alleMengeVerladen, it.qty})

                        'Status der Positonen festlegen
                        For i = 0 To dgv.Rows.Count - 1
                            If dgv.Rows(i).Cells("Artikel").Value = GetArtikelNr(it) Then
                                ' Math.Round without digits rounds each running total to a whole
                                ' number, with halves going to the even value, so 2.5 becomes 2.
                                abladenMenge = Math.Round(abladenMenge + dgv.Rows(i).Cells("Menge ist").Value)
                            End If
                        Next

                        For i = 0 To dgv.Rows.Count - 1
                            If dgv.Rows(i).Cells("Artikel").Value = GetArtikelNr(it) Then
                                ' Specialcode 1025 reverses the meaning: a shortfall gets Tag 2,
                                ' an excess Tag 0 and an exact match Tag 2. Without it, shortfall
                                ' is Tag 1, excess Tag 2 and exact Tag 0. Example: target 10 with
                                ' actual 4 + 6 gives 10, so Tag 0 (Tag 2 with 1025).
                                If alleMengeVerladen > abladenMenge Then
                                    'Abladen

                                    If selectedProfile.Specialcode.Contains("1025") Then
                                        dgv.Rows(i).Cells("Status").Value = frmMain.imgIcons.Images(2)
                                        dgv.Rows(i).Cells("Status").Tag = 2
                                    Else
                                        dgv.Rows(i).Cells("Status").Value = frmMain.imgIcons.Images(1)
                                        dgv.Rows(i).Cells("Status").Tag = 1
                                    End If

                                ElseIf alleMengeVerladen < abladenMenge Then
                                    'zuviel
                                    If selectedProfile.Specialcode.Contains("1025") Then
                                        dgv.Rows(i).Cells("Status").Value = frmMain.imgIcons.Images(0)
                                        dgv.Rows(i).Cells("Status").Tag = 0
                                    Else
                                        dgv.Rows(i).Cells("Status").Value = frmMain.imgIcons.Images(2)
                                        dgv.Rows(i).Cells("Status").Tag = 2
                                    End If


                                Else
                                    If selectedProfile.Specialcode.Contains("1025") Then
                                        dgv.Rows(i).Cells("Status").Value = frmMain.imgIcons.Images(2)
                                        dgv.Rows(i).Cells("Status").Tag = 2
                                    Else
                                        dgv.Rows(i).Cells("Status").Value = frmMain.imgIcons.Images(0)
                                        dgv.Rows(i).Cells("Status").Tag = 0
                                    End If

                                End If
                            End If
                        Next


                    Else

                        ' Other batch imports: abzuladende ends as the target of the last row of
                        ' the article with a positive target, because this loop does not stop
                        ' early.
                        Dim abzuladende As Double = 0
                        Dim abladenMenge As Double = 0
                        For i = 0 To dgv.Rows.Count - 1

                            If dgv.Rows(i).Cells("Artikel").Value = GetArtikelNr(it) And dgv.Rows(i).Cells("Menge soll").Value > 0 Then
                                'abzuladende
                                abzuladende = CDbl(dgv.Rows(i).Cells("Menge soll").Value)
                            End If

                        Next


                        If selectedProfile.Auftragstyp < 4 Then
                            Dim lagembest As Double
                            If String.IsNullOrEmpty(it.charge) Then
                                lagembest = CDbl(lc.GetValue("SELECT Bestand FROM FK_LagerBestand WHERE lLagerId = '" & it.LagerID & "' AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(GetArtikelNr(it)) & "')"))
                            Else
                                lagembest = CDbl(lc.GetValue("SELECT dftMengeFrei FROM FK_SerienNr WHERE lLagerId = '" & it.LagerID & "' AND szSerienNr = '" & SqlText(it.ChargeneintragGet) & "' AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(GetArtikelNr(it)) & "')"))
                            End If

                            ' Capping here applies only to stock-managed articles, using the
                            ' item's storage id and ChargeneintragGet.
                            If lc.CheckExistance("SELECT * FROM FK_Artikel WHERE bStatus_lager = 1 AND ArtikelNr = '" & SqlText(GetArtikelNr(it)) & "'") AndAlso lagembest < it.qty Then
                                it.qty = lagembest
                                If it.qty < 0 Then it.qty = 0


                                AddLog("Menge für Artikel " & GetArtikelNr(it) & " im Lager " & it.Lagerort & " nicht ausreichend, verfügbare Menge " & it.qty & " wird verwendet", 2, frmLog.LogIcons.Info)
                            End If
                        End If

                        ' Unlike the type 3 branch, the new row carries the storage id, and the
                        ' item is put back into ordermain.Items.
                        dgv.DataSource.Rows.Add(New Object() {it.itemKey, CheckSondercode(it), lc.GetValue("FK_Artikel", querykey("#key1#", it.itemKey), "Bezeichnung"), lc.GetValue("FK_Artikel", querykey("#key1#", it.itemKey), "Einheit"), abzuladende, it.qty, it.LagerID})

                        ordermain.Items.Add(it)

                        'Status der Positonen festlegen
                        For i = 0 To dgv.Rows.Count - 1
                            If dgv.Rows(i).Cells("Artikel").Value = GetArtikelNr(it) Then
                                ' Totals are rounded to four decimals here, not to whole numbers.
                                abladenMenge = Math.Round(abladenMenge + dgv.Rows(i).Cells("Menge ist").Value, 4)
                            End If
                        Next
                        ' With Pos_nicht_zusammenfassen, the rows keep the statuses set during
                        ' matching, and the new row's Status Tag stays Nothing.
                        If selectedProfile.Pos_nicht_zusammenfassen = False Then
                            For i = 0 To dgv.Rows.Count - 1
                                If dgv.Rows(i).Cells("Artikel").Value = GetArtikelNr(it) Then
                                    If abzuladende > abladenMenge Then
                                        'Abladen
                                        If selectedProfile.Specialcode.Contains("1025") Then
                                            dgv.Rows(i).Cells("Status").Value = frmMain.imgIcons.Images(2)
                                            dgv.Rows(i).Cells("Status").Tag = 2
                                        Else
                                            dgv.Rows(i).Cells("Status").Value = frmMain.imgIcons.Images(1)
                                            dgv.Rows(i).Cells("Status").Tag = 1
                                        End If
                                    ElseIf abzuladende < abladenMenge Then
                                        'zuviel
                                        If selectedProfile.Specialcode.Contains("1025") Then
                                            dgv.Rows(i).Cells("Status").Value = frmMain.imgIcons.Images(0)
                                            dgv.Rows(i).Cells("Status").Tag = 0
                                        Else
                                            dgv.Rows(i).Cells("Status").Value = frmMain.imgIcons.Images(2)
                                            dgv.Rows(i).Cells("Status").Tag = 2
                                        End If
                                    Else
                                        If selectedProfile.Specialcode.Contains("1025") Then
                                            dgv.Rows(i).Cells("Status").Value = frmMain.imgIcons.Images(2)
                                            dgv.Rows(i).Cells("Status").Tag = 2
                                        Else
                                            dgv.Rows(i).Cells("Status").Value = frmMain.imgIcons.Images(0)
                                            dgv.Rows(i).Cells("Status").Tag = 0
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                Else
                    ' Without batch handling, the new row holds target 0 and the item quantity.
                    ' Specialcode 1000, read from rw or from the profile, adds the main barcode as
                    ' the second value and shows icon 2 instead of 3; the Tag is 3 in both cases.
                    If rw.Read("Specialcode", "", "").Contains("1000") Or selectedProfile.Specialcode.Contains("1000") Then
                        dgv.DataSource.Rows.Add(New Object() {it.itemKey,
                                                              lc.GetValue("FK_Artikel", querykey("#key1#", it.itemKey), "szHauptbarcode"),
                                                              lc.GetValue("FK_Artikel", querykey("#key1#", it.itemKey), "Bezeichnung"),
                                                              lc.GetValue("FK_Artikel", querykey("#key1#", it.itemKey), "Einheit"),
                                                              0,
                                                              it.qty,
                                                              it.LagerID})
                    Else
                        dgv.DataSource.Rows.Add(New Object() {it.itemKey, lc.GetValue("FK_Artikel", querykey("#key1#", it.itemKey), "Bezeichnung"), lc.GetValue("FK_Artikel", querykey("#key1#", it.itemKey), "Einheit"), 0, it.qty, it.LagerID})

                    End If
                    If rw.Read("Specialcode", "", "").Contains("1000") Or selectedProfile.Specialcode.Contains("1000") Then
                        dgv.Rows(dgv.Rows.Count - 1).Cells("Status").Value = frmMain.imgIcons.Images(2)
                    Else
                        dgv.Rows(dgv.Rows.Count - 1).Cells("Status").Value = frmMain.imgIcons.Images(3)
                    End If
                    dgv.Rows(dgv.Rows.Count - 1).Cells("Status").Tag = 3
                End If
            Next

            'Hier wird gecheckt, ob eine 
            For Each drs As DataGridViewRow In dgv.Rows
                ' Articles whose product group is in WarenGrpListe, or whose number is in the
                ' comma-separated Artikelliste, count as fully delivered: actual is set to target.
                ' Spaces are removed and commas are put around both sides, so only whole entries
                ' match; 'A1, B2' becomes ',A1,B2,', which contains ',B2,' but not ',B,'.
                If selectedProfile.WarenGrpListe.Contains(lc.GetValue(CStr("SELECT WarengrpNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(drs.Cells("Artikel").Value) & "'"))) Or ("," & CStr(selectedProfile.Artikelliste.Replace(" ", "")) & ",").Contains("," & drs.Cells("Artikel").Value & ",") Then
                    drs.Cells("Status").Value = frmMain.imgIcons.Images(0)
                    drs.Cells("Status").Tag = 0
                    drs.Cells("Menge ist").Value = drs.Cells(Sollspalte).Value
                    ' Rows with a target of 0 are marked but add no item. Other rows append an
                    ' item with the target quantity to ordermain.Items.
                    If drs.Cells(Sollspalte).Value > 0 Then
                        Dim ix2 As New IPluginLP.item
                        ix2.itemKey = drs.Cells("Artikel").Value
                        ix2.qty = drs.Cells(Sollspalte).Value
                        ordermain.Items.Add(ix2)
                    End If
                End If
            Next

            ' Marks the run as complete. On the next call, unmatched items are kept as they are
            ' instead of being collected as new articles.
            dgv.Tag = collectionaufladung


            dgv.ClearSelection()
        End If

    End Sub

    ''' <summary>
    ''' Prepares a value for a single-quoted SQL literal by doubling each quote, so a'b becomes
    ''' a''b. Nothing and DBNull give an empty string, and other values are converted with CStr.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return CStr(value).Replace("'", "''")
    End Function

End Class
