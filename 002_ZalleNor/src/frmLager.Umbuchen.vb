' Handles the transfer button on the stock form. It finds an article by article number or barcode,
' works out the source and target storage-location ids, and moves an entered quantity from one
' location to the other. Batch-managed articles are taken from the free quantities in FK_SerienNr,
' one batch row at a time. Other stock articles are checked against FK_LagerBestand. When the
' profile's import type is 3, source and target text of the form "batch;id|rest" are split into
' their parts and booked through the lw.eBayLagerort* calls. After a completed run on either path,
' the Lagermodul log is written to a file, reset, and the form is cleared with Verwerfen.
#Region "Imports"

Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports s2industries.ZUGFeRD
Imports Newtonsoft.Json
Imports Renci.SshNet
Imports LexCom.DatabaseAccess
Imports RestSharp

#End Region

Partial Public Class frmLager

#Region "Programm Handling"

    ''' <summary>
    ''' Every early Exit Sub inside the stock-article branch skips saving the log. A wrong quantity
    ''' is the exception: it does not exit, so that run still reaches SaveLog and Verwerfen. Before
    ''' any quantity is converted to Double, a "." in the quantity text becomes ",". Under a culture
    ''' that uses a decimal comma, "1.5" and "1,5" therefore give the same number.
    ''' </summary>
    Private Sub btnUmbuchen_Click(sender As Object, e As EventArgs) Handles btnUmbuchen.Click
        Dim szCharge2 As String
        ' The article is matched either by ArtikelNr or by any SheetNr that FK_Barcode lists for
        ' the same text. Line breaks are stripped from the input and single quotes are doubled so
        ' the text stays one SQL literal. Every later query repeats this same lookup. If nothing
        ' matches, datArtikel is Nothing and the method ends with the "kein Lagerartikel" message.
        Dim datArtikel As DataRow = lc.GetRow($"SELECT SheetNr, ArtikelNr, bStatus_lager, fSerienChargenNr FROM FK_Artikel WHERE ArtikelNr = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}')")
        Dim dt As DataTable
        ' Defaults to the whole source text. It is replaced by the part before ";" only when the
        ' type-3 source format is recognised below.
        Dim szChargeVon As String = txtumbLagerVon.Text
        Dim lagerVon As String
        Dim lagerZu As String

        ' The source text is matched by the LIKE conditions below as it is and with "#______"
        ' added. Each "_" matches exactly one character, so "A01" finds "A01" and also "A01#"
        ' followed by any six characters. That is the same width as the yyMMdd batch code this
        ' screen writes.
        ' An empty target field is refused before any location is resolved or any booking is made.
        If String.IsNullOrEmpty(txtumbLagerZu.Text) Then
            ' Only the message is logged here. The log is not saved and the form is not cleared.
            AddLogLager("Lagerort für Zubuchung leer", "", frmMain.LogIcons.Error)
            Exit Sub
        End If
        ' The implicit conversion stores the string "1". Both If blocks below overwrite these
        ' values in every case.
        lagerVon = 1
        lagerZu = 1
        ' The type-3 format is taken only when the text contains both "|" and ";". For example,
        ' "A01;5|X" gives szChargeVon "A01" and lagerVon "5". Any other text falls back to the lId
        ' column of the item selected in the source combo box.
        If selectedProfile.DatensammlerimportTyp = 3 AndAlso Not String.IsNullOrEmpty(txtumbLagerVon.Text) AndAlso txtumbLagerVon.Text.Contains("|") AndAlso txtumbLagerVon.Text.Contains(";") Then
            ' Trimmed so that spaces around ";" do not end up inside the LIKE pattern.
            szChargeVon = Split(txtumbLagerVon.Text, ";")(0).Trim
            lagerVon = Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim
        Else
            lagerVon = cmbLagerLxLagerVon.SelectedItem("lId")
        End If

        ' Only the location id is taken from the target text here. Its batch part and the text
        ' after "|" are used later, in the type-3 target bookings.
        If selectedProfile.DatensammlerimportTyp = 3 AndAlso Not String.IsNullOrEmpty(txtumbLagerZu.Text) AndAlso txtumbLagerZu.Text.Contains("|") AndAlso txtumbLagerZu.Text.Contains(";") Then
            lagerZu = Split(Split(txtumbLagerZu.Text, ";")(1), "|")(0).Trim
        Else
            lagerZu = cmbLagerLxLagerZu.SelectedItem("lId")
        End If
        ' Only articles flagged with bStatus_lager = 1 are moved. Both branches inside end with
        ' Exit Sub, so the final error line is reached only for a missing article or a non-stock
        ' article.
        If Not datArtikel Is Nothing AndAlso datArtikel("bStatus_lager") = 1 Then
            'Chargenartikel
            If datArtikel("fSerienChargenNr") = 1 Then
                ' lw.ChargenmengeKorrektur runs for this article on every location in FK_Lager
                ' before any quantity is read. The existence check and the sums below therefore
                ' see the state after these calls.
                For Each row2 As DataRow In lc.GetTable("SELECT lId FROM FK_Lager").Rows
                    lw.ChargenmengeKorrektur(datArtikel("SheetNr"), row2("lId"))
                Next
                'Umbuchung nur wenn keine Seriennummer
                If lc.GetRow("SELECT fChargenNr FROM FK_SerienNr WHERE lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & datArtikel("ArtikelNr").ToString.Replace("'", "''") & "')")("fChargenNr") = 0 Then

                    AddLogLager("Artikel " & datArtikel("ArtikelNr") & ", Seriennummern dürfen nicht umgebucht werden", "", frmMain.LogIcons.Error)
                    Exit Sub
                End If
                ' The info entry is written before the source is checked. An exit at the existence
                ' check or the quantity check leaves it in the log without saving the file.
                AddLogLager("Umbuchen von Artikel " & txtumbArtikel.Text & " Menge " & txtumbMenge.Text & ", von Lager " & txtumbLagerVon.Text & " zu " & txtumbLagerZu.Text, "", frmMain.LogIcons.Info)
                ' This check uses the same source location and batch filter as the sum and the row
                ' list below. It requires at least one row with free quantity. If none is found,
                ' an error is logged and the method exits without saving.
                If lc.CheckExistance($"SELECT * FROM FK_SerienNr WHERE lLagerId = '{Replace(lagerVon, "'", "''")}' AND dftMengeFrei > 0 AND (szSerienNr LIKE '{Replace(szChargeVon, "'", "''")}' OR szSerienNr LIKE '{Replace(szChargeVon, "'", "''")}#______') AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}'))") = True Then
                    ' Non-numeric input goes to the "Mengenangabe fehlerhaft" branch. No stock has
                    ' been booked by that point.
                    If IsNumeric(txtumbMenge.Text) Then
                        Dim menge As Double = txtumbMenge.Text.Replace(".", ",")
                        ' The sum covers the same rows that the loop will use. For example, free
                        ' quantities of 3 and 4 give 7. A request of 8 is then refused before any
                        ' booking, while a request of 7 goes ahead.
                        Dim mengeOverAll As Double = lc.GetValue($"SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '{Replace(lagerVon, "'", "''")}' AND dftMengeFrei > 0 AND (szSerienNr LIKE '{Replace(szChargeVon, "'", "''")}' OR szSerienNr LIKE '{Replace(szChargeVon, "'", "''")}#______') AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}'))")

                        If mengeOverAll < menge Then
                            AddLogLager("Artikelmenge im Lager " & txtumbLagerVon.Text & " (" & mengeOverAll & ") kleiner als zu entnehmende Menge (" & menge & ")", "", frmMain.LogIcons.Error)
                            Exit Sub
                        Else
                            ' Rows are ordered by the last six characters of szSerienNr. For a
                            ' serial ending in "#" plus a yyMMdd code, that is the date code, so
                            ' older batches are used first. A plain serial with no suffix sorts by
                            ' its own last six characters.
                            dt = lc.GetTable($"SELECT szSerienNr, dftMengeFrei FROM FK_SerienNr WHERE lLagerId = '{Replace(lagerVon, "'", "''")}' AND dftMengeFrei > 0 AND (szSerienNr LIKE '{Replace(szChargeVon, "'", "''")}' OR szSerienNr LIKE '{Replace(szChargeVon, "'", "''")}#______') AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}')) ORDER BY RIGHT(szSerienNr,6)")
                            For Each SNRrow As DataRow In dt.Rows
                                ' A "#" suffix is carried over to the target as the batch code.
                                ' Split keeps only the piece after the first "#". Without "#",
                                ' today's yyMMdd is used unless Specialcode contains "1012" or
                                ' "1013". In that case szCharge2 keeps whatever it held from the
                                ' previous row, or Nothing on the first row.
                                If SNRrow("szSerienNr").ToString.Contains("#") Then
                                    szCharge2 = Split(SNRrow("szSerienNr"), "#")(1)
                                Else
                                    If Not (selectedProfile.Specialcode.Contains("1012") Or selectedProfile.Specialcode.Contains("1013")) Then
                                        szCharge2 = Now.ToString("yyMMdd")
                                    End If

                                End If


                                ' If the remaining quantity exceeds this row's free quantity, the
                                ' whole row is used and the loop continues. Otherwise only the
                                ' remainder is booked. For example, a request of 7 against rows of
                                ' 3 and 4 books 3 from the first row, then 4 from the second.
                                If menge > SNRrow("dftMengeFrei") Then


                                    ' With import type 3, the source and target bookings go
                                    ' through lw.eBayLagerortabbuchung and
                                    ' lw.eBayLagerortzubuchung. Each side is parsed from its own
                                    ' text box, independently of the other.
                                    If selectedProfile.DatensammlerimportTyp = 3 Then
                                        If Not String.IsNullOrEmpty(txtumbLagerVon.Text) AndAlso txtumbLagerVon.Text.Contains("|") AndAlso txtumbLagerVon.Text.Contains(";") Then
                                            ' Arguments come from the source text "batch;id|rest":
                                            ' the batch part, the id before "|", the part after
                                            ' "|", and Datumsteil of the whole text. The quantity
                                            ' passed is this row's full free quantity.
                                            lw.eBayLagerortabbuchung(datArtikel("ArtikelNr"), datArtikel("SheetNr"), Split(txtumbLagerVon.Text, ";")(0).Trim, SNRrow("dftMengeFrei"), Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim, Split(Split(txtumbLagerVon.Text, ";")(1), "|")(1).Trim, Datumsteil(txtumbLagerVon.Text))
                                            ' The stock total passed on is the free quantity of
                                            ' the article at the parsed source location, summed
                                            ' over all its batches. It is read right after the
                                            ' eBay source call.
                                            frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), lc.GetValue($"SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '{Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim.Replace("'", "''")}' AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}'))"), "ArtikelNr", "szHauptbarcode", Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim)
                                            lw.Lagerbuchung(datArtikel("ArtikelNr"), 0, Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Abgang", lblArtikel.Tag), True, Split(txtumbLagerVon.Text, ";")(0).Trim, Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim)
                                            lw.Chargenabbuchungmanuell(datArtikel("SheetNr"), Split(txtumbLagerVon.Text, ";")(0).Trim, SNRrow("dftMengeFrei"), False, Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim)
                                        Else
                                            ' If the source text is not in the "batch;id|rest"
                                            ' form, the whole text is used as the batch, location
                                            ' 1 is fixed, and the last two arguments are empty.
                                            lw.eBayLagerortabbuchung(datArtikel("ArtikelNr"), datArtikel("SheetNr"), txtumbLagerVon.Text, SNRrow("dftMengeFrei"), 1, "", "")
                                            frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), lc.GetValue($"SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = 1 AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}'))"), "ArtikelNr", "szHauptbarcode", 1)
                                            lw.Lagerbuchung(datArtikel("ArtikelNr"), 0, Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Abgang", lblArtikel.Tag), True, "", 1)
                                            lw.Chargenabbuchungmanuell(datArtikel("SheetNr"), txtumbLagerVon.Text, SNRrow("dftMengeFrei"), False, 1)
                                        End If



                                        ' The target format is checked on its own. A structured
                                        ' source can therefore be combined with a plain target, or
                                        ' the other way round.
                                        If Not String.IsNullOrEmpty(txtumbLagerZu.Text) AndAlso txtumbLagerZu.Text.Contains("|") AndAlso txtumbLagerZu.Text.Contains(";") Then
                                            lw.eBayLagerortzubuchung(datArtikel("ArtikelNr"), datArtikel("SheetNr"), Split(txtumbLagerZu.Text, ";")(0).Trim, txtumbMenge.Text.Replace(".", ","), Split(Split(txtumbLagerZu.Text, ";")(1), "|")(0).Trim, Split(Split(txtumbLagerZu.Text, ";")(1), "|")(1).Trim, Datumsteil(txtumbLagerZu.Text))
                                            frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), lc.GetValue($"SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '{Split(Split(txtumbLagerZu.Text, ";")(1), "|")(0).Trim.Replace("'", "''")}' AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}'))"), "ArtikelNr", "szHauptbarcode", Split(Split(txtumbLagerZu.Text, ";")(1), "|")(0).Trim)
                                            lw.Lagerbuchung(datArtikel("ArtikelNr"), txtumbMenge.Text.Replace(".", ","), Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Zugang", lblArtikel.Tag), True, Split(txtumbLagerZu.Text, ";")(0).Trim, Split(Split(txtumbLagerZu.Text, ";")(1), "|")(0).Trim)
                                            ' On this type-3 target side, the batch code is always
                                            ' today's yyMMdd, not the one carried in szCharge2.
                                            lw.Chargenzubuchungmanuell(datArtikel("SheetNr"), Split(txtumbLagerZu.Text, ";")(0).Trim, Now.ToString("yyMMdd"), txtumbMenge.Text.Replace(".", ","), "", False, Split(Split(txtumbLagerZu.Text, ";")(1), "|")(0).Trim)
                                        Else
                                            ' A plain target text is booked as a batch of that
                                            ' name at fixed location 1.
                                            lw.eBayLagerortzubuchung(datArtikel("ArtikelNr"), datArtikel("SheetNr"), txtumbLagerZu.Text, txtumbMenge.Text.Replace(".", ","), 1, "", "")
                                            frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), lc.GetValue($"SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = 1 AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}'))"), "ArtikelNr", "szHauptbarcode", 1)
                                            lw.Lagerbuchung(datArtikel("ArtikelNr"), txtumbMenge.Text.Replace(".", ","), Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Zugang", lblArtikel.Tag), True, "", 1)
                                            lw.Chargenzubuchungmanuell(datArtikel("SheetNr"), txtumbLagerZu.Text, Now.ToString("yyMMdd"), txtumbMenge.Text.Replace(".", ","), "", False, 1)
                                        End If

                                    Else
                                        ' The source stock total is read before
                                        ' Chargenabbuchungmanuell runs, so the value passed still
                                        ' includes this row's quantity.
                                        frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), lc.GetValue("SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '" & Replace(lagerVon, "'", "''") & "' AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))"), "ArtikelNr", "szHauptbarcode", lagerVon)
                                        ' The source booking uses this row's full serial text,
                                        ' including any "#" suffix. The target booking uses the
                                        ' target text with szCharge2, so a date code moves over
                                        ' unchanged.
                                        lw.Chargenabbuchungmanuell(datArtikel("SheetNr"), SNRrow("szSerienNr"), SNRrow("dftMengeFrei"), False, lagerVon)
                                        lw.Chargenzubuchungmanuell(datArtikel("SheetNr"), txtumbLagerZu.Text, szCharge2, SNRrow("dftMengeFrei"), "", False, lagerZu)
                                        ' The two ledger entries have opposite signs and the same
                                        ' amount. Each text names the other side: the target text
                                        ' for the outgoing entry, and the source serial for the
                                        ' incoming one.
                                        lw.Lagerbuchung(datArtikel("ArtikelNr"), -SNRrow("dftMengeFrei"), Now, "Umbuchung zu Lager " & txtumbLagerZu.Text & ", Menge " & SNRrow("dftMengeFrei"), False, SNRrow("szSerienNr"), lagerVon)
                                        lw.Lagerbuchung(datArtikel("ArtikelNr"), SNRrow("dftMengeFrei"), Now, "Umbuchung aus Lager " & SNRrow("szSerienNr") & ", Menge " & SNRrow("dftMengeFrei"), False, txtumbLagerZu.Text, lagerZu)
                                    End If
                                Else
                                    ' This is the last row needed. Here the remaining menge is
                                    ' booked instead of the row's full free quantity.
                                    If selectedProfile.DatensammlerimportTyp = 3 Then
                                        If Not String.IsNullOrEmpty(txtumbLagerVon.Text) AndAlso txtumbLagerVon.Text.Contains("|") AndAlso txtumbLagerVon.Text.Contains(";") Then
                                            ' Same parsing of the source text as in the full-row
                                            ' case, but with the remaining quantity.
                                            lw.eBayLagerortabbuchung(datArtikel("ArtikelNr"), datArtikel("SheetNr"), Split(txtumbLagerVon.Text, ";")(0).Trim, menge, Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim, Split(Split(txtumbLagerVon.Text, ";")(1), "|")(1).Trim, Datumsteil(txtumbLagerVon.Text))
                                            frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), lc.GetValue($"SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '{Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim.Replace("'", "''")}' AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}'))"), "ArtikelNr", "szHauptbarcode", Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim)
                                            ' The outgoing ledger entry carries -menge here.
                                            lw.Lagerbuchung(datArtikel("ArtikelNr"), -menge, Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Abgang", lblArtikel.Tag), True, Split(txtumbLagerVon.Text, ";")(0).Trim, Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim)
                                            lw.Chargenabbuchungmanuell(datArtikel("SheetNr"), Split(txtumbLagerVon.Text, ";")(0).Trim, menge, False, Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim)
                                        Else
                                            lw.eBayLagerortabbuchung(datArtikel("ArtikelNr"), datArtikel("SheetNr"), txtumbLagerVon.Text, menge, 1, "", "")
                                            frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), lc.GetValue($"SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = 1 AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}'))"), "ArtikelNr", "szHauptbarcode", 1)
                                            lw.Lagerbuchung(datArtikel("ArtikelNr"), -menge, Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Abgang", lblArtikel.Tag), True, "", 1)
                                            lw.Chargenabbuchungmanuell(datArtikel("SheetNr"), txtumbLagerVon.Text, menge, False, 1)
                                        End If
                                        ' The target side is again chosen by its own format. In
                                        ' this branch, menge replaces the raw text quantity.
                                        If Not String.IsNullOrEmpty(txtumbLagerZu.Text) AndAlso txtumbLagerZu.Text.Contains("|") AndAlso txtumbLagerZu.Text.Contains(";") Then
                                            lw.eBayLagerortzubuchung(datArtikel("ArtikelNr"), datArtikel("SheetNr"), Split(txtumbLagerZu.Text, ";")(0).Trim, menge, Split(Split(txtumbLagerZu.Text, ";")(1), "|")(0).Trim, Split(Split(txtumbLagerZu.Text, ";")(1), "|")(1).Trim, Datumsteil(txtumbLagerZu.Text))
                                            frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), lc.GetValue($"SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '{Split(Split(txtumbLagerZu.Text, ";")(1), "|")(0).Trim.Replace("'", "''")}' AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}'))"), "ArtikelNr", "szHauptbarcode", Split(Split(txtumbLagerZu.Text, ";")(1), "|")(0).Trim)
                                            lw.Lagerbuchung(datArtikel("ArtikelNr"), menge, Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Zugang", lblArtikel.Tag), True, Split(txtumbLagerZu.Text, ";")(0).Trim, Split(Split(txtumbLagerZu.Text, ";")(1), "|")(0).Trim)
                                            ' As on the full-row path, the type-3 target batch is
                                            ' today's yyMMdd.
                                            lw.Chargenzubuchungmanuell(datArtikel("SheetNr"), Split(txtumbLagerZu.Text, ";")(0).Trim, Now.ToString("yyMMdd"), menge, "", False, Split(Split(txtumbLagerZu.Text, ";")(1), "|")(0).Trim)
                                        Else
                                            lw.eBayLagerortzubuchung(datArtikel("ArtikelNr"), datArtikel("SheetNr"), txtumbLagerZu.Text, menge, 1, "", "")
                                            frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), lc.GetValue($"SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = 1 AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}'))"), "ArtikelNr", "szHauptbarcode", 1)
                                            lw.Lagerbuchung(datArtikel("ArtikelNr"), menge, Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Zugang", lblArtikel.Tag), True, "", 1)
                                            lw.Chargenzubuchungmanuell(datArtikel("SheetNr"), txtumbLagerZu.Text, Now.ToString("yyMMdd"), menge, "", False, 1)
                                        End If


                                    Else
                                        ' Both stock totals, target first and then source, are
                                        ' read before the batch bookings below. They therefore
                                        ' show the state before this last part of the transfer.
                                        frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), lc.GetValue($"SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '{Replace(lagerZu, "'", "''")}' AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}'))"), "ArtikelNr", "szHauptbarcode", lagerZu)
                                        frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), lc.GetValue($"SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '{Replace(lagerVon, "'", "''")}' AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}'))"), "ArtikelNr", "szHauptbarcode", lagerVon)

                                        ' Only menge is taken from this row. Any free quantity
                                        ' left over stays in the source batch.
                                        lw.Chargenabbuchungmanuell(datArtikel("SheetNr"), SNRrow("szSerienNr"), menge, False, lagerVon)
                                        ' The target batch keeps the code in szCharge2.
                                        lw.Chargenzubuchungmanuell(datArtikel("SheetNr"), txtumbLagerZu.Text, szCharge2, menge, "", False, lagerZu)
                                        lw.Lagerbuchung(datArtikel("ArtikelNr"), -menge, Now, "Umbuchung zu Lager " & txtumbLagerZu.Text & ", Menge " & menge, False, SNRrow("szSerienNr"), lagerVon)
                                        lw.Lagerbuchung(datArtikel("ArtikelNr"), menge, Now, "Umbuchung aus Lager " & SNRrow("szSerienNr") & ", Menge " & menge, False, txtumbLagerZu.Text, lagerZu)
                                    End If

                                End If

                                'Alle außer letzte Charge, dann letzte 
                                menge = menge - SNRrow("dftMengeFrei")


                                ' The free quantity of the row just booked has been subtracted. A
                                ' value of zero or below means the request is covered. For
                                ' example, after rows of 3 and 4 against 7, menge is 4, then 0.
                                ' Because the summed check passed, this normally happens before
                                ' the rows run out.
                                If menge <= 0 Then
                                    Exit For
                                End If

                            Next
                        End If

                    Else
                        ' After the error is logged, focus moves to the target box and the Boolean
                        ' result of Focus is stored in its Tag. With no Exit Sub, the log is still
                        ' saved and the form cleared.
                        AddLogLager("Mengenangabe fehlerhaft", "", frmMain.LogIcons.Error)
                        txtumbLagerZu.Tag = txtumbLagerZu.Focus
                    End If
                Else
                    ' The source location has no free batch quantity for this article and batch
                    ' text. The method exits without saving the log.
                    AddLogLager("Artikel im Lager " & txtumbLagerVon.Text & " nicht gefunden", "", frmMain.LogIcons.Error)
                    Exit Sub
                End If
                ' The file name is built from the profile's log folder, the article text with
                ' invalid file-name characters replaced, and a timestamp down to milliseconds.
                ' ResetLog then empties the Lagermodul log for the next run.
                main.log.SaveLog($"{selectedProfile.Logverzeichnis}\Umbuchung_Artikel_{frmMain.ReplaceInvalidFileNameChars(txtumbArtikel.Text)}-{Now.ToString("yyMMdd.HHmmss.fff")}.log", frmLog.LogMode.Lagermodul)
                main.log.ResetLog(frmLog.LogMode.Lagermodul)
                ' Verwerfen runs after the log is saved and reset. Exit Sub keeps the method from
                ' falling through to the "not a stock article" message.
                Verwerfen()
                Exit Sub
            Else
                ' Non-batch articles: at least one FK_LagerBestand row for the source location
                ' must have stock above zero.
                If lc.CheckExistance($"SELECT * FROM FK_LagerBestand WHERE lLagerId = '{Replace(lagerVon, "'", "''")}' AND Bestand > 0 AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}'))") = True Then
                    If IsNumeric(txtumbMenge.Text) Then
                        Dim menge As Double = txtumbMenge.Text.Replace(".", ",")
                        ' All positive stock rows for the article at the source location are
                        ' summed. A request larger than the sum is refused before any booking.
                        Dim mengeOverAll As Double = lc.GetValue($"SELECT SUM(Bestand) FROM FK_LagerBestand WHERE lLagerId = '{Replace(lagerVon, "'", "''")}' AND Bestand > 0 AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}'))")


                        If mengeOverAll < menge Then
                            AddLogLager("Artikelmenge im Lager " & txtumbLagerVon.Text & " (" & mengeOverAll & ") kleiner als zu entnehmende Menge (" & menge & ")", "", frmMain.LogIcons.Error)
                            Exit Sub
                        Else
                            'Prüfen ob durch Chargen gemanagt = bis 5 Tsd Stk sonst falsch...
                            Dim oRow As DataRow = lc.GetRow($"SELECT * FROM FK_LagerBestand WHERE lLagerId = '{Replace(lagerVon, "'", "''")}' AND Bestand > 0 AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}'))")

                            ' Only the first matching row's Bestand is compared, while the sum
                            ' above may cover several rows. A request can therefore pass the sum
                            ' check and still exceed this single row.
                            If menge > oRow("Bestand") Then


                                ' In this branch, the type-3 eBay calls receive
                                ' oRow("dftMengeFrei") on the source side. On the target side they
                                ' receive the raw entered quantity.
                                If selectedProfile.DatensammlerimportTyp = 3 Then
                                    If Not String.IsNullOrEmpty(txtumbLagerVon.Text) AndAlso txtumbLagerVon.Text.Contains("|") AndAlso txtumbLagerVon.Text.Contains(";") Then
                                        ' The same "batch;id|rest" split is used as on the batch
                                        ' path.
                                        lw.eBayLagerortabbuchung(datArtikel("ArtikelNr"), datArtikel("SheetNr"), Split(txtumbLagerVon.Text, ";")(0).Trim, oRow("dftMengeFrei"), Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim, Split(Split(txtumbLagerVon.Text, ";")(1), "|")(1).Trim, Datumsteil(txtumbLagerVon.Text))
                                        ' The stock total is still read from FK_SerienNr for the
                                        ' parsed location, even though this is the non-batch path.
                                        frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), lc.GetValue($"SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '{Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim.Replace("'", "''")}' AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}'))"), "ArtikelNr", "szHauptbarcode", Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim)
                                        ' The source ledger entry is written with quantity 0 here.
                                        lw.Lagerbuchung(datArtikel("ArtikelNr"), 0, Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Abgang", lblArtikel.Tag), True, Split(txtumbLagerVon.Text, ";")(0).Trim, Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim)

                                    Else
                                        lw.eBayLagerortabbuchung(datArtikel("ArtikelNr"), datArtikel("SheetNr"), txtumbLagerVon.Text, oRow("dftMengeFrei"), 1, "", "")
                                        frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), lc.GetValue($"SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = 1 AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}'))"), "ArtikelNr", "szHauptbarcode", 1)
                                        lw.Lagerbuchung(datArtikel("ArtikelNr"), 0, Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Abgang", lblArtikel.Tag), True, "", 1)

                                    End If


                                    ' The target side is chosen by its own format, independently
                                    ' of the source.
                                    If Not String.IsNullOrEmpty(txtumbLagerZu.Text) AndAlso txtumbLagerZu.Text.Contains("|") AndAlso txtumbLagerZu.Text.Contains(";") Then
                                        lw.eBayLagerortzubuchung(datArtikel("ArtikelNr"), datArtikel("SheetNr"), Split(txtumbLagerZu.Text, ";")(0).Trim, txtumbMenge.Text.Replace(".", ","), Split(Split(txtumbLagerZu.Text, ";")(1), "|")(0).Trim, Split(Split(txtumbLagerZu.Text, ";")(1), "|")(1).Trim, Datumsteil(txtumbLagerZu.Text))
                                        frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), lc.GetValue($"SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '{Split(Split(txtumbLagerZu.Text, ";")(1), "|")(0).Trim.Replace("'", "''")}' AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}'))"), "ArtikelNr", "szHauptbarcode", Split(Split(txtumbLagerZu.Text, ";")(1), "|")(0).Trim)
                                        lw.Lagerbuchung(datArtikel("ArtikelNr"), txtumbMenge.Text.Replace(".", ","), Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Zugang", lblArtikel.Tag), True, Split(txtumbLagerZu.Text, ";")(0).Trim, Split(Split(txtumbLagerZu.Text, ";")(1), "|")(0).Trim)


                                    Else
                                        ' A plain target text is booked at fixed location 1.
                                        lw.eBayLagerortzubuchung(datArtikel("ArtikelNr"), datArtikel("SheetNr"), txtumbLagerZu.Text, txtumbMenge.Text.Replace(".", ","), 1, "", "")
                                        frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), lc.GetValue($"SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = 1 AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '{txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''")}'))"), "ArtikelNr", "szHauptbarcode", 1)
                                        lw.Lagerbuchung(datArtikel("ArtikelNr"), txtumbMenge.Text.Replace(".", ","), Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Zugang", lblArtikel.Tag), True, "", 1)

                                    End If
                                Else
                                    ' Outside type 3, both ledger entries carry the full menge
                                    ' with opposite signs, at lagerVon and lagerZu. No batch
                                    ' bookings are made on this path.
                                    lw.Lagerbuchung(datArtikel("ArtikelNr"), -menge, Now, "Umbuchung zu Lager " & txtumbLagerZu.Text & ", Menge " & menge, True, "", lagerVon)
                                    lw.Lagerbuchung(datArtikel("ArtikelNr"), menge, Now, "Umbuchung aus Lager " & txtumbLagerVon.Text & ", Menge " & menge, True, "", lagerZu)
                                End If

                            Else
                                ' The request fits into the first row. Type 3 books through the
                                ' eBay calls and ledger entries only, without updating stock
                                ' totals through SetLagerbestand.
                                If selectedProfile.DatensammlerimportTyp = 3 Then
                                    If Not String.IsNullOrEmpty(txtumbLagerVon.Text) AndAlso txtumbLagerVon.Text.Contains("|") AndAlso txtumbLagerVon.Text.Contains(";") Then
                                        ' Parts of the source text are used as on the other type-3
                                        ' paths, with menge as the amount.
                                        lw.eBayLagerortabbuchung(datArtikel("ArtikelNr"), datArtikel("SheetNr"), Split(txtumbLagerVon.Text, ";")(0).Trim, menge, Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim, Split(Split(txtumbLagerVon.Text, ";")(1), "|")(1).Trim, Datumsteil(txtumbLagerVon.Text))
                                        lw.Lagerbuchung(datArtikel("ArtikelNr"), -menge, Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Abgang", lblArtikel.Tag), True, Split(txtumbLagerVon.Text, ";")(0).Trim, Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim)

                                    Else
                                        ' A plain source text uses fixed location 1.
                                        lw.eBayLagerortabbuchung(datArtikel("ArtikelNr"), datArtikel("SheetNr"), txtumbLagerVon.Text, menge, 1, "", "")
                                        lw.Lagerbuchung(datArtikel("ArtikelNr"), -menge, Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Abgang", lblArtikel.Tag), True, "", 1)

                                    End If


                                    ' The target format is checked separately from the source
                                    ' format.
                                    If Not String.IsNullOrEmpty(txtumbLagerZu.Text) AndAlso txtumbLagerZu.Text.Contains("|") AndAlso txtumbLagerZu.Text.Contains(";") Then
                                        lw.eBayLagerortzubuchung(datArtikel("ArtikelNr"), datArtikel("SheetNr"), Split(txtumbLagerZu.Text, ";")(0).Trim, menge, Split(Split(txtumbLagerZu.Text, ";")(1), "|")(0).Trim, Split(Split(txtumbLagerZu.Text, ";")(1), "|")(1).Trim, Datumsteil(txtumbLagerZu.Text))
                                        lw.Lagerbuchung(datArtikel("ArtikelNr"), menge, Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Zugang", lblArtikel.Tag), True, Split(txtumbLagerZu.Text, ";")(0).Trim, Split(Split(txtumbLagerZu.Text, ";")(1), "|")(0).Trim)

                                    Else
                                        ' A plain target text uses fixed location 1.
                                        lw.eBayLagerortzubuchung(datArtikel("ArtikelNr"), datArtikel("SheetNr"), txtumbLagerZu.Text, menge, 1, "", "")
                                        lw.Lagerbuchung(datArtikel("ArtikelNr"), menge, Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Zugang", lblArtikel.Tag), True, "", 1)
                                    End If
                                Else
                                    ' This is the same pair of opposite-signed ledger entries as
                                    ' in the larger-request case.
                                    lw.Lagerbuchung(datArtikel("ArtikelNr"), -menge, Now, "Umbuchung zu Lager " & txtumbLagerZu.Text & ", Menge " & menge, True, "", lagerVon)
                                    lw.Lagerbuchung(datArtikel("ArtikelNr"), menge, Now, "Umbuchung aus Lager " & txtumbLagerVon.Text & ", Menge " & menge, True, "", lagerZu)
                                End If

                            End If
                        End If
                    Else
                        ' Same handling as on the batch path: there is no exit, so the log is
                        ' saved and the form is cleared afterwards.
                        AddLogLager("Mengenangabe fehlerhaft", "", frmMain.LogIcons.Error)
                        txtumbLagerZu.Tag = txtumbLagerZu.Focus
                    End If
                Else
                    ' No positive stock row exists at the source location. The method exits
                    ' without saving the log.
                    AddLogLager("Artikel im Lager " & txtumbLagerVon.Text & " nicht gefunden", "", frmMain.LogIcons.Error)
                    Exit Sub

                End If

                ' This path ends the same way as the batch path.
                main.log.SaveLog($"{selectedProfile.Logverzeichnis}\Umbuchung_Artikel_{frmMain.ReplaceInvalidFileNameChars(txtumbArtikel.Text)}-{Now.ToString("yyMMdd.HHmmss.fff")}.log", frmLog.LogMode.Lagermodul)
                main.log.ResetLog(frmLog.LogMode.Lagermodul)
                Verwerfen()
                Exit Sub

            End If
        End If

        ' Reached only when no article matched or its bStatus_lager is not 1.
        AddLogLager("Artikel '" & txtumbArtikel.Text.Replace(vbNewLine, "") & "' ist kein Lagerartikel oder Artikel ist nicht angelegt", "", frmMain.LogIcons.Error)

    End Sub


#End Region


End Class
