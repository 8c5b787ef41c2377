' Adds one article line to an existing order in the accounting database and, for some order types,
' books the matching stock movement. The article is resolved by number, matchcode or EAN. The
' method then works out the revenue account, the tax rate, the unit price, and net and gross
' totals in that order, because each step uses the result of the one before. The position is
' inserted into FK_AuftragPos, and the insert is retried on failure. Stock and batch entries for
' AB, LS, RG, WE and ER orders are written afterwards and refer to the new position's LNr. Shared
' state comes from main (database access, selected profile, program version, the error flag
' main.er), the Config* flags, and the Message event that reports each outcome.
Imports System.Net.Http
Imports LexCom.Base
Imports RestSharp
Imports ZalleNor.ZugferdHelper
Imports Newtonsoft.Json
Imports System.Linq
Imports Renci.SshNet
Imports LexCom
Imports s2industries.ZUGFeRD
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports Sap.Data.SQLAnywhere

Partial Public Class Lexware
    ''' <summary>
    ''' Returns 1 whenever it runs to the end; insert and stock-booking failures are reported
    ''' through the Message event and main.er, not through the return value. Rabatt is subtracted
    ''' from 1 before it scales the "_nach_Aufrab" totals, so with the default of 1 those columns
    ''' are written as 0; with Rabatt 0.9 and a net total of 100 the net-after value is 10.
    ''' </summary>
    Public Function AddOrderItem(appNo As String, billingAddress As IPlugin.Address, orderItem As IPlugin.Item, serialNo As Integer, appType As Type, clientID As String, Optional Rabatt As Double = 1) As Integer
        Dim cb As LexCommandBuilder
        Dim insertCommand As SACommand
        Dim itemRow As DataRow
        Dim posLNr As Integer
        Dim erloesKonto As Integer
        Dim preisBrutto, preisNetto, summeBrutto, summeNetto, selbstkosten As Double
        Dim kundeSheetNr As Integer
        ' Counts failed insert attempts in the loop further down; after 1000 failures the loop
        ' gives up.
        Dim retryCount = 0
        ' Read from the order header: 0 chooses the account by geo zone, while 1 and 2 choose the
        ' two special account columns further down. Any value above 0 also forces the tax rate to
        ' 0, and other values leave erloesKonto at 0.
        Dim umkehr13b = CInt(main.lc.GetValue("SELECT bKontierungUmkehr_13b FROM FK_Auftrag WHERE AuftragsNr = '" & SqlText(appNo) & "' AND AuftragsKennung = '" & appType & "'"))

        ' Runs before any Config* flag is read in this method.
        ReadConfig()

        ' A missing warehouse (0) falls back to warehouse 1, and this value is written into the
        ' position and the stock journal.
        If orderItem.LagerID = 0 Then
            orderItem.LagerID = 1
        End If

        ' The matchcode lookup runs first, so the EAN lookup below only applies when the matchcode
        ' gave no article number.
        If String.IsNullOrEmpty(orderItem.ItemNo) And Not String.IsNullOrEmpty(orderItem.Matchcode) Then
            orderItem.ItemNo = CStr(main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE Matchcode='" & SqlText(orderItem.Matchcode) & "'"))
        End If

        If String.IsNullOrEmpty(orderItem.ItemNo) And Not String.IsNullOrEmpty(orderItem.EAN) Then
            orderItem.ItemNo = CStr(main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE szHauptbarcode='" & SqlText(orderItem.EAN) & "'"))
        End If

        itemRow = main.lc.GetRow("SELECT * FROM FK_Artikel WHERE ArtikelNr='" & SqlText(orderItem.ItemNo) & "'")

        ' Because And binds tighter than Or, this reads: the profile unit is "*", or it equals the
        ' article's non-empty unit. In that case both quantities are divided by 1000, so an
        ' incoming 2500 becomes 2.5.
        If itemRow("Einheit") IsNot Nothing AndAlso (main.selectedProfile.Einheitumrechnung = "*" Or main.selectedProfile.Einheitumrechnung = itemRow("Einheit") And Not String.IsNullOrEmpty(main.selectedProfile.Einheitumrechnung) And Not String.IsNullOrEmpty(CStr(itemRow("Einheit")))) Then
            orderItem.OrderQuantity = orderItem.OrderQuantity / 1000
            orderItem.OrderQuantityGift = orderItem.OrderQuantityGift / 1000
        End If

        ' The purchase price from the supplier table becomes the position's cost value; without a
        ' supplier row the cost is 0.
        If main.lc.CheckExistance("SELECT Ek_preis_eur FROM FK_ArtikelBezugsQ WHERE ArtikelNr = '" & SqlText(orderItem.ItemNo) & "'") Then
            selbstkosten = Val(main.lc.GetValue("SELECT Ek_preis_eur FROM FK_ArtikelBezugsQ WHERE ArtikelNr = '" & SqlText(orderItem.ItemNo) & "'"))
        Else
            selbstkosten = 0
        End If

        ' Picks the revenue or expense account from the article's goods group; the account then
        ' decides the tax rate below.
        Select Case umkehr13b
            Case 0
                ' Only these three geo zones assign an account; any other zone leaves erloesKonto
                ' at 0.
                Select Case billingAddress.Geozone
                    Case IPlugin.GeoZoneType.Inland
                        ' Purchase-side order types (B, BA, ER, WE, LG, GT) use the
                        ' lKontierungWE_* columns; every other type uses the Kontierung_* columns.
                        If appType = Type.B Or appType = Type.BA Or appType = Type.ER Or appType = Type.WE Or appType = Type.LG Or appType = Type.GT Then
                            erloesKonto = CInt(main.lc.GetValue("SELECT lKontierungWE_inland FROM FK_Warengruppe WHERE WarengrpNr=" & itemRow("WarengrpNr")))
                        Else
                            erloesKonto = CInt(main.lc.GetValue("SELECT Kontierung_inland FROM FK_Warengruppe WHERE WarengrpNr=" & itemRow("WarengrpNr")))
                        End If
                    Case IPlugin.GeoZoneType.Ausland
                        If appType = Type.B Or appType = Type.BA Or appType = Type.ER Or appType = Type.WE Or appType = Type.LG Or appType = Type.GT Then
                            erloesKonto = CInt(main.lc.GetValue("SELECT lKontierungWE_ausland FROM FK_Warengruppe WHERE WarengrpNr=" & itemRow("WarengrpNr")))
                        Else
                            erloesKonto = CInt(main.lc.GetValue("SELECT Kontierung_ausland FROM FK_Warengruppe WHERE WarengrpNr=" & itemRow("WarengrpNr")))
                        End If
                    Case IPlugin.GeoZoneType.AuslandEGsteuerfrei
                        If appType = Type.B Or appType = Type.BA Or appType = Type.ER Or appType = Type.WE Or appType = Type.LG Or appType = Type.GT Then
                            erloesKonto = CInt(main.lc.GetValue("SELECT lKontierungWE_EG_steuerfrei FROM FK_Warengruppe WHERE WarengrpNr=" & itemRow("WarengrpNr")))
                        Else
                            erloesKonto = CInt(main.lc.GetValue("SELECT Kontierung_EG_steuerfrei FROM FK_Warengruppe WHERE WarengrpNr=" & itemRow("WarengrpNr")))
                        End If
                End Select
            Case 1
                erloesKonto = CInt(main.lc.GetValue("SELECT lKontierung_Bau FROM FK_Warengruppe WHERE WarengrpNr=" & itemRow("WarengrpNr")))
            Case 2
                erloesKonto = CInt(main.lc.GetValue("SELECT lKontierung_EG13b FROM FK_Warengruppe WHERE WarengrpNr=" & itemRow("WarengrpNr")))
        End Select

        ' Takes the newest tax-automation entry for the account whose validity date is not in the
        ' future, then reads that tax key's percentage.
        orderItem.Tax = CDbl(main.lc.GetValue("SELECT dftProzent FROM BH_STEUERSCHLUESSEL WHERE lNr = (SELECT FIRST lSteuer FROM BH_STEUERAUTOMATIK WHERE lKonto = '" & erloesKonto & "' AND datGueltigAb <= '" & Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & "' ORDER BY datGueltigAb DESC)"))

        ' Rates stored as fractions are turned into percentages, for example 0.19 becomes 19; a
        ' rate of 0 stays 0.
        If orderItem.Tax < 1 Then
            orderItem.Tax = Math.Round(orderItem.Tax * 100, 4)
        End If

        ' The order-level "no VAT" condition overrides the account's rate.
        If main.lc.GetValue("SELECT bKonditionen_keine_ust FROM FK_Auftrag WHERE AuftragsNr = '" & SqlText(appNo) & "' AND AuftragsKennung = '" & appType & "'") = 1 Then
            orderItem.Tax = 0
        End If

        ' Reverse-charge orders (flag 1 or 2) are always written without tax.
        If umkehr13b > 0 Then
            orderItem.Tax = 0
        End If

        Dim journalNr As Integer
        Dim bestand As Double

        ' Sets the unit price: purchase types take the supplier price, and all other types take a
        ' customer-specific or price-matrix price.
        Select Case appType
            Case Type.B, Type.BA, Type.WE, Type.ER, Type.LG, Type.GT
                ' kundeSheetNr is only assigned in the Case Else branch, so 0 is passed to the
                ' matrix lookup here.
                If main.selectedProfile.Specialcode.Contains("1054") Then
                    orderItem.Einzelpreis = GetFK_PreisMatrix(orderItem.ItemNo, orderItem.OrderQuantity, kundeSheetNr, 1)
                Else
                    ' Divides the supplier's purchase price by its price factor, treating a factor
                    ' of 0 as 1; a price of 12.00 with factor 100 gives 0.12. The supplier comes
                    ' from the order header.
                    orderItem.Einzelpreis = CDbl(main.lc.GetValue("SELECT Ek_preis_eur/IF dftEk_Preisfaktor = 0 THEN 1 ELSE dftEk_Preisfaktor ENDIF FROM FK_ArtikelBezugsQ WHERE LieferantenNr = (SELECT LieferantenNr FROM FK_Auftrag WHERE AuftragsKennung = '" & appType & "' AND AuftragsNr = '" & SqlText(appNo) & "') AND ArtikelNr = '" & SqlText(orderItem.ItemNo) & "'"))
                End If
            Case Else
                ' The customer is found in three steps: by the order's customer number, then by
                ' billing e-mail, then by company, last name, first name and city. Each later step
                ' runs only while the SheetNr is still 0.
                Dim kundenNr = CStr(main.lc.GetValue("SELECT KundenNr FROM FK_Auftrag WHERE AuftragsKennung = '" & appType & "' AND AuftragsNr = '" & SqlText(appNo) & "'"))
                kundeSheetNr = CInt(main.lc.GetValue("SELECT SheetNr FROM FK_Kunde WHERE KundenNr = '" & SqlText(kundenNr) & "'"))

                If kundeSheetNr = 0 And billingAddress.eMail IsNot Nothing Then
                    kundeSheetNr = CInt(main.lc.GetValue("SELECT SheetNr FROM FK_Kunde WHERE Anschrift_EMail='" & SqlText(billingAddress.eMail) & "'"))
                End If

                If kundeSheetNr = 0 Then
                    kundeSheetNr = CInt(main.lc.GetValue("SELECT SheetNr FROM FK_Kunde WHERE Anschrift_Firma='" & SqlText(billingAddress.Company) & "' AND Anschrift_Name='" & SqlText(billingAddress.LastName) & "' AND Anschrift_Vorname='" & SqlText(billingAddress.FirstName) & "' AND Anschrift_Ort='" & SqlText(billingAddress.City) & "'"))
                End If

                Try
                    ' When a customer-specific price row exists, GetFK_Preis is used; otherwise
                    ' GetFK_PreisMatrix is called with 0 as its last argument. With special code
                    ' 1014, the looked-up price only replaces the incoming Einzelpreis when it is
                    ' above 0; without 1014 it always replaces it.
                    If main.lc.CheckExistance("SELECT * FROM FK_Preis WHERE lKundenID = " & kundeSheetNr & " AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(orderItem.ItemNo) & "')") Then
                        If main.selectedProfile.Specialcode.Contains("1014") Then
                            If GetFK_Preis(orderItem.ItemNo, orderItem.OrderQuantity, kundeSheetNr) > 0 Then
                                orderItem.Einzelpreis = GetFK_Preis(orderItem.ItemNo, orderItem.OrderQuantity, kundeSheetNr)
                            End If
                        Else
                            orderItem.Einzelpreis = GetFK_Preis(orderItem.ItemNo, orderItem.OrderQuantity, kundeSheetNr)
                        End If
                    ElseIf main.selectedProfile.Specialcode.Contains("1014") Then
                        If GetFK_PreisMatrix(orderItem.ItemNo, orderItem.OrderQuantity, kundeSheetNr, 0) > 0 Then
                            orderItem.Einzelpreis = GetFK_PreisMatrix(orderItem.ItemNo, orderItem.OrderQuantity, kundeSheetNr, 0)
                        End If
                    Else
                        orderItem.Einzelpreis = GetFK_PreisMatrix(orderItem.ItemNo, orderItem.OrderQuantity, kundeSheetNr, 0)
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly, "kundenpreis")
                End Try
        End Select

        ' In gross mode Einzelpreis includes tax. For example, Einzelpreis 119, Tax 19, quantity 2
        ' and Discount 0.1 give preisNetto 100, summeNetto 180 and summeBrutto 214.2. Discount is
        ' a fraction, and it is written as a percentage further down.
        If Not ConfigUseNetto Then
            preisNetto = Math.Round(orderItem.Einzelpreis / (1 + orderItem.Tax / 100), 4)
            preisBrutto = orderItem.Einzelpreis
            summeNetto = Math.Round(preisNetto * orderItem.OrderQuantity * (1 - orderItem.Discount), 2)
            summeBrutto = orderItem.Einzelpreis * orderItem.OrderQuantity * (1 - orderItem.Discount)
        Else
            preisNetto = orderItem.Einzelpreis
            preisBrutto = Math.Round(orderItem.Einzelpreis * (1 + orderItem.Tax / 100), 4)
            summeNetto = Math.Round(preisNetto * orderItem.OrderQuantity * (1 - orderItem.Discount), 2)
            summeBrutto = Math.Round(summeNetto * (1 + orderItem.Tax / 100), 2)
        End If

        ' A tax amount supplied by the caller is kept; otherwise it is gross minus net, 214.2 -
        ' 180 = 34.2 in the example above.
        If orderItem.TaxAmount = 0 Then
            orderItem.TaxAmount = Math.Round(summeBrutto - summeNetto, 4)
        End If

        ' The parameter set is rebuilt on every pass, and LNr is re-read from the current maximum
        ' each time. A number that another writer took between the read and the insert is
        ' therefore replaced on the next attempt.
        Do
            cb = New LexCommandBuilder
            cb.AddParameter("AuftragsNr", appNo, SADbType.VarChar)
            cb.AddParameter("AuftragsKennung", appType, SADbType.Integer)

            ' Only offers (AG) can carry an alternative position, which is stored as PosTyp 5;
            ' every other position is stored as 0.
            If appType = Type.AG And orderItem.PosTyp = IPlugin.PosTyp.Alternativposition Then
                cb.AddParameter("PosTyp", 5, SADbType.Integer)
            Else
                cb.AddParameter("PosTyp", 0, SADbType.Integer)
            End If

            ' The position is stored with LfdNr = serialNo and PosNr = serialNo - 1, and with
            ' serialNo as text in szPosNr; serialNo 3 gives PosNr 2.
            cb.AddParameter("LfdNr", serialNo, SADbType.Integer)
            cb.AddParameter("PosNr", serialNo - 1, SADbType.Integer)
            cb.AddParameter("Summen_roherloes", Rohgewinn(orderItem.ItemNo, orderItem.Tax), SADbType.Double)
            cb.AddParameter("Artikel_Bezeichnung", itemRow("Bezeichnung"), SADbType.VarChar)

            ' With special code 1031, batch-tracked articles get the "Charge: " label as position
            ' text instead of the article description.
            If itemRow("fSerienChargenNr") = 1 And main.selectedProfile.Specialcode.Contains("1031") Then
                cb.AddParameter("PosText", "Charge: ", SADbType.VarChar)
            Else
                cb.AddParameter("PosText", itemRow("Beschreibung"), SADbType.VarChar)
            End If

            cb.AddParameter("ArtikelNr", orderItem.ItemNo, SADbType.VarChar)
            cb.AddParameter("ErloesKonto", erloesKonto, SADbType.VarChar)
            cb.AddParameter("WarengrpNr", itemRow("WarengrpNr"), SADbType.VarChar)
            cb.AddParameter("Artikel_Matchcode", itemRow("Matchcode"), SADbType.VarChar)
            cb.AddParameter("Artikel_Einheit", itemRow("Einheit"), SADbType.VarChar)

            ' The unit weight is only written for positive quantities.
            If orderItem.OrderQuantity > 0 Then
                cb.AddParameter("Artikel_kg_Einheit", itemRow("Gewicht"), SADbType.Double)
            End If

            cb.AddParameter("Version", "83886098", SADbType.Integer)
            cb.AddParameter("Artikel_Menge", orderItem.OrderQuantity, SADbType.Double)
            cb.AddParameter("Artikel_Preisfaktor", orderItem.OrderQuantity, SADbType.Double)

            ' The displayed price is rounded to 2 decimals and matches the price mode, while
            ' dftArtikelpreisNetto and dftArtikelpreisBrutto below keep 4 decimals.
            If ConfigUseNetto Then
                cb.AddParameter("Summen_preis", Math.Round(preisNetto, 2), SADbType.Double)
            Else
                cb.AddParameter("Summen_preis", Math.Round(preisBrutto, 2), SADbType.Double)
            End If

            cb.AddParameter("Summen_netto", Math.Round(summeNetto, 2), SADbType.Double)
            cb.AddParameter("Summen_brutto", Math.Round(summeBrutto, 2), SADbType.Double)
            cb.AddParameter("Summen_ust_proz", orderItem.Tax, SADbType.Double)
            cb.AddParameter("Summen_ust_gesamt", Math.Round(orderItem.TaxAmount, 2), SADbType.Double)
            cb.AddParameter("Summen_ust_nach_Aufrab", Math.Round(orderItem.TaxAmount * (1 - Rabatt), 2), SADbType.Double)
            cb.AddParameter("Summen_netto_nach_Aufrab", Math.Round(summeNetto * (1 - Rabatt), 2), SADbType.Double)
            cb.AddParameter("Summen_brutto_nach_Aufrab", Math.Round(summeBrutto * (1 - Rabatt), 2), SADbType.Double)
            cb.AddParameter("Summen_rabatt", Math.Round(orderItem.DiscountAmount, 4), SADbType.Double)
            cb.AddParameter("Summen_rabatt_proz", Math.Round(orderItem.Discount * 100, 4), SADbType.Double)
            cb.AddParameter("bMitAuftragsrabatt", 1, SADbType.Double)
            cb.AddParameter("System_created", Now.ToString("yyyy-MM-dd HH:mm:ss.fff"), SADbType.DateTime)
            cb.AddParameter("System_created_user", "ZalleNor", SADbType.VarChar)
            cb.AddParameter("System_updated", Now.ToString("yyyy-MM-dd HH:mm:ss.fff"), SADbType.DateTime)
            cb.AddParameter("System_updated_user", "ZalleNor", SADbType.VarChar)
            cb.AddParameter("fPreisManuell", 0, SADbType.Integer)
            cb.AddParameter("lPreisID", 0, SADbType.Integer)
            cb.AddParameter("lArtikelID", itemRow("SheetNr"), SADbType.Integer)
            cb.AddParameter("szPosNr", serialNo, SADbType.VarChar)
            cb.AddParameter("fRabattWarnung", 1, SADbType.Integer)
            cb.AddParameter("fSerienChargenNr", itemRow("fSerienChargenNr"), SADbType.Integer)
            cb.AddParameter("szArtikel_Kurzbezeichnung", itemRow("Bezeichnung"), SADbType.VarChar)
            cb.AddParameter("dftArtikelpreisNetto", preisNetto, SADbType.Double)
            cb.AddParameter("dftArtikelpreisBrutto", preisBrutto, SADbType.Double)
            cb.AddParameter("dftArtikel_Selbstkosten", selbstkosten, SADbType.Double)
            cb.AddParameter("lStdLeistungID", 0, SADbType.Integer)
            cb.AddParameter("lVerweis_LNrAB", 0, SADbType.Integer)
            cb.AddParameter("szArtikel_Barcode", itemRow("szHauptbarcode"), SADbType.VarChar)
            cb.AddParameter("lLagerId", orderItem.LagerID, SADbType.Integer)

            ' Program versions above 2011 also get a backorder timestamp set to midnight of the
            ' current day.
            If main.lexV > 2011 Then
                cb.AddParameter("tsLieferRueckstand", Now.ToString("yyyy-MM-dd 00:00:00.000"), SADbType.Time)
            End If

            ' Marks the position as reserved; for AB orders the reservation entry itself is
            ' written after the insert.
            If ConfigItemReservation Then
                cb.AddParameter("fReserviert", 1, SADbType.Integer)
            End If

            ' The new LNr is the table maximum plus one; posLNr keeps this value so the stock and
            ' batch bookings below can point to this position.
            posLNr = CInt(main.lc.GetMax("FK_AuftragPos", "LNr") + 1)
            cb.AddParameter("LNr", posLNr, SADbType.Integer)

            insertCommand = cb.InsertCommand("FK_AuftragPos")

            Try
                main.lc.ExecuteNonQuery(insertCommand)
                RaiseEvent Message("Auftragsposition Artikelnummer " & orderItem.ItemNo & ", " & orderItem.OrderQuantity & " Stück hinzugefügt", "", frmMain.LogIcons.Success)
            Catch ex As Exception
                ' Any exception counts as a failed attempt. After 1000 retries, error 1218 is
                ' logged, main.er is set and the loop ends.
                If retryCount < 1000 Then
                    retryCount += 1
                Else
                    RaiseEvent Message("Error 1218, Hinzufügen Stammartikel " & orderItem.ItemNo & ", " & ex.Message, "", frmMain.LogIcons.Error)
                    main.er = True
                    Exit Do
                End If
                ' Goes back to the top of the loop for a fresh LNr; a successful insert reaches
                ' Exit Do instead.
                Continue Do
            End Try

            Exit Do
        Loop

        ' The stock booking runs after the loop whether or not the insert succeeded, and it uses
        ' the last posLNr that was tried.
        Select Case appType
            Case Type.AB
                ' Order confirmations only create a reservation entry and do not change stock.
                If ConfigItemReservation Then
                    AddStockItemEntry(CInt(itemRow("SheetNr")), appNo, posLNr, orderItem)
                End If

            Case Type.LS
                ' Delivery notes reduce stock only when stock is not booked on the invoice, and
                ' only for stock-managed articles.
                If Not ConfigStockItemOnBill AndAlso itemRow("bStatus_lager") = 1 Then
                    cb = New LexCommandBuilder
                    ' The journal number is the current maximum plus one; unlike the position
                    ' insert, this step has no retry.
                    journalNr = CInt(main.lc.GetMax("FK_Lagerjournal", "lNr") + 1)

                    ' Older versions keep stock in FK_Artikel.Menge_bestand. The quantity is
                    ' turned into text with any decimal comma replaced by a dot for SQL, so 2,5
                    ' becomes 2.5. Version 2018 and later use UpdateLagerbestand2018, and the
                    ' resulting stock is summed over all warehouses in FK_Lagerbestand.
                    If main.lexV < 2018 Then
                        main.lc.ExecuteNonQuery("UPDATE FK_Artikel SET Menge_bestand = Menge_bestand - " & Replace(orderItem.OrderQuantity.ToString, ",", ".") & " WHERE ArtikelNr = '" & SqlText(orderItem.ItemNo) & "'")
                        bestand = CDbl(main.lc.GetValue("SELECT Menge_bestand FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(orderItem.ItemNo) & "'"))
                    Else
                        UpdateLagerbestand2018(orderItem.ItemNo, orderItem.OrderQuantity, appType)
                        ' Only version 2018 and later write a warehouse into the journal; delivery
                        ' notes use the item's warehouse.
                        cb.AddParameter("lLagerId", orderItem.LagerID, SADbType.VarChar)
                        bestand = CDbl(main.lc.GetValue("SELECT SUM(Bestand) FROM FK_Lagerbestand WHERE lArtikelId = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(orderItem.ItemNo) & "')"))
                    End If

                    cb.AddParameter("lNr", journalNr, SADbType.Integer)
                    ' Outgoing movements are journaled with a negative quantity.
                    cb.AddParameter("dftMenge", -orderItem.OrderQuantity, SADbType.Double)
                    cb.AddParameter("dftBestand", bestand, SADbType.Double)
                    cb.AddParameter("fSerienChargenNr", itemRow("fSerienChargenNr"), SADbType.VarChar)
                    cb.AddParameter("lAuftragsKennung", appType, SADbType.Integer)
                    cb.AddParameter("szArtikelNr", orderItem.ItemNo, SADbType.VarChar)
                    cb.AddParameter("szAuftragNr", appNo, SADbType.VarChar)
                    cb.AddParameter("szBeschreibung", "Abgang", SADbType.VarChar)
                    cb.AddParameter("szUser", "ZalleNor", SADbType.VarChar)
                    cb.AddParameter("tsAktion", Now, SADbType.TimeStamp)
                    cb.AddParameter("lType", 1, SADbType.VarChar)
                    cb.AddParameter("lPos", 0, SADbType.VarChar)

                    insertCommand = cb.InsertCommand("FK_Lagerjournal")

                    Try
                        main.lc.ExecuteNonQuery(insertCommand)
                        ' The batch booking is linked to both the new position (posLNr) and the
                        ' journal entry (journalNr), so it must follow the journal insert.
                        Chargenbuchung(appNo, CType(appType, IPlugin.Ordertype), posLNr, orderItem.ItemNo, CInt(itemRow("SheetNr")), orderItem.OrderQuantity, journalNr)
                        RaiseEvent Message("Lagerbuchung für Artikelnummer " & orderItem.ItemNo & " durchgeführt ", "", frmMain.LogIcons.Success)
                    Catch ex As Exception
                        RaiseEvent Message("Error 1219, Lagerbuchung Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                        main.er = True
                    End Try
                End If

            Case Type.RG
                ' Invoices are the counterpart of delivery notes: they book stock only when
                ' ConfigStockItemOnBill is set, so for any one setting only one of LS and RG
                ' reduces stock.
                If ConfigStockItemOnBill Then
                    cb = New LexCommandBuilder

                    If itemRow("bStatus_lager") = 1 Then
                        journalNr = CInt(main.lc.GetMax("FK_Lagerjournal", "lNr") + 1)

                        If main.lexV < 2018 Then
                            main.lc.ExecuteNonQuery("UPDATE FK_Artikel SET Menge_bestand = Menge_bestand - " & Replace(orderItem.OrderQuantity.ToString, ",", ".") & " WHERE ArtikelNr = '" & SqlText(orderItem.ItemNo) & "'")
                            bestand = CDbl(main.lc.GetValue("SELECT Menge_bestand FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(orderItem.ItemNo) & "'"))
                        Else
                            UpdateLagerbestand2018(orderItem.ItemNo, orderItem.OrderQuantity, appType)
                            ' Invoices always journal warehouse 1, whatever the item's LagerID.
                            cb.AddParameter("lLagerId", 1, SADbType.VarChar)
                            bestand = CDbl(main.lc.GetValue("SELECT SUM(Bestand) FROM FK_Lagerbestand WHERE lArtikelId = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(orderItem.ItemNo) & "')"))
                        End If

                        cb.AddParameter("lNr", journalNr, SADbType.Integer)
                        cb.AddParameter("dftMenge", -orderItem.OrderQuantity, SADbType.Double)
                        cb.AddParameter("dftBestand", bestand, SADbType.Double)
                        ' The batch flag is read again from the database instead of being taken
                        ' from itemRow.
                        cb.AddParameter("fSerienChargenNr", main.lc.GetValue("SELECT fSerienChargenNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(orderItem.ItemNo) & "'"), SADbType.VarChar)
                        cb.AddParameter("lAuftragsKennung", appType, SADbType.Integer)
                        cb.AddParameter("szArtikelNr", orderItem.ItemNo, SADbType.VarChar)
                        cb.AddParameter("szAuftragNr", appNo, SADbType.VarChar)
                        cb.AddParameter("szBeschreibung", "Abgang", SADbType.VarChar)
                        cb.AddParameter("szUser", "ZalleNor", SADbType.VarChar)
                        cb.AddParameter("tsAktion", Now, SADbType.TimeStamp)
                        cb.AddParameter("lType", 1, SADbType.VarChar)
                        cb.AddParameter("lPos", 0, SADbType.VarChar)

                        insertCommand = cb.InsertCommand("FK_Lagerjournal")

                        Try
                            main.lc.ExecuteNonQuery(insertCommand)
                            ' Removes the item's batch quantity first, then records the batch
                            ' booking against the position and the journal entry.
                            Chargenabbuchung(CInt(itemRow("SheetNr")), orderItem.Charge, orderItem.OrderQuantity, posLNr, appNo, CInt(appType), 1)
                            Chargenbuchung(appNo, CType(appType, IPlugin.Ordertype), posLNr, orderItem.ItemNo, CInt(itemRow("SheetNr")), orderItem.OrderQuantity, journalNr)
                            RaiseEvent Message("Lagerbuchung für Artikelnummer " & orderItem.ItemNo & " durchgeführt ", "", frmMain.LogIcons.Success)
                        Catch ex As Exception
                            RaiseEvent Message("Error 1219, Lagerbuchung Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                            main.er = True
                        End Try
                    End If
                End If

            Case Type.WE
                ' Goods receipts increase stock for every stock-managed article, without a
                ' configuration switch.
                If itemRow("bStatus_lager") = 1 Then
                    cb = New LexCommandBuilder
                    journalNr = CInt(main.lc.GetMax("FK_Lagerjournal", "lNr") + 1)

                    If main.lexV < 2018 Then
                        main.lc.ExecuteNonQuery("UPDATE FK_Artikel SET Menge_bestand = Menge_bestand + " & Replace(orderItem.OrderQuantity.ToString, ",", ".") & " WHERE ArtikelNr = '" & SqlText(orderItem.ItemNo) & "'")
                        bestand = CDbl(main.lc.GetValue("SELECT Menge_bestand FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(orderItem.ItemNo) & "'"))
                    Else
                        UpdateLagerbestand2018(orderItem.ItemNo, orderItem.OrderQuantity, appType)
                        cb.AddParameter("lLagerId", orderItem.LagerID, SADbType.VarChar)
                        bestand = CDbl(main.lc.GetValue("SELECT SUM(Bestand) FROM FK_Lagerbestand WHERE lArtikelId = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(orderItem.ItemNo) & "')"))
                    End If

                    cb.AddParameter("lNr", journalNr, SADbType.Integer)
                    ' Incoming movements are journaled with a positive quantity and the
                    ' description "Eingang".
                    cb.AddParameter("dftMenge", orderItem.OrderQuantity, SADbType.Double)
                    cb.AddParameter("dftBestand", bestand, SADbType.Double)
                    cb.AddParameter("fSerienChargenNr", 0, SADbType.VarChar)
                    cb.AddParameter("lAuftragsKennung", appType, SADbType.Integer)
                    cb.AddParameter("szArtikelNr", orderItem.ItemNo, SADbType.VarChar)
                    cb.AddParameter("szAuftragNr", appNo, SADbType.VarChar)
                    cb.AddParameter("szBeschreibung", "Eingang", SADbType.VarChar)
                    cb.AddParameter("szUser", "ZalleNor", SADbType.VarChar)
                    cb.AddParameter("tsAktion", Now, SADbType.TimeStamp)
                    cb.AddParameter("lType", 1, SADbType.VarChar)
                    cb.AddParameter("lPos", 0, SADbType.VarChar)

                    insertCommand = cb.InsertCommand("FK_Lagerjournal")

                    Try
                        main.lc.ExecuteNonQuery(insertCommand)

                        ' A batch is only added when the item names one. A failed batch addition
                        ' is logged as an error but does not set main.er.
                        If Not String.IsNullOrEmpty(orderItem.Charge) Then
                            If Chargenzubuchung(CInt(itemRow("SheetNr")), orderItem.Charge, orderItem.OrderQuantity, posLNr, appNo, CInt(appType), 1) Then
                                RaiseEvent Message("Artikel " & orderItem.ItemNo & ", Charge " & orderItem.Charge & ", Menge " & orderItem.OrderQuantity & " zugebucht", "", frmMain.LogIcons.Success)
                            Else
                                RaiseEvent Message("Fehler Artikel " & orderItem.ItemNo & ", Charge " & orderItem.Charge & ", Menge " & orderItem.OrderQuantity & " nicht zugebucht", "", frmMain.LogIcons.Error)
                            End If
                        End If

                        RaiseEvent Message("Lagerbuchung für Artikelnummer " & orderItem.ItemNo & " durchgeführt ", "", frmMain.LogIcons.Success)
                    Catch ex As Exception
                        RaiseEvent Message("Error 1219, Lagerbuchung Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                        main.er = True
                    End Try
                End If

            Case Type.ER
                ' Direct incoming invoices book stock only when
                ' ConfigStockItemDirekteingangsrechnung is set. They use warehouse 1 and write no
                ' batch booking.
                If ConfigStockItemDirekteingangsrechnung AndAlso itemRow("bStatus_lager") = 1 Then
                    cb = New LexCommandBuilder
                    journalNr = CInt(main.lc.GetMax("FK_Lagerjournal", "lNr") + 1)

                    If main.lexV < 2018 Then
                        main.lc.ExecuteNonQuery("UPDATE FK_Artikel SET Menge_bestand = Menge_bestand + " & Replace(orderItem.OrderQuantity.ToString, ",", ".") & " WHERE ArtikelNr = '" & SqlText(orderItem.ItemNo) & "'")
                        bestand = CDbl(main.lc.GetValue("SELECT Menge_bestand FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(orderItem.ItemNo) & "'"))
                    Else
                        UpdateLagerbestand2018(orderItem.ItemNo, orderItem.OrderQuantity, appType)
                        cb.AddParameter("lLagerId", 1, SADbType.VarChar)
                        bestand = CDbl(main.lc.GetValue("SELECT SUM(Bestand) FROM FK_Lagerbestand WHERE lArtikelId = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlText(orderItem.ItemNo) & "')"))
                    End If

                    cb.AddParameter("lNr", journalNr, SADbType.Integer)
                    cb.AddParameter("dftMenge", orderItem.OrderQuantity, SADbType.Double)
                    cb.AddParameter("dftBestand", bestand, SADbType.Double)
                    cb.AddParameter("fSerienChargenNr", 0, SADbType.VarChar)
                    cb.AddParameter("lAuftragsKennung", appType, SADbType.Integer)
                    cb.AddParameter("szArtikelNr", orderItem.ItemNo, SADbType.VarChar)
                    cb.AddParameter("szAuftragNr", appNo, SADbType.VarChar)
                    cb.AddParameter("szBeschreibung", "Eingang", SADbType.VarChar)
                    cb.AddParameter("szUser", "ZalleNor", SADbType.VarChar)
                    cb.AddParameter("tsAktion", Now, SADbType.TimeStamp)
                    cb.AddParameter("lType", 1, SADbType.VarChar)
                    cb.AddParameter("lPos", 0, SADbType.VarChar)

                    insertCommand = cb.InsertCommand("FK_Lagerjournal")

                    Try
                        main.lc.ExecuteNonQuery(insertCommand)
                        RaiseEvent Message("Lagerbuchung für Artikelnummer " & orderItem.ItemNo & " durchgeführt ", "", frmMain.LogIcons.Success)
                    Catch ex As Exception
                        RaiseEvent Message("Error 1219, Lagerbuchung Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                        main.er = True
                    End Try
                End If
        End Select

        ' Returned on every path that reaches the end, including after logged failures.
        Return 1
    End Function

End Class
