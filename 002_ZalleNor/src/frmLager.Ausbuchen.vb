' Books a quantity of one article out of stock from a warehouse, driven by the form's article,
' quantity and source fields. Profiles with automatic batch selection hand the work to
' LagerbuchnungAutoChargeHuhn. Otherwise the article is looked up by article number or barcode,
' and the source warehouse comes from one of two combo boxes. Batch-tracked articles are drained
' batch by batch from FK_SerienNr, while other articles get one negative stock movement. The Lager
' log is then saved to a file and reset, and the form is cleared, except when the article is
' rejected.
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Runtime.Serialization.Formatters.Binary
Imports s2industries.ZUGFeRD
Imports ZalleNor.frmMain
Imports Sap.Data.SQLAnywhere
Imports RestSharp

Partial Public Class frmLager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The quantity must pass IsNumeric. Before each CDbl a dot is turned into a comma, so "2.5" is
    ''' read as "2,5", which parses as the same value under a comma decimal separator.
    ''' </summary>
    Private Sub btnAusbuchen_Click(sender As Object, e As EventArgs) Handles btnAusbuchen.Click
        If IsNumeric(txtumbMenge.Text) Then
            ' Only a Specialcode containing "1014" has an automatic batch scheme. After that call,
            ' the edit is discarded through btnUmbverwerfen, and the log is still saved and the
            ' form cleared further down.
            If main.selectedProfile.LagerbuchnungAutoCharge Then
                If main.selectedProfile.Specialcode.Contains("1014") Then
                    LagerbuchnungAutoChargeHuhn(txtumbArtikel.Text, txtumbMenge.Text, cmbLagerLxLager.SelectedItem("lID"))
                    Me.btnUmbverwerfen.PerformClick()
                Else
                    AddLogLager("kein Schema für die automatische Auswahl der Chargen vorhanden", , frmMain.LogIcons.Error)
                End If
            Else
                ' The article matches either on ArtikelNr or on any FK_Barcode entry pointing to
                ' its SheetNr. Line breaks are stripped from the input and single quotes are
                ' doubled so the text fits inside the SQL string literal.
                Dim artR As DataRow = main.lc.GetRow("SELECT SheetNr, ArtikelNr, bStatus_lager, fSerienChargenNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "')")

                ' Only articles with bStatus_lager = 1 are booked. The rejection branch below
                ' leaves with Exit Sub, so that path neither saves the log file nor calls
                ' Verwerfen.
                If artR IsNot Nothing AndAlso artR("bStatus_lager") = 1 Then

                    Dim lLagerId As Integer
                    ' In transfer mode (rbUmbuchen) the stock leaves the "from" warehouse;
                    ' otherwise it leaves the single selected warehouse.
                    If rbUmbuchen.Checked Then
                        lLagerId = cmbLagerLxLagerVon.SelectedItem("lID")
                    Else
                        lLagerId = cmbLagerLxLager.SelectedItem("lID")
                    End If

                    ' A value of 1 marks a batch-tracked article, whose free stock is read from
                    ' FK_SerienNr rows rather than booked as one lump.
                    If artR("fSerienChargenNr") = 1 Then

                        Dim mengenR As DataRow
                        ' ChargenmengeKorrektur runs for every warehouse in FK_Lager before any
                        ' quantity is read, so the sums below see the state after those calls.
                        For Each lagerR As DataRow In main.lc.GetTable("SELECT lId FROM FK_Lager").Rows
                            lw.ChargenmengeKorrektur(artR("SheetNr"), lagerR("lId"))
                        Next
                        Dim restmenge As Double = CDbl(txtumbMenge.Text.Replace(".", ","))
                        Dim chargenNr As String = txtumbLagerVon.Text
                        Dim lagerId As String = lLagerId
                        ' For import type 3, the source field may hold "batch;warehouse|extra".
                        ' For example, "A17;3|B" gives chargenNr "A17" and lagerId "3". Without
                        ' both separators, the whole field is the batch and lagerId stays
                        ' lLagerId.
                        If main.selectedProfile.DatensammlerimportTyp = 3 AndAlso Not String.IsNullOrEmpty(txtumbLagerVon.Text) AndAlso txtumbLagerVon.Text.Contains("|") AndAlso txtumbLagerVon.Text.Contains(";") Then
                            chargenNr = Split(txtumbLagerVon.Text, ";")(0).Trim
                            lagerId = Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim
                        End If

                        ' The batch is matched exactly, or as chargenNr followed by "#" and
                        ' exactly six more characters, because each "_" in LIKE matches one
                        ' character. Any % or _ inside chargenNr itself also acts as a wildcard.
                        Dim bestand As Double = main.lc.GetValue("SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '" & lagerId.Replace("'", "''") & "' AND dftMengeFrei > 0 AND (szSerienNr LIKE '" & chargenNr.Replace("'", "''") & "' OR szSerienNr LIKE '" & chargenNr.Replace("'", "''") & "#______') AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))")
                        ' The total is checked before anything is booked, so a short stock logs an
                        ' error and books nothing at all.
                        If bestand < restmenge Then
                            AddLogLager("Artikelmenge im Lager " & txtumbLagerVon.Text & " (" & bestand & ") kleiner als zu entnehmende Menge (" & restmenge & ")", , frmMain.LogIcons.Error)
                        Else

                            ' The same rows are sorted by the last six characters of szSerienNr,
                            ' which is the suffix after "#" for suffixed batches. This is the
                            ' order in which the loop consumes them.
                            Dim mengenT As DataTable = main.lc.GetTable("SELECT szSerienNr, dftMengeFrei FROM FK_SerienNr WHERE lLagerId = '" & lagerId.Replace("'", "''") & "' AND dftMengeFrei > 0 AND (szSerienNr LIKE '" & chargenNr.Replace("'", "''") & "' OR szSerienNr LIKE '" & chargenNr.Replace("'", "''") & "#______') AND lArtikelID = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "')) ORDER BY RIGHT(szSerienNr,6)")
                            For Each mengenR In mengenT.Rows

                                ' The loop is greedy. A row smaller than the remaining quantity is
                                ' booked completely; otherwise only the rest is booked. With
                                ' restmenge 10 and rows of 4 and 8, it books 4, then 6, and stops.
                                If restmenge > mengenR("dftMengeFrei") Then
                                    ' In type 3, every booking uses the batch and warehouse from
                                    ' the source field, not the current row's szSerienNr.
                                    If main.selectedProfile.DatensammlerimportTyp = 3 Then
                                        If Not String.IsNullOrEmpty(txtumbLagerVon.Text) AndAlso txtumbLagerVon.Text.Contains("|") AndAlso txtumbLagerVon.Text.Contains(";") Then
                                            lw.eBayLagerortabbuchung(artR("ArtikelNr"), artR("SheetNr"), Split(txtumbLagerVon.Text, ";")(0).Trim, mengenR("dftMengeFrei"), Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim, Split(Split(txtumbLagerVon.Text, ";")(1), "|")(1).Trim, Datumsteil(txtumbLagerVon.Text))
                                            ' SetLagerbestand receives the free quantity summed
                                            ' over all batches of the article in that warehouse,
                                            ' re-read after the booking above.
                                            My.Forms.frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), CDbl(main.lc.GetValue("SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '" & Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim.Replace("'", "''") & "' AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))")), "ArtikelNr", "szHauptbarcode", CInt(Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim))
                                            ' The IIf uses lblArtikel.Tag as the booking text and
                                            ' falls back to "Manueller Abgang" when the tag is
                                            ' empty.
                                            lw.Lagerbuchung(artR("ArtikelNr"), 0, Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Abgang", lblArtikel.Tag), True, Split(txtumbLagerVon.Text, ";")(0).Trim, Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim)
                                            lw.Chargenabbuchungmanuell(artR("SheetNr"), Split(txtumbLagerVon.Text, ";")(0).Trim, mengenR("dftMengeFrei"), False, Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim)
                                        Else
                                            lw.eBayLagerortabbuchung(artR("ArtikelNr"), artR("SheetNr"), txtumbLagerVon.Text, mengenR("dftMengeFrei"), lLagerId)
                                            My.Forms.frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), CDbl(main.lc.GetValue("SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '" & lLagerId & "' AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))")), "ArtikelNr", "szHauptbarcode", lLagerId)
                                            lw.Lagerbuchung(artR("ArtikelNr"), 0, Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Abgang", lblArtikel.Tag), True, , lLagerId)
                                            lw.Chargenabbuchungmanuell(artR("SheetNr"), txtumbLagerVon.Text, mengenR("dftMengeFrei"), False, lLagerId)
                                        End If
                                    Else
                                        ' Outside type 3, each row's own batch is booked first,
                                        ' then the shown stock is refreshed. Last comes a movement
                                        ' of minus the row quantity, whose text names the batch.
                                        lw.Chargenabbuchungmanuell(artR("SheetNr"), mengenR("szSerienNr"), mengenR("dftMengeFrei"), False, lLagerId)
                                        My.Forms.frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), CDbl(main.lc.GetValue("SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '" & lagerId.Replace("'", "''") & "' AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))")), "ArtikelNr", "szHauptbarcode", lLagerId)

                                        lw.Lagerbuchung(artR("ArtikelNr"), -mengenR("dftMengeFrei"), Now, "Ausbuchen aus Lager " & mengenR("szSerienNr") & ", Menge " & mengenR("dftMengeFrei"), False, mengenR("szSerienNr"), lLagerId)
                                    End If
                                Else
                                    ' This is the last row needed, so only the remaining quantity
                                    ' is booked, not the row's full free amount.
                                    If main.selectedProfile.DatensammlerimportTyp = 3 Then
                                        If Not String.IsNullOrEmpty(txtumbLagerVon.Text) AndAlso txtumbLagerVon.Text.Contains("|") AndAlso txtumbLagerVon.Text.Contains(";") Then
                                            lw.eBayLagerortabbuchung(artR("ArtikelNr"), artR("SheetNr"), Split(txtumbLagerVon.Text, ";")(0).Trim, restmenge, Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim, Split(Split(txtumbLagerVon.Text, ";")(1), "|")(1).Trim, Datumsteil(txtumbLagerVon.Text))
                                            My.Forms.frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), CDbl(main.lc.GetValue("SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '" & Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim.Replace("'", "''") & "' AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))")), "ArtikelNr", "szHauptbarcode", CInt(Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim))
                                            lw.Lagerbuchung(artR("ArtikelNr"), -restmenge, Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Abgang", lblArtikel.Tag), True, Split(txtumbLagerVon.Text, ";")(0).Trim, Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim)
                                            lw.Chargenabbuchungmanuell(artR("SheetNr"), Split(txtumbLagerVon.Text, ";")(0).Trim, restmenge, False, Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim)
                                        Else
                                            lw.eBayLagerortabbuchung(artR("ArtikelNr"), artR("SheetNr"), txtumbLagerVon.Text, restmenge, lagerId)
                                            My.Forms.frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), CDbl(main.lc.GetValue("SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '" & lagerId.Replace("'", "''") & "' AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))")), "ArtikelNr", "szHauptbarcode", lLagerId)
                                            lw.Lagerbuchung(artR("ArtikelNr"), -restmenge, Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Abgang", lblArtikel.Tag), True, , CInt(lagerId))
                                            lw.Chargenabbuchungmanuell(artR("SheetNr"), txtumbLagerVon.Text, restmenge, False, CInt(lagerId))
                                        End If
                                    Else
                                        ' lagerId is converted with CInt because in this branch it
                                        ' may come either from the parsed field or from lLagerId.
                                        lw.Chargenabbuchungmanuell(artR("SheetNr"), mengenR("szSerienNr"), restmenge, False, CInt(lagerId))
                                        My.Forms.frmMain.SetLagerbestand(txtumbArtikel.Text.Replace(vbNewLine, ""), CDbl(main.lc.GetValue("SELECT SUM(dftMengeFrei) FROM FK_SerienNr WHERE lLagerId = '" & lagerId.Replace("'", "''") & "' AND lArtikelID = ( SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "' OR SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & txtumbArtikel.Text.Replace(vbNewLine, "").Replace("'", "''") & "'))")), "ArtikelNr", "szHauptbarcode", lLagerId)


                                        lw.Lagerbuchung(artR("ArtikelNr"), -restmenge, Now, "Ausbuchen Lager " & mengenR("szSerienNr") & ", Menge " & restmenge, False, mengenR("szSerienNr"), CInt(lagerId))
                                    End If

                                End If

                                ' The full row quantity is subtracted even when only the rest was
                                ' booked. After a partial last row, restmenge therefore drops to
                                ' zero or below and the loop ends. In the example above, 6 minus 8
                                ' gives -2.
                                restmenge -= mengenR("dftMengeFrei")

                                If restmenge <= 0 Then
                                    Exit For
                                End If
                            Next
                        End If

                    Else
                        ' Non-batch articles are logged once and then booked as a single movement
                        ' of the entered quantity, negated.
                        AddLogLager("Artikel " & artR("ArtikelNr") & ", Abbuchung Menge " & txtumbMenge.Text.Replace(".", ","), , frmMain.LogIcons.Info)
                        ' Type 3 also records a location booking. The parsed form passes batch,
                        ' warehouse, the extra part and Datumsteil of the field; the unparsed form
                        ' passes the raw field and lLagerId.
                        If main.selectedProfile.DatensammlerimportTyp = 3 Then
                            If Not String.IsNullOrEmpty(txtumbLagerVon.Text) AndAlso txtumbLagerVon.Text.Contains("|") AndAlso txtumbLagerVon.Text.Contains(";") Then
                                lw.eBayLagerortabbuchung(artR("ArtikelNr"), artR("SheetNr"), Split(txtumbLagerVon.Text, ";")(0).Trim, CDbl(txtumbMenge.Text.Replace(".", ",")), Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim, Split(Split(txtumbLagerVon.Text, ";")(1), "|")(1).Trim, Datumsteil(txtumbLagerVon.Text))
                                ' An empty batch is passed, and the warehouse is taken from the
                                ' number between ";" and "|" in the source field.
                                lw.Lagerbuchung(artR("ArtikelNr"), -CDbl(txtumbMenge.Text.Replace(".", ",")), Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Abgang", lblArtikel.Tag), True, "", CInt(Split(Split(txtumbLagerVon.Text, ";")(1), "|")(0).Trim))
                            Else
                                lw.eBayLagerortabbuchung(artR("ArtikelNr"), artR("SheetNr"), txtumbLagerVon.Text, CDbl(txtumbMenge.Text.Replace(".", ",")), lLagerId)
                                lw.Lagerbuchung(artR("ArtikelNr"), -CDbl(txtumbMenge.Text.Replace(".", ",")), Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Abgang", lblArtikel.Tag), True, , lLagerId)
                            End If
                        Else
                            ' Other import types write only the stock movement against the
                            ' selected warehouse.
                            lw.Lagerbuchung(artR("ArtikelNr"), -CDbl(txtumbMenge.Text.Replace(".", ",")), Now, IIf(String.IsNullOrEmpty(lblArtikel.Tag), "Manueller Abgang", lblArtikel.Tag), True, , lLagerId)
                        End If
                    End If
                Else
                    AddLogLager("Artikel '" & txtumbArtikel.Text.Replace(vbNewLine, "") & "' ist kein Lagerartikel oder Artikel ist nicht angelegt", , frmMain.LogIcons.Error)
                    Exit Sub
                End If
            End If
        Else
            ' A non-numeric quantity books nothing, but execution still reaches the log save and
            ' Verwerfen.
            AddLogLager("Mengenangabe fehlerhaft", , frmMain.LogIcons.Error)
        End If

        ' The file name joins the log directory, the article text with invalid file name
        ' characters replaced, and a timestamp down to milliseconds. Two bookings of the same
        ' article get separate files unless they fall in the same millisecond.
        main.log.SaveLog(main.selectedProfile.Logverzeichnis & "\" & "Ausbuchung_Artikel_" & My.Forms.frmMain.ReplaceInvalidFileNameChars(txtumbArtikel.Text) & "-" & Now.ToString("yyMMdd.HHmmss.fff") & ".log", frmLog.LogMode.Lagermodul)
        ' The Lager log is reset after saving, so the next booking's file holds only its own
        ' entries.
        main.log.ResetLog(frmLog.LogMode.Lagermodul)

        ' Verwerfen runs on every path that reaches the end, including failed quantity checks and
        ' short stock.
        Verwerfen()
    End Sub

End Class
