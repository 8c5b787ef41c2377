' Adds one article line to an order in the Lexware database and then books the outgoing stock for
' it. AddItem takes article data from the source DataRow and the counted quantity, storage id and
' batch text from the grid row. It derives the posting account from the order's 13b flag and the
' goods group, takes the tax rate valid now for that account, and turns the price-matrix value
' into net and gross amounts before inserting into FK_AuftragPos. For a non-zero quantity it then
' lowers stock, writes FK_Lagerjournal, corrects batch quantities, performs the batch,
' storage-location and eBay withdrawals, and updates any matching reservation. Problems are
' reported through the Message event, and SqlText quotes every text value concatenated into SQL.
Imports LexCom
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Linq
Imports s2industries.ZUGFeRD
Imports RestSharp
Imports PdfSharp
Imports PdfSharp.Pdf
Imports RestSharp.Authenticators
Imports Sap.Data.SQLAnywhere

Partial Public Class Lexware


    ''' <summary>
    ''' Funktion fügt dem Auftrag eine Artikelposition hinzu und verbucht den Lagerbestand
    ''' </summary>
    Private Function AddItem(row As DataRow, dgvr As DataGridViewRow, AuftragsNr As String, Kennung As Type) As Boolean

            ' Order types that are not IA and come after RG in Type are rejected with an error
            ' message before anything is written.
            If Kennung <> Type.IA And Kennung > Type.RG Then
                RaiseEvent Message("Artikel " & row("ArtikelNr") & " ist im Quellauftrag nicht vorhanden und kann nicht mit weitergeführt werden", "", frmMain.LogIcons.Error)
                Return False
            End If

            ' For a batch-tracked article, ChargenmengeKorrektur runs once for every storage id in
            ' FK_Lager before the line is added, and the article SheetNr lookup is repeated each
            ' time.
            Dim oldItems = main.lc.GetTable("SELECT lId FROM FK_Lager")
            For Each item As DataRow In oldItems.Rows
                If row("fSerienChargenNr") = 1 Then
                    ChargenmengeKorrektur(main.lc.GetValue("SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(row("ArtikelNr")) & "'"), item("lId"))
                End If
            Next

            ' This storage id is used for the position insert and may be replaced further down
            ' from the Charge cell when the import type is 3.
            Dim lager = CInt(dgvr.Cells("lLagerId").Value)
            ' The 13b flag chooses the goods-group account column below: 0 uses the domestic
            ' columns, 1 lKontierung_Bau and 2 lKontierung_EG13b. Any other value leaves
            ' Kontierungsart at 0.
            Dim bKontierungUmkehr_13b As Integer = main.lc.GetValue("SELECT bKontierungUmkehr_13b FROM FK_Auftrag WHERE AuftragsNr = '" & SqlText(AuftragsNr) & "' AND AuftragsKennung = '" & Kennung & "'")

            Dim EK_preis_eur As Double
            ' The customer's SheetNr is needed later for the price-matrix lookup.
            Dim KundeSheetNr As Integer = main.lc.GetValue("SELECT SheetNr FROM FK_Kunde WHERE KundenNr = (SELECT KundenNr FROM FK_Auftrag WHERE AuftragsNr = '" & SqlText(AuftragsNr) & "' AND AuftragsKennung = '" & Kennung & "')")
            ' ReadConfig runs here, before ConfigUseNetto, ConfigStockItemOnBill and
            ' ConfigItemReservation are read further down.
            ReadConfig()

            If main.lc.CheckExistance("SELECT Ek_preis_eur FROM FK_ArtikelBezugsQ WHERE ArtikelNr = '" & SqlText(row("ArtikelNr")) & "'") Then
                EK_preis_eur = Val(main.lc.GetValue("SELECT Ek_preis_eur FROM FK_ArtikelBezugsQ WHERE ArtikelNr = '" & SqlText(row("ArtikelNr")) & "'"))
            End If

            Dim Kontierungsart As Integer
            Select Case bKontierungUmkehr_13b
            Case 0
                'Prüfung Inland/Ausland
                If Kennung = Type.B Or Kennung = Type.BA Or Kennung = Type.ER Or Kennung = Type.WE Or Kennung = Type.LG Or Kennung = Type.GT Then 'Einkaufsbuch
                    Kontierungsart = CInt(main.lc.GetValue("SELECT lKontierungWE_inland FROM FK_Warengruppe WHERE WarengrpNr=" & row("WarengrpNr")))
                Else
                    Kontierungsart = CInt(main.lc.GetValue("SELECT Kontierung_inland FROM FK_Warengruppe WHERE WarengrpNr=" & row("WarengrpNr")))
                End If
            Case 1
                Kontierungsart = CInt(main.lc.GetValue("SELECT lKontierung_Bau FROM FK_Warengruppe WHERE WarengrpNr=" & row("WarengrpNr")))
            Case 2
                Kontierungsart = CInt(main.lc.GetValue("SELECT lKontierung_EG13b FROM FK_Warengruppe WHERE WarengrpNr=" & row("WarengrpNr")))
            End Select

            ' The tax key comes from the newest BH_STEUERAUTOMATIK row for this account whose
            ' datGueltigAb is not later than now. Its dftProzent is the rate.
            Dim USt As Double = main.lc.GetValue("SELECT dftProzent FROM BH_STEUERSCHLUESSEL WHERE lNr = (SELECT FIRST lSteuer FROM BH_STEUERAUTOMATIK WHERE lKonto = '" & Kontierungsart & "' AND datGueltigAb <= '" & Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & "' ORDER BY datGueltigAb DESC)")
            ' A rate stored as a fraction becomes a percentage, so 0.19 turns into 19. Rates of 1
            ' or more are kept as they are.
            If USt < 1 Then
                USt = Math.Round(USt * 100, 4)
            End If

            If main.lc.GetValue("SELECT bKonditionen_keine_ust FROM FK_Auftrag WHERE AuftragsNr = '" & SqlText(AuftragsNr) & "' AND AuftragsKennung = '" & Kennung & "'") = 1 Then
                USt = 0
            End If

            ' Any reverse-charge mode (flag 1 or 2) sets the tax to 0, whatever rate was found.
            If bKontierungUmkehr_13b > 0 Then
                USt = 0
            End If

        ' The matrix value is treated as the gross unit price when ConfigUseNetto is False and as
        ' the net unit price otherwise.
        Dim nettoPreis As Double = GetFK_PreisMatrix(row("ArtikelNr"), 1, KundeSheetNr, 0)

        Dim result_nettopreis As Double
        Dim result_bruttopreis As Double
        Dim result_nettopreisgesamt As Double
        Dim result_bruttopreisgesamt As Double
        Dim result_ust As Double

        ' Gross mode example: price 119, USt 19 and quantity 2 give a net unit price of 119 / 1.19
        ' = 100.0000, a net total of 200.00 and a gross total of 238. Net mode with price 100
        ' gives a gross unit price of 119.0000, a net total of 200.00 and a gross total of 238.00.
        If ConfigUseNetto = False Then
            result_nettopreis = Math.Round(nettoPreis / (1 + (USt / 100)), 4)
            result_bruttopreis = nettoPreis
            result_nettopreisgesamt = Math.Round(result_nettopreis * dgvr.Cells("Menge ist").Value, 2)
            ' The gross total is left unrounded here and is rounded to two places when it is
            ' inserted.
            result_bruttopreisgesamt = nettoPreis * dgvr.Cells("Menge ist").Value
        Else
            result_nettopreis = nettoPreis
            result_bruttopreis = Math.Round(nettoPreis * (1 + (USt / 100)), 4)
            result_nettopreisgesamt = Math.Round(result_nettopreis * dgvr.Cells("Menge ist").Value, 2)
            result_bruttopreisgesamt = Math.Round(result_nettopreisgesamt * (1 + (USt / 100)), 2)

        End If

        ' result_ust has not been assigned at this point, so the tax is the gross total minus the
        ' net total, for example 238 - 200 = 38.
        If result_ust = 0 Then
            result_ust = Math.Round(result_bruttopreisgesamt - result_nettopreisgesamt, 4)
        End If

        ' LNr is the table-wide maximum plus one, read before the insert. It is also passed to
        ' Chargenabbuchung so the batch withdrawal refers to this line.
        Dim lNr As Integer = main.lc.GetMax("FK_AuftragPos", "LNr") + 1

        Dim lcb As New LexCommandBuilder

        lcb.AddParameter("AuftragsNr", AuftragsNr, SADbType.VarChar)
        lcb.AddParameter("AuftragsKennung", Kennung, SADbType.[Integer])
        lcb.AddParameter("PosTyp", 0, SADbType.[Integer])
        ' LfdNr and PosNr each count on from the highest value within the same order number and
        ' order type.
        lcb.AddParameter("LfdNr", main.lc.GetMax("FK_AuftragPos", "LfdNr", "AuftragsNr = '" & SqlText(AuftragsNr) & "' AND AuftragsKennung = '" & Kennung & "'") + 1, SADbType.[Integer])
        lcb.AddParameter("PosNr", main.lc.GetMax("FK_AuftragPos", "PosNr", "AuftragsNr = '" & SqlText(AuftragsNr) & "' AND AuftragsKennung = '" & Kennung & "'") + 1, SADbType.[Integer])
        lcb.AddParameter("Artikel_Bezeichnung", row("Bezeichnung"), SADbType.VarChar)
        ' A zero quantity uses the profile's configured line text in place of the article
        ' description, but only when that text is set.
        If dgvr.Cells("Menge ist").Value = 0 AndAlso Not String.IsNullOrEmpty(main.selectedProfile.Positionstext_bei_Nullmenge) Then
            lcb.AddParameter("PosText", main.selectedProfile.Positionstext_bei_Nullmenge, SADbType.VarChar)
        Else
            lcb.AddParameter("PosText", row("Beschreibung"), SADbType.VarChar)
        End If
        lcb.AddParameter("ArtikelNr", row("ArtikelNr"), SADbType.VarChar)
        lcb.AddParameter("WarengrpNr", row("WarengrpNr"), SADbType.VarChar)
        lcb.AddParameter("Artikel_Matchcode", row("Matchcode"), SADbType.VarChar)
        lcb.AddParameter("Artikel_Einheit", row("Einheit"), SADbType.VarChar)
        lcb.AddParameter("Artikel_kg_Einheit", row("Gewicht"), SADbType.[Double])
        lcb.AddParameter("Artikel_Menge", dgvr.Cells("Menge ist").Value, SADbType.[Double])
        lcb.AddParameter("Artikel_Preisfaktor", dgvr.Cells("Menge ist").Value, SADbType.[Double])
        lcb.AddParameter("Version", "83886098", SADbType.[Integer])
        lcb.AddParameter("fSerienChargenNr", row("fSerienChargenNr"), SADbType.VarChar)
        lcb.AddParameter("System_created", Now.ToString("yyyy-MM-dd HH:mm:ss.fff"), SADbType.DateTime)
        lcb.AddParameter("System_created_user", main.selectedProfile.user, SADbType.VarChar)
        lcb.AddParameter("System_updated", Now.ToString("yyyy-MM-dd HH:mm:ss.fff"), SADbType.DateTime)
        lcb.AddParameter("System_updated_user", main.selectedProfile.user, SADbType.VarChar)
        lcb.AddParameter("lArtikelID", row("SheetNr"), SADbType.[Integer])
        ' The unit price stored is the one that matches how the matrix price was read: net in net
        ' mode and gross otherwise, rounded to two places.
        If ConfigUseNetto Then
            lcb.AddParameter("Summen_preis", Math.Round(result_nettopreis, 2), SADbType.[Double])
        Else
            lcb.AddParameter("Summen_preis", Math.Round(result_bruttopreis, 2), SADbType.[Double])
        End If
        lcb.AddParameter("Summen_netto", Math.Round(result_nettopreisgesamt, 2), SADbType.[Double])
        lcb.AddParameter("Summen_brutto", Math.Round(result_bruttopreisgesamt, 2), SADbType.[Double])
        lcb.AddParameter("Summen_ust_proz", USt, SADbType.[Double])
        lcb.AddParameter("Summen_ust_gesamt", Math.Round(result_ust, 2), SADbType.[Double])
        ' The discount is 0, so the after-discount amounts repeat the plain totals.
        lcb.AddParameter("Summen_ust_nach_Aufrab", Math.Round(result_ust, 2), SADbType.[Double])
        lcb.AddParameter("Summen_netto_nach_Aufrab", Math.Round(result_nettopreisgesamt, 2), SADbType.[Double])
        lcb.AddParameter("Summen_brutto_nach_Aufrab", Math.Round(result_bruttopreisgesamt, 2), SADbType.[Double])
        lcb.AddParameter("Summen_rabatt", 0, SADbType.[Double])
        lcb.AddParameter("Summen_rabatt_proz", 0, SADbType.[Double])
        lcb.AddParameter("bMitAuftragsrabatt", 1, SADbType.[Double]) '(HACK! Durch verhindern der Vernichtung von relevanten Bahnhof-Artikel)

        ' szPosNr is ordered numerically through szPosNr * 1, and the highest value plus one
        ' becomes the new number. The query runs once for the numeric check and once more for the
        ' value, and when the check fails the line gets 1.
        If IsNumeric(main.lc.GetValue("SELECT FIRST(szPosNr) FROM FK_AuftragPos WHERE AuftragsNr = '" & SqlText(AuftragsNr) & "' AND AuftragsKennung = '" & Kennung & "' Order BY szPosNr * 1 DESC") + 1) Then
            lcb.AddParameter("szPosNr", main.lc.GetValue("SELECT FIRST(szPosNr) FROM FK_AuftragPos WHERE AuftragsNr = '" & SqlText(AuftragsNr) & "' AND AuftragsKennung = '" & Kennung & "' Order BY szPosNr * 1 DESC") + 1, SADbType.[Integer])
        Else
            lcb.AddParameter("szPosNr", 1, SADbType.[Integer])
        End If

        lcb.AddParameter("ErloesKonto", CInt(Kontierungsart), SADbType.[Integer])
        lcb.AddParameter("fRabattWarnung", 1, SADbType.[Integer])
        lcb.AddParameter("szArtikel_Kurzbezeichnung", row("Bezeichnung"), SADbType.VarChar)
        lcb.AddParameter("szArtikel_Barcode", row("szHauptbarcode"), SADbType.VarChar)
        ' tsLieferRueckstand is only written when lexV is above 2011, and it is set to today at
        ' midnight.
        If main.lexV > 2011 Then
            lcb.AddParameter("tsLieferRueckstand", Now.ToString("yyyy-MM-dd 00:00:00.000"), SADbType.Time)
        End If

        lcb.AddParameter("lLagerId", lager, SADbType.VarChar)
        lcb.AddParameter("LNr", lNr, SADbType.[Integer])
        ' If the insert fails, the method returns False before any stock is touched.
        Dim oRow = lcb.InsertCommand("FK_AuftragPos")
        Try
            main.lc.ExecuteNonQuery(oRow)
        Catch ex As Exception
            RaiseEvent Message("Artikel " & row("ArtikelNr") & " konnte dem Auftrag " & AuftragsNr & " nicht hinzugefügt werden", "", frmMain.LogIcons.Error)
            Return False
        End Try

        ' A zero quantity ends after the line insert, so no stock, journal, batch or reservation
        ' booking happens.
        If dgvr.Cells("Menge ist").Value = 0 Then
            Return True
        End If

            ' For import type 3 the Charge cell can carry the storage id in its second
            ' bar-separated segment. For example, "A17 | 4 | 10" books against storage 4.
            If main.selectedProfile.DatensammlerimportTyp = 3 Then
                If dgvr.Cells("Charge").Value.ToString.Contains("|") Then
                    lager = Split(dgvr.Cells("Charge").Value, "|")(1).Trim
                End If
            End If

            'im Lagerbestand verbuchen
            If Not ConfigStockItemOnBill AndAlso main.lc.GetValue("SELECT bStatus_lager FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(row("ArtikelNr")) & "'") = 1 Then
                ' The journal number is the table maximum plus one. Chargenabbuchung also receives
                ' it, which links the batch withdrawal to this journal entry.
                Dim lNr_intern As Integer = main.lc.GetMax("FK_Lagerjournal", "lNr") + 1

                ' Stock is lowered before the journal row is built, so the dftBestand written
                ' below already shows the reduced stock.
                DecreaseLagerbestand(row("ArtikelNr"), dgvr.Cells("Menge ist").Value, "ArtikelNr", lager)
                lcb = New LexCommandBuilder
                lcb.AddParameter("lNr", lNr_intern, SADbType.[Integer])
                ' The quantity is negated so the journal records an outflow.
                lcb.AddParameter("dftMenge", -dgvr.Cells("Menge ist").Value, SADbType.[Double])
                lcb.AddParameter("fSerienChargenNr", row("fSerienChargenNr"), SADbType.VarChar)
                lcb.AddParameter("lAuftragsKennung", Kennung, SADbType.[Integer])
                lcb.AddParameter("szArtikelNr", row("ArtikelNr"), SADbType.VarChar)
                lcb.AddParameter("szAuftragNr", AuftragsNr, SADbType.VarChar)
                lcb.AddParameter("szBeschreibung", "Abgang", SADbType.VarChar)
                lcb.AddParameter("szUser", main.selectedProfile.user, SADbType.VarChar)
                lcb.AddParameter("tsAktion", Now(), SADbType.TimeStamp)
                lcb.AddParameter("dftBestand", GetLagerbestand(row("ArtikelNr"), "ArtikelNr", lager), SADbType.[Double])
                lcb.AddParameter("dftBestellt", GetBestellbestand(row("ArtikelNr"), "ArtikelNr"), SADbType.[Double])
                lcb.AddParameter("lType", 1, SADbType.VarChar)
                lcb.AddParameter("lPos", 0, SADbType.VarChar)
                ' The journal's lLagerId column is only filled from lexV 2018 on.
                If main.lexV >= 2018 Then
                    lcb.AddParameter("lLagerId", lager, SADbType.VarChar)
                End If
                ' If the journal insert fails, the method returns False, but the order line and
                ' the stock decrease are already written.
                oRow = lcb.InsertCommand("FK_Lagerjournal")
                Try
                    main.lc.ExecuteNonQuery(oRow)
                    RaiseEvent Message("Lagerbuchung für Artikelnummer " & row("ArtikelNr") & " durchgeführt ", "", frmMain.LogIcons.Success)
                Catch ex As Exception
                    RaiseEvent Message("Lagerbuchung Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                    Return False
                End Try

                ' The batch flag is read again from FK_Artikel. The correction then runs for the
                ' storage that was just booked.
                Dim SerialNr As Integer = main.lc.GetValue("SELECT fSerienChargenNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(row("ArtikelNr")) & "'")
                If SerialNr = 1 Then
                    ChargenmengeKorrektur(main.lc.GetValue("SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(row("ArtikelNr")) & "'"), lager)
                End If

                If main.selectedProfile.DatensammlerimportTyp = 3 Then ' Prüfen ob eine Chargen-Abbuchung ansteht
                    ' - wenn Chargen im Lagerort geführt werden, und 
                    ' - wenn Chargen im eBay Feld hinterlegt sind

                    ' 1. Charge entnehmen
                    Dim Charge = dgvr.Cells("Charge").Value
                    ' DimensionsWerte stays empty when the Charge cell has no bar, which sends the
                    ' eBay calls below down their no-dimension path.
                    Dim DimensionsWerte = ""

                    ' With "A17 | 4 | 10 | 20" the charge becomes "A17" and DimensionsWerte
                    ' becomes "4 | 10 | 20", because the split limited to two parts keeps the rest
                    ' together.
                    If main.selectedProfile.DatensammlerimportTyp = 3 AndAlso Not String.IsNullOrEmpty(Charge) AndAlso Charge.Contains("|") Then
                        Charge = Split(dgvr.Cells("Charge").Value, "|")(0).Trim
                        DimensionsWerte = Split(dgvr.Cells("Charge").Value, "|", 2)(1).Trim

                    End If

                    If SerialNr = 1 Then
                        If Not String.IsNullOrEmpty(Charge) Then
                            RaiseEvent Message("Buchung Charge '" & Charge & "' für Artikelnummer '" & row("ArtikelNr") & "' wird durchgeführt...", "", frmMain.LogIcons.Info)
                            ' The batch withdrawal receives the order line's LNr and the journal's
                            ' lNr_intern, which ties it to both records written above.
                            Chargenabbuchung(row("SheetNr"), Charge, dgvr.Cells("Menge ist").Value, lNr, AuftragsNr, Kennung, lNr_intern, lager)

                            ' The storage-location withdrawal only runs when both profile flags
                            ' are set.
                            If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_Lagerort Then
                                Lagerortabbuchung(row("ArtikelNr"), row("lArtikelID"), Charge, dgvr.Cells("Menge ist").Value, 1)
                            End If

                            If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_eBay Then
                                If main.selectedProfile.DatensammlerimportTyp = 3 Then
                                    If Not String.IsNullOrEmpty(Charge) AndAlso DimensionsWerte.Contains("|") Then
                                        ' From "4 | 10 | 20" the eBay booking gets "4", "10" and
                                        ' "20". When there are only two segments, the third
                                        ' argument is an empty string.
                                        eBayLagerortabbuchung(row("ArtikelNr"), row("SheetNr"), Charge, dgvr.Cells("Menge ist").Value, Split(DimensionsWerte, "|")(0).Trim, Split(DimensionsWerte, "|")(1).Trim, If(Split(DimensionsWerte, "|").Length > 2, Split(DimensionsWerte, "|")(2).Trim, ""))
                                    Else
                                        eBayLagerortabbuchung(row("ArtikelNr"), row("SheetNr"), Charge, dgvr.Cells("Menge ist").Value, 1, "", "")
                                    End If
                                Else
                                    RaiseEvent Message("Buchungen im eBay Feld sind für diesen Datensammlertyp nicht implementiert", "", frmMain.LogIcons.Error)
                                End If
                            End If

                        Else
                            ' A batch-tracked article with no charge text only logs this message,
                            ' and the method still goes on and returns True.
                            RaiseEvent Message("Buchung Charge '" & Charge & "' für Artikelnummer '" & row("ArtikelNr") & "' kann nicht durchgeführt werden", "", frmMain.LogIcons.Error)
                        End If
                    Else
                        ' Lagerortbuchung  wenn nur eBay Feld existiert
                        If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_Lagerort Then
                            ' Charge here is the first segment when the cell contained a bar, and
                            ' the raw cell value otherwise.
                            Lagerortabbuchung(row("ArtikelNr"), row("lArtikelID"), Charge, dgvr.Cells("Menge ist").Value, 1)
                        End If
                        If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_eBay Then
                            If main.selectedProfile.DatensammlerimportTyp = 3 Then
                                If DimensionsWerte.Contains("|") Then
                                    ' Articles that are not batch-tracked are booked in the eBay
                                    ' field with an empty charge.
                                    eBayLagerortabbuchung(row("ArtikelNr"), row("SheetNr"), "", dgvr.Cells("Menge ist").Value, Split(DimensionsWerte, "|")(0).Trim, Split(DimensionsWerte, "|")(1).Trim, If(Split(DimensionsWerte, "|").Length > 2, Split(DimensionsWerte, "|")(2).Trim, ""))
                                Else
                                    eBayLagerortabbuchung(row("ArtikelNr"), row("SheetNr"), "", dgvr.Cells("Menge ist").Value, 1, "", "")
                                End If
                            Else
                                RaiseEvent Message("Buchungen im eBay Feld sind für diesen Datensammlertyp nicht implementiert", "", frmMain.LogIcons.Error)
                            End If
                        End If
                    End If
                Else
                    ' For other import types the Charge cell is used unsplit, and the withdrawal
                    ' only runs for batch-tracked articles that have charge text.
                    Try
                    ' An error in this batch withdrawal is logged and the method returns False.
                    If Not String.IsNullOrEmpty(dgvr.Cells("Charge").Value) AndAlso SerialNr = 1 Then
                        Chargenabbuchung(main.lc.GetValue("SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(row("ArtikelNr")) & "'"), dgvr.Cells("Charge").Value, dgvr.Cells("Menge ist").Value, lNr, AuftragsNr, Kennung, lNr_intern, lager)
                    End If
                Catch ex As Exception
                    RaiseEvent Message("Chargenbuchung Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                    Return False
                End Try
                End If

            End If

            ' The reservation is found by the text 'Auftrag < AB number >', built from the source
            ' row's AuftragsNr, not from the AuftragsNr parameter. Any error in this block is
            ' ignored.
            If ConfigItemReservation = True Then
                Try
                    Dim row_res = main.lc.GetRow("SELECT * FROM FK_Artikelreservierung WHERE lArtikelID = '" & SqlText(row("lArtikelID")) & "' AND szVorgang = 'Auftrag < AB " & SqlText(row("AuftragsNr")) & " >'")
                    If row_res IsNot Nothing Then
                        ' If this delivery covers the remaining reserved quantity, the reservation is closed
                        ' with delivered set to reserved. Otherwise the quantity is added to what
                        ' has been delivered so far.
                        If row_res("dftResMenge") - row_res("dftGeliefertMenge") <= dgvr.Cells("Menge ist").Value Then
                            main.lc.ExecuteNonQuery("UPDATE FK_Artikelreservierung SET fAbgeschlossen = 1, dftGeliefertMenge = dftResMenge WHERE lArtikelID = '" & SqlText(row("lArtikelID")) & "' AND szVorgang = 'Auftrag < AB " & SqlText(row("AuftragsNr")) & " >'", True)
                        Else
                            ' The quantity is written with a dot as the decimal separator, so 1,5
                            ' is sent as 1.5.
                            main.lc.ExecuteNonQuery("UPDATE FK_Artikelreservierung Set dftGeliefertMenge = dftGeliefertMenge + '" & dgvr.Cells("Menge ist").Value.ToString.Replace(",", ".") & "' WHERE lArtikelID = '" & SqlText(row("lArtikelID")) & "' AND szVorgang = 'Auftrag < AB " & SqlText(row("AuftragsNr")) & " >'", True)
                        End If
                    End If
                Catch ex As Exception

                End Try
            End If

            ' True is returned even when the reservation update failed or a batch booking was only
            ' logged as impossible.
            Return True


    End Function

    ''' <summary>
    ''' Single quotes are doubled so a value can sit inside an SQL string literal. Nothing and
    ''' DBNull become an empty string through Convert.ToString.
    ''' </summary>
    Private Shared Function SqlText(value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function
End Class
