' Builds the XML data for an article label from one order and writes it to a file. The order
' header, its companion record with AuftragsKennung 2 from the same Vorgang, the main and
' secondary positions, and the tax sum rows are queried first. These fill a Data object: address
' and info block, a single label position, discount, secondary services and tax lines. Profile
' special codes 1014 and 1015 switch how the article fields and label count are filled. The object
' is then serialized into the profile's PDF export folder, and the path is returned.
Imports System.Data.OleDb
Imports LexCom.BaseClass
Imports LexCom.XLexCom
Imports System.Data.SqlClient

Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports LexCom

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "ZalleNor XML"

    ''' <summary>
    ''' Poitionsnummer is a zero-based index into the main positions ordered by LfdNr, so it must
    ''' point at an existing row. Menge overrides the printed quantity unless it is 0, and
    ''' Etikettenanzahl is used as the label count except under special code 1014.
    ''' </summary>
    Private Function ExportLxXML4AuftragArtikelLabel(AuftragsNr As String, AuftragsKennung As IPluginLP.Ordertype, Etikettenanzahl As Double, Menge As Double, Optional pdfÜberschrift As String = "Etikett", Optional Poitionsnummer As Integer = 0) As String
        Dim XmlExportData As New Data
        Dim szSQL As String
        Dim AuftragRow As DataRow
        Dim ArtikelRow As DataRow
        Dim PosTableHaupt As DataTable
        Dim PosTableNeben As DataTable
        Dim PosTableSumme As DataTable
        Dim NebenTable As DataTable
        Dim SumPosNettoHaupt As Double
        ' Both tax numbers are read from their tables without a filter and go unchanged into the
        ' info block.
        Dim USTNR As String = lc.GetValue("SELECT szEUID FROM LX_FIRMA")
        Dim STNR As String = lc.GetValue("SELECT szSteuerNr FROM LX_FINAMT")
        Dim RowWithID As DataRow

        ' An empty heading falls back to the enum name of the order type. The heading feeds the
        ' log text, Betreff_NR and the file name, so for example "Etikett" and order 4711 give
        ' "Etikett-4711.xml".
        If String.IsNullOrEmpty(pdfÜberschrift) Then pdfÜberschrift = AuftragsKennung.ToString
        ' Single quotes in the order number are doubled so that the value stays inside its SQL
        ' string literal.
        szSQL = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung = '" & AuftragsKennung & "' AND AuftragsNr = '" & Replace(AuftragsNr, "'", "''") & "'"

        AuftragRow = lc.GetRow(szSQL)
        If AuftragRow IsNot Nothing Then
            AuftragRow = FixRow(AuftragRow)
        Else
            ' Without an order header nothing else can be filled, so the method logs and returns
            ' before any file is written.
            AddLog("XML Export " & pdfÜberschrift & " " & AuftragsNr & " existiert nicht", , frmMain.LogIcons.Error)
            Return False
        End If

        ' Finds the record with AuftragsKennung 2 that shares the Vorgang of this order. It
        ' supplies the delivery address and, for a Lieferschein, the Bearbeiter; it may be
        ' missing, so every use below checks it for Nothing.
        szSQL = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung = 2 AND VorgangNr = (SELECT VorgangNr FROM FK_Auftrag WHERE AuftragsKennung = '" & AuftragsKennung & "' AND AuftragsNr = '" & Replace(AuftragsNr, "'", "''") & "')"

        RowWithID = lc.GetRow(szSQL)

        ' PosTyp 3 rows are kept out of the main positions and read separately as secondary
        ' services below. LfdNr order fixes which row Poitionsnummer picks.
        szSQL = "SELECT * FROM FK_AuftragPos WHERE PosTyp <> 3 AND AuftragsKennung = '" & AuftragsKennung & "' AND AuftragsNr = '" & Replace(AuftragRow.Item("AuftragsNr").ToString, "'", "''") & "' ORDER BY LfdNr"

        PosTableHaupt = lc.GetTable(szSQL)

        If PosTableHaupt Is Nothing Then
            AddLog("es existiert keine Positionen im Auftrag " & AuftragsNr, , frmMain.LogIcons.Error)
            Return False
        End If

        szSQL = "SELECT * FROM FK_AuftragPos WHERE PosTyp = 3 AND AuftragsKennung = '" & AuftragsKennung & "' AND AuftragsNr = '" & Replace(AuftragRow.Item("AuftragsNr").ToString, "'", "''") & "' ORDER BY LfdNr"

        PosTableNeben = lc.GetTable(szSQL)

        szSQL = "SELECT * FROM FK_PosSum WHERE AuftragsKennung = '" & AuftragsKennung & "' AND AuftragsNr = '" & Replace(AuftragRow.Item("AuftragsNr").ToString, "'", "''") & "'"

        PosTableSumme = lc.GetTable(szSQL)

        szSQL = "SELECT * FROM FK_PosSumNeben WHERE AuftragsKennung = '" & AuftragsKennung & "' AND AuftragsNr = '" & Replace(AuftragRow.Item("AuftragsNr").ToString, "'", "''") & "'"

        NebenTable = lc.GetTable(szSQL)

        ' A flag value of 0 means the order is taxable ("JA"); any other value gives "NEIN".
        If AuftragRow.Item("bKonditionen_keine_ust") = 0 Then
            XmlExportData.Auftrag.Adresse.fSteuerbar = "JA"
        Else
            XmlExportData.Auftrag.Adresse.fSteuerbar = "NEIN"
        End If

        ' The salutation is only printed for a person. If first name and last name are both blank,
        ' or the salutation is "Firma", it stays empty: "Herr" with name "Meier" prints "Herr",
        ' while "Firma" prints nothing.
        If Not String.IsNullOrEmpty(AuftragRow.Item("Anschrift_Vorname").ToString.Trim & AuftragRow.Item("Anschrift_Name").ToString.Trim) AndAlso AuftragRow.Item("Anschrift_Anrede") <> "Firma" Then
            XmlExportData.Auftrag.Adresse.KundeAnrede = AuftragRow.Item("Anschrift_Anrede")
        Else
            XmlExportData.Auftrag.Adresse.KundeAnrede = String.Empty
        End If

        XmlExportData.Auftrag.Adresse.KundeAnsprech = AuftragRow.Item("Anschrift_Ansprech")
        XmlExportData.Auftrag.Adresse.KundeFirma = AuftragRow.Item("Anschrift_Firma")
        XmlExportData.Auftrag.Adresse.KundeLand = AuftragRow.Item("Anschrift_Land")
        XmlExportData.Auftrag.Adresse.KundeLandISO2 = Versandart.GetIsoCode(AuftragRow.Item("Anschrift_Land"), Versandart.isocode.ISO_3166_ALPHA_2)
        XmlExportData.Auftrag.Adresse.KundeNameVorname = AuftragRow.Item("Anschrift_Vorname") & " " & AuftragRow.Item("Anschrift_Name")
        XmlExportData.Auftrag.Adresse.KundePLZ_ORT = AuftragRow.Item("Anschrift_Plz") & " " & AuftragRow.Item("Anschrift_Ort")
        XmlExportData.Auftrag.Adresse.KundeStrasse = AuftragRow.Item("Anschrift_Strasse") & " " & AuftragRow.Item("Anschrift_HausNr")
        XmlExportData.Auftrag.Adresse.KundeZusatz = AuftragRow.Item("Anschrift_Zusatz")

        ' For a Lieferschein the Bearbeiter comes from the companion record when one exists; in
        ' every other case it comes from the order itself.
        If AuftragsKennung = IPluginLP.Ordertype.Lieferschein AndAlso RowWithID IsNot Nothing Then
            XmlExportData.Auftrag.Bearbeiter = RowWithID("Bearbeiter")
        Else
            XmlExportData.Auftrag.Bearbeiter = AuftragRow.Item("Bearbeiter")
        End If

        XmlExportData.Auftrag.AFF1 = AuftragRow.Item("szUserdefined1")
        XmlExportData.Auftrag.AFF2 = AuftragRow.Item("szUserdefined2")
        XmlExportData.Auftrag.AFF3 = AuftragRow.Item("szUserdefined3")
        XmlExportData.Auftrag.AFF4 = AuftragRow.Item("szUserdefined4")
        XmlExportData.Auftrag.AFF5 = AuftragRow.Item("szUserdefined5")
        XmlExportData.Auftrag.AFF6 = AuftragRow.Item("szUserdefined6")

        ' The delivery address is filled only when the companion record exists; otherwise all
        ' Lieferadresse fields keep their defaults.
        If RowWithID IsNot Nothing Then
            If Not String.IsNullOrEmpty(RowWithID.Item("Anschrift_Vorname").ToString.Trim & RowWithID.Item("Anschrift_Name").ToString.Trim) AndAlso RowWithID.Item("Anschrift_Anrede") <> "Firma" Then
                XmlExportData.Auftrag.Lieferadresse.LieferAnrede = RowWithID.Item("Anschrift_Anrede")
            Else
                XmlExportData.Auftrag.Lieferadresse.LieferAnrede = String.Empty
            End If

            XmlExportData.Auftrag.Lieferadresse.LieferAnsprech = RowWithID.Item("Anschrift_Ansprech")
            XmlExportData.Auftrag.Lieferadresse.LieferFirma = RowWithID.Item("Anschrift_Firma")
            XmlExportData.Auftrag.Lieferadresse.LieferLand = RowWithID.Item("Anschrift_Land")
            XmlExportData.Auftrag.Lieferadresse.LieferLandISO2 = Versandart.GetIsoCode(RowWithID.Item("Anschrift_Land"), Versandart.isocode.ISO_3166_ALPHA_2)
            XmlExportData.Auftrag.Lieferadresse.LieferNameVorname = RowWithID.Item("Anschrift_Vorname") & " " & RowWithID.Item("Anschrift_Name")
            XmlExportData.Auftrag.Lieferadresse.LieferPLZ_ORT = RowWithID.Item("Anschrift_Plz") & " " & RowWithID.Item("Anschrift_Ort")
            XmlExportData.Auftrag.Lieferadresse.LieferStrasse = RowWithID.Item("Anschrift_Strasse") & " " & RowWithID.Item("Anschrift_HausNr")
            XmlExportData.Auftrag.Lieferadresse.LieferZusatz = RowWithID.Item("Anschrift_Zusatz")
        End If

        ' Each date is converted on its own, so a missing or unparsable value only leaves that one
        ' date unset and does not stop the export.
        Try
            XmlExportData.Auftrag.Infoblock.Belegdatum = CDate(AuftragRow.Item("Datum_erfassung")).ToString("dd.MM.yyyy")
        Catch ex As Exception

        End Try

        Try
            ' Only dates after the year 2020 are written; anything earlier leaves Lieferdatum
            ' empty.
            If CDate(AuftragRow.Item("tsLieferTermin")).Year > 2020 Then
                XmlExportData.Auftrag.Infoblock.Lieferdatum = CDate(AuftragRow.Item("tsLieferTermin")).ToString("dd.MM.yyyy")
            End If
        Catch ex As Exception

        End Try

        Try
            XmlExportData.Auftrag.Infoblock.Leistungsdatum = CDate(AuftragRow.Item("Datum_Leistung")).ToString("dd.MM.yyyy")
        Catch ex As Exception

        End Try

        XmlExportData.Auftrag.Infoblock.Fax = AuftragRow.Item("Anschrift_Fax")
        XmlExportData.Auftrag.Infoblock.Kundennr = AuftragRow.Item("KundenNr")
        XmlExportData.Auftrag.Infoblock.SteuerNr = STNR
        XmlExportData.Auftrag.Infoblock.USTIDNR = USTNR

        If AuftragsKennung = IPluginLP.Ordertype.Lieferschein AndAlso RowWithID IsNot Nothing Then
            XmlExportData.Auftrag.Infoblock.Bearbeiter = RowWithID.Item("Bearbeiter")
        Else
            XmlExportData.Auftrag.Infoblock.Bearbeiter = AuftragRow.Item("Bearbeiter")
        End If
        ' An empty or missing representative name is normalized to String.Empty, so the XML never
        ' carries a null here.
        XmlExportData.Auftrag.Infoblock.Vertreter = lc.GetValue("SELECT szBezeichnung FROM FK_Vertreter WHERE lID = " & AuftragRow.Item("lVertreterID"), True)

        If String.IsNullOrEmpty(XmlExportData.Auftrag.Infoblock.Vertreter) Then
            XmlExportData.Auftrag.Infoblock.Vertreter = String.Empty
        End If


        XmlExportData.Auftrag.Infoblock.KdUSTIDNR = AuftragRow.Item("Kontierung_EG_ID_Nr")

        ' A tax-free order with no EU VAT ID of its own takes the customer master's ID instead. If
        ' the order is taxable, an empty ID stays empty.
        If String.IsNullOrEmpty(AuftragRow.Item("Kontierung_EG_ID_Nr")) AndAlso AuftragRow.Item("bKonditionen_keine_ust") = 1 Then
            XmlExportData.Auftrag.Infoblock.KdUSTIDNR = lc.GetValue("SELECT Kontierung_EG_ID_Nr FROM FK_Kunde WHERE KundenNr = '" & Replace(AuftragRow.Item("KundenNr").ToString, "'", "''") & "'")
        End If

        XmlExportData.Auftrag.Betreff_NR = pdfÜberschrift & " Nr. " & AuftragsNr
        ' Combines user field 2 with today's date as six digits (day, month, year), so the
        ' reference changes with each export day.
        XmlExportData.Auftrag.Bezug = AuftragRow.Item("szUserdefined2") & "-" & Now.ToString("ddMMyy")
        XmlExportData.Auftrag.Auftragsbeschreibung = AuftragRow.Item("Texte_Kopftext")
        XmlExportData.Auftrag.Betreffbezug = "Zu Lieferschein Nr.: ist noch auszulesen vom 21.02.2017"
        XmlExportData.Auftrag.BestellNr = AuftragRow.Item("BestellNr")
        XmlExportData.Auftrag.AuftragsNr = AuftragRow.Item("AuftragsNr")

        ' The array is sized for every main position, but the loop below fills only the slot at
        ' Poitionsnummer. The other slots keep their default values.
        ReDim XmlExportData.Auftrag.Auftragspos(PosTableHaupt.Rows.Count - 1)

        ' The loop runs exactly once, for the requested position. Because of this,
        ' SumPosNettoHaupt, Uebertrag and Zwischensumme all equal that one position's net amount.
        For durchlauf As Integer = Poitionsnummer To Poitionsnummer
            Dim PositionsRow As DataRow
            PositionsRow = FixRow(PosTableHaupt.Rows(durchlauf))

            ArtikelRow = FixRow(lc.GetRow("SELECT * FROM FK_Artikel WHERE ArtikelNr = '" & Replace(PositionsRow.Item("ArtikelNr").ToString, "'", "''") & "'"))

            SumPosNettoHaupt += PositionsRow.Item("Summen_netto")
            XmlExportData.Auftrag.Auftragspos(durchlauf).Pos_Type = PositionsRow.Item("PosTyp")
            XmlExportData.Auftrag.Auftragspos(durchlauf).Artikel_EZP = Val(PositionsRow.Item("Summen_preis")).ToString("0.0000")
            XmlExportData.Auftrag.Auftragspos(durchlauf).Artikel_GSP = Val(PositionsRow.Item("Summen_netto")).ToString("0.00")
            XmlExportData.Auftrag.Auftragspos(durchlauf).Artikel_NR = PositionsRow.Item("ArtikelNr")
            ' Val turns an empty discount into 0, so an empty field prints "0.00" with no percent
            ' sign, while "5" prints "5.00 %". The decimal separator follows the current culture.
            XmlExportData.Auftrag.Auftragspos(durchlauf).Artikel_Rabatt = Val(PositionsRow.Item("Summen_rabatt_proz")).ToString("0.00") & IIf(String.IsNullOrEmpty(PositionsRow.Item("Summen_rabatt_proz")), "", " %")

            ' Without an article description, the position text becomes the main text. Otherwise
            ' the description is the main text and the position text becomes the second line.
            If String.IsNullOrEmpty(PositionsRow.Item("Artikel_Bezeichnung")) Then
                XmlExportData.Auftrag.Auftragspos(durchlauf).Artikel_Text = PositionsRow.Item("PosText")
            Else
                XmlExportData.Auftrag.Auftragspos(durchlauf).Artikel_Text = PositionsRow.Item("Artikel_Bezeichnung")
                XmlExportData.Auftrag.Auftragspos(durchlauf).Artikel_Text2 = PositionsRow.Item("PosText")
                If selectedProfile.Specialcode.Contains("1015") Then
                    'Artikeltext stehen bleiben Nur erste Linie Bezeichnung anzeige sonst mehr Text als im Auftrag möglich
                    If Not String.IsNullOrEmpty(XmlExportData.Auftrag.Auftragspos(durchlauf).Artikel_Text2) AndAlso XmlExportData.Auftrag.Auftragspos(durchlauf).Artikel_Text2.Contains(vbCrLf) Then
                        ' Under special code 1015 only the first line of a multi-line position
                        ' text is kept; splitting into at most two parts leaves the rest in the
                        ' discarded second element.
                        XmlExportData.Auftrag.Auftragspos(durchlauf).Artikel_Text2 = Split(XmlExportData.Auftrag.Auftragspos(durchlauf).Artikel_Text2, vbCrLf, 2)(0)
                    End If
                End If
            End If

            XmlExportData.Auftrag.Auftragspos(durchlauf).Einheit = PositionsRow.Item("Artikel_Einheit")

            ' The position weight is the unit weight times the quantity, rounded to four places:
            ' 0.125 kg by 3 gives 0.375. The same value is also added to the order's total weight.
            XmlExportData.Auftrag.Auftragspos(durchlauf).Pos_Gesamt_Gewicht = CStr(Math.Round(PositionsRow.Item("Artikel_kg_Einheit") * PositionsRow.Item("Artikel_Menge"), 4))
            XmlExportData.Auftrag.Gesamtgewicht += Math.Round(PositionsRow.Item("Artikel_kg_Einheit") * PositionsRow.Item("Artikel_Menge"), 4)

            XmlExportData.Auftrag.Auftragspos(durchlauf).Menge = CStr(Menge)

            ' A Menge of 0 means no override, so the position's own quantity is printed.
            If Menge = 0 Then XmlExportData.Auftrag.Auftragspos(durchlauf).Menge = Val(PositionsRow.Item("Artikel_Menge")).ToString

            XmlExportData.Auftrag.Auftragspos(durchlauf).Pos_Gesamt_UST = Val(PositionsRow.Item("Summen_ust_gesamt")).ToString("0.00")

            XmlExportData.Auftrag.Auftragspos(durchlauf).Artikel_GSPbrutto = Val(PositionsRow.Item("Summen_netto") + PositionsRow.Item("Summen_ust_gesamt")).ToString("0.00")

            ' Types 2 and 3 get no position number; every other type takes szPosNr.
            If Not (PositionsRow.Item("PosTyp") = 3 Or PositionsRow.Item("PosTyp") = 2) Then
                XmlExportData.Auftrag.Auftragspos(durchlauf).PositionNr = PositionsRow.Item("szPosNr")
            End If

            XmlExportData.Auftrag.Auftragspos(durchlauf).Uebertrag = Val(SumPosNettoHaupt).ToString("0.00")
            XmlExportData.Auftrag.Auftragspos(durchlauf).Ust_Proz = Val(PositionsRow.Item("Summen_ust_proz")).ToString("0.00") & IIf(String.IsNullOrEmpty(PositionsRow.Item("Summen_ust_proz")), "", " %")
            XmlExportData.Auftrag.Auftragspos(durchlauf).Zwischensumme = SumPosNettoHaupt
            XmlExportData.Auftrag.Auftragspos(durchlauf).Pos_Eingang = Now.ToString("dd.MM.yyyy")
            ' Any exception in the article-dependent part is swallowed. If it happens, EAN, user
            ' fields, label count or batch can stay unset while the XML is still written.
            Try
                XmlExportData.Auftrag.Auftragspos(durchlauf).Pos_EAN = ArtikelRow.Item("szHauptbarcode")
                If String.IsNullOrEmpty(XmlExportData.Auftrag.Auftragspos(durchlauf).Pos_EAN) Then AddLog("im Artikel wurde kein EAN Code angegeben, erfordert der Ausdruck einen Barcode, kann kein Ausdruck erzeugt werden", , frmMain.LogIcons.Info)

                If selectedProfile.Specialcode.Contains("1014") Then
                    XmlExportData.Auftrag.Auftragspos(durchlauf).AFF1 = "Mat.: " & ArtikelRow.Item("szUserdefined3") & " St. (" & ArtikelRow.Item("szUserdefined4") & ")"
                    XmlExportData.Auftrag.Auftragspos(durchlauf).AFF2 = "SGW-Nr.: " & ArtikelRow.Item("szUserdefined5")
                    ' The label count is read from the article user field whose number is the
                    ' profile's Specialcodestring, so the column name is built at run time.
                    Dim ausKundenart As String = lc.GetValue("SELECT szUserdefined" & selectedProfile.Specialcodestring & " FROM FK_Artikel WHERE ArtikelNr = '" & Replace(PositionsRow.Item("ArtikelNr").ToString, "'", "''") & "'")

                    If Not String.IsNullOrEmpty(ausKundenart) AndAlso IsNumeric(ausKundenart) Then
                        XmlExportData.Auftrag.Auftragspos(durchlauf).Pos_Etikettenanzahl = ausKundenart
                    Else
                        ' If the stored value is missing or not numeric, the user is prompted. A
                        ' numeric answer is written back to that article field, so later exports
                        ' skip the prompt. An empty or non-numeric answer makes the printed
                        ' quantity the label count.
                        Dim VerpackungsGröße As String = InputBox("Angabe Verpackungsgröße von Artikel " & PositionsRow.Item("ArtikelNr") & ": ", "Verpackungsgröße")

                        If Not String.IsNullOrEmpty(VerpackungsGröße) AndAlso IsNumeric(VerpackungsGröße) Then
                            lc.ExecuteNonQuery("UPDATE FK_Artikel SET szUserdefined" & selectedProfile.Specialcodestring & " = '" & Replace(VerpackungsGröße, "'", "''") & "' WHERE ArtikelNr = '" & Replace(PositionsRow.Item("ArtikelNr").ToString, "'", "''") & "'")
                            XmlExportData.Auftrag.Auftragspos(durchlauf).Pos_Etikettenanzahl = VerpackungsGröße
                        Else
                            XmlExportData.Auftrag.Auftragspos(durchlauf).Pos_Etikettenanzahl = XmlExportData.Auftrag.Auftragspos(durchlauf).Menge
                        End If
                    End If
                Else
                    XmlExportData.Auftrag.Auftragspos(durchlauf).AFF1 = ArtikelRow.Item("szUserdefined1")
                    XmlExportData.Auftrag.Auftragspos(durchlauf).AFF2 = ArtikelRow.Item("szUserdefined2")
                    XmlExportData.Auftrag.Auftragspos(durchlauf).AFF3 = ArtikelRow.Item("szUserdefined3")
                    XmlExportData.Auftrag.Auftragspos(durchlauf).AFF4 = ArtikelRow.Item("szUserdefined4")
                    XmlExportData.Auftrag.Auftragspos(durchlauf).AFF5 = ArtikelRow.Item("szUserdefined5")
                    XmlExportData.Auftrag.Auftragspos(durchlauf).AFF6 = ArtikelRow.Item("szUserdefined6")
                    If selectedProfile.Specialcode.Contains("1015") Then
                        If Not String.IsNullOrEmpty(XmlExportData.Auftrag.Auftragspos(durchlauf).AFF6) AndAlso XmlExportData.Auftrag.Auftragspos(durchlauf).AFF6.Contains(";") Then
                            ' Under special code 1015 everything up to the first semicolon is
                            ' dropped from user field 6: "A;B;C" becomes "B;C".
                            XmlExportData.Auftrag.Auftragspos(durchlauf).AFF6 = Split(XmlExportData.Auftrag.Auftragspos(durchlauf).AFF6, ";", 2)(1)
                        End If
                    End If
                    XmlExportData.Auftrag.Auftragspos(durchlauf).Pos_Etikettenanzahl = Etikettenanzahl
                End If

                ' Batch numbers are found through the link table by order number and by the
                ' article's SheetNr value used as the article ID.
                szSQL = "SELECT szSerienNr FROM FK_SerienNr s, FK_SerNrAuftPos p WHERE p.lSerienNrID = s.lID AND p.szAuftragsNr = '" & Replace(AuftragsNr, "'", "''") & "' AND p.lArtikelID = '" & Replace(ArtikelRow.Item("SheetNr").ToString, "'", "''") & "'"
                Dim Charge As String = lc.GetValue(szSQL)
                ' Replace removes every occurrence of the blocked-batch suffix, not only a
                ' trailing one: with suffix "-X", "A123-X" becomes "A123".
                Charge = Replace(Charge, selectedProfile.gesperrte_Chargen_Suffix, "")
                XmlExportData.Auftrag.Auftragspos(durchlauf).Pos_Charge = Charge
            Catch ex As Exception
            End Try
        Next

        ' The discount block is filled only for a positive discount percentage. The net after
        ' discount is main net minus discount amount, so 100 and 5 give "95.00".
        If AuftragRow.Item("Konditionen_Rabatt_Proz") > 0 Then
            XmlExportData.Auftrag.RabattaufHauptleistung.AUFTR_GESAMT_HAUPTL_NET = Val(AuftragRow.Item("Summen_netto_haupt")).ToString("0.00")
            XmlExportData.Auftrag.RabattaufHauptleistung.ZWS_AUFTR_GESAUFTR_DEM = "Zwischensumme"

            XmlExportData.Auftrag.AUFTR_IST_GES_RAB_BETRAG_Text.hl = "abzgl. " & Val(AuftragRow.Item("Konditionen_Rabatt_Proz")).ToString("0.00") & "% Gesamtrabatt"
            XmlExportData.Auftrag.AUFTR_IST_GES_RAB_BETRAG_Text.AUFTR_NET_HAUPTL_NACH_RAB_ABZUG = Val(AuftragRow.Item("Summen_netto_haupt") - AuftragRow.Item("Konditionen_Rabatt")).ToString("0.00")
            XmlExportData.Auftrag.AUFTR_IST_GES_RAB_BETRAG_Text.AUFTR_RAB_GESAUFTR_DEM = "-" & Val(AuftragRow.Item("Konditionen_Rabatt")).ToString("0.00")
        End If

        ' Every secondary-service row becomes one NBL entry with its text and formatted net
        ' amount.
        ReDim XmlExportData.Auftrag.NBL(PosTableNeben.Rows.Count - 1)

        For durchlauf As Integer = 0 To PosTableNeben.Rows.Count - 1
            Dim PositionsRow As DataRow
            'Natürlich die Nebenleistungen
            PositionsRow = FixRow(PosTableNeben.Rows(durchlauf))
            XmlExportData.Auftrag.NBL(durchlauf).Nebenleistungen_Text = PositionsRow.Item("PosText")
            XmlExportData.Auftrag.NBL(durchlauf).Nebenleistungen_Betrag = Val(PositionsRow.Item("Summen_netto")).ToString("0.00")
        Next

        XmlExportData.Auftrag.GesamtNettoText = "Gesamt Netto"

        ' The total net is main plus secondary net minus the discount amount: 100 + 10 − 5 gives
        ' "105.00".
        XmlExportData.Auftrag.GesamtNetto = Val(AuftragRow.Item("Summen_netto_haupt") + AuftragRow.Item("Summen_netto_neben") - AuftragRow.Item("Konditionen_Rabatt")).ToString("0.00")

        ' One array holds both groups of tax lines. Main tax rows come first, and the secondary
        ' rows follow, shifted by the main row count: with 2 main rows and 1 secondary row the
        ' size is 3, and the secondary line sits at index 2.
        ReDim XmlExportData.Auftrag.SteuerAusgabe(NebenTable.Rows.Count + PosTableSumme.Rows.Count - 1)

        For durchlauf As Integer = 0 To PosTableSumme.Rows.Count - 1
            Dim PositionsRow As DataRow
            PositionsRow = FixRow(PosTableSumme.Rows(durchlauf))

            ' For a tax-free order, a row with zero tax is printed as tax-free with only its net
            ' base. Every other row shows the rate, the tax amount and the base.
            If AuftragRow.Item("bKonditionen_keine_ust") = 1 And PositionsRow.Item("UstSumme") = 0 Then
                XmlExportData.Auftrag.SteuerAusgabe(durchlauf).SteuernAusgabeNBL = "steuerfreie Leistungen"
                XmlExportData.Auftrag.SteuerAusgabe(durchlauf).SteuernAusgabe = Val(PositionsRow.Item("Summe_netto")).ToString("0.00")
            Else
                XmlExportData.Auftrag.SteuerAusgabe(durchlauf).AusgabeSteuerBetrag = Val(PositionsRow.Item("UstSumme")).ToString("0.00")
                XmlExportData.Auftrag.SteuerAusgabe(durchlauf).SteuernAusgabeNBL = "zzgl. " & Val(PositionsRow.Item("UstSatz")).ToString("0.00") & " % USt. auf"
                XmlExportData.Auftrag.SteuerAusgabe(durchlauf).SteuernAusgabe = Val(PositionsRow.Item("Summe_netto")).ToString("0.00")
            End If
        Next

        For durchlauf As Integer = 0 To NebenTable.Rows.Count - 1
            Dim PositionsRow As DataRow
            'Natürlich die Nebenleistungen
            PositionsRow = FixRow(NebenTable.Rows(durchlauf))

            ' Secondary rows follow the same tax-free rule but use labels that name secondary
            ' services.
            If AuftragRow.Item("bKonditionen_keine_ust") = 1 And PositionsRow.Item("UstSumme") = 0 Then
                XmlExportData.Auftrag.SteuerAusgabe(durchlauf + PosTableSumme.Rows.Count).SteuernAusgabeNBL = "steuerfreie Nebenleistungen"
                XmlExportData.Auftrag.SteuerAusgabe(durchlauf + PosTableSumme.Rows.Count).SteuernAusgabe = Val(PositionsRow.Item("Summe_netto")).ToString("0.00")
            Else
                XmlExportData.Auftrag.SteuerAusgabe(durchlauf + PosTableSumme.Rows.Count).AusgabeSteuerBetrag = Val(PositionsRow.Item("UstSumme")).ToString("0.00")
                XmlExportData.Auftrag.SteuerAusgabe(durchlauf + PosTableSumme.Rows.Count).SteuernAusgabeNBL = "zzgl. " & Val(PositionsRow.Item("UstSatz")).ToString("0.00") & " % USt. auf Nebenleistungen"
                XmlExportData.Auftrag.SteuerAusgabe(durchlauf + PosTableSumme.Rows.Count).SteuernAusgabe = Val(PositionsRow.Item("Summe_netto")).ToString("0.00")
            End If
        Next

        XmlExportData.Auftrag.Gesamtbetragtext = "Gesamtbetrag"
        XmlExportData.Auftrag.Gesamtbetrag = Val(AuftragRow.Item("Summen_gesamt")).ToString("0.00")

        Try
            ' The file name repeats the heading-and-number pattern used in the return value.
            ' Errors while writing are only logged.
            Serializer.SerializeProfile(XmlExportData, selectedProfile.AuftragsExPDFDir & "\" & pdfÜberschrift & "-" & AuftragsNr & ".xml", GetType(Data), "", "Ust_Proz", "Ust-Proz")
        Catch ex As Exception
            AddLog(ex.Message, , frmMain.LogIcons.Error)
        End Try

        ' The path is returned whether or not the serialization above succeeded, so a failed write
        ' shows up only in the log.
        Return selectedProfile.AuftragsExPDFDir & "\" & pdfÜberschrift & "-" & AuftragsNr & ".xml"
    End Function

#End Region

End Class
