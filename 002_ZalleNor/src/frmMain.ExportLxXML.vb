' Builds the data for one sales document and serializes it to an XML file in a tmp folder under
' the user's application data, returning that file's path. The header row and any related rows
' from the same process (same VorgangNr) are read first. The positions, the PosTyp 3/33 positions
' and the two tax-sum tables follow. All of this is mapped onto the Auftrag tree of a Data object.
' When ZugferdChk allows it, the same rows then fill the InvoiceDescriptor passed by reference,
' which is written to factur-x.xml in that folder. Every row is passed through FixRow and/or
' FixRow4xsl before its fields are read.
Imports System.IO
Imports s2industries.ZUGFeRD

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' AuftragsKennung selects the document type in every query. ZFdesc is assigned only in the
    ''' ZUGFeRD branch and keeps its incoming value otherwise. pdfÜberschrift becomes part of the
    ''' file name and the subject line. A missing header row or position table is logged and ends
    ''' the function early, before any file is written.
    ''' </summary>
    Private Function ExportLxXML(AuftragsNr As String, AuftragsKennung As IPluginLP.Ordertype, ByRef ZFdesc As InvoiceDescriptor, Optional pdfÜberschrift As String = "") As String
        Dim xmlDaten As New Data
        Dim AuftragsPos As DataTable
        Dim rowProdukt As DataRow
        Dim rowArtikel As DataRow
        Dim dtSteuerNeben As DataTable
        Dim rowNBL As DataRow
        Dim dtSteuerGrp As DataTable
        Dim rowSteuer As DataRow
        Dim rowAuftrag As DataRow
        Dim gesummt As Double = 0
        Dim verzeichnis As String
        Dim XMLF As DirectoryInfo
        Dim dtNBL As DataTable

        ' Single quotes are doubled so the number can be embedded in the quoted SQL literals
        ' below. For example, 12'3 becomes 12''3.
        Dim AuftragsNrSql As String = Replace(AuftragsNr, "'", "''")

        ' Both company values are read once. They feed the Infoblock and, in the ZUGFeRD branch,
        ' the two seller tax registrations.
        Dim Firma_EU_IDnr As String = lc.GetValue("SELECT szEUID FROM LX_FIRMA")
        Dim Steuernummer As String = lc.GetValue("SELECT szSteuerNr FROM LX_FINAMT")

        ' An empty heading falls back to the enum name. For example, Ordertype.Rechnung yields
        ' "Rechnung" and the file name "Rechnung-<AuftragsNr>.xml".
        If String.IsNullOrEmpty(pdfÜberschrift) Then
            pdfÜberschrift = AuftragsKennung.ToString
        End If


        Dim Lieferscheinnummer = String.Empty
        Dim Auftragbestätigungsnummer As String = String.Empty
        Dim sqlstring_LRV_AB As String
        ' Finds the AuftragsKennung 1 row that shares VorgangNr with the requested document. It
        ' may be Nothing. Its number later feeds Bezug and the ZUGFeRD buyer order reference.
        Dim rowAuftrageAB As DataRow = lc.GetRow("SELECT * FROM FK_Auftrag WHERE AuftragsKennung = 1 AND VorgangNr = (SELECT VorgangNr FROM FK_Auftrag WHERE AuftragsKennung = '" & AuftragsKennung & "' AND AuftragsNr = '" & AuftragsNrSql & "')")

        If rowAuftrageAB IsNot Nothing Then
            Auftragbestätigungsnummer = rowAuftrageAB("AuftragsNr")
        End If

        ' For a delivery note, the header is taken from a Kennung 0 or 1 row of the same process,
        ' with ORDER BY DESC putting Kennung 1 first. Only when no such row exists does the
        ' delivery note itself become the header row.
        If AuftragsKennung = IPluginLP.Ordertype.Lieferschein Then
            'hole AB
            sqlstring_LRV_AB = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung < 2 AND VorgangNr = (SELECT VorgangNr FROM FK_Auftrag WHERE AuftragsKennung = '" & AuftragsKennung & "' AND AuftragsNr = '" & AuftragsNrSql & "') ORDER BY AuftragsKennung DESC"
            If Not lc.CheckExistance(sqlstring_LRV_AB) Then
                sqlstring_LRV_AB = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung = '" & AuftragsKennung & "' AND AuftragsNr = '" & AuftragsNrSql & "'"
            End If
        Else

            ' An invoice finds its delivery note through its Verweis_weiter_aus_nr, matched
            ' against the delivery note's SheetNr. Every other type finds it by shared VorgangNr.
            ' When nothing matches, Lieferscheinnummer stays as returned by GetValue.
            If AuftragsKennung = IPluginLP.Ordertype.Rechnung Then
                Lieferscheinnummer = lc.GetValue("SELECT AuftragsNr FROM FK_Auftrag WHERE AuftragsKennung = 2 AND SheetNr = (SELECT Verweis_weiter_aus_nr FROM FK_Auftrag WHERE AuftragsKennung = 3 AND AuftragsNr = '" & AuftragsNrSql & "')")
            Else
                Lieferscheinnummer = lc.GetValue("SELECT AuftragsNr FROM FK_Auftrag WHERE AuftragsKennung = 2 AND VorgangNr = (SELECT VorgangNr FROM FK_Auftrag WHERE AuftragsKennung = '" & AuftragsKennung & "' AND AuftragsNr = '" & AuftragsNrSql & "')")
            End If

            ' For all types except delivery notes, the header row is the requested document
            ' itself.
            sqlstring_LRV_AB = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung = '" & AuftragsKennung & "' AND AuftragsNr = '" & AuftragsNrSql & "'"
        End If


        ' The Nothing check comes after the first FixRow4xsl pass. Only a row that survives it is
        ' passed through FixRow and FixRow4xsl again.
        rowAuftrag = lc.GetRow(sqlstring_LRV_AB)
        rowAuftrag = FixRow4xsl(rowAuftrag)

        If rowAuftrag Is Nothing Then
            AddLog("XML Export " & pdfÜberschrift & " " & AuftragsNr & " existiert nicht", "", LogIcons.Error)
            Return False
        Else
            rowAuftrag = FixRow4xsl(FixRow(rowAuftrag))
        End If


        'Lieferschein laden
        If AuftragsKennung = IPluginLP.Ordertype.Lieferschein Then
            ' The delivery-note row (Kennung 2) is the requested document for a delivery note, or
            ' else the number found above. The delivery-address and date block further down reads
            ' it only under an IsNot Nothing guard.
            sqlstring_LRV_AB = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung = 2 AND AuftragsNr = '" & AuftragsNrSql & "'"
        Else
            sqlstring_LRV_AB = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung = 2 AND AuftragsNr = '" & Replace(Lieferscheinnummer, "'", "''") & "'"
        End If

        Dim rowAuftrageLRV As DataRow = FixRow4xsl(lc.GetRow(sqlstring_LRV_AB))


        'Auftragspots(e) laden
        Dim sqlString As String = "SELECT * FROM FK_AuftragPos WHERE PosTyp NOT IN (3,33) AND AuftragsKennung = '" & AuftragsKennung & "' AND AuftragsNr = '" & AuftragsNrSql & "' ORDER BY LfdNr"
        ' Positions except PosTyp 3 and 33, in LfdNr order. This order fixes both the Auftragspos
        ' indices and the ZUGFeRD line numbers 1..n.
        AuftragsPos = lc.GetTable(sqlString)

        If AuftragsPos Is Nothing Then
            AddLog("es existiert keine Positionen im Auftrag " & AuftragsNr, "", LogIcons.Error)
            Return False
        End If

        'Nebenleistungen(e) laden
        sqlString = "SELECT * FROM FK_AuftragPos WHERE PosTyp IN (3,33) AND AuftragsKennung = '" & AuftragsKennung & "' AND AuftragsNr = '" & AuftragsNrSql & "' ORDER BY LfdNr"
        ' PosTyp 3 and 33 rows go into the NBL list. In ZUGFeRD they become line items numbered
        ' after the main positions.
        dtNBL = lc.GetTable(sqlString)

        'MWSt(e) laden
        sqlString = "SELECT * FROM FK_PosSum WHERE AuftragsKennung = '" & AuftragsKennung & "' AND AuftragsNr = '" & AuftragsNrSql & "'"
        ' Per-rate tax sums for the main positions. Together with the next table they fill
        ' SteuerAusgabe, with these rows first.
        dtSteuerGrp = lc.GetTable(sqlString)

        'MWST(e) Nebenleistung(en) laden
        sqlString = "SELECT * FROM FK_PosSumNeben WHERE AuftragsKennung = '" & AuftragsKennung & "' AND AuftragsNr = '" & AuftragsNrSql & "'"
        dtSteuerNeben = lc.GetTable(sqlString)

        'Auftragskopf
        If rowAuftrag("bKonditionen_keine_ust") = 0 Then
            xmlDaten.Auftrag.Adresse.fSteuerbar = "JA"
        Else
            xmlDaten.Auftrag.Adresse.fSteuerbar = "NEIN"
        End If

        'hier wird die Anrede und die Kundenanschrift gefüllt. Wenn Vor- und Nachname zweifelsfrei bekannt sind, wird also die 1. Name zu Null
        If Not String.IsNullOrEmpty(rowAuftrag("Anschrift_Vorname").ToString.Trim & rowAuftrag("Anschrift_Name").ToString.Trim) AndAlso rowAuftrag("Anschrift_Anrede") <> "Firma" Then
            xmlDaten.Auftrag.Adresse.KundeAnrede = rowAuftrag("Anschrift_Anrede")
        Else
            xmlDaten.Auftrag.Adresse.KundeAnrede = String.Empty
        End If

        xmlDaten.Auftrag.Adresse.KundeAnsprech = rowAuftrag("Anschrift_Ansprech")
        xmlDaten.Auftrag.Adresse.KundeFirma = rowAuftrag("Anschrift_Firma")
        xmlDaten.Auftrag.Adresse.KundeLand = rowAuftrag("Anschrift_Land")
        ' The alpha-2 code comes from the country name through Versandart.GetIsoCode. The same
        ' lookup decides the EU check in the tax block.
        xmlDaten.Auftrag.Adresse.KundeLandISO2 = Versandart.GetIsoCode(rowAuftrag("Anschrift_Land"), Versandart.isocode.ISO_3166_ALPHA_2)
        xmlDaten.Auftrag.Adresse.KundeNameVorname = rowAuftrag("Anschrift_Vorname") & " " & rowAuftrag("Anschrift_Name")
        xmlDaten.Auftrag.Adresse.KundePLZ_ORT = rowAuftrag("Anschrift_Plz") & " " & rowAuftrag("Anschrift_Ort")
        xmlDaten.Auftrag.Adresse.KundeStrasse = rowAuftrag("Anschrift_Strasse") & " " & rowAuftrag("Anschrift_HausNr")
        xmlDaten.Auftrag.Adresse.KundeZusatz = rowAuftrag("Anschrift_Zusatz")
        xmlDaten.Auftrag.Adresse.KundeTelefon1 = rowAuftrag("Anschrift_Tel1")

        ' For a delivery note, rowAuftrag may be the earlier process row, so the clerk comes from
        ' the delivery-note row.
        If AuftragsKennung = IPluginLP.Ordertype.Lieferschein Then
            xmlDaten.Auftrag.Bearbeiter = rowAuftrageLRV("Bearbeiter")
        Else
            xmlDaten.Auftrag.Bearbeiter = rowAuftrag("Bearbeiter")
        End If

        xmlDaten.Auftrag.AFF1 = rowAuftrag("szUserdefined1")
        xmlDaten.Auftrag.AFF2 = rowAuftrag("szUserdefined2")
        xmlDaten.Auftrag.AFF3 = rowAuftrag("szUserdefined3")
        xmlDaten.Auftrag.AFF4 = rowAuftrag("szUserdefined4")
        xmlDaten.Auftrag.AFF5 = rowAuftrag("szUserdefined5")
        xmlDaten.Auftrag.AFF6 = rowAuftrag("szUserdefined6")

        ' The delivery address and the delivery-note dates are filled only when a delivery-note
        ' row was found.
        If rowAuftrageLRV IsNot Nothing Then
            'Lieferadresse

            'hier wird die Anrede und die Kundenanschrift gefüllt. Wenn Vor- und Nachname zweifelsfrei bekannt sind, wird also die 1. Name zu Null
            If Not String.IsNullOrEmpty(rowAuftrageLRV("Anschrift_Vorname").ToString.Trim & rowAuftrageLRV("Anschrift_Name").ToString.Trim) AndAlso rowAuftrageLRV("Anschrift_Anrede") <> "Firma" Then
                xmlDaten.Auftrag.Lieferadresse.LieferAnrede = rowAuftrageLRV("Anschrift_Anrede")
            Else
                xmlDaten.Auftrag.Lieferadresse.LieferAnrede = String.Empty
            End If

            xmlDaten.Auftrag.Lieferadresse.LieferAnsprech = rowAuftrageLRV("Anschrift_Ansprech")
            xmlDaten.Auftrag.Lieferadresse.LieferFirma = rowAuftrageLRV("Anschrift_Firma")
            xmlDaten.Auftrag.Lieferadresse.LieferLand = rowAuftrageLRV("Anschrift_Land")
            xmlDaten.Auftrag.Lieferadresse.LieferLandISO2 = Versandart.GetIsoCode(rowAuftrag("Anschrift_Land"), Versandart.isocode.ISO_3166_ALPHA_2)
            xmlDaten.Auftrag.Lieferadresse.LieferNameVorname = rowAuftrageLRV("Anschrift_Vorname") & " " & rowAuftrageLRV("Anschrift_Name")
            xmlDaten.Auftrag.Lieferadresse.LieferPLZ_ORT = rowAuftrageLRV("Anschrift_Plz") & " " & rowAuftrageLRV("Anschrift_Ort")
            xmlDaten.Auftrag.Lieferadresse.LieferStrasse = rowAuftrageLRV("Anschrift_Strasse") & " " & rowAuftrageLRV("Anschrift_HausNr")
            xmlDaten.Auftrag.Lieferadresse.LieferZusatz = rowAuftrageLRV("Anschrift_Zusatz")
            xmlDaten.Auftrag.Lieferadresse.LieferTelefon1 = rowAuftrag("Anschrift_Tel1")


            Try
                ' Each date conversion has its own Try, so an empty or non-date field leaves just
                ' that one field unset.
                xmlDaten.Auftrag.Infoblock.Belegdatum = CDate(rowAuftrageLRV("Datum_erfassung")).ToString("dd.MM.yyyy")
            Catch ex As Exception

            End Try

            Try
                ' Dates in 2020 or earlier are skipped. For example, 15.03.2021 is written and
                ' 31.12.2020 is not.
                If CDate(rowAuftrageLRV("tsLieferTermin")).Year > 2020 Then
                    xmlDaten.Auftrag.Infoblock.Lieferdatum = CDate(rowAuftrageLRV("tsLieferTermin")).ToString("dd.MM.yyyy")
                End If
            Catch ex As Exception

            End Try

            Try
                xmlDaten.Auftrag.Infoblock.Leistungsdatum = CDate(rowAuftrageLRV("Datum_Leistung")).ToString("dd.MM.yyyy")
            Catch ex As Exception

            End Try
        End If

        ' These header dates run after the delivery-note dates and overwrite them. A delivery-note
        ' date survives only where the header value fails to convert or, for Lieferdatum, is not
        ' after 2020.
        Try
            xmlDaten.Auftrag.Infoblock.Belegdatum = CDate(rowAuftrag("Datum_erfassung")).ToString("dd.MM.yyyy")
        Catch ex As Exception

        End Try

        Try
            If CDate(rowAuftrag("tsLieferTermin")).Year > 2020 Then
                xmlDaten.Auftrag.Infoblock.Lieferdatum = CDate(rowAuftrag("tsLieferTermin")).ToString("dd.MM.yyyy")
            End If
        Catch ex As Exception

        End Try


        Try
            xmlDaten.Auftrag.Infoblock.Leistungsdatum = CDate(rowAuftrag("Datum_Leistung")).ToString("dd.MM.yyyy")
        Catch ex As Exception

        End Try

        xmlDaten.Auftrag.Infoblock.Fax = rowAuftrag("Anschrift_Fax")
        xmlDaten.Auftrag.Infoblock.Kundennr = rowAuftrag("KundenNr")
        xmlDaten.Auftrag.Infoblock.SteuerNr = Steuernummer
        If AuftragsKennung = IPluginLP.Ordertype.Lieferschein Then
            xmlDaten.Auftrag.Infoblock.Bearbeiter = rowAuftrageLRV("Bearbeiter")
        Else
            xmlDaten.Auftrag.Infoblock.Bearbeiter = rowAuftrag("Bearbeiter")
        End If

        ' An empty lookup result is normalized to String.Empty on the next line.
        xmlDaten.Auftrag.Infoblock.Vertreter = lc.GetValue("SELECT szBezeichnung FROM FK_Vertreter WHERE lID = " & rowAuftrag("lVertreterID"), True)

        If String.IsNullOrEmpty(xmlDaten.Auftrag.Infoblock.Vertreter) Then xmlDaten.Auftrag.Infoblock.Vertreter = String.Empty

        xmlDaten.Auftrag.Infoblock.USTIDNR = Firma_EU_IDnr

        xmlDaten.Auftrag.Infoblock.KdUSTIDNR = rowAuftrag("Kontierung_EG_ID_Nr")

        ' If the document carries no customer VAT ID and is flagged tax-free, the ID is taken from
        ' the customer master record instead.
        If String.IsNullOrEmpty(rowAuftrag("Kontierung_EG_ID_Nr")) AndAlso rowAuftrag("bKonditionen_keine_ust") = 1 Then
            xmlDaten.Auftrag.Infoblock.KdUSTIDNR = lc.GetValue("SELECT Kontierung_EG_ID_Nr FROM FK_Kunde WHERE KundenNr = '" & Replace(rowAuftrag("KundenNr").ToString, "'", "''") & "'")
        End If


        ' For example, "Rechnung Nr. 4711".
        xmlDaten.Auftrag.Betreff_NR = pdfÜberschrift & " Nr. " & AuftragsNr
        ' Bezug prefers the delivery note and falls back to the order confirmation. The date is
        ' read from that delivery note, or from the confirmation in the same process.
        If Not String.IsNullOrEmpty(Lieferscheinnummer) Then
            ' The date is converted with CDate outside any Try.
            xmlDaten.Auftrag.Bezug = "Zu Lieferschein Nr.: " & Lieferscheinnummer & " vom " & CDate(lc.GetValue("SELECT Datum_erfassung FROM FK_Auftrag WHERE AuftragsKennung = 2 AND AuftragsNr = '" & Replace(Lieferscheinnummer, "'", "''") & "'")).ToString("dd.MM.yyyy")
            xmlDaten.Auftrag.Infoblock.Bezugsnummer = Lieferscheinnummer
        Else
            If Not String.IsNullOrEmpty(Auftragbestätigungsnummer) Then
                xmlDaten.Auftrag.Bezug = "Zu Auftragsbestätigung Nr.: " & Auftragbestätigungsnummer & " vom " & CDate(lc.GetValue("SELECT Datum_erfassung FROM FK_Auftrag WHERE AuftragsKennung = 1 AND VorgangNr = (SELECT VorgangNr FROM FK_Auftrag WHERE AuftragsKennung = '" & AuftragsKennung & "' AND AuftragsNr = '" & AuftragsNrSql & "')")).ToString("dd.MM.yyyy")
                xmlDaten.Auftrag.Infoblock.Bezugsnummer = Auftragbestätigungsnummer
            End If
        End If

        ' Head and foot texts follow the same rule as Bearbeiter: for delivery notes they are
        ' taken from the delivery-note row.
        If AuftragsKennung = IPluginLP.Ordertype.Lieferschein Then
            xmlDaten.Auftrag.Auftragsbeschreibung = rowAuftrageLRV("Texte_Kopftext")
            xmlDaten.Auftrag.Nachbemerkungen = rowAuftrageLRV("Texte_Fusstext")
        Else
            xmlDaten.Auftrag.Auftragsbeschreibung = rowAuftrag("Texte_Kopftext")
            xmlDaten.Auftrag.Nachbemerkungen = rowAuftrag("Texte_Fusstext")
        End If


        'für die Rechnung werden hier die ggf. geänderten Skontobedingungen genommen
        If AuftragsKennung = IPluginLP.Ordertype.Rechnung And Not String.IsNullOrEmpty(rowAuftrag("Konditionen_Skonto_Text_Rechng")) Then
            ' CRLF is written as the character reference &#x85; so the line break reaches the
            ' layout inside the XML.
            xmlDaten.Auftrag.Zahlungsbedingung = Replace(rowAuftrag("Konditionen_Skonto_Text_Rechng"), vbCrLf, "&#x85;")
        Else
            ' Documents other than invoices, and invoices with no separate invoice discount text,
            ' use the general discount text. Its CRLFs are replaced the same way.
            xmlDaten.Auftrag.Zahlungsbedingung = Replace(rowAuftrag("Konditionen_Skonto_Text"), vbCrLf, "&#x85;")
        End If


        xmlDaten.Auftrag.Lieferart = rowAuftrag("Konditionen_Lieferart")
        ' Betreffbezug is set only when a delivery-note number exists. There is no fallback to the
        ' confirmation here.
        If Not String.IsNullOrEmpty(Lieferscheinnummer) Then
            xmlDaten.Auftrag.Betreffbezug = "Zu Lieferschein Nr.: " & Lieferscheinnummer
        End If

        xmlDaten.Auftrag.BestellNr = rowAuftrag("BestellNr")
        xmlDaten.Auftrag.KundenNr = rowAuftrag("KundenNr")

        xmlDaten.Auftrag.Kundengruppe = lc.GetValue("SELECT szBezeichnung FROM FK_Kundengruppen WHERE lID = " & rowAuftrag("lKundengruppenID"))

        xmlDaten.Auftrag.AuftragsNr = AuftragsNr

        ' The array matches the row count exactly, and zero rows give an empty array. Index pos in
        ' the loop maps one-to-one onto the table row.
        ReDim xmlDaten.Auftrag.Auftragspos(AuftragsPos.Rows.Count - 1)
        For pos = 0 To AuftragsPos.Rows.Count - 1
            rowProdukt = FixRow4xsl(FixRow(AuftragsPos.Rows(pos)))

            xmlDaten.Auftrag.Auftragspos(pos).Pos_Type = rowProdukt("PosTyp")

            ' rowArtikel is reset for each position so article data cannot carry over. Without an
            ' ArtikelNr, the barcode Try below fails at its first statement, so EAN, label and
            ' batch fields stay empty.
            rowArtikel = Nothing
            If Not String.IsNullOrEmpty(rowProdukt("ArtikelNr")) Then
                rowArtikel = FixRow4xsl(FixRow(lc.GetRow("SELECT * FROM FK_Artikel WHERE ArtikelNr = '" & Replace(rowProdukt("ArtikelNr").ToString, "'", "''") & "'")))
                Try
                    xmlDaten.Auftrag.Auftragspos(pos).AFF1 = rowArtikel("szUserdefined1")
                    xmlDaten.Auftrag.Auftragspos(pos).AFF2 = rowArtikel("szUserdefined2")
                    xmlDaten.Auftrag.Auftragspos(pos).AFF3 = rowArtikel("szUserdefined3")
                    xmlDaten.Auftrag.Auftragspos(pos).AFF4 = rowArtikel("szUserdefined4")
                    xmlDaten.Auftrag.Auftragspos(pos).AFF5 = rowArtikel("szUserdefined5")
                    xmlDaten.Auftrag.Auftragspos(pos).AFF6 = rowArtikel("szUserdefined6")
                Catch ex As Exception

                End Try
            End If

            ' A running net total: Uebertrag and Zwischensumme hold the sum up to and including
            ' this position. For example, nets 10.00 and 5.50 give 10.00, then 15.50.
            gesummt += rowProdukt("Summen_netto")

            ' ToString uses the current culture, so these strings may carry a comma decimal
            ' separator. This is why the ZUGFeRD totals later swap "," for "." before calling Val.
            xmlDaten.Auftrag.Auftragspos(pos).Artikel_EZP = Val(rowProdukt("Summen_preis")).ToString("0.0000")
            xmlDaten.Auftrag.Auftragspos(pos).Artikel_EZPbrutto = Val(rowProdukt("dftArtikelpreisBrutto")).ToString("0.0000")

            xmlDaten.Auftrag.Auftragspos(pos).Artikel_GSP = Val(rowProdukt("Summen_netto")).ToString("0.00")
            xmlDaten.Auftrag.Auftragspos(pos).Pos_Gesamt_UST = Val(rowProdukt("Summen_ust_gesamt")).ToString("0.00")
            ' Gross is net plus position VAT. For example, 100 + 19 gives 119.00.
            xmlDaten.Auftrag.Auftragspos(pos).Artikel_GSPbrutto = Val(rowProdukt("Summen_netto") + rowProdukt("Summen_ust_gesamt")).ToString("0.00")
            xmlDaten.Auftrag.Auftragspos(pos).Artikel_NR = rowProdukt("ArtikelNr")
            xmlDaten.Auftrag.Auftragspos(pos).Artikel_Rabatt = Val(rowProdukt("Summen_rabatt_proz")).ToString("0.00")
            ' Without an article name, the position text becomes the main text and Artikel_Text2
            ' stays unset.
            If String.IsNullOrEmpty(rowProdukt("Artikel_Bezeichnung")) Then
                xmlDaten.Auftrag.Auftragspos(pos).Artikel_Text = rowProdukt("PosText")
            Else
                xmlDaten.Auftrag.Auftragspos(pos).Artikel_Text = rowProdukt("Artikel_Bezeichnung")
                xmlDaten.Auftrag.Auftragspos(pos).Artikel_Text2 = rowProdukt("PosText")
            End If

            xmlDaten.Auftrag.Auftragspos(pos).Einheit = rowProdukt("Artikel_Einheit")

            ' The weight is kg per unit times quantity, rounded to 4 places, and the rounded value
            ' is added to the total. For example, 0.25 × 3 gives 0.75.
            xmlDaten.Auftrag.Auftragspos(pos).Pos_Gesamt_Gewicht = Math.Round(rowProdukt("Artikel_kg_Einheit") * rowProdukt("Artikel_Menge"), 4)
            xmlDaten.Auftrag.Gesamtgewicht += Math.Round(rowProdukt("Artikel_kg_Einheit") * rowProdukt("Artikel_Menge"), 4)
            xmlDaten.Auftrag.Auftragspos(pos).Menge = Val(rowProdukt("Artikel_Menge")).ToString("0.0000")
            ' Positions of type 2, 3 or 33 get no position number.
            If Not (rowProdukt("PosTyp") = 3 Or rowProdukt("PosTyp") = 2 Or rowProdukt("PosTyp") = 33) Then
                xmlDaten.Auftrag.Auftragspos(pos).PositionNr = rowProdukt("szPosNr")
            End If
            xmlDaten.Auftrag.Auftragspos(pos).Uebertrag = Val(gesummt).ToString("0.00")
            xmlDaten.Auftrag.Auftragspos(pos).Ust_Proz = Val(rowProdukt("Summen_ust_proz")).ToString("0.00")
            xmlDaten.Auftrag.Auftragspos(pos).Zwischensumme = gesummt
            ' The current date is used here, not a stored date.
            xmlDaten.Auftrag.Auftragspos(pos).Pos_Eingang = Now.ToString("dd.MM.yyyy")

            Try
                xmlDaten.Auftrag.Auftragspos(pos).Pos_EAN = rowArtikel("szHauptbarcode")
                ' When the profile's Specialcode contains "1010", the label count and MHD come
                ' from matching rows of the frmPack grid, and the last match wins. Batch numbers
                ' come from the serial-number tables, with the profile's blocked-batch suffix
                ' removed. Otherwise GetChargenliste is given the position's LNr.
                If selectedProfile.Specialcode.Contains("1010") Then
                    For Each nr As DataGridViewRow In frmPack.dgv.Rows
                        If nr.Cells("Artikel").Value = rowProdukt("ArtikelNr") Then
                            xmlDaten.Auftrag.Auftragspos(pos).Pos_Etikettenanzahl = nr.Cells("ausdrucksanzahl").Value
                            xmlDaten.Auftrag.Auftragspos(pos).Pos_MHD = nr.Cells("mhd").Value
                        End If
                    Next

                    Dim Chargen As String = lc.GetValue("SELECT szSerienNr FROM FK_SerienNr s, FK_SerNrAuftPos p WHERE p.lSerienNrID = s.lID AND p.szAuftragsNr = '" & AuftragsNrSql & "' AND p.lArtikelID = '" & rowArtikel("SheetNr") & "'")

                    Chargen = Replace(Chargen, selectedProfile.gesperrte_Chargen_Suffix, "")
                    xmlDaten.Auftrag.Auftragspos(pos).Pos_Charge = Chargen
                Else
                    xmlDaten.Auftrag.Auftragspos(pos).Pos_Charge = GetChargenliste(rowProdukt("LNr"))
                End If
            Catch ex As Exception

            End Try

        Next

        ' For example, Summen_netto_haupt 200 with Konditionen_Rabatt 10 gives 190.00 after the
        ' discount, and the discount line "-10.00".
        If rowAuftrag("Konditionen_Rabatt_Proz") > 0 Then

            xmlDaten.Auftrag.RabattaufHauptleistung.AUFTR_GESAMT_HAUPTL_NET = Val(rowAuftrag("Summen_netto_haupt")).ToString("0.00")
            xmlDaten.Auftrag.RabattaufHauptleistung.ZWS_AUFTR_GESAUFTR_DEM = "Zwischensumme"
            xmlDaten.Auftrag.AUFTR_IST_GES_RAB_BETRAG_Text.hl = "abzgl. " & Val(rowAuftrag("Konditionen_Rabatt_Proz")).ToString("0.00") & "% Gesamtrabatt"
            xmlDaten.Auftrag.AUFTR_IST_GES_RAB_BETRAG_Text.AUFTR_NET_HAUPTL_NACH_RAB_ABZUG = Val(rowAuftrag("Summen_netto_haupt") - rowAuftrag("Konditionen_Rabatt")).ToString("0.00")
            xmlDaten.Auftrag.AUFTR_IST_GES_RAB_BETRAG_Text.AUFTR_RAB_GESAUFTR_DEM = "-" & Val(rowAuftrag("Konditionen_Rabatt")).ToString("0.00")


        End If

        ' Only text and net amount are taken from the PosTyp 3/33 rows here.
        ReDim xmlDaten.Auftrag.NBL(dtNBL.Rows.Count - 1)
        For pos = 0 To dtNBL.Rows.Count - 1
            rowNBL = FixRow(dtNBL.Rows(pos))
            xmlDaten.Auftrag.NBL(pos).Nebenleistungen_Text = rowNBL("PosText")
            xmlDaten.Auftrag.NBL(pos).Nebenleistungen_Betrag = Val(rowNBL("Summen_netto")).ToString("0.00")
        Next pos
        xmlDaten.Auftrag.GesamtNettoText = "Gesamt Netto"
        ' For example, 200 main + 15 ancillary − 10 discount gives 205.00.
        xmlDaten.Auftrag.GesamtNetto = Val(rowAuftrag("Summen_netto_haupt") + rowAuftrag("Summen_netto_neben") - rowAuftrag("Konditionen_Rabatt")).ToString("0.00")

        ' Main-rate rows take indices 0..g−1 and ancillary rows g onward. For example, with 2 main
        ' rates and 1 ancillary rate, the ancillary row lands at index 2.
        ReDim xmlDaten.Auftrag.SteuerAusgabe(dtSteuerNeben.Rows.Count + dtSteuerGrp.Rows.Count - 1)
        'hole die Steuern vom Typ (Produkt)
        For Row = 0 To dtSteuerGrp.Rows.Count - 1

            rowSteuer = FixRow(dtSteuerGrp.Rows(Row))

            ' A rate row is shown as tax-free only when the order is flagged tax-free and that
            ' rate's VAT sum is 0. Otherwise it prints the rate and amount.
            If rowAuftrag("bKonditionen_keine_ust") = 1 And rowSteuer("UstSumme") = 0 Then

                ' The country code is wrapped in commas so only whole entries match. For example,
                ' ",DE," matches, while a partial or empty code does not match any entry.
                If ",BE,BG,CZ,DK,DE,EE,IE,EL,ES,FR,HR,IT,CY,LV,LT,LU,HU,MT,NL,AT,PL,PT,RO,SI,SK,FI,SE,".Contains("," & Versandart.GetIsoCode(rowAuftrag("Anschrift_Land"), Versandart.isocode.ISO_3166_ALPHA_2) & ",") Then
                    If String.IsNullOrEmpty(rowAuftrag("Kontierung_EG_ID_Nr")) Then
                        xmlDaten.Auftrag.SteuerAusgabe(Row).SteuernAusgabeNBL = "steuerfrei"
                    ElseIf rowAuftrag("Kontierung_EG_ID_Nr").ToString().StartsWith("DE") Then
                        xmlDaten.Auftrag.SteuerAusgabe(Row).SteuernAusgabeNBL = "steuerfrei"
                    Else
                        xmlDaten.Auftrag.SteuerAusgabe(Row).SteuernAusgabeNBL = "steuerfrei (innergemeinschaftliche Lieferung)"
                    End If
                Else
                    xmlDaten.Auftrag.SteuerAusgabe(Row).SteuernAusgabeNBL = "steuerfrei (Ausfuhrlieferung)"
                End If
                ' These are fixed literals with a comma. The formatted amounts around them follow
                ' the current culture.
                xmlDaten.Auftrag.SteuerAusgabe(Row).AusgabeSteuerBetrag = "0,00"
                xmlDaten.Auftrag.SteuerAusgabe(Row).SteuernAusgabeSatz = "0,00"
                xmlDaten.Auftrag.SteuerAusgabe(Row).SteuernAusgabeArt = ""
                xmlDaten.Auftrag.SteuerAusgabe(Row).SteuernAusgabe = Val(rowSteuer("Summe_netto")).ToString("0.00")
                xmlDaten.Auftrag.SteuerAusgabe(Row).SteuernAusgabeBrutto = Val(rowSteuer("Summe_brutto")).ToString("0.00")

            Else

                xmlDaten.Auftrag.SteuerAusgabe(Row).AusgabeSteuerBetrag = Val(rowSteuer("UstSumme")).ToString("0.00")
                xmlDaten.Auftrag.SteuerAusgabe(Row).SteuernAusgabeNBL = "zzgl. " & Val(rowSteuer("UstSatz")).ToString("0.00") & " % USt. auf"
                xmlDaten.Auftrag.SteuerAusgabe(Row).SteuernAusgabeSatz = Val(rowSteuer("UstSatz")).ToString("0.00")
                xmlDaten.Auftrag.SteuerAusgabe(Row).SteuernAusgabeArt = ""
                xmlDaten.Auftrag.SteuerAusgabe(Row).SteuernAusgabe = Val(rowSteuer("Summe_netto")).ToString("0.00")
                xmlDaten.Auftrag.SteuerAusgabe(Row).SteuernAusgabeBrutto = Val(rowSteuer("Summe_brutto")).ToString("0.00")

            End If
        Next Row


        'hole die Steuern vom Typ (Nebenleistung)
        For Row = 0 To dtSteuerNeben.Rows.Count - 1

            rowSteuer = FixRow(dtSteuerNeben.Rows(Row))

            If rowAuftrag("bKonditionen_keine_ust") = 1 And rowSteuer("UstSumme") = 0 Then
                ' Tax-free ancillary rows leave AusgabeSteuerBetrag unset.
                xmlDaten.Auftrag.SteuerAusgabe(Row + dtSteuerGrp.Rows.Count).SteuernAusgabeNBL = "steuerfreie Nebenleistungen"
                xmlDaten.Auftrag.SteuerAusgabe(Row + dtSteuerGrp.Rows.Count).SteuernAusgabeSatz = "0,00"
                xmlDaten.Auftrag.SteuerAusgabe(Row + dtSteuerGrp.Rows.Count).SteuernAusgabeArt = "Nebenleistungen"
                xmlDaten.Auftrag.SteuerAusgabe(Row + dtSteuerGrp.Rows.Count).SteuernAusgabe = Val(rowSteuer("Summe_netto")).ToString("0.00")
                xmlDaten.Auftrag.SteuerAusgabe(Row + dtSteuerGrp.Rows.Count).SteuernAusgabeBrutto = Val(rowSteuer("Summe_brutto")).ToString("0.00")
            Else

                xmlDaten.Auftrag.SteuerAusgabe(Row + dtSteuerGrp.Rows.Count).AusgabeSteuerBetrag = Val(rowSteuer("UstSumme")).ToString("0.00")
                xmlDaten.Auftrag.SteuerAusgabe(Row + dtSteuerGrp.Rows.Count).SteuernAusgabeNBL = "zzgl. " & Val(rowSteuer("UstSatz")).ToString("0.00") & " % USt. auf Nebenleistungen"
                xmlDaten.Auftrag.SteuerAusgabe(Row + dtSteuerGrp.Rows.Count).SteuernAusgabeArt = "Nebenleistungen"
                xmlDaten.Auftrag.SteuerAusgabe(Row + dtSteuerGrp.Rows.Count).SteuernAusgabeSatz = Val(rowSteuer("UstSatz")).ToString("0.00")
                xmlDaten.Auftrag.SteuerAusgabe(Row + dtSteuerGrp.Rows.Count).SteuernAusgabe = Val(rowSteuer("Summe_netto")).ToString("0.00")
                xmlDaten.Auftrag.SteuerAusgabe(Row + dtSteuerGrp.Rows.Count).SteuernAusgabeBrutto = Val(rowSteuer("Summe_brutto")).ToString("0.00")
            End If

        Next Row

        xmlDaten.Auftrag.Gesamtbetragtext = "Gesamtbetrag"
        ' The grand total is taken as stored on the header row, not recomputed from the tax rows.
        xmlDaten.Auftrag.Gesamtbetrag = Val(rowAuftrag("Summen_gesamt")).ToString("0.00")

        ' The folder is created on first use. The data XML and factur-x.xml are both written here.
        Dim AppDataFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\" & Application.ProductName
        verzeichnis = AppDataFolder & "\tmp"
        If Not Directory.Exists(verzeichnis) Then
            XMLF = Directory.CreateDirectory(verzeichnis)
        End If

        Try
            ' A serialization error is only logged, and the function still returns the file path
            ' below.
            Serializer.SerializeProfile(xmlDaten, verzeichnis & "\" & pdfÜberschrift & "-" & AuftragsNr & ".xml", GetType(Data), "", "Ust_Proz", "Ust-Proz")
        Catch ex As Exception
            AddLog(ex.Message, "", LogIcons.Error)
        End Try

        'The factur-x xml creation will be done here
        If ZugferdChk(AuftragsNr, AuftragsKennung) Then

            ' The invoice number and date come from the header row, and the currency is fixed to
            ' EUR.
            ZFdesc = InvoiceDescriptor.CreateInvoice(rowAuftrag("AuftragsNr"),
                                          rowAuftrag("Datum_erfassung"),
                                          CurrencyCodes.EUR)
            ZFdesc.Name = "WARENRECHNUNG"

            ZFdesc.ReferenceOrderNo = xmlDaten.Auftrag.BestellNr
            ' The buyer name is the company when one is set, or else the personal name. The buyer
            ' country is DE in both branches.
            If String.IsNullOrEmpty(xmlDaten.Auftrag.Adresse.KundeFirma) Then
                ZFdesc.SetBuyer(xmlDaten.Auftrag.Adresse.KundeNameVorname,
                                rowAuftrag("Anschrift_Plz"),
                                rowAuftrag("Anschrift_Ort"),
                                xmlDaten.Auftrag.Adresse.KundeStrasse,
                                CountryCodes.DE,
                                rowAuftrag("KundenNr"),
                                Nothing, "")
            Else
                ZFdesc.SetBuyer(rowAuftrag("Anschrift_Firma"),
                                rowAuftrag("Anschrift_Plz"),
                                rowAuftrag("Anschrift_Ort"),
                                xmlDaten.Auftrag.Adresse.KundeStrasse,
                                CountryCodes.DE,
                                rowAuftrag("KundenNr"),
                                Nothing, "")
            End If
            ZFdesc.AddBuyerTaxRegistration(xmlDaten.Auftrag.Infoblock.KdUSTIDNR, TaxRegistrationSchemeID.VA)
            ' The profile's contact person takes priority over first name plus last name.
            If String.IsNullOrEmpty(selectedProfile.v_AbsenderKontaktPerson) Then
                ZFdesc.SetSellerContact(selectedProfile.v_AbsenderVorname & " " & selectedProfile.v_AbsenderNachname, "", "", "", "")
            Else
                ZFdesc.SetSellerContact(selectedProfile.v_AbsenderKontaktPerson, "", "", "", "")
            End If
            Dim LegalOrganization As New s2industries.ZUGFeRD.LegalOrganization
            ZFdesc.SetSeller(selectedProfile.v_AbsenderFirma, selectedProfile.v_AbsenderPlz,
                                          selectedProfile.v_AbsenderOrt, selectedProfile.v_AbsenderStrasse & " " & selectedProfile.v_AbsenderHausNr,
                                          CountryCodes.DE, "0")
            ' The tax number is registered under scheme FC and the EU ID under VA.
            ZFdesc.AddSellerTaxRegistration(Steuernummer, TaxRegistrationSchemeID.FC)
            ZFdesc.AddSellerTaxRegistration(Firma_EU_IDnr, TaxRegistrationSchemeID.VA)
            ' When a Kennung 1 row exists, the buyer's own order number is the reference if one is
            ' set, or otherwise the confirmation number.
            If Not rowAuftrageAB Is Nothing Then
                If String.IsNullOrEmpty(xmlDaten.Auftrag.BestellNr) Then
                    ZFdesc.SetBuyerOrderReferenceDocument(rowAuftrageAB("AuftragsNr"))
                Else
                    ZFdesc.SetBuyerOrderReferenceDocument(xmlDaten.Auftrag.BestellNr)
                End If

            End If

            If Not rowAuftrageLRV Is Nothing Then
                ZFdesc.SetDeliveryNoteReferenceDocument(rowAuftrageLRV("AuftragsNr"))
            End If

            ' Unlike the XML dates, this conversion is not wrapped in a Try.
            ZFdesc.ActualDeliveryDate = CDate(rowAuftrag("tsLieferTermin"))

            ' Culture-formatted strings are turned back into numbers by swapping "," for "."
            ' because Val reads only "." as a decimal point. For example, "205,00" becomes 205.
            ' The tax total is the grand total minus the net total, e.g. 243.95 − 205.00 = 38.95,
            ' and the prepaid amount is 0.
            ZFdesc.SetTotals(Val(rowAuftrag("Summen_netto_haupt")),
                    Val(rowAuftrag("Summen_netto_neben")),
                    Val(rowAuftrag("Konditionen_Rabatt")),
                    Val(xmlDaten.Auftrag.GesamtNetto.ToString.Replace(",", ".")),
                    Val(xmlDaten.Auftrag.Gesamtbetrag.ToString.Replace(",", ".")) - Val(xmlDaten.Auftrag.GesamtNetto.ToString.Replace(",", ".")),
                    Val(xmlDaten.Auftrag.Gesamtbetrag.ToString.Replace(",", ".")),
                    0,
                    Val(xmlDaten.Auftrag.Gesamtbetrag.ToString.Replace(",", ".")))

            ' Each main rate absorbs the ancillary net and VAT of the same rate; Ust_Satz collects
            ' that net amount. For example, 200/38.00 at 19 % plus ancillary 15/2.85 at 19 % gives
            ' 215 and 40.85. Ancillary rates without a matching main rate are not added. Category
            ' Z is used for rate 0 and S otherwise.
            For steuerzeilen = 0 To dtSteuerGrp.Rows.Count - 1
                Dim Ust_Satz As Double = 0
                Dim Ust_Summ As Double = 0

                For abgabeusts = 0 To dtSteuerNeben.Rows.Count - 1
                    If dtSteuerGrp.Rows(steuerzeilen)("UstSatz") = dtSteuerNeben.Rows(abgabeusts)("UstSatz") Then
                        Ust_Satz = Val(dtSteuerNeben.Rows(abgabeusts)("Summe_netto"))
                        Ust_Summ = Val(dtSteuerNeben.Rows(abgabeusts)("UstSumme"))
                    End If
                Next
                ZFdesc.AddApplicableTradeTax(Val(dtSteuerGrp.Rows(steuerzeilen)("Summe_netto")) + Ust_Satz,
                                                   Val(dtSteuerGrp.Rows(steuerzeilen)("UstSatz")),
                                                   Val(dtSteuerGrp.Rows(steuerzeilen)("UstSumme")) + Ust_Summ,
                                                   TaxTypes.VAT, If(Val(dtSteuerGrp.Rows(steuerzeilen)("UstSatz")) = 0, TaxCategoryCodes.Z, TaxCategoryCodes.S))
            Next
            ' For example, "RG-4711".
            ZFdesc.PaymentReference = "RG-" & rowAuftrag("AuftragsNr")

            ' Branches are tried in order, and the first match wins. Skonto days give a due date
            ' of the document date plus those days, e.g. 01.03. + 10 becomes 11.03. Payment-target
            ' days come next, then "Rechnung"/"Invoice" in either text. The two last branches give
            ' the same debit setup whatever the paid flag says.
            If rowAuftrag("Konditionen_Skonto_Tage") > 0 Then
                ZFdesc.AddTradePaymentTerms(rowAuftrag("Konditionen_Skonto_Text_Rechng"), CDate(rowAuftrag("Datum_erfassung")).AddDays(rowAuftrag("Konditionen_Skonto_Tage")), PaymentTermsType.Skonto, rowAuftrag("Konditionen_Skonto_Tage"), rowAuftrag("Konditionen_Skonto_Proz"))
                ZFdesc.SetPaymentMeans(PaymentMeansTypeCodes.CreditTransfer, "")
            ElseIf rowAuftrag("Konditionen_Ziel_Tage") > 0 Then
                ZFdesc.SetPaymentMeans(PaymentMeansTypeCodes.CreditTransfer, "")
                ZFdesc.AddTradePaymentTerms(rowAuftrag("Konditionen_Skonto_Text_Rechng"), CDate(rowAuftrag("Datum_erfassung")).AddDays(rowAuftrag("Konditionen_Ziel_Tage")))
            ElseIf rowAuftrag("Konditionen_Zahlungsbedingung").ToString.Contains("Rechnung") Or rowAuftrag("Konditionen_Zahlungsbedingung").ToString.Contains("Invoice") Then
                ZFdesc.SetPaymentMeans(PaymentMeansTypeCodes.CreditTransfer, "")
                ZFdesc.AddTradePaymentTerms(rowAuftrag("Konditionen_Skonto_Text_Rechng"))
            ElseIf rowAuftrag("Konditionen_Skonto_Text_Rechng").ToString.Contains("Rechnung") Or rowAuftrag("Konditionen_Skonto_Text_Rechng").ToString.Contains("Invoice") Then
                ZFdesc.SetPaymentMeans(PaymentMeansTypeCodes.CreditTransfer, "")
                ZFdesc.AddTradePaymentTerms(rowAuftrag("Konditionen_Skonto_Text_Rechng"))
            ElseIf rowAuftrag("bStatus_bezahlt") = 1 Then
                ZFdesc.SetPaymentMeans(PaymentMeansTypeCodes.AutomatedClearingHouseDebit, "")
                ZFdesc.AddTradePaymentTerms(rowAuftrag("Konditionen_Skonto_Text_Rechng"))
            Else
                ZFdesc.SetPaymentMeans(PaymentMeansTypeCodes.AutomatedClearingHouseDebit, "")
                ZFdesc.AddTradePaymentTerms(rowAuftrag("Konditionen_Skonto_Text_Rechng"))
            End If


            ' A creditor account is added only when the profile has an IBAN, and the BIC is passed
            ' along with it.
            If Not String.IsNullOrEmpty(selectedProfile.v_KontoIBAN) Then
                ZFdesc.AddCreditorFinancialAccount(selectedProfile.v_KontoIBAN, selectedProfile.v_KontoBIC)
            End If
            ' Line items follow the same LfdNr order as the XML positions, numbered from 1.
            ' PositionNr is assigned again under the same PosTyp rule.
            For productcount = 0 To AuftragsPos.Rows.Count - 1
                rowProdukt = FixRow4xsl(FixRow(AuftragsPos.Rows(productcount)))

                ' The "®" sign is stripped from the name before it is used for the line item.
                rowProdukt("Artikel_Bezeichnung") = rowProdukt("Artikel_Bezeichnung").ToString.Replace("®", "")
                If Not (rowProdukt("PosTyp") = 3 Or rowProdukt("PosTyp") = 2 Or rowProdukt("PosTyp") = 33) Then
                    xmlDaten.Auftrag.Auftragspos(productcount).PositionNr = rowProdukt("szPosNr")
                End If

                ' An empty name becomes "manual position". The unit is C62 with a basis quantity
                ' of 1, and the category is Z for 0 % and S otherwise.
                ZFdesc.AddTradeLineItem(productcount + 1, IIf(String.IsNullOrEmpty(rowProdukt("Artikel_Bezeichnung")), "manual position", rowProdukt("Artikel_Bezeichnung").ToString),
                        rowProdukt("PosText").ToString, QuantityCodes.C62, 1,
                        Val(rowProdukt("dftArtikelpreisBrutto")),
                        Val(rowProdukt("dftArtikelpreisNetto")),
                        Val(rowProdukt("Artikel_Menge")),
                        Val(rowProdukt("Summen_netto")),
                        TaxTypes.VAT, If(Val(rowProdukt("Summen_ust_proz")) = 0, TaxCategoryCodes.Z, TaxCategoryCodes.S),
                        Val(rowProdukt("Summen_ust_proz")), Nothing,
                        New GlobalID(GlobalIDSchemeIdentifiers.CompanyNumber, rowProdukt("ArtikelNr")))
            Next
            For productcount = 0 To dtNBL.Rows.Count - 1
                rowProdukt = FixRow4xsl(FixRow(dtNBL.Rows(productcount)))

                ' Numbering continues after the main positions. For example, with 3 positions, the
                ' first ancillary line is 4.
                ZFdesc.AddTradeLineItem(productcount + AuftragsPos.Rows.Count + 1, IIf(String.IsNullOrEmpty(rowProdukt("Artikel_Bezeichnung")), "manual position", rowProdukt("Artikel_Bezeichnung").ToString),
                                rowProdukt("PosText").ToString, QuantityCodes.C62, 1,
                                Val(rowProdukt("dftArtikelpreisBrutto")),
                                Val(rowProdukt("dftArtikelpreisNetto")),
                                Val(rowProdukt("Artikel_Menge")),
                                Val(rowProdukt("Summen_netto")),
                                TaxTypes.VAT, If(Val(rowProdukt("Summen_ust_proz")) = 0, TaxCategoryCodes.Z, TaxCategoryCodes.S),
                                Val(rowProdukt("Summen_ust_proz")), Nothing,
                                New GlobalID(GlobalIDSchemeIdentifiers.CompanyNumber, rowProdukt("ArtikelNr")))
            Next

            Dim fs As FileStream
            ' FileMode.Create overwrites factur-x.xml on every call. It is saved as CII with the
            ' Basic profile.
            fs = New FileStream(AppDataFolder & "\tmp\factur-x.xml", FileMode.Create, FileAccess.Write)
            ZFdesc.Save(fs, ZUGFeRDVersion.Version23, s2industries.ZUGFeRD.Profile.Basic, ZUGFeRDFormats.CII)
            fs.Flush()
            fs.Close()

        End If

        ' The returned path is the data XML, not factur-x.xml, and it is returned even if its
        ' serialization failed.
        Return verzeichnis & "\" & pdfÜberschrift & "-" & AuftragsNr & ".xml"

    End Function

End Class
