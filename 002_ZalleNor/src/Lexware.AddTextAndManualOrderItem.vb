' Adds positions to the Lexware order position table FK_AuftragPos through lc and
' LexCommandBuilder: either a plain text line, or a manual article line. For the article line,
' tax, prices, sums, goods group and revenue account are worked out from the order header and
' lookup tables. Both methods build one insert and take the next LNr as the current table maximum
' plus one. On any exception they rebuild and retry the whole insert; when they give up they
' report through the Message event and set er. The caller supplies serialNo as the running
' position number.
Imports System.Math
Imports LexCom
Imports Newtonsoft.Json
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf
Imports RestSharp
Imports s2industries.ZUGFeRD
Imports s2industries.ZUGFeRD.PDF
Imports Sap.Data.SQLAnywhere
Imports System.Xml.Serialization

Partial Public Class Lexware

    ''' <summary>
    ''' Inserts a text-only position (PosTyp 2) with position number 0 and price factor 1, so it
    ''' carries no article, quantity or sums.
    ''' </summary>
    Public Function AddTextOrderItem(ByVal appNo As String, ByVal orderItem As IPlugin.Item, ByVal serialNo As Integer, ByVal appType As Lexware.Type) As Integer
        Dim i As Integer = 0
        Do
            Dim com As New LexCommandBuilder
            com.AddParameter("AuftragsNr", appNo, SADbType.VarChar)
            com.AddParameter("AuftragsKennung", appType, SADbType.Integer)
            com.AddParameter("PosTyp", 2, SADbType.Integer)
            com.AddParameter("LfdNr", serialNo, SADbType.Integer)
            com.AddParameter("PosNr", 0, SADbType.Integer)
            com.AddParameter("PosText", orderItem.PosText, SADbType.VarChar)
            com.AddParameter("Artikel_Preisfaktor", 1, SADbType.Double)
            com.AddParameter("Version", "83886098", SADbType.Integer)
            ' LNr is read inside the loop, so each retry takes the maximum again and gets a fresh
            ' number if another row took the previous one.
            com.AddParameter("LNr", lc.GetMax("FK_AuftragPos", "LNr") + 1, SADbType.Integer)
            Dim insertCom = com.InsertCommand("FK_AuftragPos")
            Try
                lc.ExecuteNonQuery(insertCom)
                RaiseEvent Message("Textposition hinzugefügt", "", frmMain.LogIcons.Success)
            Catch ex As Exception
                ' i counts failed attempts from 0 to 1000, so there are at most 1001 inserts
                ' before the error is logged and er is set.
                If i < 1000 Then i += 1 : Continue Do Else RaiseEvent Message("Error 1240, Hinzufügen Textposition " & ex.Message, "", frmMain.LogIcons.Error) : er = True : Exit Do
            End Try
            Exit Do
        Loop
        ' Returning Nothing from an Integer function gives 0 whether or not the insert worked, so
        ' callers can only see failure through er and the Message event.
        Return Nothing
    End Function

    Public Function AddManualOrderItem(ByVal appNo As String, ByVal orderItem As IPlugin.Item, ByVal serialNo As Integer, ByVal appType As Lexware.Type, ByVal geozone As IPlugin.GeoZoneType) As Integer
        'Artikel als manuelle Position eintragen
        Dim rPrice, nPrice, brutto, netto As Double
        Dim ProfitCenter As String = "0"
        ' Read once before the loop; it decides both the tax rate and which account column is used
        ' below. Apostrophes in appNo are doubled so the quoted literal stays intact.
        Dim bKontierungUmkehr_13b As Integer = lc.GetValue("SELECT bKontierungUmkehr_13b FROM FK_Auftrag WHERE AuftragsNr = '" & Replace(appNo, "'", "''") & "' AND AuftragsKennung = '" & CStr(appType) & "'")
        Dim gruppe As Integer = 0

        ' Turns a fractional rate into a percent (0.19 becomes 19). The next block then replaces
        ' the rate in every case.
        If orderItem.Tax < 1 Then
            orderItem.Tax = orderItem.Tax * 100
        End If
        ' The tax ends up as 0 when the order is flagged as free of VAT or uses reverse charge
        ' (bKontierungUmkehr_13b above 0), and as 19 otherwise, whatever rate the item carried.
        If lc.GetValue("SELECT bKonditionen_keine_ust FROM FK_Auftrag WHERE AuftragsNr = '" & Replace(appNo, "'", "''") & "' AND AuftragsKennung = '" & appType & "'") = 1 _
            Or bKontierungUmkehr_13b > 0 Then
            orderItem.Tax = 0
        Else
            orderItem.Tax = 19
        End If
        ' When no article number was given, it is looked up by Matchcode; it is needed for the
        ' cost price query and the position text.
        If String.IsNullOrEmpty(orderItem.ItemNo) Then orderItem.ItemNo = lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE Matchcode='" & Replace(orderItem.Matchcode, "'", "''") & "'")

        Dim Selbstkosten As Double
        ' The cost price comes from the article's supply source and is 0 when the article has no
        ' such row.
        If lc.CheckExistance("SELECT Ek_preis_eur FROM FK_ArtikelBezugsQ WHERE ArtikelNr = '" & Replace(orderItem.ItemNo, "'", "''") & "'") Then
            Selbstkosten = lc.GetValue("SELECT Ek_preis_eur FROM FK_ArtikelBezugsQ WHERE ArtikelNr = '" & Replace(orderItem.ItemNo, "'", "''") & "'")
        Else : Selbstkosten = 0
        End If

        ' Prices and sums come from Einzelpreis as in AddOrderItem: Einzelpreis is gross unless
        ' ConfigUseNetto is set, and Discount is a fraction. 10.00 net at 19% and quantity 3 give
        ' 30.00 net and 35.70 gross.
        If Not ConfigUseNetto Then
            ' Gross input traced: Einzelpreis 11.90 at 19%, quantity 2, Discount 0.1 gives nPrice
            ' 10.0, netto 18.00 and brutto 21.42. In this branch brutto stays unrounded until the
            ' insert.
            nPrice = System.Math.Round(orderItem.Einzelpreis / (1 + orderItem.Tax / 100), 4)
            rPrice = orderItem.Einzelpreis
            netto = System.Math.Round(nPrice * orderItem.OrderQuantity * (1 - orderItem.Discount), 2)
            brutto = orderItem.Einzelpreis * orderItem.OrderQuantity * (1 - orderItem.Discount)
        Else
            nPrice = orderItem.Einzelpreis
            rPrice = System.Math.Round(orderItem.Einzelpreis * (1 + orderItem.Tax / 100), 4)
            netto = System.Math.Round(nPrice * orderItem.OrderQuantity * (1 - orderItem.Discount), 2)
            ' In this branch brutto is built from the already rounded netto, so the tax is exactly
            ' the difference of two 2-place values.
            brutto = System.Math.Round(netto * (1 + orderItem.Tax / 100), 2)
        End If

        'MwSt
        If orderItem.TaxAmount = 0 Then 'Wenn Lexware nicht den Steuerwert aus Lexfaktura bekommen hat
            ' Used only when the caller supplied no tax amount; in the example above it becomes
            ' 3.42.
            orderItem.TaxAmount = System.Math.Round(brutto - netto, 4)
        End If
        ' The unrounded difference is kept separately and stored as the tax after discount.
        Dim tempTax As Double = (brutto - netto)
        Dim i = 0
        Do
            Dim com As New LexCommandBuilder
            com.AddParameter("AuftragsNr", appNo, SADbType.VarChar)
            com.AddParameter("AuftragsKennung", appType, SADbType.Integer)
            ' Only an offer (AG) keeps an alternative position as PosTyp 11; every other case is
            ' stored as a normal position, type 1.
            If (appType = Lexware.Type.AG And orderItem.PosTyp = IPlugin.PosTyp.Alternativposition) Then
                com.AddParameter("PosTyp", 11, SADbType.Integer)
            Else
                com.AddParameter("PosTyp", 1, SADbType.Integer)
            End If
            com.AddParameter("LfdNr", serialNo, SADbType.Integer)
            ' PosNr is stored one lower than serialNo, while szPosNr further down holds serialNo
            ' itself as text.
            com.AddParameter("PosNr", serialNo - 1, SADbType.Integer)
            com.AddParameter("ArtikelNr", orderItem.ItemNo, SADbType.VarChar)
            Dim posid As String = ""
            ' Builds up to three lines and skips Desc or Name when the text already contains them.
            ' For example, ItemNo "A1", Desc "A1" and Name "Bolt" give "A1" and "Bolt".
            If Not String.IsNullOrEmpty(orderItem.ItemNo) Then posid &= orderItem.ItemNo & vbNewLine
            If Not String.IsNullOrEmpty(orderItem.Desc) AndAlso Not posid.Contains(orderItem.Desc) Then posid &= orderItem.Desc & vbNewLine
            If Not String.IsNullOrEmpty(orderItem.Name) AndAlso Not posid.Contains(orderItem.Name) Then posid &= orderItem.Name & vbNewLine
            com.AddParameter("PosText", posid, SADbType.VarChar)
            com.AddParameter("Artikel_Matchcode", "", SADbType.VarChar)

            'MwSt abfragen und Warengruppen
            If Not lc.CheckExistance("SELECT * FROM FK_Warengruppe WHERE Bezeichnung='ZalleNor " & orderItem.Tax.ToString & "%'") Then
                gruppe = CreateClassOfGoods("LexFaktura " & orderItem.Tax.ToString & "%", "ZalleNor " & orderItem.Tax.ToString & "%", orderItem.Tax, 0, 0) 'eigene Warengruppe für LexFaktura anlegen
            Else : gruppe = CInt(lc.GetValue("SELECT MIN(WarengrpNr) FROM FK_Warengruppe WHERE Bezeichnung='ZalleNor " & orderItem.Tax.ToString & "%'"))
            End If
            com.AddParameter("WarengrpNr", gruppe, SADbType.VarChar)

            'Ausnahme für Lohnveredelung, andere Kontierung nötig
            Select Case bKontierungUmkehr_13b
                Case 0 'Normal
                    Select Case geozone 'übergebene geozone prüfen, Bestimmung ProfitCenter
                        Case IPlugin.GeoZoneType.Inland
                            ' B, BA, ER, WE, LG and GT read the lKontierungWE_ columns. All other
                            ' order types read the revenue columns of the same zone.
                            If appType = Lexware.Type.B Or appType = Lexware.Type.BA Or appType = Lexware.Type.ER Or appType = Lexware.Type.WE Or appType = Lexware.Type.LG Or appType = Lexware.Type.GT Then
                                ProfitCenter = lc.GetValue("SELECT lKontierungWE_inland FROM FK_Warengruppe WHERE WarengrpNr=" & gruppe) 'Erlöskonto für Eingangsrechnung holen
                            Else
                                ProfitCenter = lc.GetValue("SELECT Kontierung_inland FROM FK_Warengruppe WHERE WarengrpNr=" & gruppe)  'Erlöskonto holen
                            End If
                        Case IPlugin.GeoZoneType.Ausland
                            If appType = Lexware.Type.B Or appType = Lexware.Type.BA Or appType = Lexware.Type.ER Or appType = Lexware.Type.WE Or appType = Lexware.Type.LG Or appType = Lexware.Type.GT Then
                                ProfitCenter = lc.GetValue("SELECT lKontierungWE_ausland FROM FK_Warengruppe WHERE WarengrpNr=" & gruppe) 'Erlöskonto für Eingangsrechnung holen
                            Else : ProfitCenter = lc.GetValue("SELECT Kontierung_ausland FROM FK_Warengruppe WHERE WarengrpNr=" & gruppe) 'Erlöskonto holen
                            End If
                        Case IPlugin.GeoZoneType.AuslandEGsteuerfrei
                            If appType = Lexware.Type.B Or appType = Lexware.Type.BA Or appType = Lexware.Type.ER Or appType = Lexware.Type.WE Or appType = Lexware.Type.LG Or appType = Lexware.Type.GT Then
                                ProfitCenter = lc.GetValue("SELECT lKontierungWE_EG_steuerfrei FROM FK_Warengruppe WHERE WarengrpNr=" & gruppe) 'Erlöskonto für Eingangsrechnung holen
                            Else : ProfitCenter = lc.GetValue("SELECT Kontierung_EG_steuerfrei FROM FK_Warengruppe WHERE WarengrpNr=" & gruppe) 'Erlöskonto holen
                            End If
                    End Select
                Case 1 '13b
                    ProfitCenter = lc.GetValue("SELECT lKontierung_Bau FROM FK_Warengruppe WHERE WarengrpNr=" & gruppe)
                Case 2 'Lohnveredelung
                    ProfitCenter = lc.GetValue("SELECT lKontierung_EG13b FROM FK_Warengruppe WHERE WarengrpNr=" & gruppe)
            End Select
            com.AddParameter("ErloesKonto", ProfitCenter, SADbType.VarChar)
            com.AddParameter("Artikel_Einheit", "Einheit", SADbType.VarChar)
            Try
                ' The weight is written only for a positive quantity. If reading it throws, 0 is
                ' written instead.
                If orderItem.OrderQuantity > 0 Then
                    com.AddParameter("Artikel_kg_Einheit", orderItem.Weight, SADbType.Double)
                End If
            Catch ex As Exception : com.AddParameter("Artikel_kg_Einheit", 0, SADbType.Double)
            End Try
            com.AddParameter("Artikel_Menge", orderItem.OrderQuantity, SADbType.Double)
            ' Unlike a text position, the price factor here equals the ordered quantity.
            com.AddParameter("Artikel_Preisfaktor", orderItem.OrderQuantity, SADbType.Double)

            com.AddParameter("Version", "83886098", SADbType.Integer)
            ' The unit price follows the same net or gross choice as the price calculation,
            ' rounded to two places.
            If ConfigUseNetto Then com.AddParameter("Summen_preis", System.Math.Round(nPrice, 2), SADbType.Double) Else com.AddParameter("Summen_preis", System.Math.Round(rPrice, 2), SADbType.Double)
            ' A positive RowTotal from the caller takes precedence over the computed net sum.
            If orderItem.RowTotal > 0 Then
                com.AddParameter("Summen_netto", orderItem.RowTotal, SADbType.Double)
            Else : com.AddParameter("Summen_netto", System.Math.Round(netto, 2), SADbType.Double)
            End If
            com.AddParameter("Summen_brutto", System.Math.Round(brutto, 2), SADbType.Double)
            ' The rate is 0 or 19 at this point, so the scaling leaves it as it is.
            If orderItem.Tax < 1 Then
                orderItem.Tax = orderItem.Tax * 100
            End If
            com.AddParameter("Summen_ust_proz", orderItem.Tax, SADbType.Double)
            com.AddParameter("Summen_ust_gesamt", System.Math.Round(orderItem.TaxAmount, 2), SADbType.Double)
            com.AddParameter("System_created", Now.ToString("yyyy-MM-dd HH:mm:ss.fff"), SADbType.DateTime)
            com.AddParameter("System_created_user", "ZalleNor", SADbType.VarChar)
            com.AddParameter("System_updated", Now.ToString("yyyy-MM-dd HH:mm:ss.fff"), SADbType.DateTime)
            com.AddParameter("System_updated_user", "ZalleNor", SADbType.VarChar)
            ' The after-discount sums keep four decimal places, and the tax after discount is not
            ' rounded, unlike the two-place sums above.
            com.AddParameter("Summen_ust_nach_Aufrab", tempTax, SADbType.Double)
            com.AddParameter("Summen_netto_nach_Aufrab", System.Math.Round(netto, 4), SADbType.Double)
            com.AddParameter("Summen_brutto_nach_Aufrab", System.Math.Round(brutto, 4), SADbType.Double)
            com.AddParameter("Summen_rabatt", orderItem.DiscountAmount, SADbType.Double)
            ' Discount is a fraction, so 0.1 is stored as 10 percent.
            com.AddParameter("Summen_rabatt_proz", orderItem.Discount * 100, SADbType.Double)
            com.AddParameter("bMitAuftragsrabatt", 1, SADbType.Double)
            com.AddParameter("fPreisManuell", 0, SADbType.Integer)
            com.AddParameter("lPreisArt", 1, SADbType.Integer)
            com.AddParameter("lPreisID", 0, SADbType.Integer)
            com.AddParameter("szPosNr", serialNo, SADbType.VarChar)
            com.AddParameter("fRabattWarnung", 1, SADbType.Integer)
            com.AddParameter("szArtikel_Kurzbezeichnung", orderItem.Name, SADbType.VarChar)
            com.AddParameter("dftArtikelpreisNetto", System.Math.Round(nPrice, 2), SADbType.Double)
            com.AddParameter("dftArtikelpreisBrutto", System.Math.Round(rPrice, 2), SADbType.Double)
            com.AddParameter("dftArtikel_Selbstkosten", Selbstkosten, SADbType.Double)
            com.AddParameter("lStdLeistungID", 0, SADbType.Integer)
            com.AddParameter("lVerweis_LNrAB", 0, SADbType.Integer)
            ' As with text positions, the next LNr is read again on every attempt.
            com.AddParameter("LNr", lc.GetMax("FK_AuftragPos", "LNr") + 1, SADbType.Integer)
            Dim insertCom = com.InsertCommand("FK_AuftragPos")
            Try
                lc.ExecuteNonQuery(insertCom)
                RaiseEvent Message("manuelle Position hinzugefügt", "", frmMain.LogIcons.Success)
            Catch ex As Exception
                ' Same retry rule as for text positions: up to 1001 attempts, then an error
                ' message and er set to True.
                If i < 1000 Then i += 1 : Continue Do Else RaiseEvent Message("Error 1222, Hinzufügen manuelle Position " & ex.Message, "", frmMain.LogIcons.Error) : er = True : Exit Do
            End Try
            Exit Do
        Loop
        ' Returns 1 even when every attempt failed, so success can only be judged from er.
        Return 1
    End Function

End Class
